''' <summary>
''' Each job of shared/jobs.md through Form1 and Form3 as the program joins them: the default
''' instances that Module1 and Module2 use, Form1 shown, inputs typed, Start clicked.
''' </summary>
Public Class JobTests

    ''' <summary>Form1 shown (its Load sets digl and pow), with the given inputs typed in.</summary>
    Friend Shared Function Started(Optional pm1 As String = "1000", Optional pm2 As String = "2000",
                                   Optional prime As String = "1", Optional base As String = "2",
                                   Optional nproc As String = "1", Optional upd As String = "10",
                                   Optional loops As String = "1000") As Form1
        Dim f As Form1 = Global.WindowsApplication1.My.MyProject.Forms.Form1
        f.Show()
        f.Tpm1.Text = pm1
        f.Tpm2.Text = pm2
        f.Ttestpriem.Text = prime
        f.Tx.Text = base
        f.TNproc.Text = nproc
        f.TN_upd.Text = upd
        f.Tloopcnt.Text = loops
        Return f
    End Function

    <Fact>
    Public Sub Base2OneProcessFindsTheFactors()
        Dim f As Form1 = Started()
        f.ButtonStart.PerformClick()
        Assert.Equal("2021027", f.Tnn.Text)
        Assert.Equal("2003", f.Tp.Text)
        Assert.Equal("1009", f.Tq.Text)
    End Sub
End Class
