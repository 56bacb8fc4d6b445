<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class events2F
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lv1 = New skctrl4.ctrl_lv
        Me.SuspendLayout()
        '
        'lv1
        '
        Me.lv1.AllowDrag = False
        Me.lv1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.lv1.Size = New System.Drawing.Size(704, 512)
        Me.lv1.SmallIcons = Nothing
        Me.lv1.SortKey = -1
        Me.lv1.TabIndex = 0
        Me.lv1.ToolTipText = ""
        Me.lv1.UseCompatibleStateImageBehavior = False
        Me.lv1.View = System.Windows.Forms.View.Details
        '
        'eventsF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(724, 535)
        Me.Controls.Add(Me.lv1)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "eventsF"
        Me.Text = "eventsF"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lv1 As skctrl4.ctrl_lv
End Class
