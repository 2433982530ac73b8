Partial Module Module1

#Region "Numeric Array"

    Sub Mul_Int_array_old(ByVal p1() As Long, ByVal lp1 As Integer, _
                      ByVal p2() As Long, ByVal lp2 As Integer, _
                      ByVal out1() As Long, ByRef lout1 As Integer)
        'Multiply two array
        'p1, p2, p3 use the format of number array
        Dim v As Integer
        Dim lout As Integer
        Dim i, j As Integer
        Dim carry As Long
        Dim t(ardim) As Long
        Dim t2, t3, t4, t7 As Long
        Dim t5, t6 As Object
        Dim sign As Integer
        Dim dbg As Integer = 0
        Dim i2 As Integer

        sign = 1
        'check sign
        t5 = p1(lp1)
        t6 = p2(lp2)
        ' The sign is kept on the top digit. Arrays pass by reference, so the caller sees the
        ' digit made positive until it is put back below; Math.Abs lets p1 and p2 be one array.
        If t5 < 0 Then
            p1(lp1) = -p1(lp1)
            sign = -1
        End If
        If t6 < 0 Then
            p2(lp2) = Math.Abs(p2(lp2))
            sign = sign * -1
        End If

        If dbg = 1 Then Print_Int_array("Mul_Int_array p1", p1, lp1)
        If dbg = 1 Then Print_Int_array("Mul_Int_array p2", p2, lp2)

        lout = 1

        ' t holds 0 to 100 and the loop below writes up to t(lp1 + lp2 + 1), so lp1 + lp2 + 1 must
        ' not exceed 100.
        For i2 = 1 To lp1 + lp2 + 1
            t(i2) = 0
        Next i2


        For i = 1 To lp1
            For j = 1 To lp2
                ' Digit i times digit j lands in position i + j - 1 (1-based, lowest digit first);
                ' with pow = 10, digit 2 times digit 3 goes to position 4.
                v = i + j - 1
                carry = p1(i) * p2(j)
                'Reserve the carry
                t(v) = t(v) + carry
                ' Fold t(v) back to one digit and push its carry up, then fold t(v + 1) into t(v +
                ' 2), so no slot grows past one product plus carries.
                carry = t(v)
                t3 = Int(carry / pow)
                t2 = t3 * pow
                t4 = carry - t2
                t7 = Int(carry / pow)
                t(v) = t4
                t(v + 1) = t(v + 1) + t7
                carry = t(v + 1)
                t3 = Int(carry / pow)
                t2 = t3 * pow
                t4 = carry - t2
                t7 = Int(carry / pow)
                t(v + 1) = t4
                t(v + 2) = t(v + 2) + t7
            Next j
        Next i

        ' Length is the highest nonzero digit. A zero product leaves lout at 1.
        For i = lp1 + lp2 + 1 To 1 Step -1
            If t(i) > 0 Then
                lout = i
                Exit For
            End If
        Next i

        'Recover the original array
        p1(lp1) = t5
        p2(lp2) = t6

        ' Copies from index 0, so out1 needs at least lout + 1 elements.
        For j = 0 To lout
            out1(j) = t(j)
        Next j

        lout1 = lout

        ' The sign goes back on the top digit of the result.
        If sign < 1 Then out1(lout1) = out1(lout1) * -1

        If dbg = 1 Then Print_Int_array("Mul_Int_array p3", t, lout)
        If dbg = 1 Then
        End If
    End Sub

    Sub Mul_C_Int_array(ByVal p1() As Long, ByVal lp1 As Integer, _
                      ByVal p2 As Long, _
                      ByVal out1() As Long, ByRef lout1 As Integer)
        'Multiple a one digit number to the array
        'p1, p3 use the format of number array, p2 use Integer
        Dim v As Integer
        Dim lout As Integer
        Dim i, j As Integer
        Dim carry As Long
        Dim t(ardim) As Long
        Dim t2, t3, t4, t7 As Long
        Dim t5, t6 As Long
        Dim sign As Integer
        Dim dbg As Integer = 0
        Dim i2 As Integer

        sign = 1
        'Change the sign of the numbers to a positive number
        'But remember a negative/positive
        t5 = p1(lp1)
        t6 = p2
        If t5 < 0 Then
            p1(lp1) = -p1(lp1)
            sign = -1
        End If
        If t6 < 0 Then
            t6 = -t6
            sign = sign * -1
        End If

        If dbg = 1 Then Print_Int_array("Mul_C_Int_array p1", p1, lp1)
        If dbg = 1 Then
        End If

        lout = 1

        'Need to clear the t array
        For i2 = 1 To lp1 + 1 + 1
            t(i2) = 0
        Next i2


        For i = 1 To lp1
            v = i
            carry = p1(i) * t6
            'Reserve the carry
            t(v) = t(v) + carry
            carry = t(v)
            t3 = Int(carry / pow)
            t2 = t3 * pow
            t4 = carry - t2
            t7 = Int(carry / pow)
            t(v) = t4
            t(v + 1) = t(v + 1) + t7
            'Carry can be 2 ^ 32 * lp2
            carry = t(v + 1)
            t3 = Int(carry / pow)
            t2 = t3 * pow
            t4 = carry - t2
            t7 = Int(carry / pow)
            t(v + 1) = t4
            t(v + 2) = t(v + 2) + t7
        Next i

        'Compute lout1
        For i = lp1 + 1 + 1 To 1 Step -1
            If t(i) > 0 Then
                lout = i
                Exit For
            End If
        Next i

        'Recover the original array
        p1(lp1) = t5

        For j = 0 To lout
            out1(j) = t(j)
        Next j

        lout1 = lout

        If sign < 1 Then out1(lout1) = out1(lout1) * -1

        If dbg = 1 Then Print_Int_array("Mul_C_Int_array " & Str(lout) & " p3 ", t, lout)
        If dbg = 1 Then Print_Int_array("Mul_C_Int_array " & Str(lout1) & " out1 ", out1, lout1)

    End Sub

    Sub Mul_2_array(ByVal p1() As Object, ByVal lp1 As Object, _
                       ByVal p2() As Object, ByRef lp2 As Object)
        'Multiply two array by 2
        'Normal overflow
        'This is used as a two division method
        'p1, p2, p3 use the format of number array
        Dim i, j, k As Object
        Dim carry, s, t(ardim) As Object
        Dim dbg As Object = 0

        k = lp1

        For i = 1 To lp1 + 1
            t(i) = 0
        Next i

        ' Reads p1(lp1 + 1), so that element must exist. With pow = 10, 47 doubled: t(1) = 14
        ' becomes 4 carry 1, t(2) = 8 + 1 = 9.
        For i = 1 To lp1 + 1
            s = 0
            t(i) = t(i) + (p1(i) * 2)
            'Reserve the carry
            s = t(i)
            carry = Int(s / pow)
            t(i) = s - (carry * pow)
            t(i + 1) = t(i + 1) + carry
        Next i

        k = 0

        For j = lp1 + 1 To 1 Step -1
            If t(j) > 0 And k = 0 Then k = j
            p2(j) = t(j)
        Next j

        ' An all-zero result gives length 0 here, unlike the multiply routines.
        lp2 = k

        If dbg = 1 Then Print_array("Mul_2_array " & Str(lp2) & " p2", p2, lp2)
    End Sub

    Sub Mul_2_Int_array(ByVal p1() As Long, ByVal lp1 As Integer, _
                      ByVal p2() As Long, ByRef lp2 As Integer)
        'Multiply an int array by 2
        'This does not check for overflow
        'p2 use the format of number array
        Dim i, j As Integer
        Dim k As Object
        Dim carry, s As Object
        Dim t(ardim) As Long
        Dim dbg As Object = 0

        k = lp1

        For i = 1 To lp1 + 1
            t(i) = 0
        Next i

        For i = 1 To lp1 + 1
            s = 0
            t(i) = t(i) + (p1(i) * 2)
            'Reserve the carry
            s = t(i)
            carry = Int(s / pow)
            t(i) = s - (carry * pow)
            t(i + 1) = t(i + 1) + carry
        Next i

        k = 0

        For j = lp1 + 1 To 1 Step -1
            If t(j) > 0 And k = 0 Then k = j
            p2(j) = t(j)
        Next j

        lp2 = k

        If dbg = 1 Then Print_Int_array("Mul_2_Int_array " & Str(lp2) & " p2", p2, lp2)
    End Sub

#End Region

End Module
