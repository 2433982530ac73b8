' Runs repeated Euclidean division passes over multi-limb numbers held in 1-based arrays with
' explicit lengths, timing each step with DateAndTime.Timer, and computes modular powers by
' repeated squaring. Each GCD routine copies its inputs into working arrays and swaps them when
' the comparison helper returns a positive value. It then alternates a timed Div pass with a timed
' Mul/Sub pass that builds the next divisor into vg. The two GCD routines follow the same path,
' one on Object arrays and one on Int64 arrays, share the repeat count read from GCD_array_test2,
' and report through ByRef lengths and the ierr status.
Partial Module Module1

    ''' <summary>
    ''' The loops write only A_loop and B_loop, never a1 or b1. On a zero divisor the dividend is
    ''' returned in res with its length in lres. lc counts completed division passes, and ierr ends
    ''' as 99 after the first counted pass or 1 after more than 1000 passes.
    ''' </summary>
    Sub GCD_array_Tests(ByVal a1(), ByVal la1, ByVal b1(), ByVal lb1, ByVal res(), ByRef lres, ByRef lc, ByRef ierr)
        Dim a, b As Object
        Dim txt As String
        Dim N As Object
        ' Working copies sized by the shared ardim, so la1, lb1 and every intermediate length must
        ' stay within ardim.
        Dim A_loop(ardim), B_loop(ardim) As Object
        Dim u, v As Object
        Dim i, k As Integer
        Dim x As Object
        Dim l, dgp, gp, tmp_zero As Object
        Dim lquo, lrem As Integer
        Dim g, sv As Object
        Dim tmp_re() As Object
        Dim quo() As Object
        Dim kmax As Integer
        Dim kloop As Object


        Dim vg(ardim) As Object
        Dim wg(ardim) As Object

        ReDim tmp_re(ardim)
        ReDim quo(ardim)

        txt = ""
        Dim stop_time, start_time

        Dim mod_loop_max As Integer
        kloop = 0
        ' GCD_array_test2 sets how many times the whole test repeats; zero is raised to one so at
        ' least one repetition runs.
        mod_loop_max = GCD_array_test2

        If mod_loop_max = 0 Then
            mod_loop_max = 1
        End If


        '================================
        For km = 1 To mod_loop_max
            i = 1


            ' Status and pass count are reset for each repetition, but kloop was zeroed only once
            ' above, so it keeps counting across repetitions.
            ierr = 0
            lc = 0
            'I = 1   standard divide test    I = 2 alternative divide test

            If i = 1 Then


                For x = 1 To la1
                    A_loop(x) = a1(x)
                Next

                For x = 1 To lb1
                    B_loop(x) = b1(x)
                Next


                dgp = la1
                gp = lb1


                ' A positive result makes the arrays trade limbs 1 to gp and trade lengths, so the
                ' division below uses the other operand as dividend.
                g = Test_array(B_loop, gp, A_loop, dgp)


                If g > 0 Then

                    For x = 1 To gp
                        sv = A_loop(x)

                        A_loop(x) = B_loop(x)
                        B_loop(x) = sv
                    Next x

                    sv = dgp
                    dgp = gp
                    gp = sv


                End If




                Do

                    kloop = kloop + 1


                    ' Timer returns seconds since midnight as a Double, so the time for the 10000
                    ' repetitions below is scaled back to milliseconds per repetition.
                    start_time = DateAndTime.Timer

                    For k = 1 To 10000
                        Array_Asci(A_loop, dgp, txt)

                        Array_Asci(B_loop, gp, txt)

                        ' A zero first limb of B_loop is the stop test: A_loop is copied to res
                        ' with dgp as its length, and the jump skips the rest of this repetition.
                        If B_loop(1) = 0 Then

                            For x = 1 To dgp
                                res(x) = A_loop(x)
                            Next

                            lres = dgp
                            GoTo next_km

                        Else


                            ' Div_array fills quo (length lquo) and tmp_re (length lrem); only quo
                            ' is used later, and the next divisor comes from the Mul/Sub pass
                            ' below.
                            Div_array(A_loop, dgp, B_loop, gp, quo, lquo, tmp_re, lrem)

                            Array_Asci(quo, lquo, txt)

                            Array_Asci(tmp_re, lrem, txt)

                        End If

                    Next


                    stop_time = DateAndTime.Timer
                    ' Example: 0.5 s elapsed gives 0.5 * 1000 / 10000 = 0.05 ms per repetition.
                    u = ((stop_time - start_time) * 1000) / 10000


                    lc = lc + 1

                    ' l and tmp_zero receive the output lengths of Mul_array and Sub_array and
                    ' start at zero for this pass.
                    l = 0
                    tmp_zero = 0



                    start_time = DateAndTime.Timer


                    For k = 1 To 10000

                        ' Mul_array combines quo with B_loop into wg, and Sub_array combines
                        ' A_loop with wg into vg, which becomes the next divisor.
                        Mul_array(quo, lquo, B_loop, gp, wg, l)
                        Sub_array(A_loop, dgp, wg, l, vg, tmp_zero)


                        Array_Asci(vg, tmp_zero, txt)

                    Next

                    stop_time = DateAndTime.Timer
                    v = ((stop_time - start_time) * 1000) / 10000

                    ' kloop is incremented before this test and zeroed only once, so the routine
                    ' returns with ierr = 99 at the first pass reaching here, unless an earlier
                    ' repetition already raised kloop.
                    If kloop = 1 Then

                        ierr = 99
                        Exit Sub
                    End If

                    ' Shifts the pair: the old divisor becomes the dividend and vg becomes the new
                    ' divisor; vg's copied limbs are zeroed afterwards.
                    For x = 1 To gp
                        A_loop(x) = B_loop(x)


                    Next

                    dgp = gp

                    For x = 1 To tmp_zero
                        B_loop(x) = vg(x)
                        vg(x) = 0
                    Next

                    gp = tmp_zero


                Loop Until lc > 1000


                ' Reached only when more than 1000 division passes complete without a zero
                ' divisor.
                ierr = 1
                Exit Sub

            Else
                'I = 2    old standard divide test
                a = a1
                b = b1
                N = 1
                kmax = 0
                Do


                    N = N + 1
                    u = a / N
                    If Int(u) * N = a Then
                        v = b / N
                        If Int(v) * N = b Then kmax = N
                        v = b / u
                        If Int(v) * u = b Then kmax = u
                    End If ' is N a divisor of a,b

                    If N > 1000 Then 'something is wrong
                        ierr = 2
                        Exit Sub

                    End If

                Loop Until kmax > 0 Or (N * N > a And N * N > b)

            End If

next_km:
        Next


    End Sub


    ''' <summary>
    ''' Same steps as GCD_array_Tests, using Int64 digit arrays.
    ''' </summary>
    Sub GCD_Int_array_Tests(ByVal a1() As Int64, ByVal la1 As Integer, ByVal b1() As Int64, ByVal lb1 As Integer, ByVal res() As Int64, ByRef lres As Integer, ByRef lc As Integer, ByRef ierr As Integer)
        Dim a, b As Object
        Dim txt As String
        Dim N As Object
        Dim A_loop(ardim), B_loop(ardim) As Int64
        Dim u, v As Object
        Dim i, k As Integer
        Dim x As Object
        Dim l, dgp, gp, tmp_zero As Object
        Dim lquo, lrem As Integer
        Dim g, sv As Object
        Dim tmp_re() As Int64
        Dim quo() As Int64
        Dim kmax As Integer
        Dim kloop As Object


        Dim vg(ardim) As Int64
        Dim wg(ardim) As Int64

        ReDim tmp_re(ardim)
        ReDim quo(ardim)

        txt = ""
        Dim start_time
        Dim stop_time

        Dim mod_loop_max As Integer
        kloop = 0
        mod_loop_max = GCD_array_test2

        If mod_loop_max = 0 Then
            mod_loop_max = 1
        End If

        '================================
        For km = 1 To mod_loop_max
            i = 1
            ierr = 0
            lc = 0

            If i = 1 Then


                For k = 1 To la1
                    A_loop(k) = a1(k)
                Next

                For k = 1 To lb1
                    B_loop(k) = b1(k)
                Next

                dgp = la1
                gp = lb1

                ' Same ordering step as the Object version, using Test_Int_array on the Int64
                ' copies.
                g = Test_Int_array(B_loop, gp, A_loop, dgp)

                If g > 0 Then

                    For x = 1 To gp
                        sv = A_loop(x)

                        A_loop(x) = B_loop(x)
                        B_loop(x) = sv
                    Next x

                    sv = dgp
                    dgp = gp
                    gp = sv

                End If

                Do

                    kloop = kloop + 1


                    start_time = DateAndTime.Timer

                    For k = 1 To 10000
                        Array_Int_Asci(A_loop, dgp, txt)

                        Array_Int_Asci(B_loop, gp, txt)


                        ' Same stop test: a zero first limb returns A_loop and its length dgp
                        ' through res and lres.
                        If B_loop(1) = 0 Then

                            For x = 1 To dgp
                                res(x) = A_loop(x)
                            Next

                            lres = dgp
                            GoTo next_km

                        Else


                            Div_int_array(A_loop, dgp, B_loop, gp, quo, lquo, tmp_re, lrem)

                            Array_Int_Asci(quo, lquo, txt)

                            Array_Int_Asci(tmp_re, lrem, txt)
                        End If

                    Next

                    stop_time = DateAndTime.Timer
                    ' Milliseconds per repetition, computed exactly as in the Object version.
                    u = ((stop_time - start_time) * 1000) / 10000

                    lc += 1

                    l = 0


                    start_time = DateAndTime.Timer

                    For k = 1 To 10000
                        Mul_Int_array(quo, lquo, B_loop, gp, wg, l)
                        ' Reset before every Sub_Int_array call here, whereas the Object version
                        ' resets it once per pass.
                        tmp_zero = 0
                        Sub_Int_array(A_loop, dgp, wg, l, vg, tmp_zero)

                        Array_Int_Asci(vg, tmp_zero, txt)
                    Next

                    stop_time = DateAndTime.Timer
                    v = ((stop_time - start_time) * 1000) / 10000

                    ' kloop spans all repetitions here too, so the first completed pass returns
                    ' ierr = 99.
                    If kloop = 1 Then
                        ierr = 99
                        Exit Sub
                    End If

                    For x = 1 To gp
                        A_loop(x) = B_loop(x)
                    Next

                    dgp = gp
                    tmp_zero = gp
                    For x = 1 To tmp_zero
                        B_loop(x) = vg(x)
                        vg(x) = 0
                    Next

                    gp = tmp_zero


                Loop Until lc > 1000

                ' ierr = 1 only after more than 1000 passes without a zero divisor.
                ierr = 1
                Exit Sub

            Else
                'I = 2    old standard divide test
                a = a1
                b = b1
                N = 1
                kmax = 0
                Do


                    N = N + 1
                    u = a / N
                    If Int(u) * N = a Then
                        v = b / N
                        If Int(v) * N = b Then kmax = N
                        v = b / u
                        If Int(v) * u = b Then kmax = u
                    End If ' is N a divisor of a,b

                    If N > 1000 Then 'something is wrong
                        ierr = 2
                        Exit Sub

                    End If

                Loop Until kmax > 0 Or (N * N > a And N * N > b)

            End If

next_km:
        Next


    End Sub


    ''' <summary>
    ''' Right-to-left square-and-multiply: each pass consumes the lowest bit of PP, multiplies
    ''' result by the current square when that bit is 1, then squares test; lc ends as the number of
    ''' passes.
    ''' </summary>
    Sub modular_pow(ByVal x, ByVal a, ByVal n, ByRef result, ByRef lc, ByRef ierr)

        'Calculates x raised to the power of a in arbitrary modulus
        'Assumes n > 0 and a >= 0
        'Input: x, a (>= 0), n (> 0)
        'Output: result = (x ^ a) mod n

        result = 1
        Dim test, PP, remainder
        PP = a 'The remaining power
        test = x 'Successive squares of x
        ierr = 0
        lc = 0
        ' The test sits at the loop's end, so a = 0 still runs one pass: remainder 0, PP stays 0,
        ' result stays 1 and lc = 1.
        Do

            ' PP mod 2 via Int. Example a = 5: PP after each pass is 2, 1, 0; result becomes x,
            ' stays x, then x * x^4 = x^5, and lc = 3.
            remainder = PP - 2 * Int(PP / 2)

            If remainder = 1 Then ' Multiply in the next square:
                result = MODDP(result, test, n, ierr)
                ' Removing the 1 bit first makes the halving below exact.
                PP = PP - 1
            End If ' rem = 1 times the next square x^2, x^4, x^8, x^16, ...
            PP = PP / 2 ' Halve the power
            ' Squaring runs on every pass, including the last, so a run of k passes makes k
            ' squaring calls.
            test = MODDP(test, test, n, ierr)

            lc = lc + 1


        Loop While PP <> 0
    End Sub

End Module
