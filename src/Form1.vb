Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every limb routine reads digl and pow: limbs of 4 decimal digits, base 10000.
        digl = 4
        pow = 10 ^ digl
    End Sub

    Private Sub ButtonStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStart.Click
        stopreq = 0
        ButtonEnd.Text = "Stop"
        Main_Int()
    End Sub

    ''' <summary>
    ''' During a run ("Stop") it asks the search to stop; at rest ("End") it ends the program.
    ''' </summary>
    Private Sub ButtonEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnd.Click
        If ButtonEnd.Text = "Stop" Then
            stopreq = 1
        Else
            End
        End If
    End Sub
End Class
