<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class splashF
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
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(splashF))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LAB_Version = New System.Windows.Forms.Label
        Me.LAB_Loading = New System.Windows.Forms.Label
        Me.PIC_Logo = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        CType(Me.PIC_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LAB_Version
        '
        Me.LAB_Version.BackColor = System.Drawing.Color.White
        Me.LAB_Version.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_Version.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LAB_Version.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Version.ForeColor = System.Drawing.Color.Black
        Me.LAB_Version.Location = New System.Drawing.Point(1, 144)
        Me.LAB_Version.Name = "LAB_Version"
        Me.LAB_Version.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_Version.Size = New System.Drawing.Size(123, 20)
        Me.LAB_Version.TabIndex = 2
        Me.LAB_Version.Text = "Version"
        Me.LAB_Version.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LAB_Loading
        '
        Me.LAB_Loading.BackColor = System.Drawing.Color.White
        Me.LAB_Loading.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAB_Loading.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_Loading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Loading.ForeColor = System.Drawing.Color.Black
        Me.LAB_Loading.Location = New System.Drawing.Point(1, 1)
        Me.LAB_Loading.Name = "LAB_Loading"
        Me.LAB_Loading.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LAB_Loading.Size = New System.Drawing.Size(123, 20)
        Me.LAB_Loading.TabIndex = 1
        Me.LAB_Loading.Text = "Loading..."
        Me.LAB_Loading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PIC_Logo
        '
        Me.PIC_Logo.Cursor = System.Windows.Forms.Cursors.Default
        Me.PIC_Logo.Image = CType(resources.GetObject("PIC_Logo.Image"), System.Drawing.Image)
        Me.PIC_Logo.Location = New System.Drawing.Point(3, 22)
        Me.PIC_Logo.Name = "PIC_Logo"
        Me.PIC_Logo.Size = New System.Drawing.Size(120, 121)
        Me.PIC_Logo.TabIndex = 0
        Me.PIC_Logo.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(1, 164)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(123, 1)
        Me.Panel1.TabIndex = 3
        Me.Panel1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(1, 21)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(123, 1)
        Me.Panel2.TabIndex = 4
        Me.Panel2.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(1, 143)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(123, 1)
        Me.Panel3.TabIndex = 5
        Me.Panel3.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(1, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(123, 1)
        Me.Panel4.TabIndex = 6
        Me.Panel4.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1, 165)
        Me.Panel5.TabIndex = 7
        Me.Panel5.Visible = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(124, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1, 165)
        Me.Panel6.TabIndex = 8
        Me.Panel6.Visible = False
        '
        'splashF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(125, 165)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.LAB_Version)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PIC_Logo)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.LAB_Loading)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel6)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "splashF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PIC_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents LAB_Version As System.Windows.Forms.Label
    Public WithEvents LAB_Loading As System.Windows.Forms.Label
    Public WithEvents PIC_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
End Class
