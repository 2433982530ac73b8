Imports System.Math
Partial Module Module1

    Public Sub Mod_Simple_Int_array(ByVal p1() As Int64, ByVal lp1 As Integer, ByVal n2() As Int64, ByVal ln2 As Integer, ByVal mod3() As Int64, ByRef lmod3 As Integer)
        'p1 array positive a positive> a> n2
        'calculates p1 mod n2 returns result in mod3
        'ex.
        'Mod_Simple_Int_array(p1,lp1,n2,ln2,mod3,lmod3)

        Dim qt(ardim) As Int64
        Dim qt1(ardim) As Int64
        Dim temp1 As Int64
        Dim lqt As Integer
        Dim lqt1 As Integer
        Dim test1, test2, test As Object
        Dim ii As Integer = 0

        If ii = 1 Then Print_Int_array("Mod_Simple_Int_array Start  p1 ", p1, lp1)
        If ii = 1 Then Print_Int_array("Mod_Simple_Int_array Start  n2 ", n2, ln2)

        If lp1 = 1 Then
            test1 = p1(lp1) * ((pow) ^ (lp1 - 1)) + p1(lp1 - 1) * ((pow) ^ (lp1 - 2))
        Else
            test1 = p1(lp1) * ((pow) ^ (lp1 - 1)) + p1(lp1 - 1) * ((pow) ^ (lp1 - 2)) + p1(lp1 - 2) * ((pow) ^ (lp1 - 3))
        End If

        If ln2 = 1 Then
            test2 = n2(ln2) * ((pow) ^ (ln2 - 1)) + n2(ln2 - 1) * ((pow) ^ (ln2 - 2))
        Else
            test2 = n2(ln2) * ((pow) ^ (ln2 - 1)) + n2(ln2 - 1) * ((pow) ^ (ln2 - 2)) + n2(ln2 - 2) * ((pow) ^ (ln2 - 3))
        End If

        ' Quotient estimate from the leading three groups as floating point. When lp1 or ln2 is 1,
        ' index 0 is read with a pow^-1 weight, so index 0 is expected to hold 0.
        test = (test1 / test2)

        temp1 = Int(test)

        If ii = 1 Then
        End If
        ' The loop moves the estimate one at a time, down while the difference p1 - n2*temp1 has a
        ' negative top group and up while it is still n2 or more, as when the truncated groups of
        ' an exact multiple make the estimate one short. A zero difference keeps its length with a
        ' zero top group, and ends the loop.
        Do

            Mul_C_Int_array(n2, ln2, temp1, qt, lqt)

            Sub_Int_array(p1, lp1, qt, lqt, qt1, lqt1)
            If ii = 1 Then Print_Int_array("Mod_Simple_Int_array   Mod3 ", mod3, lmod3)

            If qt1(lqt1) < 0 Then
                temp1 = temp1 - 1
            ElseIf qt1(lqt1) > 0 AndAlso Test_Int_array(qt1, lqt1, n2, ln2) >= 0 Then
                temp1 = temp1 + 1
            Else
                Exit Do
            End If
        Loop
        Dim i As Integer
        For i = 0 To lqt1
            mod3(i) = qt1(i)
        Next
        lmod3 = lqt1

    End Sub

    Public Sub Mod_C_Int_array(ByVal a1() As Int64, ByVal dla1 As Integer, ByVal n2 As Int64, ByRef mod3 As Int64)
        'a1 array positive ana a> =0
        'calculates a1 mod n2 puts result in mod3
        'ex.
        'Mod_C_array(am1(),lam1,nt,mod2)

        Dim dum1(ardim) As Int64
        Dim lam As Integer
        Dim ii As Integer = 0

        If ii = 1 Then Print_Int_array("Mod_array a", a1, dla1)
        If ii = 1 Then

        End If
        '   integer divide

        lam = 0
        Div_C_Int_array(a1, dla1, n2, dum1, lam, mod3)

    End Sub

    Public Sub FERMAT(n, ByRef lc, ByRef n1, ByRef n2)

        'n is the odd number
        'find n1 and n2 = n1*n2

        Dim rn, ch, a1 As Object
        ' Fermat's method: start at the ceiling of sqrt(n) and look for rn with rn*rn - n a
        ' perfect square a1*a1, so n = (rn - a1)*(rn + a1). For n = 21, rn = 5 gives 25 - 21 = 4,
        ' a1 = 2, so n1 = 3 and n2 = 7; for n = 49, rn = 7 gives a1 = 0, so n1 = n2 = 7.
        rn = Math.Sqrt(n)
        rn = Math.Ceiling(rn) - 1
        lc = 0
        Do
            rn = rn + 1
            ch = (rn * rn) - n
            a1 = Int(Math.Sqrt(ch))
            lc = lc + 1
        Loop Until ((a1 * a1) = ch) Or ((rn + a1) > n)

        ' If the loop ended only because rn + a1 passed n, no square was found, so n1 = 0 and n2 =
        ' n. lc holds the number of rn values tried.
        If (a1 * a1) = ch Then
            n1 = rn - a1
            n2 = rn + a1
        Else
            n1 = 0
            n2 = n
        End If
    End Sub

    Public Function Testpower(ByVal n) As Object

        ' Returns the smallest exponent of 10 or more with 2^al > n. For n = 5000 this is 13,
        ' because 2^13 = 8192. Any n below 1024 gives 10.
        Dim al As Object = 9
        Dim c As Object = (2 ^ al)

        Do
            al = al + 1
            c = c * 2
            If c > n Then
                Exit Do
            End If
        Loop

        Testpower = al

    End Function
    Sub Mathematics()

        Dim d1, d2, d As Object
        Dim dloop As Integer

        ' 1E306 times 10^6 exceeds the Double range, so d ends as positive infinity.
        d = 1.0E+306
        For dloop = 1 To 6
            d = d * 10
        Next dloop
        d1 = 0
        d2 = 1
        Do
            d1 = d1 + 1
            d2 = d2 * 2
            If (d1 Mod 5) = 0 Then
            End If
        Loop Until (d2 + 1) = d2

    End Sub

    Sub Asci_array(ByVal ain, ByVal l, ByVal [out](), ByRef lout, ByRef ierr)
        'l=length out=incoming ain outgoing from computer
        Dim c As String
        Dim m As Int64
        Dim dum(ardim) As Object
        Dim rat, pl As Integer, k As Integer
        Dim BLANK As String = "              "
        Dim ityp As Integer = 0
        c = LTrim(ain)
        l = Len(c)
        dum(0) = 0

        pl = 1
        If Mid(c, 1, 1) = "-" Then
            pl = -1
            c = Mid(c, 2, (l - 1))
            l = Len(c)
        End If
        m = l Mod digl
        If m <> 0 Then
            c = Mid(BLANK, 1, digl - m) + c
        End If
        l = Len(c)
        rat = Int(l / digl + 0.5)
        Dim i As Integer
        For i = 1 To rat
            dum(i) = Val(Mid(c, (l + 1) - i * digl, digl))
        Next i

        dum(rat) = (pl * (dum(rat)))

        If ityp = 1 Then
        End If

        If dum(1) > (pow) Then
            Print_array("Asci_array Error " + ain + " out ", dum, rat)
            ierr = 1
        End If
        For k = 0 To rat
            [out](k) = dum(k)
        Next k
        lout = rat

    End Sub
    Public Sub Asci_Int_array(ByVal ain As String, ByVal l As Integer, ByVal [out]() As Int64, ByRef lout As Integer, ByRef ierr As Integer)
        'l=length out=incoming ain outgoing from computer
        Dim c As String
        Dim m As Int64
        Dim dum(ardim) As Int64
        Dim rat, ll As Integer
        Dim BLANK As String = "              "
        Dim ityp As Integer = 0
        c = LTrim(ain)
        l = Len(c)
        dum(0) = 0

        ll = 1
        If Mid(c, 1, 1) = "-" Then
            ll = -1
            c = Mid(c, 2, l - 1)
            l = Len(c)
        End If
        ' Left-pad with blanks to a multiple of digl so groups can be cut from the right. BLANK
        ' has 14 spaces, so digl may be at most 15.
        m = l Mod digl
        If m <> 0 Then
            c = Mid(BLANK, 1, digl - m) + c
        End If
        l = Len(c)
        rat = Int(l / digl + 0.5)
        Dim i As Integer
        For i = 1 To rat
            ' Group 1 is the least significant. With digl = 4, "-123456789" becomes "
            ' 123456789", giving groups 6789, 2345, 1 and then -1 after the sign step.
            dum(i) = Val(Mid(c, (l + 1) - i * (digl), digl))
        Next i

        ' The sign is carried only on the top group, so every other group stays non-negative.
        dum(rat) = (ll * (dum(rat)))

        If ityp = 1 Then
        End If

        ' Only group 1 is checked. ierr is set to 1 on error but never cleared, so the caller must
        ' reset it.
        If dum(1) > (pow) Then
            Print_Int_array("Asci_array Error " + ain + " out ", dum, rat)
            ierr = 1
        End If
        For i = 0 To rat
            [out](i) = dum(i)
        Next i
        lout = rat

    End Sub

    Sub Convert_Int_Array_FP(ByVal in1() As Int64, ByVal lin1 As Integer, ByRef tempin As Double)
        Dim j As Integer, plin1 As Double
        Dim plus As Integer
        Dim ityp As Integer = 0
        If ityp = 1 Then Print_Int_array("Convert_Int_Array_FP", in1, lin1)
        ' Arrays are references, so the negation below changes the caller's array until it is
        ' restored after the loop.
        plin1 = in1(lin1)
        plus = 1
        If (plin1 < 0) Then
            in1(lin1) = -in1(lin1)
            plus = -1
        End If
        tempin = 0
        ' Horner's rule from the top group down. With pow = 10000, groups 6789, 2345, 1 give
        ' 1*10^8 + 2345*10^4 + 6789 = 123456789. Beyond about 15 digits a Double loses the low
        ' digits.
        For j = 1 To lin1
            Dim k As Integer = lin1 - j + 1
            tempin = (pow * tempin)
            tempin = tempin + in1(k)
        Next j
        in1(lin1) = in1(lin1) * plus
        tempin = tempin * plus

        If ityp = 1 Then
        End If

    End Sub

    Public Sub Convert_FP_Int_Array(ByVal tempin As Double, ByRef in1() As Int64, ByRef lin1 As Integer)
        'converts tempin to in1() and position and sign to lin1(0) lin1(1)

        Dim al, fp1 As Double
        Dim alog, alogt, l As Integer
        Dim locsin1 As Integer
        Dim locin1 As String
        Dim BLANK As String = "000000000000000"
        Dim iplus As Integer = 1
        Dim ityp As Integer = 0


        ' utilize 15 digits to create the art() array

        ' converts rt to the art array can be up to 3000 digits
        ' creates locin1 a character variable
        '       then converts it to a integer array

        If ityp = 1 Then
        End If

        fp1 = tempin

        If fp1 < 0 Then
            iplus = -1
            fp1 = -fp1
        End If

        ' Values below 1, including any fraction, become the single group 0.
        If fp1 >= 1 Then
            alog = Int(Math.Log10(fp1) + 1)
            lin1 = Int((alog / digl) + 1)
        Else
            lin1 = 1
            in1(1) = 0
            If ityp = 1 Then Print_Int_array("Convert_FP_Int_Array tempin " + Str(fp1) + " in1 ", in1, lin1)
            Exit Sub
        End If

        ' At most 15 significant digits are taken from the Double by dividing by 10^(alog - 15).
        ' The remaining alog - 15 low digits are filled with zeros by the padding loop.
        alogt = alog - 15

        If alogt > 0 Then
            al = fp1 / 10.0 ^ alogt
        Else
            al = fp1
        End If

        ' When alog is 15 or less, al is fp1 itself and Str may contain a decimal point. Cutting
        ' to alog characters drops it, so 12.5 becomes "12".
        locin1 = Str(al)

        locin1 = LTrim(locin1)
        ' Rounding the scaled value up to a power of ten makes Str return exponent form. It is
        ' replaced by a leading 1 followed by zeros, and the number is one digit longer.
        If Mid(locin1, 1, 3) = "1E+" Then
            locin1 = "10000"
            alog = alog + 1
            If ityp = 1 Then
            End If
        End If
        If ityp = 1 Then
        End If

        Do
            locin1 = locin1 + BLANK
            l = Len(locin1)
        Loop Until l >= alog

        locin1 = Mid(locin1, 1, alog)

        If ityp = 1 Then
        End If

        ' lin1 is overwritten here by the group count found while parsing.
        Asci_Int_array(locin1, alog, in1, lin1, locsin1)

        in1(lin1) = in1(lin1) * iplus

        If ityp = 1 Then
            Print_Int_array("Convert_FP_Int_Array tempin " + Str(fp1) + " in1 ", in1, lin1)
        End If

    End Sub
    Sub Convert_Array_FP(ByVal in1(), ByVal lin1, ByRef tempin)
        Dim i As Object, plin1 As Double
        Dim plus As Integer
        plin1 = in1(lin1)
        plus = 1
        If (plin1 < 0) Then
            in1(lin1) = (-in1(lin1))
            plus = -1
        End If
        tempin = 0
        For i = 1 To lin1
            Dim j As Integer = (lin1) - i + 1
            tempin = ((pow) * (tempin))
            tempin = tempin + (in1(j))
        Next i
        in1(lin1) = in1(lin1) * plus
        tempin = tempin * plus
    End Sub

    Public Sub Convert_FP_Array(ByVal tempin, ByRef in1(), ByRef lin1)
        'converts tempin to in1() and position and sign to lin1(0) lin1(1)

        Dim alog, alogt, l As Integer
        Dim locsin1 As Integer
        Dim locin1 As String
        Dim BLANK As String = "000000000000000"
        Dim iplus As Integer = 1
        Dim ityp As Integer = 0


        ' utilize 15 digits to create the art() array

        ' converts rt to the art array can be up to 3000 digits
        ' creates locin1 a character variable
        '       then converts it to a integer array

        If ityp = 1 Then
        End If

        If tempin < 0 Then
            iplus = -1
            tempin = -tempin
        End If

        If tempin >= 1 Then
            alog = Int(Math.Log10(tempin) + 1)
            lin1 = Int((alog / digl) + 0.5)
        Else
            lin1 = 1
            in1(1) = 0
            Exit Sub
        End If

        If ityp = 1 Then
        End If

        alogt = alog - 15
        locin1 = Str(tempin / 10.0 ^ alogt)

        locin1 = LTrim(locin1)


        Do
            locin1 = locin1 + BLANK
            l = Len(locin1)
        Loop Until l >= alog

        locin1 = Mid(locin1, 1, alog)

        Asci_array(locin1, alog, in1, lin1, locsin1)

        in1(lin1) = in1(lin1) * iplus

        If ityp = 1 Then
            Print_array("Convert_FP_Array tempin " + Str(tempin) + " in1 ", in1, lin1)
        End If

    End Sub


    '---------------------------------------------------------------------------------
    Public Sub Sub_array(ByVal p1(), ByVal lp1, ByVal p2(), ByVal lp2, ByVal p3(), ByRef lp3)
        'p1=p1-p2
        'p1 larger array
        Dim p2t(ardim)
        Dim i As Integer, ptemp1, sign1
        ptemp1 = 0
        sign1 = 1
        For i = 0 To (ardim)
            p2t(i) = p2(i)
        Next i

        i = lp2
        p2t(i) = p2(i) * (-1)

        If ptemp1 = 1 Then
            Print_array("Sub_array p1", p1, lp1)
        End If
        If ptemp1 = 1 Then
            Print_array("Sub_array p2", p2t, i)
        End If

        Add_array(p1, lp1, p2t, i, p3, lp3)

    End Sub
    Public Sub Sub_Int_array(ByVal p1() As Int64, ByVal lp1 As Integer, ByVal p2() As Int64, ByVal lp2 As Integer, ByVal p3() As Int64, ByRef lp3 As Integer)
        'p1=p1-p2
        'p1 larger array
        Dim p2t(ardim) As Int64
        Dim i As Integer, ptemp1, sign1
        ptemp1 = 0
        sign1 = 1
        ' The whole p2 is copied, so p2 must have at least ardim + 1 elements. Flipping the sign
        ' only on the copy leaves the caller's p2 unchanged.
        For i = 0 To (ardim)
            p2t(i) = p2(i)
        Next i

        i = lp2
        p2t(i) = p2(i) * (-1)

        If ptemp1 = 1 Then
            Print_Int_array("Sub_array p1", p1, lp1)
        End If
        If ptemp1 = 1 Then
            Print_Int_array("Sub_array p2", p2t, i)
        End If

        Add_Int_array(p1, lp1, p2t, i, p3, lp3)

    End Sub

    Sub Mul_array(ByVal p1(), ByVal lp1, ByVal p2(), ByVal lp2, ByVal out1(), ByRef lout1)
        'mult two numbers 
        Dim dum1(ardim)
        Dim lpm As Integer
        Dim dump1, n12, n1, carry As Int64
        Dim di As Object, k As Integer
        Dim varpl1 As Object
        Dim varpl2 As Object
        Dim vartemp As Integer = 0
        Dim signpl As Integer = 1
        varpl1 = p1(lp1)
        varpl2 = p2(lp2)
        If varpl1 < 0 Then
            p1(lp1) = -p1(lp1)
            signpl = -1
        End If
        ' Math.Abs, not a second negation, so that p1 and p2 may be the same array.
        If varpl2 < 0 Then
            p2(lp2) = Math.Abs(p2(lp2))
            signpl = signpl * (-1)
        End If
        If vartemp = 1 Then
            Print_array("Mul_array p1", p1, lp1)
        End If
        If vartemp = 1 Then
            Print_array("Mul_array p2", p2, lp2)
        End If
        lpm = 1

        Dim i, j
        Dim k1 As Int64
        For i = 1 To ((lp1) + (lp2) + 1)
            dum1(i) = 0
        Next i

        For i = 1 To (lp1)
            For j = 1 To lp2
                k = ((i) + (j) - 1)
                dump1 = ((p1(i)) * (p2(j)))
                dum1(k) = dum1(k) + dump1

                dump1 = dum1(k)
                n12 = Int(dump1 / ((pow)))
                k1 = n12 * (pow)
                n1 = dump1 - k1

                carry = Int(dump1 / (pow))
                dum1(k) = n1
                dum1(k + 1) = (dum1(k + 1)) + carry

                dump1 = dum1(k + 1)
                n12 = Int(dump1 / ((pow)))
                k1 = n12 * (pow)
                n1 = dump1 - k1

                carry = Int(dump1 / (pow))
                dum1(k + 1) = n1
                dum1(k + 2) = (dum1(k + 2)) + carry
            Next j
        Next i

        ' Scan down for the highest non-zero group. A zero product keeps lpm = 1.
        For di = (lp1) + (lp2) + 1 To 1 Step -1
            If dum1(di) > 0 Then
                lpm = di
                Exit For
            End If
        Next di
        p1(lp1) = varpl1
        p2(lp2) = varpl2
        For k = 0 To lpm
            out1(k) = dum1(k)
        Next k
        lout1 = lpm
        If signpl < 1 Then out1(lout1) = out1(lout1) * (-1)

        If vartemp = 1 Then
            Print_array("Mul_array p3", dum1, lpm)
        End If
        If vartemp = 1 Then
        End If

    End Sub

    Sub Mul_Int_array(ByVal in1() As Int64, ByVal lin1 As Integer, ByVal in2() As Int64, ByVal lin2 As Integer, ByVal out1() As Int64, ByRef lout1 As Integer)
        'mult two numbers 
        Dim dum1(ardim) As Int64
        Dim eea, k As Integer
        Dim dump11, n12, n1, carry As Int64
        Dim dump1, varpl1, varpl2 As Int64
        Dim vartemp As Integer = 0
        Dim signpl As Integer = 1
        varpl1 = in1(lin1)
        varpl2 = in2(lin2)
        If varpl1 < 0 Then
            in1(lin1) = -in1(lin1)
            signpl = -1
        End If
        ' Math.Abs, not a second negation, so that in1 and in2 may be the same array.
        If varpl2 < 0 Then
            in2(lin2) = Math.Abs(in2(lin2))
            signpl = signpl * (-1)
        End If
        If vartemp = 1 Then

            Print_Int_array("Mul_IInt_array in1", in1, lin1)
        End If
        If vartemp = 1 Then
            Print_Int_array("Mul_IInt_array in2", in2, lin2)
        End If
        ' The result has at most lin1 + lin2 groups. The carries reach index k + 2, so lin1 + lin2
        ' + 1 must not exceed 100.
        eea = lin1 + lin2

        Dim i, j As Integer
        Dim k1 As Int64
        For i = 1 To eea
            dum1(i) = 0
        Next i

        For i = 1 To lin1
            For j = 1 To lin2
                k = ((i) + (j) - 1)
                dump11 = ((in1(i)) * (in2(j)))
                dum1(k) = dum1(k) + dump11

                ' Normalise right after each product so every group stays below pow and the Int64
                ' sums cannot grow. With pow = 10000, 9999*9999 = 99980001 leaves 1 and carries
                ' 9998.
                dump1 = dum1(k)
                n12 = Int(dump1 / ((pow)))
                k1 = n12 * (pow)
                n1 = dump1 - k1

                If vartemp = 1 Then
                End If
                carry = Int(dump1 / (pow))
                dum1(k) = n1
                dum1(k + 1) = dum1(k + 1) + carry

                dump1 = dum1(k + 1)
                n12 = Int(dump1 / ((pow)))
                k1 = n12 * (pow)
                n1 = dump1 - k1

                carry = Int(dump1 / (pow))
                dum1(k + 1) = n1
                dum1(k + 2) = dum1(k + 2) + carry
            Next j
        Next i

        ' Leading zero groups are trimmed down to one group. One is enough for inputs with a
        ' nonzero top group, as the product of an lin1-group and an lin2-group number has at least
        ' lin1 + lin2 - 1 groups, but a quotient under way may still carry a zero top group.
        Do While dum1(eea) = 0 And eea > 1
            eea = eea - 1
        Loop

        ' The sign goes back on the top group only, after the inputs' own signs have been
        ' restored.
        If signpl < 1 Then dum1(eea) = dum1(eea) * (-1)
        in1(lin1) = varpl1
        in2(lin2) = varpl2
        For k = 0 To eea
            out1(k) = dum1(k)
        Next k
        lout1 = eea

        If vartemp = 1 Then
            Print_Int_array("Mult_IInt_array out1", out1, lout1)
        End If
        If vartemp = 1 Then
        End If

    End Sub
End Module
