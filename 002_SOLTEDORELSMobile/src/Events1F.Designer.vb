<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Events1F
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public DIA_ExportSave As System.Windows.Forms.SaveFileDialog
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Events1F))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DIA_ExportSave = New System.Windows.Forms.SaveFileDialog
        Me.LAB_Title = New System.Windows.Forms.Label
        Me.PIC_Top = New System.Windows.Forms.PictureBox
        Me.LblStatus = New System.Windows.Forms.Label
        Me.PbStatus = New System.Windows.Forms.ProgressBar
        Me.cmsEvents = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsDevices = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ImgSmallIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerMenuAction = New System.Windows.Forms.Timer(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.TvDevices = New System.Windows.Forms.TreeView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LvEventList = New System.Windows.Forms.ListView
        Me.TXT_DeviceName = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.PAN_Verlauf = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.BtnReadInEventsNow = New System.Windows.Forms.Button
        Me.BtnBack = New System.Windows.Forms.Button
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PAN_Verlauf.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.SuspendLayout()
        '
        'DIA_ExportSave
        '
        Me.DIA_ExportSave.FilterIndex = 0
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
        Me.LAB_Title.Text = "Events"
        '
        'PIC_Top
        '
        Me.PIC_Top.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIC_Top.Location = New System.Drawing.Point(12, 12)
        Me.PIC_Top.Name = "PIC_Top"
        Me.PIC_Top.Size = New System.Drawing.Size(32, 32)
        Me.PIC_Top.TabIndex = 0
        Me.PIC_Top.TabStop = False
        '
        'LblStatus
        '
        Me.LblStatus.BackColor = System.Drawing.Color.Transparent
        Me.LblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStatus.ForeColor = System.Drawing.Color.Black
        Me.LblStatus.Location = New System.Drawing.Point(106, 0)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblStatus.Size = New System.Drawing.Size(50, 33)
        Me.LblStatus.TabIndex = 1
        Me.LblStatus.Text = "100%"
        Me.LblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblStatus.UseMnemonic = False
        '
        'PbStatus
        '
        Me.PbStatus.BackColor = System.Drawing.SystemColors.Window
        Me.PbStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.PbStatus.Location = New System.Drawing.Point(0, 6)
        Me.PbStatus.Name = "PbStatus"
        Me.PbStatus.Size = New System.Drawing.Size(100, 21)
        Me.PbStatus.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PbStatus.TabIndex = 0
        '
        'cmsEvents
        '
        Me.cmsEvents.Name = "cmsDevices"
        Me.cmsEvents.Size = New System.Drawing.Size(61, 4)
        '
        'CmsDevices
        '
        Me.CmsDevices.Name = "cmsDevices"
        Me.CmsDevices.Size = New System.Drawing.Size(61, 4)
        '
        'ImgSmallIcons
        '
        Me.ImgSmallIcons.ImageStream = CType(resources.GetObject("ImgSmallIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgSmallIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgSmallIcons.Images.SetKeyName(0, "arrowICO16.bmp")
        Me.ImgSmallIcons.Images.SetKeyName(1, "stg-oem-16.ico")
        Me.ImgSmallIcons.Images.SetKeyName(2, "AM_ICO16.bmp")
        Me.ImgSmallIcons.Images.SetKeyName(3, "knauf_16x16_3D_gruen.ico")
        Me.ImgSmallIcons.Images.SetKeyName(4, "PROT_BATWARN.bmp")
        Me.ImgSmallIcons.Images.SetKeyName(5, "GUARD_ICO16.png")
        Me.ImgSmallIcons.Images.SetKeyName(6, "knauf_16x16_blau.ico")
        Me.ImgSmallIcons.Images.SetKeyName(7, "picture28.png")
        '
        'TimerMenuAction
        '
        Me.TimerMenuAction.Interval = 300
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_Title)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.PIC_Top)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(792, 48)
        Me.Panel2.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 47)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(792, 1)
        Me.Panel3.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.SplitContainer1)
        Me.Panel4.Controls.Add(Me.Panel9)
        Me.Panel4.Controls.Add(Me.Panel8)
        Me.Panel4.Controls.Add(Me.Panel7)
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.PAN_Verlauf)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 48)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(792, 525)
        Me.Panel4.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer1.Location = New System.Drawing.Point(31, 6)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TvDevices)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TXT_DeviceName)
        Me.SplitContainer1.Size = New System.Drawing.Size(730, 462)
        Me.SplitContainer1.SplitterDistance = 151
        Me.SplitContainer1.TabIndex = 0
        '
        'TvDevices
        '
        Me.TvDevices.ContextMenuStrip = Me.CmsDevices
        Me.TvDevices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TvDevices.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TvDevices.ForeColor = System.Drawing.Color.Black
        Me.TvDevices.HideSelection = False
        Me.TvDevices.ImageIndex = 0
        Me.TvDevices.ImageList = Me.ImgSmallIcons
        Me.TvDevices.Location = New System.Drawing.Point(0, 0)
        Me.TvDevices.Name = "TvDevices"
        Me.TvDevices.SelectedImageIndex = 0
        Me.TvDevices.Size = New System.Drawing.Size(151, 462)
        Me.TvDevices.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LvEventList)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 21)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(575, 441)
        Me.Panel1.TabIndex = 0
        '
        'LvEventList
        '
        Me.LvEventList.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.LvEventList.ContextMenuStrip = Me.cmsEvents
        Me.LvEventList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LvEventList.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LvEventList.ForeColor = System.Drawing.Color.Black
        Me.LvEventList.Location = New System.Drawing.Point(0, 0)
        Me.LvEventList.Name = "LvEventList"
        Me.LvEventList.Size = New System.Drawing.Size(575, 441)
        Me.LvEventList.TabIndex = 0
        Me.LvEventList.UseCompatibleStateImageBehavior = False
        Me.LvEventList.View = System.Windows.Forms.View.Details
        '
        'TXT_DeviceName
        '
        Me.TXT_DeviceName.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_DeviceName.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_DeviceName.Location = New System.Drawing.Point(0, 0)
        Me.TXT_DeviceName.Name = "TXT_DeviceName"
        Me.TXT_DeviceName.Size = New System.Drawing.Size(575, 21)
        Me.TXT_DeviceName.TabIndex = 0
        '
        'Panel9
        '
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel9.Location = New System.Drawing.Point(761, 6)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(31, 462)
        Me.Panel9.TabIndex = 3
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 6)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(31, 462)
        Me.Panel8.TabIndex = 1
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(0, 468)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(792, 6)
        Me.Panel7.TabIndex = 2
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(792, 6)
        Me.Panel6.TabIndex = 0
        '
        'PAN_Verlauf
        '
        Me.PAN_Verlauf.Controls.Add(Me.Panel5)
        Me.PAN_Verlauf.Controls.Add(Me.Panel17)
        Me.PAN_Verlauf.Controls.Add(Me.Panel14)
        Me.PAN_Verlauf.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Verlauf.Location = New System.Drawing.Point(0, 474)
        Me.PAN_Verlauf.Name = "PAN_Verlauf"
        Me.PAN_Verlauf.Size = New System.Drawing.Size(792, 51)
        Me.PAN_Verlauf.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Panel10)
        Me.Panel5.Controls.Add(Me.BtnBack)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 7)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(792, 33)
        Me.Panel5.TabIndex = 0
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.BtnReadInEventsNow)
        Me.Panel10.Controls.Add(Me.LblStatus)
        Me.Panel10.Controls.Add(Me.PbStatus)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel10.Location = New System.Drawing.Point(275, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(517, 33)
        Me.Panel10.TabIndex = 1
        '
        'BtnReadInEventsNow
        '
        Me.BtnReadInEventsNow.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.BtnReadInEventsNow.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnReadInEventsNow.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnReadInEventsNow.ForeColor = System.Drawing.Color.Black
        Me.BtnReadInEventsNow.Location = New System.Drawing.Point(162, 0)
        Me.BtnReadInEventsNow.Name = "BtnReadInEventsNow"
        Me.BtnReadInEventsNow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnReadInEventsNow.Size = New System.Drawing.Size(324, 33)
        Me.BtnReadInEventsNow.TabIndex = 2
        Me.BtnReadInEventsNow.Text = "btnReadInEventsNow"
        Me.BtnReadInEventsNow.UseVisualStyleBackColor = False
        '
        'BtnBack
        '
        Me.BtnBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.BtnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnBack.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBack.ForeColor = System.Drawing.Color.Black
        Me.BtnBack.Location = New System.Drawing.Point(31, 0)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnBack.Size = New System.Drawing.Size(100, 33)
        Me.BtnBack.TabIndex = 0
        Me.BtnBack.Text = "back"
        Me.BtnBack.UseVisualStyleBackColor = False
        '
        'Panel17
        '
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 1)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(792, 6)
        Me.Panel17.TabIndex = 1
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(792, 1)
        Me.Panel14.TabIndex = 0
        '
        'Events1F
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BtnBack
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Events1F"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "eventsF"
        CType(Me.PIC_Top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PAN_Verlauf.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents LAB_Title As System.Windows.Forms.Label
    Public WithEvents PIC_Top As System.Windows.Forms.PictureBox
    Public WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents PbStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents ImgSmallIcons As System.Windows.Forms.ImageList
    Friend WithEvents CmsDevices As System.Windows.Forms.ContextMenuStrip
    Public WithEvents TimerMenuAction As System.Windows.Forms.Timer
    Friend WithEvents cmsEvents As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TvDevices As System.Windows.Forms.TreeView
    Friend WithEvents LvEventList As System.Windows.Forms.ListView
    Friend WithEvents TXT_DeviceName As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PAN_Verlauf As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Public WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Public WithEvents BtnReadInEventsNow As System.Windows.Forms.Button
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
End Class
