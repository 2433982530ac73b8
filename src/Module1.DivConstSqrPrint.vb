' Does multi-digit arithmetic on numbers held as digit arrays in base pow, with the lowest digit
' at index 1, the top digit at index len and the sign carried on the top digit: halving, division
' by a one-digit constant, integer square root, and building a text line of the digits. Division
' and square root start from a floating-point estimate taken from the top two or three digits,
' then correct it with the module's Mul, Sub, Add and Div routines until the remainder fits. Each
' routine writes into arrays the caller passes in and returns lengths ByRef, using scratch arrays
' sized ardim. The shared one-digit arrays ione, itwo and two are filled inside the routines that
' use them, before the calls that read them.
Partial Module Module1


    ''' <summary>
    ''' Halves in1 by long division from the top digit down: each step takes carry*pow plus the
    ''' digit, keeps the integer half as the quotient digit and passes the odd bit down. With pow =
    ''' 10 as an example, 73 held as {3,7} gives 3 carry 1 at the top, then 13 gives 6 carry 1, so
    ''' out1 is {6,3} and out2(1) is 1.
    ''' </summary>
    Public Sub Div_2_Int_array(ByVal in1() As Long, ByVal lin1 As Integer, _
                               ByVal out1() As Long, ByRef lout1 As Integer, _
                               ByVal out2() As Long, ByRef lout2 As Integer)
        'Divides an array by a constant 2 in is in1 len lin1 output is out1 len lou1 and rest is out
        'carry can be  0 or 1 only
        Dim i, lp3, test, k, disp, lp1 As Integer
        Dim carry As Object
        Dim prod1() As Long
        Dim sum As Object
        Dim sum2 As Long
        disp = 0
        carry = 0
        ' Quotient digits collect in prod1 and are copied to out1 only after in1 has been read in
        ' full.
        prod1 = New Long(ardim) {}
        If disp = 1 Then Print_Int_array("Div_2_Int_array Start " & Str(test) & " in1 ", in1, lin1)
        If (lin1 = 1) Then
            sum = in1(1)
            out1(1) = Int(sum / 2)
            out2(1) = sum Mod 2
            lout1 = 1
            lout2 = 1
        Else
            carry = 0
            For i = lin1 To 1 Step -1
                sum = carry * pow + in1(i)
                prod1(i) = Int(sum / 2)
                carry = sum Mod 2
            Next i
            For i = 1 To lin1
                out1(i) = prod1(i)
            Next i
            lout1 = lin1
            ' The half of the top digit is 0 only when that digit is 1, and then the carry makes
            ' the next digit at least pow/2, so a single trim is enough; a zero result keeps
            ' length 1.
            If out1(lout1) = 0 Then
                lout1 = lout1 - 1
                If lout1 = 0 Then lout1 = 1
            End If
            out2(1) = carry
            lout2 = 1
        End If
        If disp = 1 Then Print_Int_array("Div_2_Int_array  rest " & Str(carry) & " out1 ", out1, lout1)
    End Sub

    ''' <summary>
    ''' Divides in1 by div1 in three stages. A floating-point quotient from the top digits gives the
    ''' first two quotient digits. A loop then multiplies the partial quotient back, subtracts it
    ''' from the dividend and turns the leftover into the next digits. A final pass steps the
    ''' quotient down while the remainder is negative. The remainder is the lowest digit of the
    ''' leftover, so it is whole only while div1 fits in one digit.
    ''' </summary>
    Public Sub Div_C_Int_array(ByVal in1() As Long, ByVal lin1 As Integer, ByVal div1 As Long, _
                            ByVal quot() As Long, ByRef lquot As Integer, ByRef rest As Long)
        'Divides an array by a constant  input in1 len lin1, output is  composed of quot and lquot rest is value
        Dim test, disp, i, lp4, lp3, p1 As Integer
        Dim i1 As Object
        Dim lp1, lp2, lrem As Integer
        Dim p4(), p7(), p8() As Long
        Dim scalar, sum1, quo1, rem1, rem2 As Object
        Dim div2() As Long
        Dim sign, ldiv2, lrem2 As Integer
        Dim sum As Long
        Dim prod As Object
        Dim dq1 As Double
        disp = 0
        p1 = 0
        test = 0
        i1 = 0
        ' Arrays are reference types, so this sign flip changes the caller's in1 until it is put
        ' back once the digits are copied to p7. The sign goes on the quotient and the remainder.
        If in1(lin1) < 0 Then
            sign = -1
            disp = 1
            p1 = 1
            in1(lin1) = in1(lin1) * -1
        Else
            sign = 1
        End If
        ' ione and lone are set here for the decrement in the correction loop below.
        ione(1) = 1
        lone = 1
        p4 = New Long(ardim) {}
        div2 = New Long(ardim) {}
        p7 = New Long(ardim) {}
        p8 = New Long(ardim) {}
        ' Index 0 is copied too, because the estimate for a one-digit dividend reads p7(0).
        For i = 0 To lin1
            p7(i) = in1(i)
        Next i
        If p1 = 1 Then in1(lin1) = -in1(lin1)
        lp1 = lin1
        ' The quotient has at most as many digits as the dividend.
        lrem2 = lp1
        lp3 = lrem2
        If disp = 1 Then Print_Int_array("Div_C_Int_array Start " & Str(test) & " p1 ", p7, lp1)
        If disp = 1 Then
        End If
        ' With frontback_test on, a divisor above pow returns with quot, lquot and rest unwritten.
        If frontback_test = 1 Then
            If div1 > pow Then
                Exit Sub
            End If
        End If
        ' Each top digit is scaled by its weight pow^(position-1), so prod approximates the whole
        ' magnitude; for lp1 = 1 the second term is index 0 scaled by 1/pow.
        If lp1 = 1 Then
            prod = p7(lp1) * (pow ^ (lp1 - 1)) + p7(lp1 - 1) * (pow ^ (lp1 - 2))
        Else
            prod = p7(lp1) * (pow ^ (lp1 - 1)) + p7(lp1 - 1) * (pow ^ (lp1 - 2)) + p7(lp1 - 2) * (pow ^ (lp1 - 3))
        End If
        scalar = div1
        quo1 = prod / scalar
        ' These three early exits write the one-digit quotient and the remainder directly.
        If quo1 = 0 Then
            quot(1) = 0
            lquot = 1
            rest = 0
            Exit Sub
        End If
        ' A quotient below 1 means the magnitude is less than div1, so the remainder is taken as
        ' the lowest digit, which is the whole dividend when lp1 is 1.
        If quo1 < 1 Then
            quot(1) = 0
            lquot = 1
            rest = p7(1) * sign
            Exit Sub
        End If
        ' Only an estimate of exactly 1 takes this path; 1.5 goes on to the digit steps.
        If quo1 = 1 Then
            quot(1) = sign
            lquot = 1
            rest = 0
            Exit Sub
        End If
        ' Dividing by pow^(lp3-1) puts the top quotient digit in the integer part. If the quotient
        ' is one digit shorter than the dividend and lp3 > 2, the position moves down. With pow =
        ' 10, 987 / 3 gives quo1 = 329, rem1 = 3.29, so div2(3) = 3, and rem2 = 2.9, so div2(2) =
        ' 2.
        rem1 = quo1 / (pow ^ (lp3 - 1))
        If (rem1 < 1 And lp3 > 2) Then
            lp3 = lp3 - 1
            rem1 = quo1 / (pow ^ (lp3 - 1))
        End If
        rem2 = (rem1 - Int(rem1)) * pow
        div2(lp3) = Int(rem1)
        If lp3 <> 1 Then
            div2(lp3 - 1) = Int(rem2)
            If disp = 1 Then
            End If
            If disp = 1 Then
            End If
            test = 0
            ' Each pass multiplies the partial quotient by div1, subtracts it from p7 into the
            ' signed leftover p8, divides the leftover's top two digits by div1, and folds the
            ' result into digit lp3, which moves down one place per pass. In the 987 example,
            ' 320*3 = 960 leaves 27, and 27/3 = 9 leaves div2(2) at 2 and sets div2(1) to 9,
            ' giving 329.
            Do
                test = test + 1
                If disp = 1 Then Print_Int_array("Div_C_Int_array " & Str(test) & " out1", div2, lrem2)
                Mul_C_Int_array(div2, lrem2, div1, p4, lp2)
                If disp = 1 Then Print_Int_array("Div_C_Int_array " & Str(test) & " in1 ", p7, lp1)
                If disp = 1 Then Print_Int_array("Div_C_Int_array " & Str(test) & " p5 ", p4, lp2)
                Sub_Int_array(p7, lp1, p4, lp2, p8, lp4)
                If disp = 1 Then Print_Int_array("Div_C_Int_array " & Str(test) & " rest ", p8, lp4 + 1)
                ' The leftover carries its sign only on its top digit, so the lower digit takes
                ' that sign before the two are combined.
                sum1 = p8(lp4) * (pow ^ (lp4 - 1)) + Math.Sign(p8(lp4)) * p8(lp4 - 1) * (pow ^ (lp4 - 2))
                scalar = div1
                quo1 = sum1 / scalar
                lp3 = lp3 - 1
                If quo1 < 0 Then
                    sign = -1
                Else
                    sign = 1
                End If
                quo1 = Math.Abs(quo1)
                rem1 = quo1 / (pow ^ (lp3 - 1))
                rem2 = (rem1 - Int(rem1)) * pow
                If sign = 1 Then
                    div2(lp3) = div2(lp3) + Int(rem1)
                    If (lp3 > 1) Then
                        ' The lower digit is overwritten, not added to, because the previous pass
                        ' only estimated it; the 0.001 keeps a value such as 8.9999 from
                        ' truncating to 8.
                        div2(lp3 - 1) = Int(rem2 + 0.001)
                    End If
                Else
                    ' A negative correction borrows: the lower digit becomes pow minus the amount,
                    ' and one is taken from the digit above along with Int(rem1).
                    If (lp3 > 1) Then
                        div2(lp3 - 1) = pow - Int(rem2)
                    End If

                    div2(lp3) = div2(lp3) - Int(rem1) - 1
                End If
                If disp = 1 Then
                End If

                If disp = 1 Then
                End If
            Loop Until Math.Abs(quo1) < 1 Or lp3 = 1
        End If
        ' The leftover is recomputed with the finished quotient so its sign can be checked.
        Mul_C_Int_array(div2, lrem2, div1, p4, lp2)
        Sub_Int_array(p7, lp1, p4, lp2, p8, lp4)
        ' A negative remainder means the quotient is too large. It is lowered by one until the
        ' remainder is no longer negative, for at most 30 steps.
        If p8(lp4) < 0 Then
            i1 = 0
            Do
                If disp = 1 Then Print_Int_array("Div_C_Int_array " & Str(lrem2) & " out1 ", div2, lrem2)
                If disp = 1 Then Print_Int_array("Div_C_Int_array " & Str(lp4) & " rest ", p8, lp4)
                ' div2 is both source and destination, so the quotient is lowered by one in place.
                Sub_Int_array(div2, lrem2, ione, lone, div2, lrem2)
                Mul_C_Int_array(div2, lrem2, div1, p4, lp2)
                Sub_Int_array(p7, lp1, p4, lp2, p8, lp4)
                i1 = i1 + 1

                ' After four corrections the diagnostic printing is switched on for the rest of
                ' the call.
                If i1 = 4 Then
                    disp = 1
                End If
            Loop Until p8(lp4) >= 0 Or i1 = 30
        End If
        rest = p8(1)
        If disp = 1 Then Print_Int_array("Div_C_Int_array " & Str(lrem2) & " out1 ", div2, lrem2)
        If disp = 1 Then Print_Int_array("Div_C_Int_array " & Str(lp4) & " rest ", p8, lp4)
        ' With frontback_test on, quotient*div1 + rest is rebuilt and compared digit by digit with
        ' the dividend from index 0 to lp2. On a mismatch, the arrays go to Print_Int_array and
        ' the sub returns before quot and lquot are written.
        If frontback_test = 1 Then
            Mul_C_Int_array(div2, lrem2, div1, p4, lp2)
            If disp = 1 Then Print_Int_array("Div_C_Int_array FBT mul" & Str(lp2) & " p5 ", p4, lp2)
            Add_C_Int_array(p4, lp2, rest, p4, lp2)
            If disp = 1 Then Print_Int_array("Div_C_Int_array FBT add" & Str(lp2) & " p5 ", p4, lp2)
            For i = 0 To lp2
                If p7(i) <> p4(i) Then
                    Print_Int_array("Div_C_Int_array Err" & Str(test) & " p1 ", p7, lp1)
                    Print_Int_array("Div_C_Int_array Err" & Str(test) & " p5 ", p4, lp2)
                    Print_Int_array("Div_C_Int_array Err" & Str(test) & " rem ", div2, lrem2)
                    Exit Sub
                End If
            Next i
        End If
        ' A top digit left at zero, when the top of in1 was below div1, is dropped.
        If lrem2 > 1 And div2(lrem2) = 0 Then lrem2 = lrem2 - 1
        ' The copy includes index 0.
        For i = 0 To lrem2
            quot(i) = div2(i)
        Next i
        lquot = lrem2
        ' The magnitude was divided, so for a negative dividend the quotient is truncated toward
        ' zero and the remainder takes the dividend's sign.
        If p1 = 1 Then
            quot(lquot) = -quot(lquot)
            rest = -rest
        End If
        If i1 > 4 Then
        End If
    End Sub

    ''' <summary>
    ''' Takes the integer square root of pin on Object digit arrays. A floating-point root of the
    ''' top digits gives the first guess, then five fixed rounds of x = (x + pin/x)/2 follow. rem2
    ''' receives the root and prest receives pin minus its square.
    ''' </summary>
    Public Sub Sqr_array(ByVal pin() As Object, ByVal lin As Object, _
                          ByVal rem2() As Object, ByRef lrem2 As Object, _
                          ByVal prest() As Object, ByRef lrest As Object)
        Dim rem1(ardim), prod1(ardim), quot1(ardim), rest1(ardim) As Object
        Dim temp3 As Object
        Dim temp1, temp2, lp1, lp2 As Object
        Dim i, lquot1 As Integer
        Dim test, disp, k, quot1len, rem1len, prod1len As Integer
        Dim k1, lk1, rem11 As Object
        disp = 0
        k1 = 0
        two(1) = 2
        ltwo = 1
        ' The root has ceil(lin/2) digits: a lin of 3 or 4 gives 2, and 5 gives 3.
        lquot1 = Int(lin / 2 + 0.5)
        For i = 0 To ardim
            rem1(i) = 0
            quot1(i) = 0
        Next i
        If disp = 1 Then Print_array("Sqr_array " & Str(test) & " pin", pin, lin)
        If lin = 1 Then
            temp1 = pin(lin) * pow ^ (lin - 1) + pin(lin - 1) * pow ^ (lin - 2)
        Else
            temp1 = pin(lin) * pow ^ (lin - 1) + pin(lin - 1) * pow ^ (lin - 2) + pin(lin - 2) * pow ^ (lin - 3)
        End If
        If temp1 = 0 Then
            rem2(1) = 0
            lrem2 = 1
            prest(1) = 0
            lrest = 1
            Exit Sub
        End If
        ' Digits come from the floating-point root: the integer part of root/pow^(lquot1-1) is the
        ' top digit, and each later step multiplies the fraction left over by pow. With pow = 10
        ' and pin = 1000, the root 31.62 gives k1 = 3.162, so 3, then 1.62, so 1.
        For i = 1 To lquot1
            If i = 1 Then
                temp3 = Math.Sqrt(temp1)
                k1 = temp3 / (pow ^ (lquot1 - 1))
                rem1(lquot1) = Int(k1)
            Else
                k1 = (k1 - Int(k1)) * pow
                rem1(lquot1 - i + 1) = Int(k1)
            End If
        Next i
        ' The guess is raised by one in its lowest digit to offset the truncation above; in the
        ' example 31 becomes 32.
        rem1(1) = rem1(1) + 1
        test = 0
        ' Each pass divides pin by the guess, adds the guess and halves the sum; rest1 takes the
        ' remainders of both steps. From 32: 1000/32 = 31 and (32+31)/2 = 31; then 1000/31 = 32
        ' and 63/2 = 31 stays, leaving a remainder of 1000 - 961 = 39.
        Do
            test = test + 1
            If disp = 1 Then Print_array("Sqr_array " & Str(test) & " rem1", rem1, lquot1)
            Mul_array(rem1, lquot1, rem1, lquot1, quot1, quot1len)
            If disp = 1 Then Print_array("Sqr_array " & Str(test) & " pin ", pin, lin)
            If disp = 1 Then Print_array("Sqr_array " & Str(test) & " p5  ", quot1, quot1len)
            Sub_array(pin, lin, quot1, quot1len, prest, lrest)
            If disp = 1 Then Print_array("Sqr_array " & Str(test) & " prest", prest, lrest + 1)
            Div_array(pin, lin, rem1, lquot1, prod1, prod1len, rest1, rem1len)
            If disp = 1 Then Print_array("Sqr_array " & Str(test) & " p6  ", prod1, prod1len)
            Add_array(rem1, lquot1, prod1, prod1len, prod1, prod1len)
            If disp = 1 Then Print_array("Sqr_array " & Str(test) & " p6  ", prod1, prod1len)
            Div_2_array(prod1, prod1len, rem1, lquot1, rest1, rem1len)
            If disp = 1 Then Print_array("Sqr_array " & Str(test) & " rem1  ", rem1, lquot1)
        Loop Until test > 4
        ' The remainder is taken again for the root that is returned.
        Mul_array(rem1, lquot1, rem1, lquot1, quot1, quot1len)
        Sub_array(pin, lin, quot1, quot1len, prest, lrest)
        If disp = 1 Then Print_array("Sqr_array " & Str(lquot1) & " rem1 ", rem1, lquot1)
        If disp = 1 Then Print_array("Sqr_array " & Str(lrest) & " prest ", prest, lrest)
        ' The copy includes index 0.
        For i = 0 To lquot1
            rem2(i) = rem1(i)
        Next i
        lrem2 = lquot1
    End Sub

    ''' <summary>
    ''' Takes the integer square root like Sqr_array but on Long arrays. The Newton rounds stop once
    ''' Test_Abs_Int_array returns 0 for the old and new guess, or after ten rounds. A last loop
    ''' then lowers the root until pin minus its square is not negative.
    ''' </summary>
    Public Sub Sqr_Int_array(ByVal pin() As Long, ByVal lin As Integer, ByVal out2() As Long, ByRef lout2 As Integer, _
                             ByVal prest() As Long, ByRef lrest As Integer)
        Dim rem1(ardim), prod1(ardim), quot1(ardim), prod2(ardim) As Long
        Dim sumfp, temp3fp, quot1fp As Double
        Dim test, disp, k, quot1len, rem1len, prod1len As Integer
        Dim out1len, k1len, rem11 As Integer
        Dim test_err, i As Integer
        disp = 0
        ' test_err is 1, so the estimate always comes from the top three digits in the first
        ' branch.
        test_err = 1
        quot1fp = 0
        test = 0
        itwo(1) = 2
        ltwo = 1
        quot1len = Int(lin / 2 + 0.5)
        For k = 0 To ardim
            rem1(k) = 0
            prod1(k) = 0
        Next k
        If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " pin", pin, lin)
        If test_err = 1 Then
            If lin = 1 Then
                sumfp = pin(lin) * pow ^ (lin - 1) + pin(lin - 1) * pow ^ (lin - 2)
            Else
                sumfp = pin(lin) * pow ^ (lin - 1) + pin(lin - 1) * pow ^ (lin - 2) + pin(lin - 2) * pow ^ (lin - 3)
            End If
            ' A zero input gives the root 0 with remainder 0.
            If sumfp = 0 Then
                out2(1) = 0
                lout2 = 1
                prest(1) = 0
                lrest = 1
                Exit Sub
            End If
            For i = 1 To quot1len
                If i = 1 Then
                    temp3fp = Math.Sqrt(sumfp)
                    quot1fp = temp3fp / (pow ^ (quot1len - 1))
                    rem1(quot1len) = Int(quot1fp)
                Else
                    quot1fp = (quot1fp - Int(quot1fp)) * pow
                    rem1(quot1len - i + 1) = Int(quot1fp)
                End If
            Next i
            rem1(1) = rem1(1) + 1
            If disp = 1 Then
            End If
        Else
            Convert_Int_Array_FP(pin, lin, sumfp)
            temp3fp = Math.Sqrt(sumfp)
            Convert_FP_Int_Array(temp3fp, rem1, quot1len)
            If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " temp3 ", rem1, quot1len)
        End If
        If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " rem1", rem1, quot1len)
        ' This remainder belongs to the first guess; the loop writes prest again.
        Mul_Int_array(rem1, quot1len, rem1, quot1len, prod1, prod1len)
        If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " p5  ", prod1, prod1len)
        Sub_Int_array(pin, lin, prod1, prod1len, prest, lrest)
        If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " prest", prest, lrest + 1)
        Do
            test = test + 1
            ' prest receives the division remainder here and the odd bit of the halving next; the
            ' returned remainder comes from the final loop.
            Div_int_array(pin, lin, rem1, quot1len, quot1, out1len, prest, lrest)
            If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " quot  ", quot1, out1len)
            If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " rem  ", prest, lrest)
            Add_Int_array(rem1, quot1len, quot1, out1len, quot1, out1len)
            If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " p6  ", quot1, out1len)
            Div_2_Int_array(quot1, out1len, prod2, k1len, prest, lrest)
            If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " rem2 ", prod2, k1len)
            ' The old and new guesses are compared before rem1 is overwritten; a result of 0 ends
            ' the loop.
            rem11 = Test_Abs_Int_array(rem1, quot1len, prod2, k1len)
            ' Indices 0 to the old length are copied; the new length is taken from k1len
            ' afterwards.
            For i = 0 To quot1len
                rem1(i) = prod2(i)
            Next i
            quot1len = k1len
            If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " cond " & Str(rem11) & " rem1  ", rem1, quot1len)
        Loop Until rem11 = 0 Or test = 10
        ' The steps can end one above the root: they swing between 11 and 12 for 143, and a
        ' quotient of Div_int_array with a negative rest holds them at 10008 for 100160063. A
        ' negative rest steps the root down by one.
        ione(1) = 1
        Do
            Mul_Int_array(rem1, quot1len, rem1, quot1len, prod1, prod1len)
            If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " p5 ", prod1, prod1len)
            Sub_Int_array(pin, lin, prod1, prod1len, prest, lrest)
            If disp = 1 Then Print_Int_array("Sqr_Int_array " & Str(test) & " prest", prest, lrest)
            If prest(lrest) >= 0 Then Exit Do
            Sub_Int_array(rem1, quot1len, ione, 1, rem1, quot1len)
        Loop
        ' The copy includes index 0.
        For i = 0 To quot1len
            out2(i) = rem1(i)
        Next i
        lout2 = quot1len
    End Sub

    ''' <summary>
    ''' Builds in print1 the label followed by index and digit pairs from lp1 down to 0. Pairs begin
    ''' at the first nonzero digit, so leading zeros are skipped. Index 0 of the caller's array is
    ''' set to 0 first, since arrays are references.
    ''' </summary>
    Public Sub Print_array(ByVal a As Object, ByVal p1() As Object, ByVal lp1 As Object)
        Dim print1 As String
        Dim i As Object
        Dim test As Object
        p1(0) = 0
        print1 = a + " "
        test = 0
        For i = lp1 To 0 Step -1
            If p1(i) <> 0 Or test = 1 Then
                test = 1
                print1 = print1 & Str(i) & Str(p1(i))
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Builds the same label and index-digit line for Long arrays, without clearing index 0; c
    ''' holds each digit's text and lc its length.
    ''' </summary>
    Public Sub Print_Int_array(ByVal a As String, ByVal p1() As Long, ByVal lp1 As Integer)
        Dim lc As Object
        Dim test1 As Integer
        Dim c As String
        Dim print1 As String
        Dim i As Integer
        Dim a1 As Object
        Dim test As Object
        print1 = a & " "
        test = 0
        For i = lp1 To 0 Step -1
            If p1(i) <> 0 Or test = 1 Then
                test = 1
                c = Str(p1(i))
                lc = Len(c)
                print1 = print1 & Str(i) & c
            End If
        Next i
    End Sub

End Module
