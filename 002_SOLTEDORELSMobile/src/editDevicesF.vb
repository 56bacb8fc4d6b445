' Loads one device record and its extended data, then fills this edit form with the device's
' serial, type caption, extra caption, reader serials, second-card wait time, special-function
' choices and description. It also builds lists of the transponders that are and are not in the
' device's lock plan. set_devID2edit is the entry point: it stores the ID in editDeviceID and then
' calls show_dev, show_sps and show_trd in that order. Each show routine reloads the device from
' editDeviceID on its own, so it relies only on that field being set first. Afterwards dataSaved
' is set and the Save button is disabled.
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Objects

Partial Friend Class editDevicesF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets every device-dependent control from the record for editDeviceID. The Select on
    ''' DeviceType chooses the captions and how reader serials are read, and a second pass builds
    ''' the special-function list. If no device loads, it returns at once and the controls keep
    ''' whatever the previous device left in them.
    ''' </summary>
    Private Sub show_dev()

        Dim reader_key As Byte
        Dim altre_porte As Integer

        Dim Dev_one As Device
        Dim dev_extended As DeviceExtendedData
        Dim firmware_version As Integer

        ' The device and its extended data are loaded fresh on each call, so the form always shows
        ' the stored state rather than anything cached from an earlier device.
        Dev_one = DeviceDBConnector.Load(editDeviceID)
        If Dev_one Is Nothing Then Exit Sub

        dev_extended = DeviceExtendedDataDBConnector.Load(Dev_one)

        ' The firmware version is read here but is only used further down, to decide whether
        ' Guardian devices get the office-function entries.
        firmware_version = dev_extended.FirmwareVersion

        ' The text is built from hex0 of the type with width 2 and hex0 of the serial with width
        ' 8, joined by a dot; Tag keeps a copy of the text as it was loaded.
        TXT_SerialNumber.Text = hex0(Dev_one.DeviceType, 2) & "." & hex0(Dev_one.SerialNumber, 8)
        TXT_SerialNumber.Tag = TXT_SerialNumber.Text
        LAB_Description.Visible = True
        TXT_Description.Visible = True

        ' All reader labels and fields are hidden before the type switch for every device, and
        ' only the AccessManager branch calls adapt_reader_fields afterwards.
        LAB_Rd1.Visible = False
        LAB_Rd2.Visible = False
        LAB_Rd3.Visible = False
        TXT_Rd1.Visible = False
        TXT_Rd2.Visible = False
        TXT_Rd3.Visible = False

        LAB_Description.Text = Translation.Translate("Description")
        BUT_ExtReader.Text = Translation.Translate("txtExtReader")

        Select Case Dev_one.DeviceType
            Case 21
                TXT_DevType.Text = "ELS-P"
                ' For ELS-P the extended caption stays blank only when EEPROMType is 3; any other
                ' value shows the translated extended-type text.
                If Dev_one.Info.EEPROMType = 3 Then
                    TXT_Extended.Text = ""
                Else
                    TXT_Extended.Text = Translation.Translate("txt_ExtendedType")
                End If
                BUT_ExtReader.Visible = False
            Case 33
                TXT_DevType.Text = Translation.Translate("txt_Guardian")
                TXT_Extended.Text = ""
                BUT_ExtReader.Visible = False
            Case 34
                TXT_DevType.Text = Translation.Translate("txt_Guardian_online")
                TXT_Extended.Text = ""
                BUT_ExtReader.Visible = False
            Case 50, 52, 54
                TXT_DevType.Text = "AccessManager"

                BUT_ExtReader.Visible = True
                ' The inner switch sets the label prefix and reader_key for each AccessManager
                ' variant, for example type 52 gives the prefix "33." and reader_key 51.
                ' reader_key is the character code a reader slot must start with for types 50 and
                ' 52; type 54 uses a different layout that ignores it.
                Select Case Dev_one.DeviceType
                    Case 50
                        LAB_Rd1.Text = "31."
                        LAB_Rd2.Text = "31."
                        LAB_Rd3.Text = "31."
                        reader_key = 49
                        TXT_Extended.Text = ""
                    Case 52
                        LAB_Rd1.Text = "33."
                        LAB_Rd2.Text = "33."
                        LAB_Rd3.Text = "33."
                        reader_key = 51
                        TXT_Extended.Text = ""
                    Case 54
                        LAB_Rd1.Text = "35."
                        LAB_Rd2.Text = "35."
                        LAB_Rd3.Text = "35."
                        reader_key = 53
                        TXT_Extended.Text = ""
                End Select

                ' ReaderCount limits how many slots are read: with a count of 2, at most Rd1 and
                ' Rd2 are filled even if the third slot would match.
                altre_porte = Dev_one.Info.ReaderCount

                If Dev_one.DeviceType = 54 Then
                    ' Type 54 layout, with 1-based Mid positions: a flag character at position 1,
                    ' 6 or 11 is followed by four serial characters. A flag code of 255 ends the
                    ' chain and blanks that reader and every later one.
                    If AscW(Mid(Dev_one.Info.ToString(), 1, 1)) <> 255 Then
                        ' Each character is turned into two hex digits by prefixing "00" to Hex of
                        ' its code and keeping the last two characters, so four characters give
                        ' eight digits. For example, codes 1, 35, 69 and 103 give "01" "23" "45"
                        ' "67", which is "01234567".
                        TXT_Rd1.Text = Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 2, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 3, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 4, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 5, 1))), 2)
                        If AscW(Mid(Dev_one.Info.ToString(), 6, 1)) <> 255 Then
                            TXT_Rd2.Text = Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 7, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 8, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 9, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 10, 1))), 2)
                            If AscW(Mid(Dev_one.Info.ToString(), 11, 1)) <> 255 Then
                                TXT_Rd3.Text = Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 12, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 13, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 14, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 15, 1))), 2)
                            Else
                                TXT_Rd3.Text = ""
                            End If
                        Else
                            TXT_Rd2.Text = ""
                            TXT_Rd3.Text = ""
                        End If
                    Else
                        TXT_Rd1.Text = ""
                        TXT_Rd2.Text = ""
                        TXT_Rd3.Text = ""
                    End If
                Else

                    ' Types 50 and 52 use a different layout: slots start at positions 3, 8 and 13
                    ' and must carry reader_key, and the four characters after each slot start
                    ' hold the serial. A reader is filled only if the earlier ones matched, so a
                    ' mismatch in slot 1 blanks all three readers.
                    If altre_porte > 0 And AscW(Mid(Dev_one.Info.ToString(), 3, 1)) = reader_key Then
                        TXT_Rd1.Text = Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 4, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 5, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 6, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 7, 1))), 2)
                        If altre_porte > 1 And AscW(Mid(Dev_one.Info.ToString(), 8, 1)) = reader_key Then
                            TXT_Rd2.Text = Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 9, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 10, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 11, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 12, 1))), 2)
                            If altre_porte > 2 And AscW(Mid(Dev_one.Info.ToString(), 13, 1)) = reader_key Then
                                TXT_Rd3.Text = Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 14, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 15, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 16, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 17, 1))), 2)
                            Else
                                TXT_Rd3.Text = ""
                            End If
                        Else
                            TXT_Rd2.Text = ""
                            TXT_Rd3.Text = ""
                        End If
                    Else
                        TXT_Rd1.Text = ""
                        TXT_Rd2.Text = ""
                        TXT_Rd3.Text = ""
                    End If
                End If

                ' ExtReaderShown is reset before adapt_reader_fields runs, so that call sees it as
                ' False for every newly loaded AccessManager device.
                ExtReaderShown = False
                adapt_reader_fields()


            Case 64
                TXT_DevType.Text = Translation.Translate("txt_Prot_Basic")
                TXT_Extended.Text = ""
                BUT_ExtReader.Visible = False
            Case 65
                TXT_DevType.Text = Translation.Translate("txt_Prot_BPlus")
                TXT_Extended.Text = ""
                BUT_ExtReader.Visible = False
            Case 71 'ELS-PRO
                TXT_DevType.Text = "ELS Pro"
                TXT_Extended.Text = Translation.Translate("txt_Radio_RF")
                BUT_ExtReader.Visible = False
            Case 72 'ELS-PRO plus 48
                TXT_DevType.Text = "ELS Pro 48"
                TXT_Extended.Text = Translation.Translate("txt_Radio_RF")
                BUT_ExtReader.Visible = False
                Dim pro_plus_48_time_second_transponder As Byte = dev_extended.TimeSecondTransponderShown
                ' A stored wait of 0 or 255 is replaced by 20 before it is shown; the same rule
                ' repeats for types 38, 40 and 41.
                If pro_plus_48_time_second_transponder = 0 OrElse pro_plus_48_time_second_transponder = 255 Then
                    pro_plus_48_time_second_transponder = 20
                End If
                TextBoxWaitSecondCard.Text = pro_plus_48_time_second_transponder & ""
            Case 83 'MiafrePRO
                TXT_DevType.Text = "Miafre Pro 53"
                TXT_Extended.Text = ""
                BUT_ExtReader.Visible = False

            Case 38
                BUT_ExtReader.Visible = True
                TXT_DevType.Text = "ELS ACM 26"
                LAB_Rd1.Text = "25."
                LAB_Rd2.Text = "25."
                LAB_Rd3.Text = "25."
                TXT_Extended.Text = Translation.Translate("txt_Radio_RF")

                Dim time_second_transponder As Byte = dev_extended.TimeSecondTransponderShown
                If time_second_transponder = 0 OrElse time_second_transponder = 255 Then
                    time_second_transponder = 20
                End If
                TextBoxWaitSecondCard.Text = time_second_transponder & ""

                ' -------------------------ACM26_1 acm26_2 acm26_3
                altre_porte = Dev_one.Info.ReaderCount

                ' Unlike the AccessManager branch, ACM 26 reads the typed reader properties of
                ' Info and formats each serial with hex0 width 8. The readers fill in order, and
                ' the first one that fails the count or type check blanks itself and every later
                ' reader.
                If altre_porte > 0 And Dev_one.Info.Reader1DeviceType = 37 Then       'slave
                    TXT_Rd1.Text = hex0(Dev_one.Info.Reader1SerialNumber, 8)
                    If altre_porte > 1 And Dev_one.Info.Reader2DeviceType = 37 Then     'slave
                        TXT_Rd2.Text = hex0(Dev_one.Info.Reader2SerialNumber, 8)
                        If altre_porte > 2 And Dev_one.Info.Reader3DeviceType = 37 Then 'slave
                            TXT_Rd3.Text = hex0(Dev_one.Info.Reader3SerialNumber, 8)
                        Else
                            TXT_Rd3.Text = ""
                        End If
                    Else
                        TXT_Rd2.Text = ""
                        TXT_Rd3.Text = ""
                    End If
                Else
                    TXT_Rd1.Text = ""
                    TXT_Rd2.Text = ""
                    TXT_Rd3.Text = ""
                End If
            Case 45
                TXT_DevType.Text = "ELS RFNM 2D"
                LAB_Rd1.Text = "25."
                LAB_Rd2.Text = "25."
                LAB_Rd3.Text = "25."
                TXT_Extended.Text = ""
                BUT_ExtReader.Visible = False

            Case 46
                BUT_ExtReader.Visible = True
                TXT_DevType.Text = "ELS ACM-T 2E"
                TXT_Extended.Text = ""

                If altre_porte > 0 And AscW(Mid(Dev_one.Info.ToString(), 3, 1)) = reader_key Then
                    TXT_Rd1.Text = Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 4, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 5, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 6, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 7, 1))), 2)
                    If altre_porte > 1 And AscW(Mid(Dev_one.Info.ToString(), 8, 1)) = reader_key Then
                        TXT_Rd2.Text = Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 9, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 10, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 11, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 12, 1))), 2)
                        If altre_porte > 2 And AscW(Mid(Dev_one.Info.ToString(), 13, 1)) = reader_key Then
                            TXT_Rd3.Text = Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 14, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 15, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 16, 1))), 2) & Microsoft.VisualBasic.Strings.Right("00" & Hex(AscW(Mid(Dev_one.Info.ToString(), 17, 1))), 2)
                        Else
                            TXT_Rd3.Text = ""
                        End If
                    Else
                        TXT_Rd2.Text = ""
                        TXT_Rd3.Text = ""
                    End If
                Else
                    TXT_Rd1.Text = ""
                    TXT_Rd2.Text = ""
                    TXT_Rd3.Text = ""
                End If


            Case 47
                TXT_DevType.Text = "ELS ITT 2F"
                TXT_Extended.Text = ""
                BUT_ExtReader.Visible = False

            Case 73
                TXT_DevType.Text = Translation.Translate("txt_Protector")
                TXT_Extended.Text = Translation.Translate("txt_Standard")
                BUT_ExtReader.Visible = False
            Case 75
                TXT_DevType.Text = Translation.Translate("txt_Prot_online")
                TXT_Extended.Text = ""
                BUT_ExtReader.Visible = False
            Case 77
                TXT_DevType.Text = Translation.Translate("txt_Prot_BS")
                TXT_Extended.Text = Translation.Translate("txt_BothSided")
                BUT_ExtReader.Visible = False
            Case 79
                TXT_DevType.Text = Translation.Translate("txt_Prot_BS_online")
                TXT_Extended.Text = Translation.Translate("txt_BothSided")
                BUT_ExtReader.Visible = False
            Case 40
                TXT_DevType.Text = "ELS Guard 28"
                TXT_Extended.Text = Translation.Translate("txt_Radio_RF")
                BUT_ExtReader.Visible = False
                Dim klcw_time_second_transponder As Byte = dev_extended.TimeSecondTransponderShown
                If klcw_time_second_transponder = 0 OrElse klcw_time_second_transponder = 255 Then
                    klcw_time_second_transponder = 20
                End If
                TextBoxWaitSecondCard.Text = klcw_time_second_transponder & ""
            Case 41
                TXT_DevType.Text = "ELS LoQ 29"
                TXT_Extended.Text = Translation.Translate("txt_Radio_RF")
                BUT_ExtReader.Visible = False
                Dim loq_time_second_transponder As Byte = dev_extended.TimeSecondTransponderShown
                If loq_time_second_transponder = 0 OrElse loq_time_second_transponder = 255 Then
                    loq_time_second_transponder = 20
                End If
                TextBoxWaitSecondCard.Text = loq_time_second_transponder & ""
            ' An unknown type gets empty captions and no extended-reader button; the reader fields
            ' stay hidden from the reset above.
            Case Else
                TXT_DevType.Text = ""
                TXT_Extended.Text = ""
                BUT_ExtReader.Visible = False
        End Select

        ' caricamento della combobox con le varie voci
        ' corrispondenti alle funzioni speciali che puo' eseguire il dispositivo
        ' impostare correttamente in base a: firmware, tempo, tipo di dispositivo

        cbSpecialFunction.Items.Clear()
        ' Each ListBoxItem carries a numeric item value next to its translated caption, so the
        ' number stays fixed while the text depends on the language. Each group adds the values it
        ' supports from 0 to 5, and the value rather than the list position identifies the choice.
        Select Case Dev_one.DeviceType


            Case 33, 34, 64, 65, 73, 75 'Guardian - PROT_BASIC - PROT_BPLUS - Protector - Protector online
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txtNone"), 0))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_4EyesPrinciple"), 1))

                LAB_OverrideTZ2.Enabled = False
                CMB_OverrideTZ2.Enabled = False

            Case 38, 45, 46, 47 'ELS ACM-26 - RFNM - ELS ACM-T - ELSITT
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txtNone"), 0))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_4EyesPrinciple"), 1))
                ' Anti-passback, value 2, is offered to these types only when DB_GetDbMode returns
                ' 0 and the device has exactly one reader.
                If DB_GetDbMode() = 0 AndAlso Dev_one.Info.ReaderCount = 1 Then
                    cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_AntiPassBack"), 2))
                End If
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_OfficeFunction") & " 1", 3))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_OfficeFunction") & " 2", 4))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("Ständig geschlossen"), 5))
                LAB_OverrideTZ2.Enabled = False
                CMB_OverrideTZ2.Enabled = False

            Case 71, 83      'ELS_PRO - MiafrePRO
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txtNone"), 0))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_4EyesPrinciple"), 1))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_OfficeFunction") & " 1", 3))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_OfficeFunction") & " 2", 4))
                LAB_OverrideTZ2.Enabled = False
                CMB_OverrideTZ2.Enabled = False
            Case 40, 41, 72 'KLCW - LoQ - ELS_PROPLUS48
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txtNone"), 0))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_4EyesPrinciple"), 1))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_OfficeFunction") & " 1", 3))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_OfficeFunction") & " 2", 4))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("Ständig geschlossen"), 5))
                LAB_OverrideTZ2.Enabled = False
                CMB_OverrideTZ2.Enabled = False
            Case 77, 79 'Protector BS - Protector BS online 
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txtNone"), 0))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_4EyesPrinciple"), 1))
                cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_AntiPassBack"), 2))

                ' The TZ2 override controls are enabled only for types 77 and 79; every other type
                ' listed here disables them.
                LAB_OverrideTZ2.Enabled = True
                CMB_OverrideTZ2.Enabled = True

            ' For these types and for unknown ones the list stays empty, and the TZ2 override
            ' controls keep whatever Enabled state the previous device left.
            Case 35, 36, 37, 39, 42, 43, 44
            Case Else

        End Select
        ' This second pass adds items after the first pass. Guardian types get office functions 3
        ' and 4 only when the firmware version is 51 or higher, so firmware 50 leaves just None
        ' and the four-eyes entry.
        Select Case Dev_one.DeviceType
            Case 33, 34 'Guardian
                If firmware_version >= 51 Then
                    cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_OfficeFunction") & " 1", 3))
                    cbSpecialFunction.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(Translation.Translate("txt_OfficeFunction") & " 2", 4))
                End If
        End Select

        ' The description is cut to its first 40 characters and its trailing spaces are removed;
        ' the whole text is then selected so that typing replaces it.
        TXT_Description.Text = RTrim(Mid(Dev_one.Description, 1, 40))
        TXT_Description.SelectionStart = 0
        TXT_Description.SelectionLength = Len(TXT_Description.Text)

    End Sub

    ''' <summary>
    ''' Splits the transponders into two lists for the current device. Authorized ones have a
    ''' lock-plan entry for this device, and the others do not; transponders whose type does not fit
    ''' the device appear in neither list.
    ''' </summary>
    Private Sub show_trd()

        Dim Dev_one As Device
        Dim Trd_one As Transponder
        Dim Lkp_one As LockPlan
        Dim W_i As Integer

        Dev_one = DeviceDBConnector.Load(editDeviceID)
        If Dev_one Is Nothing Then Exit Sub

        ' Sets the busy cursor value 11 while the loop runs, and 0 restores the default cursor at
        ' the end. The lists are hidden while they are filled and shown again once both are
        ' complete.
        MousePointer = 11

        LST_Access.Visible = False
        LST_NoAccess.Visible = False

        LST_Access.Items.Clear()
        LST_NoAccess.Items.Clear()
        ' Every transponder index from 0 to 2999 is tried. Indexes that do not load are skipped,
        ' so gaps in numbering are harmless.
        For W_i = 0 To 2999
            Trd_one = TransponderDBConnector.Load(W_i)
            If Trd_one IsNot Nothing Then
                ' A transponder counts as compatible only when
                ' Check_If_Device_And_Transponder_Go_Together returns more than 0 for the device
                ' type and the transponder type converted to Byte.
                Dim devtran_ok As Boolean = Check_If_Device_And_Transponder_Go_Together(Dev_one.DeviceType, CByte(Trd_one.TransponderType)) > 0
                If devtran_ok Then
                    Lkp_one = LockPlanDBConnector.Load(Dev_one.ID, W_i)
                    If Lkp_one IsNot Nothing Then
                        ' The item value is the transponder index W_i, not the list position. The
                        ' caption uses at most 20 characters each of surname and first name,
                        ' followed by the lock-plan time zone in brackets.
                        LST_Access.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(RTrim(Mid(Trd_one.Surname, 1, 20)) & " " & RTrim(Mid(Trd_one.FirstName, 1, 20)) & " [" & Lkp_one.TimeZone & "]", W_i))
                    Else
                        LST_NoAccess.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(RTrim(Mid(Trd_one.Surname, 1, 20)) & " " & Mid(Trd_one.FirstName, 1, 20), W_i))
                    End If
                End If
            End If
        Next
        LST_Access.Visible = True
        LST_NoAccess.Visible = True
        ' The headings show each list's item count in parentheses after the translated caption,
        ' for example "Authorized (12)".
        LAB_Access.Text = ((Translation.Translate("txtAuthorized") & " (") + CStr(LST_Access.Items.Count) + ")")
        LAB_NoAccess.Text = ((Translation.Translate("txtNotAuthorized") & " (") + CStr(LST_NoAccess.Items.Count) + ")")
        MousePointer = 0

    End Sub

    ''' <summary>
    ''' Entry point for editing a device by its Byte ID in the range 0 to 255. The order matters:
    ''' editDeviceID must be set before the show routines, because each of them loads the device
    ''' from it.
    ''' </summary>
    Public Sub set_devID2edit(ByVal ID As Byte)
        Dim data_modified As Boolean
        editDeviceID = ID

        show_dev()
        ' data_modified is passed to show_sps and read afterwards. If it comes back unchanged it
        ' stays False, and dataSaved becomes True.
        show_sps(0, data_modified)

        show_trd()


        dataSaved = Not (data_modified)

        ' Save is disabled after every load, regardless of the value dataSaved received.
        BUT_Save.Enabled = False

    End Sub

End Class
