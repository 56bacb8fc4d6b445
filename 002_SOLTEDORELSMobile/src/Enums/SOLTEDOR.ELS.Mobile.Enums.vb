' Enumerations describe transponder validation, encryption and access modes, reader and chip
' types, special card roles for HITAG and Mifare, protocols and master-card kinds. Validation and
' access modes use the top bits &H80 and &H40 of a byte.
Namespace Enums
  Public Enum TransponderValidationMode As Byte
    None = 0
    UID = &H80
    HITAG2 = &H40
  End Enum
  Public Enum HITAG1ValidationMode
    None = 0
    PO = &H80
    PC = &H40
  End Enum
  Public Enum TransponderEncryptionMode
    Pass = 0
    Crypt = 1
    Any = 255
  End Enum
  Public Enum TransponderAccessMode
    Access = 0
    PermanentlyOpen = &H80
    PermanentlyClose = &H40
  End Enum
  Public Enum TransponderReaderType As Byte
    NONE = 0
    Serial = 1
    HID = 2
  End Enum
  Public Enum TransponderType As Byte
    ''' <summary>
    ''' HITAG2 is zero, so an uninitialised TransponderType reads as HITAG2 rather than NONE, which
    ''' is &amp;HFF.
    ''' </summary>
    HITAG2 = &H0
    HITAG1 = &H1
    DEISTER2 = &H2
    DEISTER3 = &H3
    EM1 = &H2A 'alle EM1-41xx Chips (EM-Marin/Atmel T5567)
    EM2 = &H2B 'alle EM2-41xx Chips (EM-Marin/Atmel T5577)
    HITAGS = &HC
    NONE = &HFF
  End Enum
  ''' <summary>
  ''' These codes differ from the Mifare list, e.g. MasterCard is 2 here but 1 there, so casting
  ''' between the two enums changes the card role.
  ''' </summary>
  Public Enum SpezialTransponderTypeHITAG As Byte
    MasterCard = 2
    ProgrammingCard = 3
    PermanentlyOpenOrCloseCard = 4
    RFOnlineCard = 5
    SOLTEDORTestcard = 6
    ServiceConfirmationCard = 7
    RFWackUpCard = 8
    BatteryResetCardSOLTEDOR = 9
    BatteryResetCard = 10
    FWUpdateCard = 11
  End Enum
  Public Enum SpezialTransponderTypeMifare As Byte
    AccessCard = 0
    MasterCard = 1
    ''' <summary>
    ''' Values &amp;HF1 and &amp;HFE lie outside the 0 to 14 sequence used by the other Mifare
    ''' roles.
    ''' </summary>
    MasterCardConfigOnly = &HF1
    ProgrammingCard = 2
    RFWackUpCard = 3
    PermanentlyOpenCard = 4
    PermanentlyCloseCard = 5
    ServiceConfirmationCard = 6
    SOLTEDORTestcard = 7
    RFOnlineCard = 8
    FlipFlopCard = 9
    NotUse = 10
    FWUpdateCard = 11
    BatteryResetCardSOLTEDOR = 12
    BatteryResetCard = 13
    MirrorCard = 14
    LostMasterCard = &HFE
  End Enum
  Public Enum CommunicationProtocol
    None = 0
    ELS = 1
    Mifare = 2
  End Enum
  Public Enum MasterCradType
    None = 0
    MultiMasterCard = 1
    NewMultiMasterCard = 2
    TempMasterCard = 3
  End Enum

End Namespace
