' Integer number-theory helpers that work on numbers held either as Object values or as digit
' arrays in base pow, with the lowest digit at index 1. Geta_mod2_Int_Simple_Array searches for an
' exponent by doubling a residue digit by digit, reducing it against the modulus and comparing it
' with the target until they match or the acalc bound is passed. XAMODN builds a table of repeated
' squares and combines the entries it needs. USINGX formats a Double to the width and decimal
' count taken from a mask.
Partial Module Module1

    ''' <summary>
    ''' On success aa holds the exponent as base-pow digits and laa their count.
    ''' Geta_mod2_Int_array_test sets a repeat count for timing runs, and zero means a single pass.
    ''' </summary>
    Sub Geta_mod2_Int_Simple_Array(ByVal xval As Object(), ByVal lxval As Object, ByVal aa As Object(),
                                ByRef laa As Object, ByVal n As Object(), ByVal ln As Object, ByRef ierr As Object)

        '==================================================================
        'returns one solution a of 2^a=x (mod n) using Simplified Lambda-Rho algorithm
        '==================================================================
        Dim p1(ardim), e(ardim), c(ardim), d(ardim) As Long
        Dim s As String, i, lr, it, ic, k As Integer
        Dim l, j, imod, t1, t2, ZZ, tyme1
        Dim x, lambd, timer1, timer2
        s = ""
        lambd = 0
        timer1 = Timer
        it = Geta_mod2_Int_array_test
        If it = 0 Then it = 1
        For ic = 1 To it

            For l = 0 To lxval
                p1(l) = xval(l)
            Next l
            For l = 0 To ln
                e(l) = n(l)
            Next l
            ' ZZ is fixed at 0, so the Print_array and Array_Int_Asci debug calls never run.
            ZZ = 0
            x = 0
            If ZZ = 1 Then Print_array("Geta_mod2_Int_Simple_array Start " + Str(x) + " xval ", xval, lxval)
            If ZZ = 1 Then Print_array("Geta_mod2_Int_Simple_array Start " + Str(x) + " n ", n, ln)
            'Simplified : lambda=0;rho=1; A=(a mod 2, a div 2,...,a div pow)
            c(1) = 2& : i = 1 : imod = xval(1) Mod 2 : lambd = 1
            Do
                lambd = lambd + 1 : j = 0
                ' Doubles c one digit at a time, carrying 1 when a digit reaches pow, and a carry
                ' out of the top digit opens a new digit. With pow 10, the digits (5,9) for 95
                ' become (0,9,1), which is 190.
                For lr = 1 To i
                    c(lr) = j + c(lr) * 2 : j = 0
                    If c(lr) >= pow Then c(lr) = c(lr) - pow : j = 1
                Next lr
                If j = 1 Then i = i + 1 : c(i) = 1
                t2 = Test_Int_Simple_array(c, i, e, ln)
                ' Each doubling is followed by at most one subtraction of e, made when the
                ' comparison is positive.
                If t2 > 0 Then
                    For k = 1 To i
                        ' Subtracts with borrow. With pow 10, 23-17: the low digit 3<7 gives
                        ' 13-7=6 and lowers the 2 to 1, then 1-1 gives 0.
                        If c(k) >= e(k) Then d(k) = c(k) - e(k) Else c(k + 1) = c(k + 1) - 1 : d(k) = pow + c(k) - e(k)
                    Next k
                    t1 = 0
                    ' Scanning from the top, t1 records the highest nonzero digit, which becomes
                    ' the new length. A zero result leaves i at 0.
                    For k = i To 1 Step -1
                        If (d(k) > 0) And (t1 = 0) Then t1 = k
                        c(k) = d(k)
                    Next k
                    i = t1
                    Do
                        ' After a subtraction, a value whose lowest digit differs in parity from
                        ' xval(1) is doubled again without being compared to xval, up to the same
                        ' bound as the search.
                        If (c(1) Mod 2) <> imod Then
                            lambd = lambd + 1 : j = 0
                            For lr = 1 To i
                                c(lr) = j + c(lr) * 2 : j = 0
                                If c(lr) >= pow Then c(lr) = c(lr) - pow : j = 1
                            Next lr
                            If j = 1 Then i = i + 1 : c(i) = 1
                            t2 = Test_Int_Simple_array(c, i, e, ln)
                            If t2 > 0 Then
                                For k = 1 To i
                                    If c(k) >= e(k) Then d(k) = c(k) - e(k) Else c(k + 1) = c(k + 1) - 1 : d(k) = pow + c(k) - e(k)
                                Next k
                                t1 = 0
                                For k = i To 1 Step -1
                                    If (d(k) > 0) And (t1 = 0) Then t1 = k
                                    c(k) = d(k)
                                Next k
                                i = t1
                            End If
                        End If
                    Loop While (c(1) Mod 2) <> imod And lambd <= acalc + 1
                End If
                ' A t2 of zero means c matches the target digits and ends the search.
                t2 = Test_Int_Simple_array(c, i, p1, lxval)
                If ZZ = 1 Then Array_Int_Asci(c, i, s)
            Loop Until t2 = 0 Or lambd > acalc + 1
            ' Past the bound the sub returns with aa, laa and ierr unchanged.
            If (lambd > acalc + 1) Then
                Exit Sub
            End If
            'Determine numbers a(1)..a(laa), base pow of the params
            aa(1) = lambd : laa = 1
            ' With pow 1000 and lambd 2047, this gives aa(2)=2, aa(1)=47 and laa=2.
            If aa(1) >= pow Then
                aa(2) = Int(lambd / pow) : aa(1) = lambd - aa(2) * pow : laa = 2
            End If
        Next ic
        ' tyme1 holds milliseconds per pass, and ierr 99 marks a timing run.
        If Geta_mod2_Int_array_test > 0 Then
            timer2 = Timer
            tyme1 = (timer2 - timer1) * 1000 / it
            ierr = 99
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' The last '.' or ',' in mask1 splits it into the integer width nn and the decimal count n1. A
    ''' mask without one is all integer width, and "00.00" gives nn 2 and n1 2.
    ''' </summary>
    Sub USINGX(inx As Double, mask1 As String, ByRef out As String)
        '==========================================================================
        'retruens double as a string with mask 
        'mask1 - example: "0.5" -frational part =5 integer part - remaining  
        'out  -returned string
        Dim i As Integer, nn As Integer, n1 As Integer
        Dim x As Double, xfrac As Double, weight As Double
        Dim sloc As String, sfrac As String, n2 As Integer, imz As Integer, strt As String, lenstr As Integer
        Dim c As String
        '==========================================================================
        x = inx
        sfrac = ""
        strt = "                    "
        sloc = "000000000"
        lenstr = Len(mask1)
        nn = lenstr
        n1 = 0
        For i = 1 To lenstr
            c = Mid$(mask1, i, 1)
            If c = "." Or c = "," Then
                n1 = lenstr - i
                nn = i - 1

            End If
        Next i
        weight = 10 ^ nn
        ' For a wider value, log10 sets the digit count and the decimals shrink to keep the mask
        ' length. For example, 12345.678 with "000.00" gives nn 5 and n1 0, so no fraction is
        ' printed.
        If inx > weight Then
            nn = Int(Math.Log(inx) / Math.Log(10.0)) + 1
            n1 = lenstr - nn - 1
        End If
        If x > 1.0E+10 Then
            xfrac = x / 1.0E+10
            c = Str(Int(xfrac))
            x = x - Int(xfrac) * 1.0E+10
            sfrac = Format(Int(x), "0000000000")
            c = c + sfrac
            imz = Len(c)
        Else
            c = Str(Int(x))
            imz = Len(c)
        End If
        ' Str puts a leading space before positive numbers, and that space counts in imz. Shorter
        ' results are left-padded with spaces up to nn.
        If imz < nn Then
            c = Mid$(strt, 1, nn - imz) + c
        End If
        If n1 > 0 Then
            x = x - Int(x)
            weight = 10 ^ n1
            x = x * weight
            ' The small offset keeps 4.99999999999998, left of 3.05 by the subtraction, from
            ' truncating to 4.
            sfrac = Int(x + 0.000001)
            n2 = Len(sfrac)
            ' Leading zeros keep the place value. For 3.05 with two decimals, "5" is padded to
            ' "05", giving " 3.05".
            If n2 < n1 Then
                sfrac = Mid$(sloc, 1, n1 - n2) + sfrac
            End If
            out = c + "." + sfrac
        Else
            out = c
        End If
    End Sub

    ''' <summary>
    ''' xsave receives the MODDP combination of table entries whose exponents sum to a, and lc
    ''' counts those MODDP calls. ierr is set to 1 on a precision mismatch, 3 at 50 table entries
    ''' and 5 past 100 calls, and the loops keep running after it is set.
    ''' </summary>
    Sub XAMODN(ByVal x As Object, ByVal a As Object, ByVal n As Object, ByRef xsave As Object,
           ByRef lc As Object, ByRef ierr As Object)
        '=============================================================================    
        '   Solve XA=A (MOD N)  -- general approach using
        '   binary -EGCD congurence 
        '=============================================================================    
        Dim m, a1, h, b1, d, e, r(52), s(52)
        Dim x1, a0, getada, argument
        m = 0
        lc = 0
        x1 = x
        a0 = a
        ierr = 0
        e = 0
        getada = 0
        ' The first pass reduces x modulo n, and later passes apply MODDP to each entry with
        ' itself while getada doubles, so r(m) pairs with s(m)=2^m. The table ends at the largest
        ' s not above a, so a=13 builds s 1, 2, 4, 8.
        Do
            If m = 0 Then
                'Solve argument C=B(x^a)  mod n.
                a1 = x1
                d = Int(x1 / n)
                x1 = x1 - d * n
                ' Recomputing the quotient from the remainder checks that the Double arithmetic
                ' stayed exact.
                If d <> Int((a1 - x1) / n) Then
                    ierr = 1
                End If
                getada = 1
            Else
                x1 = MODDP(x1, x1, n, e)
                If e > 0 Then
                    h = 4
                End If
                b1 = x1 * x1
                lc = lc + 1
                getada = getada * 2
            End If
            r(m) = x1
            s(m) = getada
            argument = a0 - getada

            m = m + 1
            If m = 50 Then
                ierr = 3
            End If
        Loop While argument >= getada
        xsave = x1
        ' Each pass rescans the table from the start for the first s above half the remaining
        ' exponent, which is its largest power of two, and folds that entry into xsave. For a=13,
        ' the remainder 5 takes 4 and then 1 takes 1, so 8+4+1 are used.
        If argument > 0 Then
            Do
                m = 0
                a0 = argument
                Do
                    x1 = r(m)
                    getada = s(m)
                    argument = a0 - getada

                    m = m + 1
                Loop Until argument < getada
                xsave = MODDP(xsave, x1, n, e)
                If e > 0 Then
                    h = 4
                End If
                lc = lc + 1
                If lc > 100 Then
                    ierr = 5
                End If
            Loop Until argument = 0

        End If

    End Sub


End Module
