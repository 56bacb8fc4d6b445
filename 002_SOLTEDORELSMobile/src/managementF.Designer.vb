<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class managementF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(managementF))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ILT_Icons = New System.Windows.Forms.ImageList(Me.components)
        Me.LVI_Menu = New System.Windows.Forms.ListView
        Me.BUT_Back = New System.Windows.Forms.Button
        Me.PAN_Verlauf = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PAN_Logo_topright = New System.Windows.Forms.Panel
        Me.LAB_Title = New System.Windows.Forms.Label
        Me.picTop = New System.Windows.Forms.PictureBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.PAN_Verlauf.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ILT_Icons
        '
        Me.ILT_Icons.ImageStream = CType(resources.GetObject("ILT_Icons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILT_Icons.TransparentColor = System.Drawing.Color.Transparent
        Me.ILT_Icons.Images.SetKeyName(0, "TIMEZONES")
        Me.ILT_Icons.Images.SetKeyName(1, "VACATIONS")
        Me.ILT_Icons.Images.SetKeyName(2, "HOLIDAYS")
        Me.ILT_Icons.Images.SetKeyName(3, "PROT")
        Me.ILT_Icons.Images.SetKeyName(4, "TRANSPONDERS")
        Me.ILT_Icons.Images.SetKeyName(5, "EVENTS")
        Me.ILT_Icons.Images.SetKeyName(6, "USERS")
        Me.ILT_Icons.Images.SetKeyName(7, "SYSTEM")
        Me.ILT_Icons.Images.SetKeyName(8, "SETUP")
        Me.ILT_Icons.Images.SetKeyName(9, "ELSP")
        Me.ILT_Icons.Images.SetKeyName(10, "GUARD")
        Me.ILT_Icons.Images.SetKeyName(11, "ACM")
        Me.ILT_Icons.Images.SetKeyName(12, "PRO47")
        '
        'LVI_Menu
        '
        Me.LVI_Menu.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.LVI_Menu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVI_Menu.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVI_Menu.ForeColor = System.Drawing.Color.Black
        Me.LVI_Menu.Location = New System.Drawing.Point(0, 0)
        Me.LVI_Menu.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.LVI_Menu.MultiSelect = False
        Me.LVI_Menu.Name = "LVI_Menu"
        Me.LVI_Menu.ShowGroups = False
        Me.LVI_Menu.Size = New System.Drawing.Size(485, 520)
        Me.LVI_Menu.TabIndex = 0
        Me.LVI_Menu.UseCompatibleStateImageBehavior = False
        Me.LVI_Menu.View = System.Windows.Forms.View.Details
        '
        'BUT_Back
        '
        Me.BUT_Back.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.BUT_Back.Cursor = System.Windows.Forms.Cursors.Default
        Me.BUT_Back.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BUT_Back.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BUT_Back.ForeColor = System.Drawing.Color.Black
        Me.BUT_Back.Location = New System.Drawing.Point(41, 0)
        Me.BUT_Back.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BUT_Back.Name = "BUT_Back"
        Me.BUT_Back.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BUT_Back.Size = New System.Drawing.Size(133, 41)
        Me.BUT_Back.TabIndex = 1
        Me.BUT_Back.Text = "back"
        Me.BUT_Back.UseVisualStyleBackColor = False
        '
        'PAN_Verlauf
        '
        Me.PAN_Verlauf.Controls.Add(Me.Panel1)
        Me.PAN_Verlauf.Controls.Add(Me.Panel17)
        Me.PAN_Verlauf.Controls.Add(Me.Panel14)
        Me.PAN_Verlauf.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Verlauf.Location = New System.Drawing.Point(0, 593)
        Me.PAN_Verlauf.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PAN_Verlauf.Name = "PAN_Verlauf"
        Me.PAN_Verlauf.Size = New System.Drawing.Size(567, 63)
        Me.PAN_Verlauf.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BUT_Back)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 8)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(567, 41)
        Me.Panel1.TabIndex = 12
        '
        'Panel17
        '
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 1)
        Me.Panel17.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(567, 7)
        Me.Panel17.TabIndex = 11
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(567, 1)
        Me.Panel14.TabIndex = 8
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_Logo_topright)
        Me.Panel2.Controls.Add(Me.LAB_Title)
        Me.Panel2.Controls.Add(Me.picTop)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(567, 59)
        Me.Panel2.TabIndex = 4
        '
        'PAN_Logo_topright
        '
        Me.PAN_Logo_topright.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_Logo_topright.Location = New System.Drawing.Point(479, 0)
        Me.PAN_Logo_topright.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PAN_Logo_topright.Name = "PAN_Logo_topright"
        Me.PAN_Logo_topright.Size = New System.Drawing.Size(88, 58)
        Me.PAN_Logo_topright.TabIndex = 3
        '
        'LAB_Title
        '
        Me.LAB_Title.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_Title.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_Title.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Title.ForeColor = System.Drawing.Color.Black
        Me.LAB_Title.Location = New System.Drawing.Point(35, 23)
        Me.LAB_Title.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LAB_Title.Name = "LAB_Title"
        Me.LAB_Title.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_Title.Size = New System.Drawing.Size(267, 31)
        Me.LAB_Title.TabIndex = 2
        Me.LAB_Title.Text = "Management"
        '
        'picTop
        '
        Me.picTop.Location = New System.Drawing.Point(16, 15)
        Me.picTop.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.picTop.Name = "picTop"
        Me.picTop.Size = New System.Drawing.Size(43, 39)
        Me.picTop.TabIndex = 1
        Me.picTop.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 58)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(567, 1)
        Me.Panel3.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LVI_Menu)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(41, 66)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(485, 520)
        Me.Panel4.TabIndex = 5
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 59)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(567, 7)
        Me.Panel5.TabIndex = 6
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 586)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(567, 7)
        Me.Panel6.TabIndex = 7
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(0, 66)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(41, 520)
        Me.Panel7.TabIndex = 8
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(526, 66)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(41, 520)
        Me.Panel8.TabIndex = 9
        '
        'managementF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BUT_Back
        Me.ClientSize = New System.Drawing.Size(567, 656)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PAN_Verlauf)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(467, 420)
        Me.Name = "managementF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "managementF"
        Me.PAN_Verlauf.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.picTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ILT_Icons As System.Windows.Forms.ImageList
    Public WithEvents LVI_Menu As System.Windows.Forms.ListView
    Public WithEvents BUT_Back As System.Windows.Forms.Button
    Friend WithEvents PAN_Verlauf As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents picTop As System.Windows.Forms.PictureBox
    Public WithEvents LAB_Title As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PAN_Logo_topright As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
End Class
