''' <summary>
''' Each job of shared/jobs.md through Form1 and Form3 as the program joins them: the default
''' instances that Module1 and Module2 use, Form1 shown, inputs typed, Start clicked.
''' </summary>
Public Class JobTests

    Friend Shared ReadOnly Property Monitor As Form3
        Get
            Return Global.WindowsApplication1.My.MyProject.Forms.Form3
        End Get
    End Property

    ''' <summary>Form1 shown (its Load sets digl and pow), with the given inputs typed in.</summary>
    Friend Shared Function Started(Optional pm1 As String = "1000", Optional pm2 As String = "2000",
                                   Optional prime As String = "1", Optional base As String = "2",
                                   Optional nproc As String = "1", Optional upd As String = "10",
                                   Optional loops As String = "1000") As Form1
        Dim f As Form1 = Global.WindowsApplication1.My.MyProject.Forms.Form1
        f.Show()
        ' A worker ends with the run, but is free again only once its completion has run in the
        ' context that RunWorkerAsync found. A plain one, set once both forms are made (a control
        ' made later puts WinForms' own back), runs it on the thread pool, whatever thread the
        ' next test is on.
        Dim waited As Integer = 0
        Do While (Monitor.BackgroundWorker1.IsBusy Or Monitor.BackgroundWorker2.IsBusy Or Monitor.BackgroundWorker3.IsBusy) And waited < 10000
            Application.DoEvents()
            Threading.Thread.Sleep(1)
            waited = waited + 1
        Loop
        Threading.SynchronizationContext.SetSynchronizationContext(New Threading.SynchronizationContext())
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
        Assert.Equal({"2021027", "1506", "1421", "85", "1010514", "1009093", "2018261"},
                     {f.Tnn.Text, f.Tpm.Text, f.Tsqrn.Text, f.Tacalc.Text, f.Tn12.Text, f.Tamax.Text, f.Tstop.Text})
        Assert.Equal({"1009008", "85", "2003", "1009", "msec"},
                     {f.Tper.Text, f.Tamin.Text, f.Tp.Text, f.Tq.Text, f.Lsec.Text})
    End Sub

    <Fact>
    Public Sub PrimeOneMovesTheInputsToPrimesAndOtherValuesOnlyMakeThemOdd()
        Dim f As Form1 = Started()
        Dim shown As New List(Of String)
        Dim record As EventHandler = Sub() shown.Add(f.Lmesg1.Text)
        AddHandler f.Lmesg1.TextChanged, record
        f.ButtonStart.PerformClick()
        RemoveHandler f.Lmesg1.TextChanged, record
        Assert.Equal({"1009", "2003"}, {f.Tpm1.Text, f.Tpm2.Text})
        Assert.Equal({"Prime #1", "", "Prime #2", ""}, shown.ToArray())

        f = Started(prime:="0")
        f.ButtonStart.PerformClick()
        Assert.Equal({"1001", "2001", "2003001", ""}, {f.Tpm1.Text, f.Tpm2.Text, f.Tnn.Text, f.Lmesg1.Text})
    End Sub

    <Fact>
    Public Sub Base10OneProcessEndsInTheSameFactors()
        Dim f As Form1 = Started(base:="10")
        f.ButtonStart.PerformClick()
        Assert.Equal({"1909314", "85", "2003", "1009"}, {f.Tstop.Text, f.Tamin.Text, f.Tp.Text, f.Tq.Text})
    End Sub

    ''' <summary>
    ''' Shares 300, 50, 25, 25 start the slices at 1, 9001, 10501 and 11251, so worker 1 finds
    ''' 8579; 100, 100, 25, 25 don't sum to 400 and leave equal slices at 1, 3001, 6001 and 9001, so
    ''' worker 3 does, in base 10 as in base 2. The second run restarts the BackgroundWorkers that
    ''' the first run's Cancel ended.
    ''' </summary>
    <Theory>
    <InlineData("300", "50", "2", " 1")>
    <InlineData("100", "100", "2", " 3")>
    <InlineData("100", "100", "10", " 3")>
    Public Sub FourProcessesShareTheSearchByLoadsThatSumTo400(load1 As String, load2 As String, base As String, finder As String)
        Dim f As Form1 = Started("100000", "200000", base:=base, loops:="3000", nproc:="4")
        Dim loads() As TextBox = {Monitor.TBload1, Monitor.TBload2, Monitor.TBload3, Monitor.TBload4}
        Dim typed() As String = {load1, load2, "25", "25"}
        For i As Integer = 0 To 3
            loads(i).Text = typed(i)
        Next
        f.ButtonStart.PerformClick()
        For Each load As TextBox In loads
            load.Text = "100"
        Next
        Assert.Equal({"8579", "200003", "100003", finder}, {f.Tamin.Text, f.Tp.Text, f.Tq.Text, Monitor.Tprn_end.Text})
    End Sub

    ''' <summary>
    ''' Loop count 17 with one update: the first cycle covers 1 to 68, and worker 1's second slice
    ''' has to start at 69, not 68, to reach amin 85. The next match lies past the cycles in base
    ''' 2, and at 36121 in base 10.
    ''' </summary>
    <Theory>
    <InlineData("2")>
    <InlineData("10")>
    Public Sub FourProcessesCoverEveryExponentFromTheSecondCycleOn(base As String)
        Dim f As Form1 = Started(base:=base, nproc:="4", upd:="1", loops:="17")
        f.ButtonStart.PerformClick()
        Assert.Equal({"85", "2003", "1009"}, {f.Tamin.Text, f.Tp.Text, f.Tq.Text})
    End Sub

    ''' <summary>
    ''' For 1000003 and 40000003 (amin calc 14175438), 2 has the order 6666680333334 mod n. The
    ''' loop count starts worker 3's slice, or worker 4's, just below the next match, which that
    ''' worker finds long before worker 1 reaches amin calc; its slot was left unwritten.
    ''' </summary>
    <Theory>
    <InlineData("3333347254384", " 3")>
    <InlineData("2222231502923", " 4")>
    Public Sub AWorkerFindingAnExponentAboveAminCalcReportsIt(loops As String, finder As String)
        Dim f As Form1 = Started("1000003", "40000003", prime:="0", nproc:="4", upd:="1", loops:=loops)
        f.ButtonStart.PerformClick()
        Assert.Equal({"6666694508772", finder}, {f.Tamin.Text, Monitor.Tprn_end.Text})
    End Sub

    <Fact>
    Public Sub AProcessCountAboveFourRunsFourWorkers()
        Dim f As Form1 = Started(nproc:="5")
        f.ButtonStart.PerformClick()
        Assert.Equal({"85", "2003", "1009"}, {f.Tamin.Text, f.Tp.Text, f.Tq.Text})
    End Sub

    ''' <summary>
    ''' Loop count 10 with one update: the 1000 cycles cover exponents 1 to 10000, short of amin
    ''' 86301. The last exponent tried was shown as the result.
    ''' </summary>
    <Theory>
    <InlineData("2")>
    <InlineData("10")>
    Public Sub ASearchThatRunsOutOfCyclesLeavesTheResultsBlank(base As String)
        Dim f As Form1 = Started(pm2:="200000", base:=base, upd:="1", loops:="10")
        f.ButtonStart.PerformClick()
        Assert.Equal({"86301", "", "", "", ""}, {f.Tacalc.Text, f.Tper.Text, f.Tamin.Text, f.Tp.Text, f.Tq.Text})
    End Sub

    <Theory>
    <InlineData("2")>
    <InlineData("10")>
    Public Sub StopDuringARunLeavesTheResultsBlank(base As String)
        Dim f As Form1 = Started(pm2:="2000000", base:=base)
        Dim clock As New Timer With {.Interval = 300}
        AddHandler clock.Tick, Sub()
                                   clock.Stop()
                                   f.ButtonEnd.PerformClick()
                               End Sub
        clock.Start()
        f.ButtonStart.PerformClick()
        Assert.Equal("2018003027", f.Tnn.Text)
        Assert.Equal({"", "", "", "", "End"}, {f.Tper.Text, f.Tamin.Text, f.Tp.Text, f.Tq.Text, f.ButtonEnd.Text})
    End Sub

    <Fact>
    Public Sub MonitorOpensAtTheRightAndShowsTheWorkersState()
        Dim f As Form1 = Started()
        f.ButtonStart.PerformClick()
        Assert.Equal(New Drawing.Point(f.Location.X + f.Width, f.Location.Y), Monitor.Location)
        Monitor.TBstate12.Text = ""
        Monitor.TBx1.Text = ""
        Monitor.MonitorButton.PerformClick()
        Assert.Equal({" 5", "85", " 1", " 1"}, {Monitor.TBstate12.Text, Monitor.TBx1.Text, Monitor.Tprn_end.Text, Monitor.Tnp.Text})
    End Sub

    <Fact>
    Public Sub LoopCountOneComputesTheValuesWithoutTheSearch()
        Dim f As Form1 = Started(upd:="1", loops:="1")
        f.ButtonStart.PerformClick()
        Assert.Equal({"2021027", "1009093"}, {f.Tnn.Text, f.Tamax.Text})
        Assert.Equal({"", "", "", "", ""}, {f.Tstop.Text, f.Tper.Text, f.Tamin.Text, f.Tp.Text, f.Tq.Text})
    End Sub
End Class
