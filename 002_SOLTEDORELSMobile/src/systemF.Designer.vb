<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class systemF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents PIC_Top As System.Windows.Forms.PictureBox
    Public WithEvents LAB_Title As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PIC_Top = New System.Windows.Forms.PictureBox
        Me.LAB_Title = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.MsgMasterCard = New System.Windows.Forms.GroupBox
        Me.Button_MultiMasterCard_1 = New System.Windows.Forms.Button
        Me.LabelMasterCardSystemNumber = New System.Windows.Forms.Label
        Me.LabelMasterCardHRNumber = New System.Windows.Forms.Label
        Me.LabelMasterCardInfomation = New System.Windows.Forms.Label
        Me.ButtonMasterCard_1 = New System.Windows.Forms.Button
        Me.MsgDatabase = New System.Windows.Forms.GroupBox
        Me.ButtonDatabase_3 = New System.Windows.Forms.Button
        Me.ButtonDatabase_2 = New System.Windows.Forms.Button
        Me.ButtonDatabase_1 = New System.Windows.Forms.Button
        Me.MsgAuthentication = New System.Windows.Forms.GroupBox
        Me.ButtonAuthentication_4 = New System.Windows.Forms.Button
        Me.ButtonAuthentication_3 = New System.Windows.Forms.Button
        Me.ButtonAuthentication_2 = New System.Windows.Forms.Button
        Me.ButtonAuthentication_1 = New System.Windows.Forms.Button
        Me.PAN_Verlauf = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnBack = New System.Windows.Forms.Button
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.MsgMasterCard.SuspendLayout()
        Me.MsgDatabase.SuspendLayout()
        Me.MsgAuthentication.SuspendLayout()
        Me.PAN_Verlauf.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PIC_Top
        '
        Me.PIC_Top.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIC_Top.Location = New System.Drawing.Point(12, 12)
        Me.PIC_Top.Name = "PIC_Top"
        Me.PIC_Top.Size = New System.Drawing.Size(32, 32)
        Me.PIC_Top.TabIndex = 1
        Me.PIC_Top.TabStop = False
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
        Me.LAB_Title.TabIndex = 0
        Me.LAB_Title.Text = "System functions"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "db"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "db"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_Title)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.PIC_Top)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(554, 48)
        Me.Panel2.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 47)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(554, 1)
        Me.Panel3.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.AutoScroll = True
        Me.Panel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel4.Controls.Add(Me.MsgMasterCard)
        Me.Panel4.Controls.Add(Me.MsgDatabase)
        Me.Panel4.Controls.Add(Me.MsgAuthentication)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(31, 54)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(492, 435)
        Me.Panel4.TabIndex = 34
        '
        'MsgMasterCard
        '
        Me.MsgMasterCard.Controls.Add(Me.Button_MultiMasterCard_1)
        Me.MsgMasterCard.Controls.Add(Me.LabelMasterCardSystemNumber)
        Me.MsgMasterCard.Controls.Add(Me.LabelMasterCardHRNumber)
        Me.MsgMasterCard.Controls.Add(Me.LabelMasterCardInfomation)
        Me.MsgMasterCard.Controls.Add(Me.ButtonMasterCard_1)
        Me.MsgMasterCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsgMasterCard.Location = New System.Drawing.Point(14, 271)
        Me.MsgMasterCard.Margin = New System.Windows.Forms.Padding(2)
        Me.MsgMasterCard.Name = "MsgMasterCard"
        Me.MsgMasterCard.Padding = New System.Windows.Forms.Padding(2)
        Me.MsgMasterCard.Size = New System.Drawing.Size(460, 146)
        Me.MsgMasterCard.TabIndex = 29
        Me.MsgMasterCard.TabStop = False
        Me.MsgMasterCard.Text = "MsgMasterCard"
        '
        'Button_MultiMasterCard_1
        '
        Me.Button_MultiMasterCard_1.Location = New System.Drawing.Point(80, 97)
        Me.Button_MultiMasterCard_1.Name = "Button_MultiMasterCard_1"
        Me.Button_MultiMasterCard_1.Size = New System.Drawing.Size(360, 23)
        Me.Button_MultiMasterCard_1.TabIndex = 8
        Me.Button_MultiMasterCard_1.Text = "Button_MultiMasterCard_1"
        Me.Button_MultiMasterCard_1.UseVisualStyleBackColor = True
        Me.Button_MultiMasterCard_1.Visible = False
        '
        'LabelMasterCardSystemNumber
        '
        Me.LabelMasterCardSystemNumber.AutoSize = True
        Me.LabelMasterCardSystemNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMasterCardSystemNumber.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.LabelMasterCardSystemNumber.Location = New System.Drawing.Point(5, 77)
        Me.LabelMasterCardSystemNumber.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelMasterCardSystemNumber.Name = "LabelMasterCardSystemNumber"
        Me.LabelMasterCardSystemNumber.Size = New System.Drawing.Size(158, 13)
        Me.LabelMasterCardSystemNumber.TabIndex = 7
        Me.LabelMasterCardSystemNumber.Text = "LabelMasterCardSystemNumber"
        '
        'LabelMasterCardHRNumber
        '
        Me.LabelMasterCardHRNumber.AutoSize = True
        Me.LabelMasterCardHRNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMasterCardHRNumber.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.LabelMasterCardHRNumber.Location = New System.Drawing.Point(5, 102)
        Me.LabelMasterCardHRNumber.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelMasterCardHRNumber.Name = "LabelMasterCardHRNumber"
        Me.LabelMasterCardHRNumber.Size = New System.Drawing.Size(140, 13)
        Me.LabelMasterCardHRNumber.TabIndex = 6
        Me.LabelMasterCardHRNumber.Text = "LabelMasterCardHRNumber"
        '
        'LabelMasterCardInfomation
        '
        Me.LabelMasterCardInfomation.AutoSize = True
        Me.LabelMasterCardInfomation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMasterCardInfomation.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.LabelMasterCardInfomation.Location = New System.Drawing.Point(5, 55)
        Me.LabelMasterCardInfomation.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelMasterCardInfomation.Name = "LabelMasterCardInfomation"
        Me.LabelMasterCardInfomation.Size = New System.Drawing.Size(136, 13)
        Me.LabelMasterCardInfomation.TabIndex = 5
        Me.LabelMasterCardInfomation.Text = "LabelMasterCardInfomation"
        '
        'ButtonMasterCard_1
        '
        Me.ButtonMasterCard_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMasterCard_1.Location = New System.Drawing.Point(8, 17)
        Me.ButtonMasterCard_1.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonMasterCard_1.Name = "ButtonMasterCard_1"
        Me.ButtonMasterCard_1.Size = New System.Drawing.Size(432, 23)
        Me.ButtonMasterCard_1.TabIndex = 1
        Me.ButtonMasterCard_1.Text = "ButtonMasterCard_1"
        Me.ButtonMasterCard_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonMasterCard_1.UseVisualStyleBackColor = True
        '
        'MsgDatabase
        '
        Me.MsgDatabase.Controls.Add(Me.ButtonDatabase_3)
        Me.MsgDatabase.Controls.Add(Me.ButtonDatabase_2)
        Me.MsgDatabase.Controls.Add(Me.ButtonDatabase_1)
        Me.MsgDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsgDatabase.Location = New System.Drawing.Point(14, 157)
        Me.MsgDatabase.Margin = New System.Windows.Forms.Padding(2)
        Me.MsgDatabase.Name = "MsgDatabase"
        Me.MsgDatabase.Padding = New System.Windows.Forms.Padding(2)
        Me.MsgDatabase.Size = New System.Drawing.Size(460, 110)
        Me.MsgDatabase.TabIndex = 28
        Me.MsgDatabase.TabStop = False
        Me.MsgDatabase.Text = "MsgDatabase"
        '
        'ButtonDatabase_3
        '
        Me.ButtonDatabase_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDatabase_3.Location = New System.Drawing.Point(8, 76)
        Me.ButtonDatabase_3.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonDatabase_3.Name = "ButtonDatabase_3"
        Me.ButtonDatabase_3.Size = New System.Drawing.Size(432, 23)
        Me.ButtonDatabase_3.TabIndex = 3
        Me.ButtonDatabase_3.Text = "ButtonDatabase_3"
        Me.ButtonDatabase_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonDatabase_3.UseVisualStyleBackColor = True
        '
        'ButtonDatabase_2
        '
        Me.ButtonDatabase_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDatabase_2.Location = New System.Drawing.Point(8, 48)
        Me.ButtonDatabase_2.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonDatabase_2.Name = "ButtonDatabase_2"
        Me.ButtonDatabase_2.Size = New System.Drawing.Size(432, 23)
        Me.ButtonDatabase_2.TabIndex = 2
        Me.ButtonDatabase_2.Text = "ButtonDatabase_2"
        Me.ButtonDatabase_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonDatabase_2.UseVisualStyleBackColor = True
        '
        'ButtonDatabase_1
        '
        Me.ButtonDatabase_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDatabase_1.Location = New System.Drawing.Point(8, 20)
        Me.ButtonDatabase_1.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonDatabase_1.Name = "ButtonDatabase_1"
        Me.ButtonDatabase_1.Size = New System.Drawing.Size(432, 23)
        Me.ButtonDatabase_1.TabIndex = 1
        Me.ButtonDatabase_1.Text = "ButtonDatabase_1"
        Me.ButtonDatabase_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonDatabase_1.UseVisualStyleBackColor = True
        '
        'MsgAuthentication
        '
        Me.MsgAuthentication.Controls.Add(Me.ButtonAuthentication_4)
        Me.MsgAuthentication.Controls.Add(Me.ButtonAuthentication_3)
        Me.MsgAuthentication.Controls.Add(Me.ButtonAuthentication_2)
        Me.MsgAuthentication.Controls.Add(Me.ButtonAuthentication_1)
        Me.MsgAuthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsgAuthentication.Location = New System.Drawing.Point(14, 18)
        Me.MsgAuthentication.Margin = New System.Windows.Forms.Padding(2)
        Me.MsgAuthentication.Name = "MsgAuthentication"
        Me.MsgAuthentication.Padding = New System.Windows.Forms.Padding(2)
        Me.MsgAuthentication.Size = New System.Drawing.Size(460, 134)
        Me.MsgAuthentication.TabIndex = 27
        Me.MsgAuthentication.TabStop = False
        Me.MsgAuthentication.Text = "MsgAuthentication"
        '
        'ButtonAuthentication_4
        '
        Me.ButtonAuthentication_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAuthentication_4.Location = New System.Drawing.Point(8, 101)
        Me.ButtonAuthentication_4.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonAuthentication_4.Name = "ButtonAuthentication_4"
        Me.ButtonAuthentication_4.Size = New System.Drawing.Size(432, 23)
        Me.ButtonAuthentication_4.TabIndex = 3
        Me.ButtonAuthentication_4.Text = "ButtonAuthentication_4"
        Me.ButtonAuthentication_4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAuthentication_4.UseVisualStyleBackColor = True
        '
        'ButtonAuthentication_3
        '
        Me.ButtonAuthentication_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAuthentication_3.Location = New System.Drawing.Point(8, 73)
        Me.ButtonAuthentication_3.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonAuthentication_3.Name = "ButtonAuthentication_3"
        Me.ButtonAuthentication_3.Size = New System.Drawing.Size(432, 23)
        Me.ButtonAuthentication_3.TabIndex = 2
        Me.ButtonAuthentication_3.Text = "ButtonAuthentication_3"
        Me.ButtonAuthentication_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAuthentication_3.UseVisualStyleBackColor = True
        '
        'ButtonAuthentication_2
        '
        Me.ButtonAuthentication_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAuthentication_2.Location = New System.Drawing.Point(8, 46)
        Me.ButtonAuthentication_2.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonAuthentication_2.Name = "ButtonAuthentication_2"
        Me.ButtonAuthentication_2.Size = New System.Drawing.Size(432, 23)
        Me.ButtonAuthentication_2.TabIndex = 1
        Me.ButtonAuthentication_2.Text = "ButtonAuthentication_2"
        Me.ButtonAuthentication_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAuthentication_2.UseVisualStyleBackColor = True
        '
        'ButtonAuthentication_1
        '
        Me.ButtonAuthentication_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAuthentication_1.Location = New System.Drawing.Point(8, 18)
        Me.ButtonAuthentication_1.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonAuthentication_1.Name = "ButtonAuthentication_1"
        Me.ButtonAuthentication_1.Size = New System.Drawing.Size(432, 23)
        Me.ButtonAuthentication_1.TabIndex = 0
        Me.ButtonAuthentication_1.Text = "ButtonAuthentication_1"
        Me.ButtonAuthentication_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAuthentication_1.UseVisualStyleBackColor = True
        '
        'PAN_Verlauf
        '
        Me.PAN_Verlauf.Controls.Add(Me.Panel1)
        Me.PAN_Verlauf.Controls.Add(Me.Panel17)
        Me.PAN_Verlauf.Controls.Add(Me.Panel14)
        Me.PAN_Verlauf.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Verlauf.Location = New System.Drawing.Point(0, 495)
        Me.PAN_Verlauf.Name = "PAN_Verlauf"
        Me.PAN_Verlauf.Size = New System.Drawing.Size(554, 51)
        Me.PAN_Verlauf.TabIndex = 35
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(554, 33)
        Me.Panel1.TabIndex = 0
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
        Me.btnBack.TabIndex = 0
        Me.btnBack.Text = "back"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'Panel17
        '
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 1)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(554, 6)
        Me.Panel17.TabIndex = 2
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(554, 1)
        Me.Panel14.TabIndex = 9
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 48)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(554, 6)
        Me.Panel7.TabIndex = 3
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel8.Location = New System.Drawing.Point(0, 489)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(554, 6)
        Me.Panel8.TabIndex = 0
        '
        'Panel9
        '
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel9.Location = New System.Drawing.Point(0, 54)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(31, 435)
        Me.Panel9.TabIndex = 2
        '
        'Panel10
        '
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel10.Location = New System.Drawing.Point(523, 54)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(31, 435)
        Me.Panel10.TabIndex = 4
        '
        'systemF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnBack
        Me.ClientSize = New System.Drawing.Size(554, 546)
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
        Me.Name = "systemF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SOLTEDOR ELSmobile"
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.MsgMasterCard.ResumeLayout(False)
        Me.MsgMasterCard.PerformLayout()
        Me.MsgDatabase.ResumeLayout(False)
        Me.MsgAuthentication.ResumeLayout(False)
        Me.PAN_Verlauf.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PAN_Verlauf As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents MsgAuthentication As System.Windows.Forms.GroupBox
    Friend WithEvents MsgDatabase As System.Windows.Forms.GroupBox
    Friend WithEvents MsgMasterCard As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonMasterCard_1 As System.Windows.Forms.Button
    Friend WithEvents ButtonDatabase_3 As System.Windows.Forms.Button
    Friend WithEvents ButtonDatabase_2 As System.Windows.Forms.Button
    Friend WithEvents ButtonDatabase_1 As System.Windows.Forms.Button
    Friend WithEvents ButtonAuthentication_4 As System.Windows.Forms.Button
    Friend WithEvents ButtonAuthentication_3 As System.Windows.Forms.Button
    Friend WithEvents ButtonAuthentication_2 As System.Windows.Forms.Button
    Friend WithEvents ButtonAuthentication_1 As System.Windows.Forms.Button
    Friend WithEvents LabelMasterCardSystemNumber As System.Windows.Forms.Label
    Friend WithEvents LabelMasterCardHRNumber As System.Windows.Forms.Label
    Friend WithEvents LabelMasterCardInfomation As System.Windows.Forms.Label
    Friend WithEvents Button_MultiMasterCard_1 As System.Windows.Forms.Button
End Class
