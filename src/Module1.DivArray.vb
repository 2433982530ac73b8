Partial Module Module1

    'in1=dividend, lin1=largest power of x, div1=divisor, ldiv1=largest power of divsior
    'quot= quotient lquot = largest power of quotient.

    Public Sub Div_array(ByVal in1() As Object, ByVal lin1 As Object, ByVal div1() As Object, ByVal ldiv1 As Object, ByVal quot() As Object, ByRef lquot As Object, ByVal rest() As Object, ByRef lrest As Object)
        Dim l, nn, tq, neg_flag, in_neg_flag, aa
        Dim divq1(), divqt(), rest1(), ldivq1 As Object
        Dim dm1, dm2, dm3, x_t, tv
        Dim lpq, ldivqt, lpos
        Dim x2
        tq = 0
        in_neg_flag = 0
        aa = 0
        ldivq1 = 0

        If in1(lin1) < 0 Then tq = 1 : in_neg_flag = 1
        ' This constant 1 is the subtrahend used in the correction loop.
        one(1) = 1
        lone = 1

        ReDim divq1(ardim), divqt(ardim), rest1(ardim)
        ' Quotient digits start at 0, not Nothing, as the passes may set only some of them.
        For nn = 0 To lin1
            rest1(nn) = in1(nn)
            divqt(nn) = 0
        Next
        'rest1 = dividend
        lpq = lin1
        ' Quotient length is dividend length minus divisor length plus one; for example, 5 digits
        ' divided by 2 digits gives at most 4.
        ldivqt = lpq - ldiv1 + 1
        lpos = ldivqt


        If tq = 1 Then Call Print_array("Div_array Start " & Str$(aa) & " p1 ", rest1, lpq)
        If tq = 1 Then Call Print_array("Div_array Start " & Str$(aa) & " div1 ", div1, ldiv1)
        If frontback_test = 1 AndAlso div1(1) > pow Then Call Print_array("Div_array Err" & Str$(aa) & " div1 ", div1, ldiv1) : Exit Sub

        ' In this case the quotient is 0 and the remainder is the dividend.
        If lpq < ldiv1 Then ' like 0x12345678/0xFFFFFFFF = 0
            For nn = 1 To lpq
                rest(nn) = rest1(nn)
            Next
            lrest = lpq
            quot(1) = 0
            lquot = 1
            Exit Sub
            'rest will eventually equal in
        End If

        If lpq = 1 Then
            dm1 = rest1(lpq) * pow ^ (lpq - 1) + rest1(lpq - 1) * pow ^ (lpq - 2)
        Else
            dm1 = rest1(lpq) * pow ^ (lpq - 1) + rest1(lpq - 1) * pow ^ (lpq - 2) + rest1(lpq - 2) * pow ^ (lpq - 3)
        End If

        If ldiv1 = 1 Then
            dm2 = div1(ldiv1) * pow ^ (ldiv1 - 1) + div1(ldiv1 - 1) * pow ^ (ldiv1 - 2)
        Else
            dm2 = div1(ldiv1) * pow ^ (ldiv1 - 1) + div1(ldiv1 - 1) * pow ^ (ldiv1 - 2) + div1(ldiv1 - 2) * pow ^ (ldiv1 - 3)
        End If

        dm3 = dm1 / dm2

        If dm3 = 0 Then
            divqt(1) = 0
            ldivqt = 1
            rest(1) = 0
            lrest = 0
        End If

        If dm3 < 0 Then neg_flag = -1 Else neg_flag = 1

        dm3 = Math.Abs(dm3)

        ' If the leading digit estimate is below 1, it moves down one position, while lpos stays
        ' at least 2.
        x_t = dm3 / pow ^ (lpos - 1)
        If x_t < 1 And lpos > 2 Then
            lpos -= 1
            x_t = dm3 / pow ^ (lpos - 1)
        End If

        ' With pow = 10 and x_t = 3.7, the digit at lpos is 3 and the next lower digit gets 7.
        x2 = (x_t - Int(x_t)) * pow
        divqt(lpos) = Int(x_t)

        If lpos = 1 Then

            GoTo quot_end_loop
        End If

        divqt(lpos - 1) = Int(x2)

        If tq = 1 Then
        End If
        If tq = 1 Then
        End If
        aa = 0

        ' Each pass multiplies back, takes the remainder and adds the remainder's quotient
        ' estimate one digit position lower, until the correction is below 1 or position 1 is
        ' reached.
        Do
            aa = aa + 1
            If tq = 1 Then Call Print_array("Div_array " & Str$(aa) & " out1", divqt, ldivqt)
            Mul_array(div1, ldiv1, divqt, ldivqt, divq1, ldivq1)

            If tq = 1 Then Call Print_array("Div_array " & Str$(aa) & " in1 ", rest1, lpq)
            If tq = 1 Then Call Print_array("Div_array " & Str$(aa) & " p5 ", divq1, ldivq1)
            Sub_array(rest1, lpq, divq1, ldivq1, rest, lrest)
            If tq = 1 Then Call Print_array("Div_array " & Str$(aa) & " rest ", rest, lrest + 1)
            ' Three digits, as for the divisor, so a remainder equal to the divisor reads 1; the
            ' lower digits take the sign kept on the top one.
            If lrest = 1 Then
                dm1 = rest(lrest)
            Else
                dm1 = rest(lrest) * pow ^ (lrest - 1) + Math.Sign(rest(lrest)) * rest(lrest - 1) * pow ^ (lrest - 2) + Math.Sign(rest(lrest)) * rest(lrest - 2) * pow ^ (lrest - 3)
            End If
            dm3 = dm1 / dm2
            lpos -= 1
            If dm3 < 0 Then neg_flag = -1 Else neg_flag = 1
            dm3 = Math.Abs(dm3)
            x_t = dm3 / pow ^ (lpos - 1)
            x2 = (x_t - Int(x_t)) * pow
            If neg_flag = 1 Then
                divqt(lpos) += Int(x_t)
                ' The 0.001 keeps a digit such as 6.9999 from truncating to 6.
                If lpos > 1 Then divqt(lpos - 1) = Int(x2 + 0.001)
            Else
                ' On a negative estimate the lower digit borrows from the upper one: the lower
                ' digit becomes pow - Int(x2) and the upper drops by Int(x_t) and the one borrow.
                If lpos > 1 Then
                    divqt(lpos - 1) = pow - Int(x2)
                End If
                divqt(lpos) = divqt(lpos) - Int(x_t) - 1
            End If
            If tq = 1 Then
            End If
            If tq = 1 Then
            End If
            tv = Math.Abs(dm3)
        Loop Until tv < 1 Or lpos = 1

quot_end_loop:
        Mul_array(div1, ldiv1, divqt, ldivqt, divq1, ldivq1)
        Sub_array(rest1, lpq, divq1, ldivq1, rest, lrest)

        ' A negative remainder means the quotient is too large, so it is lowered by one and
        ' rechecked until the remainder is no longer negative, at most 30 times; from the fourth
        ' try on, tracing is switched on.
        If rest(lrest) < 0 Then

            l = 0
            Do
                If tq = 1 Then Call Print_array("Div_array " & Str$(ldivqt) & " out1 ", divqt, ldivqt)
                If tq = 1 Then Call Print_array("Div_array " & Str$(lrest) & " rest ", rest, lrest)

                Sub_array(divqt, ldivqt, one, lone, divqt, ldivqt)
                Mul_array(div1, ldiv1, divqt, ldivqt, divq1, ldivq1)
                Sub_array(rest1, lpq, divq1, ldivq1, rest, lrest)
                l = l + 1
                If l = 4 Then tq = 1
            Loop Until rest(lrest) >= 0 Or l = 30
        End If

        If tq = 1 Then Call Print_array("Div_array " & Str$(ldivqt) & " out1 ", divqt, ldivqt)
        If tq = 1 Then Call Print_array("Div_array " & Str$(lrest) & " rest ", rest, lrest)

        ' Digits that the passes left at pow or above carry into the next digit.
        For nn = 1 To ldivqt - 1
            l = Int(divqt(nn) / pow)
            divqt(nn) = divqt(nn) - l * pow
            divqt(nn + 1) = divqt(nn + 1) + l
        Next
        For nn = 0 To ldivqt
            quot(nn) = divqt(nn)
        Next
        lquot = ldivqt

        ' Quotient times divisor plus remainder must match the dividend digit by digit; any
        ' mismatch prints the operands and ends the program.
        If frontback_test = 1 Then
            Mul_array(divqt, ldivqt, div1, ldiv1, divq1, ldivq1)
            If tq = 1 Then Call Print_array("Div_array FBT mul" & Str$(ldivq1) & " p5 ", divq1, ldivq1)
            Add_array(divq1, ldivq1, rest, lrest, divq1, ldivq1)
            If tq = 1 Then Call Print_array("Div_array FBT add" & Str$(ldivq1) & " p5 ", divq1, ldivq1)
            For nn = 0 To ldivq1
                If rest1(nn) <> divq1(nn) Then
                    Call Print_array("Div_array Err" & Str$(aa) & " p1 ", rest1, lpq)
                    Call Print_array("Div_array Err" & Str$(aa) & " div1 ", div1, ldiv1)
                    Call Print_array("Div_array Err" & Str$(aa) & " p5 ", divq1, ldivq1)
                    Call Print_array("Div_array Err" & Str$(aa) & " rest ", rest, lrest)
                    Call Print_array("Div_array Err" & Str$(aa) & " out1 ", divqt, ldivqt)
                    End
                End If
            Next
        End If
        If in_neg_flag = 1 Then
        End If

    End Sub

End Module
