<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class configF
#Region "Windows Form Designer generated code "

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        Me.InitializeComponent()
	End Sub
	'Form reemplaza a Dispose para limpiar la lista de componentes.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.FRA_Setup = New System.Windows.Forms.GroupBox
        Me.Button_Auth = New System.Windows.Forms.Button
        Me.BUT_EditDepassivation = New System.Windows.Forms.Button
        Me.TextBoxUSBSerialNr = New System.Windows.Forms.TextBox
        Me.LAB_WeeklyBatteryDepassivation = New System.Windows.Forms.Label
        Me.LabelUSBSerialNr = New System.Windows.Forms.Label
        Me.TXT_TLPortAddress = New System.Windows.Forms.TextBox
        Me.CMB_TLPort = New System.Windows.Forms.ComboBox
        Me.TXT_IrPcPortAddress = New System.Windows.Forms.TextBox
        Me.CMB_IrActisysPort = New System.Windows.Forms.ComboBox
        Me.BUT_SelLanguage = New System.Windows.Forms.Button
        Me.CMB_IrPcPort = New System.Windows.Forms.ComboBox
        Me.LAB_TLPortAddress = New System.Windows.Forms.Label
        Me.LAB_TLPort = New System.Windows.Forms.Label
        Me.LAB_IrPcPortAddress = New System.Windows.Forms.Label
        Me.LAB_IrActisysPort = New System.Windows.Forms.Label
        Me.LAB_Language = New System.Windows.Forms.Label
        Me.LAB_IrPcPort = New System.Windows.Forms.Label
        Me.FRA_OneButtonGo = New System.Windows.Forms.GroupBox
        Me.CHK_Events = New System.Windows.Forms.CheckBox
        Me.CHK_Sps = New System.Windows.Forms.CheckBox
        Me.CHK_Transponders = New System.Windows.Forms.CheckBox
        Me.chkDateTime = New System.Windows.Forms.CheckBox
        Me.CHK_Vacations = New System.Windows.Forms.CheckBox
        Me.CHK_Holidays = New System.Windows.Forms.CheckBox
        Me.CHK_Timezones = New System.Windows.Forms.CheckBox
        Me.frmSound = New System.Windows.Forms.GroupBox
        Me.chkSound = New System.Windows.Forms.CheckBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.LAB_Title = New System.Windows.Forms.Label
        Me.PIC_Top = New System.Windows.Forms.PictureBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.frmOther = New System.Windows.Forms.GroupBox
        Me.chkSingleClick = New System.Windows.Forms.CheckBox
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.PAN_Verlauf = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnBack = New System.Windows.Forms.Button
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.FRA_Setup.SuspendLayout()
        Me.FRA_OneButtonGo.SuspendLayout()
        Me.frmSound.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.frmOther.SuspendLayout()
        Me.PAN_Verlauf.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRA_Setup
        '
        Me.FRA_Setup.BackColor = System.Drawing.SystemColors.Window
        Me.FRA_Setup.Controls.Add(Me.Button_Auth)
        Me.FRA_Setup.Controls.Add(Me.BUT_EditDepassivation)
        Me.FRA_Setup.Controls.Add(Me.TextBoxUSBSerialNr)
        Me.FRA_Setup.Controls.Add(Me.LAB_WeeklyBatteryDepassivation)
        Me.FRA_Setup.Controls.Add(Me.LabelUSBSerialNr)
        Me.FRA_Setup.Controls.Add(Me.TXT_TLPortAddress)
        Me.FRA_Setup.Controls.Add(Me.CMB_TLPort)
        Me.FRA_Setup.Controls.Add(Me.TXT_IrPcPortAddress)
        Me.FRA_Setup.Controls.Add(Me.CMB_IrActisysPort)
        Me.FRA_Setup.Controls.Add(Me.BUT_SelLanguage)
        Me.FRA_Setup.Controls.Add(Me.CMB_IrPcPort)
        Me.FRA_Setup.Controls.Add(Me.LAB_TLPortAddress)
        Me.FRA_Setup.Controls.Add(Me.LAB_TLPort)
        Me.FRA_Setup.Controls.Add(Me.LAB_IrPcPortAddress)
        Me.FRA_Setup.Controls.Add(Me.LAB_IrActisysPort)
        Me.FRA_Setup.Controls.Add(Me.LAB_Language)
        Me.FRA_Setup.Controls.Add(Me.LAB_IrPcPort)
        Me.FRA_Setup.Dock = System.Windows.Forms.DockStyle.Left
        Me.FRA_Setup.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FRA_Setup.ForeColor = System.Drawing.Color.Black
        Me.FRA_Setup.Location = New System.Drawing.Point(0, 0)
        Me.FRA_Setup.Margin = New System.Windows.Forms.Padding(4)
        Me.FRA_Setup.Name = "FRA_Setup"
        Me.FRA_Setup.Padding = New System.Windows.Forms.Padding(4)
        Me.FRA_Setup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRA_Setup.Size = New System.Drawing.Size(549, 306)
        Me.FRA_Setup.TabIndex = 0
        Me.FRA_Setup.TabStop = False
        Me.FRA_Setup.Text = "SETUP"
        '
        'Button_Auth
        '
        Me.Button_Auth.BackColor = System.Drawing.Color.LightGray
        Me.Button_Auth.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button_Auth.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Auth.ForeColor = System.Drawing.Color.Black
        Me.Button_Auth.Location = New System.Drawing.Point(269, 187)
        Me.Button_Auth.Margin = New System.Windows.Forms.Padding(4)
        Me.Button_Auth.Name = "Button_Auth"
        Me.Button_Auth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button_Auth.Size = New System.Drawing.Size(59, 26)
        Me.Button_Auth.TabIndex = 17
        Me.Button_Auth.Text = "Auth."
        Me.Button_Auth.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_Auth.UseVisualStyleBackColor = False
        '
        'BUT_EditDepassivation
        '
        Me.BUT_EditDepassivation.BackColor = System.Drawing.Color.LightGray
        Me.BUT_EditDepassivation.Cursor = System.Windows.Forms.Cursors.Default
        Me.BUT_EditDepassivation.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BUT_EditDepassivation.ForeColor = System.Drawing.Color.Black
        Me.BUT_EditDepassivation.Location = New System.Drawing.Point(336, 256)
        Me.BUT_EditDepassivation.Margin = New System.Windows.Forms.Padding(4)
        Me.BUT_EditDepassivation.Name = "BUT_EditDepassivation"
        Me.BUT_EditDepassivation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BUT_EditDepassivation.Size = New System.Drawing.Size(195, 26)
        Me.BUT_EditDepassivation.TabIndex = 16
        Me.BUT_EditDepassivation.Text = "Edit Depassivation"
        Me.BUT_EditDepassivation.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BUT_EditDepassivation.UseVisualStyleBackColor = False
        '
        'TextBoxUSBSerialNr
        '
        Me.TextBoxUSBSerialNr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxUSBSerialNr.ForeColor = System.Drawing.Color.Black
        Me.TextBoxUSBSerialNr.Location = New System.Drawing.Point(336, 188)
        Me.TextBoxUSBSerialNr.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxUSBSerialNr.Name = "TextBoxUSBSerialNr"
        Me.TextBoxUSBSerialNr.Size = New System.Drawing.Size(193, 24)
        Me.TextBoxUSBSerialNr.TabIndex = 15
        '
        'LAB_WeeklyBatteryDepassivation
        '
        Me.LAB_WeeklyBatteryDepassivation.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_WeeklyBatteryDepassivation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_WeeklyBatteryDepassivation.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_WeeklyBatteryDepassivation.ForeColor = System.Drawing.Color.Black
        Me.LAB_WeeklyBatteryDepassivation.Location = New System.Drawing.Point(21, 261)
        Me.LAB_WeeklyBatteryDepassivation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LAB_WeeklyBatteryDepassivation.Name = "LAB_WeeklyBatteryDepassivation"
        Me.LAB_WeeklyBatteryDepassivation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_WeeklyBatteryDepassivation.Size = New System.Drawing.Size(317, 21)
        Me.LAB_WeeklyBatteryDepassivation.TabIndex = 12
        Me.LAB_WeeklyBatteryDepassivation.Text = "WeeklyBatteryDepassivation"
        '
        'LabelUSBSerialNr
        '
        Me.LabelUSBSerialNr.BackColor = System.Drawing.SystemColors.Window
        Me.LabelUSBSerialNr.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelUSBSerialNr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelUSBSerialNr.ForeColor = System.Drawing.Color.Black
        Me.LabelUSBSerialNr.Location = New System.Drawing.Point(21, 188)
        Me.LabelUSBSerialNr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUSBSerialNr.Name = "LabelUSBSerialNr"
        Me.LabelUSBSerialNr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelUSBSerialNr.Size = New System.Drawing.Size(317, 21)
        Me.LabelUSBSerialNr.TabIndex = 14
        Me.LabelUSBSerialNr.Text = "TL USB ADDR"
        '
        'TXT_TLPortAddress
        '
        Me.TXT_TLPortAddress.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_TLPortAddress.ForeColor = System.Drawing.Color.Black
        Me.TXT_TLPortAddress.Location = New System.Drawing.Point(336, 153)
        Me.TXT_TLPortAddress.Margin = New System.Windows.Forms.Padding(4)
        Me.TXT_TLPortAddress.Name = "TXT_TLPortAddress"
        Me.TXT_TLPortAddress.Size = New System.Drawing.Size(193, 24)
        Me.TXT_TLPortAddress.TabIndex = 9
        '
        'CMB_TLPort
        '
        Me.CMB_TLPort.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TLPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TLPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TLPort.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMB_TLPort.ForeColor = System.Drawing.Color.Black
        Me.CMB_TLPort.Location = New System.Drawing.Point(336, 119)
        Me.CMB_TLPort.Margin = New System.Windows.Forms.Padding(4)
        Me.CMB_TLPort.Name = "CMB_TLPort"
        Me.CMB_TLPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TLPort.Size = New System.Drawing.Size(193, 25)
        Me.CMB_TLPort.TabIndex = 7
        '
        'TXT_IrPcPortAddress
        '
        Me.TXT_IrPcPortAddress.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_IrPcPortAddress.ForeColor = System.Drawing.Color.Black
        Me.TXT_IrPcPortAddress.Location = New System.Drawing.Point(336, 53)
        Me.TXT_IrPcPortAddress.Margin = New System.Windows.Forms.Padding(4)
        Me.TXT_IrPcPortAddress.Name = "TXT_IrPcPortAddress"
        Me.TXT_IrPcPortAddress.Size = New System.Drawing.Size(193, 24)
        Me.TXT_IrPcPortAddress.TabIndex = 3
        '
        'CMB_IrActisysPort
        '
        Me.CMB_IrActisysPort.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_IrActisysPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_IrActisysPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_IrActisysPort.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMB_IrActisysPort.ForeColor = System.Drawing.Color.Black
        Me.CMB_IrActisysPort.Location = New System.Drawing.Point(336, 86)
        Me.CMB_IrActisysPort.Margin = New System.Windows.Forms.Padding(4)
        Me.CMB_IrActisysPort.Name = "CMB_IrActisysPort"
        Me.CMB_IrActisysPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_IrActisysPort.Size = New System.Drawing.Size(193, 25)
        Me.CMB_IrActisysPort.TabIndex = 5
        '
        'BUT_SelLanguage
        '
        Me.BUT_SelLanguage.BackColor = System.Drawing.Color.LightGray
        Me.BUT_SelLanguage.Cursor = System.Windows.Forms.Cursors.Default
        Me.BUT_SelLanguage.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BUT_SelLanguage.ForeColor = System.Drawing.Color.Black
        Me.BUT_SelLanguage.Location = New System.Drawing.Point(336, 222)
        Me.BUT_SelLanguage.Margin = New System.Windows.Forms.Padding(4)
        Me.BUT_SelLanguage.Name = "BUT_SelLanguage"
        Me.BUT_SelLanguage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BUT_SelLanguage.Size = New System.Drawing.Size(195, 26)
        Me.BUT_SelLanguage.TabIndex = 11
        Me.BUT_SelLanguage.Text = "Language"
        Me.BUT_SelLanguage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BUT_SelLanguage.UseVisualStyleBackColor = False
        '
        'CMB_IrPcPort
        '
        Me.CMB_IrPcPort.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_IrPcPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_IrPcPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_IrPcPort.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMB_IrPcPort.ForeColor = System.Drawing.Color.Black
        Me.CMB_IrPcPort.Location = New System.Drawing.Point(336, 20)
        Me.CMB_IrPcPort.Margin = New System.Windows.Forms.Padding(4)
        Me.CMB_IrPcPort.Name = "CMB_IrPcPort"
        Me.CMB_IrPcPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_IrPcPort.Size = New System.Drawing.Size(193, 25)
        Me.CMB_IrPcPort.TabIndex = 1
        '
        'LAB_TLPortAddress
        '
        Me.LAB_TLPortAddress.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_TLPortAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_TLPortAddress.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_TLPortAddress.ForeColor = System.Drawing.Color.Black
        Me.LAB_TLPortAddress.Location = New System.Drawing.Point(21, 156)
        Me.LAB_TLPortAddress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LAB_TLPortAddress.Name = "LAB_TLPortAddress"
        Me.LAB_TLPortAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_TLPortAddress.Size = New System.Drawing.Size(317, 21)
        Me.LAB_TLPortAddress.TabIndex = 8
        Me.LAB_TLPortAddress.Text = "TL COM ADDR"
        '
        'LAB_TLPort
        '
        Me.LAB_TLPort.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_TLPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_TLPort.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_TLPort.ForeColor = System.Drawing.Color.Black
        Me.LAB_TLPort.Location = New System.Drawing.Point(21, 123)
        Me.LAB_TLPort.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LAB_TLPort.Name = "LAB_TLPort"
        Me.LAB_TLPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_TLPort.Size = New System.Drawing.Size(317, 21)
        Me.LAB_TLPort.TabIndex = 6
        Me.LAB_TLPort.Text = "TL COM"
        '
        'LAB_IrPcPortAddress
        '
        Me.LAB_IrPcPortAddress.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_IrPcPortAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_IrPcPortAddress.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_IrPcPortAddress.ForeColor = System.Drawing.Color.Black
        Me.LAB_IrPcPortAddress.Location = New System.Drawing.Point(21, 57)
        Me.LAB_IrPcPortAddress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LAB_IrPcPortAddress.Name = "LAB_IrPcPortAddress"
        Me.LAB_IrPcPortAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_IrPcPortAddress.Size = New System.Drawing.Size(317, 21)
        Me.LAB_IrPcPortAddress.TabIndex = 2
        Me.LAB_IrPcPortAddress.Text = "PC COM ADDR"
        '
        'LAB_IrActisysPort
        '
        Me.LAB_IrActisysPort.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_IrActisysPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_IrActisysPort.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_IrActisysPort.ForeColor = System.Drawing.Color.Black
        Me.LAB_IrActisysPort.Location = New System.Drawing.Point(21, 90)
        Me.LAB_IrActisysPort.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LAB_IrActisysPort.Name = "LAB_IrActisysPort"
        Me.LAB_IrActisysPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_IrActisysPort.Size = New System.Drawing.Size(317, 21)
        Me.LAB_IrActisysPort.TabIndex = 4
        Me.LAB_IrActisysPort.Text = "ACT-IR 220L+"
        '
        'LAB_Language
        '
        Me.LAB_Language.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_Language.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_Language.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Language.ForeColor = System.Drawing.Color.Black
        Me.LAB_Language.Location = New System.Drawing.Point(21, 222)
        Me.LAB_Language.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LAB_Language.Name = "LAB_Language"
        Me.LAB_Language.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_Language.Size = New System.Drawing.Size(317, 21)
        Me.LAB_Language.TabIndex = 10
        Me.LAB_Language.Text = "Language"
        '
        'LAB_IrPcPort
        '
        Me.LAB_IrPcPort.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_IrPcPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_IrPcPort.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_IrPcPort.ForeColor = System.Drawing.Color.Black
        Me.LAB_IrPcPort.Location = New System.Drawing.Point(21, 23)
        Me.LAB_IrPcPort.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LAB_IrPcPort.Name = "LAB_IrPcPort"
        Me.LAB_IrPcPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_IrPcPort.Size = New System.Drawing.Size(317, 21)
        Me.LAB_IrPcPort.TabIndex = 0
        Me.LAB_IrPcPort.Text = "PC COM"
        '
        'FRA_OneButtonGo
        '
        Me.FRA_OneButtonGo.BackColor = System.Drawing.SystemColors.Window
        Me.FRA_OneButtonGo.Controls.Add(Me.CHK_Events)
        Me.FRA_OneButtonGo.Controls.Add(Me.CHK_Sps)
        Me.FRA_OneButtonGo.Controls.Add(Me.CHK_Transponders)
        Me.FRA_OneButtonGo.Controls.Add(Me.chkDateTime)
        Me.FRA_OneButtonGo.Controls.Add(Me.CHK_Vacations)
        Me.FRA_OneButtonGo.Controls.Add(Me.CHK_Holidays)
        Me.FRA_OneButtonGo.Controls.Add(Me.CHK_Timezones)
        Me.FRA_OneButtonGo.Dock = System.Windows.Forms.DockStyle.Top
        Me.FRA_OneButtonGo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FRA_OneButtonGo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FRA_OneButtonGo.Location = New System.Drawing.Point(0, 0)
        Me.FRA_OneButtonGo.Margin = New System.Windows.Forms.Padding(4)
        Me.FRA_OneButtonGo.Name = "FRA_OneButtonGo"
        Me.FRA_OneButtonGo.Padding = New System.Windows.Forms.Padding(4)
        Me.FRA_OneButtonGo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRA_OneButtonGo.Size = New System.Drawing.Size(352, 169)
        Me.FRA_OneButtonGo.TabIndex = 0
        Me.FRA_OneButtonGo.TabStop = False
        Me.FRA_OneButtonGo.Text = "ONE-BUTTON-GO"
        '
        'CHK_Events
        '
        Me.CHK_Events.BackColor = System.Drawing.SystemColors.Window
        Me.CHK_Events.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_Events.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Events.ForeColor = System.Drawing.Color.Black
        Me.CHK_Events.Location = New System.Drawing.Point(21, 138)
        Me.CHK_Events.Margin = New System.Windows.Forms.Padding(4)
        Me.CHK_Events.Name = "CHK_Events"
        Me.CHK_Events.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_Events.Size = New System.Drawing.Size(323, 21)
        Me.CHK_Events.TabIndex = 6
        Me.CHK_Events.Text = "Read events"
        Me.CHK_Events.UseVisualStyleBackColor = False
        '
        'CHK_Sps
        '
        Me.CHK_Sps.BackColor = System.Drawing.SystemColors.Window
        Me.CHK_Sps.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_Sps.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Sps.ForeColor = System.Drawing.Color.Black
        Me.CHK_Sps.Location = New System.Drawing.Point(21, 98)
        Me.CHK_Sps.Margin = New System.Windows.Forms.Padding(4)
        Me.CHK_Sps.Name = "CHK_Sps"
        Me.CHK_Sps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_Sps.Size = New System.Drawing.Size(323, 21)
        Me.CHK_Sps.TabIndex = 4
        Me.CHK_Sps.Text = "Program SPS"
        Me.CHK_Sps.UseVisualStyleBackColor = False
        '
        'CHK_Transponders
        '
        Me.CHK_Transponders.BackColor = System.Drawing.SystemColors.Window
        Me.CHK_Transponders.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_Transponders.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Transponders.ForeColor = System.Drawing.Color.Black
        Me.CHK_Transponders.Location = New System.Drawing.Point(21, 118)
        Me.CHK_Transponders.Margin = New System.Windows.Forms.Padding(4)
        Me.CHK_Transponders.Name = "CHK_Transponders"
        Me.CHK_Transponders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_Transponders.Size = New System.Drawing.Size(323, 21)
        Me.CHK_Transponders.TabIndex = 5
        Me.CHK_Transponders.Text = "Write transponder rights"
        Me.CHK_Transponders.UseVisualStyleBackColor = False
        '
        'chkDateTime
        '
        Me.chkDateTime.BackColor = System.Drawing.SystemColors.Window
        Me.chkDateTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDateTime.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDateTime.ForeColor = System.Drawing.Color.Black
        Me.chkDateTime.Location = New System.Drawing.Point(21, 20)
        Me.chkDateTime.Margin = New System.Windows.Forms.Padding(4)
        Me.chkDateTime.Name = "chkDateTime"
        Me.chkDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDateTime.Size = New System.Drawing.Size(323, 21)
        Me.chkDateTime.TabIndex = 0
        Me.chkDateTime.Text = "Synchronize time and date"
        Me.chkDateTime.UseVisualStyleBackColor = False
        '
        'CHK_Vacations
        '
        Me.CHK_Vacations.BackColor = System.Drawing.SystemColors.Window
        Me.CHK_Vacations.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_Vacations.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Vacations.ForeColor = System.Drawing.Color.Black
        Me.CHK_Vacations.Location = New System.Drawing.Point(21, 79)
        Me.CHK_Vacations.Margin = New System.Windows.Forms.Padding(4)
        Me.CHK_Vacations.Name = "CHK_Vacations"
        Me.CHK_Vacations.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_Vacations.Size = New System.Drawing.Size(323, 21)
        Me.CHK_Vacations.TabIndex = 3
        Me.CHK_Vacations.Text = "Write vacations"
        Me.CHK_Vacations.UseVisualStyleBackColor = False
        '
        'CHK_Holidays
        '
        Me.CHK_Holidays.BackColor = System.Drawing.SystemColors.Window
        Me.CHK_Holidays.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_Holidays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Holidays.ForeColor = System.Drawing.Color.Black
        Me.CHK_Holidays.Location = New System.Drawing.Point(21, 59)
        Me.CHK_Holidays.Margin = New System.Windows.Forms.Padding(4)
        Me.CHK_Holidays.Name = "CHK_Holidays"
        Me.CHK_Holidays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_Holidays.Size = New System.Drawing.Size(323, 21)
        Me.CHK_Holidays.TabIndex = 2
        Me.CHK_Holidays.Text = "Write holidays"
        Me.CHK_Holidays.UseVisualStyleBackColor = False
        '
        'CHK_Timezones
        '
        Me.CHK_Timezones.BackColor = System.Drawing.SystemColors.Window
        Me.CHK_Timezones.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_Timezones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Timezones.ForeColor = System.Drawing.Color.Black
        Me.CHK_Timezones.Location = New System.Drawing.Point(21, 39)
        Me.CHK_Timezones.Margin = New System.Windows.Forms.Padding(4)
        Me.CHK_Timezones.Name = "CHK_Timezones"
        Me.CHK_Timezones.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_Timezones.Size = New System.Drawing.Size(323, 21)
        Me.CHK_Timezones.TabIndex = 1
        Me.CHK_Timezones.Text = "Write timezones"
        Me.CHK_Timezones.UseVisualStyleBackColor = False
        '
        'frmSound
        '
        Me.frmSound.BackColor = System.Drawing.SystemColors.Window
        Me.frmSound.Controls.Add(Me.chkSound)
        Me.frmSound.Dock = System.Windows.Forms.DockStyle.Top
        Me.frmSound.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSound.ForeColor = System.Drawing.Color.Black
        Me.frmSound.Location = New System.Drawing.Point(0, 169)
        Me.frmSound.Margin = New System.Windows.Forms.Padding(4)
        Me.frmSound.Name = "frmSound"
        Me.frmSound.Padding = New System.Windows.Forms.Padding(4)
        Me.frmSound.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmSound.Size = New System.Drawing.Size(352, 48)
        Me.frmSound.TabIndex = 1
        Me.frmSound.TabStop = False
        Me.frmSound.Text = "SOUND"
        '
        'chkSound
        '
        Me.chkSound.BackColor = System.Drawing.SystemColors.Window
        Me.chkSound.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSound.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSound.ForeColor = System.Drawing.Color.Black
        Me.chkSound.Location = New System.Drawing.Point(21, 20)
        Me.chkSound.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSound.Name = "chkSound"
        Me.chkSound.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSound.Size = New System.Drawing.Size(323, 21)
        Me.chkSound.TabIndex = 0
        Me.chkSound.Text = "Sound"
        Me.chkSound.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_Title)
        Me.Panel2.Controls.Add(Me.PIC_Top)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(992, 59)
        Me.Panel2.TabIndex = 0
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
        Me.LAB_Title.TabIndex = 0
        Me.LAB_Title.Text = "Title"
        '
        'PIC_Top
        '
        Me.PIC_Top.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIC_Top.Location = New System.Drawing.Point(16, 15)
        Me.PIC_Top.Margin = New System.Windows.Forms.Padding(4)
        Me.PIC_Top.Name = "PIC_Top"
        Me.PIC_Top.Size = New System.Drawing.Size(43, 39)
        Me.PIC_Top.TabIndex = 2
        Me.PIC_Top.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 58)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(992, 1)
        Me.Panel3.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel9)
        Me.Panel4.Controls.Add(Me.Panel7)
        Me.Panel4.Controls.Add(Me.Panel8)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.PAN_Verlauf)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 59)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(992, 411)
        Me.Panel4.TabIndex = 6
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Panel10)
        Me.Panel9.Controls.Add(Me.Panel11)
        Me.Panel9.Controls.Add(Me.FRA_Setup)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(41, 7)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(910, 306)
        Me.Panel9.TabIndex = 13
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.frmOther)
        Me.Panel10.Controls.Add(Me.frmSound)
        Me.Panel10.Controls.Add(Me.FRA_OneButtonGo)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(557, 0)
        Me.Panel10.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(352, 306)
        Me.Panel10.TabIndex = 1
        '
        'frmOther
        '
        Me.frmOther.BackColor = System.Drawing.SystemColors.Window
        Me.frmOther.Controls.Add(Me.chkSingleClick)
        Me.frmOther.Dock = System.Windows.Forms.DockStyle.Top
        Me.frmOther.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOther.ForeColor = System.Drawing.Color.Black
        Me.frmOther.Location = New System.Drawing.Point(0, 217)
        Me.frmOther.Margin = New System.Windows.Forms.Padding(4)
        Me.frmOther.Name = "frmOther"
        Me.frmOther.Padding = New System.Windows.Forms.Padding(4)
        Me.frmOther.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmOther.Size = New System.Drawing.Size(352, 48)
        Me.frmOther.TabIndex = 2
        Me.frmOther.TabStop = False
        Me.frmOther.Text = "OTHER"
        '
        'chkSingleClick
        '
        Me.chkSingleClick.BackColor = System.Drawing.SystemColors.Window
        Me.chkSingleClick.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSingleClick.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSingleClick.ForeColor = System.Drawing.Color.Black
        Me.chkSingleClick.Location = New System.Drawing.Point(21, 20)
        Me.chkSingleClick.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSingleClick.Name = "chkSingleClick"
        Me.chkSingleClick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSingleClick.Size = New System.Drawing.Size(323, 21)
        Me.chkSingleClick.TabIndex = 0
        Me.chkSingleClick.Text = "SingleClick"
        Me.chkSingleClick.UseVisualStyleBackColor = False
        '
        'Panel11
        '
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel11.Location = New System.Drawing.Point(549, 0)
        Me.Panel11.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(8, 306)
        Me.Panel11.TabIndex = 2
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(0, 7)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(41, 334)
        Me.Panel7.TabIndex = 1
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(951, 7)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(41, 334)
        Me.Panel8.TabIndex = 3
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(992, 7)
        Me.Panel5.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 341)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(992, 7)
        Me.Panel6.TabIndex = 4
        '
        'PAN_Verlauf
        '
        Me.PAN_Verlauf.Controls.Add(Me.Panel1)
        Me.PAN_Verlauf.Controls.Add(Me.Panel17)
        Me.PAN_Verlauf.Controls.Add(Me.Panel14)
        Me.PAN_Verlauf.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Verlauf.Location = New System.Drawing.Point(0, 348)
        Me.PAN_Verlauf.Margin = New System.Windows.Forms.Padding(4)
        Me.PAN_Verlauf.Name = "PAN_Verlauf"
        Me.PAN_Verlauf.Size = New System.Drawing.Size(992, 63)
        Me.PAN_Verlauf.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 8)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(992, 41)
        Me.Panel1.TabIndex = 0
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBack.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.Black
        Me.btnBack.Location = New System.Drawing.Point(41, 0)
        Me.btnBack.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBack.Size = New System.Drawing.Size(133, 41)
        Me.btnBack.TabIndex = 0
        Me.btnBack.Text = "back"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'Panel17
        '
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 1)
        Me.Panel17.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(992, 7)
        Me.Panel17.TabIndex = 1
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(992, 1)
        Me.Panel14.TabIndex = 9
        '
        'configF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnBack
        Me.ClientSize = New System.Drawing.Size(992, 470)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "configF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "configF"
        Me.FRA_Setup.ResumeLayout(False)
        Me.FRA_Setup.PerformLayout()
        Me.FRA_OneButtonGo.ResumeLayout(False)
        Me.frmSound.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.frmOther.ResumeLayout(False)
        Me.PAN_Verlauf.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub
	Public WithEvents CMB_IrActisysPort As System.Windows.Forms.ComboBox
	Public WithEvents LAB_IrActisysPort As System.Windows.Forms.Label
	Public WithEvents BUT_SelLanguage As System.Windows.Forms.Button
	Public WithEvents LAB_Language As System.Windows.Forms.Label
	Public WithEvents CMB_IrPcPort As System.Windows.Forms.ComboBox
	Public WithEvents LAB_IrPcPort As System.Windows.Forms.Label
    Public WithEvents FRA_Setup As System.Windows.Forms.GroupBox
    Public WithEvents CHK_Events As System.Windows.Forms.CheckBox
    Public WithEvents CHK_Sps As System.Windows.Forms.CheckBox
    Public WithEvents CHK_Transponders As System.Windows.Forms.CheckBox
    Public WithEvents chkDateTime As System.Windows.Forms.CheckBox
    Public WithEvents CHK_Vacations As System.Windows.Forms.CheckBox
    Public WithEvents CHK_Holidays As System.Windows.Forms.CheckBox
    Public WithEvents CHK_Timezones As System.Windows.Forms.CheckBox
    Public WithEvents FRA_OneButtonGo As System.Windows.Forms.GroupBox
    Public WithEvents chkSound As System.Windows.Forms.CheckBox
    Public WithEvents frmSound As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Public WithEvents PIC_Top As System.Windows.Forms.PictureBox
	Public WithEvents LAB_Title As System.Windows.Forms.Label
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
	Public WithEvents LAB_IrPcPortAddress As System.Windows.Forms.Label
	Friend WithEvents TXT_IrPcPortAddress As System.Windows.Forms.TextBox
	Public WithEvents LAB_TLPort As System.Windows.Forms.Label
	Public WithEvents CMB_TLPort As System.Windows.Forms.ComboBox
	Public WithEvents LAB_TLPortAddress As System.Windows.Forms.Label
	Friend WithEvents TXT_TLPortAddress As System.Windows.Forms.TextBox
	Friend WithEvents PAN_Verlauf As System.Windows.Forms.Panel
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Public WithEvents btnBack As System.Windows.Forms.Button
	Friend WithEvents Panel17 As System.Windows.Forms.Panel
	Friend WithEvents Panel14 As System.Windows.Forms.Panel
	Friend WithEvents Panel5 As System.Windows.Forms.Panel
	Friend WithEvents Panel6 As System.Windows.Forms.Panel
	Friend WithEvents Panel7 As System.Windows.Forms.Panel
	Friend WithEvents Panel8 As System.Windows.Forms.Panel
	Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
	Public WithEvents frmOther As System.Windows.Forms.GroupBox
    Public WithEvents chkSingleClick As System.Windows.Forms.CheckBox
    Public WithEvents LAB_WeeklyBatteryDepassivation As System.Windows.Forms.Label
    Friend WithEvents TextBoxUSBSerialNr As System.Windows.Forms.TextBox
    Public WithEvents LabelUSBSerialNr As System.Windows.Forms.Label
    Public WithEvents BUT_EditDepassivation As System.Windows.Forms.Button
    Public WithEvents Button_Auth As System.Windows.Forms.Button
#End Region 
End Class
