<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MasterCardInfo
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MasterCardInfo))
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.LAB_Title = New System.Windows.Forms.Label()
        Me.picTop = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.BUT_Back = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TextBoxHRNumber = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TextBoxType = New System.Windows.Forms.TextBox()
        Me.TextBoxUID = New System.Windows.Forms.TextBox()
        Me.TextBoxObjectID = New System.Windows.Forms.TextBox()
        Me.LabelObjectID = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_TypeUID = New System.Windows.Forms.Label()
        Me.Label_HRNumber = New System.Windows.Forms.Label()
        Me.NoMasterCardFound = New System.Windows.Forms.Label()
        Me.Label_PublicKey = New System.Windows.Forms.Label()
        Me.TextBox_PublicKey = New System.Windows.Forms.TextBox()
        Me.Panel17.SuspendLayout()
        CType(Me.picTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.LAB_Title)
        Me.Panel17.Controls.Add(Me.picTop)
        Me.Panel17.Controls.Add(Me.Panel3)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 0)
        Me.Panel17.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(567, 68)
        Me.Panel17.TabIndex = 12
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
        Me.LAB_Title.TabIndex = 6
        Me.LAB_Title.Text = "Masterkarte"
        '
        'picTop
        '
        Me.picTop.Location = New System.Drawing.Point(16, 15)
        Me.picTop.Margin = New System.Windows.Forms.Padding(4)
        Me.picTop.Name = "picTop"
        Me.picTop.Size = New System.Drawing.Size(43, 39)
        Me.picTop.TabIndex = 5
        Me.picTop.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 67)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(567, 1)
        Me.Panel3.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, -169)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(567, 170)
        Me.Panel1.TabIndex = 5
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.White
        Me.Panel6.Controls.Add(Me.BUT_Back)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 390)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(567, 72)
        Me.Panel6.TabIndex = 15
        '
        'BUT_Back
        '
        Me.BUT_Back.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.BUT_Back.Cursor = System.Windows.Forms.Cursors.Default
        Me.BUT_Back.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BUT_Back.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BUT_Back.ForeColor = System.Drawing.Color.Black
        Me.BUT_Back.Location = New System.Drawing.Point(13, 18)
        Me.BUT_Back.Margin = New System.Windows.Forms.Padding(4)
        Me.BUT_Back.Name = "BUT_Back"
        Me.BUT_Back.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BUT_Back.Size = New System.Drawing.Size(133, 41)
        Me.BUT_Back.TabIndex = 2
        Me.BUT_Back.Text = "back"
        Me.BUT_Back.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 389)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(567, 1)
        Me.Panel2.TabIndex = 16
        '
        'TextBoxHRNumber
        '
        Me.TextBoxHRNumber.Location = New System.Drawing.Point(438, 338)
        Me.TextBoxHRNumber.Name = "TextBoxHRNumber"
        Me.TextBoxHRNumber.Size = New System.Drawing.Size(92, 22)
        Me.TextBoxHRNumber.TabIndex = 17
        Me.TextBoxHRNumber.Text = "000000000"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(169, 155)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(373, 216)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 19
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(25, 109)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(369, 211)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 20
        Me.PictureBox2.TabStop = False
        '
        'TextBoxType
        '
        Me.TextBoxType.Location = New System.Drawing.Point(236, 170)
        Me.TextBoxType.Name = "TextBoxType"
        Me.TextBoxType.Size = New System.Drawing.Size(25, 22)
        Me.TextBoxType.TabIndex = 21
        Me.TextBoxType.Text = "00"
        '
        'TextBoxUID
        '
        Me.TextBoxUID.Location = New System.Drawing.Point(285, 170)
        Me.TextBoxUID.Name = "TextBoxUID"
        Me.TextBoxUID.Size = New System.Drawing.Size(91, 22)
        Me.TextBoxUID.TabIndex = 22
        Me.TextBoxUID.Text = "00000000"
        '
        'TextBoxObjectID
        '
        Me.TextBoxObjectID.Location = New System.Drawing.Point(238, 198)
        Me.TextBoxObjectID.Name = "TextBoxObjectID"
        Me.TextBoxObjectID.Size = New System.Drawing.Size(100, 22)
        Me.TextBoxObjectID.TabIndex = 23
        Me.TextBoxObjectID.Text = "00000000"
        '
        'LabelObjectID
        '
        Me.LabelObjectID.AutoSize = True
        Me.LabelObjectID.Location = New System.Drawing.Point(146, 201)
        Me.LabelObjectID.Name = "LabelObjectID"
        Me.LabelObjectID.Size = New System.Drawing.Size(62, 17)
        Me.LabelObjectID.TabIndex = 24
        Me.LabelObjectID.Text = "ObjectID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(267, 173)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 17)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "."
        '
        'Label_TypeUID
        '
        Me.Label_TypeUID.AutoSize = True
        Me.Label_TypeUID.Location = New System.Drawing.Point(146, 173)
        Me.Label_TypeUID.Name = "Label_TypeUID"
        Me.Label_TypeUID.Size = New System.Drawing.Size(67, 17)
        Me.Label_TypeUID.TabIndex = 26
        Me.Label_TypeUID.Text = "Type.UID"
        '
        'Label_HRNumber
        '
        Me.Label_HRNumber.AutoSize = True
        Me.Label_HRNumber.Location = New System.Drawing.Point(336, 341)
        Me.Label_HRNumber.Name = "Label_HRNumber"
        Me.Label_HRNumber.Size = New System.Drawing.Size(78, 17)
        Me.Label_HRNumber.TabIndex = 27
        Me.Label_HRNumber.Text = "HRNumber"
        '
        'NoMasterCardFound
        '
        Me.NoMasterCardFound.Dock = System.Windows.Forms.DockStyle.Top
        Me.NoMasterCardFound.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NoMasterCardFound.ForeColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.NoMasterCardFound.Location = New System.Drawing.Point(0, 68)
        Me.NoMasterCardFound.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NoMasterCardFound.Name = "NoMasterCardFound"
        Me.NoMasterCardFound.Size = New System.Drawing.Size(567, 38)
        Me.NoMasterCardFound.TabIndex = 28
        Me.NoMasterCardFound.Text = "No Master Card found!"
        Me.NoMasterCardFound.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_PublicKey
        '
        Me.Label_PublicKey.AutoSize = True
        Me.Label_PublicKey.Location = New System.Drawing.Point(400, 213)
        Me.Label_PublicKey.Name = "Label_PublicKey"
        Me.Label_PublicKey.Size = New System.Drawing.Size(70, 17)
        Me.Label_PublicKey.TabIndex = 30
        Me.Label_PublicKey.Text = "PublicKey"
        Me.Label_PublicKey.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBox_PublicKey
        '
        Me.TextBox_PublicKey.Location = New System.Drawing.Point(400, 233)
        Me.TextBox_PublicKey.Name = "TextBox_PublicKey"
        Me.TextBox_PublicKey.Size = New System.Drawing.Size(130, 22)
        Me.TextBox_PublicKey.TabIndex = 29
        Me.TextBox_PublicKey.Text = "000000000"
        '
        'MasterCardInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(567, 462)
        Me.Controls.Add(Me.Label_PublicKey)
        Me.Controls.Add(Me.TextBox_PublicKey)
        Me.Controls.Add(Me.NoMasterCardFound)
        Me.Controls.Add(Me.Label_HRNumber)
        Me.Controls.Add(Me.Label_TypeUID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelObjectID)
        Me.Controls.Add(Me.TextBoxObjectID)
        Me.Controls.Add(Me.TextBoxUID)
        Me.Controls.Add(Me.TextBoxType)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.TextBoxHRNumber)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel17)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.PictureBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MasterCardInfo"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MasterCardInfo"
        Me.Panel17.ResumeLayout(False)
        CType(Me.picTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Public WithEvents BUT_Back As System.Windows.Forms.Button
    Public WithEvents LAB_Title As System.Windows.Forms.Label
    Friend WithEvents picTop As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBoxHRNumber As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxType As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxUID As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxObjectID As System.Windows.Forms.TextBox
    Friend WithEvents LabelObjectID As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label_TypeUID As System.Windows.Forms.Label
    Friend WithEvents Label_HRNumber As System.Windows.Forms.Label
    Friend WithEvents NoMasterCardFound As System.Windows.Forms.Label
    Friend WithEvents Label_PublicKey As System.Windows.Forms.Label
    Friend WithEvents TextBox_PublicKey As System.Windows.Forms.TextBox
End Class
