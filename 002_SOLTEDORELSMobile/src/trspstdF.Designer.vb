<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class trspstdF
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
        Me.lv1 = New skctrl4.ctrl_lv()
        Me.SuspendLayout()
        '
        'lv1
        '
        Me.lv1.AllowDrag = False
        Me.lv1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv1.AutoFocus = False
        Me.lv1.BackColor = System.Drawing.Color.Ivory
        Me.lv1.BackColorDefault = System.Drawing.Color.Ivory
        Me.lv1.DisableBackColorAutoSet = False
        Me.lv1.DisplayFind = True
        Me.lv1.EditBackColor = System.Drawing.SystemColors.Window
        Me.lv1.FullRowSelect = True
        Me.lv1.HideSelection = False
        Me.lv1.Icons = Nothing
        Me.lv1.lKey = Nothing
        Me.lv1.Location = New System.Drawing.Point(10, 10)
        Me.lv1.Name = "lv1"
        Me.lv1.Size = New System.Drawing.Size(618, 430)
        Me.lv1.SmallIcons = Nothing
        Me.lv1.SortKey = -1
        Me.lv1.TabIndex = 0
        Me.lv1.ToolTipText = ""
        Me.lv1.UseCompatibleStateImageBehavior = False
        Me.lv1.View = System.Windows.Forms.View.Details
        '
        'trspstdF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(638, 453)
        Me.Controls.Add(Me.lv1)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "trspstdF"
        Me.Text = "trspstdF"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lv1 As skctrl4.ctrl_lv
End Class
