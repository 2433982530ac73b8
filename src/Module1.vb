' Reads two numbers pm1 and pm2 from Form1, optionally advances each to a prime, and forms n =
' pm1·pm2 along with values derived from (pm1+pm2)/2, sqrt(n) and (n+1)/2. It then runs a
' modular-exponent search through Geta_mod2_PP or Geta_mod10_PP. When that search leaves indi at
' zero or below, it rebuilds p and q from the returned value and shows the results and the elapsed
' time on Form1 and Form3. Every large number is a Long array of limbs in base pow, with index 1
' the lowest limb and its length kept in a separate Integer, and the *_Int_array helpers pass
' these array and length pairs from one to the next. Add_Abs_C_Int_array adds one Long to such an
' array with carry. Main_Int must set ione and lone before it builds n+1, and global_trace
' switches on the trace prints in Add_Abs_C_Int_array.
Partial Module Module1
    ''' <summary>
    ''' Upper bound for every limb array, so each array has elements 0 to 100, and a result must
    ''' keep its top index plus one carry slot within that range.
    ''' </summary>
    Public Const ardim As Integer = 100
    Public digl As Integer
    Public lone As Integer          'length of long  one array
    Public ltwo As Integer
    Public one(ardim) As Object
    Public two(ardim) As Object
    ''' <summary>
    ''' Main_Int sets ione(1)=1 with lone=1, which makes ione the constant 1 that is added to n to
    ''' form n+1.
    ''' </summary>
    Public ione(ardim) As Long
    Public itwo(ardim) As Long
    ''' <summary>
    ''' Add_Abs_C_Int_array turns on its trace prints only when this equals 1.
    ''' </summary>
    Public global_trace As Object
    ''' <summary>
    ''' Holds Val of the amin text, so it is a Double-range copy of a value that may be longer than
    ''' a Long can hold.
    ''' </summary>
    Public acalc As Object
    Public GCD_array_test, GCD_array_test2 As Object
    Public Geta_mod2_Int_array_test As Object
    Sub Main_Int()
        Dim amin As Long
        Dim ccc As Object
        Dim elap As Object
        Dim i, indi As Integer
        Dim screen As Point
        Dim singlestep, g6, istart, tnn_end As Integer
        Dim mm As Object
        Dim stpcnt, mlenp, l2dat, l2length, cntall, indf, total1, lenl, findlen, kl, clo, lper, sec1prev, lens, lenp As Integer
        Dim sint_length, Lm, findlens, l2total, pc1, lstop, tttt, cl, cnt1 As Integer
        Dim ss, pp, qq As Object
        Dim sp As String
        Dim iprime As Integer
        Dim sq As String
        Dim cpuTimed As Object
        Dim ww As Object
        Dim emin, tmax, tsqr As Long
        Dim st07, st08, namax, smin, nn, sn12, sn14, Trealp2, st09, fronta As String
        Dim sint, spm, secp, secp2, spm4, Sprealp2, nsqr, scap, Sprealp4 As String
        Dim sdtime As Object
        Dim smod, sstop, prevsq As String
        Dim ac(10) As Single
        Dim us6(ardim), u2(ardim), u5(ardim) As Long
        Dim pvar As Object
        Dim Ssecp, Secps, Sprealp, Trealp As String
        Dim tstart, timeb As Object
        Dim trace_aaa As Integer
        Dim tempx4, Tpound As Object
        Dim Tx, t1 As Long
        Dim u11(ardim), u7(ardim), u4(ardim), ust4(ardim), ust3(ardim), u6(ardim), u15(ardim), us3(ardim), u12(ardim) As Long
        Dim zap As Object
        Dim tempx1 As Object
        Dim u18(ardim), u17(ardim), u3(ardim), u1(ardim), us1(ardim), u8(ardim), us4(ardim), u16(ardim) As Long
        Dim u10(ardim), u13(ardim), us2(ardim), u9(ardim), u14(ardim), us5(ardim) As Long
        Dim tempx5 As String
        '======== initialization ================
        l2total = 0
        sec1prev = 0
        cl = 0
        cnt1 = 0
        cntall = 0
        l2length = 0
        stpcnt = 0
        pvar = 0
        t1 = 0
        amin = 0
        tempx1 = 0
        cpuTimed = 0
        sn12 = ""
        sn14 = ""
        Trealp2 = ""
        nn = ""
        st09 = ""
        spm = ""
        spm4 = ""
        Sprealp2 = ""
        sint = ""
        fronta = ""
        nsqr = ""
        scap = ""
        Sprealp4 = ""
        st07 = ""
        st08 = ""
        namax = ""
        smin = ""
        sstop = ""
        prevsq = ""
        smod = ""
        sp = ""
        sq = ""
        tempx5 = ""
        nn = ""
        secp2 = ""
        trace_aaa = 0
        trace_pp = 0
        ccc = 0
        '============================================
        iprime = Val(Form1.Ttestpriem.Text)
        Tx = Val(Form1.Tx.Text)
        Form3.Visible = True
        screen.X = Form1.Location.X + Form1.Width
        screen.Y = Form1.Location.Y
        Form3.Location = screen
        Application.DoEvents()
        Form1.ButtonStart.Visible = False
        MainPP()
        ione(1) = 1
        lone = 1
        itwo(1) = 2
        GCD_array_test = 0
        GCD_array_test2 = 0
        Geta_mod2_Int_array_test = 0
        Form1.Tamax.Text = ""
        Form1.Tamin.Text = ""
        Form1.Tacalc.Text = ""
        Form1.Tstop.Text = ""
        Form1.Tnn.Text = ""
        Form1.Tn12.Text = ""
        Form1.Tsqrn.Text = ""
        Form1.Tpm.Text = ""
        Form1.Tstop.Text = ""
        Form1.Tper.Text = ""
        Form1.Tp.Text = ""
        Form1.Tq.Text = ""
        ss = 0
        pp = 0
        qq = 0
        ww = 0
        singlestep = 10
        zap = 0
        Tpound = 0
        mm = 0
        secp = Form1.Tpm1.Text
        istart = 0
        lens = 0
        ' Parses the pm1 text into limb array u1, returning its limb count in lens, and the result
        ' is written back to Tpm1 after the optional prime step.
        Asci_Int_array(secp, istart, u1, lens, indi)
        ' Only the lowest limb is changed, by adding 1 when that limb is even.
        If u1(1) Mod 2 = 0 Then u1(1) = u1(1) + 1
        If iprime = 1 Then
            Form1.Lmesg1.Text = "Prime #1"
            Application.DoEvents()
            ' Works in place, because input and output are both u1/lens.
            GETPRIME_Int_array(u1, lens, u1, lens)
            Form1.Lmesg1.Text = ""
        End If
        Array_Int_Asci(u1, lens, secp)
        Form1.Tpm1.Text = secp
        Application.DoEvents()
        Ssecp = "pm1 " & secp
        secp2 = Form1.Tpm2.Text
        Asci_Int_array(secp2, istart, u2, lenp, indi)
        If u2(1) Mod 2 = 0 Then u2(1) = u2(1) + 1
        If iprime = 1 Then
            Form1.Lmesg1.Text = "Prime #2"
            Application.DoEvents()
            GETPRIME_Int_array(u2, lenp, u2, lenp)
            Form1.Lmesg1.Text = ""
        End If
        Array_Int_Asci(u2, lenp, secp2)
        Form1.Tpm2.Text = secp2
        Application.DoEvents()
        Ssecp = Ssecp & " pm2 " & secp2
        ' n goes into u3/mlenp and is left unchanged from here on, since every later exponent call
        ' and the p/q rebuild read it from there.
        Mul_Int_array(u1, lens, u2, lenp, u3, mlenp)
        Array_Int_Asci(u3, mlenp, nn)
        Form1.Tnn.Text = nn
        Ssecp = Ssecp & " n " & nn
        Application.DoEvents()
        Add_Int_array(u1, lens, u2, lenp, u4, l2dat)
        ' The first call halves u4 in place to get (pm1+pm2)/2, and the second halves it again
        ' into u9/kl to get the quarter. u10/total1 take a by-product in both calls and are only
        ' scratch here.
        Div_2_Int_array(u4, l2dat, u4, l2dat, u10, total1)
        Div_2_Int_array(u4, l2dat, u9, kl, u10, total1)
        Array_Int_Asci(u4, l2dat, spm)
        Array_Int_Asci(u9, kl, spm4)
        Form1.Tpm.Text = spm
        Secps = ""
        Sprealp = ""
        Trealp = ""
        Secps = Secps & "Main (pm1+pm2)/2 " & spm
        Sprealp = Sprealp & "Main (pm1+pm2)/4 " & spm4
        Sqr_Int_array(u3, mlenp, u8, findlens, u16, pc1)
        Array_Int_Asci(u8, findlens, nsqr)
        Form1.Tsqrn.Text = nsqr
        ' Packs the two lowest limbs of sqrt(n) into one Long, so limbs 3 and 5 give 3·pow+5, and
        ' this Long is then square-rooted twice.
        emin = u8(2) * pow + u8(1)
        tmax = Math.Sqrt(emin)
        tsqr = Math.Sqrt(tmax)
        Secps = Secps & "   sqr(n) " & nsqr
        Div_2_Int_array(u8, findlens, u14, clo, u10, total1)
        Array_Int_Asci(u14, clo, scap)
        Sprealp = Sprealp & " sqr(n)/2 " & scap
        Application.DoEvents()
        If trace_aaa = 1 Then
        End If
        tstart = Timer
        tempx4 = ""
        Ssecp = ""
        indf = 0
        Asci_Int_array(spm, istart, u6, indf, indi)
        tnn_end = 0
        ' amin = (pm1+pm2)/2 − sqrt(n), kept in u5/tnn_end and shown as Tacalc.
        Sub_Int_array(u6, indf, u8, findlens, u5, tnn_end)
        Array_Int_Asci(u5, tnn_end, st07)
        acalc = Val(st07)
        Form1.Tacalc.Text = st07
        Secps = Secps & "   amin " & st07
        Add_Int_array(u3, mlenp, ione, lone, u4, l2dat)
        ' us1/Lm = (n+1)/2.
        Div_2_Int_array(u4, l2dat, us1, Lm, u13, lenl)
        Array_Int_Asci(us1, Lm, sn12)
        Form1.Tn12.Text = sn12
        Sub_Int_array(us1, Lm, u8, findlens, u6, indf)
        Array_Int_Asci(u6, indf, st08)
        Secps = Secps & " (n+1)/2 " & sn12 & "   amax " & st08
        Form1.Tamax.Text = st08
        ' us2 = amax − amin, and the following blocks halve it three times and pass each value
        ' with n to the exponent routine. Each result overwrites smod.
        Sub_Int_array(u6, indf, u5, tnn_end, us2, findlen)
        Array_Int_Asci(us2, findlen, st09)
        Modular_2_exp_Int_array(us2, findlen, u3, mlenp, u7, tttt, mm, indi)
        Array_Int_Asci(u7, tttt, smod)

        Div_2_Int_array(us2, findlen, us2, findlen, u13, lenl)
        Array_Int_Asci(us2, findlen, st09)
        Modular_2_exp_Int_array(us2, findlen, u3, mlenp, u7, tttt, mm, indi)
        Array_Int_Asci(u7, tttt, smod)

        Div_2_Int_array(us2, findlen, us2, findlen, u13, lenl)
        Array_Int_Asci(us2, findlen, st09)
        Modular_2_exp_Int_array(us2, findlen, u3, mlenp, u7, tttt, mm, indi)
        Array_Int_Asci(u7, tttt, smod)

        Div_2_Int_array(us2, findlen, us2, findlen, u13, lenl)
        Array_Int_Asci(us2, findlen, st09)
        Modular_2_exp_Int_array(us2, findlen, u3, mlenp, u7, tttt, mm, indi)
        Array_Int_Asci(u7, tttt, smod)

        Application.DoEvents()
        Form1.TDtime.Text = ""
        Form1.Tp.Text = ""
        Form1.Tq.Text = ""
        Application.DoEvents()
        ' Restarts the clock so that the elapsed time covers only the search phase below.
        tstart = Timer

        ' A loop count of 1 skips the search, leaving per, amin, p and q blank.
        If Val(Form1.Tloopcnt.Text) = 1 Then
        Else
            Asci_Int_array(st08, istart, u6, indf, indi)
            ' Tx chooses the base-2 or base-10 routine. The value computed from amax only sets the
            ' Tstop display.
            If Tx = 2 Then Modular_2_exp_Int_array(u6, indf, u3, mlenp, u11, lstop, mm, indi) Else Modular_10_exp_Int_array(u6, indf, u3, mlenp, u11, lstop, mm, indi)
            Array_Int_Asci(u11, lstop, sstop)
            Form1.Tstop.Text = sstop
            If Tx = 2 Then Modular_2_exp_Int_array(u5, tnn_end, u3, mlenp, u11, lstop, mm, indi) Else Modular_10_exp_Int_array(u5, tnn_end, u3, mlenp, u11, lstop, mm, indi)
            Array_Int_Asci(u11, lstop, sstop)
            ' u5 = (pm1+pm2)/4 − sqrt(n)/2, which the label records as amin/2.
            Sub_Int_array(u9, kl, u14, clo, u5, tnn_end)
            Array_Int_Asci(u5, tnn_end, st07)
            Sprealp = Sprealp & " amin/2 " & st07
            Div_2_Int_array(us1, Lm, us4, l2total, u13, lenl)
            Array_Int_Asci(us4, l2total, sn14)
            Sub_Int_array(us4, l2total, u14, clo, us5, l2length)
            Array_Int_Asci(us5, l2length, namax)
            Sprealp = Sprealp & " (n+1)/4 " & sn14 & " amax/2 " & namax
            Asci_Int_array(namax, istart, us5, l2length, indi)
            Modular_2_exp_Int_array(us5, l2length, u3, mlenp, u7, tttt, mm, indi)
            Array_Int_Asci(u7, tttt, sstop)
            Modular_2_exp_Int_array(u5, tnn_end, u3, mlenp, u7, tttt, mm, indi)
            Array_Int_Asci(u7, tttt, sstop)
            u5(1) = u5(1) + 1
            Modular_2_exp_Int_array(u5, tnn_end, u3, mlenp, u7, tttt, mm, indi)
            Array_Int_Asci(u7, tttt, sstop)
            u5(1) = u5(1) - 2
            Modular_2_exp_Int_array(u5, tnn_end, u3, mlenp, u7, tttt, mm, indi)
            Array_Int_Asci(u7, tttt, sstop)
            ' Halves the quarter values again to eighths in place, so u9 and u14 no longer hold
            ' their earlier values after this point.
            Div_2_Int_array(u9, kl, u9, kl, u10, total1)
            Array_Int_Asci(u9, kl, Sprealp2)
            Trealp = Trealp & "Main (pm1+pm2)/8 " & Sprealp2
            Div_2_Int_array(u14, clo, u14, clo, u10, total1)
            Array_Int_Asci(u14, clo, Sprealp4)
            Trealp = Trealp & " sqr(n)/4 " & Sprealp4
            Sub_Int_array(u9, kl, u14, clo, u5, tnn_end)
            Array_Int_Asci(u5, tnn_end, st07)
            Trealp = Trealp & " amin/4 " & st07
            Div_2_Int_array(us4, l2total, us4, l2total, u13, lenl)
            Array_Int_Asci(us4, l2total, Trealp2)
            Sub_Int_array(us4, l2total, u14, clo, us5, l2length)
            Array_Int_Asci(us5, l2length, namax)
            Trealp = Trealp & " (n+1)/8 " & Trealp2 & " amax/4 " & namax
            Asci_Int_array(namax, istart, us5, l2length, indi)
            Modular_2_exp_Int_array(us5, l2length, u3, mlenp, u7, tttt, mm, indi)
            Array_Int_Asci(u7, tttt, sstop)
            Modular_2_exp_Int_array(u5, tnn_end, u3, mlenp, u7, tttt, mm, indi)
            Array_Int_Asci(u7, tttt, sstop)
            u5(1) = u5(1) + 1
            Modular_2_exp_Int_array(u5, tnn_end, u3, mlenp, u7, tttt, mm, indi)
            Array_Int_Asci(u7, tttt, sstop)
            u5(1) = u5(1) - 2
            Modular_2_exp_Int_array(u5, tnn_end, u3, mlenp, u7, tttt, mm, indi)
            Array_Int_Asci(u7, tttt, sstop)
            g6 = 1
            ' The search takes the exponent result in u11 together with n, and returns its value
            ' in u10/total1 (shown as Tamin) plus a status in indi. The p/q rebuild below runs
            ' only when indi ≤ 0.
            If Tx = 2 Then Geta_mod2_PP(u11, lstop, u10, total1, u3, mlenp, indi) Else Geta_mod10_PP(u11, lstop, u10, total1, u3, mlenp, indi)
            If indi <= 0 Then
                Array_Int_Asci(u10, total1, smin)
                If trace_aaa = 1 Then
                End If
                Array_Int_Asci(u6, indf, st08)
                If trace_aaa = 1 Then
                End If
                ' per = amax − found value, kept in u15/lper and shown as Tper.
                Sub_Int_array(u6, indf, u10, total1, u15, lper)
                Array_Int_Asci(u15, lper, sint)
                Add_Int_array(u3, mlenp, ione, lone, u4, l2dat)
                Mul_2_Int_array(u15, lper, u13, lenl)
                Sub_Int_array(u4, l2dat, u13, lenl, u13, lenl)
                Div_2_Int_array(u13, lenl, u13, lenl, u16, pc1)
                Print_Int_array("Maint Int pm1+pm2/2 p6", u13, lenl)
                ' If u13 = (p+q)/2, then u13² − n = ((p−q)/2)², so its square root d gives p =
                ' u13+d and q = u13−d. For example, n=35 and per=12 give u13=(36−24)/2=6, then
                ' 36−35=1, d=1, p=7 and q=5.
                Mul_Int_array(u13, lenl, u13, lenl, us2, findlen)
                Sub_Int_array(us2, findlen, u3, mlenp, us2, findlen)
                Sqr_Int_array(us2, findlen, us2, findlen, u16, pc1)
                Print_Int_array("Maint Int sq root   p7", us2, findlen)
                Print_Int_array("Maint Int rest", u16, pc1)
                Add_Int_array(u13, l2dat, us2, findlen, u12, sint_length)
                Array_Int_Asci(u12, sint_length, sp)
                Sub_Int_array(u13, l2dat, us2, findlen, u12, sint_length)
                Array_Int_Asci(u12, sint_length, sq)
            End If
        End If
        Ssecp = Ssecp & "  " & fronta & " "
        Ssecp = Ssecp + tempx4
        Ssecp = Ssecp & " y " & tempx5 & " p " & sp & " q " & sq
        Cancel(1)
        Form3.Tnp.Text = 1
        timeb = Timer
        elap = timeb - tstart
        ' Timer counts seconds since midnight, so a run that crosses midnight gives a negative
        ' difference. Adding a day fixes it, so a start at 86399.5 and an end at 0.7 gives 1.2.
        If elap < 0 Then elap = elap + 86400.0
        Ssecp = Ssecp & " Dtime" & Str(elap)
        Form1.Tper.Text = sint
        Form1.Tamin.Text = smin
        Form1.Tp.Text = sp
        Form1.Tq.Text = sq
        ' Runs under 100 seconds are shown in milliseconds, so 2.345 s becomes 2345 msec, and
        ' longer runs are shown in whole seconds.
        If elap < 100 Then
            i = elap * 1000
            Form1.Lsec.Text = "msec"
        Else
            i = elap
            Form1.Lsec.Text = "sec"
        End If
        sdtime = Str(i)
        Form1.TDtime.Text = sdtime
        Ssecp = Ssecp + sdtime + " " + Form1.Lsec.Text
        Application.DoEvents()
        Form3.Monitor()
        Form1.ButtonStart.Visible = True
        Form1.ButtonEnd.Text = "End"
    End Sub

    ''' <summary>
    ''' Adds the single value in2 to the limb array in1 and puts the sum in padd, with its limb
    ''' count in dladd. It uses absolute values, so any signs in the inputs are dropped. Because
    ''' arrays are reference types, padd is filled for the caller even though it is passed ByVal.
    ''' </summary>
    Public Sub Add_Abs_C_Int_array(ByVal in1() As Long, ByVal lin1 As Integer, ByVal in2 As Long, ByVal padd() As Long, ByRef dladd As Integer)
        Dim la, lb, lc, temp As Object
        Dim w1(ardim) As Long
        Dim w2 As Long
        Dim wsum(ardim) As Long
        lb = 0
        Dim rest, quot As Object
        Dim carry As Object = 0
        Dim ifirst As Integer = 1
        Dim trace As Object
        Dim ii As Integer
        Dim jj, kk As Object
        Dim ll As Integer
        ' Works on a local copy, so in1 is never modified.
        For ii = ifirst To lin1
            w1(ii) = in1(ii)
        Next
        w2 = in2
        la = lin1
        trace = 0
        If global_trace = 1 Then trace = 1
        If trace = 1 Then Print_Int_array("Add_C_array p1", w1, la)
        lc = la
        ' lb stays 0, so the result length starts as lin1 and can only grow by one through a final
        ' carry.
        If lb > lc Then lc = lb
        ' Clears one limb past the top so that a carry out of the highest limb has a zero slot to
        ' land in, which requires lin1 ≤ ardim−1.
        For jj = 1 To lc + 1
            wsum(jj) = 0
        Next
        For kk = 1 To lc
            ' in2 is added only at the lowest limb, and higher limbs take in only the carry passed
            ' up from below.
            If kk = 1 Then
                temp = Math.Abs(w1(kk)) + Math.Abs(w2) + wsum(kk)
            Else
                temp = Math.Abs(w1(kk)) + wsum(kk)
            End If
            ' Splits temp into the limb value and the carry into the next limb. For example, with
            ' w1={pow−1,pow−1} and in2=1, limb 1 gives temp=pow, so the limb becomes 0 with carry
            ' 1. Limb 2 then gives temp=pow again, so it also becomes 0 with carry 1, and the
            ' result is three limbs long.
            quot = Int(temp / pow)
            rest = temp - quot * pow
            carry = Int(temp / pow)
            wsum(kk) = rest
            wsum(kk + 1) = wsum(kk + 1) + carry
            If trace = 1 Then
            End If
            If trace = 1 Then Print_Int_array("Add_array p3", wsum, lc + 1)
        Next
        ' Only the carry from the top limb can lengthen the result, and that carry is already
        ' stored in wsum(lc+1).
        If carry > 0 Then lc = lc + 1
        If trace = 1 Then Print_Int_array("Add_array p3", wsum, lc + 1)
        ' Copies every slot from 0 to ardim, so padd must have at least ardim+1 elements. Slot 0
        ' is copied as 0.
        For ll = 0 To ardim
            padd(ll) = wsum(ll)
        Next
        dladd = lc
    End Sub
End Module
