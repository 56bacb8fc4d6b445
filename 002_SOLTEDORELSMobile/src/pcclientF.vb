' Runs the PC-client connection screen. The Shown handler releases the IR ports, opens the IR port
' on PCcomPort when not under ActiveSync, starts the animation timer and resumes the PC client
' unless DEMO_MODE is set. The Back handler reverses this: it suspends the client, closes IR,
' stops the timer and returns Cancel. FormShown links these steps, so setup runs once per showing
' and closing repeats the shutdown only when it has not yet happened. Each timer tick cycles a
' three-frame picture and, under ActiveSync, switches the status labels by TCP connection state.
#Region "Option Statements"
Option Strict Off
Option Explicit On
#End Region

Friend Class pcclientF
    Inherits System.Windows.Forms.Form

    Dim picNum As Integer

    Dim FormShown As Boolean

    Dim FormLoaded As Boolean


#Region "Form-Eigenschaften"
    Private FrmMousePtr As Integer
    ''' <summary>
    ''' The setter accepts only the codes 0, 11 and 13, maps them to a cursor and copies it to the
    ''' form's direct child controls; any other value raises error 5 before any cursor changes.
    ''' </summary>
    Private Property MousePointer() As Integer
        Get
            Return FrmMousePtr
        End Get
        Set(ByVal Value As Integer)
            Dim o As Control

            FrmMousePtr = Value

            Select Case FrmMousePtr
                Case 0 'vbDefault
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                Case 11 'vbHourGlass
                    Me.Cursor = Cursors.WaitCursor
                Case 13 'vbUpArrow
                    Me.Cursor = Cursors.AppStarting
                Case Else '-- Unnötig, nur zur Sicherheit eingefügt:
                    Err.Raise(5) 'Invalid procedure call or argument (5)
            End Select
            ' Errors from a control that rejects the cursor are swallowed so the remaining
            ' assignment steps still run.
            Try
                For Each o In Me.Controls
                    o.Cursor = Me.Cursor
                Next o
            Catch
            End Try
            Pause(20)
        End Set
    End Property
#End Region

    Private Sub btnBack_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        ' -> Taste: "Back/Zurück"       

        ' {* PDA_suspendPCclient erst aufrufen, damit der Laufindex des laufenden Empfangs beim devInfo-Download gesichert wird *}
        PDA_suspendPCclient()

        'beendet den IR-Durchlauf (!unnötig, da es einen neuen Versuch auf COM2 gibt):
        soltedorComDll_closeIr()

        ' Putting picNum back to 1 with the initial image means the next showing starts the cycle
        ' from its first frame.
        TIM_Animation.Enabled = False
        picNum = 1
        PIC_Animation.Image = PIC_Animation2.InitialImage

        Call PDA_log("user: left PC client mode [0136]")

        ' Clearing the flag lets a later Shown run setup again and stops FormClosing from
        ' repeating this shutdown.
        FormShown = False
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub pcclientFM_Shown(ByVal Sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Shown can fire again after the form is reshown; the flag keeps port opening and client
        ' resume to one run per showing.
        If Not FormShown Then
            FormShown = True
            ' {* Verbindungsstatus *}
            If ACTIVESYNC Then
                ' Under ActiveSync both labels start hidden, and the timer then shows one of them
                ' once it has read the TCP state.
                LAB_PcConnText.Visible = False
                LAB_ConnectionStatus.Visible = False
            Else
                LAB_PcConnText.Visible = True
                LAB_ConnectionStatus.Visible = False
            End If

            ' {* IR-Ports freigeben *}
            Call soltedorComDll_closeIr()
            MousePointer = vbHourglass
            '-- IR-Port öffnen:
            If Not ACTIVESYNC Then
                '.-- vorbereitung aller häuser -> IR-Kabel mit heuser anstecken -> gehäuseanzahl:
                If soltedorComDll_openIr(PCcomPort) <> 1 Then
                    ScreenMousePointer = vbDefault
                    Call MsgBox1(Translation.Translate("txtIrPortNotOpen"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                    ' FormShown is already true here, so the Back path performs the full shutdown
                    ' and closes the dialog with Cancel.
                    btnBack_Click(btnBack, New System.EventArgs())
                    Exit Sub
                End If
            End If

            ScreenMousePointer = vbDefault

            TIM_Animation.Enabled = True

            Call PDA_log("user: started PC client mode [0007]")
            ' {* Verbindung aufnehmen *}
            If Not DEMO_MODE Then
                'devserver umschalten (IR-Durchlauf ->PC-client):
                Call PDA_resumePCclient()
            End If


        End If
    End Sub

    Public Sub LoadForm()
        ' Saved settings are applied on every call, while the translated texts are set only once
        ' until Disposed resets FormLoaded.
        LoadFormSettings(Me)

        If FormLoaded = False Then
            FormLoaded = True
            Me.Text = Format2(AppTitle, Translation.Translate("txtConnectPc")) 'new language sys
            LAB_ConnectionStatus.Text = Translation.Translate("txtNoGatewayFound") 'new language sys
            LAB_PcConnText.Text = Translation.Translate("txtPCClientReady") 'new language sys
            btnBack.Text = Translation.Translate("Back") 'new language sys

            ' {****************************************************************************************}
            ' {* Allgemeine Sachen tun *}
            ' {****************************************************************************************}
            picNum = 1
        End If
    End Sub

    Private Sub pcclientF_Load(ByVal Sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub

    Private Sub pcclientF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' {* PC-Client beenden *}
        ' {* Tschüss, Programm beenden *}
        If FormShown Then btnBack_Click(btnBack, New EventArgs()) 'sicherstellen das PC-Client beendet wird

        'Sichert Form Einstellungen
        SaveFormSettings(Me)

        ' The database is saved only after the client has been shut down and the form settings
        ' have been stored.
        DB_Save(False, True)
    End Sub

    Private Sub pcclientF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        FormLoaded = False
    End Sub

    ''' <summary>
    ''' An OK click takes the same route as Back, so it also ends with Cancel.
    ''' </summary>
    Private Sub Form_OKClick()
        btnBack_Click(btnBack, New System.EventArgs())
    End Sub

#Region "Animation Timer"
    Private Sub TIM_Animation_Tick(ByVal Sender As Object, ByVal e As EventArgs) Handles TIM_Animation.Tick
        Dim tmp_tcpConnState As Integer

        If FormShown Then
            ' {* Verbindungsstatus *}
            If ACTIVESYNC Then
                tmp_tcpConnState = soltedorComDll_getTCP_connected()
                ' A nonzero result counts as connected and shows the ready text in place of the
                ' no-gateway message.
                If tmp_tcpConnState <> 0 Then
                    LAB_ConnectionStatus.Visible = False
                    LAB_PcConnText.Visible = True
                Else
                    LAB_ConnectionStatus.Visible = True
                    LAB_PcConnText.Visible = False
                End If
            End If

            ' Starting from 1, ticks give 2 (Image), 3 (ErrorImage), then 4, which wraps to 1
            ' (InitialImage), so three frames repeat.
            picNum = picNum + 1
            If picNum >= 4 Then picNum = 1
            Select Case picNum
                Case 2
                    PIC_Animation.Image = PIC_Animation2.Image
                Case 3
                    PIC_Animation.Image = PIC_Animation2.ErrorImage
                Case Else
                    PIC_Animation.Image = PIC_Animation2.InitialImage
            End Select
        End If
    End Sub
#End Region
End Class
