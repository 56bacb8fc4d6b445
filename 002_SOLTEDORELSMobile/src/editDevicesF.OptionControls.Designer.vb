Partial Class editDevicesF
    Inherits System.Windows.Forms.Form

    Public WithEvents LAB_OverrideTZ2 As System.Windows.Forms.Label
    Public WithEvents Line2 As System.Windows.Forms.Label
    Public WithEvents btnBack As System.Windows.Forms.Button
    Public WithEvents LAB_DepassivNo As System.Windows.Forms.Label
    Public WithEvents CMB_DepassivNo As System.Windows.Forms.ComboBox
    Public WithEvents lblOfficeTZ As System.Windows.Forms.Label
    Public WithEvents cbOfficeTZ As System.Windows.Forms.ComboBox
    Public WithEvents LB_PassBack_ResetTime As System.Windows.Forms.Label
    Public WithEvents LB_PassBack_Time As System.Windows.Forms.Label
    Public WithEvents LabelMasterCard As System.Windows.Forms.Label
    Public WithEvents LabelWaitSecondCard As System.Windows.Forms.Label
    Public WithEvents TextBoxWaitSecondCard As System.Windows.Forms.TextBox
    Public WithEvents LB_BuzzerActive As System.Windows.Forms.Label
End Class
