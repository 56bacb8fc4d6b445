' Shows the master card stored through the multi-master-card connector, or a "not found" message
' when none is stored. The Load event calls LoadForm, which sets the translated captions and then
' shows or hides the detail controls depending on the card's transponder type. The Back button
' clears FormShown and sets DialogResult to Cancel, which closes the form when it is shown
' modally. On closing, the Back handler runs again only while FormShown is still true, so closing
' through the button does not repeat it.
Option Strict On
Option Explicit On

Friend Class MasterCardInfo
    Inherits System.Windows.Forms.Form

    ' -- Mousepointer --
    Dim FrmMousePtr As Integer
    ''' <summary>
    ''' Maps cursor codes to cursors: 0 is default, 11 is wait and 13 is app-starting. Any other
    ''' value is still stored in FrmMousePtr, then raises runtime error 5.
    ''' </summary>
    Private Property MousePointer() As Integer
        Get
            MousePointer = FrmMousePtr
        End Get
        Set(ByVal Value As Integer)
            FrmMousePtr = Value
            Select Case FrmMousePtr
                Case 0
                    Me.Cursor = Cursors.Default
                Case 11
                    Me.Cursor = Cursors.WaitCursor
                Case 13
                    Me.Cursor = Cursors.AppStarting
                Case Else
                    Err.Raise(5)
            End Select
            Dim ctrl As Control
            Try
                ' Copies the form cursor to each direct child control and ignores any exception on
                ' the way.
                For Each ctrl In Me.Controls
                    ctrl.Cursor = Me.Cursor
                Next
            Catch
            End Try
            Pause(20)
        End Set
    End Property
    Private Sub BUT_Back_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles BUT_Back.Click
        ' Formular verlassen
        FormShown = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ' -----------------------

    ' -- MultiLanguage

    Public Sub LoadForm()

        Me.Text = Format2(AppTitle, Translate("txtMasterCard"))
        LAB_Title.Text = Translate("txtMasterCard")
        BUT_Back.Text = Translate("Back")

        Dim actMasterCard As MasterCard
        actMasterCard = SOLTEDOR.ELS.Mobile.Connectors.MultiMasterCardDBConnector.Load(0)

        ' A type other than NONE counts as a stored card, so every detail control is shown and
        ' filled.
        If Not actMasterCard.TransponderType = Mobile.Enums.TransponderType.NONE Then
            NoMasterCardFound.Visible = False
            Label_TypeUID.Visible = True
            Label_TypeUID.Text = Translate("Type.UID")
            TextBoxType.Visible = True
            TextBoxType.Text = hex0(actMasterCard.SpezialTransponderType, 2)
            TextBoxUID.Visible = True
            TextBoxUID.Text = actMasterCard.TransponderUID
            LabelObjectID.Visible = True
            LabelObjectID.Text = Translate("ObjectID")
            TextBoxObjectID.Visible = True
            TextBoxObjectID.Text = actMasterCard.ObjectID
            TextBoxHRNumber.Visible = True
            TextBoxHRNumber.Text = actMasterCard.HRNumber
            Label_HRNumber.Visible = True
            Label_HRNumber.Text = Translate("HRNumber")
            Label_PublicKey.Visible = True
            Label_PublicKey.Text = Translate("PublicKey")
            TextBox_PublicKey.Visible = True
            ' Only the first 12 characters of the key are shown, followed by "...", so Substring
            ' needs a key of at least 12 characters.
            TextBox_PublicKey.Text = actMasterCard.ServicePublicKey.Substring(0, 12) & "..."
        Else
            ' With no card, every detail label and text box is hidden, so only the message stays
            ' visible.
            NoMasterCardFound.Visible = True
            NoMasterCardFound.Text = Translate("No Master Card found!")
            Label_TypeUID.Visible = False
            TextBoxType.Visible = False
            TextBoxUID.Visible = False
            LabelObjectID.Visible = False
            TextBoxObjectID.Visible = False
            TextBoxHRNumber.Visible = False
            Label_HRNumber.Visible = False
            TextBox_PublicKey.Visible = False
            Label_PublicKey.Visible = False
        End If

    End Sub

    Private Sub MasterCardInfo_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadForm()

    End Sub

    Private Sub MasterCardInfo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Routes a close that did not come from the Back button through the same exit path.
        If FormShown Then BUT_Back_Click(BUT_Back, New System.EventArgs)
    End Sub

    ' Diese Events dürfen nicht entfernt werden,
    ' kann aber leer sein (Zum Überschreiben eigentlich)

    Private FormShown, FormLoaded As Boolean

    Private Sub MasterCardInfo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Resets the loaded flag once the form has been disposed.
        FormLoaded = False
    End Sub

End Class
