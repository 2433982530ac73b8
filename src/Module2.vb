''' <summary>
''' Searches for an exponent at which a power of 2 or 10, reduced modulo n, equals xval, with the
''' large numbers held as arrays of words below pow and the exponent range split among up to npmax
''' workers. MainPP sizes the slices and calls Assign, which asks Form3's background workers to
''' start for slots 2 to 4. Geta_mod2_PP or Geta_mod10_PP copies the inputs into the shared _pp
''' fields and scans slice 1, while Geta_mod2_PP_2 to _4 scan later slices from those fields. Each
''' worker covers its slice, jumps np * loopcnt, and repeats for up to cnt2_max cycles. A worker
''' that matches stores its exponent in its aa_ppK slot and sets prn_end to its number, and every
''' loop polls prn_end to stop.
''' </summary>
Module Module2
    ''' <summary>
    ''' Upper bound on workers; the per-worker arrays below are sized by it and used from index 1 to
    ''' np.
    ''' </summary>
    Const npmax = 4
    ''' <summary>
    ''' Cycles per worker. With four workers and loopcnt 1000, each worker's last cycle starts about
    ''' 4,000,000 exponents past its first.
    ''' </summary>
    Const cnt2_max As Integer = 1000

    ''' <summary>
    ''' Number of workers in the current run. It sets the cycle stride np * loopcnt and how many
    ''' done flags the slice-1 routines wait on.
    ''' </summary>
    Public np As Integer
    Public npreq As Integer
    Public updcycle As Integer
    ''' <summary>
    ''' When it is 1, Geta_mod2_PP and Geta_mod10_PP leave their scan at the next xval comparison
    ''' through page0, store aa2 as the result and return ierr 1.
    ''' </summary>
    Public stopreq As Integer
    Public nnin(npmax) As Integer
    ''' <summary>
    ''' Each worker's current exponent for display. The numeric values assigned here are converted
    ''' to text.
    ''' </summary>
    Public nnout(npmax) As String
    ''' <summary>
    ''' Per-worker state codes from the constants below. Geta_mod2_PP_old and Cancel use this array,
    ''' while the newer routines keep their done flag in state2.
    ''' </summary>
    Public state1(npmax) As Integer
    '1 Start
    '2 Active (Background Worker 1)
    '3 Finished
    '4 Cancel
    '5 End, exit program
    Public Const StartSt As Integer = 1
    Public Const ActiveSt As Integer = 2
    Public Const FinishedSt As Integer = 3
    Public Const CancelSt As Integer = 4
    Public Const Endst As Integer = 5

    Public trace_pp As Integer
    Public aa_pp As Int64
    ''' <summary>
    ''' Result slots, one per worker. Only element 1 is written, and the caller reads the slot that
    ''' prn_end names.
    ''' </summary>
    Public aa_pp1(ardim) As Int64
    Public aa_pp2(ardim) As Int64
    Public aa_pp3(ardim) As Int64
    Public aa_pp4(ardim) As Int64
    Public laa_pp1, laa_pp2, laa_pp3, laa_pp4 As Integer
    ''' <summary>
    ''' Shared copies of the modulus and xval with their word counts, filled by the slice-1 routine
    ''' before its scan, so the other workers never touch the caller's arrays.
    ''' </summary>
    Public n_pp(ardim) As Int64
    Public ln_pp As Integer
    Public xval_pp(ardim) As Int64
    Public lxval_pp As Integer
    ''' <summary>
    ''' The run's base, 2 or 10, set by Geta_mod2_PP or Geta_mod10_PP for the workers' seed and step.
    ''' </summary>
    Public base_pp As Integer
    ''' <summary>
    ''' 0 while no worker has matched; otherwise the number of the worker whose slot holds the
    ''' answer. Every scan loop tests it after each step.
    ''' </summary>
    Public prn_end As Integer
    Public pr_end(npmax) As Integer
    ''' <summary>
    ''' Progress blocks per slice. Each slice is scanned in N_upd blocks of asize / N_upd steps, and
    ''' Form3.Monitor runs between blocks.
    ''' </summary>
    Public N_upd As Integer
    Public upd_p1 As Int64
    ''' <summary>
    ''' The value as typed, before a 0 is raised to 1. Zero suppresses the Monitor calls but still
    ''' scans in a single block.
    ''' </summary>
    Public N_upd0 As Integer
    ''' <summary>
    ''' Slice width, rounded down to a multiple of N_upd so every block has the same whole number of
    ''' steps.
    ''' </summary>
    Public loopcnt As Int64
    ''' <summary>
    ''' Start exponent of each worker's first slice. Entry k is entry k-1 plus asize(k-1), so the
    ''' slices tile the range with no gap or overlap.
    ''' </summary>
    Public astr(npmax) As Int64
    Public xnstr(npmax) As Int64
    ''' <summary>
    ''' Exponents each worker covers per cycle. All default to loopcnt and are rescaled only by the
    ''' four-worker load split.
    ''' </summary>
    Public asize(npmax) As Int64
    Public state2(npmax) As Integer
    Public npl(npmax) As Integer
    ''' <summary>
    ''' xnpower(k) is 8^k, so multiplying by it advances the exponent by 3 * k. Only
    ''' Geta_mod2_PP_old uses it, for k up to 8.
    ''' </summary>
    Public xnpower(10) As Int64

    ''' <summary>
    ''' Prepares a run: reads the worker count and slice settings from the forms, starts the extra
    ''' workers, then sets the slice sizes the Geta routines read through astr and asize.
    ''' </summary>
    Sub MainPP()

        Form3.Visible = True

        Dim i As Int64
        Dim j, xn As Integer

        ' np is 1 before Assign, so Assign starts only workers 2 to xn. xn is held to npmax,
        ' because state1, state2 and the other per-worker arrays are indexed up to np.
        np = 1
        Dim ipp As Integer = 1
        ' Powers of 8 from 8^1 to 8^10, each entry eight times the one before.
        xnpower(1) = 8
        xnpower(2) = 64
        xnpower(3) = 512
        xnpower(4) = 4096
        xnpower(5) = 32768
        xnpower(6) = 262144
        xnpower(7) = 2097152
        xnpower(8) = 16777216
        xnpower(9) = 134217728
        xnpower(10) = 1073741824

        Form3.TNproc.Text = Form1.TNproc.Text
        Form3.Ttest.Text = Form1.Ttest.Text
        ' The requested count is capped at npmax. A 0 here makes Assign set np to 0, and the Geta
        ' routines later raise it back to 1.
        xn = Val(Form3.TNproc.Text)
        If xn > npmax Then xn = npmax
        N_upd = Val(Form1.TN_upd.Text)
        N_upd0 = N_upd
        ' Raising a 0 to 1 keeps the divisions by N_upd below and in the Geta routines from
        ' dividing by zero, while N_upd0 keeps the 0.
        If N_upd = 0 Then
            N_upd = 1
        End If

        loopcnt = Val(Form1.Tloopcnt.Text)
        ' Rounds down to a multiple of N_upd. For example, 1000 with N_upd 3 gives Int(333.33) =
        ' 333, so loopcnt becomes 999 and each slice is three blocks of 333 steps.
        i = Int(loopcnt / N_upd)
        loopcnt = i * N_upd
        ' The rounded count is written back so the form shows the width actually scanned.
        Form1.Tloopcnt.Text = Str(loopcnt)
        Form3.Tnp.Text = np
        ' np is 1 here, so only slots 2 to xn get a background worker. Slot 1 runs in the Geta
        ' routine on this thread.
        Assign(xn)
        System.Windows.Forms.Application.DoEvents()
        For j = 1 To npmax
            asize(j) = loopcnt
        Next j


        ' With four workers, percentages that sum to 400 resize the slices. For example, 150, 50,
        ' 100 and 100 with loopcnt 1000 give sizes 1500, 500, 1000 and 1000 and starts 1, 1501,
        ' 2001 and 3001. They still total 4000, the cycle stride, so the cycles stay contiguous.
        ' Any other sum leaves equal slices.
        If xn = 4 Then
            If (Val(Form3.TBload1.Text) + Val(Form3.TBload2.Text) + Val(Form3.TBload3.Text) + Val(Form3.TBload4.Text)) = 400 Then
                asize(1) = Val(Form3.TBload1.Text) / 100 * asize(1)
                asize(2) = Val(Form3.TBload2.Text) / 100 * asize(2)
                asize(3) = Val(Form3.TBload3.Text) / 100 * asize(3)
                asize(4) = Val(Form3.TBload4.Text) / 100 * asize(4)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Slice-1 worker and coordinator for base 2. It publishes the inputs, lays out the slices,
    ''' scans exponents from 1 with accum kept equal to 2^aa2 mod n, and then waits for every
    ''' worker's done flag. It copies the winning slot into aa, splitting it into two words when it
    ''' exceeds pow. ierr is stopreq, or 1 when no worker matched.
    ''' </summary>
    Sub Geta_mod2_PP(xval() As Int64, lxval As Integer, aa() As Int64, ByRef laa As Integer, n() As Int64, ln As Integer, ByRef ierr As Integer)
        Dim i As Integer
        Dim aa2, j0, iOLC As Int64
        Dim accum(ardim) As Int64
        Dim xna(ardim) As Int64
        Dim xndum(ardim) As Int64
        Dim iloop, iloop2, lxndum, carry, ix, itest, iprint As Integer
        Dim accumst, xnstr, nstr As String
        Dim lnn, icycle, iupd As Integer
        Dim h0 As Integer

        iprint = 0
        If trace_pp = 1 Then iprint = 1

        xnstr = ""
        accumst = ""
        nstr = ""
        ' Copies from index 0 through the top word, so the shared copy matches the caller's array
        ' word for word.
        For ix = 0 To lxval
            xval_pp(ix) = xval(ix)
        Next ix

        For i = 0 To ln
            n_pp(i) = n(i)
        Next i
        ln_pp = ln
        lxval_pp = lxval
        base_pp = 2

        prn_end = 0
        updcycle = 0

        ' Clears the found flags and displays for all npmax slots, not only np, so a smaller run
        ' shows no stale values.
        For i = 1 To npmax
            pr_end(i) = 0
            nnout(i) = 0
        Next i

        iloop2 = 0

        If iprint = 1 Then
            Array_Int_Asci(xval_pp, lxval_pp, xnstr)
        End If

        If iprint = 1 Then Print_Int_array("Geta_mod2_PP Start " & Str(iloop2) & " xval ", xval, lxval)
        If iprint = 1 Then Print_Int_array("Geta_mod2_PP Start " & Str(iloop2) & " n ", n, ln)


        ' Guards a zero count, because np * loopcnt is the cycle stride and a zero would rescan
        ' the same exponents every cycle.
        If np = 0 Then np = 1

        ' All four starts are laid out even when np is smaller. With equal slices of 1000 they are
        ' 1, 1001, 2001 and 3001.
        astr(1) = 1
        astr(2) = astr(1) + asize(1)
        astr(3) = astr(2) + asize(2)
        astr(4) = astr(3) + asize(3)

        ' Every worker of this run starts in StartSt with a cleared done flag. Worker 1 is then
        ' marked active in state2 before its scan.
        For i = 1 To np
            state1(i) = StartSt
            state2(i) = 0
        Next i
        state2(1) = ActiveSt
        state1(1) = 0
        ' Steps per block. For example, asize(1) = 1000 with N_upd 4 gives 250 steps, and four
        ' blocks give 1000 exponents.
        iOLC = Int(asize(1) / N_upd)
        Form3.TBstate1.Text = Str(state1(1))
        If iprint = 1 Then
        End If
        ' accum = 2 is 2^1 and matches aa2 = 1. In the very first step, cycle 1 and block 1,
        ' nothing is doubled, so the seed itself is compared with xval.
        accum(1) = 2
        iloop = 1
        aa2 = 1

        lxndum = 1
        xndum(1) = astr(1)
        For icycle = 1 To cnt2_max
            updcycle = icycle
            ' Monitor and DoEvents run once per block, which keeps the forms responsive while this
            ' loop holds the calling thread.
            For iupd = 1 To N_upd
                upd_p1 = iupd
                nnout(1) = aa2
                If N_upd0 > 0 Then
                    Form3.Monitor()
                End If
                System.Windows.Forms.Application.DoEvents()

                ' j0 counts the steps in the current block, and the block ends when it reaches
                ' iOLC. Its first step in block 1 either tests the seed (cycle 1) or reseeds.
                j0 = 0
                Do 'careful infinite loop
                    j0 = j0 + 1
                    If 1 = j0 And iupd = 1 Then
                        If icycle > 1 Then
                            ' In every cycle after the first, worker 1 jumps its start exponent by
                            ' np * loopcnt, the width of one full round over all workers. xndum
                            ' starts at astr(1) = 1, so cycle 2 begins at np * loopcnt + 1, e.g.
                            ' 4001 with four workers and loopcnt 1000. That exponent goes to
                            ' Modular_2_exp_Int_array together with accum and iloop, and the
                            ' doubling below continues from there.
                            xndum(1) = xndum(1) + np * loopcnt
                            aa2 = xndum(1)
                            If iprint = 1 Then
                            End If
                            Modular_2_exp_Int_array(xndum, lxndum, n_pp, ln_pp, accum, iloop, iloop2, ierr)
                        End If
                    Else
                        ' One doubling step. Each word is below pow, so twice a word plus a carry
                        ' of 0 or 1 is below 2 * pow; a single subtraction restores the range, and
                        ' the carry never exceeds 1.
                        aa2 = aa2 + 1
                        carry = 0
                        If iprint = 2 And aa2 < 1000 Then
                            Array_Int_Asci(accum, iloop, accumst)
                        End If
                        For i = 1 To iloop
                            accum(i) = carry + accum(i) * 2
                            carry = 0
                            If accum(i) >= pow Then
                                accum(i) = accum(i) - pow
                                carry = 1
                            End If
                        Next i
                        ' A carry out of the top word adds a new top word of 1.
                        If carry = 1 Then
                            iloop = iloop + 1
                            accum(iloop) = 1
                        End If

                        If iprint = 1 And iloop > 3 And iloop < 6 Then
                        End If

                        'check accum < n
                        itest = 0
                        ' The comparison with n is made only at equal word counts. A longer accum
                        ' is always reduced, and a shorter one needs no reduction.
                        If iloop = ln Then itest = Test_Int_Simple_array(accum, iloop, n, ln)

                        If iprint = 2 And iloop < 5 Then
                            Array_Int_Asci(accum, iloop, accumst)
                        End If


                        ' accum was below n before it doubled, so it is now below 2n, and one
                        ' subtraction of n brings it back below n.
                        If itest > 0 Or iloop > ln Then
                            If iprint = 1 And aa2 < 1000 Then
                                Array_Int_Asci(n, ln, nstr)
                                Array_Int_Asci(accum, iloop, accumst)
                            End If
                            ' Word-by-word subtraction that borrows by taking 1 from the next
                            ' word. h0 records the highest nonzero word of the difference, so the
                            ' length shrinks when top words cancel; for example, three words whose
                            ' top becomes 0 leave iloop = 2.
                            For ix = 1 To iloop
                                If accum(ix) >= n(ix) Then
                                    xna(ix) = accum(ix) - n(ix)
                                Else
                                    accum(ix + 1) = accum(ix + 1) - 1
                                    xna(ix) = pow + accum(ix) - n(ix)
                                End If
                                If xna(ix) > 0 Then
                                    h0 = ix
                                End If
                            Next ix
                            For ix = 1 To iloop
                                accum(ix) = xna(ix)
                            Next ix
                            iloop = h0
                            If iprint = 1 And aa2 < 1000 Then
                                Array_Int_Asci(accum, iloop, accumst)
                            End If
                        End If
                    End If

                    ' Compared with xval only when the word counts match, since a different length
                    ' cannot be equal. The code takes a result of 0 as a match.
                    If iloop = lxval Then
                        itest = Test_Int_Simple_array(accum, iloop, xval, lxval)
                        If iprint = 2 AndAlso ((aa2 > acalc - 3 And aa2 < acalc + 3) Or (j0 < 3) Or (j0 > loopcnt - 3)) Then
                            Array_Int_Asci(accum, iloop, accumst)
                        End If
                        'update outputs
                        If itest = 0 Or stopreq = 1 Then
                            GoTo page0
                        End If
                    End If

                    ' Another worker has matched. page1 is taken, so slot 1 is not claimed.
                    If prn_end > 0 Then GoTo page1
                    If j0 >= iOLC Then Exit Do
                Loop
            Next iupd
        Next icycle
        ' All cnt2_max cycles ran out without a match: worker 1 claims nothing, and unless another
        ' worker finds the exponent, prn_end stays 0 and ierr reports the failure.
        GoTo page1

' A match by worker 1, or a stop request, lands here. It records aa2 as the answer in slot 1 and
' raises every found flag.
page0:
        For i = 1 To np
            pr_end(i) = 1
        Next i
        prn_end = 1
        aa_pp1(1) = aa2
        laa_pp1 = 1

page1:
        nnout(1) = aa2
        If iprint = 1 Then
        End If
        ' This routine and Geta_mod10_PP use state2 as the done flag, while Geta_mod2_PP_old uses
        ' state1.
        state2(1) = FinishedSt

        ' Spins with DoEvents on each worker in turn until its state2 reads FinishedSt. There is
        ' no timeout, so a worker that never sets the flag holds this loop.
        For lnn = 1 To np
page3:
            System.Windows.Forms.Application.DoEvents()
            If state2(lnn) <> FinishedSt Then
                GoTo page3
            End If
        Next lnn

        ' When prn_end is 0, aa keeps what the caller passed in.
        If prn_end = 1 Then aa(1) = aa_pp1(1)
        If prn_end = 2 Then aa(1) = aa_pp2(1)
        If prn_end = 3 Then aa(1) = aa_pp3(1)
        If prn_end = 4 Then aa(1) = aa_pp4(1)
        If iprint = 1 Then
        End If
        ' Splits the exponent into two words, quotient in aa(2) and remainder in aa(1). Otherwise
        ' laa is left as the caller set it.
        If aa(1) > pow Then
            aa2 = aa(1)
            aa(2) = Int(aa2 / pow)
            aa(1) = aa2 - aa(2) * pow
            laa = 2
        End If
        If iprint = 1 Then
        End If
        Form3.Monitor()

        ' A stop request reports 1 even if it came with a result. No worker matching also gives 1.
        ierr = stopreq
        If prn_end = 0 Then ierr = 1
        Exit Sub
    End Sub

    ''' <summary>
    ''' Earlier version of the base-2 slice-1 worker. It has the same layout and hand-off but uses
    ''' state1 as its flag. While accum is still well short of xval's word count it skips exponents
    ''' in steps of 3 * k, and it reduces modulo n in a loop.
    ''' </summary>
    Sub Geta_mod2_PP_old(xval() As Int64, lxval As Integer, aa() As Int64, ByRef laa As Integer, n() As Int64, ln As Integer, ByRef ierr As Integer)
        Dim i As Integer
        Dim aa2, j0, iOLC As Int64
        Dim accum(ardim) As Int64
        Dim xna(ardim) As Int64
        Dim xndum(ardim) As Int64
        Dim iloop, iloop2, lxndum, carry, ix, itest, iprint As Integer
        Dim accumst, xnstr As String
        Dim lnn, icycle, iupd As Integer
        Dim h0 As Integer
        Dim m, m1, lxn1 As Integer

        iprint = 0
        If trace_pp = 1 Then iprint = 1

        xnstr = ""
        accumst = ""
        For ix = 0 To lxval
            xval_pp(ix) = xval(ix)
        Next ix

        For i = 0 To ln
            n_pp(i) = n(i)
        Next i
        ln_pp = ln
        lxval_pp = lxval

        prn_end = 0

        For i = 1 To npmax
            pr_end(i) = 0
            nnout(i) = 0
        Next i

        iloop2 = 0

        If iprint = 1 Then
            Array_Int_Asci(xval_pp, lxval_pp, xnstr)
        End If

        If iprint = 1 Then Print_Int_array("Geta_mod2_PP Start " & Str(iloop2) & " xval ", xval, lxval)
        If iprint = 1 Then Print_Int_array("Geta_mod2_PP Start " & Str(iloop2) & " n ", n, ln)


        If np = 0 Then np = 1

        astr(1) = 1
        astr(2) = astr(1) + asize(1)
        astr(3) = astr(2) + asize(2)
        astr(4) = astr(3) + asize(3)

        For i = 1 To np
            state1(i) = StartSt
            state2(i) = 0
        Next i
        ' Here worker 1's active flag is in state1; Geta_mod2_PP puts it in state2 instead.
        state1(1) = ActiveSt
        iOLC = Int(asize(1) / N_upd)
        Form3.TBstate1.Text = Str(state1(1))
        If iprint = 1 Then
        End If
        accum(1) = 2
        iloop = 1
        aa2 = 1

        lxndum = 1
        xndum(1) = astr(1)
        For icycle = 1 To cnt2_max

            For iupd = 1 To N_upd
                upd_p1 = iupd
                nnout(1) = aa2
                If N_upd0 > 0 Then
                    Form3.Monitor()
                End If
                System.Windows.Forms.Application.DoEvents()

                j0 = 0
                Do 'careful infinite loop
                    j0 = j0 + 1
                    If 1 = j0 And iupd = 1 Then
                        If icycle > 1 Then
                            ' Reseeding jumps by the full round width, as in Geta_mod2_PP. The
                            ' skipping steps below also move j0, so the block still ends after
                            ' iOLC exponents.
                            xndum(1) = xndum(1) + np * loopcnt
                            aa2 = xndum(1)
                            If iprint = 1 Then
                            End If
                            Modular_2_exp_Int_array(xndum, lxndum, n_pp, ln_pp, accum, iloop, iloop2, ierr)

                        End If
                    Else
                        aa2 = aa2 + 1
                        carry = 0
                        ' lxn1 is how many words accum is short of xval, less one, capped at 8.
                        ' 8^lxn1 is below pow^lxn1, so multiplying by it cannot yet bring accum to
                        ' the word count of xval, and no skipped exponent could have matched; one
                        ' word short, single doublings are taken. The exponent moves 3 * lxn1 in
                        ' total: 1 above plus 3 * lxn1 - 1 below. For example lxn1 = 2 multiplies by
                        ' 64 and adds 6 to aa2.
                        lxn1 = lxval - iloop - 1
                        If lxn1 > 8 Then lxn1 = 8
                        If iprint = 1 And iloop < 6 Then
                            Array_Int_Asci(accum, iloop, accumst)
                        End If
                        ' The branch follows how far accum is from xval's length. Carries are
                        ' found by division here because a product by 8 or more can carry more
                        ' than 1.
                        Select Case lxn1
                            Case 1
                                For m = 1 To iloop
                                    ' Multiplying by 8 advances three exponents: 1 already added
                                    ' to aa2 plus 2 more, with j0 kept in step.
                                    accum(m) = carry + accum(m) * 8
                                    carry = Int(accum(m) / pow)
                                    accum(m) = accum(m) - carry * pow
                                    ' Words and carries are never negative, so a negative word can
                                    ' only come from an Int64 overflow of the product. End then
                                    ' stops the whole program at once.
                                    If accum(m) < 0 Then
                                        End
                                    End If
                                Next m
                                aa2 = aa2 + 2
                                j0 = j0 + 2
                                If carry > 0 Then
                                    iloop = iloop + 1
                                    accum(iloop) = carry
                                End If
                            Case Is > 1 '6.8.14
                                For m1 = 1 To iloop
                                    ' lxn1 is at least 2 and at most 8, so the multiplier runs
                                    ' from 64 to 16777216.
                                    accum(m1) = carry + accum(m1) * xnpower(lxn1)
                                    carry = Int(accum(m1) / pow)
                                    accum(m1) = accum(m1) - carry * pow
                                    If accum(m1) < 0 Then
                                        End
                                    End If
                                Next m1
                                aa2 = aa2 + lxn1 * 3 - 1
                                j0 = j0 + lxn1 * 3 - 1

                                If carry > 0 Then
                                    iloop = iloop + 1
                                    accum(iloop) = carry
                                End If
                            Case Is < 1
                                ' lxn1 is 0 or less when accum is within one word of xval's
                                ' length. Each step is then a single doubling, so no exponent near
                                ' a possible match is skipped.
                                For m = 1 To iloop
                                    accum(m) = carry + accum(m) * 2
                                    carry = Int(accum(m) / pow)
                                    accum(m) = accum(m) - carry * pow
                                    If accum(m) < 0 Then
                                        End
                                    End If
                                Next m
                                '####07.07.08
                                If iprint = 1 And iloop > 3 And iloop < 6 Then
                                End If
                                If carry = 1 Then
                                    iloop = iloop + 1
                                    accum(iloop) = 1
                                End If
                        End Select
                        'check accum < n
                        Do  'careful infinite loop
                            System.Windows.Forms.Application.DoEvents()
                            itest = 0
                            If iloop = ln Then itest = Test_Int_Simple_array(accum, iloop, n, ln)

                            If iprint = 1 And iloop < 5 Then
                                Array_Int_Asci(accum, iloop, accumst)
                            End If

                            If itest > 0 Or iloop > ln Then
                                If iprint = 1 And iloop < 5 Then
                                    Array_Int_Asci(n, ln, accumst)
                                End If
                                For ix = 1 To iloop
                                    If accum(ix) >= n(ix) Then
                                        xna(ix) = accum(ix) - n(ix)
                                    Else
                                        accum(ix + 1) = accum(ix + 1) - 1
                                        xna(ix) = pow + accum(ix) - n(ix)
                                    End If
                                    If xna(ix) > 0 Then
                                        h0 = ix
                                    End If
                                Next ix

                                For ix = 1 To iloop
                                    accum(ix) = xna(ix)
                                Next ix
                                iloop = h0
                            Else
                                Exit Do
                            End If

                        Loop Until iloop <> ln
                    End If

                    ' As in Geta_mod2_PP, a result of 0 from the equal-length comparison is taken
                    ' as the match.
                    If iloop = lxval Then
                        itest = Test_Int_Simple_array(accum, iloop, xval, lxval)
                        'update outputs
                        If iprint = 1 AndAlso ((aa2 > acalc - 3 And aa2 < acalc + 3) Or (j0 < 3) Or (j0 > loopcnt - 3)) Then
                            Array_Int_Asci(accum, iloop, accumst)
                        End If
                        If itest = 0 Then GoTo page0
                    End If

                    ' Goes to page0 like a match does, where the itest and prn_end guard keeps
                    ' worker 1 from claiming the other worker's find.
                    If prn_end > 0 Then GoTo page0
                    If j0 >= iOLC Then Exit Do
                Loop
            Next iupd
        Next icycle
        ' All cycles ran out: no match to claim.
        itest = 1

page0:
        nnout(1) = aa2
        ' page0 is reached on a match, when another worker set prn_end, and when the cycles run
        ' out. itest, which the word-count check can leave at 0, and prn_end keep worker 1 from
        ' claiming a result it did not find.
        If itest = 0 And prn_end = 0 Then
            For i = 1 To np
                pr_end(i) = 1
            Next i
            prn_end = 1
            aa_pp1(1) = aa2
            laa_pp1 = 1
        End If
        If iprint = 1 Then
        End If
        ' Marks worker 1 done in state1, waits until every worker's state1 reads FinishedSt, and
        ' then sets worker 1 to Endst.
        state1(1) = FinishedSt

        For lnn = 1 To np
page3:
            System.Windows.Forms.Application.DoEvents()
            If state1(lnn) <> FinishedSt Then
                GoTo page3
            End If
        Next lnn
        state1(1) = Endst

        ' Same winner selection and two-word split as in Geta_mod2_PP. This version leaves ierr as
        ' its last reseed set it.
        If prn_end = 1 Then aa(1) = aa_pp1(1)
        If prn_end = 2 Then aa(1) = aa_pp2(1)
        If prn_end = 3 Then aa(1) = aa_pp3(1)
        If prn_end = 4 Then aa(1) = aa_pp4(1)
        If iprint = 1 Then
        End If
        If aa(1) > pow Then
            aa2 = aa(1)
            aa(2) = Int(aa2 / pow)
            aa(1) = aa2 - aa(2) * pow
            laa = 2
        End If
        If iprint = 1 Then
        End If

        Exit Sub
    End Sub

    ''' <summary>
    ''' Slice-1 worker and coordinator for base 10. It runs the same layout, block scan and wait as
    ''' Geta_mod2_PP, but keeps n1 equal to 10^aa2 mod n, stepping with Mul_C_Int_array and reducing
    ''' with Mod_Simple_Int_array. It sets base_pp = 10, so the other workers step the same way.
    ''' </summary>
    Sub Geta_mod10_PP(xval() As Int64, lxval As Integer, aa() As Int64, ByRef laa As Integer, n() As Int64, ln As Integer, ByRef ierr As Integer)
        Dim i As Integer
        Dim aa2, j0, iOLC As Int64
        Dim n1(ardim) As Int64
        Dim accum(ardim) As Int64
        Dim xndum(ardim) As Int64
        Dim xn1(ardim), xa1(ardim) As Int64
        Dim iloop, iloop2, lxndum, xln, ix, itest, iprint As Integer
        Dim xnstr, nstr, xn1str As String
        Dim lnn, icycle, iupd As Integer

        iprint = 0
        If trace_pp = 1 Then iprint = 1

        xnstr = ""
        nstr = ""
        xn1str = ""
        For ix = 0 To lxval
            xval_pp(ix) = xval(ix)
        Next ix

        For i = 0 To ln
            n_pp(i) = n(i)
        Next i
        ln_pp = ln
        lxval_pp = lxval
        base_pp = 10

        iloop2 = 0

        prn_end = 0

        For i = 1 To npmax
            pr_end(i) = 0
            nnout(i) = 0
        Next i

        If iprint = 1 Then
            Array_Int_Asci(xval_pp, lxval_pp, xnstr)
        End If

        If iprint = 1 Then Print_Int_array("Geta_mod10_PP Start " & Str(iloop2) & " xval ", xval, lxval)
        If iprint = 1 Then Print_Int_array("Geta_mod10_PP Start " & Str(iloop2) & " n ", n, ln)

        If np = 0 Then np = 1
        astr(1) = 1
        astr(2) = astr(1) + asize(1)
        astr(3) = astr(2) + asize(2)
        astr(4) = astr(3) + asize(3)
        For i = 1 To np
            state1(i) = StartSt
            state2(i) = 0
        Next i
        state2(1) = ActiveSt
        state1(1) = 0
        iOLC = Int(asize(1) / N_upd)
        Form3.TBstate1.Text = Str(state1(1))
        If iprint = 1 Then
        End If
        ' n1 = 10 with aa2 = 1 is the seed 10^1. Each later step multiplies by 10 through
        ' Mul_C_Int_array and adds 1 to aa2.
        n1(1) = 10
        iloop = 1
        aa2 = 1

        lxndum = 1
        xndum(1) = astr(1)
        For icycle = 1 To cnt2_max
            For iupd = 1 To N_upd
                upd_p1 = iupd
                nnout(1) = aa2
                If N_upd0 > 0 Then
                    Form3.Monitor()
                End If
                System.Windows.Forms.Application.DoEvents()
                j0 = 0
                Do
                    j0 = j0 + 1
                    If 1 = j0 And iupd = 1 Then
                        If icycle > 1 Then
                            ' Each later cycle jumps by np * loopcnt, and n1 is reseeded from the
                            ' new start exponent through Modular_10_exp_Int_array with the shared
                            ' modulus.
                            xndum(1) = xndum(1) + np * loopcnt
                            aa2 = xndum(1)
                            Modular_10_exp_Int_array(xndum, lxndum, n_pp, ln_pp, n1, iloop, iloop2, ierr)
                        End If
                    Else
                        aa2 = aa2 + 1
                        Call Mul_C_Int_array(n1, iloop, 10, n1, iloop)
                    End If
                    ' A product by 10 can overtake n even at n's word count, so the reduction runs
                    ' whenever n1 has at least ln words.
                    If iloop >= ln Then Mod_Simple_Int_array(n1, iloop, n, ln, n1, iloop)
                    If iloop = lxval Then
                        itest = Test_Int_Simple_array(n1, iloop, xval, lxval)
                        'update outputs
                        If iprint = 1 AndAlso ((aa2 > acalc - 10 And aa2 < acalc + 3) Or (j0 < 3) Or (j0 > loopcnt - 3) Or (aa2 < 40)) Then
                            Array_Int_Asci(n1, iloop, nstr)

                            ' xa1, not xndum, which holds the cycle start.
                            xa1(1) = aa2
                            Modular_10_exp_Int_array(xa1, lxndum, n, ln, xn1, xln, iloop2, ierr)
                            Array_Int_Asci(xn1, xln, xn1str)

                        End If

                        If iprint = 2 AndAlso aa2 > acalc - 50 Then
                            Array_Int_Asci(n1, iloop, nstr)

                            xa1(1) = aa2
                            Modular_10_exp_Int_array(xa1, lxndum, n, ln, xn1, xln, iloop2, ierr)
                            Array_Int_Asci(xn1, xln, xn1str)
                        End If

                        ' As in Geta_mod2_PP, a stop request at an xval comparison is recorded at
                        ' page0 as if it were a match.
                        If itest = 0 Or stopreq = 1 Then GoTo page0
                    End If

                    If prn_end > 0 Then GoTo page1
                    If j0 >= iOLC Then Exit Do
                Loop
            Next iupd
        Next icycle
        ' As in Geta_mod2_PP, running out of cycles claims nothing.
        GoTo page1

' Worker 1 claims the result: it sets every found flag and stores aa2 in slot 1.
page0:
        For i = 1 To np
            pr_end(i) = 1
        Next i
        prn_end = 1
        aa_pp1(1) = aa2
        laa_pp1 = 1

page1:
        nnout(1) = aa2
        If iprint = 1 Then
        End If
        ' The done flag here is state2, as in Geta_mod2_PP, then 5 once all workers read 3.
        state2(1) = FinishedSt

        For lnn = 1 To np
page3:
            System.Windows.Forms.Application.DoEvents()
            If state2(lnn) <> FinishedSt Then
                GoTo page3
            End If
        Next lnn

        state2(1) = Endst

        ' Winner selection, the two-word split and ierr follow Geta_mod2_PP.
        If prn_end = 1 Then aa(1) = aa_pp1(1)
        If prn_end = 2 Then aa(1) = aa_pp2(1)
        If prn_end = 3 Then aa(1) = aa_pp3(1)
        If prn_end = 4 Then aa(1) = aa_pp4(1)
        If iprint = 1 Then
        End If
        If aa(1) > pow Then
            aa2 = aa(1)
            aa(2) = Int(aa2 / pow)
            aa(1) = aa2 - aa(2) * pow
            laa = 2
        End If
        If iprint = 1 Then
        End If

        ierr = stopreq
        If prn_end = 0 Then ierr = 1
        Exit Sub
    End Sub


    ''' <summary>
    ''' Worker for the second slice. It reads only the shared copies xval_pp, n_pp, ln_pp, lxval_pp
    ''' and base_pp, so Geta_mod2_PP or Geta_mod10_PP must have filled them, along with astr, asize
    ''' and N_upd. In base 10 it seeds and steps as Geta_mod10_PP does. It writes
    ''' only slot 2: nnout(2), aa_pp2 and laa_pp2, plus prn_end.
    ''' </summary>
    Sub Geta_mod2_PP_2()
        Dim i As Integer
        Dim aa2, j0, iOLC As Int64
        Dim accum(ardim) As Int64
        Dim xna(ardim) As Int64
        Dim n1(ardim) As Int64
        Dim iloop, iloop2, ln1, carry, lodd, itest, iprint, ierr As Integer
        Dim accumst, xnstr As String
        Dim icycle, iupd, ix As Integer
        Dim h0 As Integer

        iprint = 0
        If trace_pp = 1 Then iprint = 1
        accumst = ""
        xnstr = ""
        iloop2 = 0

        If iprint = 1 Then
            Array_Int_Asci(xval_pp, lxval_pp, xnstr)
        End If

        If iprint = 1 Then Print_Int_array("Geta_mod2_PP_2 Start " & Str(iloop2) & " xval ", xval_pp, lxval_pp)
        If iprint = 1 Then Print_Int_array("Geta_mod2_PP_2 Start " & Str(iloop2) & " n ", n_pp, ln_pp)

        ' This seed is replaced on the first step, where the reseed from n1 rebuilds accum and
        ' iloop for the start exponent.
        accum(1) = 2
        iloop = 1
        lodd = xval_pp(1) Mod 2 '1 if odd number
        ' Worker 2 starts at astr(2), for example 1001 with equal slices of 1000. n1 holds that
        ' start as a single word and advances by the round width each cycle.
        aa2 = astr(2)

        ' Uses this slice's own size, so with a load split the blocks here can be longer or
        ' shorter than worker 1's.
        iOLC = Int(asize(2) / N_upd)

        If iprint = 1 Then
        End If
        n1(1) = aa2

        ln1 = 1
        ierr = 0
        For icycle = 1 To cnt2_max
            For iupd = 1 To N_upd
                nnout(2) = aa2
                j0 = 0
                Do
                    j0 = j0 + 1
                    ' Unlike worker 1, every cycle start, the first included, reseeds accum from
                    ' n1 through Modular_2_exp_Int_array (Modular_10_exp_Int_array in base 10),
                    ' because the start exponent astr(2) is not 1. Later cycles add np * loopcnt,
                    ' e.g. 1001 becomes 5001 with four workers and loopcnt 1000.
                    If iupd = 1 And 1 = j0 Then
                        If icycle > 1 Then
                            n1(1) = n1(1) + np * loopcnt
                        End If
                        aa2 = n1(1)
                        nnout(2) = aa2
                        If base_pp = 10 Then Modular_10_exp_Int_array(n1, ln1, n_pp, ln_pp, accum, iloop, iloop2, ierr) Else Modular_2_exp_Int_array(n1, ln1, n_pp, ln_pp, accum, iloop, iloop2, ierr)
                    ElseIf base_pp = 10 Then
                        aa2 = aa2 + 1
                        Mul_C_Int_array(accum, iloop, 10, accum, iloop)
                        If iloop >= ln_pp Then Mod_Simple_Int_array(accum, iloop, n_pp, ln_pp, accum, iloop)
                    Else
                        ' Base 2 step: the same doubling and single subtraction of n as worker 1
                        ' uses.
                        aa2 = aa2 + 1
                        carry = 0
                        For i = 1 To iloop
                            accum(i) = carry + accum(i) * 2
                            carry = 0
                            If accum(i) >= pow Then
                                accum(i) = accum(i) - pow
                                carry = 1
                            End If
                        Next i
                        If carry = 1 Then
                            iloop = iloop + 1
                            accum(iloop) = 1
                        End If

                        itest = 0
                        If iloop = ln_pp Then itest = Test_Int_Simple_array(accum, iloop, n_pp, ln_pp)

                        If itest > 0 Or iloop > ln_pp Then
                            For ix = 1 To iloop
                                If accum(ix) >= n_pp(ix) Then
                                    xna(ix) = accum(ix) - n_pp(ix)
                                Else
                                    accum(ix + 1) = accum(ix + 1) - 1
                                    xna(ix) = pow + accum(ix) - n_pp(ix)
                                End If
                                If xna(ix) > 0 Then
                                    h0 = ix
                                End If
                            Next ix
                            For ix = 1 To iloop
                                accum(ix) = xna(ix)
                            Next ix
                            iloop = h0
                        End If
                    End If

                    If iloop = lxval_pp Then
                        itest = Test_Int_Simple_array(accum, iloop, xval_pp, lxval_pp) 'update outputs
                        If iprint = 1 AndAlso ((aa2 > acalc - 3 And aa2 < acalc + 3) Or (j0 < 3) Or (j0 > loopcnt - 3)) Then
                            Array_Int_Asci(accum, iloop, accumst)
                        End If
                        ' Only an exact match leaves through page0. A stop request is not tested
                        ' in this loop.
                        If itest = 0 Then GoTo page0
                    End If


                    ' Another worker has matched. page1 skips setting prn_end, so the other
                    ' worker's number stays.
                    If prn_end > 0 Then GoTo page1
                    If j0 >= iOLC Then Exit Do
                Loop
            Next iupd
        Next icycle

' Reached on a match or when every cycle has run. prn_end becomes 2 only when itest is 0.
page0:
        If itest = 0 Then
            prn_end = 2
            If iprint = 1 Then
            End If
        End If

page1:
        nnout(2) = aa2
        ' Past the trace bound, only a traced run returns here; the slot always takes aa2.
        If aa2 = (acalc + 10) Then
            If iprint = 1 Then
                Return
            End If
        End If
        ' Slot 2 always receives this worker's last exponent. The caller reads it only when
        ' prn_end is 2.
        aa_pp2(1) = aa2
        laa_pp2 = 1
        If iprint = 1 Then
        End If
    End Sub

    ''' <summary>
    ''' Worker for slice 3. It follows Geta_mod2_PP_2 step for step, starts at astr(3), and writes
    ''' nnout(3), aa_pp3, laa_pp3 and prn_end = 3.
    ''' </summary>
    Sub Geta_mod2_PP_3()
        Dim i As Integer
        Dim aa2, j0, iOLC As Int64
        Dim accum(ardim) As Int64
        Dim xna(ardim) As Int64
        Dim n1(ardim) As Int64
        Dim iloop, iloop2, ln1, carry, lodd, itest, iprint, ierr As Integer
        Dim accumst, xnstr As String
        Dim icycle, iupd, ix As Integer
        Dim h0 As Integer

        iprint = 0
        If trace_pp = 1 Then iprint = 1
        accumst = ""
        xnstr = ""
        iloop2 = 0

        If iprint = 1 Then
            Array_Int_Asci(xval_pp, lxval_pp, xnstr)
        End If

        If iprint = 1 Then Print_Int_array("Geta_mod2_PP_3 Start " & Str(iloop2) & " xval ", xval_pp, lxval_pp)
        If iprint = 1 Then Print_Int_array("Geta_mod2_PP_3 Start " & Str(iloop2) & " n ", n_pp, ln_pp)

        accum(1) = 2
        iloop = 1
        lodd = xval_pp(1) Mod 2 '1 if odd number
        ' With equal slices of 1000 this is 2001, and later cycles start 4000 higher when np is 4.
        aa2 = astr(3)

        iOLC = Int(asize(3) / N_upd)

        If iprint = 1 Then
        End If
        n1(1) = aa2

        ln1 = 1
        ierr = 0
        ' Each cycle's first step adds the round width to n1 and reseeds accum from it in base_pp.
        For icycle = 1 To cnt2_max
            For iupd = 1 To N_upd
                nnout(3) = aa2
                j0 = 0
                Do
                    j0 = j0 + 1
                    If iupd = 1 And 1 = j0 Then
                        If icycle > 1 Then
                            n1(1) = n1(1) + np * loopcnt
                        End If
                        aa2 = n1(1)
                        nnout(3) = aa2
                        If base_pp = 10 Then Modular_10_exp_Int_array(n1, ln1, n_pp, ln_pp, accum, iloop, iloop2, ierr) Else Modular_2_exp_Int_array(n1, ln1, n_pp, ln_pp, accum, iloop, iloop2, ierr)
                    ElseIf base_pp = 10 Then
                        aa2 = aa2 + 1
                        Mul_C_Int_array(accum, iloop, 10, accum, iloop)
                        If iloop >= ln_pp Then Mod_Simple_Int_array(accum, iloop, n_pp, ln_pp, accum, iloop)
                    Else
                        aa2 = aa2 + 1
                        carry = 0
                        For i = 1 To iloop
                            accum(i) = carry + accum(i) * 2
                            carry = 0
                            If accum(i) >= pow Then
                                accum(i) = accum(i) - pow
                                carry = 1
                            End If
                        Next i
                        If carry = 1 Then
                            iloop = iloop + 1
                            accum(iloop) = 1
                        End If

                        itest = 0
                        If iloop = ln_pp Then itest = Test_Int_Simple_array(accum, iloop, n_pp, ln_pp)

                        If itest > 0 Or iloop > ln_pp Then
                            For ix = 1 To iloop
                                If accum(ix) >= n_pp(ix) Then
                                    xna(ix) = accum(ix) - n_pp(ix)
                                Else
                                    accum(ix + 1) = accum(ix + 1) - 1
                                    xna(ix) = pow + accum(ix) - n_pp(ix)
                                End If
                                If xna(ix) > 0 Then
                                    h0 = ix
                                End If
                            Next ix
                            For ix = 1 To iloop
                                accum(ix) = xna(ix)
                            Next ix
                            iloop = h0
                        End If
                    End If

                    If iloop = lxval_pp Then
                        itest = Test_Int_Simple_array(accum, iloop, xval_pp, lxval_pp) 'update outputs
                        If iprint = 1 AndAlso ((aa2 > acalc - 3 And aa2 < acalc + 3) Or (j0 < 3) Or (j0 > loopcnt - 3)) Then
                            Array_Int_Asci(accum, iloop, accumst)
                        End If
                        If itest = 0 Then GoTo page0
                    End If


                    ' Polling prn_end after every step lets this worker stop soon after another
                    ' worker's match.
                    If prn_end > 0 Then GoTo page1
                    If j0 >= iOLC Then Exit Do
                Loop
            Next iupd
        Next icycle

page0:
        If itest = 0 Then
            ' Marks worker 3 as the finder. The slice-1 routine then reads aa_pp3.
            prn_end = 3
            If iprint = 1 Then
            End If
        End If

page1:
        nnout(3) = aa2
        ' Past the trace bound, only a traced run returns here; the slot always takes aa2.
        If aa2 > (acalc + 10) Then
            If iprint = 1 Then
                Return
            End If
        End If
        aa_pp3(1) = aa2
        laa_pp3 = 1
        If iprint = 1 Then
        End If
    End Sub

    ''' <summary>
    ''' Worker for slice 4. It follows Geta_mod2_PP_2 step for step, starts at astr(4), and writes
    ''' nnout(4), aa_pp4, laa_pp4 and prn_end = 4.
    ''' </summary>
    Sub Geta_mod2_PP_4()
        Dim i As Integer
        Dim aa2, j0, iOLC As Int64
        Dim accum(ardim) As Int64
        Dim xna(ardim) As Int64
        Dim n1(ardim) As Int64
        Dim iloop, iloop2, ln1, carry, lodd, itest, iprint, ierr As Integer
        Dim accumst, xnstr As String
        Dim icycle, iupd, ix As Integer
        Dim h0 As Integer

        iprint = 0
        If trace_pp = 1 Then iprint = 1
        accumst = ""
        xnstr = ""
        iloop2 = 0

        If iprint = 1 Then
            Array_Int_Asci(xval_pp, lxval_pp, xnstr)
        End If

        If iprint = 1 Then Print_Int_array("Geta_mod2_PP_4 Start " & Str(iloop2) & " xval ", xval_pp, lxval_pp)
        If iprint = 1 Then Print_Int_array("Geta_mod2_PP_4 Start " & Str(iloop2) & " n ", n_pp, ln_pp)

        accum(1) = 2
        iloop = 1
        lodd = xval_pp(1) Mod 2 '1 if odd number
        ' With equal slices of 1000 this is 3001, the last slice before the next round begins.
        aa2 = astr(4)

        iOLC = Int(asize(4) / N_upd)

        If iprint = 1 Then
        End If
        n1(1) = aa2

        ln1 = 1
        ierr = 0
        For icycle = 1 To cnt2_max
            For iupd = 1 To N_upd
                nnout(4) = aa2
                j0 = 0
                Do
                    j0 = j0 + 1
                    If iupd = 1 And 1 = j0 Then
                        If icycle > 1 Then
                            n1(1) = n1(1) + np * loopcnt
                        End If
                        aa2 = n1(1)
                        nnout(4) = aa2
                        If base_pp = 10 Then Modular_10_exp_Int_array(n1, ln1, n_pp, ln_pp, accum, iloop, iloop2, ierr) Else Modular_2_exp_Int_array(n1, ln1, n_pp, ln_pp, accum, iloop, iloop2, ierr)
                    ElseIf base_pp = 10 Then
                        aa2 = aa2 + 1
                        Mul_C_Int_array(accum, iloop, 10, accum, iloop)
                        If iloop >= ln_pp Then Mod_Simple_Int_array(accum, iloop, n_pp, ln_pp, accum, iloop)
                    Else
                        aa2 = aa2 + 1
                        carry = 0
                        For i = 1 To iloop
                            accum(i) = carry + accum(i) * 2
                            carry = 0
                            If accum(i) >= pow Then
                                accum(i) = accum(i) - pow
                                carry = 1
                            End If
                        Next i
                        If carry = 1 Then
                            iloop = iloop + 1
                            accum(iloop) = 1
                        End If

                        itest = 0
                        If iloop = ln_pp Then itest = Test_Int_Simple_array(accum, iloop, n_pp, ln_pp)

                        If itest > 0 Or iloop > ln_pp Then
                            For ix = 1 To iloop
                                If accum(ix) >= n_pp(ix) Then
                                    xna(ix) = accum(ix) - n_pp(ix)
                                Else
                                    accum(ix + 1) = accum(ix + 1) - 1
                                    xna(ix) = pow + accum(ix) - n_pp(ix)
                                End If
                                If xna(ix) > 0 Then
                                    h0 = ix
                                End If
                            Next ix
                            For ix = 1 To iloop
                                accum(ix) = xna(ix)
                            Next ix
                            iloop = h0
                        End If
                    End If

                    If iloop = lxval_pp Then
                        itest = Test_Int_Simple_array(accum, iloop, xval_pp, lxval_pp) 'update outputs
                        If iprint = 1 AndAlso ((aa2 > acalc - 3 And aa2 < acalc + 3) Or (j0 < 3) Or (j0 > loopcnt - 3)) Then
                            Array_Int_Asci(accum, iloop, accumst)
                        End If
                        ' On a match, page0 sets prn_end to 4 before the slot is filled at page1.
                        If itest = 0 Then GoTo page0
                    End If


                    If prn_end > 0 Then GoTo page1
                    If j0 >= iOLC Then Exit Do
                Loop
            Next iupd
        Next icycle

page0:
        If itest = 0 Then
            prn_end = 4
            If iprint = 1 Then
            End If
        End If

page1:
        nnout(4) = aa2
        ' Past the trace bound, only a traced run returns here; the slot always takes aa2.
        If aa2 > (acalc + 10) Then
            If iprint = 1 Then
                Return
            End If
        End If
        ' As in the other workers, the slot receives aa2 even without a match.
        aa_pp4(1) = aa2
        laa_pp4 = 1

        Exit Sub
    End Sub

    ''' <summary>
    ''' Starts background workers when more are requested than are running. Slots 2, 3 and 4 go to
    ''' Form3's BackgroundWorker1, 2 and 3, each passed its slot number. Slot 1 only records npl,
    ''' since it runs on the caller's thread. A request at or below np starts nothing and only sets
    ''' np.
    ''' </summary>
    Private Sub Assign(npreq As Object)
        Dim ibk As Integer
        ibk = 1
        If (ibk = 1) Then 'inhibit
        End If

        ' npreq is an Object, so this comparison and the loop bounds are resolved at run time.
        If (npreq > np) Then
            Dim lbk As Object
            For lbk = 1 To npreq
                ' np is raised before any worker starts, so a started worker already sees the full
                ' count in its cycle stride.
                np = npreq
                System.Windows.Forms.Application.DoEvents()
                Select Case lbk
                    Case 1
                        npl(lbk) = npreq
                        If (ibk = 1) Then 'inhibit
                        End If

                    Case 2
                        npl(lbk) = npreq
                        ' RunWorkerAsync throws InvalidOperationException if this worker is still
                        ' busy from an earlier run.
                        Form3.BackgroundWorker1.RunWorkerAsync(lbk)
                        If (ibk = 1) Then 'inhibit
                        End If

                    Case 3
                        npl(lbk) = npreq
                        Form3.BackgroundWorker2.RunWorkerAsync(lbk)
                        If (ibk = 1) Then 'inhibit
                        End If

                    Case 4
                        npl(lbk) = npreq
                        Form3.BackgroundWorker3.RunWorkerAsync(lbk)
                        If (ibk = 1) Then 'inhibit
                        End If
                End Select
                System.Windows.Forms.Application.DoEvents()
            Next lbk
        End If
        np = npreq

        If (ibk = 1) Then 'inhibit
        End If


    End Sub
    ''' <summary>
    ''' Lowers the worker count. When fewer workers are requested than are running, every running
    ''' slot's state1 is set to CancelSt; np then takes the request in either case.
    ''' </summary>
    Sub Cancel(npreq As Object)
        Dim ibk As Integer
        ibk = 0
        If (ibk = 1) Then 'inhibit
        End If

        If npreq < np Then
            Dim lbk As Integer
            For lbk = 1 To np
                System.Windows.Forms.Application.DoEvents()
                Select Case lbk

                    Case 1
                        state1(lbk) = CancelSt
                        If ibk = 1 Then
                        End If
                    Case 2
                        state1(lbk) = CancelSt
                        If ibk = 1 Then
                        End If
                    Case 3
                        state1(lbk) = CancelSt
                        If ibk = 1 Then
                        End If
                    Case 4
                        state1(lbk) = CancelSt
                        If ibk = 1 Then
                        End If
                End Select
            Next lbk
        End If

        ' Worker 1 ends in state2 and its state1 is cleared last, which replaces the CancelSt
        ' written to slot 1 above.
        np = npreq
        state2(1) = Endst
        state1(1) = 0

    End Sub
End Module
