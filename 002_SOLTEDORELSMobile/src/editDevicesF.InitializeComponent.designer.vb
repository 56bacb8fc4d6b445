Partial Class editDevicesF
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        FRA_Sps = New System.Windows.Forms.GroupBox
        Panel20 = New System.Windows.Forms.Panel
        LAB_TimeParameter1 = New System.Windows.Forms.Label
        LAB_Sec1 = New System.Windows.Forms.Label
        TXT_TimeParameter5 = New System.Windows.Forms.TextBox
        LAB_Sec2 = New System.Windows.Forms.Label
        LAB_Modus2 = New System.Windows.Forms.Label
        LAB_TimeParameter4 = New System.Windows.Forms.Label
        TXT_TimeParameter3 = New System.Windows.Forms.TextBox
        LAB_TimeParameter2 = New System.Windows.Forms.Label
        TXT_TimeParameter2 = New System.Windows.Forms.TextBox
        LAB_TimeParameter3 = New System.Windows.Forms.Label
        TXT_TimeParameter1 = New System.Windows.Forms.TextBox
        LAB_Timezone = New System.Windows.Forms.Label
        TXT_TimeParameter4 = New System.Windows.Forms.TextBox
        LAB_Sec4 = New System.Windows.Forms.Label
        LAB_Sec3 = New System.Windows.Forms.Label
        Line2 = New System.Windows.Forms.Label
        Panel19 = New System.Windows.Forms.Panel
        LAB_SpsConfig = New System.Windows.Forms.Label
        CMB_SpsSelect = New System.Windows.Forms.ComboBox
        TXT_SpsConfigNum = New System.Windows.Forms.TextBox
        LAB_OverrideTZ2 = New System.Windows.Forms.Label
        LAB_Modus = New System.Windows.Forms.Label
        CMB_OverrideTZ1 = New System.Windows.Forms.ComboBox
        Line3 = New System.Windows.Forms.Label
        CMB_OverrideTZ2 = New System.Windows.Forms.ComboBox
        CMB_CouplingTime = New System.Windows.Forms.ComboBox
        CMB_FreeOpenTZ = New System.Windows.Forms.ComboBox
        chkBattSaveMode = New System.Windows.Forms.CheckBox
        cbSpecialFunction = New System.Windows.Forms.ComboBox
        LAB_OverrideTZ1 = New System.Windows.Forms.Label
        LAB_FreeOpenTZ = New System.Windows.Forms.Label
        LAB_SpecialFunction = New System.Windows.Forms.Label
        LAB_CouplingTime = New System.Windows.Forms.Label
        FRA_Transponders = New System.Windows.Forms.GroupBox
        Panel12 = New System.Windows.Forms.Panel
        Panel14 = New System.Windows.Forms.Panel
        BUT_Remove = New System.Windows.Forms.Button
        Panel13 = New System.Windows.Forms.Panel
        BUT_Add = New System.Windows.Forms.Button
        Panel15 = New System.Windows.Forms.Panel
        Panel16 = New System.Windows.Forms.Panel
        Panel33 = New System.Windows.Forms.Panel
        Panel8 = New System.Windows.Forms.Panel
        Panel11 = New System.Windows.Forms.Panel
        LST_Access = New System.Windows.Forms.ListBox
        ContextMenuAccessList = New System.Windows.Forms.ContextMenuStrip(components)
        MI_AccessList_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        MI_AccessList_DeselectAll = New System.Windows.Forms.ToolStripMenuItem
        ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        MI_AccessList_ShowDetails = New System.Windows.Forms.ToolStripMenuItem
        MI_AccessList_ChangeTimezone = New System.Windows.Forms.ToolStripMenuItem
        Panel9 = New System.Windows.Forms.Panel
        Panel10 = New System.Windows.Forms.Panel
        LAB_Access = New System.Windows.Forms.Label
        Panel31 = New System.Windows.Forms.Panel
        Panel4 = New System.Windows.Forms.Panel
        Panel7 = New System.Windows.Forms.Panel
        LST_NoAccess = New System.Windows.Forms.ListBox
        ContextMenuNoAccessList = New System.Windows.Forms.ContextMenuStrip(components)
        MI_NoAccessList_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        MI_NoAccessList_DeselectAll = New System.Windows.Forms.ToolStripMenuItem
        Panel5 = New System.Windows.Forms.Panel
        Panel6 = New System.Windows.Forms.Panel
        LAB_NoAccess = New System.Windows.Forms.Label
        Panel32 = New System.Windows.Forms.Panel
        BUT_Save = New System.Windows.Forms.Button
        FRA_Device = New System.Windows.Forms.GroupBox
        Panel22 = New System.Windows.Forms.Panel
        TXT_Rd3 = New System.Windows.Forms.TextBox
        LAB_Rd2 = New System.Windows.Forms.Label
        LAB_Rd3 = New System.Windows.Forms.Label
        TXT_Rd2 = New System.Windows.Forms.TextBox
        TXT_Rd1 = New System.Windows.Forms.TextBox
        LAB_Rd1 = New System.Windows.Forms.Label
        TXT_Description = New System.Windows.Forms.TextBox
        LAB_Description = New System.Windows.Forms.Label
        Line1 = New System.Windows.Forms.Label
        Panel21 = New System.Windows.Forms.Panel
        LAB_SerialNumber = New System.Windows.Forms.Label
        BUT_ExtReader = New System.Windows.Forms.Button
        TXT_Extended = New System.Windows.Forms.TextBox
        TXT_DevType = New System.Windows.Forms.TextBox
        TXT_SerialNumber = New System.Windows.Forms.TextBox
        LAB_DevType = New System.Windows.Forms.Label
        Panel2 = New System.Windows.Forms.Panel
        FRA_PROT = New System.Windows.Forms.GroupBox
        Panel18 = New System.Windows.Forms.Panel
        CB_BuzzerActive = New System.Windows.Forms.CheckBox
        LB_BuzzerActive = New System.Windows.Forms.Label
        LabelWaitSecondCard = New System.Windows.Forms.Label
        TextBoxWaitSecondCard = New System.Windows.Forms.TextBox
        DTP_PassBack_ResetTime = New System.Windows.Forms.DateTimePicker
        DTP_PassBack_Time = New System.Windows.Forms.DateTimePicker
        LB_PassBack_ResetTime = New System.Windows.Forms.Label
        LB_PassBack_Time = New System.Windows.Forms.Label
        lblOfficeTZ = New System.Windows.Forms.Label
        cbOfficeTZ = New System.Windows.Forms.ComboBox
        LAB_DepassivNo = New System.Windows.Forms.Label
        CMB_DepassivNo = New System.Windows.Forms.ComboBox
        Panel1 = New System.Windows.Forms.Panel
        LabelMasterCard = New System.Windows.Forms.Label
        Panel3 = New System.Windows.Forms.Panel
        PAN_Verlauf = New System.Windows.Forms.Panel
        Panel17 = New System.Windows.Forms.Panel
        Panel26 = New System.Windows.Forms.Panel
        Panel25 = New System.Windows.Forms.Panel
        btnBack = New System.Windows.Forms.Button
        Panel23 = New System.Windows.Forms.Panel
        Panel24 = New System.Windows.Forms.Panel
        Panel27 = New System.Windows.Forms.Panel
        Panel28 = New System.Windows.Forms.Panel
        Panel29 = New System.Windows.Forms.Panel
        Panel30 = New System.Windows.Forms.Panel
        FRA_Sps.SuspendLayout()
        Panel20.SuspendLayout()
        Panel19.SuspendLayout()
        FRA_Transponders.SuspendLayout()
        Panel12.SuspendLayout()
        Panel14.SuspendLayout()
        Panel13.SuspendLayout()
        Panel15.SuspendLayout()
        Panel8.SuspendLayout()
        Panel11.SuspendLayout()
        ContextMenuAccessList.SuspendLayout()
        Panel9.SuspendLayout()
        Panel4.SuspendLayout()
        Panel7.SuspendLayout()
        ContextMenuNoAccessList.SuspendLayout()
        Panel5.SuspendLayout()
        FRA_Device.SuspendLayout()
        Panel22.SuspendLayout()
        Panel21.SuspendLayout()
        Panel2.SuspendLayout()
        FRA_PROT.SuspendLayout()
        Panel18.SuspendLayout()
        Panel1.SuspendLayout()
        Panel3.SuspendLayout()
        PAN_Verlauf.SuspendLayout()
        Panel17.SuspendLayout()
        Panel26.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRA_Sps
        '
        FRA_Sps.BackColor = System.Drawing.Color.White
        FRA_Sps.Controls.Add(Panel20)
        FRA_Sps.Controls.Add(Line2)
        FRA_Sps.Controls.Add(Panel19)
        FRA_Sps.Dock = System.Windows.Forms.DockStyle.Top
        FRA_Sps.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FRA_Sps.ForeColor = System.Drawing.SystemColors.WindowText
        FRA_Sps.Location = New System.Drawing.Point(0, 192)
        FRA_Sps.Name = "FRA_Sps"
        FRA_Sps.RightToLeft = System.Windows.Forms.RightToLeft.No
        FRA_Sps.Size = New System.Drawing.Size(320, 243)
        FRA_Sps.TabIndex = 7
        FRA_Sps.TabStop = False
        '
        'Panel20
        '
        Panel20.Controls.Add(LAB_TimeParameter1)
        Panel20.Controls.Add(LAB_Sec1)
        Panel20.Controls.Add(TXT_TimeParameter5)
        Panel20.Controls.Add(LAB_Sec2)
        Panel20.Controls.Add(LAB_Modus2)
        Panel20.Controls.Add(LAB_TimeParameter4)
        Panel20.Controls.Add(TXT_TimeParameter3)
        Panel20.Controls.Add(LAB_TimeParameter2)
        Panel20.Controls.Add(TXT_TimeParameter2)
        Panel20.Controls.Add(LAB_TimeParameter3)
        Panel20.Controls.Add(TXT_TimeParameter1)
        Panel20.Controls.Add(LAB_Timezone)
        Panel20.Controls.Add(TXT_TimeParameter4)
        Panel20.Controls.Add(LAB_Sec4)
        Panel20.Controls.Add(LAB_Sec3)
        Panel20.Dock = System.Windows.Forms.DockStyle.Fill
        Panel20.Location = New System.Drawing.Point(3, 72)
        Panel20.Name = "Panel20"
        Panel20.Size = New System.Drawing.Size(314, 168)
        Panel20.TabIndex = 20
        '
        'LAB_TimeParameter1
        '
        LAB_TimeParameter1.BackColor = System.Drawing.SystemColors.Window
        LAB_TimeParameter1.Cursor = System.Windows.Forms.Cursors.Default
        LAB_TimeParameter1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_TimeParameter1.ForeColor = System.Drawing.Color.Black
        LAB_TimeParameter1.Location = New System.Drawing.Point(6, 9)
        LAB_TimeParameter1.Name = "LAB_TimeParameter1"
        LAB_TimeParameter1.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_TimeParameter1.Size = New System.Drawing.Size(199, 17)
        LAB_TimeParameter1.TabIndex = 0
        LAB_TimeParameter1.Text = "Time parameter 1"
        '
        'LAB_Sec1
        '
        LAB_Sec1.BackColor = System.Drawing.SystemColors.Window
        LAB_Sec1.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Sec1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Sec1.ForeColor = System.Drawing.Color.Black
        LAB_Sec1.Location = New System.Drawing.Point(274, 9)
        LAB_Sec1.Name = "LAB_Sec1"
        LAB_Sec1.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Sec1.Size = New System.Drawing.Size(31, 17)
        LAB_Sec1.TabIndex = 2
        LAB_Sec1.Text = "sec"
        '
        'TXT_TimeParameter5
        '
        TXT_TimeParameter5.AcceptsReturn = True
        TXT_TimeParameter5.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TXT_TimeParameter5.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_TimeParameter5.Enabled = False
        TXT_TimeParameter5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_TimeParameter5.ForeColor = System.Drawing.Color.Black
        TXT_TimeParameter5.Location = New System.Drawing.Point(211, 114)
        TXT_TimeParameter5.MaxLength = 0
        TXT_TimeParameter5.Name = "TXT_TimeParameter5"
        TXT_TimeParameter5.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_TimeParameter5.Size = New System.Drawing.Size(57, 21)
        TXT_TimeParameter5.TabIndex = 13
        TXT_TimeParameter5.Text = "0"
        '
        'LAB_Sec2
        '
        LAB_Sec2.BackColor = System.Drawing.SystemColors.Window
        LAB_Sec2.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Sec2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Sec2.ForeColor = System.Drawing.Color.Black
        LAB_Sec2.Location = New System.Drawing.Point(274, 36)
        LAB_Sec2.Name = "LAB_Sec2"
        LAB_Sec2.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Sec2.Size = New System.Drawing.Size(31, 17)
        LAB_Sec2.TabIndex = 5
        LAB_Sec2.Text = "sec"
        '
        'LAB_Modus2
        '
        LAB_Modus2.BackColor = System.Drawing.SystemColors.Window
        LAB_Modus2.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Modus2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Modus2.ForeColor = System.Drawing.Color.Black
        LAB_Modus2.Location = New System.Drawing.Point(6, 144)
        LAB_Modus2.Name = "LAB_Modus2"
        LAB_Modus2.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Modus2.Size = New System.Drawing.Size(299, 17)
        LAB_Modus2.TabIndex = 14
        LAB_Modus2.Text = "Mode: Intelligent"
        '
        'LAB_TimeParameter4
        '
        LAB_TimeParameter4.BackColor = System.Drawing.SystemColors.Window
        LAB_TimeParameter4.Cursor = System.Windows.Forms.Cursors.Default
        LAB_TimeParameter4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_TimeParameter4.ForeColor = System.Drawing.Color.Black
        LAB_TimeParameter4.Location = New System.Drawing.Point(6, 90)
        LAB_TimeParameter4.Name = "LAB_TimeParameter4"
        LAB_TimeParameter4.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_TimeParameter4.Size = New System.Drawing.Size(199, 17)
        LAB_TimeParameter4.TabIndex = 9
        LAB_TimeParameter4.Text = "Time parameter 4"
        '
        'TXT_TimeParameter3
        '
        TXT_TimeParameter3.AcceptsReturn = True
        TXT_TimeParameter3.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TXT_TimeParameter3.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_TimeParameter3.Enabled = False
        TXT_TimeParameter3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_TimeParameter3.ForeColor = System.Drawing.Color.Black
        TXT_TimeParameter3.Location = New System.Drawing.Point(211, 60)
        TXT_TimeParameter3.MaxLength = 0
        TXT_TimeParameter3.Name = "TXT_TimeParameter3"
        TXT_TimeParameter3.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_TimeParameter3.Size = New System.Drawing.Size(57, 21)
        TXT_TimeParameter3.TabIndex = 7
        TXT_TimeParameter3.Text = "0"
        '
        'LAB_TimeParameter2
        '
        LAB_TimeParameter2.BackColor = System.Drawing.SystemColors.Window
        LAB_TimeParameter2.Cursor = System.Windows.Forms.Cursors.Default
        LAB_TimeParameter2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_TimeParameter2.ForeColor = System.Drawing.Color.Black
        LAB_TimeParameter2.Location = New System.Drawing.Point(6, 36)
        LAB_TimeParameter2.Name = "LAB_TimeParameter2"
        LAB_TimeParameter2.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_TimeParameter2.Size = New System.Drawing.Size(199, 17)
        LAB_TimeParameter2.TabIndex = 3
        LAB_TimeParameter2.Text = "Time parameter 2"
        '
        'TXT_TimeParameter2
        '
        TXT_TimeParameter2.AcceptsReturn = True
        TXT_TimeParameter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TXT_TimeParameter2.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_TimeParameter2.Enabled = False
        TXT_TimeParameter2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_TimeParameter2.ForeColor = System.Drawing.Color.Black
        TXT_TimeParameter2.Location = New System.Drawing.Point(211, 33)
        TXT_TimeParameter2.MaxLength = 0
        TXT_TimeParameter2.Name = "TXT_TimeParameter2"
        TXT_TimeParameter2.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_TimeParameter2.Size = New System.Drawing.Size(57, 21)
        TXT_TimeParameter2.TabIndex = 4
        TXT_TimeParameter2.Text = "0"
        '
        'LAB_TimeParameter3
        '
        LAB_TimeParameter3.BackColor = System.Drawing.SystemColors.Window
        LAB_TimeParameter3.Cursor = System.Windows.Forms.Cursors.Default
        LAB_TimeParameter3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_TimeParameter3.ForeColor = System.Drawing.Color.Black
        LAB_TimeParameter3.Location = New System.Drawing.Point(6, 63)
        LAB_TimeParameter3.Name = "LAB_TimeParameter3"
        LAB_TimeParameter3.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_TimeParameter3.Size = New System.Drawing.Size(199, 17)
        LAB_TimeParameter3.TabIndex = 6
        LAB_TimeParameter3.Text = "Time parameter 3"
        '
        'TXT_TimeParameter1
        '
        TXT_TimeParameter1.AcceptsReturn = True
        TXT_TimeParameter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TXT_TimeParameter1.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_TimeParameter1.Enabled = False
        TXT_TimeParameter1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_TimeParameter1.ForeColor = System.Drawing.Color.Black
        TXT_TimeParameter1.Location = New System.Drawing.Point(211, 6)
        TXT_TimeParameter1.MaxLength = 0
        TXT_TimeParameter1.Name = "TXT_TimeParameter1"
        TXT_TimeParameter1.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_TimeParameter1.Size = New System.Drawing.Size(57, 21)
        TXT_TimeParameter1.TabIndex = 1
        TXT_TimeParameter1.Text = "0"
        '
        'LAB_Timezone
        '
        LAB_Timezone.BackColor = System.Drawing.SystemColors.Window
        LAB_Timezone.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Timezone.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Timezone.ForeColor = System.Drawing.Color.Black
        LAB_Timezone.Location = New System.Drawing.Point(6, 117)
        LAB_Timezone.Name = "LAB_Timezone"
        LAB_Timezone.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Timezone.Size = New System.Drawing.Size(201, 17)
        LAB_Timezone.TabIndex = 12
        LAB_Timezone.Text = "Timezone"
        '
        'TXT_TimeParameter4
        '
        TXT_TimeParameter4.AcceptsReturn = True
        TXT_TimeParameter4.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TXT_TimeParameter4.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_TimeParameter4.Enabled = False
        TXT_TimeParameter4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_TimeParameter4.ForeColor = System.Drawing.Color.Black
        TXT_TimeParameter4.Location = New System.Drawing.Point(211, 87)
        TXT_TimeParameter4.MaxLength = 0
        TXT_TimeParameter4.Name = "TXT_TimeParameter4"
        TXT_TimeParameter4.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_TimeParameter4.Size = New System.Drawing.Size(57, 21)
        TXT_TimeParameter4.TabIndex = 10
        TXT_TimeParameter4.Text = "0"
        '
        'LAB_Sec4
        '
        LAB_Sec4.BackColor = System.Drawing.SystemColors.Window
        LAB_Sec4.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Sec4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Sec4.ForeColor = System.Drawing.Color.Black
        LAB_Sec4.Location = New System.Drawing.Point(274, 90)
        LAB_Sec4.Name = "LAB_Sec4"
        LAB_Sec4.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Sec4.Size = New System.Drawing.Size(31, 17)
        LAB_Sec4.TabIndex = 11
        LAB_Sec4.Text = "sec"
        '
        'LAB_Sec3
        '
        LAB_Sec3.BackColor = System.Drawing.SystemColors.Window
        LAB_Sec3.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Sec3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Sec3.ForeColor = System.Drawing.Color.Black
        LAB_Sec3.Location = New System.Drawing.Point(274, 63)
        LAB_Sec3.Name = "LAB_Sec3"
        LAB_Sec3.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Sec3.Size = New System.Drawing.Size(31, 17)
        LAB_Sec3.TabIndex = 8
        LAB_Sec3.Text = "sec"
        '
        'Line2
        '
        Line2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Line2.Dock = System.Windows.Forms.DockStyle.Top
        Line2.Location = New System.Drawing.Point(3, 71)
        Line2.Name = "Line2"
        Line2.Size = New System.Drawing.Size(314, 1)
        Line2.TabIndex = 63
        '
        'Panel19
        '
        Panel19.Controls.Add(LAB_SpsConfig)
        Panel19.Controls.Add(CMB_SpsSelect)
        Panel19.Controls.Add(TXT_SpsConfigNum)
        Panel19.Dock = System.Windows.Forms.DockStyle.Top
        Panel19.Location = New System.Drawing.Point(3, 17)
        Panel19.Name = "Panel19"
        Panel19.Size = New System.Drawing.Size(314, 54)
        Panel19.TabIndex = 19
        '
        'LAB_SpsConfig
        '
        LAB_SpsConfig.BackColor = System.Drawing.SystemColors.Window
        LAB_SpsConfig.Cursor = System.Windows.Forms.Cursors.Default
        LAB_SpsConfig.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_SpsConfig.ForeColor = System.Drawing.Color.Black
        LAB_SpsConfig.Location = New System.Drawing.Point(6, 3)
        LAB_SpsConfig.Name = "LAB_SpsConfig"
        LAB_SpsConfig.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_SpsConfig.Size = New System.Drawing.Size(195, 17)
        LAB_SpsConfig.TabIndex = 0
        LAB_SpsConfig.Text = "SPS configuration"
        '
        'CMB_SpsSelect
        '
        CMB_SpsSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        CMB_SpsSelect.Cursor = System.Windows.Forms.Cursors.Default
        CMB_SpsSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CMB_SpsSelect.DropDownWidth = 263
        CMB_SpsSelect.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CMB_SpsSelect.ForeColor = System.Drawing.Color.Black
        CMB_SpsSelect.Location = New System.Drawing.Point(6, 27)
        CMB_SpsSelect.Name = "CMB_SpsSelect"
        CMB_SpsSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        CMB_SpsSelect.Size = New System.Drawing.Size(299, 21)
        CMB_SpsSelect.TabIndex = 2
        '
        'TXT_SpsConfigNum
        '
        TXT_SpsConfigNum.AcceptsReturn = True
        TXT_SpsConfigNum.BackColor = System.Drawing.SystemColors.Window
        TXT_SpsConfigNum.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_SpsConfigNum.Enabled = False
        TXT_SpsConfigNum.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_SpsConfigNum.ForeColor = System.Drawing.Color.Black
        TXT_SpsConfigNum.Location = New System.Drawing.Point(248, 0)
        TXT_SpsConfigNum.MaxLength = 0
        TXT_SpsConfigNum.Name = "TXT_SpsConfigNum"
        TXT_SpsConfigNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_SpsConfigNum.Size = New System.Drawing.Size(57, 21)
        TXT_SpsConfigNum.TabIndex = 1
        TXT_SpsConfigNum.TabStop = False
        TXT_SpsConfigNum.Text = "Text1"
        '
        'LAB_OverrideTZ2
        '
        LAB_OverrideTZ2.BackColor = System.Drawing.SystemColors.Window
        LAB_OverrideTZ2.Cursor = System.Windows.Forms.Cursors.Default
        LAB_OverrideTZ2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_OverrideTZ2.ForeColor = System.Drawing.Color.Black
        LAB_OverrideTZ2.Location = New System.Drawing.Point(6, 84)
        LAB_OverrideTZ2.Name = "LAB_OverrideTZ2"
        LAB_OverrideTZ2.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_OverrideTZ2.Size = New System.Drawing.Size(236, 17)
        LAB_OverrideTZ2.TabIndex = 6
        LAB_OverrideTZ2.Text = "Override TZ <2>"
        '
        'LAB_Modus
        '
        LAB_Modus.BackColor = System.Drawing.SystemColors.Window
        LAB_Modus.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Modus.Font = New System.Drawing.Font("Verdana", 8.25!)
        LAB_Modus.ForeColor = System.Drawing.Color.Black
        LAB_Modus.Location = New System.Drawing.Point(6, 0)
        LAB_Modus.Name = "LAB_Modus"
        LAB_Modus.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Modus.Size = New System.Drawing.Size(299, 17)
        LAB_Modus.TabIndex = 0
        LAB_Modus.Text = "Mode: Intelligent"
        '
        'CMB_OverrideTZ1
        '
        CMB_OverrideTZ1.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        CMB_OverrideTZ1.Cursor = System.Windows.Forms.Cursors.Default
        CMB_OverrideTZ1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CMB_OverrideTZ1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CMB_OverrideTZ1.ForeColor = System.Drawing.Color.Black
        CMB_OverrideTZ1.Location = New System.Drawing.Point(248, 55)
        CMB_OverrideTZ1.Name = "CMB_OverrideTZ1"
        CMB_OverrideTZ1.RightToLeft = System.Windows.Forms.RightToLeft.No
        CMB_OverrideTZ1.Size = New System.Drawing.Size(57, 21)
        CMB_OverrideTZ1.TabIndex = 5
        '
        'Line3
        '
        Line3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Line3.Dock = System.Windows.Forms.DockStyle.Top
        Line3.Location = New System.Drawing.Point(3, 57)
        Line3.Name = "Line3"
        Line3.Size = New System.Drawing.Size(314, 1)
        Line3.TabIndex = 62
        '
        'CMB_OverrideTZ2
        '
        CMB_OverrideTZ2.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        CMB_OverrideTZ2.Cursor = System.Windows.Forms.Cursors.Default
        CMB_OverrideTZ2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CMB_OverrideTZ2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CMB_OverrideTZ2.ForeColor = System.Drawing.Color.Black
        CMB_OverrideTZ2.Location = New System.Drawing.Point(248, 81)
        CMB_OverrideTZ2.Name = "CMB_OverrideTZ2"
        CMB_OverrideTZ2.RightToLeft = System.Windows.Forms.RightToLeft.No
        CMB_OverrideTZ2.Size = New System.Drawing.Size(57, 21)
        CMB_OverrideTZ2.TabIndex = 7
        '
        'CMB_CouplingTime
        '
        CMB_CouplingTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        CMB_CouplingTime.Cursor = System.Windows.Forms.Cursors.Default
        CMB_CouplingTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CMB_CouplingTime.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CMB_CouplingTime.ForeColor = System.Drawing.Color.Black
        CMB_CouplingTime.Location = New System.Drawing.Point(248, 6)
        CMB_CouplingTime.Name = "CMB_CouplingTime"
        CMB_CouplingTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        CMB_CouplingTime.Size = New System.Drawing.Size(57, 21)
        CMB_CouplingTime.TabIndex = 1
        '
        'CMB_FreeOpenTZ
        '
        CMB_FreeOpenTZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        CMB_FreeOpenTZ.Cursor = System.Windows.Forms.Cursors.Default
        CMB_FreeOpenTZ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CMB_FreeOpenTZ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CMB_FreeOpenTZ.ForeColor = System.Drawing.Color.Black
        CMB_FreeOpenTZ.Location = New System.Drawing.Point(248, 31)
        CMB_FreeOpenTZ.Name = "CMB_FreeOpenTZ"
        CMB_FreeOpenTZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        CMB_FreeOpenTZ.Size = New System.Drawing.Size(57, 21)
        CMB_FreeOpenTZ.TabIndex = 3
        '
        'chkBattSaveMode
        '
        chkBattSaveMode.BackColor = System.Drawing.SystemColors.Window
        chkBattSaveMode.Cursor = System.Windows.Forms.Cursors.Default
        chkBattSaveMode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkBattSaveMode.ForeColor = System.Drawing.Color.Black
        chkBattSaveMode.Location = New System.Drawing.Point(9, 20)
        chkBattSaveMode.Name = "chkBattSaveMode"
        chkBattSaveMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkBattSaveMode.Size = New System.Drawing.Size(296, 17)
        chkBattSaveMode.TabIndex = 1
        chkBattSaveMode.Text = "LPM"
        chkBattSaveMode.UseVisualStyleBackColor = False
        '
        'cbSpecialFunction
        '
        cbSpecialFunction.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        cbSpecialFunction.Cursor = System.Windows.Forms.Cursors.Default
        cbSpecialFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbSpecialFunction.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cbSpecialFunction.ForeColor = System.Drawing.Color.Black
        cbSpecialFunction.Location = New System.Drawing.Point(170, 133)
        cbSpecialFunction.Name = "cbSpecialFunction"
        cbSpecialFunction.RightToLeft = System.Windows.Forms.RightToLeft.No
        cbSpecialFunction.Size = New System.Drawing.Size(135, 21)
        cbSpecialFunction.TabIndex = 11
        '
        'LAB_OverrideTZ1
        '
        LAB_OverrideTZ1.BackColor = System.Drawing.SystemColors.Window
        LAB_OverrideTZ1.Cursor = System.Windows.Forms.Cursors.Default
        LAB_OverrideTZ1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_OverrideTZ1.ForeColor = System.Drawing.Color.Black
        LAB_OverrideTZ1.Location = New System.Drawing.Point(6, 58)
        LAB_OverrideTZ1.Name = "LAB_OverrideTZ1"
        LAB_OverrideTZ1.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_OverrideTZ1.Size = New System.Drawing.Size(236, 17)
        LAB_OverrideTZ1.TabIndex = 4
        LAB_OverrideTZ1.Text = "Override TZ <1>"
        '
        'LAB_FreeOpenTZ
        '
        LAB_FreeOpenTZ.BackColor = System.Drawing.SystemColors.Window
        LAB_FreeOpenTZ.Cursor = System.Windows.Forms.Cursors.Default
        LAB_FreeOpenTZ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_FreeOpenTZ.ForeColor = System.Drawing.Color.Black
        LAB_FreeOpenTZ.Location = New System.Drawing.Point(6, 34)
        LAB_FreeOpenTZ.Name = "LAB_FreeOpenTZ"
        LAB_FreeOpenTZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_FreeOpenTZ.Size = New System.Drawing.Size(236, 17)
        LAB_FreeOpenTZ.TabIndex = 2
        LAB_FreeOpenTZ.Text = "FreeDoor TZ"
        '
        'LAB_SpecialFunction
        '
        LAB_SpecialFunction.BackColor = System.Drawing.SystemColors.Window
        LAB_SpecialFunction.Cursor = System.Windows.Forms.Cursors.Default
        LAB_SpecialFunction.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_SpecialFunction.ForeColor = System.Drawing.Color.Black
        LAB_SpecialFunction.Location = New System.Drawing.Point(6, 136)
        LAB_SpecialFunction.Name = "LAB_SpecialFunction"
        LAB_SpecialFunction.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_SpecialFunction.Size = New System.Drawing.Size(164, 17)
        LAB_SpecialFunction.TabIndex = 10
        LAB_SpecialFunction.Text = "Special Function"
        '
        'LAB_CouplingTime
        '
        LAB_CouplingTime.BackColor = System.Drawing.SystemColors.Window
        LAB_CouplingTime.Cursor = System.Windows.Forms.Cursors.Default
        LAB_CouplingTime.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_CouplingTime.ForeColor = System.Drawing.Color.Black
        LAB_CouplingTime.Location = New System.Drawing.Point(6, 9)
        LAB_CouplingTime.Name = "LAB_CouplingTime"
        LAB_CouplingTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_CouplingTime.Size = New System.Drawing.Size(236, 17)
        LAB_CouplingTime.TabIndex = 0
        LAB_CouplingTime.Text = "Coupling Time"
        '
        'FRA_Transponders
        '
        FRA_Transponders.BackColor = System.Drawing.SystemColors.Window
        FRA_Transponders.Controls.Add(Panel12)
        FRA_Transponders.Controls.Add(Panel8)
        FRA_Transponders.Controls.Add(Panel4)
        FRA_Transponders.Dock = System.Windows.Forms.DockStyle.Fill
        FRA_Transponders.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FRA_Transponders.ForeColor = System.Drawing.SystemColors.WindowText
        FRA_Transponders.Location = New System.Drawing.Point(0, 0)
        FRA_Transponders.Name = "FRA_Transponders"
        FRA_Transponders.RightToLeft = System.Windows.Forms.RightToLeft.No
        FRA_Transponders.Size = New System.Drawing.Size(570, 946)
        FRA_Transponders.TabIndex = 0
        FRA_Transponders.TabStop = False
        '
        'Panel12
        '
        Panel12.Controls.Add(Panel14)
        Panel12.Controls.Add(Panel13)
        Panel12.Controls.Add(Panel15)
        Panel12.Dock = System.Windows.Forms.DockStyle.Fill
        Panel12.Location = New System.Drawing.Point(243, 17)
        Panel12.Name = "Panel12"
        Panel12.Size = New System.Drawing.Size(84, 926)
        Panel12.TabIndex = 12
        '
        'Panel14
        '
        Panel14.Controls.Add(BUT_Remove)
        Panel14.Dock = System.Windows.Forms.DockStyle.Bottom
        Panel14.Location = New System.Drawing.Point(0, 794)
        Panel14.Name = "Panel14"
        Panel14.Size = New System.Drawing.Size(84, 132)
        Panel14.TabIndex = 14
        '
        'BUT_Remove
        '
        BUT_Remove.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer))
        BUT_Remove.Cursor = System.Windows.Forms.Cursors.Default
        BUT_Remove.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        BUT_Remove.ForeColor = System.Drawing.Color.Black
        BUT_Remove.Location = New System.Drawing.Point(12, 0)
        BUT_Remove.Name = "BUT_Remove"
        BUT_Remove.RightToLeft = System.Windows.Forms.RightToLeft.No
        BUT_Remove.Size = New System.Drawing.Size(24, 120)
        BUT_Remove.TabIndex = 0
        BUT_Remove.Text = ">"
        BUT_Remove.UseVisualStyleBackColor = False
        '
        'Panel13
        '
        Panel13.Controls.Add(BUT_Add)
        Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Panel13.Location = New System.Drawing.Point(0, 35)
        Panel13.Name = "Panel13"
        Panel13.Size = New System.Drawing.Size(84, 132)
        Panel13.TabIndex = 13
        '
        'BUT_Add
        '
        BUT_Add.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer))
        BUT_Add.Cursor = System.Windows.Forms.Cursors.Default
        BUT_Add.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        BUT_Add.ForeColor = System.Drawing.Color.Black
        BUT_Add.Location = New System.Drawing.Point(12, 12)
        BUT_Add.Name = "BUT_Add"
        BUT_Add.RightToLeft = System.Windows.Forms.RightToLeft.No
        BUT_Add.Size = New System.Drawing.Size(24, 120)
        BUT_Add.TabIndex = 0
        BUT_Add.Text = "<"
        BUT_Add.UseVisualStyleBackColor = False
        '
        'Panel15
        '
        Panel15.Controls.Add(Panel16)
        Panel15.Controls.Add(Panel33)
        Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Panel15.Location = New System.Drawing.Point(0, 0)
        Panel15.Name = "Panel15"
        Panel15.Size = New System.Drawing.Size(84, 35)
        Panel15.TabIndex = 0
        '
        'Panel16
        '
        Panel16.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Panel16.Dock = System.Windows.Forms.DockStyle.Bottom
        Panel16.Location = New System.Drawing.Point(0, 28)
        Panel16.Name = "Panel16"
        Panel16.Size = New System.Drawing.Size(84, 1)
        Panel16.TabIndex = 16
        '
        'Panel33
        '
        Panel33.Dock = System.Windows.Forms.DockStyle.Bottom
        Panel33.Location = New System.Drawing.Point(0, 29)
        Panel33.Name = "Panel33"
        Panel33.Size = New System.Drawing.Size(84, 6)
        Panel33.TabIndex = 33
        '
        'Panel8
        '
        Panel8.Controls.Add(Panel11)
        Panel8.Controls.Add(Panel9)
        Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Panel8.Location = New System.Drawing.Point(3, 17)
        Panel8.Name = "Panel8"
        Panel8.Size = New System.Drawing.Size(240, 926)
        Panel8.TabIndex = 8
        '
        'Panel11
        '
        Panel11.Controls.Add(LST_Access)
        Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Panel11.Location = New System.Drawing.Point(0, 35)
        Panel11.Name = "Panel11"
        Panel11.Size = New System.Drawing.Size(240, 891)
        Panel11.TabIndex = 11
        '
        'LST_Access
        '
        LST_Access.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LST_Access.ContextMenuStrip = ContextMenuAccessList
        LST_Access.Cursor = System.Windows.Forms.Cursors.Default
        LST_Access.Dock = System.Windows.Forms.DockStyle.Fill
        LST_Access.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LST_Access.ForeColor = System.Drawing.Color.Black
        LST_Access.Location = New System.Drawing.Point(0, 0)
        LST_Access.Name = "LST_Access"
        LST_Access.RightToLeft = System.Windows.Forms.RightToLeft.No
        LST_Access.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        LST_Access.Size = New System.Drawing.Size(240, 891)
        LST_Access.Sorted = True
        LST_Access.TabIndex = 0
        '
        'ContextMenuAccessList
        '
        ContextMenuAccessList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {MI_AccessList_SelectAll, MI_AccessList_DeselectAll, ToolStripMenuItem1, MI_AccessList_ShowDetails, MI_AccessList_ChangeTimezone})
        ContextMenuAccessList.Name = "ContextMenuStrip1"
        ContextMenuAccessList.Size = New System.Drawing.Size(168, 98)
        '
        'MI_AccessList_SelectAll
        '
        MI_AccessList_SelectAll.Name = "MI_AccessList_SelectAll"
        MI_AccessList_SelectAll.Size = New System.Drawing.Size(167, 22)
        MI_AccessList_SelectAll.Text = "SelectAll"
        '
        'MI_AccessList_DeselectAll
        '
        MI_AccessList_DeselectAll.Name = "MI_AccessList_DeselectAll"
        MI_AccessList_DeselectAll.Size = New System.Drawing.Size(167, 22)
        MI_AccessList_DeselectAll.Text = "DeselectAll"
        '
        'ToolStripMenuItem1
        '
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New System.Drawing.Size(164, 6)
        '
        'MI_AccessList_ShowDetails
        '
        MI_AccessList_ShowDetails.Name = "MI_AccessList_ShowDetails"
        MI_AccessList_ShowDetails.Size = New System.Drawing.Size(167, 22)
        MI_AccessList_ShowDetails.Text = "ShowDetails"
        '
        'MI_AccessList_ChangeTimezone
        '
        MI_AccessList_ChangeTimezone.Name = "MI_AccessList_ChangeTimezone"
        MI_AccessList_ChangeTimezone.Size = New System.Drawing.Size(167, 22)
        MI_AccessList_ChangeTimezone.Text = "ChangeTimezone"
        '
        'Panel9
        '
        Panel9.Controls.Add(Panel10)
        Panel9.Controls.Add(LAB_Access)
        Panel9.Controls.Add(Panel31)
        Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Panel9.Location = New System.Drawing.Point(0, 0)
        Panel9.Name = "Panel9"
        Panel9.Size = New System.Drawing.Size(240, 35)
        Panel9.TabIndex = 9
        '
        'Panel10
        '
        Panel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Panel10.Dock = System.Windows.Forms.DockStyle.Bottom
        Panel10.Location = New System.Drawing.Point(0, 28)
        Panel10.Name = "Panel10"
        Panel10.Size = New System.Drawing.Size(240, 1)
        Panel10.TabIndex = 10
        '
        'LAB_Access
        '
        LAB_Access.BackColor = System.Drawing.SystemColors.Window
        LAB_Access.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Access.Dock = System.Windows.Forms.DockStyle.Top
        LAB_Access.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Access.ForeColor = System.Drawing.Color.Black
        LAB_Access.Location = New System.Drawing.Point(0, 0)
        LAB_Access.Name = "LAB_Access"
        LAB_Access.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Access.Size = New System.Drawing.Size(240, 26)
        LAB_Access.TabIndex = 0
        LAB_Access.Text = "access"
        LAB_Access.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Panel31
        '
        Panel31.Dock = System.Windows.Forms.DockStyle.Bottom
        Panel31.Location = New System.Drawing.Point(0, 29)
        Panel31.Name = "Panel31"
        Panel31.Size = New System.Drawing.Size(240, 6)
        Panel31.TabIndex = 31
        '
        'Panel4
        '
        Panel4.Controls.Add(Panel7)
        Panel4.Controls.Add(Panel5)
        Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Panel4.Location = New System.Drawing.Point(327, 17)
        Panel4.Name = "Panel4"
        Panel4.Size = New System.Drawing.Size(240, 926)
        Panel4.TabIndex = 4
        '
        'Panel7
        '
        Panel7.Controls.Add(LST_NoAccess)
        Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Panel7.Location = New System.Drawing.Point(0, 35)
        Panel7.Name = "Panel7"
        Panel7.Size = New System.Drawing.Size(240, 891)
        Panel7.TabIndex = 7
        '
        'LST_NoAccess
        '
        LST_NoAccess.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        LST_NoAccess.ContextMenuStrip = ContextMenuNoAccessList
        LST_NoAccess.Cursor = System.Windows.Forms.Cursors.Default
        LST_NoAccess.Dock = System.Windows.Forms.DockStyle.Fill
        LST_NoAccess.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LST_NoAccess.ForeColor = System.Drawing.Color.Black
        LST_NoAccess.Location = New System.Drawing.Point(0, 0)
        LST_NoAccess.Name = "LST_NoAccess"
        LST_NoAccess.RightToLeft = System.Windows.Forms.RightToLeft.No
        LST_NoAccess.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        LST_NoAccess.Size = New System.Drawing.Size(240, 891)
        LST_NoAccess.Sorted = True
        LST_NoAccess.TabIndex = 0
        '
        'ContextMenuNoAccessList
        '
        ContextMenuNoAccessList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {MI_NoAccessList_SelectAll, MI_NoAccessList_DeselectAll})
        ContextMenuNoAccessList.Name = "ContextMenuNoAccessList"
        ContextMenuNoAccessList.Size = New System.Drawing.Size(133, 48)
        '
        'MI_NoAccessList_SelectAll
        '
        MI_NoAccessList_SelectAll.Name = "MI_NoAccessList_SelectAll"
        MI_NoAccessList_SelectAll.Size = New System.Drawing.Size(132, 22)
        MI_NoAccessList_SelectAll.Text = "SelectAll"
        '
        'MI_NoAccessList_DeselectAll
        '
        MI_NoAccessList_DeselectAll.Name = "MI_NoAccessList_DeselectAll"
        MI_NoAccessList_DeselectAll.Size = New System.Drawing.Size(132, 22)
        MI_NoAccessList_DeselectAll.Text = "DeselectAll"
        '
        'Panel5
        '
        Panel5.Controls.Add(Panel6)
        Panel5.Controls.Add(LAB_NoAccess)
        Panel5.Controls.Add(Panel32)
        Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Panel5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Panel5.Location = New System.Drawing.Point(0, 0)
        Panel5.Name = "Panel5"
        Panel5.Size = New System.Drawing.Size(240, 35)
        Panel5.TabIndex = 5
        '
        'Panel6
        '
        Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Panel6.Location = New System.Drawing.Point(0, 28)
        Panel6.Name = "Panel6"
        Panel6.Size = New System.Drawing.Size(240, 1)
        Panel6.TabIndex = 6
        '
        'LAB_NoAccess
        '
        LAB_NoAccess.BackColor = System.Drawing.SystemColors.Window
        LAB_NoAccess.Cursor = System.Windows.Forms.Cursors.Default
        LAB_NoAccess.Dock = System.Windows.Forms.DockStyle.Top
        LAB_NoAccess.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_NoAccess.ForeColor = System.Drawing.Color.Black
        LAB_NoAccess.Location = New System.Drawing.Point(0, 0)
        LAB_NoAccess.Name = "LAB_NoAccess"
        LAB_NoAccess.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_NoAccess.Size = New System.Drawing.Size(240, 26)
        LAB_NoAccess.TabIndex = 0
        LAB_NoAccess.Text = "no access"
        LAB_NoAccess.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Panel32
        '
        Panel32.Dock = System.Windows.Forms.DockStyle.Bottom
        Panel32.Location = New System.Drawing.Point(0, 29)
        Panel32.Name = "Panel32"
        Panel32.Size = New System.Drawing.Size(240, 6)
        Panel32.TabIndex = 32
        '
        'BUT_Save
        '
        BUT_Save.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer))
        BUT_Save.Cursor = System.Windows.Forms.Cursors.Default
        BUT_Save.Dock = System.Windows.Forms.DockStyle.Fill
        BUT_Save.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        BUT_Save.ForeColor = System.Drawing.Color.Black
        BUT_Save.Location = New System.Drawing.Point(0, 0)
        BUT_Save.Name = "BUT_Save"
        BUT_Save.RightToLeft = System.Windows.Forms.RightToLeft.No
        BUT_Save.Size = New System.Drawing.Size(200, 33)
        BUT_Save.TabIndex = 0
        BUT_Save.Text = "&Save configuration"
        BUT_Save.UseVisualStyleBackColor = False
        '
        'FRA_Device
        '
        FRA_Device.BackColor = System.Drawing.SystemColors.Window
        FRA_Device.Controls.Add(Panel22)
        FRA_Device.Controls.Add(Line1)
        FRA_Device.Controls.Add(Panel21)
        FRA_Device.Dock = System.Windows.Forms.DockStyle.Top
        FRA_Device.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FRA_Device.ForeColor = System.Drawing.Color.Black
        FRA_Device.Location = New System.Drawing.Point(0, 0)
        FRA_Device.Name = "FRA_Device"
        FRA_Device.RightToLeft = System.Windows.Forms.RightToLeft.No
        FRA_Device.Size = New System.Drawing.Size(320, 192)
        FRA_Device.TabIndex = 0
        FRA_Device.TabStop = False
        '
        'Panel22
        '
        Panel22.Controls.Add(TXT_Rd3)
        Panel22.Controls.Add(LAB_Rd2)
        Panel22.Controls.Add(LAB_Rd3)
        Panel22.Controls.Add(TXT_Rd2)
        Panel22.Controls.Add(TXT_Rd1)
        Panel22.Controls.Add(LAB_Rd1)
        Panel22.Controls.Add(TXT_Description)
        Panel22.Controls.Add(LAB_Description)
        Panel22.Dock = System.Windows.Forms.DockStyle.Fill
        Panel22.Location = New System.Drawing.Point(3, 99)
        Panel22.Name = "Panel22"
        Panel22.Size = New System.Drawing.Size(314, 90)
        Panel22.TabIndex = 22
        '
        'TXT_Rd3
        '
        TXT_Rd3.AcceptsReturn = True
        TXT_Rd3.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TXT_Rd3.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_Rd3.Enabled = False
        TXT_Rd3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_Rd3.ForeColor = System.Drawing.Color.Black
        TXT_Rd3.Location = New System.Drawing.Point(176, 60)
        TXT_Rd3.MaxLength = 8
        TXT_Rd3.Name = "TXT_Rd3"
        TXT_Rd3.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_Rd3.Size = New System.Drawing.Size(129, 21)
        TXT_Rd3.TabIndex = 6
        '
        'LAB_Rd2
        '
        LAB_Rd2.BackColor = System.Drawing.SystemColors.Window
        LAB_Rd2.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Rd2.Enabled = False
        LAB_Rd2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Rd2.ForeColor = System.Drawing.Color.Black
        LAB_Rd2.Location = New System.Drawing.Point(137, 34)
        LAB_Rd2.Name = "LAB_Rd2"
        LAB_Rd2.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Rd2.Size = New System.Drawing.Size(33, 17)
        LAB_Rd2.TabIndex = 3
        LAB_Rd2.Text = "31."
        LAB_Rd2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_Rd3
        '
        LAB_Rd3.BackColor = System.Drawing.SystemColors.Window
        LAB_Rd3.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Rd3.Enabled = False
        LAB_Rd3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Rd3.ForeColor = System.Drawing.Color.Black
        LAB_Rd3.Location = New System.Drawing.Point(137, 60)
        LAB_Rd3.Name = "LAB_Rd3"
        LAB_Rd3.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Rd3.Size = New System.Drawing.Size(33, 17)
        LAB_Rd3.TabIndex = 5
        LAB_Rd3.Text = "31."
        LAB_Rd3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_Rd2
        '
        TXT_Rd2.AcceptsReturn = True
        TXT_Rd2.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TXT_Rd2.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_Rd2.Enabled = False
        TXT_Rd2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_Rd2.ForeColor = System.Drawing.Color.Black
        TXT_Rd2.Location = New System.Drawing.Point(176, 34)
        TXT_Rd2.MaxLength = 8
        TXT_Rd2.Name = "TXT_Rd2"
        TXT_Rd2.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_Rd2.Size = New System.Drawing.Size(129, 21)
        TXT_Rd2.TabIndex = 4
        '
        'TXT_Rd1
        '
        TXT_Rd1.AcceptsReturn = True
        TXT_Rd1.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TXT_Rd1.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_Rd1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_Rd1.ForeColor = System.Drawing.Color.Black
        TXT_Rd1.Location = New System.Drawing.Point(176, 6)
        TXT_Rd1.MaxLength = 8
        TXT_Rd1.Name = "TXT_Rd1"
        TXT_Rd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_Rd1.Size = New System.Drawing.Size(129, 21)
        TXT_Rd1.TabIndex = 2
        '
        'LAB_Rd1
        '
        LAB_Rd1.BackColor = System.Drawing.SystemColors.Window
        LAB_Rd1.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Rd1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Rd1.ForeColor = System.Drawing.Color.Black
        LAB_Rd1.Location = New System.Drawing.Point(137, 9)
        LAB_Rd1.Name = "LAB_Rd1"
        LAB_Rd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Rd1.Size = New System.Drawing.Size(33, 17)
        LAB_Rd1.TabIndex = 1
        LAB_Rd1.Text = "31."
        LAB_Rd1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_Description
        '
        TXT_Description.AcceptsReturn = True
        TXT_Description.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TXT_Description.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_Description.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_Description.ForeColor = System.Drawing.Color.Black
        TXT_Description.Location = New System.Drawing.Point(132, 6)
        TXT_Description.MaxLength = 40
        TXT_Description.Multiline = True
        TXT_Description.Name = "TXT_Description"
        TXT_Description.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_Description.Size = New System.Drawing.Size(173, 80)
        TXT_Description.TabIndex = 1
        '
        'LAB_Description
        '
        LAB_Description.BackColor = System.Drawing.SystemColors.Window
        LAB_Description.Cursor = System.Windows.Forms.Cursors.Default
        LAB_Description.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_Description.ForeColor = System.Drawing.Color.Black
        LAB_Description.Location = New System.Drawing.Point(6, 6)
        LAB_Description.Name = "LAB_Description"
        LAB_Description.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_Description.Size = New System.Drawing.Size(125, 80)
        LAB_Description.TabIndex = 0
        LAB_Description.Text = "Description"
        '
        'Line1
        '
        Line1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Line1.Dock = System.Windows.Forms.DockStyle.Top
        Line1.Location = New System.Drawing.Point(3, 98)
        Line1.Name = "Line1"
        Line1.Size = New System.Drawing.Size(314, 1)
        Line1.TabIndex = 2
        '
        'Panel21
        '
        Panel21.Controls.Add(LAB_SerialNumber)
        Panel21.Controls.Add(BUT_ExtReader)
        Panel21.Controls.Add(TXT_Extended)
        Panel21.Controls.Add(TXT_DevType)
        Panel21.Controls.Add(TXT_SerialNumber)
        Panel21.Controls.Add(LAB_DevType)
        Panel21.Dock = System.Windows.Forms.DockStyle.Top
        Panel21.Location = New System.Drawing.Point(3, 17)
        Panel21.Name = "Panel21"
        Panel21.Size = New System.Drawing.Size(314, 81)
        Panel21.TabIndex = 21
        '
        'LAB_SerialNumber
        '
        LAB_SerialNumber.BackColor = System.Drawing.SystemColors.Window
        LAB_SerialNumber.Cursor = System.Windows.Forms.Cursors.Default
        LAB_SerialNumber.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_SerialNumber.ForeColor = System.Drawing.Color.Black
        LAB_SerialNumber.Location = New System.Drawing.Point(6, 3)
        LAB_SerialNumber.Name = "LAB_SerialNumber"
        LAB_SerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_SerialNumber.Size = New System.Drawing.Size(121, 17)
        LAB_SerialNumber.TabIndex = 0
        LAB_SerialNumber.Text = "Device-ID"
        '
        'BUT_ExtReader
        '
        BUT_ExtReader.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer))
        BUT_ExtReader.Cursor = System.Windows.Forms.Cursors.Default
        BUT_ExtReader.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        BUT_ExtReader.ForeColor = System.Drawing.Color.Black
        BUT_ExtReader.Location = New System.Drawing.Point(6, 54)
        BUT_ExtReader.Name = "BUT_ExtReader"
        BUT_ExtReader.RightToLeft = System.Windows.Forms.RightToLeft.No
        BUT_ExtReader.Size = New System.Drawing.Size(164, 21)
        BUT_ExtReader.TabIndex = 4
        BUT_ExtReader.Text = "external Readers"
        BUT_ExtReader.UseVisualStyleBackColor = False
        '
        'TXT_Extended
        '
        TXT_Extended.AcceptsReturn = True
        TXT_Extended.BackColor = System.Drawing.SystemColors.Window
        TXT_Extended.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_Extended.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_Extended.ForeColor = System.Drawing.Color.Black
        TXT_Extended.Location = New System.Drawing.Point(176, 54)
        TXT_Extended.MaxLength = 0
        TXT_Extended.Name = "TXT_Extended"
        TXT_Extended.ReadOnly = True
        TXT_Extended.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_Extended.Size = New System.Drawing.Size(129, 21)
        TXT_Extended.TabIndex = 5
        TXT_Extended.TabStop = False
        '
        'TXT_DevType
        '
        TXT_DevType.AcceptsReturn = True
        TXT_DevType.BackColor = System.Drawing.SystemColors.Window
        TXT_DevType.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_DevType.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_DevType.ForeColor = System.Drawing.Color.Black
        TXT_DevType.Location = New System.Drawing.Point(176, 27)
        TXT_DevType.MaxLength = 0
        TXT_DevType.Name = "TXT_DevType"
        TXT_DevType.ReadOnly = True
        TXT_DevType.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_DevType.Size = New System.Drawing.Size(129, 21)
        TXT_DevType.TabIndex = 3
        TXT_DevType.TabStop = False
        '
        'TXT_SerialNumber
        '
        TXT_SerialNumber.AcceptsReturn = True
        TXT_SerialNumber.BackColor = System.Drawing.SystemColors.Window
        TXT_SerialNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_SerialNumber.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TXT_SerialNumber.ForeColor = System.Drawing.Color.Black
        TXT_SerialNumber.Location = New System.Drawing.Point(176, 0)
        TXT_SerialNumber.MaxLength = 0
        TXT_SerialNumber.Name = "TXT_SerialNumber"
        TXT_SerialNumber.ReadOnly = True
        TXT_SerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_SerialNumber.Size = New System.Drawing.Size(129, 21)
        TXT_SerialNumber.TabIndex = 1
        TXT_SerialNumber.TabStop = False
        '
        'LAB_DevType
        '
        LAB_DevType.BackColor = System.Drawing.SystemColors.Window
        LAB_DevType.Cursor = System.Windows.Forms.Cursors.Default
        LAB_DevType.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_DevType.ForeColor = System.Drawing.Color.Black
        LAB_DevType.Location = New System.Drawing.Point(6, 30)
        LAB_DevType.Name = "LAB_DevType"
        LAB_DevType.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_DevType.Size = New System.Drawing.Size(121, 41)
        LAB_DevType.TabIndex = 2
        LAB_DevType.Text = "Device type"
        '
        'Panel2
        '
        Panel2.Controls.Add(FRA_PROT)
        Panel2.Controls.Add(FRA_Sps)
        Panel2.Controls.Add(FRA_Device)
        Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Panel2.Location = New System.Drawing.Point(601, 6)
        Panel2.Name = "Panel2"
        Panel2.Size = New System.Drawing.Size(320, 946)
        Panel2.TabIndex = 2
        '
        'FRA_PROT
        '
        FRA_PROT.Controls.Add(Panel18)
        FRA_PROT.Controls.Add(Line3)
        FRA_PROT.Controls.Add(Panel1)
        FRA_PROT.Dock = System.Windows.Forms.DockStyle.Top
        FRA_PROT.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FRA_PROT.Location = New System.Drawing.Point(0, 435)
        FRA_PROT.Name = "FRA_PROT"
        FRA_PROT.Size = New System.Drawing.Size(320, 335)
        FRA_PROT.TabIndex = 8
        FRA_PROT.TabStop = False
        '
        'Panel18
        '
        Panel18.Controls.Add(CB_BuzzerActive)
        Panel18.Controls.Add(LB_BuzzerActive)
        Panel18.Controls.Add(LabelWaitSecondCard)
        Panel18.Controls.Add(TextBoxWaitSecondCard)
        Panel18.Controls.Add(DTP_PassBack_ResetTime)
        Panel18.Controls.Add(DTP_PassBack_Time)
        Panel18.Controls.Add(LB_PassBack_ResetTime)
        Panel18.Controls.Add(LB_PassBack_Time)
        Panel18.Controls.Add(lblOfficeTZ)
        Panel18.Controls.Add(cbOfficeTZ)
        Panel18.Controls.Add(LAB_DepassivNo)
        Panel18.Controls.Add(CMB_DepassivNo)
        Panel18.Controls.Add(cbSpecialFunction)
        Panel18.Controls.Add(LAB_CouplingTime)
        Panel18.Controls.Add(LAB_OverrideTZ2)
        Panel18.Controls.Add(LAB_SpecialFunction)
        Panel18.Controls.Add(CMB_FreeOpenTZ)
        Panel18.Controls.Add(LAB_FreeOpenTZ)
        Panel18.Controls.Add(CMB_OverrideTZ1)
        Panel18.Controls.Add(CMB_CouplingTime)
        Panel18.Controls.Add(LAB_OverrideTZ1)
        Panel18.Controls.Add(CMB_OverrideTZ2)
        Panel18.Dock = System.Windows.Forms.DockStyle.Fill
        Panel18.Location = New System.Drawing.Point(3, 58)
        Panel18.Name = "Panel18"
        Panel18.Size = New System.Drawing.Size(314, 274)
        Panel18.TabIndex = 18
        '
        'CB_BuzzerActive
        '
        CB_BuzzerActive.AutoSize = True
        CB_BuzzerActive.Location = New System.Drawing.Point(290, 110)
        CB_BuzzerActive.Name = "CB_BuzzerActive"
        CB_BuzzerActive.Size = New System.Drawing.Size(15, 14)
        CB_BuzzerActive.TabIndex = 21
        CB_BuzzerActive.UseVisualStyleBackColor = True
        CB_BuzzerActive.Visible = False
        '
        'LB_BuzzerActive
        '
        LB_BuzzerActive.BackColor = System.Drawing.SystemColors.Window
        LB_BuzzerActive.Cursor = System.Windows.Forms.Cursors.Default
        LB_BuzzerActive.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LB_BuzzerActive.ForeColor = System.Drawing.Color.Black
        LB_BuzzerActive.Location = New System.Drawing.Point(7, 110)
        LB_BuzzerActive.Name = "LB_BuzzerActive"
        LB_BuzzerActive.RightToLeft = System.Windows.Forms.RightToLeft.No
        LB_BuzzerActive.Size = New System.Drawing.Size(236, 17)
        LB_BuzzerActive.TabIndex = 20
        LB_BuzzerActive.Text = "Buzzer active"
        '
        'LabelWaitSecondCard
        '
        LabelWaitSecondCard.BackColor = System.Drawing.SystemColors.Window
        LabelWaitSecondCard.Cursor = System.Windows.Forms.Cursors.Default
        LabelWaitSecondCard.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelWaitSecondCard.ForeColor = System.Drawing.Color.Black
        LabelWaitSecondCard.Location = New System.Drawing.Point(6, 185)
        LabelWaitSecondCard.Name = "LabelWaitSecondCard"
        LabelWaitSecondCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        LabelWaitSecondCard.Size = New System.Drawing.Size(199, 17)
        LabelWaitSecondCard.TabIndex = 18
        LabelWaitSecondCard.Text = "Wartezeit 2 Transponder"
        '
        'TextBoxWaitSecondCard
        '
        TextBoxWaitSecondCard.AcceptsReturn = True
        TextBoxWaitSecondCard.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        TextBoxWaitSecondCard.Cursor = System.Windows.Forms.Cursors.IBeam
        TextBoxWaitSecondCard.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TextBoxWaitSecondCard.ForeColor = System.Drawing.Color.Black
        TextBoxWaitSecondCard.Location = New System.Drawing.Point(248, 186)
        TextBoxWaitSecondCard.MaxLength = 0
        TextBoxWaitSecondCard.Name = "TextBoxWaitSecondCard"
        TextBoxWaitSecondCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        TextBoxWaitSecondCard.Size = New System.Drawing.Size(57, 21)
        TextBoxWaitSecondCard.TabIndex = 19
        TextBoxWaitSecondCard.Text = "0"
        '
        'DTP_PassBack_ResetTime
        '
        DTP_PassBack_ResetTime.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(54, Byte), Integer))
        DTP_PassBack_ResetTime.CalendarTitleForeColor = System.Drawing.SystemColors.Control
        DTP_PassBack_ResetTime.CustomFormat = "HH:mm"
        DTP_PassBack_ResetTime.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DTP_PassBack_ResetTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        DTP_PassBack_ResetTime.Location = New System.Drawing.Point(241, 211)
        DTP_PassBack_ResetTime.MaxDate = New System.DateTime(2099, 12, 31, 0, 0, 0, 0)
        DTP_PassBack_ResetTime.MinDate = New System.DateTime(2001, 1, 1, 0, 0, 0, 0)
        DTP_PassBack_ResetTime.Name = "DTP_PassBack_ResetTime"
        DTP_PassBack_ResetTime.ShowUpDown = True
        DTP_PassBack_ResetTime.Size = New System.Drawing.Size(64, 21)
        DTP_PassBack_ResetTime.TabIndex = 17
        DTP_PassBack_ResetTime.Visible = False
        '
        'DTP_PassBack_Time
        '
        DTP_PassBack_Time.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(54, Byte), Integer))
        DTP_PassBack_Time.CalendarTitleForeColor = System.Drawing.SystemColors.Control
        DTP_PassBack_Time.CustomFormat = "HH:mm"
        DTP_PassBack_Time.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DTP_PassBack_Time.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        DTP_PassBack_Time.Location = New System.Drawing.Point(241, 185)
        DTP_PassBack_Time.MaxDate = New System.DateTime(2099, 12, 31, 0, 0, 0, 0)
        DTP_PassBack_Time.MinDate = New System.DateTime(2001, 1, 1, 0, 0, 0, 0)
        DTP_PassBack_Time.Name = "DTP_PassBack_Time"
        DTP_PassBack_Time.ShowUpDown = True
        DTP_PassBack_Time.Size = New System.Drawing.Size(64, 21)
        DTP_PassBack_Time.TabIndex = 13
        DTP_PassBack_Time.Visible = False
        '
        'LB_PassBack_ResetTime
        '
        LB_PassBack_ResetTime.BackColor = System.Drawing.SystemColors.Window
        LB_PassBack_ResetTime.Cursor = System.Windows.Forms.Cursors.Default
        LB_PassBack_ResetTime.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LB_PassBack_ResetTime.ForeColor = System.Drawing.Color.Black
        LB_PassBack_ResetTime.Location = New System.Drawing.Point(6, 215)
        LB_PassBack_ResetTime.Name = "LB_PassBack_ResetTime"
        LB_PassBack_ResetTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        LB_PassBack_ResetTime.Size = New System.Drawing.Size(229, 17)
        LB_PassBack_ResetTime.TabIndex = 16
        LB_PassBack_ResetTime.Text = "PassBack-ResetTime"
        LB_PassBack_ResetTime.Visible = False
        '
        'LB_PassBack_Time
        '
        LB_PassBack_Time.BackColor = System.Drawing.SystemColors.Window
        LB_PassBack_Time.Cursor = System.Windows.Forms.Cursors.Default
        LB_PassBack_Time.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LB_PassBack_Time.ForeColor = System.Drawing.Color.Black
        LB_PassBack_Time.Location = New System.Drawing.Point(6, 189)
        LB_PassBack_Time.Name = "LB_PassBack_Time"
        LB_PassBack_Time.RightToLeft = System.Windows.Forms.RightToLeft.No
        LB_PassBack_Time.Size = New System.Drawing.Size(229, 17)
        LB_PassBack_Time.TabIndex = 14
        LB_PassBack_Time.Text = "PassBack_Time"
        LB_PassBack_Time.Visible = False
        '
        'lblOfficeTZ
        '
        lblOfficeTZ.BackColor = System.Drawing.SystemColors.Window
        lblOfficeTZ.Cursor = System.Windows.Forms.Cursors.Default
        lblOfficeTZ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblOfficeTZ.ForeColor = System.Drawing.Color.Black
        lblOfficeTZ.Location = New System.Drawing.Point(6, 161)
        lblOfficeTZ.Name = "lblOfficeTZ"
        lblOfficeTZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblOfficeTZ.Size = New System.Drawing.Size(237, 17)
        lblOfficeTZ.TabIndex = 12
        lblOfficeTZ.Text = "Office TZ"
        '
        'cbOfficeTZ
        '
        cbOfficeTZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        cbOfficeTZ.Cursor = System.Windows.Forms.Cursors.Default
        cbOfficeTZ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbOfficeTZ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cbOfficeTZ.ForeColor = System.Drawing.Color.Black
        cbOfficeTZ.Location = New System.Drawing.Point(248, 158)
        cbOfficeTZ.Name = "cbOfficeTZ"
        cbOfficeTZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        cbOfficeTZ.Size = New System.Drawing.Size(57, 21)
        cbOfficeTZ.TabIndex = 13
        '
        'LAB_DepassivNo
        '
        LAB_DepassivNo.BackColor = System.Drawing.SystemColors.Window
        LAB_DepassivNo.Cursor = System.Windows.Forms.Cursors.Default
        LAB_DepassivNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LAB_DepassivNo.ForeColor = System.Drawing.Color.Black
        LAB_DepassivNo.Location = New System.Drawing.Point(6, 110)
        LAB_DepassivNo.Name = "LAB_DepassivNo"
        LAB_DepassivNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        LAB_DepassivNo.Size = New System.Drawing.Size(236, 17)
        LAB_DepassivNo.TabIndex = 8
        LAB_DepassivNo.Text = "Depassiv No"
        '
        'CMB_DepassivNo
        '
        CMB_DepassivNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        CMB_DepassivNo.Cursor = System.Windows.Forms.Cursors.Default
        CMB_DepassivNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CMB_DepassivNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CMB_DepassivNo.ForeColor = System.Drawing.Color.Black
        CMB_DepassivNo.Location = New System.Drawing.Point(248, 107)
        CMB_DepassivNo.Name = "CMB_DepassivNo"
        CMB_DepassivNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        CMB_DepassivNo.Size = New System.Drawing.Size(57, 21)
        CMB_DepassivNo.TabIndex = 9
        '
        'Panel1
        '
        Panel1.Controls.Add(LabelMasterCard)
        Panel1.Controls.Add(LAB_Modus)
        Panel1.Controls.Add(chkBattSaveMode)
        Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Panel1.Location = New System.Drawing.Point(3, 17)
        Panel1.Name = "Panel1"
        Panel1.Size = New System.Drawing.Size(314, 40)
        Panel1.TabIndex = 1
        '
        'LabelMasterCard
        '
        LabelMasterCard.BackColor = System.Drawing.SystemColors.Window
        LabelMasterCard.Cursor = System.Windows.Forms.Cursors.Default
        LabelMasterCard.Font = New System.Drawing.Font("Verdana", 8.25!)
        LabelMasterCard.ForeColor = System.Drawing.Color.Black
        LabelMasterCard.Location = New System.Drawing.Point(6, 23)
        LabelMasterCard.Name = "LabelMasterCard"
        LabelMasterCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        LabelMasterCard.Size = New System.Drawing.Size(299, 17)
        LabelMasterCard.TabIndex = 2
        LabelMasterCard.Text = "Masterkarte: "
        LabelMasterCard.Visible = False
        '
        'Panel3
        '
        Panel3.Controls.Add(FRA_Transponders)
        Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Panel3.Location = New System.Drawing.Point(31, 6)
        Panel3.Name = "Panel3"
        Panel3.Size = New System.Drawing.Size(570, 946)
        Panel3.TabIndex = 3
        '
        'PAN_Verlauf
        '
        PAN_Verlauf.Controls.Add(Panel17)
        PAN_Verlauf.Controls.Add(Panel23)
        PAN_Verlauf.Controls.Add(Panel24)
        PAN_Verlauf.Dock = System.Windows.Forms.DockStyle.Bottom
        PAN_Verlauf.Location = New System.Drawing.Point(0, 958)
        PAN_Verlauf.Name = "PAN_Verlauf"
        PAN_Verlauf.Size = New System.Drawing.Size(952, 51)
        PAN_Verlauf.TabIndex = 45
        '
        'Panel17
        '
        Panel17.Controls.Add(Panel26)
        Panel17.Controls.Add(Panel25)
        Panel17.Controls.Add(btnBack)
        Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Panel17.Location = New System.Drawing.Point(0, 7)
        Panel17.Name = "Panel17"
        Panel17.Size = New System.Drawing.Size(952, 33)
        Panel17.TabIndex = 0
        '
        'Panel26
        '
        Panel26.Controls.Add(BUT_Save)
        Panel26.Dock = System.Windows.Forms.DockStyle.Right
        Panel26.Location = New System.Drawing.Point(721, 0)
        Panel26.Name = "Panel26"
        Panel26.Size = New System.Drawing.Size(200, 33)
        Panel26.TabIndex = 26
        '
        'Panel25
        '
        Panel25.Dock = System.Windows.Forms.DockStyle.Right
        Panel25.Location = New System.Drawing.Point(921, 0)
        Panel25.Name = "Panel25"
        Panel25.Size = New System.Drawing.Size(31, 33)
        Panel25.TabIndex = 25
        '
        'btnBack
        '
        btnBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        btnBack.Cursor = System.Windows.Forms.Cursors.Default
        btnBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        btnBack.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnBack.ForeColor = System.Drawing.Color.Black
        btnBack.Location = New System.Drawing.Point(31, 0)
        btnBack.Name = "btnBack"
        btnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        btnBack.Size = New System.Drawing.Size(100, 33)
        btnBack.TabIndex = 1
        btnBack.Text = "back"
        btnBack.UseVisualStyleBackColor = False
        '
        'Panel23
        '
        Panel23.Dock = System.Windows.Forms.DockStyle.Top
        Panel23.Location = New System.Drawing.Point(0, 1)
        Panel23.Name = "Panel23"
        Panel23.Size = New System.Drawing.Size(952, 6)
        Panel23.TabIndex = 23
        '
        'Panel24
        '
        Panel24.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Panel24.Dock = System.Windows.Forms.DockStyle.Top
        Panel24.Location = New System.Drawing.Point(0, 0)
        Panel24.Name = "Panel24"
        Panel24.Size = New System.Drawing.Size(952, 1)
        Panel24.TabIndex = 24
        '
        'Panel27
        '
        Panel27.Dock = System.Windows.Forms.DockStyle.Top
        Panel27.Location = New System.Drawing.Point(0, 0)
        Panel27.Name = "Panel27"
        Panel27.Size = New System.Drawing.Size(952, 6)
        Panel27.TabIndex = 27
        '
        'Panel28
        '
        Panel28.Dock = System.Windows.Forms.DockStyle.Bottom
        Panel28.Location = New System.Drawing.Point(0, 952)
        Panel28.Name = "Panel28"
        Panel28.Size = New System.Drawing.Size(952, 6)
        Panel28.TabIndex = 28
        '
        'Panel29
        '
        Panel29.Dock = System.Windows.Forms.DockStyle.Left
        Panel29.Location = New System.Drawing.Point(0, 6)
        Panel29.Name = "Panel29"
        Panel29.Size = New System.Drawing.Size(31, 946)
        Panel29.TabIndex = 29
        '
        'Panel30
        '
        Panel30.Dock = System.Windows.Forms.DockStyle.Right
        Panel30.Location = New System.Drawing.Point(921, 6)
        Panel30.Name = "Panel30"
        Panel30.Size = New System.Drawing.Size(31, 946)
        Panel30.TabIndex = 30
        '
        'editDevicesF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = btnBack
        Me.ClientSize = New System.Drawing.Size(952, 1009)
        Me.Controls.Add(Panel3)
        Me.Controls.Add(Panel2)
        Me.Controls.Add(Panel30)
        Me.Controls.Add(Panel29)
        Me.Controls.Add(Panel28)
        Me.Controls.Add(Panel27)
        Me.Controls.Add(PAN_Verlauf)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "editDevicesF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SOLTEDOR ELSmobile"
        FRA_Sps.ResumeLayout(False)
        Panel20.ResumeLayout(False)
        Panel20.PerformLayout()
        Panel19.ResumeLayout(False)
        Panel19.PerformLayout()
        FRA_Transponders.ResumeLayout(False)
        Panel12.ResumeLayout(False)
        Panel14.ResumeLayout(False)
        Panel13.ResumeLayout(False)
        Panel15.ResumeLayout(False)
        Panel8.ResumeLayout(False)
        Panel11.ResumeLayout(False)
        ContextMenuAccessList.ResumeLayout(False)
        Panel9.ResumeLayout(False)
        Panel4.ResumeLayout(False)
        Panel7.ResumeLayout(False)
        ContextMenuNoAccessList.ResumeLayout(False)
        Panel5.ResumeLayout(False)
        FRA_Device.ResumeLayout(False)
        Panel22.ResumeLayout(False)
        Panel22.PerformLayout()
        Panel21.ResumeLayout(False)
        Panel21.PerformLayout()
        Panel2.ResumeLayout(False)
        FRA_PROT.ResumeLayout(False)
        Panel18.ResumeLayout(False)
        Panel18.PerformLayout()
        Panel1.ResumeLayout(False)
        Panel3.ResumeLayout(False)
        PAN_Verlauf.ResumeLayout(False)
        Panel17.ResumeLayout(False)
        Panel26.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
