' Lists the transponder records kept by TransponderDBConnector and lets the user add one by
' reading it from a card reader, or open details, edit or delete for a selected one.
' show_Transponders fills the list from database slots 0 to 2999 and names each item after its
' slot. The context menu, the double-click and the Delete key turn that name into menuID, and
' DoMenuAction loads the record from that slot. Adding runs from BUT_AddTransponder_Click through
' the reader poll into Add_Transponder_Wizard, which classifies the card from its data pages,
' creates and saves the record and refreshes the list. MousePointer doubles as a busy flag shared
' by these paths, while FormShown and FormLoaded keep the list fill and the one-time setup from
' repeating.
Imports ELS.skwcomm4
Imports SOLTEDOR

Friend Class transpondersF

#Region " Eigenschaft für Mousepointer "
    ''' <summary>
    ''' Backing value for MousePointer. Besides choosing the cursor it is the form's busy flag: any
    ''' value other than 0 makes the add button and the closing handler refuse to act.
    ''' </summary>
    Private FrmMousePtr As Integer
    ''' <summary>
    ''' Only 0 (default), 11 (wait) and 13 (app starting) are accepted; any other value raises error
    ''' 5. The chosen cursor is then copied to each direct child control, and a short Pause follows
    ''' before the caller's work starts.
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
            ' Errors while copying the cursor to the child controls are swallowed, so one failing
            ' control does not stop the setter.
            Try
                Dim obj As Control
                For Each obj In Me.Controls
                    obj.Cursor = Me.Cursor
                Next obj
            Catch
            End Try
            Pause(20)
        End Set
    End Property

#End Region 'Eigenschaft für Mousepointer

#Region " Eventhandler "

    ''' <summary>
    ''' Saves the window settings and clears FormShown, so the next Shown event reloads the list and
    ''' the closing handler does not run this again. Setting DialogResult to OK ends the modal
    ''' dialog.
    ''' </summary>
    Private Sub BUT_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Back.Click
        SaveFormSettings(Me)
        FormShown = False
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Reads one transponder and hands it to Add_Transponder_Wizard. The busy pointer is set before
    ''' any reader access and reset only after the port cleanup, so a second tap cannot start a
    ''' parallel read.
    ''' </summary>
    Private Sub BUT_AddTransponder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_AddTransponder.Click
    
        Dim trdTyp As Byte
        Dim trdNum As Integer
        Dim trdAut As Byte
        Dim pos As String
        Dim zeilP1, zeilP2 As Integer
        Dim zeiST_A As Date
        Dim strTMP As String

        ' In demo mode no reader is touched. The message is picked in German or English by LG_GR
        ' rather than through Translation.
        If DEMO_MODE Then
            'Info. ausgeben
            If LG_GR Then
                strTMP = "ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!"
            Else
                strTMP = "ELSmobile in DEMO-Mode without valid license number.!"
            End If
            MsgBox1(strTMP, MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' A non-zero pointer means a read is already running, for example after a second tap
        ' during the polling loop. That tap is refused with a beep before the pointer is set to 11
        ' for this run.
        If MousePointer <> 0 Then
            Beep()
            Exit Sub
        End If
        MousePointer = 11
        PDA_log("DEV: user wants to add a transponder [0076]")

        ' The result is not used: both branches are empty, so reading goes on whether or not the
        ' desktop client could be suspended.
        If PDA_suspendPCclient() Then
            ' das reicht immer 

        Else
            ' Desktop läuft: schlecht...

        End If

        With New CardReader

            ' The first check ends with a message when no reader type is found. The second ends
            ' with a message when GetTransponder returns 0, meaning no transponder is on the
            ' reader yet. Only otherwise does the polling loop run, and the cleanup after End If
            ' runs in all three cases.
            If .GetTransponderReaderType() = Enums.TransponderReaderType.NONE Then
                MsgBox1(Translation.Translate("txtNoTLFound"), MsgBoxStyle.Exclamation, "")
                'Next retry...

            ElseIf .GetTransponder(trdTyp, trdNum, trdAut) = 0 Then
                MsgBox1(Translation.Translate("txtPlaceTrdReader"), MsgBoxStyle.Information, "")
                'Next retry...

            Else
                Pause(100)

                ' Start time for the polling timeout, which is checked at the end of each pass.
                zeiST_A = Now
                Do
                    ' A pass counts only when GetTransponder returns 1 with a non-zero UID. Any
                    ' other outcome, including a failed block read below, falls through to the
                    ' timeout check and retries 100 ms later.
                    If .GetTransponder(trdTyp, trdNum, trdAut) = 1 AndAlso trdNum <> 0 Then
                        pos = New String(dllChr(0), 16)

                        If trdTyp <> 0 Then
                            If trdTyp = 12 Then
                                zeilP1 = -3 'hex fffffffd = DEZ & HBA000003
                            End If
                        End If
                        Dim zeilP11, zeilP21 As Integer
                        zeilP11 = 0
                        zeilP21 = 0

                        Dim sLine2, sLine3 As String
                        sLine2 = ""
                        sLine3 = ""
                        ' Each type reads a different block: 8 for type 1, 1 for type 0 and 2 for
                        ' type 12. The block arrives as a hex string whose first two 8-digit
                        ' halves become Page1 and Page2, so "0501000012345678" gives Page1
                        ' &H05010000 and Page2 &H12345678. Val with an &H prefix yields a signed
                        ' 32-bit value, so FFFFFFFD becomes -3.
                        If (trdTyp = 1) Then
                            ' Hitag1
                            If .GetBlockFromTransponder(trdTyp, trdNum, 8, sLine2) <> 1 Then
                                ' error   wenn fehler rest abarbeiten
                            Else
                                zeilP11 = CInt(Val("&H" & sLine2.Substring(0, 8)))
                                zeilP21 = CInt(Val("&H" & sLine2.Substring(8, 8)))
                                Add_Transponder_Wizard(trdTyp, trdNum, zeilP11, zeilP21, "", "", 0, trdAut)
                                Exit Do
                            End If
                        ElseIf (trdTyp = 0) Then
                            ' Hitag 2
                            If .GetBlockFromTransponder(trdTyp, trdNum, 1, sLine2) <> 1 Then
                                ' error   wenn fehler rest abarbeiten
                            Else
                                zeilP11 = CInt(Val("&H" & sLine2.Substring(0, 8)))
                                zeilP21 = CInt(Val("&H" & sLine2.Substring(8, 8)))
                                Add_Transponder_Wizard(trdTyp, trdNum, zeilP11, zeilP21, "", "", 0, trdAut)
                                Exit Do
                            End If
                        ElseIf (trdTyp = 12) Then
                            ' Anbindeschlüssel
                            If .GetBlockFromTransponder(trdTyp, trdNum, 2, sLine3) <> 1 Then
                                ' error   wenn fehler rest abarbeiten
                            Else
                                ' Type 12 takes no data for Page1, which is fixed to -3
                                ' (FFFFFFFD). The first eight hex digits of block 2 become Page2,
                                ' from which the wizard builds the surname.
                                zeilP11 = -3
                                Dim zeilP31 As Integer
                                zeilP31 = CInt(Val("&H" & sLine3.Substring(0, 8)))
                                Add_Transponder_Wizard(trdTyp, trdNum, zeilP11, zeilP31, "", "", 0, trdAut)
                                Exit Do
                            End If
                        Else
                            ' Any other type is added without a block read, with Page1 -3 and
                            ' Page2 0. The wizard then builds such a record's surname from its
                            ' type and UID.
                            zeilP1 = -3
                            zeilP2 = 0
                            Add_Transponder_Wizard(trdTyp, trdNum, zeilP1, zeilP2, "", "", 0, trdAut)
                            Exit Do
                        End If
                    End If

                    ' TimeSpan.Seconds is the whole-seconds part of the elapsed time, so the loop
                    ' gives up once two full seconds have passed without a successful pass.
                    If Now.Subtract(zeiST_A).Seconds > 1 Then
                        ' Abbruch
                        MsgBox1(Translation.Translate("txtNoTrdFound"), MsgBoxStyle.Exclamation, "")
                        PDA_log("REA: Could not read-in transponder from AccessManager [0081]")
                        Exit Do
                    End If
                    Pause(100)
                Loop
            End If

            ' Runs on every branch, so the port the reader check opened is reset and closed also
            ' when no reader or no transponder was found.
            soltedorComDll_setPROGINFRARED(1)
            cleanup_Communication()

        End With

        ' Reset after the port cleanup, even where the wizard already reset it on an error path,
        ' so the form is no longer busy.
        MousePointer = 0

    End Sub

    ''' <summary>
    ''' Shown can fire again for this object. FormShown limits the list fill to the first Shown
    ''' after the form was last left with Back.
    ''' </summary>
    Private Sub transpondersF_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Not FormShown Then
            FormShown = True
            show_Transponders()
        End If
    End Sub

    Private Sub transpondersF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub

    ''' <summary>
    ''' Closing is cancelled while the form is busy. Otherwise, if the form was shown and not yet
    ''' left with Back, the Back handler runs so that settings are saved and FormShown is cleared.
    ''' </summary>
    Private Sub transpondersF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If MousePointer <> 0 Then
            Beep()
            e.Cancel = True

        ElseIf FormShown Then
            BUT_Back_Click(BUT_Back, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Clearing FormLoaded makes a later LoadForm on this object repeat the one-time setup.
    ''' </summary>
    Private Sub transpondersF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        FormLoaded = False
    End Sub

#End Region 'Eventhandler

#Region " Subs und Functions "

    ''' <summary>
    ''' Positions of the type icons in the list view's image list, chosen per record in
    ''' show_Transponders.
    ''' </summary>
    Private Enum ICON_IDX
        _HITAG2 = 0
        _HITAG1PC = 1
        _HITAG1PO = 2
        _HITAG1 = 3
        _HITAGS = 4
        _EM1 = 5
        _EM2 = 6
        _DEISTER2 = 7
        _DEISTER3 = 8
    End Enum

    ''' <summary>
    ''' Database slot of the record that the menu, the double-click or the Delete key acts on. It is
    ''' parsed from the list item name "DBID&lt;slot&gt;" and read by DoMenuAction.
    ''' </summary>
    Dim menuID As Integer
    ''' <summary>
    ''' True from the first Shown until Back is used. Shown, BUT_Back_Click and FormClosing
    ''' coordinate through it so the list fill and the settings save each happen once per showing.
    ''' </summary>
    Dim FormShown As Boolean = False
    ''' <summary>
    ''' Guards the one-time setup in LoadForm; Disposed resets it.
    ''' </summary>
    Dim FormLoaded As Boolean = False

    ''' <summary>
    ''' Item 0 shows the transponder ID and item 1 the name, both disabled and filled in
    ''' cmsTransponder_Opening; Details, Edit and Delete follow. Every item that is not a separator
    ''' is named CMSI plus a running counter formatted by str0, giving Details, Edit and Delete the
    ''' counters 3, 4 and 5. These must equal the Case values in DoMenuAction, so this order and
    ''' counting form a contract with it.
    ''' </summary>
    Sub InitPopupMenu()

        With cmsTransponder
            .Items.Add("--.--------")
            .Items.Add("-----------")
            .Items.Add(New System.Windows.Forms.ToolStripSeparator)
            .Items.Add(Translation.Translate("subDetails"))
            .Items.Add(Translation.Translate("subEdit"))
            .Items.Add(New System.Windows.Forms.ToolStripSeparator)
            .Items.Add(Translation.Translate("subDelete"))

            .Items(0).Enabled = False
            .Items(1).Enabled = False

            Dim i As Integer
            Dim ctr As Integer
            Dim nam As String
            For i = 0 To .Items.Count - 1
                ' Separators take no counter, so adding a separator keeps the numbers, but a
                ' clickable item added before Delete shifts them.
                If TypeOf .Items(i) Is System.Windows.Forms.ToolStripSeparator Then
                    ' Wird nicht indiziert!
                Else
                    ctr += 1
                    nam = "CMSI" & str0(ctr, 2)
                    .Items(i).Name = nam
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' LoadFormSettings runs on every call. Titles, menu items and columns are set up only once per
    ''' FormLoaded, because adding them again would duplicate the menu entries and list columns.
    ''' </summary>
    Sub LoadForm()

        LoadFormSettings(Me)

        If Not FormLoaded Then
            FormLoaded = True
            ' Lets pending window messages be processed before the setup work.
            DoEvents()

            Me.Text = Format2(AppTitle, Translation.Translate("txtTransponders"))
            lblTitle.Text = Translation.Translate("txtTransponders")
            BUT_Back.Text = Translation.Translate("Back")

            InitPopupMenu()

            With lvTransponders
                .Columns.Add(Translation.Translate("txtTransponder"), 120)
                ' The description column gets the list width minus 140, so next to the 120-pixel
                ' first column 20 pixels of the width stay unassigned.
                .Columns.Add(Translation.Translate("Description"), .Width - 140)

                .HeaderStyle = ColumnHeaderStyle.Nonclickable
            End With
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from the database and then restores the previous selection, either
    ''' by item name or by position. It is called after every add, edit or delete that changes data,
    ''' and it holds the busy pointer while it runs.
    ''' </summary>
    Sub show_Transponders()

        Dim i As Integer
        Dim iconIDX As Integer
        Dim myUnit As Mobile.Objects.Transponder

        Dim oldName As String = ""
        Dim oldIdx As Integer = 0
        Dim bFound As Boolean = False


        MousePointer = 11

        With lvTransponders

            ' The selection is remembered both by item name, which holds the database slot, and by
            ' position, because Items.Clear below drops it.
            If .SelectedItems.Count > 0 Then
                oldName = .SelectedItems.Item(0).Name
                oldIdx = .SelectedIndices.Item(0)
            End If
            ' Hidden while rebuilding so the list is not redrawn for each added item.
            .Visible = False
            .Items.Clear()

            ' Slots 0 to 2999 are scanned and a Nothing result is left out, so list positions need
            ' not match slot numbers.
            For i = 0 To 2999

                myUnit = TransponderDBConnector.Load(i)

                If myUnit IsNot Nothing Then

                    Dim Item As System.Windows.Forms.ListViewItem = Nothing
                    ' HITAG1 gets one of three icons depending on its validation mode (PO, PC or
                    ' neither). Types without an entry get -1, which ListViewItem takes as no
                    ' image.
                    Select Case myUnit.TransponderType
                        Case Mobile.Enums.TransponderType.HITAG2
                            iconIDX = ICON_IDX._HITAG2
                        Case Mobile.Enums.TransponderType.HITAG1
                            If (myUnit.HITAG1ValidationMode = Mobile.Enums.HITAG1ValidationMode.PO) Then
                                iconIDX = ICON_IDX._HITAG1PO
                            ElseIf (myUnit.HITAG1ValidationMode = Mobile.Enums.HITAG1ValidationMode.PC) Then
                                iconIDX = ICON_IDX._HITAG1PC
                            Else
                                iconIDX = ICON_IDX._HITAG1
                            End If
                        Case Mobile.Enums.TransponderType.HITAGS
                            iconIDX = ICON_IDX._HITAGS
                        Case Mobile.Enums.TransponderType.EM1
                            iconIDX = ICON_IDX._EM1
                        Case Mobile.Enums.TransponderType.EM2
                            iconIDX = ICON_IDX._EM2
                        Case Mobile.Enums.TransponderType.DEISTER2
                            iconIDX = ICON_IDX._DEISTER2
                        Case Mobile.Enums.TransponderType.DEISTER3
                            iconIDX = ICON_IDX._DEISTER3
                        Case Else
                            iconIDX = -1
                    End Select

                    ' The label is the type and UID in hex, in the same "TT.UUUUUUUU" form used by
                    ' the menu header and the details box; type 1 with UID &H12AB shows as
                    ' 01.000012AB.
                    Item = New System.Windows.Forms.ListViewItem(hex0(CType(myUnit.TransponderType, Byte), 2) + "." + hex0(myUnit.TransponderUID, 8), iconIDX)
                    ' The slot number in this name is what menuID is later parsed from.
                    Item.Name = "DBID" & i

                    ' The description column is filled only when dllMID of the surname at position
                    ' 1 is below &HFF; otherwise it stays empty.
                    If dllMID(myUnit.Surname, 1) < &HFF Then
                        Item.SubItems.Add(ELS.Mobile.NameVorname(myUnit.Surname, myUnit.FirstName, 20))
                    Else
                        Item.SubItems.Add("")
                    End If

                    .Items.Add(Item)

                    If Item.Name = oldName Then
                        .Items.Item(oldName).EnsureVisible()
                        .Items.Item(oldName).Selected = True
                        .Items.Item(oldName).Focused = True

                        bFound = True
                    End If

                End If

            Next i

            ' Fallback when the old item is gone, for example after a delete. The old position is
            ' clamped to the new end, so with index 7 selected before and 5 items left, index 4 is
            ' selected.
            If Not bFound AndAlso .Items.Count > 0 Then
                oldIdx = Math.Min(.Items.Count - 1, oldIdx)
                .Items.Item(oldIdx).EnsureVisible()
                .Items.Item(oldIdx).Selected = True
                .Items.Item(oldIdx).Focused = True
            End If

            .Visible = True

            ' Shows how many records were listed, such as "(12)".
            txtTrspCnt.Text = "(" & .Items.Count & ")"

        End With

        MousePointer = 0

    End Sub

    ''' <summary>
    ''' Turns an 8-digit hex page string into the surname shown for HITAG and type 12 cards. It
    ''' returns "" when the string does not fit, and the caller then falls back to "TT.UUUUUUUU".
    ''' </summary>
    Function Build_HR_LfdNr(ByVal pageX As String) As String

        ' Input that starts with "43" is returned unchanged.
        If (Mid(pageX, 1, 1) = "4") AndAlso (Mid(pageX, 2, 1) = "3") Then
            Build_HR_LfdNr = pageX
            Exit Function
        End If

        Dim str1 As String
        ' The first digit is read as a hex value, the second as a mark letter, and digits 3 to 8
        ' as a decimal run number.
        Dim num1 As Byte = valHexStrB(Mid(pageX, 1, 1))
        Dim marktmp As String = Mid(pageX, 2, 1)
        Dim lfdNr As Integer = valI(Mid(pageX, 3))

        Dim typ As String
        Dim mark As String
        Dim str0 As String

        ' The first digit must be 1 to F and the run number 1 to 999999; anything else returns "".
        If num1 < 1 Or num1 > 15 Then
            Return ""
        End If

        If lfdNr < 1 Or lfdNr > 999999 Then
            Return ""
        End If

        ' The local variable str0 hides the str0 function, so the module function is called fully
        ' qualified here.
        str0 = ELS.Mobile.str0(lfdNr, 6)
        typ = Mid(str0, 1, 2)
        str1 = Mid(str0, 3)

        ' Mark A becomes "AM" and B becomes "HR", while C to F are doubled, so "C" becomes "CC";
        ' any other letter returns "".
        If (marktmp = "A") Then
            mark = "AM"
        ElseIf (marktmp = "B") Then
            mark = "HR"

        ElseIf (marktmp = "C") OrElse (marktmp = "D") OrElse (marktmp = "E") OrElse (marktmp = "F") Then
            mark = marktmp + marktmp

        Else
            Return ""
        End If

        ' Worked example: "1B012345" gives num1 1, mark "HR" and run number 12345, padded to
        ' "012345"; typ is "01" and str1 "2345", so the result is "011HR2345".
        Return typ + ELS.Mobile.hex0(num1, 1) + mark + str1

    End Function

    Private Function IfTransponderPageChecksumValid(ByVal Page As Integer) As Boolean

        Dim Code(3) As Byte
        Dim x As Integer

        For x = 0 To 3
            Code(x) = dllMIDInt(Page, 3 - x)
        Next

        If Code(0) = &H5 Then
            Dim checkbyte1 As Integer
            Dim checkbyte2 As Integer
            checkbyte1 = CType((Code(0) + Code(1)) + Code(2), Byte) And &HFFS
            checkbyte2 = Code(3)
            Return True ' Checksum ist nicht berechnet, deswegen immer 'True' zurückgeben
        End If

        Return True

    End Function

    ''' <summary>
    ''' Splits Page into four bytes with dllMIDInt, taking positions 3 down to 0, and casts the byte
    ''' from position 3 to the special card enum.
    ''' </summary>
    Private Function GetSpezialCardType(ByVal Page As Integer) As ELS.Mobile.Enums.SpezialTransponderTypeHITAG

        Dim Code(3) As Byte
        Dim x As Integer

        For x = 0 To 3
            Code(x) = dllMIDInt(Page, 3 - x)
        Next

        Return CType(Code(0), ELS.Mobile.Enums.SpezialTransponderTypeHITAG)

    End Function

    ''' <summary>
    ''' Formats Page as eight hex digits with leading zeros and takes digits 3 to 6; &amp;H05010000
    ''' becomes "05010000" and then "0100", which the wizard reads as permanent open.
    ''' </summary>
    Private Function GetSpezialCardTypeAditionalFunctionvalue(ByVal Page As Integer) As String
        Return Mid(Microsoft.VisualBasic.Right("00000000" & Hex(Page), 8), 3, 4)
    End Function

    ''' <summary>
    ''' Creates and saves a record for a freshly read transponder, or offers to edit it if it
    ''' already exists. Special cards that cannot be stored are refused. It returns False with the
    ''' busy pointer reset on every refusal and True otherwise, and the list is refreshed where data
    ''' may have changed.
    ''' </summary>
    Private Function Add_Transponder_Wizard(ByVal trdType As Byte, _
                                            ByVal trdNum As Integer, _
                                            ByVal Page1 As Integer, _
                                            ByVal Page2 As Integer, _
                                            ByVal IDtransponderSurname As String, _
                                            ByVal IDtransponderFirstname As String, _
                                            ByVal IDtransponderFunction As Byte, _
                                            ByVal trdAuthArt As Byte) _
                                            As Boolean

        Dim Success As Boolean = False

        PlaySoundFile(WorkingDir + "notify.wav", False, True)

        'Spezialkarten bitte nur über Serial
        Dim transPonderType As ELS.Mobile.Enums.TransponderType = CType(trdType, ELS.Mobile.Enums.TransponderType)
        ' Both values are derived from Page1 for every type; only the checks below decide where
        ' they matter.
        Dim SpezialType As ELS.Mobile.Enums.SpezialTransponderTypeHITAG = GetSpezialCardType(Page1)
        Dim AdditionalFuncion As String = GetSpezialCardTypeAditionalFunctionvalue(Page1)
        Dim errTXT As String = ""
        Dim errB As Boolean = False
        Dim tnpMode As Byte

        ' HITAG1 special cards such as master, programming or firmware update cards are refused
        ' with a message. For any HITAG1 the authentication byte is forced to 0.
        If transPonderType = ELS.Mobile.Enums.TransponderType.HITAG1 Then
            trdAuthArt = 0

            Select Case SpezialType
                Case ELS.Mobile.Enums.SpezialTransponderTypeHITAG.MasterCard
                    errTXT = Translation.Translate("txtNoMasterCard") : errB = True
                Case ELS.Mobile.Enums.SpezialTransponderTypeHITAG.ProgrammingCard
                    errTXT = Translation.Translate("txtNoProgCard") : errB = True
                Case ELS.Mobile.Enums.SpezialTransponderTypeHITAG.RFOnlineCard
                    If LG_GR Then
                        errTXT = USINGX.using1S(Translation.Translate("txtNoOtherSpecialCard"), "RF-Online-Karte")
                    Else
                        errTXT = USINGX.using1S(Translation.Translate("txtNoOtherSpecialCard"), "RF-Online card")
                    End If
                    errB = True
                Case ELS.Mobile.Enums.SpezialTransponderTypeHITAG.ServiceConfirmationCard
                    errTXT = Translation.Translate("txtNoServiceConfirmationCard") : errB = True
                Case ELS.Mobile.Enums.SpezialTransponderTypeHITAG.RFWackUpCard
                    errTXT = Translation.Translate("txtNoRFWakeUpCard") : errB = True
                Case ELS.Mobile.Enums.SpezialTransponderTypeHITAG.BatteryResetCardSOLTEDOR
                    If LG_GR Then
                        errTXT = USINGX.using1S(Translation.Translate("txtNoOtherSpecialCard"), "Batteriewechsel Karte (Service)")
                    Else
                        errTXT = USINGX.using1S(Translation.Translate("txtNoOtherSpecialCard"), "Change of battery indication card (Service)")
                    End If
                    errB = True
                Case ELS.Mobile.Enums.SpezialTransponderTypeHITAG.FWUpdateCard
                    If LG_GR Then
                        errTXT = USINGX.using1S(Translation.Translate("txtNoOtherSpecialCard"), "FW-Update-Karte")
                    Else
                        errTXT = USINGX.using1S(Translation.Translate("txtNoOtherSpecialCard"), "FW update card")
                    End If
                    errB = True
            End Select

        End If

        ' Error paths reset the busy pointer themselves before returning False, even though the
        ' caller resets it again.
        If errB Then
            MsgBox1(errTXT, MsgBoxStyle.Critical, "[!]")
            MousePointer = 0
            Return False
        End If

        ' Looking the card up by type and UID decides between creating a record and editing an
        ' existing one. A Nothing from Create is reported as txtFull.
        Dim localTrd As Mobile.Objects.Transponder = TransponderDBConnector.Find(CType(trdType, Mobile.Enums.TransponderType), trdNum)

        If localTrd Is Nothing Then
     
            localTrd = TransponderDBConnector.Create(CType(trdType, Mobile.Enums.TransponderType), trdNum)

            If localTrd Is Nothing Then
                MousePointer = 0
                MsgBox1(Translation.Translate("txtFull"), MsgBoxStyle.Critical, "[!]")
                Return False
            End If

            Dim errSpezialCard As Boolean = False

            ' For types 0 and 1, a PermanentlyOpenOrCloseCard with function "0100" gets mode 128
            ' and one with "0200" gets mode 64; any other function code of that card type is a
            ' data error. A BatteryResetCard gets mode 0, and all other pages are plain cards
            ' named txtNew.
            If trdType = 1 Or trdType = 0 Then
                Select Case SpezialType
                    Case ELS.Mobile.Enums.SpezialTransponderTypeHITAG.PermanentlyOpenOrCloseCard
                        If AdditionalFuncion = "0100" Then ' 'Permanent Open'
                            If IfTransponderPageChecksumValid(Page1) Then
                                localTrd.FirstName = Translation.Translate("txtTransponderPOpen")
                                tnpMode = 128
                            Else
                                errSpezialCard = True
                            End If
                        ElseIf AdditionalFuncion = "0200" Then ' 'Permanent Close'
                            If IfTransponderPageChecksumValid(Page1) Then
                                localTrd.FirstName = Translation.Translate("txtTransponderPClose")
                                tnpMode = 64
                            Else
                                errSpezialCard = True
                            End If
                        Else
                            errSpezialCard = True
                        End If
                    Case ELS.Mobile.Enums.SpezialTransponderTypeHITAG.BatteryResetCard
                        If IfTransponderPageChecksumValid(Page1) Then
                            localTrd.FirstName = Translation.Translate("txtBatteryResetCard")
                            tnpMode = 0
                        Else
                            errSpezialCard = True
                        End If
                    Case Else
                        Dim strID As String = Microsoft.VisualBasic.Right("00000000" & Hex(Page1), 8)
                        If strID = "FFFFFFFD" Then
                            localTrd.FirstName = Translation.Translate("txtNew")
                            tnpMode = 0
                        Else
                            localTrd.FirstName = Translation.Translate("txtNew")
                            tnpMode = 0
                        End If
                End Select

                If errSpezialCard Then
                    If LG_GR Then : errTXT = "Sonderkarten Daten Error"
                    Else : errTXT = "Spezial card data Error"
                    End If
                    MsgBox1(errTXT, MsgBoxStyle.Critical, "[!]")
                    MousePointer = 0
                    Return False
                End If

                ' The surname comes from Page2 through Build_HR_LfdNr, so Page2 &H1B012345 gives
                ' "011HR2345". An empty result falls back to the "TT.UUUUUUUU" form.
                localTrd.Surname = Build_HR_LfdNr(hex0(Page2, 8))

                If localTrd.Surname = "" Then localTrd.Surname = hex0(trdType, 2) + "." + hex0(trdNum, 8)

            ElseIf trdType = 12 Then
                localTrd.FirstName = Translation.Translate("txtNew")
                localTrd.Surname = Build_HR_LfdNr(hex0(Page2, 8))
                If localTrd.Surname = "" Then localTrd.Surname = hex0(trdType, 2) + "." + hex0(trdNum, 8)
                tnpMode = 0
            ElseIf trdType = 2 OrElse trdType = 3 Then
                localTrd.FirstName = Translation.Translate("txtNew")
                localTrd.Surname = hex0(trdNum, 8)
                If Mid(localTrd.Surname, 1, 2) = "43" Then localTrd.Surname = Mid(localTrd.Surname, 1, 4) + "-" + str0(valHexStrI(Mid(localTrd.Surname, 5)), 5)
                If localTrd.Surname = "" Then localTrd.Surname = hex0(trdType, 2) + "." + hex0(trdNum, 8)
                tnpMode = 0
            Else
                ' Any other type is named in the "TT.UUUUUUUU" form, for example "0C.00001234".
                localTrd.FirstName = Translation.Translate("txtNew")
                localTrd.Surname = Microsoft.VisualBasic.Right("00" & Hex(trdType), 2) + "." + Microsoft.VisualBasic.Right("00000000" & Hex(trdNum), 8)
                tnpMode = 0
            End If

            ' New records start valid from the start of 2000 to 31 December 2099 at 23:50, until
            ' edited.
            localTrd.ValidFrom = New Date(2000, 1, 1, 0, 0, 0, 0)
            localTrd.ValidTo = New Date(2099, 12, 31, 23, 50, 0, 0)
            ' tnpMode goes into the validation mode for HITAG1, whose access mode is then always
            ' Access. For all other types it goes into the access mode and the validation mode is
            ' None.
            If (localTrd.TransponderType = ELS.Mobile.Enums.TransponderType.HITAG1) Then
                localTrd.HITAG1ValidationMode = CType(tnpMode, ELS.Mobile.Enums.HITAG1ValidationMode)
                localTrd.TransponderAccessMode = ELS.Mobile.Enums.TransponderAccessMode.Access
            Else
                localTrd.TransponderAccessMode = CType(tnpMode, ELS.Mobile.Enums.TransponderAccessMode)
                localTrd.HITAG1ValidationMode = ELS.Mobile.Enums.HITAG1ValidationMode.None
            End If
            ' Only type byte 0 and HITAGS take an encryption mode from the authentication byte: 0
            ' maps to Pass, 1 to Crypt and anything else to Any. HITAGS also maps 160 to Crypt and
            ' 128 to Pass. Other types are not changed here.
            If CType(localTrd.TransponderType, Byte) = &H0 Then
                ' Wenn HITAG2:'Neu
                Select Case trdAuthArt
                    Case 0
                        localTrd.TransponderEncryptionMode = ELS.Mobile.Enums.TransponderEncryptionMode.Pass
                    Case 1
                        localTrd.TransponderEncryptionMode = ELS.Mobile.Enums.TransponderEncryptionMode.Crypt
                    Case Else
                        localTrd.TransponderEncryptionMode = ELS.Mobile.Enums.TransponderEncryptionMode.Any
                End Select
            End If

            If localTrd.TransponderType = Mobile.Enums.TransponderType.HITAGS Then
                ' Wenn HITAGS:'Neu
                Select Case trdAuthArt
                    Case 0
                        localTrd.TransponderEncryptionMode = ELS.Mobile.Enums.TransponderEncryptionMode.Pass
                    Case 1
                        localTrd.TransponderEncryptionMode = ELS.Mobile.Enums.TransponderEncryptionMode.Crypt
                    Case 160
                        localTrd.TransponderEncryptionMode = ELS.Mobile.Enums.TransponderEncryptionMode.Crypt
                    Case 128
                        localTrd.TransponderEncryptionMode = ELS.Mobile.Enums.TransponderEncryptionMode.Pass
                    Case Else
                        localTrd.TransponderEncryptionMode = ELS.Mobile.Enums.TransponderEncryptionMode.Any
                End Select
            End If
            ' After saving, any lock plan entries under the record's ID are deleted, so the new
            ' record starts with none.
            TransponderDBConnector.Save(localTrd)
            Mobile.Connectors.LockPlanDBConnector.DeleteTransponderLockPlanEntrys(localTrd.ID)

            ' For a new record the list is refreshed whatever the edit dialog returns, because the
            ' record is already saved.
            If MsgBox1(Translation.Translate("txtShallNewTransponderBeEdited"), MsgBoxStyle.YesNo, "[?]") = MsgBoxResult.Yes Then
                edittranspondersF.LoadForm()
                edittranspondersF.set_trdID2edit(trdType, trdNum)
                edittranspondersF.ShowDialog()
                Pause(50)
                show_Transponders()
            Else
                show_Transponders()
            End If

        Else

            ' An existing record is not changed here. The list is refreshed only when the edit
            ' dialog ends with OK.
            If MsgBox1(Translation.Translate("txtShallOldTransponderBeEdited"), MsgBoxStyle.YesNo, "[?]") = MsgBoxResult.Yes Then
                edittranspondersF.LoadForm()
                edittranspondersF.set_trdID2edit(trdType, trdNum)
                Dim result As DialogResult = edittranspondersF.ShowDialog()
                Pause(50)
                If result = DialogResult.OK Then
                    show_Transponders()
                End If
            End If
        End If
        Success = True

        Return Success

    End Function

    ''' <summary>
    ''' Index values are the menu item counters from InitPopupMenu: 3 shows details, 4 edits and 5
    ''' deletes, and other values do nothing. Each case reloads the record in slot menuID and does
    ''' nothing if that slot is empty.
    ''' </summary>
    Private Sub DoMenuAction(ByVal Index As Integer)
        Dim Transponder As String
        Dim trdFunction As String = Translation.Translate("txtTransponderNormal")
        Dim trdMode As String
        Dim myUnit As Mobile.Objects.Transponder

        Select Case Index
            Case 3 ' Show transponder details
                myUnit = TransponderDBConnector.Load(menuID)

                If Not myUnit Is Nothing Then

                    Select Case myUnit.TransponderEncryptionMode
                        Case Mobile.Enums.TransponderEncryptionMode.Pass
                            trdMode = Translation.Translate("txtModePass")
                        Case Mobile.Enums.TransponderEncryptionMode.Crypt
                            trdMode = Translation.Translate("txtModeCrypt")
                        Case Mobile.Enums.TransponderEncryptionMode.Any
                            trdMode = Translation.Translate("txtModeAny")
                        Case Else
                            trdMode = Translation.Translate("txtNA")
                    End Select

                    Select Case myUnit.TransponderType

                        Case Mobile.Enums.TransponderType.HITAG2
                            Transponder = Translation.Translate("txtHitag2")

                            Select Case myUnit.TransponderEncryptionMode
                                Case Mobile.Enums.TransponderEncryptionMode.Pass
                                    trdMode = Translation.Translate("txtModePass")
                                Case Mobile.Enums.TransponderEncryptionMode.Crypt
                                    trdMode = Translation.Translate("txtModeCrypt")
                                Case Mobile.Enums.TransponderEncryptionMode.Any
                                    trdMode = Translation.Translate("txtModeAny")
                                Case Else
                                    trdMode = Translation.Translate("txtNA")
                            End Select

                        Case Mobile.Enums.TransponderType.HITAG1
                            Transponder = Translation.Translate("txtHitag1")
                            trdMode = Translation.Translate("txtNA")

                        Case Mobile.Enums.TransponderType.HITAGS
                            Transponder = Translation.Translate("txtHitagS")

                            ' HITAGS shows the same encryption modes, worded as public and
                            ' authenticated.
                            Select Case myUnit.TransponderEncryptionMode
                                Case Mobile.Enums.TransponderEncryptionMode.Pass
                                    trdMode = Translation.Translate("txtModePublic")
                                Case Mobile.Enums.TransponderEncryptionMode.Crypt
                                    trdMode = Translation.Translate("txtModeAuth")
                                Case Mobile.Enums.TransponderEncryptionMode.Any
                                    trdMode = Translation.Translate("txtModeAny")
                                Case Else
                                    trdMode = Translation.Translate("txtNA")
                            End Select

                        Case Mobile.Enums.TransponderType.EM1
                            Transponder = Translation.Translate("txtEM1")
                            trdMode = Translation.Translate("txtNA")

                        Case Mobile.Enums.TransponderType.EM2
                            Transponder = Translation.Translate("txtEM2")
                            trdMode = Translation.Translate("txtNA")

                        Case Mobile.Enums.TransponderType.DEISTER2
                            Transponder = Translation.Translate("txtDeister")
                            trdMode = Translation.Translate("txtNA")

                        Case Mobile.Enums.TransponderType.DEISTER3
                            Transponder = Translation.Translate("txtDeister")
                            trdMode = Translation.Translate("txtNA")

                        Case Else
                            Transponder = "<Unknown transponder type: " + AddChr34(hex0(CType(myUnit.TransponderType, Byte), 2)) + ">"
                            trdMode = Translation.Translate("txtNA")

                    End Select
                    ' Access modes not listed here keep the normal text set when trdFunction was
                    ' declared.
                    Select Case myUnit.TransponderAccessMode
                        Case Mobile.Enums.TransponderAccessMode.Access
                            trdFunction = Translation.Translate("txtTransponderNormal")
                        Case Mobile.Enums.TransponderAccessMode.PermanentlyOpen
                            trdFunction = Translation.Translate("txtTransponderPOpen")
                        Case Mobile.Enums.TransponderAccessMode.PermanentlyClose
                            trdFunction = Translation.Translate("txtTransponderPClose")
                    End Select

                    ' ID, type, mode, function and validity are assembled into one message; the
                    ' dates are shown in CStr's default format.
                    MsgBox1(Translation.Translate("txtTransponder") + ": " + Microsoft.VisualBasic.Right("00" & Hex(CType(myUnit.TransponderType, Byte)), 2) + "." + Microsoft.VisualBasic.Right("00000000" & Hex(myUnit.TransponderUID), 8) + vbNewLine + _
                        Translation.Translate("txtTransponderTypus") + ": " + Transponder + vbNewLine + _
                        Translation.Translate("txtMode") + ": " + trdMode + vbNewLine + _
                        Translation.Translate("txtTransponderFunction") + ": " + trdFunction + vbNewLine + _
                        Translation.Translate("txtValid") + ": " + vbNewLine + _
                        Translation.Translate("txtFrom") + ": " + CStr(myUnit.ValidFrom) + vbNewLine + _
                        Translation.Translate("txtTo") + ": " + CStr(myUnit.ValidTo), _
                        MsgBoxStyle.Information, _
                        Translation.Translate("subDetails"))
                End If
            Case 4 ' Edit transponder
                myUnit = TransponderDBConnector.Load(menuID)

                If Not myUnit Is Nothing Then

                    edittranspondersF.LoadForm()
                    edittranspondersF.set_trdID2edit(CType(myUnit.TransponderType, Byte), myUnit.TransponderUID)
                    Dim result As DialogResult = edittranspondersF.ShowDialog()
                    Pause(50)
                    If result = DialogResult.OK Then
                        show_Transponders()
                    End If

                End If
            Case 5 ' Delete transponder
                myUnit = TransponderDBConnector.Load(menuID)

                If Not myUnit Is Nothing Then

                    ' The confirmation repeats the "TT.UUUUUUUU" ID. Only Yes deletes the record
                    ' and rebuilds the list.
                    If MsgBox1(Microsoft.VisualBasic.Right("00" & Hex(CType(myUnit.TransponderType, Byte)), 2) + "." + Microsoft.VisualBasic.Right("00000000" & Hex(myUnit.TransponderUID), 8) + vbNewLine + vbNewLine + Translation.Translate("txtDelTransponder"), MsgBoxStyle.YesNo, Translation.Translate("subDelete")) = MsgBoxResult.Yes Then
                        TransponderDBConnector.Delete(myUnit)
                        show_Transponders()
                    End If

                End If

        End Select
    End Sub

#End Region 'Subs und Functions

#Region " Eventhandler"

    ''' <summary>
    ''' The characters after "CMSI" give the counter, so CMSI04 gives 4. The action does not run
    ''' here: the index is stored as the timer interval plus 1, because a Windows Forms timer
    ''' interval must be at least 1, and the tick runs it after this handler returns.
    ''' </summary>
    Private Sub cmsTransponder_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsTransponder.ItemClicked
        Dim Index As Integer

        Index = valI(Mid(e.ClickedItem.Name, 5))
        TIM_MenuAction.Interval = Index + 1
        TIM_MenuAction.Enabled = True
    End Sub

    ''' <summary>
    ''' Prepares the two header items for the selected record. The menu is cancelled when nothing is
    ''' selected or the record's slot is empty.
    ''' </summary>
    Private Sub cmsTransponder_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsTransponder.Opening
        Dim TMP As String

        With lvTransponders

            If .SelectedItems.Count = 0 Then
                e.Cancel = True
                Return
            End If

            ' menuID is set here, before any item is clicked, from the "DBID<slot>" item name.
            menuID = valI(Mid(.SelectedItems.Item(0).Name, 5))

            Dim myUnit As Mobile.Objects.Transponder = TransponderDBConnector.Load(menuID)

            If myUnit Is Nothing Then
                e.Cancel = True
            Else
                Dim firstName As String

                Me.cmsTransponder.Items(0).Text = hex0(CType(myUnit.TransponderType, Byte), 2) + "." + hex0(myUnit.TransponderUID, 8)

                TMP = RTrim(myUnit.Surname)
                firstName = RTrim(myUnit.FirstName)
                ' The length test leaves out the ", " separator. "Maintenance" with "NorthGate" is
                ' 20 characters, so the text is cut to "Maintenance, Nort..."; "Warehouse" with
                ' "Entrance" is 17, so "Warehouse, Entrance" is shown whole.
                If Len(TMP + firstName) > 18 Then
                    If Len(firstName) > 0 Then
                        cmsTransponder.Items(1).Text = Mid(TMP & ", " & firstName, 1, 17) + "..."
                    Else
                        Me.cmsTransponder.Items(1).Text = Mid(TMP, 1, 17) + "..."
                    End If
                Else
                    If Len(firstName) > 0 Then
                        cmsTransponder.Items(1).Text = Mid(TMP & ", " & firstName, 1, 20)
                    Else
                        Me.cmsTransponder.Items(1).Text = Mid(TMP, 1, 20)
                    End If
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' The timer is disabled first so it fires only once. Interval - 1 restores the item counter,
    ''' so an interval of 5 runs Edit (4).
    ''' </summary>
    Private Sub TIM_MenuAction_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TIM_MenuAction.Tick
        TIM_MenuAction.Enabled = False
        DoMenuAction(TIM_MenuAction.Interval - 1)
    End Sub

    ''' <summary>
    ''' Double-clicking a row opens the edit dialog directly, taking menuID from the selected item
    ''' name just as the menu does.
    ''' </summary>
    Private Sub lvTransponders_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTransponders.DoubleClick
        menuID = valI(Mid(lvTransponders.SelectedItems.Item(0).Name, 5))
        DoMenuAction(4) 'subEdit
    End Sub

    ''' <summary>
    ''' The Delete key runs the same confirmed delete as the menu, and only when a row is selected.
    ''' </summary>
    Private Sub lvTransponders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvTransponders.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Delete AndAlso lvTransponders.SelectedItems.Count > 0 Then
            menuID = valI(Mid(lvTransponders.SelectedItems.Item(0).Name, 5))
            DoMenuAction(5) 'subDelete
        End If
    End Sub

#End Region 'Eventhandler

End Class
