' Represents a master card record, with object ID, password, service key pair and type, and looks
' cards up in three stores. MultiMasterCardDBConnector is searched over slots 0–199,
' NewMultiMasterCardDBConnector over slots 0–9, and TempMasterCardDBConnector holds a single card.
' The existence checks treat both Nothing and TransponderType NONE as "no card".
' GetActiveMasterCard picks a card in a fixed priority order, starting with the shared
' SelectedMasterCard. HIDCardReader.Init reads ObjectID and the service keys of slot 0 as its
' gateway identity.
Imports System.io
Imports System.IO.Ports
Imports domcom.domcom5e
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Connectors

Public Class MasterCard
    Inherits SpezialTransponder


    ''' <summary>
    ''' Shared selection checked first by GetActiveMasterCard; while it is set, the database stores
    ''' are not consulted there.
    ''' </summary>
    Public Shared SelectedMasterCard As MasterCard = Nothing

#Region "Property"
    Private _HRNumber As String = "00000000"
    Public Property HRNumber() As String
        Get
            Return _HRNumber
        End Get
        Set(ByVal value As String)
            _HRNumber = value
        End Set
    End Property

    ''' <summary>
    ''' HIDCardReader.Init uses this value as the gateway ID when slot 0 holds a card.
    ''' </summary>
    Private _ObjectID As String = "00000000"
    Public Property ObjectID() As String
        Get
            Return _ObjectID
        End Get
        Set(ByVal value As String)
            _ObjectID = value
        End Set
    End Property

    Private _ObjectPWD As String = "00000000"
    Public Property ObjectPWD() As String
        Get
            Return _ObjectPWD
        End Get
        Set(ByVal value As String)
            _ObjectPWD = value
        End Set
    End Property

    Private _Version As Byte = 0
    Public Property Version() As Byte
        Get
            Return _Version
        End Get
        Set(ByVal value As Byte)
            _Version = value
        End Set
    End Property

    Private _Valid As Boolean = False
    Public Property Valid() As Boolean
        Get
            Return _Valid
        End Get
        Set(ByVal value As Boolean)
            _Valid = value
        End Set
    End Property

    ''' <summary>
    ''' The default is 64 characters long, the same length CreateNewPrivateAndPublicKey requires for
    ''' a generated key.
    ''' </summary>
    Private _ServicePrivateKey As String = "0000000000000000000000000000000000000000000000000000000000000000"
    Public Property ServicePrivateKey() As String
        Get
            Return _ServicePrivateKey
        End Get
        Set(ByVal value As String)
            _ServicePrivateKey = value
        End Set
    End Property

    Private _ServicePublicKey As String = "0000000000000000000000000000000000000000000000000000000000000000"
    Public Property ServicePublicKey() As String
        Get
            Return _ServicePublicKey
        End Get
        Set(ByVal value As String)
            _ServicePublicKey = value
        End Set
    End Property


    Private _Description As String = "                                                                "
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

    Private _MasterCradType As MasterCradType = MasterCradType.None
    Public Property MasterCradType() As MasterCradType
        Get
            Return _MasterCradType
        End Get
        Set(ByVal value As MasterCradType)
            _MasterCradType = value
        End Set
    End Property

    ''' <summary>
    ''' 255 lies outside both index ranges that GetMasterCardForDevice maps (0–199 and 200–209).
    ''' </summary>
    Private _DatabaseIndex As Byte = 255
    Public Property DatabaseIndex() As Byte
        Get
            Return _DatabaseIndex
        End Get
        Set(ByVal value As Byte)
            _DatabaseIndex = value
        End Set
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns False and keeps the current keys if the random key is not exactly 64 characters.
    ''' Otherwise the public key is always derived from the new private key, so the pair stays
    ''' matched; nothing is saved to the database here.
    ''' </summary>
    Public Function CreateNewPrivateAndPublicKey() As Boolean
        Dim tempKeyString As String = Random.CreateRandomKey
        If tempKeyString.Length <> 64 Then
            Return False
        End If
        Me.ServicePrivateKey = tempKeyString
        Me.ServicePublicKey = domcom.domcom5e.Create_PublicFromPrivateKey(Me.ServicePrivateKey)
        Return True
    End Function

    ''' <summary>
    ''' Looks only at slot 1 of the multi store; an empty slot and a TransponderType of NONE both
    ''' count as absent.
    ''' </summary>
    Public Shared Function IsMultibleMasterCardsExistAtDB() As Boolean
        Dim tempMasterCard As MasterCard = MultiMasterCardDBConnector.Load(1)
        If tempMasterCard Is Nothing Then
            Return False
        End If
        If tempMasterCard.TransponderType = SOLTEDOR.ELS.Mobile.Enums.TransponderType.NONE Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function IsMasterCardExistAtDB() As Boolean
        Dim tempMasterCard As MasterCard = MultiMasterCardDBConnector.Load(0)
        If tempMasterCard Is Nothing Then
            Return False
        End If
        If tempMasterCard.TransponderType = SOLTEDOR.ELS.Mobile.Enums.TransponderType.NONE Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function IsNewMasterCardExistAtDB() As Boolean
        Dim tempMasterCard As MasterCard = NewMultiMasterCardDBConnector.Load(0)
        If tempMasterCard Is Nothing Then
            Return False
        End If
        If tempMasterCard.TransponderType = SOLTEDOR.ELS.Mobile.Enums.TransponderType.NONE Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Slot 1 of the new store; only HaveMoreThenOneMasterCards uses it.
    ''' </summary>
    Private Shared Function IsNewMasterCardsExistAtDB() As Boolean
        Dim tempMasterCard As MasterCard = NewMultiMasterCardDBConnector.Load(1)
        If tempMasterCard Is Nothing Then
            Return False
        End If
        If tempMasterCard.TransponderType = SOLTEDOR.ELS.Mobile.Enums.TransponderType.NONE Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function IsTempMasterCardExistAtDB() As Boolean
        Dim tempMasterCard As MasterCard = TempMasterCardDBConnector.Load()
        If tempMasterCard Is Nothing Then
            Return False
        End If
        If tempMasterCard.TransponderType = SOLTEDOR.ELS.Mobile.Enums.TransponderType.NONE Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Loads up to 210 records one by one and stops at the first UID match. Unlike
    ''' FindMasterCardAtDB, it does not search the temp store, and it does not check
    ''' TransponderType.
    ''' </summary>
    Public Shared Function IsMasterCardExistAtDB(ByVal transponderUID As String) As Boolean
        Dim tempCounter As Byte
        For tempCounter = 0 To 199
            Dim tempMasterCard As MasterCard = MultiMasterCardDBConnector.Load(tempCounter)
            If tempMasterCard IsNot Nothing Then
                If tempMasterCard.TransponderUID = transponderUID Then
                    Return True
                End If
            End If
        Next
        For tempCounter = 0 To 9
            Dim tempMasterCard As MasterCard = NewMultiMasterCardDBConnector.Load(tempCounter)
            If tempMasterCard IsNot Nothing Then
                If tempMasterCard.TransponderUID = transponderUID Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Stored indexes 200–209 select new-store slots, for example 203 gives slot 3. Any other index
    ''' goes to the multi store unchanged. Returns Nothing for a Nothing device.
    ''' </summary>
    Public Shared Function GetMasterCardForDevice(ByVal tempDevice As Device) As MasterCard
        Dim tempMasterCard As MasterCard = Nothing
        If tempDevice IsNot Nothing Then
            Dim tempDeviceExtendedData As DeviceExtendedDataExtensions = DeviceExtendedDataExtensionsDBConnector.Load(tempDevice)
            If tempDeviceExtendedData.MultiMasterCardIndex >= 200 AndAlso tempDeviceExtendedData.MultiMasterCardIndex <= 209 Then
                tempMasterCard = NewMultiMasterCardDBConnector.Load(tempDeviceExtendedData.MultiMasterCardIndex - 200)
            Else
                tempMasterCard = MultiMasterCardDBConnector.Load(tempDeviceExtendedData.MultiMasterCardIndex)
            End If
        End If
        Return tempMasterCard
    End Function

    ''' <summary>
    ''' Priority order: the preselected card, multi slot 0, the temp card, then new slot 0. Each
    ''' existence check loads the record a second time.
    ''' </summary>
    Public Shared Function GetActiveMasterCard(ByVal withVMidInster As Boolean) As MasterCard
        '1: vorausgewählte
        Dim tempMasterCard As MasterCard = SelectedMasterCard
        '2: nachsehen ob eine MasterCard im DB vorhanden ist
        If tempMasterCard Is Nothing Then
            If MasterCard.IsMasterCardExistAtDB() Then
                tempMasterCard = MultiMasterCardDBConnector.Load(0)
            End If
        End If
        '3: nachsehen ob eine Temp-MasterCard im DB vorhanden ist
        If tempMasterCard Is Nothing Then
            If MasterCard.IsTempMasterCardExistAtDB() Then
                tempMasterCard = TempMasterCardDBConnector.Load()
            End If
        End If
        '4: nachsehen ob eine Neue MasterCard im DB vorhanden ist
        If tempMasterCard Is Nothing Then
            If MasterCard.IsNewMasterCardExistAtDB() Then
                tempMasterCard = NewMultiMasterCardDBConnector.Load(0)
            End If
        End If
        '5: Aus VMid erzeugen
        If withVMidInster Then
            If tempMasterCard Is Nothing Then
                Dim tempGatewayMid(3) As Byte
                DLL_DECLARES.DB_GetParameter(13, tempGatewayMid(0))
                Dim tempGatewayMidString As String = "00" + Mid(ELS_CONSTS_FCTS.ByteArrayToHexAscii(tempGatewayMid, False), 1, 6)
                tempMasterCard = New MasterCard
                tempMasterCard.SpezialTransponderType = SpezialTransponderTypeMifare.MasterCard
                tempMasterCard.TransponderUID = "EFEFEFEFEFEFEF"
                tempMasterCard.TransponderValidationMode = TransponderValidationMode.UID
                tempMasterCard.ObjectID = tempGatewayMidString
            End If
        End If
        Return tempMasterCard
    End Function
#End Region

#Region "Shared Functions"
    ''' <summary>
    ''' True when slot 1 of either multi store is filled, or when any two of multi slot 0, the temp
    ''' card and new slot 0 exist.
    ''' </summary>
    Public Shared Function HaveMoreThenOneMasterCards() As Boolean
        If IsMultibleMasterCardsExistAtDB() Then
            Return True
        End If

        If IsMasterCardExistAtDB() AndAlso IsTempMasterCardExistAtDB() Then
            Return True
        End If

        If IsMasterCardExistAtDB() AndAlso IsNewMasterCardExistAtDB() Then
            Return True
        End If

        If IsNewMasterCardExistAtDB() AndAlso IsTempMasterCardExistAtDB() Then
            Return True
        End If

        If IsNewMasterCardsExistAtDB() Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Search order is multi slots 0–199, then new slots 0–9, then the temp card, and the first UID
    ''' match wins. TransponderType is not checked, so a NONE record with a matching UID is still
    ''' returned.
    ''' </summary>
    Public Shared Function FindMasterCardAtDB(ByVal transponderUID As String) As MasterCard
        Dim tempCounter As Byte
        Dim tempMasterCard As MasterCard = Nothing

        For tempCounter = 0 To 199
            tempMasterCard = MultiMasterCardDBConnector.Load(tempCounter)
            If tempMasterCard IsNot Nothing Then
                If tempMasterCard.TransponderUID = transponderUID Then
                    Return tempMasterCard
                End If
            End If
        Next
        For tempCounter = 0 To 9
            tempMasterCard = NewMultiMasterCardDBConnector.Load(tempCounter)
            If tempMasterCard IsNot Nothing Then
                If tempMasterCard.TransponderUID = transponderUID Then
                    Return tempMasterCard
                End If
            End If
        Next

        tempMasterCard = TempMasterCardDBConnector.Load()
        If tempMasterCard IsNot Nothing Then
            If tempMasterCard.TransponderUID = transponderUID Then
                Return tempMasterCard
            End If
        End If

        Return Nothing
    End Function
#End Region

End Class
