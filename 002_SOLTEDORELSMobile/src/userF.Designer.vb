<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class userF
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TXT_Information = New System.Windows.Forms.TextBox
        Me.LAB_Title = New System.Windows.Forms.Label
        Me.picTop = New System.Windows.Forms.PictureBox
        Me.RB_PassOpt2 = New System.Windows.Forms.RadioButton
        Me.RB_PassOpt3 = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.PAN_Verlauf = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnBack = New System.Windows.Forms.Button
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        CType(Me.picTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PAN_Verlauf.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TXT_Information
        '
        Me.TXT_Information.AcceptsReturn = True
        Me.TXT_Information.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.TXT_Information.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Information.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Information.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_Information.ForeColor = System.Drawing.Color.Black
        Me.TXT_Information.Location = New System.Drawing.Point(0, 0)
        Me.TXT_Information.MaxLength = 0
        Me.TXT_Information.Multiline = True
        Me.TXT_Information.Name = "TXT_Information"
        Me.TXT_Information.ReadOnly = True
        Me.TXT_Information.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Information.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Information.Size = New System.Drawing.Size(232, 192)
        Me.TXT_Information.TabIndex = 4
        '
        'LAB_Title
        '
        Me.LAB_Title.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_Title.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_Title.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Title.ForeColor = System.Drawing.Color.Black
        Me.LAB_Title.Location = New System.Drawing.Point(27, 19)
        Me.LAB_Title.Name = "LAB_Title"
        Me.LAB_Title.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_Title.Size = New System.Drawing.Size(200, 25)
        Me.LAB_Title.TabIndex = 2
        Me.LAB_Title.Text = "Users"
        '
        'picTop
        '
        Me.picTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.picTop.Location = New System.Drawing.Point(12, 12)
        Me.picTop.Name = "picTop"
        Me.picTop.Size = New System.Drawing.Size(32, 32)
        Me.picTop.TabIndex = 1
        Me.picTop.TabStop = False
        '
        'RB_PassOpt2
        '
        Me.RB_PassOpt2.AutoSize = True
        Me.RB_PassOpt2.ForeColor = System.Drawing.Color.Black
        Me.RB_PassOpt2.Location = New System.Drawing.Point(12, 12)
        Me.RB_PassOpt2.Name = "RB_PassOpt2"
        Me.RB_PassOpt2.Size = New System.Drawing.Size(96, 17)
        Me.RB_PassOpt2.TabIndex = 7
        Me.RB_PassOpt2.TabStop = True
        Me.RB_PassOpt2.Text = "User Password"
        Me.RB_PassOpt2.UseVisualStyleBackColor = True
        '
        'RB_PassOpt3
        '
        Me.RB_PassOpt3.AutoSize = True
        Me.RB_PassOpt3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_PassOpt3.ForeColor = System.Drawing.Color.Black
        Me.RB_PassOpt3.Location = New System.Drawing.Point(12, 41)
        Me.RB_PassOpt3.Name = "RB_PassOpt3"
        Me.RB_PassOpt3.Size = New System.Drawing.Size(98, 17)
        Me.RB_PassOpt3.TabIndex = 8
        Me.RB_PassOpt3.TabStop = True
        Me.RB_PassOpt3.Text = "No Password"
        Me.RB_PassOpt3.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_Title)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.picTop)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(294, 48)
        Me.Panel2.TabIndex = 10
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 47)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(294, 1)
        Me.Panel3.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(31, 54)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(232, 262)
        Me.Panel4.TabIndex = 11
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.TXT_Information)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(232, 192)
        Me.Panel6.TabIndex = 10
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.RB_PassOpt2)
        Me.Panel5.Controls.Add(Me.RB_PassOpt3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 192)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(232, 70)
        Me.Panel5.TabIndex = 9
        '
        'PAN_Verlauf
        '
        Me.PAN_Verlauf.Controls.Add(Me.Panel1)
        Me.PAN_Verlauf.Controls.Add(Me.Panel17)
        Me.PAN_Verlauf.Controls.Add(Me.Panel14)
        Me.PAN_Verlauf.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Verlauf.Location = New System.Drawing.Point(0, 322)
        Me.PAN_Verlauf.Name = "PAN_Verlauf"
        Me.PAN_Verlauf.Size = New System.Drawing.Size(294, 51)
        Me.PAN_Verlauf.TabIndex = 12
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(294, 33)
        Me.Panel1.TabIndex = 13
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBack.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.Black
        Me.btnBack.Location = New System.Drawing.Point(31, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBack.Size = New System.Drawing.Size(100, 33)
        Me.btnBack.TabIndex = 4
        Me.btnBack.Text = "back"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'Panel17
        '
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 1)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(294, 6)
        Me.Panel17.TabIndex = 12
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(294, 1)
        Me.Panel14.TabIndex = 9
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 48)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(294, 6)
        Me.Panel7.TabIndex = 13
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel8.Location = New System.Drawing.Point(0, 316)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(294, 6)
        Me.Panel8.TabIndex = 14
        '
        'Panel9
        '
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel9.Location = New System.Drawing.Point(0, 54)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(31, 262)
        Me.Panel9.TabIndex = 15
        '
        'Panel10
        '
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel10.Location = New System.Drawing.Point(263, 54)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(31, 262)
        Me.Panel10.TabIndex = 16
        '
        'userF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnBack
        Me.ClientSize = New System.Drawing.Size(294, 373)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.PAN_Verlauf)
        Me.Controls.Add(Me.Panel2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 398)
        Me.Name = "userF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SOLTEDOR ELSmobile"
        CType(Me.picTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.PAN_Verlauf.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents TXT_Information As System.Windows.Forms.TextBox
    Public WithEvents LAB_Title As System.Windows.Forms.Label
    Public WithEvents picTop As System.Windows.Forms.PictureBox
    Friend WithEvents RB_PassOpt2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_PassOpt3 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents PAN_Verlauf As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
End Class
