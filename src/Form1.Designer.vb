<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lpm1 = New System.Windows.Forms.Label()
        Me.Tpm1 = New System.Windows.Forms.TextBox()
        Me.Lpm2 = New System.Windows.Forms.Label()
        Me.Tpm2 = New System.Windows.Forms.TextBox()
        Me.Lprime = New System.Windows.Forms.Label()
        Me.Ttestpriem = New System.Windows.Forms.TextBox()
        Me.Lx = New System.Windows.Forms.Label()
        Me.Tx = New System.Windows.Forms.TextBox()
        Me.LNproc = New System.Windows.Forms.Label()
        Me.TNproc = New System.Windows.Forms.TextBox()
        Me.LN_upd = New System.Windows.Forms.Label()
        Me.TN_upd = New System.Windows.Forms.TextBox()
        Me.Lloopcnt = New System.Windows.Forms.Label()
        Me.Tloopcnt = New System.Windows.Forms.TextBox()
        Me.Ltest = New System.Windows.Forms.Label()
        Me.Ttest = New System.Windows.Forms.TextBox()
        Me.Lnn = New System.Windows.Forms.Label()
        Me.Tnn = New System.Windows.Forms.TextBox()
        Me.Lpm = New System.Windows.Forms.Label()
        Me.Tpm = New System.Windows.Forms.TextBox()
        Me.Lsqrn = New System.Windows.Forms.Label()
        Me.Tsqrn = New System.Windows.Forms.TextBox()
        Me.Lacalc = New System.Windows.Forms.Label()
        Me.Tacalc = New System.Windows.Forms.TextBox()
        Me.Ln12 = New System.Windows.Forms.Label()
        Me.Tn12 = New System.Windows.Forms.TextBox()
        Me.Lamax = New System.Windows.Forms.Label()
        Me.Tamax = New System.Windows.Forms.TextBox()
        Me.Lstop = New System.Windows.Forms.Label()
        Me.Tstop = New System.Windows.Forms.TextBox()
        Me.Lper = New System.Windows.Forms.Label()
        Me.Tper = New System.Windows.Forms.TextBox()
        Me.Lamin = New System.Windows.Forms.Label()
        Me.Tamin = New System.Windows.Forms.TextBox()
        Me.Lp = New System.Windows.Forms.Label()
        Me.Tp = New System.Windows.Forms.TextBox()
        Me.Lq = New System.Windows.Forms.Label()
        Me.Tq = New System.Windows.Forms.TextBox()
        Me.LDtime = New System.Windows.Forms.Label()
        Me.TDtime = New System.Windows.Forms.TextBox()
        Me.Lsec = New System.Windows.Forms.Label()
        Me.ButtonStart = New System.Windows.Forms.Button()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.Lmesg1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Lpm1
        '
        Me.Lpm1.AutoSize = True
        Me.Lpm1.Location = New System.Drawing.Point(12, 15)
        Me.Lpm1.Name = "Lpm1"
        Me.Lpm1.Text = "pm1"
        Me.Lpm1.TabIndex = 0
        '
        'Tpm1
        '
        Me.Tpm1.Location = New System.Drawing.Point(80, 12)
        Me.Tpm1.Name = "Tpm1"
        Me.Tpm1.Size = New System.Drawing.Size(100, 20)
        Me.Tpm1.Text = "1000"
        Me.Tpm1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tpm1.TabIndex = 1
        '
        'Lpm2
        '
        Me.Lpm2.AutoSize = True
        Me.Lpm2.Location = New System.Drawing.Point(12, 41)
        Me.Lpm2.Name = "Lpm2"
        Me.Lpm2.Text = "pm2"
        Me.Lpm2.TabIndex = 2
        '
        'Tpm2
        '
        Me.Tpm2.Location = New System.Drawing.Point(80, 38)
        Me.Tpm2.Name = "Tpm2"
        Me.Tpm2.Size = New System.Drawing.Size(100, 20)
        Me.Tpm2.Text = "2000"
        Me.Tpm2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tpm2.TabIndex = 3
        '
        'Lprime
        '
        Me.Lprime.AutoSize = True
        Me.Lprime.Location = New System.Drawing.Point(12, 67)
        Me.Lprime.Name = "Lprime"
        Me.Lprime.Text = "prime"
        Me.Lprime.TabIndex = 4
        '
        'Ttestpriem
        '
        Me.Ttestpriem.Location = New System.Drawing.Point(80, 64)
        Me.Ttestpriem.Name = "Ttestpriem"
        Me.Ttestpriem.Size = New System.Drawing.Size(100, 20)
        Me.Ttestpriem.Text = "1"
        Me.Ttestpriem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Ttestpriem.TabIndex = 5
        '
        'Lx
        '
        Me.Lx.AutoSize = True
        Me.Lx.Location = New System.Drawing.Point(12, 93)
        Me.Lx.Name = "Lx"
        Me.Lx.Text = "base"
        Me.Lx.TabIndex = 6
        '
        'Tx
        '
        Me.Tx.Location = New System.Drawing.Point(80, 90)
        Me.Tx.Name = "Tx"
        Me.Tx.Size = New System.Drawing.Size(100, 20)
        Me.Tx.Text = "2"
        Me.Tx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tx.TabIndex = 7
        '
        'LNproc
        '
        Me.LNproc.AutoSize = True
        Me.LNproc.Location = New System.Drawing.Point(12, 119)
        Me.LNproc.Name = "LNproc"
        Me.LNproc.Text = "N Proc"
        Me.LNproc.TabIndex = 8
        '
        'TNproc
        '
        Me.TNproc.Location = New System.Drawing.Point(80, 116)
        Me.TNproc.Name = "TNproc"
        Me.TNproc.Size = New System.Drawing.Size(100, 20)
        Me.TNproc.Text = "1"
        Me.TNproc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TNproc.TabIndex = 9
        '
        'LN_upd
        '
        Me.LN_upd.AutoSize = True
        Me.LN_upd.Location = New System.Drawing.Point(12, 145)
        Me.LN_upd.Name = "LN_upd"
        Me.LN_upd.Text = "updates"
        Me.LN_upd.TabIndex = 10
        '
        'TN_upd
        '
        Me.TN_upd.Location = New System.Drawing.Point(80, 142)
        Me.TN_upd.Name = "TN_upd"
        Me.TN_upd.Size = New System.Drawing.Size(100, 20)
        Me.TN_upd.Text = "10"
        Me.TN_upd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TN_upd.TabIndex = 11
        '
        'Lloopcnt
        '
        Me.Lloopcnt.AutoSize = True
        Me.Lloopcnt.Location = New System.Drawing.Point(12, 171)
        Me.Lloopcnt.Name = "Lloopcnt"
        Me.Lloopcnt.Text = "loop count"
        Me.Lloopcnt.TabIndex = 12
        '
        'Tloopcnt
        '
        Me.Tloopcnt.Location = New System.Drawing.Point(80, 168)
        Me.Tloopcnt.Name = "Tloopcnt"
        Me.Tloopcnt.Size = New System.Drawing.Size(100, 20)
        Me.Tloopcnt.Text = "1000"
        Me.Tloopcnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tloopcnt.TabIndex = 13
        '
        'Ltest
        '
        Me.Ltest.AutoSize = True
        Me.Ltest.Location = New System.Drawing.Point(12, 197)
        Me.Ltest.Name = "Ltest"
        Me.Ltest.Text = "test"
        Me.Ltest.TabIndex = 14
        '
        'Ttest
        '
        Me.Ttest.Location = New System.Drawing.Point(80, 194)
        Me.Ttest.Name = "Ttest"
        Me.Ttest.Size = New System.Drawing.Size(100, 20)
        Me.Ttest.Text = "0"
        Me.Ttest.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Ttest.TabIndex = 15
        '
        'Lnn
        '
        Me.Lnn.AutoSize = True
        Me.Lnn.Location = New System.Drawing.Point(200, 15)
        Me.Lnn.Name = "Lnn"
        Me.Lnn.Text = "n"
        Me.Lnn.TabIndex = 16
        '
        'Tnn
        '
        Me.Tnn.Location = New System.Drawing.Point(280, 12)
        Me.Tnn.Name = "Tnn"
        Me.Tnn.Size = New System.Drawing.Size(160, 20)
        Me.Tnn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tnn.TabIndex = 17
        '
        'Lpm
        '
        Me.Lpm.AutoSize = True
        Me.Lpm.Location = New System.Drawing.Point(200, 41)
        Me.Lpm.Name = "Lpm"
        Me.Lpm.Text = "(pm1+pm2)/2"
        Me.Lpm.TabIndex = 18
        '
        'Tpm
        '
        Me.Tpm.Location = New System.Drawing.Point(280, 38)
        Me.Tpm.Name = "Tpm"
        Me.Tpm.Size = New System.Drawing.Size(160, 20)
        Me.Tpm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tpm.TabIndex = 19
        '
        'Lsqrn
        '
        Me.Lsqrn.AutoSize = True
        Me.Lsqrn.Location = New System.Drawing.Point(200, 67)
        Me.Lsqrn.Name = "Lsqrn"
        Me.Lsqrn.Text = "sqr(n)"
        Me.Lsqrn.TabIndex = 20
        '
        'Tsqrn
        '
        Me.Tsqrn.Location = New System.Drawing.Point(280, 64)
        Me.Tsqrn.Name = "Tsqrn"
        Me.Tsqrn.Size = New System.Drawing.Size(160, 20)
        Me.Tsqrn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tsqrn.TabIndex = 21
        '
        'Lacalc
        '
        Me.Lacalc.AutoSize = True
        Me.Lacalc.Location = New System.Drawing.Point(200, 93)
        Me.Lacalc.Name = "Lacalc"
        Me.Lacalc.Text = "amin calc"
        Me.Lacalc.TabIndex = 22
        '
        'Tacalc
        '
        Me.Tacalc.Location = New System.Drawing.Point(280, 90)
        Me.Tacalc.Name = "Tacalc"
        Me.Tacalc.Size = New System.Drawing.Size(160, 20)
        Me.Tacalc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tacalc.TabIndex = 23
        '
        'Ln12
        '
        Me.Ln12.AutoSize = True
        Me.Ln12.Location = New System.Drawing.Point(200, 119)
        Me.Ln12.Name = "Ln12"
        Me.Ln12.Text = "(n+1)/2"
        Me.Ln12.TabIndex = 24
        '
        'Tn12
        '
        Me.Tn12.Location = New System.Drawing.Point(280, 116)
        Me.Tn12.Name = "Tn12"
        Me.Tn12.Size = New System.Drawing.Size(160, 20)
        Me.Tn12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tn12.TabIndex = 25
        '
        'Lamax
        '
        Me.Lamax.AutoSize = True
        Me.Lamax.Location = New System.Drawing.Point(200, 145)
        Me.Lamax.Name = "Lamax"
        Me.Lamax.Text = "amax"
        Me.Lamax.TabIndex = 26
        '
        'Tamax
        '
        Me.Tamax.Location = New System.Drawing.Point(280, 142)
        Me.Tamax.Name = "Tamax"
        Me.Tamax.Size = New System.Drawing.Size(160, 20)
        Me.Tamax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tamax.TabIndex = 27
        '
        'Lstop
        '
        Me.Lstop.AutoSize = True
        Me.Lstop.Location = New System.Drawing.Point(200, 171)
        Me.Lstop.Name = "Lstop"
        Me.Lstop.Text = "stop"
        Me.Lstop.TabIndex = 28
        '
        'Tstop
        '
        Me.Tstop.Location = New System.Drawing.Point(280, 168)
        Me.Tstop.Name = "Tstop"
        Me.Tstop.Size = New System.Drawing.Size(160, 20)
        Me.Tstop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tstop.TabIndex = 29
        '
        'Lper
        '
        Me.Lper.AutoSize = True
        Me.Lper.Location = New System.Drawing.Point(200, 197)
        Me.Lper.Name = "Lper"
        Me.Lper.Text = "per"
        Me.Lper.TabIndex = 30
        '
        'Tper
        '
        Me.Tper.Location = New System.Drawing.Point(280, 194)
        Me.Tper.Name = "Tper"
        Me.Tper.Size = New System.Drawing.Size(160, 20)
        Me.Tper.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tper.TabIndex = 31
        '
        'Lamin
        '
        Me.Lamin.AutoSize = True
        Me.Lamin.Location = New System.Drawing.Point(200, 223)
        Me.Lamin.Name = "Lamin"
        Me.Lamin.Text = "amin"
        Me.Lamin.TabIndex = 32
        '
        'Tamin
        '
        Me.Tamin.Location = New System.Drawing.Point(280, 220)
        Me.Tamin.Name = "Tamin"
        Me.Tamin.Size = New System.Drawing.Size(160, 20)
        Me.Tamin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tamin.TabIndex = 33
        '
        'Lp
        '
        Me.Lp.AutoSize = True
        Me.Lp.Location = New System.Drawing.Point(200, 249)
        Me.Lp.Name = "Lp"
        Me.Lp.Text = "p"
        Me.Lp.TabIndex = 34
        '
        'Tp
        '
        Me.Tp.Location = New System.Drawing.Point(280, 246)
        Me.Tp.Name = "Tp"
        Me.Tp.Size = New System.Drawing.Size(160, 20)
        Me.Tp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tp.TabIndex = 35
        '
        'Lq
        '
        Me.Lq.AutoSize = True
        Me.Lq.Location = New System.Drawing.Point(200, 275)
        Me.Lq.Name = "Lq"
        Me.Lq.Text = "q"
        Me.Lq.TabIndex = 36
        '
        'Tq
        '
        Me.Tq.Location = New System.Drawing.Point(280, 272)
        Me.Tq.Name = "Tq"
        Me.Tq.Size = New System.Drawing.Size(160, 20)
        Me.Tq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tq.TabIndex = 37
        '
        'LDtime
        '
        Me.LDtime.AutoSize = True
        Me.LDtime.Location = New System.Drawing.Point(200, 301)
        Me.LDtime.Name = "LDtime"
        Me.LDtime.Text = "Dtime"
        Me.LDtime.TabIndex = 38
        '
        'TDtime
        '
        Me.TDtime.Location = New System.Drawing.Point(280, 298)
        Me.TDtime.Name = "TDtime"
        Me.TDtime.Size = New System.Drawing.Size(160, 20)
        Me.TDtime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TDtime.TabIndex = 39
        '
        'Lsec
        '
        Me.Lsec.AutoSize = True
        Me.Lsec.Location = New System.Drawing.Point(446, 301)
        Me.Lsec.Name = "Lsec"
        Me.Lsec.Text = "msec"
        Me.Lsec.TabIndex = 40
        '
        'ButtonStart
        '
        Me.ButtonStart.Location = New System.Drawing.Point(12, 224)
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.Size = New System.Drawing.Size(75, 23)
        Me.ButtonStart.Text = "Start"
        Me.ButtonStart.UseVisualStyleBackColor = True
        Me.ButtonStart.TabIndex = 41
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(105, 224)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEnd.Text = "End"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        Me.ButtonEnd.TabIndex = 42
        '
        'Lmesg1
        '
        Me.Lmesg1.AutoSize = True
        Me.Lmesg1.Location = New System.Drawing.Point(12, 258)
        Me.Lmesg1.Name = "Lmesg1"
        Me.Lmesg1.Text = ""
        Me.Lmesg1.TabIndex = 43
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 330)
        Me.Controls.Add(Me.Lpm1)
        Me.Controls.Add(Me.Tpm1)
        Me.Controls.Add(Me.Lpm2)
        Me.Controls.Add(Me.Tpm2)
        Me.Controls.Add(Me.Lprime)
        Me.Controls.Add(Me.Ttestpriem)
        Me.Controls.Add(Me.Lx)
        Me.Controls.Add(Me.Tx)
        Me.Controls.Add(Me.LNproc)
        Me.Controls.Add(Me.TNproc)
        Me.Controls.Add(Me.LN_upd)
        Me.Controls.Add(Me.TN_upd)
        Me.Controls.Add(Me.Lloopcnt)
        Me.Controls.Add(Me.Tloopcnt)
        Me.Controls.Add(Me.Ltest)
        Me.Controls.Add(Me.Ttest)
        Me.Controls.Add(Me.Lnn)
        Me.Controls.Add(Me.Tnn)
        Me.Controls.Add(Me.Lpm)
        Me.Controls.Add(Me.Tpm)
        Me.Controls.Add(Me.Lsqrn)
        Me.Controls.Add(Me.Tsqrn)
        Me.Controls.Add(Me.Lacalc)
        Me.Controls.Add(Me.Tacalc)
        Me.Controls.Add(Me.Ln12)
        Me.Controls.Add(Me.Tn12)
        Me.Controls.Add(Me.Lamax)
        Me.Controls.Add(Me.Tamax)
        Me.Controls.Add(Me.Lstop)
        Me.Controls.Add(Me.Tstop)
        Me.Controls.Add(Me.Lper)
        Me.Controls.Add(Me.Tper)
        Me.Controls.Add(Me.Lamin)
        Me.Controls.Add(Me.Tamin)
        Me.Controls.Add(Me.Lp)
        Me.Controls.Add(Me.Tp)
        Me.Controls.Add(Me.Lq)
        Me.Controls.Add(Me.Tq)
        Me.Controls.Add(Me.LDtime)
        Me.Controls.Add(Me.TDtime)
        Me.Controls.Add(Me.Lsec)
        Me.Controls.Add(Me.ButtonStart)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.Lmesg1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lpm1 As System.Windows.Forms.Label
    Friend WithEvents Tpm1 As System.Windows.Forms.TextBox
    Friend WithEvents Lpm2 As System.Windows.Forms.Label
    Friend WithEvents Tpm2 As System.Windows.Forms.TextBox
    Friend WithEvents Lprime As System.Windows.Forms.Label
    Friend WithEvents Ttestpriem As System.Windows.Forms.TextBox
    Friend WithEvents Lx As System.Windows.Forms.Label
    Friend WithEvents Tx As System.Windows.Forms.TextBox
    Friend WithEvents LNproc As System.Windows.Forms.Label
    Friend WithEvents TNproc As System.Windows.Forms.TextBox
    Friend WithEvents LN_upd As System.Windows.Forms.Label
    Friend WithEvents TN_upd As System.Windows.Forms.TextBox
    Friend WithEvents Lloopcnt As System.Windows.Forms.Label
    Friend WithEvents Tloopcnt As System.Windows.Forms.TextBox
    Friend WithEvents Ltest As System.Windows.Forms.Label
    Friend WithEvents Ttest As System.Windows.Forms.TextBox
    Friend WithEvents Lnn As System.Windows.Forms.Label
    Friend WithEvents Tnn As System.Windows.Forms.TextBox
    Friend WithEvents Lpm As System.Windows.Forms.Label
    Friend WithEvents Tpm As System.Windows.Forms.TextBox
    Friend WithEvents Lsqrn As System.Windows.Forms.Label
    Friend WithEvents Tsqrn As System.Windows.Forms.TextBox
    Friend WithEvents Lacalc As System.Windows.Forms.Label
    Friend WithEvents Tacalc As System.Windows.Forms.TextBox
    Friend WithEvents Ln12 As System.Windows.Forms.Label
    Friend WithEvents Tn12 As System.Windows.Forms.TextBox
    Friend WithEvents Lamax As System.Windows.Forms.Label
    Friend WithEvents Tamax As System.Windows.Forms.TextBox
    Friend WithEvents Lstop As System.Windows.Forms.Label
    Friend WithEvents Tstop As System.Windows.Forms.TextBox
    Friend WithEvents Lper As System.Windows.Forms.Label
    Friend WithEvents Tper As System.Windows.Forms.TextBox
    Friend WithEvents Lamin As System.Windows.Forms.Label
    Friend WithEvents Tamin As System.Windows.Forms.TextBox
    Friend WithEvents Lp As System.Windows.Forms.Label
    Friend WithEvents Tp As System.Windows.Forms.TextBox
    Friend WithEvents Lq As System.Windows.Forms.Label
    Friend WithEvents Tq As System.Windows.Forms.TextBox
    Friend WithEvents LDtime As System.Windows.Forms.Label
    Friend WithEvents TDtime As System.Windows.Forms.TextBox
    Friend WithEvents Lsec As System.Windows.Forms.Label
    Friend WithEvents ButtonStart As System.Windows.Forms.Button
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents Lmesg1 As System.Windows.Forms.Label

End Class
