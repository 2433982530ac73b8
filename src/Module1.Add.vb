' Adds signed multi-digit numbers held as digit arrays in base pow, with the least significant
' digit at index 1, the length passed separately and the sign carried only by the top digit. Each
' adder copies its inputs into fresh local arrays, picks working signs from the operands' top
' digits and a magnitude test, then runs one carry pass. It then trims leading zeros and puts the
' sign back on the top digit. Results fill the whole output array up to ardim, and the new length
' is returned by reference.
Partial Module Module1


    Sub Add_array(ByVal in1() As Object, ByVal lin1 As Object, ByVal in2() As Object, ByVal lin2 As Object, ByVal padd() As Object, ByRef dladd As Object)

        Dim a, b, c, d

        ' Fresh local arrays start at zero, so the missing high digits of a shorter operand add
        ' nothing, and in1 and in2 are only read.
        Dim i1(ardim) As Object
        Dim i2(ardim) As Object
        Dim i3(ardim) As Object

        Dim q, r, carry, tcarry, ixx, sign1, sign2 As Object
        Dim k, ti
        Dim t As Integer

        For k = 1 To lin1
            i1(k) = in1(k)
        Next k
        For k = 1 To lin2
            i2(k) = in2(k)
        Next k

        a = lin1
        b = lin2
        ti = 0
        If (global_trace = 1) Then
            ti = 1
        End If

        sign1 = 1
        sign2 = 1
        q = 1

        If (i1(a) < 0) Then
            sign1 = -1
        End If

        If (i2(b) < 0) Then
            sign2 = -1
        End If

        ' When both operands are negative, the magnitudes are added and q negates the result at
        ' the end.
        If (sign1 = -1 And sign2 = -1) Then
            sign1 = 1
            sign2 = 1
            q = -1

        End If

        ' With mixed signs, when the magnitude test gives the checked value both working signs
        ' flip and q is set. This uses -(|x|-|y|) = |y|-|x|, so the difference is computed the
        ' other way round and negated afterwards.
        If (sign1 = -1 And sign2 = 1 And Test_Abs_array(i1, a, i2, b) = 1) Then
            sign1 = 1
            sign2 = -1
            q = -1

        End If

        If (sign1 = 1 And sign2 = -1 And Test_Abs_array(i1, a, i2, b) = -1) Then
            sign1 = -1
            sign2 = 1
            q = -1

        End If

        If (ti = 1) Then
            Print_array("Add_array p1", i1, a)
        End If

        If (ti = 1) Then
            Print_array("Add_array p2", i2, b + 1)
        End If

        c = a
        If (b > c) Then
            c = b
        End If

        ' Clears one digit past the longer operand so it can receive the final carry.
        For k = 1 To c + 1
            i3(k) = 0
        Next k

        For r = 1 To c
            ' Math.Abs strips the sign stored on each top digit before the chosen working signs
            ' are applied.
            d = sign1 * Math.Abs(i1(r)) + sign2 * Math.Abs(i2(r)) + i3(r)
            ' Int floors, so a negative sum borrows from the next digit: if pow were 10 and d = 3
            ' - 7 = -4, ixx and carry are both -1 and the digit becomes 6.
            ixx = Int(d / pow)
            tcarry = d - ixx * pow
            carry = Int(d / pow)
            i3(r) = tcarry
            i3(r + 1) = i3(r + 1) + carry
            If (ti = 1) Then
                Print_array("Add_array p3", i3, c + 1)
            End If

        Next r
        ' Drops leading zero digits. A zero result keeps one digit, so a zero that is squared and
        ' reduced again does not grow a digit each time.
        For k = c + 1 To 1 Step -1
            If (i3(k) > 0 Or k = 1) Then
                c = k

                Exit For
            End If
        Next k

        ' Only the top digit gets the sign back, and a zero result stays 0 whatever q is.
        i3(c) = Math.Abs(i3(c)) * q

        If (ti = 1) Then
            Print_array("Add_array p3", i3, c + 1)
        End If


        ' Copies every slot up to ardim, so stale digits in padd above the new length are
        ' overwritten, and slot 0 receives zero.
        For t = 0 To ardim
            padd(t) = i3(t)
        Next t


        dladd = c
        Return


    End Sub

    ''' <summary>
    ''' Int64 form of Add_array, with the same sign choice, carry pass, trimming and output copy.
    ''' </summary>
    Sub Add_Int_array(ByVal in1() As Int64, ByVal lin1 As Integer, ByVal in2() As Int64, ByVal lin2 As Integer, ByVal padd() As Int64, ByRef dladd As Integer)

        Dim a, b, c, d

        Dim i1(ardim) As Int64
        Dim i2(ardim) As Int64
        Dim i3(ardim) As Int64

        Dim q, r, carry, tcarry, ixx, sign1, sign2 As Object
        Dim k, ti
        Dim t As Integer

        For i As Integer = 1 To lin1
            i1(i) = in1(i)
        Next i
        For i As Integer = 1 To lin2
            i2(i) = in2(i)
        Next i

        a = lin1
        b = lin2
        ti = 0
        If (global_trace = 1) Then
            ti = 1
        End If

        sign1 = 1
        sign2 = 1
        q = 1

        If (i1(a) < 0) Then
            sign1 = -1
        End If

        If (i2(b) < 0) Then
            sign2 = -1
        End If

        If (sign1 = -1 And sign2 = -1) Then
            sign1 = 1
            sign2 = 1
            q = -1

        End If

        If (sign1 = -1 And sign2 = 1 And Test_Abs_Int_array(i1, a, i2, b) = 1) Then
            sign1 = 1
            sign2 = -1
            q = -1

        End If

        If (sign1 = 1 And sign2 = -1 And Test_Abs_Int_array(i1, a, i2, b) = -1) Then
            sign1 = -1
            sign2 = 1
            q = -1

        End If

        If (ti = 1) Then
            Print_Int_array("Add_array p1", i1, a)
        End If

        If (ti = 1) Then
            Print_Int_array("Add_array p2", i2, b + 1)
        End If

        c = a
        If (b > c) Then
            c = b
        End If

        For k = 1 To c + 1
            i3(k) = 0
        Next k

        For r = 1 To c
            ' The working variables are untyped, so this sum is computed late-bound and stored
            ' back into an Int64 digit.
            d = sign1 * Math.Abs(i1(r)) + sign2 * Math.Abs(i2(r)) + i3(r)
            ixx = Int(d / pow)
            tcarry = d - ixx * pow
            carry = Int(d / pow)
            i3(r) = tcarry
            i3(r + 1) = i3(r + 1) + carry
            If (ti = 1) Then
                Print_Int_array("Add_array p3", i3, c + 1)
            End If

        Next r

        For k = c + 1 To 1 Step -1
            If (i3(k) > 0 Or k = 1) Then
                c = k

                Exit For
            End If
        Next k

        i3(c) = Math.Abs(i3(c)) * q

        If (ti = 1) Then
            Print_Int_array("Add_array p3", i3, c + 1)
        End If


        ' The output is filled the same way as in Add_array, and dladd then gets the trimmed
        ' length.
        For t = 0 To ardim
            padd(t) = i3(t)
        Next t


        dladd = c
        Return
    End Sub

    ''' <summary>
    ''' Adds a single signed Int64 to a digit array, treating in2 as a one-digit operand that enters
    ''' only the lowest digit.
    ''' </summary>
    Sub Add_C_Int_array(ByVal in1() As Int64, ByVal lin1 As Integer, ByVal in2 As Int64, ByVal padd() As Int64, ByRef dladd As Integer)

        Dim a, b, c, d
        Dim i1(ardim) As Int64
        Dim i2 As Int64
        Dim i3(ardim) As Int64
        Dim q, r, carry, tcarry, ixx, sign1, sign2 As Object
        Dim k, ti
        Dim t As Integer
        For i As Integer = 1 To lin1
            i1(i) = in1(i)
        Next i

        ' Setting b to zero keeps the working length at the array's own length, so growth comes
        ' only from the carry checked after the loop.
        b = 0
        i2 = in2
        a = lin1
        ti = 0
        If (global_trace = 1) Then
            ti = 1
        End If

        sign1 = 1
        sign2 = 1
        q = 1

        If (i1(a) < 0) Then
            sign1 = -1
        End If

        If (i2 < 0) Then
            sign2 = -1
        End If

        If (sign1 = -1 And sign2 = -1) Then
            sign1 = 1
            sign2 = 1
            q = -1

        End If

        ' Test_Abs_C_Int_array compares the array with the single value, and the sign flips follow
        ' the same rule as in Add_array.
        If (sign1 = -1 And sign2 = 1 And Test_Abs_C_Int_array(i1, a, i2) = 1) Then
            sign1 = 1
            sign2 = -1
            q = -1

        End If

        If (sign1 = 1 And sign2 = -1 And Test_Abs_C_Int_array(i1, a, i2) = -1) Then
            sign1 = -1
            sign2 = 1
            q = -1

        End If

        If (ti = 1) Then
            Print_Int_array("Add_C_Int_array p1", i1, a)
        End If

        c = a

        If (b > c) Then
            c = b
        End If

        For k = 1 To c + 1
            i3(k) = 0
        Next k
        carry = 0
        For r = 1 To c
            If (r = 1) Then

                ' in2 is added whole at digit 1 even when its magnitude reaches pow, and the floor
                ' division below moves the excess into higher digits.
                d = sign1 * Math.Abs(i1(r)) + sign2 * Math.Abs(i2) + i3(r)

            Else
                d = sign1 * Math.Abs(i1(r)) + i3(r)

            End If

            ixx = Int(d / pow)
            tcarry = d - ixx * pow
            carry = Int(d / pow)
            i3(r) = tcarry
            i3(r + 1) = i3(r + 1) + carry
            If (ti = 1) Then
                Print_Int_array("Add_C_Int_array p3", i3, c + 1)
            End If

        Next r

        ' The length grows only when the final carry is positive, and leading zero digits are
        ' dropped, as in the other adders, so the sign lands on a nonzero top digit.
        If (carry > 0) Then
            c = c + 1
        End If
        For k = c To 1 Step -1
            If (i3(k) > 0 Or k = 1) Then
                c = k

                Exit For
            End If
        Next k
        i3(c) = Math.Abs(i3(c)) * q
        If (ti = 1) Then
            Print_Int_array("Add_C_Int_array p3", i3, c + 1)
        End If


        ' The output array is filled in full as in the other adders, and the trimmed length is
        ' returned through dladd.
        For t = 0 To ardim
            padd(t) = i3(t)
        Next t

        dladd = c
        Return

    End Sub

End Module
