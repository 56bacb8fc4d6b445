Imports SOLTEDOR.ELS.Mobile.Connectors

Namespace Objects

    ''' <summary>
    ''' Represents a basic device object with all properties.
    ''' </summary>
    Public Class Device

#Region " Properties "

        Private batteryInfoValue As DeviceBatteryInfo
        ''' <summary>
        ''' Gets or sets the battery info of this device.
        ''' </summary>
        Public Property BatteryInfo() As DeviceBatteryInfo
            Get
                Return batteryInfoValue
            End Get
            Set(ByVal value As DeviceBatteryInfo)
                batteryInfoValue = value
            End Set
        End Property

        Private descriptionValue As String
        ''' <summary>
        ''' Gets or sets the description of this device.
        ''' </summary>
        Public Property Description() As String
            Get
                Return descriptionValue
            End Get
            Set(ByVal value As String)
                descriptionValue = value
            End Set
        End Property

        Private deviceTypeValue As Byte
        ''' <summary>
        ''' Gets or sets the device type as number.
        ''' </summary>
        Public Property DeviceType() As Byte
            Get
                Return deviceTypeValue
            End Get
            Set(ByVal value As Byte)
                deviceTypeValue = value
            End Set
        End Property

        ''' <summary>
        ''' ID is a Byte. Create only accepts database IDs below 200.
        ''' </summary>
        Private idValue As Byte
        ''' <summary>
        ''' Gets or sets the database ID of this device.
        ''' </summary>
        Public Property ID() As Byte
            Get
                Return idValue
            End Get
            Set(ByVal value As Byte)
                idValue = value
            End Set
        End Property

        Private infoValue As DeviceInfo
        ''' <summary>
        ''' Gets or sets the info of this device.
        ''' </summary>
        Public Property Info() As DeviceInfo
            Get
                Return infoValue
            End Get
            Set(ByVal value As DeviceInfo)
                infoValue = value
            End Set
        End Property

        Private serialNumberValue As Integer
        ''' <summary>
        ''' Gets or sets the serial number of this device.
        ''' </summary>
        Public Property SerialNumber() As Integer
            Get
                Return serialNumberValue
            End Get
            Set(ByVal value As Integer)
                serialNumberValue = value
            End Set
        End Property

#End Region

#Region " Lifetime "

        ''' <summary>
        ''' Creates a new device object with default values.
        ''' </summary>
        ''' <param name="id">The database ID of this device.</param>
        Public Sub New(ByVal id As Byte)
            Me.ID = id
            DeviceType = 0
            SerialNumber = -1
            Description = ""
            ' Info is built from DeviceType, so it matches type 0 here. Create builds a new Info
            ' after setting the real type.
            Info = New DeviceInfo(DeviceType)
            BatteryInfo = New DeviceBatteryInfo()
        End Sub

        ''' <summary>
        ''' Creates a new device directly into the database with the given data.
        ''' </summary>
        ''' <param name="deviceType">The device type as number.</param>
        ''' <param name="serialNumber">The serial number of this device.</param>
        ''' <param name="description">The description of this device.</param>
        ''' <param name="masterCard">The selected master card for this device.</param>
        ''' <returns>Returns the new created device or nothing if an error occurred.</returns>
        Public Shared Function Create(ByVal deviceType As Byte, ByVal serialNumber As Integer, ByVal description As String, ByVal masterCard As MasterCard) As Device
            'insert into database first to get the automatic DB ID
            Mobile.MasterCard.SelectedMasterCard = Nothing

            ' The device row is inserted first so the database assigns the ID. The master card is
            ' then linked through a DeviceExtendedDataExtensions record. SelectedMasterCard is
            ' cleared on every call before anything else.
            Dim newId As Integer = DeviceDBConnector.ELS_DBnewDevice(deviceType, serialNumber)

            ' IDs of 200 and above are treated as failure and Nothing is returned. Below 200 the
            ' value fits the Byte ID.
            If newId < 200 Then
                Dim output As Device = DeviceDBConnector.Load(CByte(newId)) 'create device

                output.DeviceType = deviceType
                output.SerialNumber = serialNumber
                output.Description = description
                ' Info depends on DeviceType, so it must be rebuilt after the type is set.
                output.Info = New DeviceInfo(output.DeviceType)

                ' If Save returns False, Create returns Nothing and no extended data is written.
                If DeviceDBConnector.Save(output) Then 'save the new created device

                    'create a new corresponding device extended data object containing information only present
                    'in the database and not in the device.
                    Dim extendedData As New DeviceExtendedDataExtensions(output.ID)

                    If masterCard IsNot Nothing Then
                        ' Cards that already come from a database table keep their DatabaseIndex
                        ' as the link.
                        If masterCard.MasterCradType = Enums.MasterCradType.MultiMasterCard Then
                            extendedData.MultiMasterCardIndex = masterCard.DatabaseIndex
                            DeviceExtendedDataExtensionsDBConnector.Save(extendedData) 'save the extended data
                            Return output 'stopp here
                        ElseIf masterCard.MasterCradType = Enums.MasterCradType.NewMultiMasterCard Then
                            extendedData.MultiMasterCardIndex = masterCard.DatabaseIndex
                            DeviceExtendedDataExtensionsDBConnector.Save(extendedData) 'save the extended data
                            Return output 'stopp here
                        ElseIf masterCard.MasterCradType = Enums.MasterCradType.TempMasterCard Then
                            'Try to find the master card in the MultiMasterCard or NewMultiMasterCard table
                            'instead to just create a new MultiMasterCard entry

                            'Try to find master card in MultiMasterCard table
                            Dim index As Byte = Nothing
                            ' A temporary card is matched by TransponderUID against rows 0 to 199,
                            ' so a card already stored is linked rather than stored twice. The
                            ' scan stops at the first missing row, or at the first row of type
                            ' NONE; the UID check on that row runs first.
                            For index = 0 To 199
                                Dim tempMasterCard As Mobile.MasterCard = MultiMasterCardDBConnector.Load(index)
                                If tempMasterCard IsNot Nothing Then
                                    If tempMasterCard.TransponderUID = masterCard.TransponderUID Then
                                        masterCard = tempMasterCard 'masterCard variable is no a database masterCard!
                                        extendedData.MultiMasterCardIndex = masterCard.DatabaseIndex
                                        DeviceExtendedDataExtensionsDBConnector.Save(extendedData) 'save the extended data
                                        Return output 'stopp here
                                    End If
                                    'if the transponder type is none then the previous record in the table was free.
                                    'this table should not have any gaps at the records so we can stop the searching if
                                    'we found an empty row.
                                    If tempMasterCard.TransponderType = Enums.TransponderType.NONE Then
                                        Exit For
                                    End If
                                Else
                                    'the first row does not have any record so we can exit the loop
                                    Exit For
                                End If
                            Next

                            'Try to find the master card in NewMultiMasterCard table
                            Dim indexNewMasterCard As Byte = Nothing
                            ' This table has rows 0 to 9. A matching UID reuses that row. The
                            ' first missing row or NONE row gets the card saved into it.
                            For indexNewMasterCard = 0 To 9
                                Dim tempMasterCard As Mobile.MasterCard = NewMultiMasterCardDBConnector.Load(indexNewMasterCard)
                                If tempMasterCard IsNot Nothing Then
                                    If tempMasterCard.TransponderUID = masterCard.TransponderUID Then
                                        masterCard = tempMasterCard 'masterCard variable is no a database masterCard!
                                        extendedData.MultiMasterCardIndex = masterCard.DatabaseIndex
                                        DeviceExtendedDataExtensionsDBConnector.Save(extendedData) 'save the extended data
                                        Return output 'stopp here
                                    End If
                                    'if the transponder type is none then the previous record in the table was free.
                                    'this table should not have any gaps at the records so we can stop the searching if
                                    'we found an empty row.
                                    If tempMasterCard.TransponderType = Enums.TransponderType.NONE Then 'if the transponder type is none then the previous record in the table was free
                                        'Otherwise we have to create a new entry.
                                        NewMultiMasterCardDBConnector.Save(indexNewMasterCard, masterCard)

                                        'Change to a database instance
                                        masterCard = NewMultiMasterCardDBConnector.Load(indexNewMasterCard)
                                        ' The card loaded back after saving supplies
                                        ' DatabaseIndex, not the card that was passed in.
                                        extendedData.MultiMasterCardIndex = masterCard.DatabaseIndex
                                        DeviceExtendedDataExtensionsDBConnector.Save(extendedData) 'save the extended data
                                        Return output 'stopp here
                                    End If
                                Else
                                    NewMultiMasterCardDBConnector.Save(indexNewMasterCard, masterCard)

                                    'Change to a database instance
                                    masterCard = NewMultiMasterCardDBConnector.Load(indexNewMasterCard)
                                    extendedData.MultiMasterCardIndex = masterCard.DatabaseIndex
                                    DeviceExtendedDataExtensionsDBConnector.Save(extendedData) 'save the extended data
                                    Return output 'stopp here
                                End If
                            Next

                            ' All ten rows hold other cards, so the device row is deleted again to
                            ' free its ID.
                            DeviceDBConnector.Delete(output) 'Deletes the new device from database to free the ID
                            Return Nothing 'stopp here
                        Else
                            ' Any other card type returns Nothing without writing extended data.
                            DeviceDBConnector.Delete(output) 'Deletes the new device from database to free the ID
                            Return Nothing
                        End If
                    End If

                    'set the default index to a free index so nothing is selected
                    extendedData.MultiMasterCardIndex = 255
                    ' 255 marks a device created without a master card. The constructor would
                    ' otherwise leave 0.
                    DeviceExtendedDataExtensionsDBConnector.Save(extendedData) 'save the extended data

                    Return output
                End If
            End If

            Return Nothing
        End Function

#End Region

#Region " Globals "

        ''' <summary>
        ''' Picks the master card for talking to a Mifare device, then runs Handle_DeviceBroadcast4.
        ''' Other protocols return True at once. A cancelled dialog or empty selection clears
        ''' SelectedMasterCard and returns False. Answering No to the prompt returns False and
        ''' leaves SelectedMasterCard as it was.
        ''' </summary>
        Public Shared Function CheckDeviceAuthentication(ByVal tempDevice As Device, ByVal tempDeviceType As String, ByVal DeviceSNr As String, ByVal nonce As Integer, ByVal CPU_ID As String) As Boolean

            Dim Buffer As String
            ' This prompt is shown only when nonce is nonzero and tempDevice is Nothing.
            Buffer = Translation.Translate("Ein nicht in der ELSmobile Software vohandenes jedoch anlagenzugehöriges Gerät wurde erkannt.") & vbNewLine
            Buffer = Buffer & Translation.Translate("Zur Kommunikation mit dem Gerät ist die zugehörige Masterkarte aus der Masterkartenliste auszuwählen.") & vbNewLine & vbNewLine
            Buffer = Buffer & Translation.Translate("Ist die Masterkarte nicht in der Liste enthalten kann diese eingelesen werden (Verwaltung/System/Masterkarte einlesen).") & vbNewLine & vbNewLine
            Buffer = Buffer & Translation.Translate("Masterkartenliste anzeigen?")

            If GetProtocolForDeviceType(tempDeviceType) = Enums.CommunicationProtocol.Mifare Then

                If tempDeviceType = "48" Then

                    ' Type "48" waits two seconds first. Its remaining steps match the other
                    ' branch.
                    Sleep(2000)

                    ' With nonce 0 the card list opens directly, without the Yes/No prompt. When
                    ' PDA_PCAUTHDONE returns 0, no card is chosen and SelectedMasterCard keeps its
                    ' value.
                    If nonce = 0 Then
                        If PDA_PCAUTHDONE() <> 0 Then
                            'Authentication required, also for SNr. verification

                            'For LokNet devices only a card must be scanned or presented, no challenge/response

                            Dim frmMasterCardManagement As New frm_MasterCardManagement
                            frmMasterCardManagement.CanMasterCardSelect = True
                            frmMasterCardManagement.SelectedMasterCard = Nothing

                            If frmMasterCardManagement.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If frmMasterCardManagement.SelectedMasterCard Is Nothing Then
                                    MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                    ' Cleared so that no card from an earlier call stays selected.
                                    MasterCard.SelectedMasterCard = Nothing
                                    frmMasterCardManagement.Unload()
                                    Return False
                                End If

                                MasterCard.SelectedMasterCard = frmMasterCardManagement.SelectedMasterCard
                                ' Unload runs on every path out of the dialog.
                                frmMasterCardManagement.Unload()
                            Else
                                MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                MasterCard.SelectedMasterCard = Nothing
                                frmMasterCardManagement.Unload()
                                Return False
                            End If
                        End If
                    ElseIf Not tempDevice Is Nothing Then
                        ' A known device gets its card from GetMasterCardForDevice, with no
                        ' dialog.
                        MasterCard.SelectedMasterCard = MasterCard.GetMasterCardForDevice(tempDevice)
                    Else
                        ' For an unknown device with a nonzero nonce, the user must first confirm
                        ' the prompt.
                        If PDA_PCAUTHDONE() <> 0 Then
                            'Authentication required, also for SNr. verification
                            If MsgBox1(Buffer, MsgBoxStyle.YesNo, "") = MsgBoxResult.No Then
                                Return False
                            End If
                            'Only ONE card can be scanned and holded on the PD-80 when a object method will be called
                            'in this case the MasterCardManagement, otherwise the scanner reader will not read this master card
                            Dim frmMasterCardManagement As New frm_MasterCardManagement
                            frmMasterCardManagement.CanMasterCardSelect = True
                            frmMasterCardManagement.SelectedMasterCard = Nothing

                            If frmMasterCardManagement.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If frmMasterCardManagement.SelectedMasterCard Is Nothing Then
                                    MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                    MasterCard.SelectedMasterCard = Nothing
                                    frmMasterCardManagement.Unload()
                                    Return False
                                End If
                                MasterCard.SelectedMasterCard = frmMasterCardManagement.SelectedMasterCard
                                frmMasterCardManagement.Unload()
                            Else
                                MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                MasterCard.SelectedMasterCard = Nothing
                                frmMasterCardManagement.Unload()
                                Return False
                            End If
                        End If
                    End If

                    ' Every path that did not return reaches this call, including the one where no
                    ' card was chosen. Its failure makes the check fail.
                    If Not Handle_DeviceBroadcast4(tempDeviceType, DeviceSNr, CPU_ID, False) Then
                        Return False
                    End If
                Else

                    ' Same steps as the type "48" branch, without the two-second wait.
                    If nonce = 0 Then
                        If PDA_PCAUTHDONE() <> 0 Then
                            'Authentication required, also for SNr. verification

                            'For LokNet devices only a card must be scanned or presented, no challenge/response

                            Dim frmMasterCardManagement As New frm_MasterCardManagement
                            frmMasterCardManagement.CanMasterCardSelect = True
                            frmMasterCardManagement.SelectedMasterCard = Nothing

                            If frmMasterCardManagement.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If frmMasterCardManagement.SelectedMasterCard Is Nothing Then
                                    MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                    MasterCard.SelectedMasterCard = Nothing
                                    frmMasterCardManagement.Unload()
                                    Return False
                                End If

                                MasterCard.SelectedMasterCard = frmMasterCardManagement.SelectedMasterCard
                                frmMasterCardManagement.Unload()
                            Else
                                MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                MasterCard.SelectedMasterCard = Nothing
                                frmMasterCardManagement.Unload()
                                Return False
                            End If

                        End If
                    ElseIf Not tempDevice Is Nothing Then
                        MasterCard.SelectedMasterCard = MasterCard.GetMasterCardForDevice(tempDevice)
                    Else

                        If PDA_PCAUTHDONE() <> 0 Then
                            'Authentication required, also for SNr. verification
                            If MsgBox1(Buffer, MsgBoxStyle.YesNo, "") = MsgBoxResult.No Then
                                Return False
                            End If
                            'Only ONE card can be scanned and holded on the PD-80 when a object method will be called
                            'in this case the MasterCardManagement, otherwise the scanner reader will not read this master card
                            Dim frmMasterCardManagement As New frm_MasterCardManagement
                            frmMasterCardManagement.CanMasterCardSelect = True
                            frmMasterCardManagement.SelectedMasterCard = Nothing

                            If frmMasterCardManagement.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If frmMasterCardManagement.SelectedMasterCard Is Nothing Then
                                    MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                    MasterCard.SelectedMasterCard = Nothing
                                    frmMasterCardManagement.Unload()
                                    Return False
                                End If
                                MasterCard.SelectedMasterCard = frmMasterCardManagement.SelectedMasterCard
                                frmMasterCardManagement.Unload()
                            Else
                                MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                MasterCard.SelectedMasterCard = Nothing
                                frmMasterCardManagement.Unload()
                                Return False
                            End If
                        End If
                    End If

                    If Not Handle_DeviceBroadcast4(tempDeviceType, DeviceSNr, CPU_ID, False) Then
                        Return False
                    End If
                End If
            End If

            ' Non-Mifare devices reach this line directly and count as passed.
            Return True
        End Function

#End Region

    End Class

End Namespace
