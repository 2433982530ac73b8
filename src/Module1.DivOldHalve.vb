' Two long-division routines for numbers held as arrays of base-pow digits, least significant at
' index 1, sharing the module's pow, ardim, ione, lone and frontback_test. Div_int_array_old
' estimates the quotient in floating point from the top three digits of dividend and divisor. It
' then corrects that estimate one digit position per pass, using Mul_Int_array and Sub_Int_array
' calls to get the remainder, and finally steps the quotient down while the remainder is negative.
' Div_2_array halves a digit array from the top digit down and returns the final bit as the
' remainder.
Option Strict Off
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Partial Module Module1

    ''' <summary>
    ''' Divides in1 by div1, both base-pow digit arrays with the least significant digit at index 1.
    ''' Only the fixed buffers' 100 digits are usable. A dividend shorter than the divisor gives the
    ''' quotient 0 and itself as the remainder.
    ''' </summary>
    Sub Div_int_array_old(ByVal in1() As Long, ByVal lin1 As Integer, ByVal div1() As Long, ByVal ldiv1 As Integer, ByVal quot() As Long, ByRef lquot As Integer, ByVal rest() As Long, ByRef lrest As Integer)

        Dim m1500, m1510, m1520, bg, nb1, nbe, ber
        Dim dize1, dize2, dize3, ergeb, ergeb2, ergeb3, ergeb4, merk, sig, j, ib

        ber = 0
        bg = 0
        m1500 = 0
        ergeb4 = 0
        ' A negative top dividend digit switches on trace printing (ber) for the whole call.
        If (in1(lin1) < 0) Then
            ber = 1
            bg = 1
        End If


        ' ione/lone hold the one-digit number 1, used later as the decrement when the quotient is
        ' stepped down.
        ione(1) = 1
        lone = 1
        ' in2 is the dividend copy that every later step reads. p5 receives products and out1
        ' builds the quotient digits.
        Dim p5(ardim), out1(ardim), in2(ardim) As Long
        For idx As Integer = 0 To lin1
            in2(idx) = in1(idx)
        Next idx
        nbe = lin1
        ' nb1 is the quotient length, e.g. 5 dividend digits over 2 divisor digits give 4. merk
        ' marks the digit position being estimated, starting at the top.
        nb1 = nbe - ldiv1 + 1
        merk = nb1
        If (ber = 1) Then
            Print_Int_array("Div_Int_array Start " & Str(m1500) & " p1 ", in2, nbe)
        End If
        If (ber = 1) Then
            Print_Int_array("Div_Int_array Start " & Str(m1500) & " div1 ", div1, ldiv1)
        End If

        ' With the self-check on, a divisor whose lowest digit exceeds pow is printed and
        ' rejected.
        If (frontback_test = 1 AndAlso div1(1) > pow) Then
            Print_Int_array("Div_Int_array Err" & Str(m1500) & " div1 ", div1, ldiv1)
            Exit Sub
        End If

        If (nbe < ldiv1) Then
            For j = 1 To nbe
                rest(j) = in2(j)
            Next j
            lrest = nbe
            quot(1) = 0
            lquot = 1
            Exit Sub
        ElseIf (nbe = 1) Then
            ' A one-digit dividend reads in2(0) as the digit below it, weighted pow^-1.
            dize1 = in2(nbe) * pow ^ (nbe - 1) + in2(nbe - 1) * pow ^ (nbe - 2)
        Else
            ' dize1 scales the top three digits to full magnitude, e.g. top digits 7,3,2 of a
            ' 5-digit number give 7*pow^4+3*pow^3+2*pow^2.
            dize1 = in2(nbe) * pow ^ (nbe - 1) + in2(nbe - 1) * pow ^ (nbe - 2) + in2(nbe - 2) * pow ^ (nbe - 3)
        End If

        If (ldiv1 = 1) Then
            dize2 = div1(ldiv1) * pow ^ (ldiv1 - 1) + _
                div1(ldiv1 - 1) * pow ^ (ldiv1 - 2)
        Else
            dize2 = div1(ldiv1) * pow ^ (ldiv1 - 1) + _
                div1(ldiv1 - 1) * pow ^ (ldiv1 - 2) + _
                div1(ldiv1 - 2) * pow ^ (ldiv1 - 3)
        End If

        ' ergeb is a floating estimate of the whole quotient, exact only in its top digits, so the
        ' loop below corrects the rest.
        ergeb = dize1 / dize2
        If (ergeb = 0) Then
            out1(1) = 0
            nb1 = 1
            rest(1) = 0
            lrest = 0
        End If
        If (ergeb < 0) Then
            sig = -1
        Else
            sig = 1
        End If
        ergeb = Abs(ergeb)

        ' The estimate is split at position merk, e.g. pow=10, merk=3, ergeb=452.7 gives
        ' ergeb2=4.527, so out1(3)=4, and ergeb3=5.27, so out1(2)=5. If the top digit would be 0
        ' and merk>2, the split moves down one position.
        ergeb2 = ergeb / pow ^ (merk - 1)
        If (ergeb2 < 1 And merk > 2) Then
            merk = merk - 1
            ergeb2 = ergeb / pow ^ (merk - 1)
        End If
        ergeb3 = (ergeb2 - Int(ergeb2)) * pow
        out1(merk) = Int(ergeb2)
        ' With merk=1 the quotient has a single digit and no correction pass runs.
        If (merk = 1) Then
        Else
            out1(merk - 1) = Int(ergeb3)
            m1500 = 0

            ' Each pass multiplies, subtracts, re-estimates from the remainder, lowers merk and
            ' adjusts the digits at merk and merk-1. It ends once the remainder's estimate is
            ' below 1 or merk reaches 1.
            Do
                m1500 = m1500 + 1

                If (ber = 1) Then
                    Print_Int_array("Div_Int_array " & Str(m1500) & " out1", out1, nb1)
                End If

                ' ergeb4 receives the product's length.
                Mul_Int_array(div1, ldiv1, out1, nb1, p5, ergeb4)


                If (ber = 1) Then
                    Print_Int_array("Div_Int_array " & Str(m1500) & " in1 ", in2, nbe)
                End If

                If (ber = 1) Then
                    Print_Int_array("Div_Int_array " & Str(m1500) & " p5 ", p5, ergeb4)
                End If
                Sub_Int_array(in2, nbe, p5, ergeb4, rest, lrest)

                If (ber = 1) Then
                    Print_Int_array("Div_Int_array " & Str(m1500) & " rest ", rest, lrest + 1)
                End If
                ' Re-estimate from the remainder's top three digits, as for the divisor, so a
                ' remainder equal to the divisor reads 1, and correct the digit at merk. The lower
                ' digits take the sign kept on the top one.
                If (lrest = 1) Then
                    dize1 = rest(lrest)
                Else
                    dize1 = (rest(lrest) * pow ^ (lrest - 1) + _
                            Sign(rest(lrest)) * rest(lrest - 1) * pow ^ (lrest - 2) + _
                            Sign(rest(lrest)) * rest(lrest - 2) * pow ^ (lrest - 3))
                End If
                ergeb = dize1 / dize2
                ' merk is lowered before scaling so the remainder's estimate is split one position
                ' further down.
                merk = merk - 1

                If (ergeb < 0) Then
                    sig = -1
                Else
                    sig = 1
                End If

                ergeb = Abs(ergeb)

                ergeb2 = ergeb / pow ^ (merk - 1)
                ergeb3 = (ergeb2 - Int(ergeb2)) * pow

                If (sig = 1) Then
                    out1(merk) = out1(merk) + Int(ergeb2)
                    If (merk > 1) Then
                        ' The 0.001 keeps a float such as 4.9999999 from truncating to 4.
                        out1(merk - 1) = Int(ergeb3 + 0.001)
                    End If
                Else
                    ' A negative remainder means the estimate was too high, so digits are lowered
                    ' with one borrow from merk, taken below along with Int(ergeb2).
                    If (merk > 1) Then
                        out1(merk - 1) = pow - Int(ergeb3)
                    End If
                    out1(merk) = out1(merk) - Int(ergeb2) - 1
                End If

            Loop Until (Abs(ergeb) < 1 Or merk = 1)
        End If
        ' The product and remainder are recomputed because the loop's last rest predates its final
        ' digit change.
        Mul_Int_array(div1, ldiv1, out1, nb1, p5, ergeb4)
        Sub_Int_array(in2, nbe, p5, ergeb4, rest, lrest)
        ' Rounding can still overshoot; step the quotient down until the remainder is no longer
        ' negative (zero included).
        If (rest(lrest) < 0) Then
            ' At most 30 decrements are tried, and tracing turns on from the fourth.
            m1510 = 0
            Do

                If (ber = 1) Then
                    Print_Int_array("Div_Int_array " & Str(nb1) & " out1 ", out1, nb1)
                End If
                If (ber = 1) Then
                    Print_Int_array("Div_Int_array " & Str(lrest) & " rest ", rest, lrest)
                End If

                ' Subtracts one from the quotient in place.
                Sub_Int_array(out1, nb1, ione, lone, out1, nb1)
                Mul_Int_array(div1, ldiv1, out1, nb1, p5, ergeb4)
                Sub_Int_array(in2, nbe, p5, ergeb4, rest, lrest)


                m1510 = m1510 + 1
                If (m1510 = 4) Then
                    ber = 1
                End If
            Loop Until (rest(lrest) >= 0 Or m1510 = 30)
        End If

        If (ber = 1) Then
            Print_Int_array("Div_Int_array " & Str(nb1) & " out1 ", out1, nb1)
        End If
        If (ber = 1) Then
            Print_Int_array("Div_Int_array " & Str(lrest) & " rest ", rest, lrest)
        End If

        ' Digits that the passes left at pow or above carry into the next digit.
        For j = 1 To nb1 - 1
            ' Int floors, so pow=10 turns 13 into 3 with carry 1, and -3 into 7 with carry -1. The
            ' top digit nb1 itself is not reduced.
            ib = Int(out1(j) / pow)
            out1(j) = out1(j) - ib * pow
            out1(j + 1) = out1(j + 1) + ib
        Next j
        For j = 0 To nb1
            quot(j) = out1(j)
        Next j
        lquot = nb1

        ' Self-check: quotient times divisor plus remainder is compared with the dividend digit by
        ' digit. Any mismatch prints the operands and ends the program with End.
        If (frontback_test = 1) Then
            Mul_Int_array(out1, nb1, div1, ldiv1, p5, ergeb4)
            If (ber = 1) Then Print_Int_array("Div_Int_array FBT mul" & Str(ergeb4) & " p5 ", p5, ergeb4)
            Add_Int_array(p5, ergeb4, rest, lrest, p5, ergeb4)
            If (ber = 1) Then Print_Int_array("Div_Int_array FBT add" & Str(ergeb4) & " p5 ", p5, ergeb4)
            For j = 0 To ergeb4
                If (in2(j) <> p5(j)) Then
                    Print_Int_array("Div_Int_array Err" & Str(m1500) & " p1 ", in2, nbe)
                    Print_Int_array("Div_Int_array Err" & Str(m1500) & " div1 ", div1, ldiv1)
                    Print_Int_array("Div_Int_array Err" & Str(m1500) & " p5 ", p5, ergeb4)
                    Print_Int_array("Div_Int_array Err" & Str(m1500) & " rest ", rest, lrest)
                    Print_Int_array("Div_Int_array Err" & Str(m1500) & " rem ", out1, nb1)
                    End
                End If
            Next j
        End If

    End Sub
    ''' <summary>
    ''' Halves in1, putting the quotient in out1 and the remainder bit (0 or 1) in out2(1).
    ''' </summary>
    Sub Div_2_array(ByVal in1() As Object, ByVal lin1 As Object, ByVal out1() As Object, ByRef lout1 As Object, ByVal out2() As Object, ByRef lout2 As Object)

        Dim m1980 As Integer
        Dim m1990, bg, nb1, nbe, ergeb5
        Dim ker As Integer
        Dim dize, dize1, dize2, dize3, ergeb, merk, sig, j, ib

        ker = 0
        bg = 0
        Dim p5(ardim)
        If (ker = 1) Then
            Print_array("Div_2_array Start " & Str(m1980) & " in1 ", in1, lin1)
        End If
        If (lin1 = 1) Then
            dize = in1(1)
            out1(1) = Int(dize / 2)
            out2(1) = dize Mod 2
            lout1 = 1
            lout2 = 1
        Else
            bg = 0
            ' Works from the top digit, carrying each digit's remainder down, e.g. pow=10 and 35
            ' (in1(2)=3, in1(1)=5): 3 gives 1 carry 1, then 15 gives 7 carry 1, so the result is
            ' 17 remainder 1.
            For j = lin1 To 1 Step -1
                dize = bg * pow + in1(j)
                p5(j) = Int(dize / 2)
                bg = dize Mod 2
            Next j
            For j = 1 To lin1
                out1(j) = p5(j)
            Next j
            lout1 = lin1
            ' Only the top digit is checked for zero, and the length never drops below 1, so a
            ' zero result stays one digit long.
            If (out1(lout1) = 0) Then
                lout1 = lout1 - 1
                If (lout1 = 0) Then
                    lout1 = 1
                End If
            End If
            ' The carry left after the lowest digit is the whole number's remainder mod 2.
            out2(1) = bg
            lout2 = 1
        End If
        If (ker = 1) Then
            Print_array("Div_2_array  rest " & Str(bg) & " out1 ", out1, lout1)
        End If
    End Sub


End Module
