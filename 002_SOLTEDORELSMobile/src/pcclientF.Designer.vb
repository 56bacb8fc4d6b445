<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pcclientF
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pcclientF))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TIM_Animation = New System.Windows.Forms.Timer(Me.components)
        Me.LAB_PcConnText = New System.Windows.Forms.Label
        Me.PIC_Animation = New System.Windows.Forms.PictureBox
        Me.LAB_ConnectionStatus = New System.Windows.Forms.Label
        Me.PAN_Verlauf = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnBack = New System.Windows.Forms.Button
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.PIC_Animation2 = New System.Windows.Forms.PictureBox
        CType(Me.PIC_Animation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_Verlauf.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PIC_Animation2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TIM_Animation
        '
        Me.TIM_Animation.Interval = 1000
        '
        'LAB_PcConnText
        '
        Me.LAB_PcConnText.BackColor = System.Drawing.SystemColors.Window
        Me.LAB_PcConnText.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_PcConnText.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LAB_PcConnText.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_PcConnText.ForeColor = System.Drawing.Color.Black
        Me.LAB_PcConnText.Location = New System.Drawing.Point(0, 152)
        Me.LAB_PcConnText.Name = "LAB_PcConnText"
        Me.LAB_PcConnText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_PcConnText.Size = New System.Drawing.Size(234, 72)
        Me.LAB_PcConnText.TabIndex = 0
        Me.LAB_PcConnText.Text = "The PDA is now ready to exchange data with the master PC via IR."
        Me.LAB_PcConnText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PIC_Animation
        '
        Me.PIC_Animation.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIC_Animation.Image = CType(resources.GetObject("PIC_Animation.Image"), System.Drawing.Image)
        Me.PIC_Animation.Location = New System.Drawing.Point(45, 84)
        Me.PIC_Animation.Name = "PIC_Animation"
        Me.PIC_Animation.Size = New System.Drawing.Size(110, 55)
        Me.PIC_Animation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PIC_Animation.TabIndex = 0
        Me.PIC_Animation.TabStop = False
        '
        'LAB_ConnectionStatus
        '
        Me.LAB_ConnectionStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_ConnectionStatus.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_ConnectionStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.LAB_ConnectionStatus.Location = New System.Drawing.Point(0, 0)
        Me.LAB_ConnectionStatus.Name = "LAB_ConnectionStatus"
        Me.LAB_ConnectionStatus.Size = New System.Drawing.Size(234, 32)
        Me.LAB_ConnectionStatus.TabIndex = 2
        Me.LAB_ConnectionStatus.Text = "No gateway found!"
        Me.LAB_ConnectionStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PAN_Verlauf
        '
        Me.PAN_Verlauf.Controls.Add(Me.Panel1)
        Me.PAN_Verlauf.Controls.Add(Me.Panel17)
        Me.PAN_Verlauf.Controls.Add(Me.Panel14)
        Me.PAN_Verlauf.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Verlauf.Location = New System.Drawing.Point(0, 224)
        Me.PAN_Verlauf.Name = "PAN_Verlauf"
        Me.PAN_Verlauf.Size = New System.Drawing.Size(234, 51)
        Me.PAN_Verlauf.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(234, 33)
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
        Me.Panel17.Size = New System.Drawing.Size(234, 6)
        Me.Panel17.TabIndex = 12
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(234, 1)
        Me.Panel14.TabIndex = 9
        '
        'PIC_Animation2
        '
        Me.PIC_Animation2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIC_Animation2.ErrorImage = CType(resources.GetObject("PIC_Animation2.ErrorImage"), System.Drawing.Image)
        Me.PIC_Animation2.Image = CType(resources.GetObject("PIC_Animation2.Image"), System.Drawing.Image)
        Me.PIC_Animation2.InitialImage = CType(resources.GetObject("PIC_Animation2.InitialImage"), System.Drawing.Image)
        Me.PIC_Animation2.Location = New System.Drawing.Point(74, 62)
        Me.PIC_Animation2.Name = "PIC_Animation2"
        Me.PIC_Animation2.Size = New System.Drawing.Size(110, 55)
        Me.PIC_Animation2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PIC_Animation2.TabIndex = 8
        Me.PIC_Animation2.TabStop = False
        Me.PIC_Animation2.Visible = False
        '
        'pcclientF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnBack
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.LAB_PcConnText)
        Me.Controls.Add(Me.PAN_Verlauf)
        Me.Controls.Add(Me.LAB_ConnectionStatus)
        Me.Controls.Add(Me.PIC_Animation)
        Me.Controls.Add(Me.PIC_Animation2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "pcclientF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "pcclientF"
        CType(Me.PIC_Animation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_Verlauf.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PIC_Animation2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents TIM_Animation As System.Windows.Forms.Timer
    Public WithEvents LAB_PcConnText As System.Windows.Forms.Label
    Public WithEvents PIC_Animation As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_ConnectionStatus As System.Windows.Forms.Label
    Friend WithEvents PAN_Verlauf As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Public WithEvents PIC_Animation2 As System.Windows.Forms.PictureBox
End Class
