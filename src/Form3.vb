''' <summary>
''' Runs three polling loops on background threads, one each for slots 2, 3 and 4 of the shared
''' arrays state1 and state2, plus a display of that shared state. A caller requests work by writing
''' StartSt into state1 for a slot. The loop for that slot marks state2 ActiveSt, clears the
''' request, runs its Geta_mod2_PP routine and marks FinishedSt. Writing CancelSt ends the loop with
''' state2 set to Endst. The slots share np, and each worker overwrites np with its own npl entry.
''' </summary>
Public Class Form3
    Private Const npmax As Integer = 4
    ''' <summary>
    ''' state1 holds requests (StartSt, CancelSt) and state2 holds progress (ActiveSt, FinishedSt,
    ''' Endst).
    ''' </summary>
    Public Const StartSt As Integer = 1
    Public Const ActiveSt As Integer = 2
    Public Const FinishedSt As Integer = 3
    Public Const CancelSt As Integer = 4
    Public Const Endst As Integer = 5
    Public trace As Integer

    Private Sub MonitorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorButton.Click
        Monitor()
    End Sub
    ''' <summary>
    ''' Shows slots 1 to 4 of state1, state2 and nnout, plus the cycle counters and np, so the
    ''' caller can watch the workers.
    ''' </summary>
    Public Sub Monitor()
        TBstate1.Text = Str(state1(1))
        TBstate2.Text = Str(state1(2))
        TBstate3.Text = Str(state1(3))
        TBstate4.Text = Str(state1(4))

        TBstate12.Text = Str(state2(1))
        TBstate22.Text = Str(state2(2))
        TBstate32.Text = Str(state2(3))
        TBstate42.Text = Str(state2(4))

        TBx1.Text = nnout(1)
        TBx2.Text = nnout(2)
        TBx3.Text = nnout(3)
        TBx4.Text = nnout(4)

        Tupdcycle.Text = Str(updcycle)
        TN_Upd.Text = Str(upd_p1)
        Tprn_end.Text = Str(prn_end)

        Tnp.Text = Str(np)
    End Sub
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim tr As Integer = 0
        If trace_pp = 1 Then tr = 1
        ' Resetting the slot before polling keeps a FinishedSt or Endst left from an earlier run
        ' from looking like progress in this run.
        state2(2) = 0
        If tr = 1 Then
        End If
        Do

            If state1(2) = StartSt Then
                state2(2) = ActiveSt
                ' The request is cleared only after ActiveSt is set, so the caller never sees the
                ' slot as idle. A StartSt written during the run starts one more run, and a
                ' CancelSt written during the run is caught by the loop test once the run
                ' finishes.
                state1(2) = 0
                If tr = 1 Then
                End If
                ' np is shared between the workers, so it is switched to this slot's npl value
                ' before each run.
                If np <> npl(2) Then
                    np = npl(2)
                End If
                Geta_mod2_PP_2()
                state2(2) = FinishedSt
            Else
                ' Sleeping for 1 ms between checks stops the idle loop from using a whole core.
                System.Threading.Thread.Sleep(1)
            End If
        Loop Until state1(2) = CancelSt
        ' Endst marks that the loop has exited. Clearing state1 drops the CancelSt, so a later
        ' start of this worker does not stop at once.
        state2(2) = Endst
        state1(2) = 0
    End Sub

    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        Dim tr As Integer = 0
        If trace_pp = 1 Then tr = 1
        state2(3) = 0
        If tr = 1 Then
        End If
        Do
            If state1(3) = StartSt Then
                state2(3) = ActiveSt
                state1(3) = 0
                If tr = 1 Then
                End If
                If np <> npl(3) Then
                    np = npl(3)
                End If
                Geta_mod2_PP_3()
                state2(3) = FinishedSt
            Else
                System.Threading.Thread.Sleep(1)
            End If

        Loop Until state1(3) = CancelSt
        state2(3) = Endst
        state1(3) = 0
    End Sub

    Private Sub BackgroundWorker3_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker3.DoWork
        Dim tr As Integer = 0
        If trace_pp = 1 Then tr = 1
        state2(4) = 0
        If tr = 1 Then
        End If
        ' Unlike the other two workers, this one sets np only once, before its loop, and not again
        ' before each run.
        If np <> npl(4) Then
            np = npl(4)
        End If
        Do
            If state1(4) = StartSt Then
                state2(4) = ActiveSt
                state1(4) = 0
                If tr = 1 Then
                End If
                Geta_mod2_PP_4()

                state2(4) = FinishedSt
            Else
                System.Threading.Thread.Sleep(1)
            End If

        Loop Until state1(4) = CancelSt
        state2(4) = Endst
        state1(4) = 0

    End Sub

    Private Sub TBx3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBx3.TextChanged

    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click

    End Sub

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
