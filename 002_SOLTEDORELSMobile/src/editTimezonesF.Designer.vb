<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class editTimezonesF
#Region "Vom Windows Form-Designer generierter Code"
    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BUT_TzGoRight = New System.Windows.Forms.Button
        Me.BUT_TzGoLeft = New System.Windows.Forms.Button
        Me.TXT_TzNr = New System.Windows.Forms.TextBox
        Me.OPT_Set = New System.Windows.Forms.RadioButton
        Me.OPT_Delete = New System.Windows.Forms.RadioButton
        Me.PIC_Top = New System.Windows.Forms.PictureBox
        Me.TXT_To = New System.Windows.Forms.Label
        Me.TXT_From = New System.Windows.Forms.Label
        Me.LAB_title = New System.Windows.Forms.Label
        Me.BUT_back = New System.Windows.Forms.Button
        Me.GRD_Timezone = New System.Windows.Forms.DataGridView
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GRD_Timezone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'BUT_TzGoRight
        '
        Me.BUT_TzGoRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.BUT_TzGoRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.BUT_TzGoRight.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BUT_TzGoRight.ForeColor = System.Drawing.Color.Black
        Me.BUT_TzGoRight.Location = New System.Drawing.Point(57, 0)
        Me.BUT_TzGoRight.Name = "BUT_TzGoRight"
        Me.BUT_TzGoRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BUT_TzGoRight.Size = New System.Drawing.Size(33, 33)
        Me.BUT_TzGoRight.TabIndex = 10
        Me.BUT_TzGoRight.Text = ">"
        Me.BUT_TzGoRight.UseVisualStyleBackColor = False
        '
        'BUT_TzGoLeft
        '
        Me.BUT_TzGoLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.BUT_TzGoLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.BUT_TzGoLeft.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BUT_TzGoLeft.ForeColor = System.Drawing.Color.Black
        Me.BUT_TzGoLeft.Location = New System.Drawing.Point(24, 0)
        Me.BUT_TzGoLeft.Name = "BUT_TzGoLeft"
        Me.BUT_TzGoLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BUT_TzGoLeft.Size = New System.Drawing.Size(33, 33)
        Me.BUT_TzGoLeft.TabIndex = 9
        Me.BUT_TzGoLeft.Text = "<"
        Me.BUT_TzGoLeft.UseVisualStyleBackColor = False
        '
        'TXT_TzNr
        '
        Me.TXT_TzNr.AcceptsReturn = True
        Me.TXT_TzNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.TXT_TzNr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_TzNr.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_TzNr.ForeColor = System.Drawing.Color.White
        Me.TXT_TzNr.Location = New System.Drawing.Point(0, 0)
        Me.TXT_TzNr.MaxLength = 0
        Me.TXT_TzNr.Name = "TXT_TzNr"
        Me.TXT_TzNr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_TzNr.Size = New System.Drawing.Size(25, 23)
        Me.TXT_TzNr.TabIndex = 8
        Me.TXT_TzNr.Text = "Text1"
        '
        'OPT_Set
        '
        Me.OPT_Set.BackColor = System.Drawing.SystemColors.Window
        Me.OPT_Set.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Set.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OPT_Set.ForeColor = System.Drawing.Color.Black
        Me.OPT_Set.Location = New System.Drawing.Point(201, 52)
        Me.OPT_Set.Name = "OPT_Set"
        Me.OPT_Set.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Set.Size = New System.Drawing.Size(83, 17)
        Me.OPT_Set.TabIndex = 7
        Me.OPT_Set.TabStop = True
        Me.OPT_Set.Text = "set"
        Me.OPT_Set.UseVisualStyleBackColor = False
        '
        'OPT_Delete
        '
        Me.OPT_Delete.BackColor = System.Drawing.SystemColors.Window
        Me.OPT_Delete.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Delete.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OPT_Delete.ForeColor = System.Drawing.Color.Black
        Me.OPT_Delete.Location = New System.Drawing.Point(201, 75)
        Me.OPT_Delete.Name = "OPT_Delete"
        Me.OPT_Delete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Delete.Size = New System.Drawing.Size(83, 17)
        Me.OPT_Delete.TabIndex = 6
        Me.OPT_Delete.TabStop = True
        Me.OPT_Delete.Text = "delete"
        Me.OPT_Delete.UseVisualStyleBackColor = False
        '
        'PIC_Top
        '
        Me.PIC_Top.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIC_Top.Location = New System.Drawing.Point(12, 12)
        Me.PIC_Top.Name = "PIC_Top"
        Me.PIC_Top.Size = New System.Drawing.Size(32, 32)
        Me.PIC_Top.TabIndex = 5
        Me.PIC_Top.TabStop = False
        '
        'TXT_To
        '
        Me.TXT_To.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_To.Cursor = System.Windows.Forms.Cursors.Default
        Me.TXT_To.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_To.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_To.Location = New System.Drawing.Point(123, 26)
        Me.TXT_To.Name = "TXT_To"
        Me.TXT_To.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_To.Size = New System.Drawing.Size(80, 20)
        Me.TXT_To.TabIndex = 4
        Me.TXT_To.Text = "To:"
        Me.TXT_To.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_From
        '
        Me.TXT_From.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_From.Cursor = System.Windows.Forms.Cursors.Default
        Me.TXT_From.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_From.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_From.Location = New System.Drawing.Point(123, 0)
        Me.TXT_From.Name = "TXT_From"
        Me.TXT_From.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_From.Size = New System.Drawing.Size(80, 20)
        Me.TXT_From.TabIndex = 3
        Me.TXT_From.Text = "From:"
        Me.TXT_From.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_title
        '
        Me.LAB_title.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_title.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_title.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_title.ForeColor = System.Drawing.Color.Black
        Me.LAB_title.Location = New System.Drawing.Point(31, 19)
        Me.LAB_title.Name = "LAB_title"
        Me.LAB_title.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_title.Size = New System.Drawing.Size(200, 25)
        Me.LAB_title.TabIndex = 2
        Me.LAB_title.Text = "Timezones"
        '
        'BUT_back
        '
        Me.BUT_back.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.BUT_back.Cursor = System.Windows.Forms.Cursors.Default
        Me.BUT_back.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BUT_back.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BUT_back.ForeColor = System.Drawing.Color.Black
        Me.BUT_back.Location = New System.Drawing.Point(31, 0)
        Me.BUT_back.Name = "BUT_back"
        Me.BUT_back.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BUT_back.Size = New System.Drawing.Size(100, 33)
        Me.BUT_back.TabIndex = 1
        Me.BUT_back.Text = "back"
        Me.BUT_back.UseVisualStyleBackColor = False
        '
        'GRD_Timezone
        '
        Me.GRD_Timezone.AllowUserToAddRows = False
        Me.GRD_Timezone.AllowUserToDeleteRows = False
        Me.GRD_Timezone.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.GRD_Timezone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_Timezone.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRD_Timezone.GridColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(91, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.GRD_Timezone.Location = New System.Drawing.Point(0, 0)
        Me.GRD_Timezone.Name = "GRD_Timezone"
        Me.GRD_Timezone.ReadOnly = True
        Me.GRD_Timezone.RowHeadersVisible = False
        Me.GRD_Timezone.Size = New System.Drawing.Size(284, 178)
        Me.GRD_Timezone.TabIndex = 11
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.DateTimePicker1.CalendarTitleForeColor = System.Drawing.SystemColors.Control
        Me.DateTimePicker1.CustomFormat = "HH:mm"
        Me.DateTimePicker1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(220, 0)
        Me.DateTimePicker1.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DateTimePicker1.MinDate = New Date(2001, 1, 1, 0, 0, 0, 0)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowUpDown = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(64, 21)
        Me.DateTimePicker1.TabIndex = 12
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.CustomFormat = "HH:mm"
        Me.DateTimePicker2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.Location = New System.Drawing.Point(220, 26)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.ShowUpDown = True
        Me.DateTimePicker2.Size = New System.Drawing.Size(64, 21)
        Me.DateTimePicker2.TabIndex = 13
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DateTimePicker2)
        Me.Panel1.Controls.Add(Me.OPT_Set)
        Me.Panel1.Controls.Add(Me.TXT_TzNr)
        Me.Panel1.Controls.Add(Me.OPT_Delete)
        Me.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.Panel1.Controls.Add(Me.BUT_TzGoLeft)
        Me.Panel1.Controls.Add(Me.BUT_TzGoRight)
        Me.Panel1.Controls.Add(Me.TXT_From)
        Me.Panel1.Controls.Add(Me.TXT_To)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(31, 238)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(284, 95)
        Me.Panel1.TabIndex = 14
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_title)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.PIC_Top)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(346, 48)
        Me.Panel2.TabIndex = 15
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 47)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(346, 1)
        Me.Panel4.TabIndex = 6
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GRD_Timezone)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(31, 54)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(284, 178)
        Me.Panel3.TabIndex = 16
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Panel6)
        Me.Panel5.Controls.Add(Me.Panel17)
        Me.Panel5.Controls.Add(Me.Panel14)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 339)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(346, 51)
        Me.Panel5.TabIndex = 17
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BUT_back)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 7)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(346, 33)
        Me.Panel6.TabIndex = 14
        '
        'Panel17
        '
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 1)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(346, 6)
        Me.Panel17.TabIndex = 13
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(346, 1)
        Me.Panel14.TabIndex = 10
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 48)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(346, 6)
        Me.Panel7.TabIndex = 18
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel8.Location = New System.Drawing.Point(0, 333)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(346, 6)
        Me.Panel8.TabIndex = 19
        '
        'Panel9
        '
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel9.Location = New System.Drawing.Point(0, 54)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(31, 279)
        Me.Panel9.TabIndex = 20
        '
        'Panel10
        '
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel10.Location = New System.Drawing.Point(315, 54)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(31, 279)
        Me.Panel10.TabIndex = 21
        '
        'Panel11
        '
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel11.Location = New System.Drawing.Point(31, 232)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(284, 6)
        Me.Panel11.TabIndex = 22
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'editTimezonesF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BUT_back
        Me.ClientSize = New System.Drawing.Size(346, 390)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel5)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(354, 417)
        Me.Name = "editTimezonesF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SOLTEDOR ELSmobile"
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GRD_Timezone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents BUT_TzGoRight As System.Windows.Forms.Button
    Public WithEvents BUT_TzGoLeft As System.Windows.Forms.Button
    Public WithEvents TXT_TzNr As System.Windows.Forms.TextBox
    Public WithEvents OPT_Set As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Delete As System.Windows.Forms.RadioButton
    Public WithEvents PIC_Top As System.Windows.Forms.PictureBox
    Public WithEvents TXT_To As System.Windows.Forms.Label
    Public WithEvents TXT_From As System.Windows.Forms.Label
    Public WithEvents LAB_title As System.Windows.Forms.Label
    Public WithEvents BUT_back As System.Windows.Forms.Button
    Public WithEvents GRD_Timezone As System.Windows.Forms.DataGridView
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
#End Region 
End Class
