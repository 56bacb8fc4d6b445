<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class licenseF
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdEsc As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(licenseF))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdEsc = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.rtbLicense = New skctrl5.ctrl_rtb
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.llblDatasheet = New System.Windows.Forms.LinkLabel
        Me.llblDSGVO = New System.Windows.Forms.LinkLabel
        Me.llblAGB = New System.Windows.Forms.LinkLabel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdEsc
        '
        Me.cmdEsc.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdEsc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEsc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEsc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdEsc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEsc.Location = New System.Drawing.Point(429, 745)
        Me.cmdEsc.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdEsc.Name = "cmdEsc"
        Me.cmdEsc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEsc.Size = New System.Drawing.Size(169, 33)
        Me.cmdEsc.TabIndex = 4
        Me.cmdEsc.Text = "cmdEsc"
        Me.cmdEsc.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(245, 745)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(169, 33)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "cmdOk"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'rtbLicense
        '
        Me.rtbLicense.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                            Or System.Windows.Forms.AnchorStyles.Left) _
                            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rtbLicense.BackColor = System.Drawing.Color.Ivory
        Me.rtbLicense.BackColorDefault = System.Drawing.Color.Ivory
        Me.rtbLicense.EditBackColor = System.Drawing.SystemColors.Window
        Me.rtbLicense.Location = New System.Drawing.Point(8, 7)
        Me.rtbLicense.Margin = New System.Windows.Forms.Padding(4)
        Me.rtbLicense.Name = "rtbLicense"
        Me.rtbLicense.ReadOnly = True
        Me.rtbLicense.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbLicense.Size = New System.Drawing.Size(831, 611)
        Me.rtbLicense.TabIndex = 0
        Me.rtbLicense.Text = ""
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.llblDatasheet)
        Me.Panel1.Controls.Add(Me.llblDSGVO)
        Me.Panel1.Controls.Add(Me.llblAGB)
        Me.Panel1.Location = New System.Drawing.Point(234, 625)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(391, 108)
        Me.Panel1.TabIndex = 6
        '
        'llblDatasheet
        '
        Me.llblDatasheet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llblDatasheet.AutoSize = True
        Me.llblDatasheet.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llblDatasheet.Location = New System.Drawing.Point(131, 79)
        Me.llblDatasheet.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llblDatasheet.Name = "llblDatasheet"
        Me.llblDatasheet.Size = New System.Drawing.Size(90, 17)
        Me.llblDatasheet.TabIndex = 7
        Me.llblDatasheet.TabStop = True
        Me.llblDatasheet.Text = "llblDatasheet"
        Me.llblDatasheet.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'llblDSGVO
        '
        Me.llblDSGVO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llblDSGVO.AutoSize = True
        Me.llblDSGVO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llblDSGVO.Location = New System.Drawing.Point(131, 48)
        Me.llblDSGVO.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llblDSGVO.Name = "llblDSGVO"
        Me.llblDSGVO.Size = New System.Drawing.Size(75, 17)
        Me.llblDSGVO.TabIndex = 6
        Me.llblDSGVO.TabStop = True
        Me.llblDSGVO.Text = "llblDSGVO"
        Me.llblDSGVO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'llblAGB
        '
        Me.llblAGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llblAGB.AutoSize = True
        Me.llblAGB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llblAGB.Location = New System.Drawing.Point(131, 13)
        Me.llblAGB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llblAGB.Name = "llblAGB"
        Me.llblAGB.Size = New System.Drawing.Size(54, 17)
        Me.llblAGB.TabIndex = 3
        Me.llblAGB.TabStop = True
        Me.llblAGB.Text = "llblAGB"
        Me.llblAGB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'licenseF
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(848, 787)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.rtbLicense)
        Me.Controls.Add(Me.cmdEsc)
        Me.Controls.Add(Me.cmdOk)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "licenseF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "licenseF"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtbLicense As skctrl5.ctrl_rtb
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents llblDatasheet As System.Windows.Forms.LinkLabel
    Friend WithEvents llblDSGVO As System.Windows.Forms.LinkLabel
    Friend WithEvents llblAGB As System.Windows.Forms.LinkLabel
#End Region 
End Class
