<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mainF
#Region "Windows Форм дизайнер"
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

  Public ToolTip1 As System.Windows.Forms.ToolTip
  Public WithEvents PIC_Management As System.Windows.Forms.PictureBox
  Public WithEvents PIC_PcConnection As System.Windows.Forms.PictureBox
  Public WithEvents PIC_OneButtonGo As System.Windows.Forms.PictureBox
  Public WithEvents LST_ToDo As System.Windows.Forms.ListBox
  Public WithEvents LAB_PcConnection As System.Windows.Forms.Label
  Public WithEvents LAB_OneButtonGo As System.Windows.Forms.Label
  Public WithEvents LAB_Management As System.Windows.Forms.Label
  Public WithEvents TimerExit As System.Windows.Forms.Timer
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Panel4 As System.Windows.Forms.Panel
  Friend WithEvents Panel10 As System.Windows.Forms.Panel
  Friend WithEvents PAN_Logo_topright As System.Windows.Forms.Panel
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents btnInfo As System.Windows.Forms.Button
  Public WithEvents btnExit As System.Windows.Forms.Button
  Friend WithEvents Panel3 As System.Windows.Forms.Panel
  Friend WithEvents Panel11 As System.Windows.Forms.Panel
  Friend WithEvents LAB_Name As System.Windows.Forms.Label
  Friend WithEvents Panel13 As System.Windows.Forms.Panel
  Friend WithEvents PAN_Buttons As System.Windows.Forms.Panel
  Friend WithEvents PAN_VLine As System.Windows.Forms.Panel
  Friend WithEvents Panel16 As System.Windows.Forms.Panel
  Friend WithEvents Panel5 As System.Windows.Forms.Panel
  Friend WithEvents Panel8 As System.Windows.Forms.Panel
  Friend WithEvents Panel7 As System.Windows.Forms.Panel
  Friend WithEvents Panel6 As System.Windows.Forms.Panel
  Friend WithEvents Panel12 As System.Windows.Forms.Panel
  Friend WithEvents PAN_Logo_bottomright As System.Windows.Forms.Panel
  Friend WithEvents Panel14 As System.Windows.Forms.Panel
  Friend WithEvents Panel15 As System.Windows.Forms.Panel
  Friend WithEvents Panel18 As System.Windows.Forms.Panel
  Friend WithEvents Panel17 As System.Windows.Forms.Panel
  Friend WithEvents Panel19 As System.Windows.Forms.Panel
  Friend WithEvents Panel21 As System.Windows.Forms.Panel
  Friend WithEvents Panel20 As System.Windows.Forms.Panel
  Public WithEvents PIC_Management2 As System.Windows.Forms.PictureBox
  Public WithEvents PIC_PcConnection2 As System.Windows.Forms.PictureBox
  Public WithEvents PIC_OneButtonGo2 As System.Windows.Forms.PictureBox
  Friend WithEvents WaitDeskReaderInit As System.Windows.Forms.Label

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mainF))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.PIC_Management = New System.Windows.Forms.PictureBox()
    Me.PIC_PcConnection = New System.Windows.Forms.PictureBox()
    Me.PIC_OneButtonGo = New System.Windows.Forms.PictureBox()
    Me.LST_ToDo = New System.Windows.Forms.ListBox()
    Me.LAB_PcConnection = New System.Windows.Forms.Label()
    Me.LAB_OneButtonGo = New System.Windows.Forms.Label()
    Me.LAB_Management = New System.Windows.Forms.Label()
    Me.TimerExit = New System.Windows.Forms.Timer(Me.components)
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.WaitDeskReaderInit = New System.Windows.Forms.Label()
    Me.Panel12 = New System.Windows.Forms.Panel()
    Me.PAN_Logo_bottomright = New System.Windows.Forms.Panel()
    Me.Panel18 = New System.Windows.Forms.Panel()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.Panel15 = New System.Windows.Forms.Panel()
    Me.btnExit = New System.Windows.Forms.Button()
    Me.btnInfo = New System.Windows.Forms.Button()
    Me.Panel17 = New System.Windows.Forms.Panel()
    Me.Panel14 = New System.Windows.Forms.Panel()
    Me.Panel4 = New System.Windows.Forms.Panel()
    Me.Panel11 = New System.Windows.Forms.Panel()
    Me.LAB_Name = New System.Windows.Forms.Label()
    Me.Panel3 = New System.Windows.Forms.Panel()
    Me.Panel10 = New System.Windows.Forms.Panel()
    Me.PAN_Logo_topright = New System.Windows.Forms.Panel()
    Me.Panel19 = New System.Windows.Forms.Panel()
    Me.Panel13 = New System.Windows.Forms.Panel()
    Me.Panel16 = New System.Windows.Forms.Panel()
    Me.Panel21 = New System.Windows.Forms.Panel()
    Me.Panel20 = New System.Windows.Forms.Panel()
    Me.Panel5 = New System.Windows.Forms.Panel()
    Me.PAN_Buttons = New System.Windows.Forms.Panel()
    Me.Panel8 = New System.Windows.Forms.Panel()
    Me.Panel7 = New System.Windows.Forms.Panel()
    Me.Panel6 = New System.Windows.Forms.Panel()
    Me.PAN_VLine = New System.Windows.Forms.Panel()
    Me.PIC_Management2 = New System.Windows.Forms.PictureBox()
    Me.PIC_PcConnection2 = New System.Windows.Forms.PictureBox()
    Me.PIC_OneButtonGo2 = New System.Windows.Forms.PictureBox()
    CType(Me.PIC_Management, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PIC_PcConnection, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PIC_OneButtonGo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel1.SuspendLayout()
    Me.Panel12.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.Panel15.SuspendLayout()
    Me.Panel4.SuspendLayout()
    Me.Panel11.SuspendLayout()
    Me.Panel13.SuspendLayout()
    Me.Panel16.SuspendLayout()
    Me.PAN_Buttons.SuspendLayout()
    CType(Me.PIC_Management2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PIC_PcConnection2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PIC_OneButtonGo2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'PIC_Management
    '
    Me.PIC_Management.BackColor = System.Drawing.Color.White
    Me.PIC_Management.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PIC_Management.ForeColor = System.Drawing.SystemColors.WindowText
    Me.PIC_Management.Image = CType(resources.GetObject("PIC_Management.Image"), System.Drawing.Image)
    Me.PIC_Management.Location = New System.Drawing.Point(150, 198)
    Me.PIC_Management.Name = "PIC_Management"
    Me.PIC_Management.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.PIC_Management.Size = New System.Drawing.Size(69, 69)
    Me.PIC_Management.TabIndex = 6
    Me.PIC_Management.TabStop = False
    '
    'PIC_PcConnection
    '
    Me.PIC_PcConnection.BackColor = System.Drawing.Color.White
    Me.PIC_PcConnection.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PIC_PcConnection.ForeColor = System.Drawing.SystemColors.WindowText
    Me.PIC_PcConnection.Image = CType(resources.GetObject("PIC_PcConnection.Image"), System.Drawing.Image)
    Me.PIC_PcConnection.Location = New System.Drawing.Point(150, 105)
    Me.PIC_PcConnection.Name = "PIC_PcConnection"
    Me.PIC_PcConnection.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.PIC_PcConnection.Size = New System.Drawing.Size(69, 69)
    Me.PIC_PcConnection.TabIndex = 4
    Me.PIC_PcConnection.TabStop = False
    '
    'PIC_OneButtonGo
    '
    Me.PIC_OneButtonGo.BackColor = System.Drawing.Color.White
    Me.PIC_OneButtonGo.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PIC_OneButtonGo.ForeColor = System.Drawing.SystemColors.WindowText
    Me.PIC_OneButtonGo.Image = CType(resources.GetObject("PIC_OneButtonGo.Image"), System.Drawing.Image)
    Me.PIC_OneButtonGo.Location = New System.Drawing.Point(150, 12)
    Me.PIC_OneButtonGo.Name = "PIC_OneButtonGo"
    Me.PIC_OneButtonGo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.PIC_OneButtonGo.Size = New System.Drawing.Size(69, 69)
    Me.PIC_OneButtonGo.TabIndex = 2
    Me.PIC_OneButtonGo.TabStop = False
    '
    'LST_ToDo
    '
    Me.LST_ToDo.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
    Me.LST_ToDo.Cursor = System.Windows.Forms.Cursors.Default
    Me.LST_ToDo.Dock = System.Windows.Forms.DockStyle.Fill
    Me.LST_ToDo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LST_ToDo.ForeColor = System.Drawing.Color.Black
    Me.LST_ToDo.ItemHeight = 17
    Me.LST_ToDo.Location = New System.Drawing.Point(0, 0)
    Me.LST_ToDo.Name = "LST_ToDo"
    Me.LST_ToDo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LST_ToDo.Size = New System.Drawing.Size(511, 399)
    Me.LST_ToDo.Sorted = True
    Me.LST_ToDo.TabIndex = 0
    '
    'LAB_PcConnection
    '
    Me.LAB_PcConnection.BackColor = System.Drawing.Color.Transparent
    Me.LAB_PcConnection.Cursor = System.Windows.Forms.Cursors.Default
    Me.LAB_PcConnection.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LAB_PcConnection.ForeColor = System.Drawing.Color.Black
    Me.LAB_PcConnection.Location = New System.Drawing.Point(0, 105)
    Me.LAB_PcConnection.Name = "LAB_PcConnection"
    Me.LAB_PcConnection.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LAB_PcConnection.Size = New System.Drawing.Size(144, 69)
    Me.LAB_PcConnection.TabIndex = 5
    Me.LAB_PcConnection.Text = "CONNECT TO  PC"
    Me.LAB_PcConnection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'LAB_OneButtonGo
    '
    Me.LAB_OneButtonGo.BackColor = System.Drawing.Color.Transparent
    Me.LAB_OneButtonGo.Cursor = System.Windows.Forms.Cursors.Default
    Me.LAB_OneButtonGo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LAB_OneButtonGo.ForeColor = System.Drawing.Color.Black
    Me.LAB_OneButtonGo.Location = New System.Drawing.Point(0, 12)
    Me.LAB_OneButtonGo.Name = "LAB_OneButtonGo"
    Me.LAB_OneButtonGo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LAB_OneButtonGo.Size = New System.Drawing.Size(144, 69)
    Me.LAB_OneButtonGo.TabIndex = 4
    Me.LAB_OneButtonGo.Text = "ONE-BUTTON-GO"
    Me.LAB_OneButtonGo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'LAB_Management
    '
    Me.LAB_Management.BackColor = System.Drawing.Color.Transparent
    Me.LAB_Management.Cursor = System.Windows.Forms.Cursors.Default
    Me.LAB_Management.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LAB_Management.ForeColor = System.Drawing.Color.Black
    Me.LAB_Management.Location = New System.Drawing.Point(0, 198)
    Me.LAB_Management.Name = "LAB_Management"
    Me.LAB_Management.Size = New System.Drawing.Size(144, 69)
    Me.LAB_Management.TabIndex = 3
    Me.LAB_Management.Text = "MANAGEMENT"
    Me.LAB_Management.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.WaitDeskReaderInit)
    Me.Panel1.Controls.Add(Me.Panel12)
    Me.Panel1.Controls.Add(Me.Panel2)
    Me.Panel1.Controls.Add(Me.Panel14)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel1.Location = New System.Drawing.Point(0, 522)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(792, 51)
    Me.Panel1.TabIndex = 7
    '
    'WaitDeskReaderInit
    '
    Me.WaitDeskReaderInit.AutoSize = True
    Me.WaitDeskReaderInit.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.WaitDeskReaderInit.Location = New System.Drawing.Point(219, 15)
    Me.WaitDeskReaderInit.Name = "WaitDeskReaderInit"
    Me.WaitDeskReaderInit.Size = New System.Drawing.Size(315, 18)
    Me.WaitDeskReaderInit.TabIndex = 8
    Me.WaitDeskReaderInit.Text = "USB desk reader found. Please wait..."
    Me.WaitDeskReaderInit.Visible = False
    '
    'Panel12
    '
    Me.Panel12.Controls.Add(Me.PAN_Logo_bottomright)
    Me.Panel12.Controls.Add(Me.Panel18)
    Me.Panel12.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel12.Location = New System.Drawing.Point(704, 1)
    Me.Panel12.Name = "Panel12"
    Me.Panel12.Size = New System.Drawing.Size(88, 50)
    Me.Panel12.TabIndex = 6
    '
    'PAN_Logo_bottomright
    '
    Me.PAN_Logo_bottomright.BackgroundImage = CType(resources.GetObject("PAN_Logo_bottomright.BackgroundImage"), System.Drawing.Image)
    Me.PAN_Logo_bottomright.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
    Me.PAN_Logo_bottomright.Dock = System.Windows.Forms.DockStyle.Top
    Me.PAN_Logo_bottomright.Location = New System.Drawing.Point(0, 6)
    Me.PAN_Logo_bottomright.Name = "PAN_Logo_bottomright"
    Me.PAN_Logo_bottomright.Size = New System.Drawing.Size(88, 33)
    Me.PAN_Logo_bottomright.TabIndex = 0
    '
    'Panel18
    '
    Me.Panel18.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel18.Location = New System.Drawing.Point(0, 0)
    Me.Panel18.Name = "Panel18"
    Me.Panel18.Size = New System.Drawing.Size(88, 6)
    Me.Panel18.TabIndex = 1
    '
    'Panel2
    '
    Me.Panel2.BackColor = System.Drawing.Color.White
    Me.Panel2.Controls.Add(Me.Panel15)
    Me.Panel2.Controls.Add(Me.Panel17)
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
    Me.Panel2.Location = New System.Drawing.Point(0, 1)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(192, 50)
    Me.Panel2.TabIndex = 5
    '
    'Panel15
    '
    Me.Panel15.Controls.Add(Me.btnExit)
    Me.Panel15.Controls.Add(Me.btnInfo)
    Me.Panel15.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel15.Location = New System.Drawing.Point(0, 6)
    Me.Panel15.Name = "Panel15"
    Me.Panel15.Size = New System.Drawing.Size(192, 33)
    Me.Panel15.TabIndex = 9
    '
    'btnExit
    '
    Me.btnExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
    Me.btnExit.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnExit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnExit.ForeColor = System.Drawing.Color.Black
    Me.btnExit.Location = New System.Drawing.Point(31, 0)
    Me.btnExit.Name = "btnExit"
    Me.btnExit.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnExit.Size = New System.Drawing.Size(100, 33)
    Me.btnExit.TabIndex = 7
    Me.btnExit.Text = "Exit"
    Me.btnExit.UseVisualStyleBackColor = False
    '
    'btnInfo
    '
    Me.btnInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
    Me.btnInfo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnInfo.ForeColor = System.Drawing.Color.Black
    Me.btnInfo.Location = New System.Drawing.Point(143, 0)
    Me.btnInfo.Name = "btnInfo"
    Me.btnInfo.Size = New System.Drawing.Size(38, 33)
    Me.btnInfo.TabIndex = 8
    Me.btnInfo.Text = " ?"
    Me.btnInfo.UseVisualStyleBackColor = False
    '
    'Panel17
    '
    Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel17.Location = New System.Drawing.Point(0, 0)
    Me.Panel17.Name = "Panel17"
    Me.Panel17.Size = New System.Drawing.Size(192, 6)
    Me.Panel17.TabIndex = 10
    '
    'Panel14
    '
    Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
    Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel14.Location = New System.Drawing.Point(0, 0)
    Me.Panel14.Name = "Panel14"
    Me.Panel14.Size = New System.Drawing.Size(792, 1)
    Me.Panel14.TabIndex = 7
    '
    'Panel4
    '
    Me.Panel4.BackColor = System.Drawing.Color.White
    Me.Panel4.Controls.Add(Me.Panel11)
    Me.Panel4.Controls.Add(Me.Panel3)
    Me.Panel4.Controls.Add(Me.Panel10)
    Me.Panel4.Controls.Add(Me.PAN_Logo_topright)
    Me.Panel4.Controls.Add(Me.Panel19)
    Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel4.Location = New System.Drawing.Point(0, 0)
    Me.Panel4.Name = "Panel4"
    Me.Panel4.Size = New System.Drawing.Size(792, 111)
    Me.Panel4.TabIndex = 8
    '
    'Panel11
    '
    Me.Panel11.Controls.Add(Me.LAB_Name)
    Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel11.Location = New System.Drawing.Point(21, 0)
    Me.Panel11.Name = "Panel11"
    Me.Panel11.Size = New System.Drawing.Size(553, 110)
    Me.Panel11.TabIndex = 15
    '
    'LAB_Name
    '
    Me.LAB_Name.Dock = System.Windows.Forms.DockStyle.Fill
    Me.LAB_Name.Font = New System.Drawing.Font("Verdana", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LAB_Name.ForeColor = System.Drawing.Color.Black
    Me.LAB_Name.Location = New System.Drawing.Point(0, 0)
    Me.LAB_Name.Name = "LAB_Name"
    Me.LAB_Name.Size = New System.Drawing.Size(553, 110)
    Me.LAB_Name.TabIndex = 0
    Me.LAB_Name.Text = "ELSmobile"
    Me.LAB_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Panel3
    '
    Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
    Me.Panel3.Location = New System.Drawing.Point(0, 0)
    Me.Panel3.Name = "Panel3"
    Me.Panel3.Size = New System.Drawing.Size(21, 110)
    Me.Panel3.TabIndex = 11
    '
    'Panel10
    '
    Me.Panel10.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel10.Location = New System.Drawing.Point(574, 0)
    Me.Panel10.Name = "Panel10"
    Me.Panel10.Size = New System.Drawing.Size(100, 110)
    Me.Panel10.TabIndex = 10
    '
    'PAN_Logo_topright
    '
    Me.PAN_Logo_topright.BackgroundImage = CType(resources.GetObject("PAN_Logo_topright.BackgroundImage"), System.Drawing.Image)
    Me.PAN_Logo_topright.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.PAN_Logo_topright.Dock = System.Windows.Forms.DockStyle.Right
    Me.PAN_Logo_topright.Location = New System.Drawing.Point(674, 0)
    Me.PAN_Logo_topright.Name = "PAN_Logo_topright"
    Me.PAN_Logo_topright.Size = New System.Drawing.Size(118, 110)
    Me.PAN_Logo_topright.TabIndex = 9
    '
    'Panel19
    '
    Me.Panel19.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
    Me.Panel19.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel19.Location = New System.Drawing.Point(0, 110)
    Me.Panel19.Name = "Panel19"
    Me.Panel19.Size = New System.Drawing.Size(792, 1)
    Me.Panel19.TabIndex = 1
    '
    'Panel13
    '
    Me.Panel13.Controls.Add(Me.Panel16)
    Me.Panel13.Controls.Add(Me.Panel21)
    Me.Panel13.Controls.Add(Me.Panel20)
    Me.Panel13.Controls.Add(Me.Panel5)
    Me.Panel13.Controls.Add(Me.PAN_Buttons)
    Me.Panel13.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel13.Location = New System.Drawing.Point(0, 111)
    Me.Panel13.Name = "Panel13"
    Me.Panel13.Size = New System.Drawing.Size(792, 411)
    Me.Panel13.TabIndex = 10
    '
    'Panel16
    '
    Me.Panel16.Controls.Add(Me.LST_ToDo)
    Me.Panel16.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel16.Location = New System.Drawing.Point(31, 6)
    Me.Panel16.Name = "Panel16"
    Me.Panel16.Size = New System.Drawing.Size(511, 399)
    Me.Panel16.TabIndex = 11
    '
    'Panel21
    '
    Me.Panel21.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel21.Location = New System.Drawing.Point(31, 405)
    Me.Panel21.Name = "Panel21"
    Me.Panel21.Size = New System.Drawing.Size(511, 6)
    Me.Panel21.TabIndex = 14
    '
    'Panel20
    '
    Me.Panel20.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel20.Location = New System.Drawing.Point(31, 0)
    Me.Panel20.Name = "Panel20"
    Me.Panel20.Size = New System.Drawing.Size(511, 6)
    Me.Panel20.TabIndex = 13
    '
    'Panel5
    '
    Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
    Me.Panel5.Location = New System.Drawing.Point(0, 0)
    Me.Panel5.Name = "Panel5"
    Me.Panel5.Size = New System.Drawing.Size(31, 411)
    Me.Panel5.TabIndex = 12
    '
    'PAN_Buttons
    '
    Me.PAN_Buttons.Controls.Add(Me.Panel8)
    Me.PAN_Buttons.Controls.Add(Me.Panel7)
    Me.PAN_Buttons.Controls.Add(Me.Panel6)
    Me.PAN_Buttons.Controls.Add(Me.LAB_Management)
    Me.PAN_Buttons.Controls.Add(Me.LAB_PcConnection)
    Me.PAN_Buttons.Controls.Add(Me.LAB_OneButtonGo)
    Me.PAN_Buttons.Controls.Add(Me.PIC_PcConnection)
    Me.PAN_Buttons.Controls.Add(Me.PIC_Management)
    Me.PAN_Buttons.Controls.Add(Me.PIC_OneButtonGo)
    Me.PAN_Buttons.Controls.Add(Me.PAN_VLine)
    Me.PAN_Buttons.Controls.Add(Me.PIC_Management2)
    Me.PAN_Buttons.Controls.Add(Me.PIC_PcConnection2)
    Me.PAN_Buttons.Controls.Add(Me.PIC_OneButtonGo2)
    Me.PAN_Buttons.Dock = System.Windows.Forms.DockStyle.Right
    Me.PAN_Buttons.Location = New System.Drawing.Point(542, 0)
    Me.PAN_Buttons.Name = "PAN_Buttons"
    Me.PAN_Buttons.Size = New System.Drawing.Size(250, 411)
    Me.PAN_Buttons.TabIndex = 10
    '
    'Panel8
    '
    Me.Panel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
    Me.Panel8.Location = New System.Drawing.Point(60, 266)
    Me.Panel8.Name = "Panel8"
    Me.Panel8.Size = New System.Drawing.Size(60, 1)
    Me.Panel8.TabIndex = 2
    Me.Panel8.Visible = False
    '
    'Panel7
    '
    Me.Panel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
    Me.Panel7.Location = New System.Drawing.Point(36, 173)
    Me.Panel7.Name = "Panel7"
    Me.Panel7.Size = New System.Drawing.Size(60, 1)
    Me.Panel7.TabIndex = 2
    Me.Panel7.Visible = False
    '
    'Panel6
    '
    Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
    Me.Panel6.Location = New System.Drawing.Point(12, 80)
    Me.Panel6.Name = "Panel6"
    Me.Panel6.Size = New System.Drawing.Size(60, 1)
    Me.Panel6.TabIndex = 1
    Me.Panel6.Visible = False
    '
    'PAN_VLine
    '
    Me.PAN_VLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
    Me.PAN_VLine.Location = New System.Drawing.Point(150, 0)
    Me.PAN_VLine.Name = "PAN_VLine"
    Me.PAN_VLine.Size = New System.Drawing.Size(1, 300)
    Me.PAN_VLine.TabIndex = 0
    Me.PAN_VLine.Visible = False
    '
    'PIC_Management2
    '
    Me.PIC_Management2.BackColor = System.Drawing.Color.White
    Me.PIC_Management2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PIC_Management2.ForeColor = System.Drawing.SystemColors.WindowText
    Me.PIC_Management2.Image = CType(resources.GetObject("PIC_Management2.Image"), System.Drawing.Image)
    Me.PIC_Management2.InitialImage = CType(resources.GetObject("PIC_Management2.InitialImage"), System.Drawing.Image)
    Me.PIC_Management2.Location = New System.Drawing.Point(176, 218)
    Me.PIC_Management2.Name = "PIC_Management2"
    Me.PIC_Management2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.PIC_Management2.Size = New System.Drawing.Size(69, 69)
    Me.PIC_Management2.TabIndex = 7
    Me.PIC_Management2.TabStop = False
    Me.PIC_Management2.Visible = False
    '
    'PIC_PcConnection2
    '
    Me.PIC_PcConnection2.BackColor = System.Drawing.Color.White
    Me.PIC_PcConnection2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PIC_PcConnection2.ForeColor = System.Drawing.SystemColors.WindowText
    Me.PIC_PcConnection2.Image = CType(resources.GetObject("PIC_PcConnection2.Image"), System.Drawing.Image)
    Me.PIC_PcConnection2.InitialImage = CType(resources.GetObject("PIC_PcConnection2.InitialImage"), System.Drawing.Image)
    Me.PIC_PcConnection2.Location = New System.Drawing.Point(176, 128)
    Me.PIC_PcConnection2.Name = "PIC_PcConnection2"
    Me.PIC_PcConnection2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.PIC_PcConnection2.Size = New System.Drawing.Size(69, 69)
    Me.PIC_PcConnection2.TabIndex = 8
    Me.PIC_PcConnection2.TabStop = False
    Me.PIC_PcConnection2.Visible = False
    '
    'PIC_OneButtonGo2
    '
    Me.PIC_OneButtonGo2.BackColor = System.Drawing.Color.White
    Me.PIC_OneButtonGo2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PIC_OneButtonGo2.ForeColor = System.Drawing.SystemColors.WindowText
    Me.PIC_OneButtonGo2.Image = CType(resources.GetObject("PIC_OneButtonGo2.Image"), System.Drawing.Image)
    Me.PIC_OneButtonGo2.InitialImage = CType(resources.GetObject("PIC_OneButtonGo2.InitialImage"), System.Drawing.Image)
    Me.PIC_OneButtonGo2.Location = New System.Drawing.Point(176, 34)
    Me.PIC_OneButtonGo2.Name = "PIC_OneButtonGo2"
    Me.PIC_OneButtonGo2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.PIC_OneButtonGo2.Size = New System.Drawing.Size(69, 69)
    Me.PIC_OneButtonGo2.TabIndex = 9
    Me.PIC_OneButtonGo2.TabStop = False
    Me.PIC_OneButtonGo2.Visible = False
    '
    'mainF
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.CancelButton = Me.btnExit
    Me.ClientSize = New System.Drawing.Size(792, 573)
    Me.Controls.Add(Me.Panel13)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.Panel4)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(4, 56)
    Me.MinimumSize = New System.Drawing.Size(640, 555)
    Me.Name = "mainF"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "mainF"
    CType(Me.PIC_Management, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PIC_PcConnection, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PIC_OneButtonGo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.Panel12.ResumeLayout(False)
    Me.Panel2.ResumeLayout(False)
    Me.Panel15.ResumeLayout(False)
    Me.Panel4.ResumeLayout(False)
    Me.Panel11.ResumeLayout(False)
    Me.Panel13.ResumeLayout(False)
    Me.Panel16.ResumeLayout(False)
    Me.PAN_Buttons.ResumeLayout(False)
    CType(Me.PIC_Management2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PIC_PcConnection2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PIC_OneButtonGo2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
#End Region
End Class
