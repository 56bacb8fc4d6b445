' Shows an information dialog with version, DLL, database and licence details. Labels are set once
' per instance through the FormLoaded guard, and live values are read each time the form is shown.
' One button shows a supported-hardware message box and another opens licenseF modally.
Option Strict Off
Option Explicit On
Friend Class infoF
	Inherits System.Windows.Forms.Form
    Dim FormLoaded As Boolean
	
	''' <summary>
	''' The message is in German when LG_GR is set and in English otherwise. Only the English device
	''' list includes ELS TW Pro.
	''' </summary>
	Private Sub Command1_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
		Dim str_Renamed, Titel As String
		If LG_GR Then
			str_Renamed = "-> Transponder: Hitag-2, Hitag-1, Hitag-S, EM-1, EM-2" & vbCrLf
			str_Renamed = str_Renamed & "-> Geräte: ELS-P, ELS AccessManager, ELS Protector, ELS Pro, ELS Guardian" & Space(10) & vbCrLf
			str_Renamed = str_Renamed & Space(10) & "ELS AccessManager V7" & Space(10) & vbCrLf
			str_Renamed = str_Renamed & "-> ELSmobile >= V5.4"
			Titel = "ELSmobile unterstützt:"
		Else
			str_Renamed = "-> Transponders: Hitag-2, Hitag-1, Hitag-S, EM-1, EM-2" & vbCrLf
			str_Renamed = str_Renamed & "-> Devices: ELS-P, ELS AccessManager, ELS Protector, ELS Pro, ELS Guardian, ELS TW Pro" & vbCrLf
			str_Renamed = str_Renamed & Space(10) & "ELS AccessManager V7" & Space(10) & vbCrLf
			str_Renamed = str_Renamed & "-> ELSmoblie >= V5.4"
			Titel = "ELSmobile supports:"
		End If
		MsgBox1(str_Renamed, MsgBoxStyle.OkOnly, Titel)
	End Sub
	
	Private Sub infoF_Shown(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
		Dim buf, ola As String
		Dim bytes() As Byte
		ReDim bytes(3)
		' The buffer is filled with 30 copies of dllChr(0) so the DLL call has space to write
		' into, and its length is passed along with it.
		buf = New String(dllChr(0), 30)
		TXT_Info.Text = version
		soltedorComDll_info(buf, Len(buf))
		TXT_DllInfo.Text = buf
		' Parameter 13 is read into the four-byte array, starting at bytes(0).
		DB_GetParameter(13, bytes(0))
		' The first six characters of the hex text get a "00" prefix, which gives the value
		' checked against "00FFFFFF" below.
		ola = "00" & Mid(ByteArrayToHexAscii(bytes, False), 1, 6)
		' The box is unchecked when PDA_PCAUTHDONE returns 0 or the value equals "00FFFFFF", and
		' checked in every other case.
		If PDA_PCAUTHDONE() = 0 OrElse ola = "00FFFFFF" Then
			CHK_PcSerialOk.CheckState = System.Windows.Forms.CheckState.Unchecked
		Else
			CHK_PcSerialOk.CheckState = System.Windows.Forms.CheckState.Checked
		End If
		TXT_DBDir.Text = WorkingDir
		' Modes 1 and 2 have their own text. Any other value, including 0, shows txt_DBConv.
		Select Case DB_GetDbMode
			Case 1
				TXT_System.Text = Translation.Translate("txt_DBIndexed")
			Case 2
				TXT_System.Text = Translation.Translate("txt_DBIntelligent")
			Case Else
				TXT_System.Text = Translation.Translate("txt_DBConv")
		End Select
		CHK_PcSerialOk.Text = " " & Translation.Translate("txtPCSerialOk")
        Label_CDKey.Text = Translation.Translate("CD-Key:")
        ' A stored key of "DEMO" is shown as "-" instead of the key.
        If readReg("CD-KEY") = "DEMO" Then
            TextBox_CDKey.Text = "-"
        Else
            TextBox_CDKey.Text = readReg("CD-KEY")
        End If

	End Sub

    Public Sub LoadForm()
        ' The guard makes the label setup run only once until the form is disposed.
        If FormLoaded = False Then
            FormLoaded = True
            Me.Text = Format2(AppTitle, "Info")
            LAB_Title.Text = "ELSmobile"
            LAB_Features.Text = Translation.Translate("txtFeatures") & ":"
            LAB_FeaturedDevices.Text = "200 ELS " & Translation.Translate("txtDevices")
            LAB_FeaturedTransponders.Text = "3000 " & Translation.Translate("txtTransponders")
            btnBack.Text = Translation.Translate("Back")
            BTN_TermsofUse.Text = Translation.Translate("Nutzungsbedingungen / AGB's")
            Command1.Visible = True
        End If
    End Sub
	
	Private Sub infoF_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub

    Private Sub infoF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the guard lets LoadForm run its setup again.
        FormLoaded = False
    End Sub

    Private Sub BTN_TermsofUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_TermsofUse.Click
        ' ShowDialog blocks this form until the licence dialog is closed.
        Dim x As New licenseF
        x.ShowDialog()
    End Sub
End Class
