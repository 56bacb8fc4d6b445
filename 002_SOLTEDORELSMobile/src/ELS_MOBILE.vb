' Holds the program-wide constants and shared globals: limits, programming task codes, SPS block
' offsets, popup menu flags, layout values and the numeric device type codes that the device
' search compares against. It also provides a file probe and MainInit, which reads the DEBUG,
' SERVICE, RFCONFIG and dir registry values into globals. Other modules read these globals
' directly. For example, SOUND gates sound playback and DEMO_MODE blocks opening the infrared
' port.
Option Strict On
Option Explicit On

Imports SOLTEDOR.ELS.Mobile.Objects

Module ELS_MOBILE

    ' Identification of ELS stuff
    Public Const DLL_VERSION_FAMILY As Integer = 5
    Public Const DLL_VERSION_SUB As Integer = 3
    Public Const MAX_ELSDEVICES As Integer = 200
    Public Const MAX_TRANSPONDERS As Integer = 3000
    Public Const SOLTEDOR_REG_PATH As String = "Software\SOLTEDOR Sicherheitstechnik\ELSmobile"
    Public Const MAX_TIMEZONES As Integer = 31
    Public Const XORCRYPTKEYLEN As Integer = 11

    '*** Programming stuff
    Public Const MAXSPSFILES As Integer = 32
    ''' <summary>
    ''' Task codes 0 to 6, one for each programming area; the same areas reappear as the PROGRAM_*
    ''' and READ_EVENTS flags below.
    ''' </summary>
    Public Const PROG_HOLIDAYS As Integer = 0
    Public Const PROG_SPS As Integer = 1
    Public Const PROG_TIMEANDDATE As Integer = 2
    Public Const PROG_TIMEZONES As Integer = 3
    Public Const PROG_TRANSPONDERS As Integer = 4
    Public Const PROG_VACATIONS As Integer = 5
    Public Const PROG_EVENTS As Integer = 6


    '*** Offsets of SPS re/set address in SPS block
    Public Const SPS_Z1_OFS As Integer = 14
    Public Const SPS_Z2_OFS As Integer = 18
    Public Const SPS_Z3_OFS As Integer = 22
    Public Const SPS_Z4_OFS As Integer = 26
    Public Const SPS_ZZ_OFS As Integer = 6
    Public Const MAX_SPSBLOCKSIZE As Integer = 120

    Public Const MaxMouseMoveForNoPopUp As Integer = 4

    Public LG_GR As Boolean
    ''' <summary>
    ''' When True, prepare_Communication2 refuses to open the infrared port and returns False.
    ''' </summary>
    Public DEMO_MODE As Boolean
    Public BatteryResetInfoDone As Boolean
    Public transponderList() As DatasetAuthorisation
    Public blacklistTransponder() As DatasetBlacklistEntry
    Public eventList() As DatasetEvent
    Public spezialTransponderList() As SpezialTransponder
    Public ActiveCardReader As CardReader
    Public DO_DEBUGMODE As Boolean
    Public debugvlistF_loaded As Boolean
    Public LoopActive As Boolean
    Public trspstdF_loaded As Boolean
    Public events2F_loaded As Boolean
    Public SOLTEDORProddataSC As SOLTEDORProddataSCType
    Public SOLTEDORProddata As SOLTEDORProddataType

    ' Menu flags
    Public Const MF_ENABLED As Integer = 0
    Public Const MF_STRING As Integer = 0
    Public Const MF_GRAYED As Integer = 1
    Public Const MF_CHECKED As Integer = 8
    Public Const MF_UNCHECKED As Integer = 0
    Public Const MF_SEPARATOR As Integer = 2048

    ''' <summary>
    ''' TPM_TOPALIGN and TPM_LEFTALIGN are 0 and act as the defaults when no other alignment bit is
    ''' set.
    ''' </summary>
    Public Const TPM_CENTERALIGN As Integer = 4
    Public Const TPM_RIGHTALIGN As Integer = 8
    Public Const TPM_BOTTOMALIGN As Integer = 32
    Public Const TPM_VCENTERALIGN As Integer = 16
    Public Const TPM_TOPALIGN As Integer = 0
    Public Const TPM_LEFTALIGN As Integer = 0

    Public Const TPM_RETURNCMD As Integer = 256

    Public wTag(6) As String
    Public AppTitle As String
    Public version As String = "0.0.0.0"
    Public WorkingDir0 As String
    Public WorkingDir As String
    Public DeviceShowCounter As Integer
    Public Unloading As Boolean
    Public ReloadToDoList As Boolean
    Public ELS4PDA_DEBUG As Boolean
    Public ELS4PDA_SERVICE As Boolean
    Public ELS4PDA_RFCONFIG As Boolean
    Public PCcomPort As Byte
    Public ActisysComPort As Byte
    ''' <summary>
    ''' When False, PlaySoundFile and StopPlayingSound return without touching the player.
    ''' </summary>
    Public SOUND As Boolean
    Public SINGLECLICK As Boolean
    Public ACTIVESYNC As Boolean
    Public PCINFRARED As Boolean
    Public HOSTADDR As String
    Public PasswordOK As Boolean
    Public LANGUAGE As String
    Public PROGRAM_TIMEANDDATE As Boolean
    Public PROGRAM_TIMEZONES As Boolean
    Public PROGRAM_HOLIDAYS As Boolean
    Public PROGRAM_VACATIONS As Boolean
    Public READ_EVENTS As Boolean
    Public PROGRAM_SPS As Boolean
    Public PROGRAM_TRANSPONDERS As Boolean

    Public Const ToDoMin_TOP As Integer = 103
    Public Const ToDoMin_HGH As Integer = 43
    Public Const ToDoMax_TOP As Integer = 6
    Public Const ToDoMax_HGH As Integer = 265

#Region "SOLTEDOR device types"

    ''' <summary>
    ''' These codes are compared with the devType that the device search returns, and seek_Device
    ''' picks its log text from ELSPTYPE and the ACM_TYPE_V* values.
    ''' </summary>
    Public Const ELSPTYPE As Byte = 21

    Public Const GUARD_TYPE_21 As Byte = 33
    Public Const GUARD_TYPE_ONL_22 As Byte = 34

    ''' <summary>
    ''' In hex these are &amp;H32, &amp;H34 and &amp;H36, the same values seek_Device writes into
    ''' its AccessManager log lines.
    ''' </summary>
    Public Const ACM_TYPE_V1 As Byte = 50
    Public Const ACM_TYPE_V2 As Byte = 52
    Public Const ACM_TYPE_V3 As Byte = 54

    Public Const ACM_READER_TYPE_V1 As Byte = 49
    Public Const ACM_READER_TYPE_V2 As Byte = 51
    Public Const ACM_READER_TYPE_V3 As Byte = 53

    ''' <summary>
    ''' Codes mix hex and decimal literals, and the name suffix is the hex value. For example,
    ''' PRO_TYPE_49 = 73 = &amp;H49 and PRO_TYPE_BS_ONL_4F = 79 = &amp;H4F.
    ''' </summary>
    Public Const PRO_TYPE_BASIC As Byte = &H40
    Public Const PRO_TYPE_BPLUS As Byte = &H41
    Public Const PRO_TYPE_49 As Byte = 73
    Public Const PRO_TYPE_ONL_4B As Byte = 75
    Public Const PRO_TYPE_BS_4D As Byte = 77
    Public Const PRO_TYPE_BS_ONL_4F As Byte = 79

#End Region

#Region "ELS devices"

    ' ELS Pro
    Public Const PRO_TYPE_47 As Byte = &H47
    Public Const Type_47_DESC As String = "ELS Pro"
    Public Const TYP_ZYL_PRO_47 As String = "47"

    ' Miafre ELS Pro
    Public Const PRO_TYPE_53 As Byte = 83
    Public Const Type_53_DESC As String = "Miafre Pro 53"
    Public Const TYP_ZYL_PRO_53 As String = "53"

    Public Const PRO_TYPE_48 As Byte = &H48
    Public Const Type_48_DESC As String = "ELS Pro 48"

    ''' <summary>
    ''' Here too the suffix is the hex code: 36 = &amp;H24, 38 = &amp;H26, 45 = &amp;H2D, 40 =
    ''' &amp;H28, 41 = &amp;H29.
    ''' </summary>
    Public Const ACM_TYPE_24 As Byte = 36
    Public Const Type_24_DESC As String = "ELS Card Reader 24"

    Public Const ACM_TYPE_25 As Byte = &H25
    Public Const Type_25_DESC As String = "ELS Passiv Reader 25"

    Public Const ACM_TYPE_26 As Byte = 38
    Public Const Type_26_DESC As String = "ELS ACM 26"

    Public Const ACM_TYPE_2D As Byte = 45
    Public Const Type_2D_DESC As String = "ELS RFNM 2D"

    Public Const ACM_TYPE_2E As Byte = 46
    Public Const Type_2E_DESC As String = "ELS ACM-T 2E"

    Public Const ACM_TYPE_2F As Byte = 47
    Public Const Type_2F_DESC As String = "ELS ITT 2F"

    Public Const TYP_ELS_Guard_28 As Byte = 40
    Public Const Type_28_DESC As String = "ELS Guard 28"

    Public Const TYP_ELS_LoQ_29 As Byte = 41
    Public Const Type_29_DESC As String = "ELS LoQ 29"

#End Region

    ''' <summary>
    ''' Tests for the file by opening it for input and closing it again. Any error, such as a
    ''' missing file or a refused open, jumps to expErrExit. That leaves the result at its default
    ''' False and, if asked, shows the path with the error text.
    ''' </summary>
    Public Function FileExists(ByVal f As String, ByVal DisplayErrMsg As Boolean) As Boolean
        On Error GoTo expErrExit
        Dim filenr As Integer
        filenr = FreeFile()
        FileOpen(filenr, f, OpenMode.Input)
        FileClose(filenr)
        FileExists = True
expExit:
        Exit Function
expErrExit:
        If DisplayErrMsg Then MsgBox1(f & vbCrLf & Err.Description, vbExclamation + vbOKOnly, "")
        Resume expExit
    End Function

#Region "DEBUG tool"

    ''' <summary>
    ''' Sets the title and raises the DEBUG, SERVICE and RFCONFIG flags only when their registry
    ''' value equals "TRUE". Any other value leaves a flag as it was. It then works out WorkingDir.
    ''' </summary>
    Public Function MainInit() As Boolean
        Dim s As String

        AppTitle = "ELSmobile"

        ' Forced off here, so DisplayDebug and DisplayDebug2 return at once.
        DO_DEBUGMODE = False
        s = "DEBUG"
        If readReg(s) = "TRUE" Then
            ELS4PDA_DEBUG = True
        End If
        s = "SERVICE"
        If readReg(s) = "TRUE" Then
            ELS4PDA_SERVICE = True
        End If
        s = "RFCONFIG"
        If readReg(s) = "TRUE" Then
            ELS4PDA_RFCONFIG = True
        End If

        s = "dir"
        WorkingDir0 = Trim(readReg(s))
        ' An empty or blank dir value falls back to the executable's folder. WorkingDir0 keeps the
        ' raw form, while WorkingDir always ends in a backslash, so \Storage becomes \Storage\.
        If WorkingDir0 = "" Then
            WorkingDir0 = My.Application.Info.DirectoryPath
        End If
        WorkingDir = WorkingDir0
        If Right(WorkingDir, 1) <> "\" Then
            WorkingDir &= "\"
        End If

        DC_Initialize()
        Return True
    End Function

    Public Sub DisplayDebug2(ByVal s As String, ByVal SelCol As Color, ByVal SetToVisible As Boolean)

        If Not DO_DEBUGMODE Then Exit Sub

    End Sub

    Public Sub DisplayDebug(ByVal s As String, Optional ByVal SetToVisible As Boolean = True)

        If Not DO_DEBUGMODE Then Exit Sub
    End Sub

#End Region

End Module
