<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class editDevicesF
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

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

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenuAccessList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuNoAccessList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MI_AccessList_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI_AccessList_DeselectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI_AccessList_ShowDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI_AccessList_ChangeTimezone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI_NoAccessList_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI_NoAccessList_DeselectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents FRA_PROT As System.Windows.Forms.GroupBox
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents Panel22 As System.Windows.Forms.Panel
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents PAN_Verlauf As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel23 As System.Windows.Forms.Panel
    Friend WithEvents Panel24 As System.Windows.Forms.Panel
    Friend WithEvents Panel26 As System.Windows.Forms.Panel
    Friend WithEvents Panel25 As System.Windows.Forms.Panel
    Friend WithEvents Panel27 As System.Windows.Forms.Panel
    Friend WithEvents Panel28 As System.Windows.Forms.Panel
    Friend WithEvents Panel29 As System.Windows.Forms.Panel
    Friend WithEvents Panel30 As System.Windows.Forms.Panel
    Friend WithEvents Panel31 As System.Windows.Forms.Panel
    Friend WithEvents Panel33 As System.Windows.Forms.Panel
    Friend WithEvents Panel32 As System.Windows.Forms.Panel
    Friend WithEvents DTP_PassBack_ResetTime As DateTimePicker
    Friend WithEvents DTP_PassBack_Time As DateTimePicker
    Friend WithEvents CB_BuzzerActive As CheckBox

    Private FormLoaded As Boolean
    Private editDeviceID As Byte
    Private dataSaved As Boolean
    Private accessListCurMousePosX As Integer
    Private accessListCurMousePosY As Integer
    Private descriptionOld As String
    Private ExtReaderShown As Boolean
    Private SavedInThisSession As Boolean
    Private FrmMousePtr As Integer
    Private aa As Boolean
End Class
