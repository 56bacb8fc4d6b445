' The program's own types, constants and functions that its files use unqualified and that no
' other file holds; each value is the one its callers use.

Namespace Enums

    ''' <summary>
    ''' The database mode that DB_GetDbMode and a device's DBMode hold (devicesF and infoF show 0, 1
    ''' and 2 as conventional, indexed and intelligent).
    ''' </summary>
    Public Enum DbMode As Byte
        Convenient = 0
        Indexed = 1
        Intelligent = 2
    End Enum

    ''' <summary>
    ''' Warning states in the first byte of a battery reply; GetBatteryData turns them into levels 5
    ''' to 7, as Protector_GetBattLevel does with the states 1 to 3.
    ''' </summary>
    Public Enum BatteryStatus As Byte
        StsRdyCycleToBig = 1
        StsRdyCheckBatt = 2
        StsRdyReplBatt = 3
    End Enum

End Namespace

Namespace Enumerations

    ''' <summary>
    ''' The device type that seek_Device finds over infrared. One-Button-Go sends each group to the
    ''' routine that devicesF sends these type codes to; the two solar names share the radio codes.
    ''' </summary>
    Public Enum DeviceSubTypeNumberByte As Byte
        ELSP = ELS_MOBILE.ELSPTYPE
        RFpocket_OLD = ELS_MOBILE.GUARD_TYPE_21
        RFplug_OLD = ELS_MOBILE.GUARD_TYPE_ONL_22
        RFmicroPIR = ELS_MOBILE.ACM_TYPE_V1
        RFinterior = ELS_MOBILE.ACM_TYPE_V2
        RFplug = ELS_MOBILE.ACM_TYPE_V3
        RFprotector = ELS_MOBILE.PRO_TYPE_BASIC
        RFprotectorOrange = ELS_MOBILE.PRO_TYPE_BPLUS
        RFprotectorSunny = ELS_MOBILE.PRO_TYPE_49
        RFguardian = ELS_MOBILE.PRO_TYPE_ONL_4B
        RFguardianOrange = ELS_MOBILE.PRO_TYPE_BS_4D
        RFguardianSunny = ELS_MOBILE.PRO_TYPE_BS_ONL_4F
        RFguardianSolar = ELS_MOBILE.PRO_TYPE_ONL_4B
        RFguardianSunnySolar = ELS_MOBILE.PRO_TYPE_BS_ONL_4F
    End Enum

    ''' <summary>Values of a form's MousePointer property.</summary>
    Public Enum MouseCursors
        [Default] = 0
        Wait = 11
    End Enum

End Namespace

Module GLOBAL_SYMBOLS

    ' VB6 MousePointer values, as the forms' MousePointer properties take them.
    Public Const vbDefault As Integer = 0
    Public Const vbHourglass As Integer = 11

    Public Enum MousePtr
        [Default] = vbDefault
        Hourglass = vbHourglass
    End Enum

    ''' <summary>
    ''' Modes of the programming port (soltedorComDll_setPROGINFRARED); the other callers pass 1,
    ''' the infrared port.
    ''' </summary>
    Public Enum PROGINFRARED As Byte
        COM_FIXBAUD = 0
    End Enum

    ''' <summary>Seconds from 1970-01-01 00:00 to dt; 0 for an earlier time.</summary>
    Public Function Set_DateTimeI_1970(ByVal dt As Date) As Integer
        Dim s As Long = MifareProtocol.GetSecondsSince1970(dt)
        If s < 0 Then Return 0
        Return CInt(s)
    End Function

    ''' <summary>
    ''' Before a broadcast is awaited: domcom5e speaks as the service device typ2/snr8, in plain (no
    ''' crypto, signature or nonce), until SetDeviceParams sets it up from the broadcast.
    ''' </summary>
    Public Sub Set_DefaultService(ByVal typ2 As String, ByVal snr8 As String)
        domcom.domcom5e.Set_SourceDevice(typ2, snr8)
        domcom.domcom5e.RTI_Crypto = 0
        domcom.domcom5e.RTI_Signature = 0
        domcom.domcom5e.RTI_NonceEnabled = False
    End Sub

    ''' <summary>
    ''' After a broadcast (dotResp in the short layout waitbroadcast4F reads): domcom5e speaks to the
    ''' device as the broadcast's destination, with the device's crypto, signature, nonce and downlink
    ''' counter, over radio (interface 0 with "0100FFFF0000", as ProgrammSetMasterRouting registers
    ''' it). When the destination is the active master card, the shared key is made from the device's
    ''' public key and the card's service key; False when that fails.
    ''' </summary>
    Public Function SetDeviceParams(ByVal dotResp As String) As Boolean
        Dim nonce As Boolean = (valHexStrB(Mid(dotResp, 141, 2)) = 1)
        Dim card As MasterCard = MasterCard.GetActiveMasterCard(False)

        With domcom.domcom5e
            If card IsNot Nothing AndAlso Mid(dotResp, 1, 10) = "01" & card.ObjectID AndAlso Len(card.ServicePrivateKey) = 64 Then
                Dim sharedKey As String = .Create_SharedFromPublicAndPrivateKey(Mid(dotResp, 55, 64), card.ServicePrivateKey)
                If sharedKey = "" Then Return False
                .RTI_SharedKey32 = sharedKey
                .RTI_PublicKey32 = card.ServicePublicKey
            End If
            .Set_SourceDevice(Mid(dotResp, 1, 2), Mid(dotResp, 3, 8))
            .RTI_Crypto = valHexStrB(Mid(dotResp, 137, 2))
            .RTI_Signature = valHexStrB(Mid(dotResp, 139, 2))
            .RTI_NonceEnabled = nonce
            .RTI_PacketCounter = valH8ILoHi(Mid(dotResp, 121, 8))
            .RTI_AutoIncrPacketCounter = nonce
            .RTI_Interface = 0
            .RTI_InterfaceData6 = "0100FFFF0000"
        End With
        Return True
    End Function

End Module
