' Turns multi-limb numbers into decimal text, searches upward for primes by odd trial division on
' plain numbers and on limb arrays, and computes a GCD with Euclid's remainder loop. Limb arrays
' hold a number in p(1) to p(lp), with p(lp) the most significant limb and the one that carries
' the sign. The array prime searches drive the Add, Div, Mul and Test routines on these arrays.
' They read each remainder back through the text conversion to test it for zero. They also set a
' step value of 2 in arrays (two or itwo) and a length ltwo that are declared outside these
' procedures, so that state is shared with other code.
Partial Module Module1

    '=============================================================
    Sub Array_Asci(p(), lp3, ByRef a3)
        ' ascii part of number

        Dim s, s1, s2 As Object, a As String, b, c As Integer, d As String
        Dim t As Double
        Dim minus As String

        Dim one2 As Integer = 0
        minus = ""

        p(0) = 0
        If one2 = 1 Then Print_array("Array_Asci " & Str(lp3) & " p ", p, lp3)
        '======================

        'first make it all positive
        t = p(lp3)
        ' The sign sits only on the top limb, so it is stripped here so that Str gives bare
        ' digits; the original top limb is put back before returning, leaving the caller's array
        ' as it came.
        If t < 0 Then
            p(lp3) = -p(lp3)
            minus = "-"
        End If


        d = "0000000000000"
        a3 = ""

        a = 0
        b = 0
        ' Walks from the most significant limb down; zero limbs are skipped until the first
        ' nonzero one, so no leading zeros appear, and after that b stays 1 so every later limb,
        ' zero included, is written.
        For s = lp3 To 1 Step -1
            If p(s) <> 0 Or b = 1 Then
                a = LTrim(Str(p(s)))

                ' Only limbs after the first are left-padded with zeros from d to digl digits,
                ' keeping each limb's place value; e.g. limb 5 after a leading limb 12 is written
                ' as digl-1 zeros then 5, while the leading limb keeps its natural width.
                If b = 1 Then
                    c = Len(a)
                    If c <> digl Then
                        a = Mid(d, 1, digl - c) & a
                    End If
                End If


                b = 1
                a3 = a3 + a
            End If
        Next s
        ' An array whose limbs are all zero, or an lp3 of 0, gives "0".
        If b = 0 Then a3 = "0"

        a3 = minus + a3

        p(lp3) = t
    End Sub

    '=============================================================
    Sub Array_Int_Asci(p() As Long, lp3 As Integer, ByRef a3 As String)
        ' ascii part of number

        Dim s As Integer, s1, s2 As Object, a As String, b, c As Object, d As String, t As Object
        Dim minus As String
        Dim ion2 As Object = 0
        minus = ""

        If ion2 = 1 Then Print_Int_array("Array_Int_Asci p", p, lp3)
        '======================

        'first make it all positive
        t = p(lp3)
        ' Same conversion as Array_Asci for Long limbs: the top limb's sign becomes a prefix and
        ' the limb is restored before returning.
        If t < 0 Then
            p(lp3) = -p(lp3)
            minus = "-"
        End If

        d = "0000000000000"
        a3 = ""

        a = 0
        b = 0
        For s = lp3 To 1 Step -1
            If p(s) <> 0 Or b = 1 Then
                a = LTrim(Str(p(s)))

                If b = 1 Then
                    c = Len(a)
                    If c <> digl Then
                        a = Mid(d, 1, digl - c) & a
                    End If

                End If


                b = 1
                a3 = a3 + a
            End If
        Next s

        If b = 0 Then a3 = "0"
        a3 = minus & a3      ' convert to neg if minus sign present

        p(lp3) = t
    End Sub
    '===================================================================
    Sub GETPRIME(a1, ByRef a2, ByRef n)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        '  a=a1      prime  part
        '  n=1 ,  2 , 3 , 4 .....up  for  a*10^13*n
        '  a2=1  false
        '  a2=a    true

        '  n is multi.

        Dim a, b, c
        ' Tries a1, a1+2, a1+4, ... and returns in a2 the first value with no odd divisor n where
        ' 3 <= n and n*n <= value; n returns as the first odd n whose square exceeds it. Example
        ' a1=9: n=3 divides 9 and 9 is not above 9, so a becomes 11; n=3 fails, n=5 gives 25>11,
        ' so a2=11 and n=5.
        a = a1
        n = 1
        a2 = 0
9:      n = 1

8:      n = n + 2        '  n must be 1 or odd
        b = Int(a / n)
        ' Stepping n by 2 from 3 tests odd divisors only; the loop stops at the first exact
        ' divisor or once n*n passes a.
        If Not (n * b = a Or n * n > a) Then GoTo 8

        ' Testing n*n > a first lets a small value such as 3 pass even though n=3 divides it.
        If n * n > a Then
            a2 = a  ' is true int is prime to 1000
            Exit Sub
        End If
        ' A divisor was found, so the next odd candidate is tried and n restarts at label 9.
        a = a + 2   'make a odd
        b = Int(a / 100)
        GoTo 9
    End Sub
    '===========================================================
    Sub GETPRIME_array(in1(), lin1, ByRef out1(), ByRef lout1)

        '  in1     prime
        '  out1()  a array
        '  lout1   prime

        Dim lia3 As Object, ld1, ld2, lc1, lc2, lt1, lt2, s As Integer, lerr1 As Object, loop2, lp1, lia4 As Integer
        Dim a(ardim), t(ardim), two1(ardim), w(ardim), m1(ardim)
        Dim d1(ardim)
        Dim p1 As String = "", p2 As String = ""
        Dim p4 As String = "", p6 As String = "", p3 As String = ""
        Dim p5 As String = "", p7 As String = ""

        a(0) = 0
        t(0) = 0
        d1(0) = 0
        w(0) = 0
        two1(0) = 0
        m1(0) = 0
        ''''''''''''''''
        loop2 = 0

        ' The candidate is copied into the local a and advanced there, so in1 is not changed by
        ' this procedure.
        For lia3 = 1 To lin1
            a(lia3) = in1(lia3)
        Next
        ld1 = lin1


        If loop2 = 1 Then Array_Asci(a, ld1, p1)

        '===================================================

        If (loop2 = 1) Then
        End If

        two1(1) = 1
        ld2 = 1
        t(1) = 0
        lc2 = 1
        ' two and ltwo are not declared in this procedure; they are set to the one-limb value 2
        ' that steps both the trial divisor and the candidate.
        two(1) = 2
        ltwo = 1

1:      For lia4 = 0 To ardim

            ' The whole divisor array is zeroed up to ardim, not just to ld2, because the last
            ' candidate's divisor may have spread over more limbs; two1 restarts at 1, so after
            ' the add the first divisor is 3.
            two1(lia4) = 0

        Next lia4
        two1(1) = 1
        ld2 = 1


11:     Add_array(two1, ld2, two, ltwo, two1, ld2)

        If loop2 = 2 Then Array_Asci(two1, ld2, p2)

        If loop2 = 2 Then
        End If

        lt1 = 0
        lt2 = 0
        ' Divides the candidate by the current odd divisor, with the quotient in d1 and the
        ' remainder in m1 and their lengths in lt1 and lt2.
        Div_array(a, ld1, two1, ld2, d1, lt1, m1, lt2)

        If loop2 = 2 Then Array_Asci(d1, lt1, p4)
        If loop2 = 2 Then
        End If

        ' The remainder is converted to text even when debugging is off, because its zero test is
        ' Val(p3).
        Array_Asci(m1, lt2, p3)
        If loop2 = 2 Then
        End If

        lp1 = 0
        ' w, the divisor squared, is checked against a by Test_array; lerr1 = 1 plays the part of
        ' n*n > a in GETPRIME and is the only exit that accepts the candidate.
        Mul_array(two1, ld2, two1, ld2, w, lp1)

        lerr1 = Test_array(w, lp1, a, ld1)

        If loop2 = 2 Then Array_Asci(w, lp1, p5)
        If loop2 = 2 Then
        End If
        ' Leaves the divisor loop on an exact division or when lerr1 = 1; otherwise the divisor
        ' rises by 2.
        If (Val(p3) = 0) Or lerr1 = 1 Then GoTo 66

        GoTo 11

66:     '=======================

        If (loop2 = 1) Then Array_Asci(two1, ld2, p7)
        If (loop2 = 1) Then
        End If

        If (loop2 = 1) Then Array_Asci(w, lp1, p5)
        If (loop2 = 1) Then
        End If

        If (loop2 = 1) Then Array_Asci(d1, lt1, p4)
        If (loop2 = 1) Then
        End If

        If (loop2 = 1) Then Array_Asci(m1, lt2, p3)
        If (loop2 = 1) Then
        End If
        '============================================================
        If lerr1 = 1 Then

            If (loop2 = 1) Then Array_Asci(a, ld1, p6)

            If (loop2 = 1) Then
            End If

            ' On acceptance, limbs 0 to ld1 of a are copied into out1, which has to be large
            ' enough for them, and lout1 gets the length.
            For s = 0 To ld1
                out1(s) = a(s)
            Next

            lout1 = ld1

            GoTo 110
        End If
        ' An exact divisor was found, so the candidate moves to the next odd value and the divisor
        ' search restarts at label 1.
        Add_array(a, ld1, two, ltwo, a, ld1)

        If (loop2 = 1) Then Array_Asci(a, ld1, p1)
        If (loop2 = 1) Then
        End If

        GoTo 1

110:    Exit Sub

        '##############################################################
    End Sub
    '###########################################################
    Sub GETPRIME_Int_array(in1() As Long, lin1 As Integer, ByRef out1() As Long, ByRef lout1 As Long)

        '  in1     prime
        '  out1()  a array
        '  lout1   prime

        Dim lia3, ld1, ld2, lc1, lc2, lt1, lt2, lc4, d As Integer, lerr1 As Object, s, loop2, lp1 As Integer
        ' The search is the same as in GETPRIME_array but on Long limbs; here two is a local
        ' divisor array, and the step 2 is itwo, which, like ltwo, is declared outside this
        ' procedure.
        Dim a(ardim) As Long, t(ardim) As Long, two(ardim) As Long, w(ardim) As Long, m1(ardim) As Long
        Dim d1(ardim) As Long
        Dim p1 As String, p2 As String, p4 As String
        Dim p6 As String, p3 As String, p5 As String
        Dim p7 As String

        a(0) = 0
        t(0) = 0
        d1(0) = 0
        w(0) = 0
        two(0) = 0
        m1(0) = 0
        p2 = ""
        p4 = ""
        p3 = ""
        p1 = ""
        p5 = ""
        p6 = ""
        p7 = ""
        loop2 = 0

        For lia3 = 1 To lin1
            a(lia3) = in1(lia3)
        Next
        ld1 = lin1


        If loop2 = 1 Then Array_Int_Asci(a, ld1, p1)

        '===================================================

        If (loop2 = 1) Then
        End If


        two(1) = 1
        ld2 = 1
        t(1) = 0
        lc2 = 1
        itwo(1) = 2
        ltwo = 1

1:      For lia3 = 0 To ardim

            two(lia3) = 0

        Next lia3
        two(1) = 1
        ld2 = 1


11:     Add_Int_array(two, ld2, itwo, ltwo, two, ld2)

        If loop2 = 2 Then Array_Int_Asci(two, ld2, p2)


        If loop2 = 2 Then
        End If

        lt1 = 0
        lt2 = 0
        Div_int_array(a, ld1, two, ld2, d1, lt1, m1, lt2)

        If loop2 = 2 Then Array_Int_Asci(d1, lt1, p4)

        If loop2 = 2 Then
        End If


        Array_Int_Asci(m1, lt2, p3)


        If loop2 = 2 Then
        End If

        lp1 = 0
        Mul_Int_array(two, ld2, two, ld2, w, lp1)

        lerr1 = Test_Int_array(w, lp1, a, ld1)


        If loop2 = 2 Then Array_Int_Asci(w, lp1, p5)


        If loop2 = 2 Then
        End If

        ' As in the Object version, the remainder text p3 gives the zero test, and lerr1 = 1 from
        ' Test_Int_array is the accepting exit.
        If (Val(p3) = 0) Or lerr1 = 1 Then GoTo 66

        GoTo 11

66:     '=======================

        If (loop2 = 1) Then Array_Int_Asci(two, ld2, p7)


        If (loop2 = 1) Then
        End If


        If (loop2 = 1) Then Array_Int_Asci(w, lp1, p5)


        If (loop2 = 1) Then
        End If

        If (loop2 = 1) Then Array_Int_Asci(d1, lt1, p4)


        If (loop2 = 1) Then
        End If

        If (loop2 = 1) Then Array_Int_Asci(m1, lt2, p3)


        If (loop2 = 1) Then
        End If
        '============================================================
        If lerr1 = 1 Then

            If (loop2 = 1) Then Array_Int_Asci(a, ld1, p6)


            If (loop2 = 1) Then
            End If

            For s = 0 To ld1
                out1(s) = a(s)
            Next

            lout1 = ld1

            GoTo 110
        End If
        Add_Int_array(a, ld1, itwo, ltwo, a, ld1)

        If (loop2 = 1) Then Array_Int_Asci(a, ld1, p1)

        If (loop2 = 1) Then
        End If

        GoTo 1

110:    Exit Sub
    End Sub
    '##################################################
    Function GCD(ByVal a1, ByVal b1, ByVal lc, ByRef ierr)
        ' finds the GCD   of a1, b1
        ' lc is a counter used to prevent infinite loop 
        ' ier = 1 too many iterations more than 1000
        ' ier = 2 too many iterations  more than 1000
        '  return the GCD

        '################## 05.12.13    change due to extreme slowness to calculate GCD  where one number is large error in my VB GCD

        Dim p1, p2, p3
        Dim ij, lxx
        Dim a, b, c, n


        Dim i1 As Object = 1

        ierr = 0


        If i1 = 1 Then

            ' Euclid's algorithm: the larger value goes to a, then each pass replaces (a, b) with
            ' (b, a - Int(a/b)*b) until b is 0. Example 12 and 18: swapped to 18,12; 18-12=6 gives
            ' 12,6; 12-2*6=0 gives 6,0, so GCD is 6.
            a = a1
            b = b1
            ' rearrange if necessary
            If b > a Then
                c = a
                a = b
                b = c
            End If

            Do
                ' A zero b returns a, so GCD(x, 0) is x and GCD(0, 0) is 0, with ierr still 0.
                If b = 0 Then
                    GCD = a
                    Exit Function
                End If
                ' lc is ByVal and starts at the caller's value, so there are at most 1001 minus
                ' that value passes before ierr = 1 and a result of 0, and the caller's variable
                ' is left unchanged.
                lc = lc + 1

                n = Int(a / b)
                c = a - n * b
                a = b
                b = c
                c = 0

            Loop Until lc > 1000
            ierr = 1
            GCD = 0
            Exit Function

        End If
        '=======================================================
        '
        ' Reference Kruse page 138
        '
        ' '=======================================================
        a = a1
        b = b1

        n = 1
        ij = 0
        Do
            n = n + 1
            p1 = a / n
            If Int(p1) * n = a Then

                p2 = b / n

                If Int(p2) * n = b Then ij = n


                p2 = b / p1

                If Int(p2) * p1 = b Then ij = p1

            End If
            If n > 1000 Then
                ierr = 2
                GCD = 0


                Exit Function
            End If
        Loop Until (ij > 0) Or (n * n > a And n * n > b)

        GCD = ij
        Exit Function

    End Function

End Module
