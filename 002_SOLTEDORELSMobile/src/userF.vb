' Lets the user choose between having a password and having none, with every caption taken from
' Translate. LoadForm preselects a radio button by probing DB_CheckPassword with an
' eight-character string built from dllChr(0). Selecting the password option runs userPWinput, and
' selecting the other option clears the stored password through setPassword. FormIgnoreEvents is
' raised around each programmatic change of a radio button, so the CheckedChanged handlers don't
' fire and reopen these dialogs.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class userF
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' FormLoaded makes LoadForm run once until the form is disposed; FormShown marks that the Back
	''' logic still has to run when the form closes.
	''' </summary>
	Private FormShown, FormLoaded, FormIgnoreEvents As Boolean
	
	Private Sub BUT_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
		
		FormShown = False
		
		DialogResult = System.Windows.Forms.DialogResult.OK
		
	End Sub
	
	Private Sub userF_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
        LoadForm()
		
	End Sub
	
	Private Sub userF_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
		
		If Not FormShown Then
			
			FormShown = True
			
		End If
		
	End Sub
	
	Private Sub userF_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		
		' Back resets FormShown before setting DialogResult, so the close that DialogResult causes
		' doesn't run the Back logic a second time.
		If FormShown Then BUT_Back_Click(btnBack, New System.EventArgs())
		
	End Sub
	
	Private Sub userF_Disposed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Disposed
		
		FormLoaded = False
		
	End Sub
	
	Public Sub LoadForm()
		
		If FormLoaded Then Return
		
		FormLoaded = True
		
		DoEvents()
		
        FormIgnoreEvents = True

        Me.Text = Format2(AppTitle, Translate("txtPassword"))
		
		LAB_Title.Text = Translate("txtPassword")
		TXT_Information.Text = Translate("txtPW")
		
		RB_PassOpt2.Text = Translate("txtPassword")
		RB_PassOpt3.Text = Translate("txtNoPW")
		
		btnBack.Text = Translate("Back")
		
		' A positive result for this test string is taken to mean no password is set, so the
		' no-password option is preselected.
		Dim TestPW As String = New String(dllChr(0), 8)
		
		If DB_CheckPassword(TestPW) > 0 Then
			
			RB_PassOpt3.Checked = True
			
		Else
			
			RB_PassOpt2.Checked = True
			
		End If
		
		DoEvents()
		
		FormIgnoreEvents = False
		
	End Sub
	
	Private Sub RB_PassOpt2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RB_PassOpt2.CheckedChanged
		
		' Skip changes the form makes itself, and skip the event raised when this button becomes
		' unchecked.
		If FormIgnoreEvents Then Return
		If Not RB_PassOpt2.Checked Then Return
		
		FormIgnoreEvents = True
		
		RB_PassOpt2.Checked = True
		
		DoEvents()
		
		userPWinput()
		
		FormIgnoreEvents = False
		
	End Sub
	
	Private Sub RB_PassOpt3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RB_PassOpt3.CheckedChanged
		
		If FormIgnoreEvents Then Return
		If Not RB_PassOpt3.Checked Then Return
		
		FormIgnoreEvents = True
		
		RB_PassOpt3.Checked = True
		
		DoEvents()
		
		' An empty string clears the stored password.
		setPassword("")
		
        MsgBox1(Translate("txtPWdeleted"), MsgBoxStyle.Information, AppTitle)
		
		FormIgnoreEvents = False
		
	End Sub
	
	Private Sub userPWinput()
		
		Dim testpw, testpw1 As String
		
        Dim FRM_PW1 As New frm_Password

		FRM_PW1.SetTitle(AppTitle)
        FRM_PW1.SetMessage(Translate("txtEnterNewPW1-1") & vbLf & Translate("txtEnterNewPW1-2"))

        ' Cancelling either prompt leaves the stored password unchanged.
        If FRM_PW1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then FRM_PW1.Dispose() : Return
		
		testpw = FRM_PW1.getPassword
		FRM_PW1.Dispose()
		' An empty first entry removes the password without asking for a confirming second entry.
		If testpw = "" Then ' Passwort löschen
			
            MsgBox1(Translate("txtPWdeleted"), MsgBoxStyle.OkOnly, AppTitle)
			Call setPassword("")
			RB_PassOpt3.Checked = True
            DoEvents()
            PasswordOK = True

            Return

		Else
            FRM_PW1 = New frm_Password
			FRM_PW1.SetTitle(AppTitle)
            FRM_PW1.SetMessage(Translate("txtEnterNewPW2-1") & vbLf & Translate("txtEnterNewPW2-2"))
			
            If FRM_PW1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then FRM_PW1.Dispose() : Return

			
			testpw1 = FRM_PW1.getPassword
			FRM_PW1.Dispose()
			
			' A mismatch doesn't keep the old password: it clears it and switches to the
			' no-password option, whose handler FormIgnoreEvents still suppresses.
			If Not testpw = testpw1 Then ' Prüfen ob das Passwort richtig wiederholt wurde
				
                MsgBox1(Translate("txtPEsNotMatch"), MsgBoxStyle.OkOnly, AppTitle)
				Call setPassword("")
				
				RB_PassOpt3.Checked = True
                DoEvents()
                PasswordOK = True

                Return

			Else
				
				' An entry longer than eight characters only produces a warning; the value is
				' still passed to setPassword below.
				If Len(testpw) > 8 Then
					
                    MsgBox1(Translate("txtPWtoLong"), MsgBoxStyle.OkOnly, AppTitle)
					
				End If
				
				setPassword(testpw)
                PasswordOK = False
                Return

			End If
			
		End If
		
	End Sub
End Class
