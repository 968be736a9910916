<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pb = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.timerGT = New System.Windows.Forms.Timer(Me.components)
        Me.lblPrevA = New System.Windows.Forms.Label
        Me.lblPrev = New System.Windows.Forms.Label
        Me.lblNote = New System.Windows.Forms.Label
        Me.cb6 = New System.Windows.Forms.CheckBox
        Me.cb5 = New System.Windows.Forms.CheckBox
        Me.cb4 = New System.Windows.Forms.CheckBox
        Me.cb3 = New System.Windows.Forms.CheckBox
        Me.cb2 = New System.Windows.Forms.CheckBox
        Me.cb1 = New System.Windows.Forms.CheckBox
        Me.cbSharps = New System.Windows.Forms.CheckBox
        Me.cbOpen = New System.Windows.Forms.CheckBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.timerProgress = New System.Windows.Forms.Timer(Me.components)
        Me.chkAudio = New System.Windows.Forms.CheckBox
        CType(Me.pb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb
        '
        Me.pb.BackColor = System.Drawing.Color.White
        Me.pb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb.Dock = System.Windows.Forms.DockStyle.Top
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(500, 144)
        Me.pb.TabIndex = 0
        Me.pb.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(5, 148)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Skip"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'timerGT
        '
        Me.timerGT.Enabled = True
        '
        'lblPrevA
        '
        Me.lblPrevA.AutoSize = True
        Me.lblPrevA.Location = New System.Drawing.Point(375, 155)
        Me.lblPrevA.Name = "lblPrevA"
        Me.lblPrevA.Size = New System.Drawing.Size(51, 13)
        Me.lblPrevA.TabIndex = 2
        Me.lblPrevA.Text = "Previous:"
        Me.lblPrevA.Visible = False
        '
        'lblPrev
        '
        Me.lblPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrev.ForeColor = System.Drawing.Color.Red
        Me.lblPrev.Location = New System.Drawing.Point(432, 149)
        Me.lblPrev.Name = "lblPrev"
        Me.lblPrev.Size = New System.Drawing.Size(63, 22)
        Me.lblPrev.TabIndex = 3
        Me.lblPrev.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.ForestGreen
        Me.lblNote.Location = New System.Drawing.Point(86, 151)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(63, 22)
        Me.lblNote.TabIndex = 4
        Me.lblNote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb6
        '
        Me.cb6.AutoSize = True
        Me.cb6.Checked = True
        Me.cb6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb6.Location = New System.Drawing.Point(8, 177)
        Me.cb6.Name = "cb6"
        Me.cb6.Size = New System.Drawing.Size(32, 17)
        Me.cb6.TabIndex = 5
        Me.cb6.Text = "6"
        Me.cb6.UseVisualStyleBackColor = True
        '
        'cb5
        '
        Me.cb5.AutoSize = True
        Me.cb5.Checked = True
        Me.cb5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb5.Location = New System.Drawing.Point(45, 177)
        Me.cb5.Name = "cb5"
        Me.cb5.Size = New System.Drawing.Size(32, 17)
        Me.cb5.TabIndex = 6
        Me.cb5.Text = "5"
        Me.cb5.UseVisualStyleBackColor = True
        '
        'cb4
        '
        Me.cb4.AutoSize = True
        Me.cb4.Checked = True
        Me.cb4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb4.Location = New System.Drawing.Point(82, 177)
        Me.cb4.Name = "cb4"
        Me.cb4.Size = New System.Drawing.Size(32, 17)
        Me.cb4.TabIndex = 7
        Me.cb4.Text = "4"
        Me.cb4.UseVisualStyleBackColor = True
        '
        'cb3
        '
        Me.cb3.AutoSize = True
        Me.cb3.Checked = True
        Me.cb3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb3.Location = New System.Drawing.Point(119, 177)
        Me.cb3.Name = "cb3"
        Me.cb3.Size = New System.Drawing.Size(32, 17)
        Me.cb3.TabIndex = 8
        Me.cb3.Text = "3"
        Me.cb3.UseVisualStyleBackColor = True
        '
        'cb2
        '
        Me.cb2.AutoSize = True
        Me.cb2.Checked = True
        Me.cb2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb2.Location = New System.Drawing.Point(156, 177)
        Me.cb2.Name = "cb2"
        Me.cb2.Size = New System.Drawing.Size(32, 17)
        Me.cb2.TabIndex = 9
        Me.cb2.Text = "2"
        Me.cb2.UseVisualStyleBackColor = True
        '
        'cb1
        '
        Me.cb1.AutoSize = True
        Me.cb1.Checked = True
        Me.cb1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1.Location = New System.Drawing.Point(193, 177)
        Me.cb1.Name = "cb1"
        Me.cb1.Size = New System.Drawing.Size(32, 17)
        Me.cb1.TabIndex = 10
        Me.cb1.Text = "1"
        Me.cb1.UseVisualStyleBackColor = True
        '
        'cbSharps
        '
        Me.cbSharps.AutoSize = True
        Me.cbSharps.Location = New System.Drawing.Point(242, 177)
        Me.cbSharps.Name = "cbSharps"
        Me.cbSharps.Size = New System.Drawing.Size(92, 17)
        Me.cbSharps.TabIndex = 11
        Me.cbSharps.Text = "Sharps / Flats"
        Me.cbSharps.UseVisualStyleBackColor = True
        Me.cbSharps.Visible = False
        '
        'cbOpen
        '
        Me.cbOpen.AutoSize = True
        Me.cbOpen.Location = New System.Drawing.Point(302, 177)
        Me.cbOpen.Name = "cbOpen"
        Me.cbOpen.Size = New System.Drawing.Size(111, 17)
        Me.cbOpen.TabIndex = 12
        Me.cbOpen.Text = "Open Strings Only"
        Me.cbOpen.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(82, 148)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(18, 23)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = ">"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(12, 218)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 14
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'timerProgress
        '
        Me.timerProgress.Interval = 250
        '
        'chkAudio
        '
        Me.chkAudio.AutoSize = True
        Me.chkAudio.Checked = True
        Me.chkAudio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAudio.Location = New System.Drawing.Point(419, 177)
        Me.chkAudio.Name = "chkAudio"
        Me.chkAudio.Size = New System.Drawing.Size(62, 17)
        Me.chkAudio.TabIndex = 15
        Me.chkAudio.Text = "Sounds"
        Me.chkAudio.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 199)
        Me.Controls.Add(Me.chkAudio)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.cbOpen)
        Me.Controls.Add(Me.cbSharps)
        Me.Controls.Add(Me.cb1)
        Me.Controls.Add(Me.cb2)
        Me.Controls.Add(Me.cb3)
        Me.Controls.Add(Me.cb4)
        Me.Controls.Add(Me.cb5)
        Me.Controls.Add(Me.cb6)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.lblPrev)
        Me.Controls.Add(Me.lblPrevA)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.pb)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "Musikall Nots!"
        CType(Me.pb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents timerGT As System.Windows.Forms.Timer
    Friend WithEvents lblPrevA As System.Windows.Forms.Label
    Friend WithEvents lblPrev As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents cb6 As System.Windows.Forms.CheckBox
    Friend WithEvents cb5 As System.Windows.Forms.CheckBox
    Friend WithEvents cb4 As System.Windows.Forms.CheckBox
    Friend WithEvents cb3 As System.Windows.Forms.CheckBox
    Friend WithEvents cb2 As System.Windows.Forms.CheckBox
    Friend WithEvents cb1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbSharps As System.Windows.Forms.CheckBox
    Friend WithEvents cbOpen As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents timerProgress As System.Windows.Forms.Timer
    Friend WithEvents chkAudio As System.Windows.Forms.CheckBox

End Class
