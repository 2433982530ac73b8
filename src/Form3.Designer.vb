<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TBload4 = New System.Windows.Forms.TextBox()
        Me.TBload3 = New System.Windows.Forms.TextBox()
        Me.TBload2 = New System.Windows.Forms.TextBox()
        Me.TBload1 = New System.Windows.Forms.TextBox()
        Me.LUpdate = New System.Windows.Forms.Label()
        Me.TN_Upd = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LState = New System.Windows.Forms.Label()
        Me.TBx4 = New System.Windows.Forms.TextBox()
        Me.TBx3 = New System.Windows.Forms.TextBox()
        Me.TBx2 = New System.Windows.Forms.TextBox()
        Me.TBx1 = New System.Windows.Forms.TextBox()
        Me.TBstate4 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TBstate3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TBstate2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TBstate1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MonitorButton = New System.Windows.Forms.Button()
        Me.Tnp = New System.Windows.Forms.TextBox()
        Me.TNproc = New System.Windows.Forms.TextBox()
        Me.LNproc = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker3 = New System.ComponentModel.BackgroundWorker()
        Me.Tprn_end = New System.Windows.Forms.TextBox()
        Me.Ltest = New System.Windows.Forms.Label()
        Me.Lprn_end = New System.Windows.Forms.Label()
        Me.Tupdcycle = New System.Windows.Forms.TextBox()
        Me.Ttest = New System.Windows.Forms.TextBox()
        Me.Lnp = New System.Windows.Forms.Label()
        Me.TBstate42 = New System.Windows.Forms.TextBox()
        Me.TBstate32 = New System.Windows.Forms.TextBox()
        Me.TBstate22 = New System.Windows.Forms.TextBox()
        Me.TBstate12 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(106, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 13)
        Me.Label10.TabIndex = 120
        Me.Label10.Text = "Load"
        '
        'TBload4
        '
        Me.TBload4.Location = New System.Drawing.Point(104, 104)
        Me.TBload4.Name = "TBload4"
        Me.TBload4.Size = New System.Drawing.Size(34, 20)
        Me.TBload4.TabIndex = 119
        Me.TBload4.Text = "100"
        Me.TBload4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBload3
        '
        Me.TBload3.Location = New System.Drawing.Point(104, 77)
        Me.TBload3.Name = "TBload3"
        Me.TBload3.Size = New System.Drawing.Size(33, 20)
        Me.TBload3.TabIndex = 118
        Me.TBload3.Text = "100"
        Me.TBload3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBload2
        '
        Me.TBload2.Location = New System.Drawing.Point(104, 52)
        Me.TBload2.Name = "TBload2"
        Me.TBload2.Size = New System.Drawing.Size(34, 20)
        Me.TBload2.TabIndex = 117
        Me.TBload2.Text = "100"
        Me.TBload2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBload1
        '
        Me.TBload1.Location = New System.Drawing.Point(104, 25)
        Me.TBload1.Name = "TBload1"
        Me.TBload1.Size = New System.Drawing.Size(34, 20)
        Me.TBload1.TabIndex = 116
        Me.TBload1.Text = "100"
        Me.TBload1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LUpdate
        '
        Me.LUpdate.AutoSize = True
        Me.LUpdate.Location = New System.Drawing.Point(129, 133)
        Me.LUpdate.Name = "LUpdate"
        Me.LUpdate.Size = New System.Drawing.Size(42, 13)
        Me.LUpdate.TabIndex = 115
        Me.LUpdate.Text = "Update"
        '
        'TN_Upd
        '
        Me.TN_Upd.Location = New System.Drawing.Point(219, 130)
        Me.TN_Upd.Name = "TN_Upd"
        Me.TN_Upd.Size = New System.Drawing.Size(32, 20)
        Me.TN_Upd.TabIndex = 114
        Me.TN_Upd.Text = "0"
        Me.TN_Upd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(173, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 111
        Me.Label6.Text = "a value"
        '
        'LState
        '
        Me.LState.AutoSize = True
        Me.LState.Location = New System.Drawing.Point(17, 4)
        Me.LState.Name = "LState"
        Me.LState.Size = New System.Drawing.Size(71, 13)
        Me.LState.TabIndex = 110
        Me.LState.Text = "State   1      2"
        '
        'TBx4
        '
        Me.TBx4.Location = New System.Drawing.Point(147, 104)
        Me.TBx4.Name = "TBx4"
        Me.TBx4.Size = New System.Drawing.Size(104, 20)
        Me.TBx4.TabIndex = 109
        Me.TBx4.Text = "0"
        Me.TBx4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBx3
        '
        Me.TBx3.Location = New System.Drawing.Point(147, 77)
        Me.TBx3.Name = "TBx3"
        Me.TBx3.Size = New System.Drawing.Size(104, 20)
        Me.TBx3.TabIndex = 108
        Me.TBx3.Text = "0"
        Me.TBx3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBx2
        '
        Me.TBx2.Location = New System.Drawing.Point(147, 52)
        Me.TBx2.Name = "TBx2"
        Me.TBx2.Size = New System.Drawing.Size(104, 20)
        Me.TBx2.TabIndex = 107
        Me.TBx2.Text = "0"
        Me.TBx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBx1
        '
        Me.TBx1.Location = New System.Drawing.Point(147, 25)
        Me.TBx1.Name = "TBx1"
        Me.TBx1.Size = New System.Drawing.Size(104, 20)
        Me.TBx1.TabIndex = 106
        Me.TBx1.Text = "0"
        Me.TBx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBstate4
        '
        Me.TBstate4.Location = New System.Drawing.Point(48, 104)
        Me.TBstate4.Name = "TBstate4"
        Me.TBstate4.Size = New System.Drawing.Size(18, 20)
        Me.TBstate4.TabIndex = 105
        Me.TBstate4.Text = "0"
        Me.TBstate4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 104
        Me.Label4.Text = "Proc 4"
        '
        'TBstate3
        '
        Me.TBstate3.Location = New System.Drawing.Point(47, 77)
        Me.TBstate3.Name = "TBstate3"
        Me.TBstate3.Size = New System.Drawing.Size(19, 20)
        Me.TBstate3.TabIndex = 103
        Me.TBstate3.Text = "0"
        Me.TBstate3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "Proc 3"
        '
        'TBstate2
        '
        Me.TBstate2.Location = New System.Drawing.Point(47, 52)
        Me.TBstate2.Name = "TBstate2"
        Me.TBstate2.Size = New System.Drawing.Size(19, 20)
        Me.TBstate2.TabIndex = 101
        Me.TBstate2.Text = "0"
        Me.TBstate2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 100
        Me.Label2.Text = "Proc 2"
        '
        'TBstate1
        '
        Me.TBstate1.Location = New System.Drawing.Point(48, 25)
        Me.TBstate1.Name = "TBstate1"
        Me.TBstate1.Size = New System.Drawing.Size(18, 20)
        Me.TBstate1.TabIndex = 99
        Me.TBstate1.Text = "0"
        Me.TBstate1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 98
        Me.Label1.Text = "Proc 1"
        '
        'MonitorButton
        '
        Me.MonitorButton.Location = New System.Drawing.Point(15, 137)
        Me.MonitorButton.Name = "MonitorButton"
        Me.MonitorButton.Size = New System.Drawing.Size(97, 31)
        Me.MonitorButton.TabIndex = 97
        Me.MonitorButton.Text = "Monitor"
        Me.MonitorButton.UseVisualStyleBackColor = True
        '
        'Tnp
        '
        Me.Tnp.Location = New System.Drawing.Point(131, 184)
        Me.Tnp.Name = "Tnp"
        Me.Tnp.Size = New System.Drawing.Size(32, 20)
        Me.Tnp.TabIndex = 96
        Me.Tnp.Text = "0"
        Me.Tnp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TNproc
        '
        Me.TNproc.Location = New System.Drawing.Point(56, 184)
        Me.TNproc.Name = "TNproc"
        Me.TNproc.Size = New System.Drawing.Size(32, 20)
        Me.TNproc.TabIndex = 95
        Me.TNproc.Text = "1"
        Me.TNproc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LNproc
        '
        Me.LNproc.AutoSize = True
        Me.LNproc.Location = New System.Drawing.Point(12, 186)
        Me.LNproc.Name = "LNproc"
        Me.LNproc.Size = New System.Drawing.Size(40, 13)
        Me.LNproc.TabIndex = 94
        Me.LNproc.Text = "N Proc"
        '
        'BackgroundWorker1
        '
        '
        'BackgroundWorker2
        '
        '
        'BackgroundWorker3
        '
        '
        'Tprn_end
        '
        Me.Tprn_end.Location = New System.Drawing.Point(222, 184)
        Me.Tprn_end.Name = "Tprn_end"
        Me.Tprn_end.Size = New System.Drawing.Size(32, 20)
        Me.Tprn_end.TabIndex = 121
        Me.Tprn_end.Text = "0"
        Me.Tprn_end.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Ltest
        '
        Me.Ltest.AutoSize = True
        Me.Ltest.Location = New System.Drawing.Point(128, 158)
        Me.Ltest.Name = "Ltest"
        Me.Ltest.Size = New System.Drawing.Size(28, 13)
        Me.Ltest.TabIndex = 122
        Me.Ltest.Text = "Test"
        '
        'Lprn_end
        '
        Me.Lprn_end.AutoSize = True
        Me.Lprn_end.Location = New System.Drawing.Point(177, 186)
        Me.Lprn_end.Name = "Lprn_end"
        Me.Lprn_end.Size = New System.Drawing.Size(37, 13)
        Me.Lprn_end.TabIndex = 123
        Me.Lprn_end.Text = "pr end"
        '
        'Tupdcycle
        '
        Me.Tupdcycle.Location = New System.Drawing.Point(176, 129)
        Me.Tupdcycle.Name = "Tupdcycle"
        Me.Tupdcycle.Size = New System.Drawing.Size(32, 20)
        Me.Tupdcycle.TabIndex = 124
        Me.Tupdcycle.Text = "0"
        Me.Tupdcycle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Ttest
        '
        Me.Ttest.Location = New System.Drawing.Point(176, 155)
        Me.Ttest.Name = "Ttest"
        Me.Ttest.Size = New System.Drawing.Size(32, 20)
        Me.Ttest.TabIndex = 125
        Me.Ttest.Text = "0"
        Me.Ttest.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Lnp
        '
        Me.Lnp.AutoSize = True
        Me.Lnp.Location = New System.Drawing.Point(100, 186)
        Me.Lnp.Name = "Lnp"
        Me.Lnp.Size = New System.Drawing.Size(19, 13)
        Me.Lnp.TabIndex = 126
        Me.Lnp.Text = "np"
        '
        'TBstate42
        '
        Me.TBstate42.Location = New System.Drawing.Point(72, 104)
        Me.TBstate42.Name = "TBstate42"
        Me.TBstate42.Size = New System.Drawing.Size(18, 20)
        Me.TBstate42.TabIndex = 130
        Me.TBstate42.Text = "0"
        Me.TBstate42.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBstate32
        '
        Me.TBstate32.Location = New System.Drawing.Point(71, 77)
        Me.TBstate32.Name = "TBstate32"
        Me.TBstate32.Size = New System.Drawing.Size(19, 20)
        Me.TBstate32.TabIndex = 129
        Me.TBstate32.Text = "0"
        Me.TBstate32.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBstate22
        '
        Me.TBstate22.Location = New System.Drawing.Point(71, 52)
        Me.TBstate22.Name = "TBstate22"
        Me.TBstate22.Size = New System.Drawing.Size(19, 20)
        Me.TBstate22.TabIndex = 128
        Me.TBstate22.Text = "0"
        Me.TBstate22.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBstate12
        '
        Me.TBstate12.Location = New System.Drawing.Point(72, 25)
        Me.TBstate12.Name = "TBstate12"
        Me.TBstate12.Size = New System.Drawing.Size(18, 20)
        Me.TBstate12.TabIndex = 127
        Me.TBstate12.Text = "0"
        Me.TBstate12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(258, 216)
        Me.Controls.Add(Me.TBstate42)
        Me.Controls.Add(Me.TBstate32)
        Me.Controls.Add(Me.TBstate22)
        Me.Controls.Add(Me.TBstate12)
        Me.Controls.Add(Me.Lnp)
        Me.Controls.Add(Me.Ttest)
        Me.Controls.Add(Me.Tupdcycle)
        Me.Controls.Add(Me.Lprn_end)
        Me.Controls.Add(Me.Ltest)
        Me.Controls.Add(Me.Tprn_end)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TBload4)
        Me.Controls.Add(Me.TBload3)
        Me.Controls.Add(Me.TBload2)
        Me.Controls.Add(Me.TBload1)
        Me.Controls.Add(Me.LUpdate)
        Me.Controls.Add(Me.TN_Upd)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LState)
        Me.Controls.Add(Me.TBx4)
        Me.Controls.Add(Me.TBx3)
        Me.Controls.Add(Me.TBx2)
        Me.Controls.Add(Me.TBx1)
        Me.Controls.Add(Me.TBstate4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TBstate3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TBstate2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TBstate1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MonitorButton)
        Me.Controls.Add(Me.Tnp)
        Me.Controls.Add(Me.TNproc)
        Me.Controls.Add(Me.LNproc)
        Me.Name = "Form3"
        Me.Text = "Monitor Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TBload4 As System.Windows.Forms.TextBox
    Friend WithEvents TBload3 As System.Windows.Forms.TextBox
    Friend WithEvents TBload2 As System.Windows.Forms.TextBox
    Friend WithEvents TBload1 As System.Windows.Forms.TextBox
    Friend WithEvents LUpdate As System.Windows.Forms.Label
    Friend WithEvents TN_Upd As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LState As System.Windows.Forms.Label
    Friend WithEvents TBx4 As System.Windows.Forms.TextBox
    Friend WithEvents TBx3 As System.Windows.Forms.TextBox
    Friend WithEvents TBx2 As System.Windows.Forms.TextBox
    Friend WithEvents TBx1 As System.Windows.Forms.TextBox
    Friend WithEvents TBstate4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TBstate3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TBstate2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TBstate1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MonitorButton As System.Windows.Forms.Button
    Friend WithEvents Tnp As System.Windows.Forms.TextBox
    Friend WithEvents TNproc As System.Windows.Forms.TextBox
    Friend WithEvents LNproc As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Tprn_end As System.Windows.Forms.TextBox
    Friend WithEvents Ltest As System.Windows.Forms.Label
    Friend WithEvents Lprn_end As System.Windows.Forms.Label
    Friend WithEvents Tupdcycle As System.Windows.Forms.TextBox
    Friend WithEvents Ttest As System.Windows.Forms.TextBox
    Friend WithEvents Lnp As System.Windows.Forms.Label
    Friend WithEvents TBstate42 As System.Windows.Forms.TextBox
    Friend WithEvents TBstate32 As System.Windows.Forms.TextBox
    Friend WithEvents TBstate22 As System.Windows.Forms.TextBox
    Friend WithEvents TBstate12 As System.Windows.Forms.TextBox

End Class
