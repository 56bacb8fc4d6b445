''' <summary>
''' Shows the license terms from an RTF file and lets the user accept or cancel, with link labels
''' that open the datasheet, terms and privacy PDFs. Load translates the captions once, guarded by
''' FormLoaded, which Disposed resets. Shown then loads the RTF text. If the load fails, the error
''' is reported and DialogResult becomes Abort, so the caller can tell a failed load from OK or
''' Cancel. The MousePointer property maps numeric codes to cursors, and every handler sets the wait
''' cursor around slow work.
''' </summary>
Friend Class licenseF
	Inherits System.Windows.Forms.Form
	
	Sub Unload()
		Me.Close()
	End Sub
	
	Private FormMousePtr As Integer
	
	''' <summary>
	''' Accepts only codes 0 (default), 11 (wait) and 13 (app starting). Any other value is stored
	''' in FormMousePtr first and then raises error 5.
	''' </summary>
	Private Property MousePointer() As Integer
		Get
			MousePointer = FormMousePtr
		End Get
		Set(ByVal Value As Integer)
			FormMousePtr = Value
			Select Case FormMousePtr
				Case 0
					Me.Cursor = System.Windows.Forms.Cursors.Default
				Case 11
					Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
				Case 13
					Me.Cursor = System.Windows.Forms.Cursors.AppStarting
				Case Else
					Err.Raise(5)
			End Select
		End Set
	End Property
	
	
	Private FormLoaded As Boolean
	
	
	Private Sub cmdEsc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEsc.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
	End Sub

    Private Sub licenseF_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
        Dim File As String

        MousePointer = 11

        ' Repaints before the blocking file load so the form and the wait cursor are visible while
        ' it runs.
        Me.Refresh()
        ' The relative path goes through the translation table, so each language can point to its
        ' own license file.
        File = WorkingDir & Translation.Translate("Lizenz\Nutzungsbedingungen ELS Software 2018-05-20.rtf")
        On Error GoTo LoadRTFerr

        rtbLicense.LoadFile(File, System.Windows.Forms.RichTextBoxStreamType.RichText)
        MousePointer = 0
        Exit Sub
LoadRTFexit:
        MousePointer = 0
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Exit Sub
LoadRTFerr:
        ' Copies the error number and text before Beep and MsgBox1 run, because later calls can
        ' reset Err.
        Dim loc_Errornumber As Integer = Err.Number
        Dim loc_Errordescription As String = Err.Description
        Beep()
        MsgBox1(File & vbNewLine & using1I("Fehler: #", loc_Errornumber) & vbNewLine & loc_Errordescription, MsgBoxStyle.Exclamation, "")
        ' Resume clears the error state before jumping to the exit code, which restores the cursor
        ' and returns Abort.
        Resume LoadRTFexit

	End Sub
	
	Private Sub licenseF_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim sProduct As String
		' Skips a second run of the setup if Load fires again before the form is disposed.
		If FormLoaded = True Then Exit Sub
		FormLoaded = True
		Me.CenterToScreen()
		Me.Text = Translation.Translate("Nutzungsbedingungen / AGB's")


        sProduct = "ELS Mobile Software"
        llblDatasheet.Text = FUNCTIONS1.Format2(Translation.Translate("Datenblatt"), sProduct)

        sProduct = "Beispiel Schliesssysteme AG"
        llblAGB.Text = Translation.Translate("AGB")
        llblDSGVO.Text = Translation.Translate("Datenschutzerklärung")

        cmdOk.Text = Translation.Translate("txt_OK")
		cmdEsc.Text = Translation.Translate("txt_Cancel")
	End Sub
	
	Private Sub licenseF_Disposed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Disposed
		' Clears the guard so a later instance of the form runs its setup again.
		FormLoaded = False
	End Sub

    Private Sub llblDatasheet_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblDatasheet.LinkClicked
        MousePointer = 11
        SHOW_PDF.Show_DataSheetOrAGB(WorkingDir & Translation.Translate("Lizenz\Datenblatt ELS Mobile Software.pdf"))
        MousePointer = 0
    End Sub

    Private Sub llblAGB_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblAGB.LinkClicked
        MousePointer = 11
        SHOW_PDF.Show_DataSheetOrAGB(WorkingDir & Translation.Translate("Lizenz\AGB's 2018.pdf"))
		MousePointer = 0
	End Sub

    Private Sub llblDSGVO_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblDSGVO.LinkClicked
        MousePointer = 11
        SHOW_PDF.Show_DataSheetOrAGB(WorkingDir & Translation.Translate("Lizenz\Datenschutzerklärung.pdf"))
        MousePointer = 0
    End Sub
End Class
