Module Module1

    Public pow As Int64
    Public frontback_test, iError

    Sub Div_int_array(ByVal in1() As Int64, ByVal lin1 As Integer, _
                      ByVal div1() As Int64, ByVal ldiv1 As Integer, _
                    ByVal quot() As Int64, ByRef lquot As Integer, _
                    ByVal rest() As Int64, ByRef lrest As Integer)
        '-------------------------------------------------------------------
        '   program to find the quotient and remainder of integer devision
        '   by integer-by-integer with order pow  in  integer-by-integer
        '-------------------------------------------------------------------
        '   INPUT
        '       in1(lin1); div1(ldiv1); last term
        '   OUTPUT
        '       quot(lquot): div1n
        '       rest(lrest)
        '------------------------------------------------------------------
        Dim outr(ardim) As Int64   'remainder
        Dim outq(ardim) As Int64   'quotent
        Dim outs(ardim) As Int64   'temp for remender
        Dim lout, lline, lprod As Integer
        Dim sign, ledet, lsig As Integer
        Dim div2, in2 As Int64
        Dim Ln_left As String
        Dim k1 As Integer
        Dim r1, r2, xq
        Dim xa As Object
        Dim printf As Integer

        printf = 0
        Ln_left = ""
        k1 = 0
        lprod = 0
        sign = 1
        '--------------------------------------------------------------------
        If printf = 1 Then
            Array_Int_Asci(in1, lin1, Ln_left)
            Array_Int_Asci(div1, ldiv1, Ln_left)
        End If
        ' The sign lives in the top group of each number, so both top groups are made positive
        ' here and restored from in2 and div2 after the division.
        in2 = in1(lin1)
        div2 = div1(ldiv1)
        If in2 < 0 Then
            in1(lin1) = -in1(lin1)
            sign = -1
        End If
        If div2 < 0 Then
            div1(ldiv1) = -div1(ldiv1)
            sign = -sign
        End If
        '-------------------------------------------------------
        For k = 0 To lin1
            outs(k) = in1(k)
        Next k
        lline = lin1
        lout = lin1 - ldiv1
        ledet = lout
        If frontback_test = 1 Then
            If div1(1) > pow Then
                Print_Int_array("Div_Int_array Err" + Str(k1) + " div1 ", _
                             div1, ldiv1)
                in1(lin1) = in2
                div1(ldiv1) = div2
                Exit Sub
            End If
        End If
        '--------------------------------------------------------
        If lin1 < ldiv1 Then
            For k = 1 To lin1
                rest(k) = in1(k)
            Next k
            lrest = lin1
            outr(1) = 0
            lout = 1
            '-------------------------------------------------------
        Else
            If ldiv1 = 1 Then
                r1 = div1(ldiv1)
            Else
                ' The top three divisor groups are folded into one floating value to estimate each
                ' quotient group. With pow = 1000 and groups 2, 500, 3 from the top, r1 =
                ' 2,500,003.
                r1 = div1(ldiv1) * pow ^ (ldiv1 - 1) _
                   + div1(ldiv1 - 1) * pow ^ (ldiv1 - 2) _
                   + div1(ldiv1 - 2) * pow ^ (ldiv1 - 3)
            End If
            Do
                k1 = k1 + 1
                ' A negative remainder has its sign on the top group only, so the lower groups take
                ' that sign too.
                If lline = 1 Then
                    r2 = outs(lline)
                Else
                    r2 = outs(lline) * pow ^ (lline - 1) _
                       + Math.Sign(outs(lline)) * outs(lline - 1) * pow ^ (lline - 2) _
                       + Math.Sign(outs(lline)) * outs(lline - 2) * pow ^ (lline - 3)
                End If
                ' The ratio of the leading parts, scaled down by pow^(ledet-1), estimates the
                ' quotient group at position ledet.
                xa = r2 / r1
                If xa < 0 Then
                    lsig = -1
                Else
                    lsig = 1
                    iError = 201
                End If
                If xa = 0 Then
                    Exit Do
                End If
                xa = Math.Abs(xa)
                '---------------------------------------
                xq = xa / pow ^ (ledet - 1)
                ' Only on the first pass can the estimate land one group too high or too low, so
                ' the quotient length is moved there.
                If k1 = 1 Then
                    If xq >= pow Then
                        xq = xq / pow
                        ledet = ledet + 1
                        lout = ledet
                    End If
                    If ledet > 1 And xq < 1 Then
                        xq = xq * pow
                        ledet = ledet - 1
                        lout = ledet
                    End If
                End If
                ' This small offset stops Int cutting a lowest-group value like 2.99999 down to 2.
                If ledet = 1 Then
                    xq = xq + 0.0001
                End If
                If printf = 1 Then
                End If
                If printf = 1 Then
                End If
                ' A negative ratio means the remainder overshot, and that pass takes its estimate off
                ' the quotient group, which may go below zero until the carry after the loop.
                If lsig = 1 Then
                    outr(ledet) = outr(ledet) + Int(xq)
                Else
                    outr(ledet) = outr(ledet) - Int(xq)
                End If
                If printf = 1 Then
                    Array_Int_Asci(outr, lout, Ln_left)
                End If
                Mul_Int_array(div1, ldiv1, outr, lout, outq, lprod)
                If printf = 1 Then
                    Array_Int_Asci(in1, lin1, Ln_left)
                    Array_Int_Asci(outq, lprod, Ln_left)
                End If
                ' The remainder is always rebuilt as dividend minus divisor times the whole
                ' quotient so far, so each pass corrects the last estimate.
                Sub_Int_array(in1, lin1, outq, lprod, outs, lline)
                If printf = 1 Then
                    Array_Int_Asci(outs, lline, Ln_left)
                End If
                ledet = ledet - 1
            Loop Until Math.Abs(xa) < 1 Or ledet = 0
            ' An estimate that overshot on the last pass leaves the remainder negative, with no
            ' pass left to take it back: the quotient is lowered by one until the remainder is
            ' no longer negative. Then groups below zero or at pow carry into the next group.
            Do While outs(lline) < 0
                outr(1) = outr(1) - 1
                Add_Int_array(outs, lline, div1, ldiv1, outs, lline)
            Loop
            For k = 1 To lout - 1
                xq = Int(outr(k) / pow)
                outr(k) = outr(k) - xq * pow
                outr(k + 1) = outr(k + 1) + xq
            Next k
            If lout > 1 And outr(lout) = 0 Then lout = lout - 1
        End If
        in1(lin1) = in2
        div1(ldiv1) = div2
        '-----------------------------------------------------

        For k = 0 To lout
            quot(k) = outr(k)
        Next k
        lquot = lout
        For k = 0 To lline
            rest(k) = outs(k)
        Next k
        lrest = lline
        ' The quotient takes the combined sign in its top group and the remainder the dividend's,
        ' so that quot * div1 + rest = in1.
        quot(lquot) = quot(lquot) * sign
        If in2 < 0 Then rest(lrest) = -rest(lrest)
        If printf = 1 Then
            Print_Int_array("Div_Int_array " + Str(lout) + " out1 ", _
                         outr, lout)
        End If
        If printf = 1 Then
            Print_Int_array("Div_Int_array " + Str(lrest) + " rest ", _
                         rest, lrest)
        End If
        '-------------------------------------------------------------


    End Sub



End Module
