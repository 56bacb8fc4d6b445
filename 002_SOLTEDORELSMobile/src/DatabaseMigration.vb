' Upgrades the ELS database one version step per method. Each step adjusts data if needed, stores
' the new version number, saves the database and returns that number. UpdateFrom54To55 copies the
' temporary master card as UpdateFrom53To54 leaves it. A message box is shown only when
' noMessageBox is passed as False.
Option Explicit On

Imports System
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Enums

''' <summary>
''' This class holds the functions that implement the database migration function
''' </summary>
Public Class DatabaseMigration

    Public Shared Function UpdateFrom53To54(Optional ByVal noMessageBox As Boolean = True) As Byte
		'Die Funktion bringt MasterUID auf Sollwert, wenn nötig
		Dim card As MasterCard = Connectors.TempMasterCardDBConnector.Load()
		' The stored card is kept only if its type is HITAG1 or NONE, its special type is
		' MasterCard or LostMasterCard and its version is 0 to 2. A missing card or any other
		' value replaces it with the invalid card built below.
		Dim breset As Boolean = True
		If card Is Nothing Then
			breset = False
		Else
			If Not (card.TransponderType = TransponderType.HITAG1 Or card.TransponderType = TransponderType.NONE) Then
				breset = False
			End If
			If Not (card.SpezialTransponderType = SpezialTransponderTypeMifare.MasterCard Or card.SpezialTransponderType = SpezialTransponderTypeMifare.LostMasterCard) Then
				breset = False
			End If
			If (card.Version < 0 Or card.Version > 2) Then
				breset = False
			End If
		End If

		If Not breset Then
			card = New MasterCard
			card.Version = 0
			card.TransponderType = TransponderType.NONE
			card.SpezialTransponderType = SpezialTransponderTypeMifare.LostMasterCard
			card.TransponderUID = "FFFFFFFF"				 	'darf nicht EEFFEEFF sein
			card.Valid = False
			Connectors.TempMasterCardDBConnector.Save(card)
		End If

		DLL_DECLARES.DB_SetVersion(84)
		DLL_FUNCTIONS.DB_Save(False, True)

		If Not noMessageBox Then FUNCTIONS1.MsgBox1(Translation.Translate("Database migration from version 5.3 to version 5.4 is done"), vbInformation, "")

		Return 84

	End Function

    Public Shared Function UpdateFrom54To55(Optional ByVal noMessageBox As Boolean = True) As Byte
        '
        ' copy mastercard at cardreader0 to multimastercard index 0
        '
        Dim card As MasterCard = Connectors.TempMasterCardDBConnector.Load()
        Dim card2 As MasterCard = Connectors.MultiMasterCardDBConnector.Load(0)
        ' Slot 0 is filled only when it is empty or of type NONE. The source must be a card that
        ' has a type and whose UID isn't EEFFEEFF, so an existing multi-master card in slot 0 is
        ' not overwritten.
        If card2 Is Nothing OrElse card2.TransponderType = TransponderType.NONE Then
            If Not card Is Nothing Then
				If card.TransponderType <> TransponderType.NONE AndAlso card.TransponderUID <> "EEFFEEFF" Then
					card2 = card
					Connectors.MultiMasterCardDBConnector.Save(0, card2)
				End If
			End If
        End If

        '
        ' enable multimastercard at cardreader0 devices
        '
        For devicenumber = 0 To 199
			' IDs 0 to 199 match the range DeviceDBConnector.Find accepts. IDs without a readable
			' base record give Nothing and are skipped.
			Dim device As Objects.Device = Connectors.DeviceDBConnector.Load(CByte(devicenumber))
			If Not device Is Nothing Then
                Dim deviceExtended As DeviceExtendedDataExtensions = Connectors.DeviceExtendedDataExtensionsDBConnector.Load(device)
                ' Every device found gets the same index: 0 when a master card exists in the
                ' database, otherwise &HFF.
                If MasterCard.IsMasterCardExistAtDB Then
                    deviceExtended.MultiMasterCardIndex = 0
                Else
                    deviceExtended.MultiMasterCardIndex = &HFF
                End If
                Connectors.DeviceExtendedDataExtensionsDBConnector.Save(deviceExtended)
            End If
        Next

        DLL_DECLARES.DB_SetVersion(85)
        DLL_FUNCTIONS.DB_Save(False, True)
        If Not noMessageBox Then FUNCTIONS1.MsgBox1(Translation.Translate("Database migration from version 5.4 to version 5.5 is done"), vbInformation, "")
        Return 85
    End Function

    Public Shared Function UpdateFrom55To56(Optional ByVal noMessageBox As Boolean = True) As Byte
        'nothing to do
        DLL_DECLARES.DB_SetVersion(86)
        DLL_FUNCTIONS.DB_Save(False, True)
        If Not noMessageBox Then FUNCTIONS1.MsgBox1(Translation.Translate("Database migration from version 5.5 to version 5.6 is done"), vbInformation, "")
		Return 86
	End Function

End Class
