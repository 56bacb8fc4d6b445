<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class timezonesF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ILS_Icons = New System.Windows.Forms.ImageList(Me.components)
        Me.TRE_Timezones = New System.Windows.Forms.TreeView()
        Me.BUT_Back = New System.Windows.Forms.Button()
        Me.PIC_Top = New System.Windows.Forms.PictureBox()
        Me.LAB_Title = New System.Windows.Forms.Label()
        Me.PAN_Verlauf = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BUT_EditTimezones = New System.Windows.Forms.Button()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_Verlauf.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'ILS_Icons
        '
        Me.ILS_Icons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ILS_Icons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ILS_Icons.TransparentColor = System.Drawing.Color.Transparent
        '
        'TRE_Timezones
        '
        Me.TRE_Timezones.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.TRE_Timezones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TRE_Timezones.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TRE_Timezones.ForeColor = System.Drawing.Color.Black
        Me.TRE_Timezones.Indent = 0
        Me.TRE_Timezones.ItemHeight = 16
        Me.TRE_Timezones.Location = New System.Drawing.Point(0, 0)
        Me.TRE_Timezones.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TRE_Timezones.Name = "TRE_Timezones"
        Me.TRE_Timezones.Size = New System.Drawing.Size(489, 422)
        Me.TRE_Timezones.TabIndex = 0
        Me.TRE_Timezones.Visible = False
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
        Me.BUT_Back.TabIndex = 2
        Me.BUT_Back.Text = "back"
        Me.BUT_Back.UseVisualStyleBackColor = False
        '
        'PIC_Top
        '
        Me.PIC_Top.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIC_Top.Location = New System.Drawing.Point(16, 15)
        Me.PIC_Top.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PIC_Top.Name = "PIC_Top"
        Me.PIC_Top.Size = New System.Drawing.Size(43, 39)
        Me.PIC_Top.TabIndex = 2
        Me.PIC_Top.TabStop = False
        '
        'LAB_Title
        '
        Me.LAB_Title.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_Title.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_Title.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Title.ForeColor = System.Drawing.Color.Black
        Me.LAB_Title.Location = New System.Drawing.Point(36, 23)
        Me.LAB_Title.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LAB_Title.Name = "LAB_Title"
        Me.LAB_Title.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_Title.Size = New System.Drawing.Size(267, 31)
        Me.LAB_Title.TabIndex = 3
        Me.LAB_Title.Text = "Timezones"
        '
        'PAN_Verlauf
        '
        Me.PAN_Verlauf.Controls.Add(Me.Panel1)
        Me.PAN_Verlauf.Controls.Add(Me.Panel17)
        Me.PAN_Verlauf.Controls.Add(Me.Panel14)
        Me.PAN_Verlauf.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Verlauf.Location = New System.Drawing.Point(0, 495)
        Me.PAN_Verlauf.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PAN_Verlauf.Name = "PAN_Verlauf"
        Me.PAN_Verlauf.Size = New System.Drawing.Size(571, 63)
        Me.PAN_Verlauf.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BUT_Back)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 8)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(571, 41)
        Me.Panel1.TabIndex = 13
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.BUT_EditTimezones)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(308, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(263, 41)
        Me.Panel2.TabIndex = 3
        '
        'BUT_EditTimezones
        '
        Me.BUT_EditTimezones.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.BUT_EditTimezones.Cursor = System.Windows.Forms.Cursors.Default
        Me.BUT_EditTimezones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BUT_EditTimezones.ForeColor = System.Drawing.Color.Black
        Me.BUT_EditTimezones.Location = New System.Drawing.Point(0, 0)
        Me.BUT_EditTimezones.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BUT_EditTimezones.Name = "BUT_EditTimezones"
        Me.BUT_EditTimezones.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BUT_EditTimezones.Size = New System.Drawing.Size(221, 41)
        Me.BUT_EditTimezones.TabIndex = 1
        Me.BUT_EditTimezones.Text = "edit timezones"
        Me.BUT_EditTimezones.UseVisualStyleBackColor = False
        '
        'Panel17
        '
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 1)
        Me.Panel17.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(571, 7)
        Me.Panel17.TabIndex = 12
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(571, 1)
        Me.Panel14.TabIndex = 9
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LAB_Title)
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.PIC_Top)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(571, 59)
        Me.Panel4.TabIndex = 7
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 58)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(571, 1)
        Me.Panel6.TabIndex = 4
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.TRE_Timezones)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(41, 66)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(489, 422)
        Me.Panel5.TabIndex = 8
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 59)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(571, 7)
        Me.Panel3.TabIndex = 9
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(0, 488)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(571, 7)
        Me.Panel7.TabIndex = 10
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 66)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(41, 422)
        Me.Panel8.TabIndex = 11
        '
        'Panel9
        '
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel9.Location = New System.Drawing.Point(530, 66)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(41, 422)
        Me.Panel9.TabIndex = 12
        '
        'timezonesF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BUT_Back
        Me.ClientSize = New System.Drawing.Size(571, 558)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.PAN_Verlauf)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(575, 580)
        Me.Name = "timezonesF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "timezonesF"
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_Verlauf.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ILS_Icons As Windows.Forms.ImageList
    Public WithEvents TRE_Timezones As Windows.Forms.TreeView
    Public WithEvents BUT_Back As Windows.Forms.Button
    Public WithEvents PIC_Top As Windows.Forms.PictureBox
    Public WithEvents LAB_Title As Windows.Forms.Label
    Friend WithEvents PAN_Verlauf As Windows.Forms.Panel
    Friend WithEvents Panel4 As Windows.Forms.Panel
    Friend WithEvents Panel5 As Windows.Forms.Panel
    Friend WithEvents Panel6 As Windows.Forms.Panel
    Friend WithEvents Panel2 As Windows.Forms.Panel
    Public WithEvents BUT_EditTimezones As Windows.Forms.Button
    Friend WithEvents Panel14 As Windows.Forms.Panel
    Friend WithEvents Panel17 As Windows.Forms.Panel
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents Panel3 As Windows.Forms.Panel
    Friend WithEvents Panel7 As Windows.Forms.Panel
    Friend WithEvents Panel8 As Windows.Forms.Panel
    Friend WithEvents Panel9 As Windows.Forms.Panel
End Class
