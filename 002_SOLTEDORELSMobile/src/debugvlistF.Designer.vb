<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class debugvlistF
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
        Me.lst1 = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lst1
        '
        Me.lst1.BackColor = System.Drawing.Color.Ivory
        Me.lst1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst1.HorizontalScrollbar = True
        Me.lst1.IntegralHeight = False
        Me.lst1.Location = New System.Drawing.Point(0, 0)
        Me.lst1.Name = "lst1"
        Me.lst1.Size = New System.Drawing.Size(638, 453)
        Me.lst1.TabIndex = 0
        '
        'debugvlistF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(638, 453)
        Me.Controls.Add(Me.lst1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "debugvlistF"
        Me.Text = "debugvlistF"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lst1 As System.Windows.Forms.ListBox
End Class
