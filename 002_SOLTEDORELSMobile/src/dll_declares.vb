' Binds managed names to entry points exported by one native library: device calls, IR and TCP
' transport settings, local database access, and string and byte helpers. Scalars go in by value.
' Results come back through ByRef variables. Text and raw data travel as Unicode strings, Byte
' arrays, or the address of a single Byte. The PROTECTOR, AM3, ELS_P, ELS and BUT prefixes declare
' similar operations with different argument lists and result widths, so a caller has to use the
' declaration matching the device family it talks to. The P_ constants supply Byte values that fit
' the Byte Param arguments of the program-parameter calls.
Imports System.Runtime.InteropServices

''' <summary>
''' Every declaration in this module binds lazily. The DLL is loaded on the first call, so a missing
''' soltedorComDll32 or a missing entry point surfaces as DllNotFoundException or
''' EntryPointNotFoundException at that call, not when the program starts.
''' </summary>
Module DLL_DECLARES
    ''' <summary>
    ''' The P_ values run densely from 0 to 15 with no gaps or duplicates, for example P_READ_EVENTS
    ''' is 11. Adding a new entry keeps that pattern only if it takes 16. They are typed Byte so
    ''' they pass straight into Byte parameters such as Param of DB_GetProgParam and DB_SetProgParam
    ''' without conversion.
    ''' </summary>
    Public Const P_IDN As Byte = 0
    Public Const P_PDA As Byte = 1
    Public Const P_SETUP As Byte = 2
    Public Const P_PC As Byte = 3
    Public Const P_OID As Byte = 4
    Public Const P_PROG_HOLIDAYS As Byte = 5
    Public Const P_PROG_SPS As Byte = 6
    Public Const P_PROG_TIMEANDDATE As Byte = 7
    Public Const P_PROG_TIMEZONES As Byte = 8
    Public Const P_PROG_TRANSPONDERS As Byte = 9
    Public Const P_PROG_VACATIONS As Byte = 10
    Public Const P_READ_EVENTS As Byte = 11
    Public Const P_VERSION_SERIAL As Byte = 12
    Public Const P_OBJECT_ID As Byte = 13
    Public Const P_OBJECT_PWD As Byte = 14
    Public Const P_OBJECT_DBMODE As Byte = 15

    Public Declare Unicode Function AM3_PDAwriteHolidays Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' The MarshalAs attribute sends zoneCode as a pointer to a null-terminated UTF-16 string.
    ''' ELS_PDAwriteTimezone further down declares the same pair of arguments without the attribute
    ''' and returns Int32 instead of Byte.
    ''' </summary>
    Public Declare Unicode Function AM3_PDAwriteTimezone Lib "soltedorComDll32" (ByVal zoneNum As Byte, <MarshalAs(UnmanagedType.LPWStr)> ByVal zoneCode As String) As Byte
    Public Declare Unicode Function AM3_PDAflushBlTransponders Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function AM3_PDAWriteBlBlock Lib "soltedorComDll32" (ByVal blockNum As Byte) As Byte
    Public Declare Unicode Function AM3_PDAdelAllBl Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function AM3_SetDbMode Lib "soltedorComDll32" (ByVal dbMode As Byte) As Byte
    ''' <summary>
    ''' dbMode is ByRef, so the native side receives the address of the caller's Byte and the value
    ''' it stores there is what the caller reads after the call. The ByVal setter above takes the
    ''' same Byte by value.
    ''' </summary>
    Public Declare Unicode Function AM3_GetDbMode Lib "soltedorComDll32" (ByRef dbMode As Byte) As Byte
    Public Declare Unicode Function AM3_setIDs Lib "soltedorComDll32" (ByVal SingleID As Int32, ByVal GroupID As Int32) As Byte
    Public Declare Unicode Function AM3_getIDs Lib "soltedorComDll32" (ByRef SingleID As Int32, ByRef GroupID As Int32) As Byte
    ''' <summary>
    ''' Only the address of one Byte is passed. A configuration block longer than one byte is read
    ''' from or written to the bytes that follow that address, so the caller's storage must extend
    ''' that far, for example by passing the first element of a sized Byte array.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_ReadRFProtConfig Lib "soltedorComDll32" (ByRef pcData0 As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_WriteRFProtConfig Lib "soltedorComDll32" (ByRef pcData0 As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_ReadEVTXMODE Lib "soltedorComDll32" (ByRef pcData0 As Byte) As Byte
    Public Declare Unicode Function AM3_ReadEVTXMODE Lib "soltedorComDll32" (ByRef pcData0 As Byte) As Byte
    ''' <summary>
    ''' Alias binds this managed name to the exported BUT_setObjID, and DB_GetVersion below to
    ''' BUT_getObjID. A search of the library's exports for DB_SetVersion finds nothing.
    ''' </summary>
    Public Declare Unicode Function DB_SetVersion Lib "soltedorComDll32" Alias "BUT_setObjID" (ByVal version As Int32) As Int32
    Public Declare Unicode Function DB_GetVersion Lib "soltedorComDll32" Alias "BUT_getObjID" () As Int32
    ''' <summary>
    ''' ucLen travels beside a single-byte address, so it describes how many bytes starting at
    ''' pcData0 the call is meant to cover. Since ucLen is a Byte, a single call can describe at
    ''' most 255 bytes.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_WriteVEEPROM Lib "soltedorComDll32" (ByVal ucLen As Byte, ByRef pcData0 As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_SoftReset Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function ELS_DBgetELSdevDB1 Lib "soltedorComDll32" (ByVal depassivNum As Int32, ByRef pcData0 As Byte) As Byte
    Public Declare Unicode Function ELS_DBsetELSdevDB1 Lib "soltedorComDll32" (ByVal depassivNum As Int32, ByRef pcData0 As Byte) As Byte
    ''' <summary>
    ''' The seven Byte arguments are positional and appear in the same order as the seven ByRef
    ''' outputs of PROTECTOR_getParameters. Values read with one call can therefore be handed back
    ''' to the other in unchanged order.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_setParameters Lib "soltedorComDll32" (ByVal CouplingTime As Byte, ByVal FreeDoorTZ As Byte, ByVal specialFunction As Byte, ByVal overrideTZ0 As Byte, ByVal overrideTZ1 As Byte, ByVal lowPowerMode As Byte, ByVal OfficeTZ As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_getParameters Lib "soltedorComDll32" _
    (ByRef CouplingTime As Byte, ByRef FreeDoorTZ As Byte, ByRef specialFunction As Byte, ByRef overrideTZ0 As Byte, ByRef overrideTZ1 As Byte, ByRef lowPowerMode As Byte, ByRef OfficeTZ As Byte) As Byte
    ''' <summary>
    ''' pcData is ByRef, so the caller's String variable can be replaced by what the native side
    ''' returns. Both the read and the write entry share this form.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_ReadRFNMConfig Lib "soltedorComDll32" (ByRef pcData As String) As Byte
    Public Declare Unicode Function PROTECTOR_WriteRFNMConfig Lib "soltedorComDll32" (ByRef pcData As String) As Byte
    Public Declare Unicode Function PROTECTOR_ReadEEPROM Lib "soltedorComDll32" (ByVal uiAdr As Int32, ByVal ucChipNum As Byte, ByVal ucLen As Byte, ByRef pcData As String) As Byte
    Public Declare Unicode Function PROTECTOR_ReadEEPROMOffset Lib "soltedorComDll32" (ByVal uiAdr As Int32, ByVal ucChipNum As Byte, ByVal ucLen As Byte, ByRef pcData As String, ByVal Offset As Int32) As Byte
    ''' <summary>
    ''' Byte is blittable, so the array reaches native code as a pointer to its elements and writes
    ''' land directly in the caller's array. The array must be large enough for everything the call
    ''' writes. The String-based PROTECTOR_ReadEEPROMOffset takes the same arguments but returns the
    ''' data through a string instead.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_ReadEEPROMOffsetB Lib "soltedorComDll32" (ByVal uiAdr As Int32, ByVal ucChipNum As Byte, ByVal ucLen As Byte, ByVal pcData() As Byte, ByVal Offset As Int32) As Byte
    Public Declare Unicode Function PROTECTOR_ReadVEEPROM Lib "soltedorComDll32" (ByVal uiAdr As Int32, ByVal ucLen As Byte, ByRef pcData As String) As Byte
    Public Declare Unicode Function PROTECTOR_ReadVEEPROMB Lib "soltedorComDll32" (ByVal uiAdr As Int32, ByVal ucLen As Byte, ByVal pcData() As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_ReadEEConfig Lib "soltedorComDll32" (ByVal ucLen As Byte, ByRef pcData As String) As Byte
    ''' <summary>
    ''' The arguments mix widths: Byte, Int32 and Int16 in a fixed pattern of flag, then three
    ''' cycle/time pairs. Each must keep its declared size, because the native side reads them by
    ''' position and size.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_WriteEEConfig Lib "soltedorComDll32" (ByVal EE_Flag As Byte, ByVal EE_MAX_CYC As Int32, ByVal EE_MAX_TIME As Int16, ByVal EE_WARN_CYC As Int32, ByVal EE_WARN_TIME As Int16, ByVal EE_CYC_CNT As Int32, ByVal EE_TIME_CNT As Int16) As Byte
    Public Declare Unicode Function PROTECTOR_Connect Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function PROTECTOR_PDAauthorize Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' This returns Int32, while the neighbouring PROTECTOR calls return Byte. The device type and
    ''' number come back through the two ByRef arguments rather than through the result.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_getDeviceNum Lib "soltedorComDll32" (ByRef devTyp As Byte, ByRef DevNum As Int32) As Int32
    ''' <summary>
    ''' Each firmware date part comes back as a single Byte, so every part is limited to 0 through
    ''' 255.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_getDeviceFirmware Lib "soltedorComDll32" (ByRef dayI As Byte, ByRef monthI As Byte, ByRef yearI As Byte, ByRef versionI As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_getAuthorisations Lib "soltedorComDll32" (ByVal blockNum As Short) As Byte
    ''' <summary>
    ''' The argument order is day, month, century, year, weekday, hour, minute, second. The year is
    ''' split into separate century and year Bytes. ELS_P_PDAsetDateAndTime and
    ''' ELS_PDAsetDateAndTime use the same order.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_setDateAndTime Lib "soltedorComDll32" (ByVal dayI As Byte, ByVal monthI As Byte, ByVal centuryI As Byte, ByVal yearI As Byte, ByVal weekdayI As Byte, ByVal hourI As Byte, ByVal minuteI As Byte, ByVal secondI As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_writeTimezone Lib "soltedorComDll32" (ByVal zoneNum As Byte, <MarshalAs(UnmanagedType.LPWStr)> ByVal zoneCode As String) As Byte
    Public Declare Unicode Function PROTECTOR_writeHolidays Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function PROTECTOR_writeVacation Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function PROTECTOR_Ping Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function PROTECTOR_delAllAuthorisations Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function PROTECTOR_delBlackList Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function PROTECTOR_flushAuthorisations Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' Sixteen positional arguments: type, a 32-bit number, a Byte before the two date/time groups,
    ''' then two groups of day, month, year, hour, minute prefixed Ts and Te, then Ttzone, Tspecial
    ''' and Cnob. ELS_P_PDAaddAuthorisation shares the first fifteen and replaces Cnob with three
    ''' SPS Bytes.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_addAuthorisation Lib "soltedorComDll32" (ByVal Ttype As Byte, ByVal Tnumber As Int32, ByVal Tauth As Byte, ByVal TsDay As Byte, ByVal TsMonth As Byte, ByVal TsYear As Byte, ByVal TsHour As Byte, ByVal TsMinute As Byte, _
                                                ByVal TeDay As Byte, ByVal TeMonth As Byte, ByVal TeYear As Byte, ByVal TeHour As Byte, ByVal TeMinute As Byte, ByVal Ttzone As Byte, ByVal Tspecial As Byte, ByVal Cnob As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_setAllEventsUnread Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function PROTECTOR_getEvents Lib "soltedorComDll32" (ByRef events As String) As Byte
    ''' <summary>
    ''' Here the String comes first and the Byte block number second. ELS_P_PDAgetEvents puts an
    ''' Int16 block number first, so the two event readers are not interchangeable argument for
    ''' argument.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_getEventsBlockwise Lib "soltedorComDll32" (ByRef events As String, ByVal blockNum As Byte) As Byte
    ''' <summary>
    ''' All five battery readings come back as separate ByRef Bytes in the order warnlevel,
    ''' capacity, voltage, m1, m2. The caller needs five distinct variables.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_getBattery Lib "soltedorComDll32" (ByRef warnlevel As Byte, ByRef capacity As Byte, ByRef voltage As Byte, ByRef m1 As Byte, ByRef m2 As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_resetBattery Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' This takes no arguments and returns Int32. PROTECTOR_getBlackList20 takes a block number and
    ''' writes into caller memory instead.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_getBlackList Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function PROTECTOR_writeBlackList Lib "soltedorComDll32" (ByVal blockNum1_100 As Byte) As Byte
    ''' <summary>
    ''' The block's data is written starting at the address of pcData0. Storage after that byte has
    ''' to hold the whole block.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_getBlackList20 Lib "soltedorComDll32" (ByVal blockNum1_130 As Byte, ByRef pcData0 As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_disconnect Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' The four Int32 IDs are ordered ObjectID, SingleID, GroupID, ObjectPWD. PROTECTOR_getIDs
    ''' returns them in that same order. AM3_setIDs and AM3_getIDs carry only the SingleID and
    ''' GroupID pair.
    ''' </summary>
    Public Declare Unicode Function PROTECTOR_setIDs Lib "soltedorComDll32" (ByVal ObjectID As Int32, ByVal SingleID As Int32, ByVal GroupID As Int32, ByVal ObjectPWD As Int32) As Byte
    Public Declare Unicode Function PROTECTOR_getIDs Lib "soltedorComDll32" (ByRef ObjectID As Int32, ByRef SingleID As Int32, ByRef GroupID As Int32, ByRef ObjectPWD As Int32) As Byte
    Public Declare Unicode Function PROTECTOR_setDBMode Lib "soltedorComDll32" (ByVal dbMode As Byte) As Byte
    Public Declare Unicode Function PROTECTOR_getDBMode Lib "soltedorComDll32" (ByRef dbMode As Byte) As Byte

    'Transponders
    'Sets the actual PDA type. Special needed for special devices.
    Public Declare Unicode Sub ELS_PDAsetType Lib "soltedorComDll32" (ByVal PDAType As Byte)
    ''' <summary>
    ''' Declared as Subs, these setters return nothing to the caller, so a rejected value cannot be
    ''' detected from the call itself.
    ''' </summary>
    Public Declare Unicode Sub ELS_DEVsetType Lib "soltedorComDll32" (ByVal devType As Byte)
    Public Declare Unicode Sub ELS_DEVsetNum Lib "soltedorComDll32" (ByVal DevNum As Int32)
    ''' <summary>
    ''' With the Unicode character set, the returned Char is marshaled as a two-byte UTF-16 code
    ''' unit.
    ''' </summary>
    Public Declare Unicode Function dllChr Lib "soltedorComDll32" (ByVal number As Int32) As Char
    ''' <summary>
    ''' midString is sent as a null-terminated UTF-16 pointer and Position selects where the
    ''' returned Byte is taken from. dllMIDB below has the same shape under different parameter
    ''' names.
    ''' </summary>
    Public Declare Unicode Function dllMID Lib "soltedorComDll32" (<MarshalAs(UnmanagedType.LPWStr)> ByVal midString As String, ByVal Position As Int32) As Byte
    Public Declare Unicode Sub dllSetMID Lib "soltedorComDll32" (<MarshalAs(UnmanagedType.LPWStr)> ByVal midString As String, ByVal Position As Int32, ByVal value As Byte)
    Public Declare Unicode Function dllMIDB Lib "soltedorComDll32" (<MarshalAs(UnmanagedType.LPWStr)> ByVal myStr As String, ByVal pos As Int32) As Byte
    Public Declare Unicode Sub dllSetMIDB Lib "soltedorComDll32" (ByVal midString As String, ByVal Position As Int32, ByVal value As Byte)

    ''' <summary>
    ''' dllMIDInt takes the same Position-style argument against a 32-bit integer instead of a
    ''' string, returning one Byte of it.
    ''' </summary>
    Public Declare Unicode Function dllMIDInt Lib "soltedorComDll32" (ByVal myInt As Int32, ByVal pos As Int32) As Byte

    ''' <summary>
    ''' Declared as a Sub, so versionStr is the only channel back. The ByRef String can be replaced
    ''' by the returned text. buffersize is passed as an unsigned 32-bit value separately from the
    ''' string.
    ''' </summary>
    Public Declare Unicode Sub soltedorComDll_info Lib "soltedorComDll32" (ByRef versionStr As String, ByVal buffersize As UInt32)
    ''' <summary>
    ''' ComPort is a Byte, so port numbers above 255 cannot be expressed through this call.
    ''' </summary>
    Public Declare Unicode Function soltedorComDll_openIr Lib "soltedorComDll32" (ByVal ComPort As Byte) As Byte
    Public Declare Unicode Function soltedorComDll_closeIr Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' The command String and its length are passed as separate arguments. The reply comes back
    ''' through the ByRef response variable, and the Byte result is returned separately.
    ''' </summary>
    Public Declare Unicode Function soltedorComDll_executeIrCom Lib "soltedorComDll32" (ByRef cmd As String, ByVal length As Int32, ByRef response As String) As Byte
    Public Declare Unicode Function soltedorComDll_isIrPortOpen Lib "soltedorComDll32" () As Byte

    'Active Sync switches (to use IR or Bluetooth)
    Public Declare Unicode Sub soltedorComDll_setACTIVESYNC Lib "soltedorComDll32" (ByVal value As Byte)
    ''' <summary>
    ''' Each switch is a Sub taking one Byte. They report nothing back.
    ''' soltedorComDll_getTCP_connected is the only read-back among this group.
    ''' </summary>
    Public Declare Unicode Sub soltedorComDll_setPCINFRARED Lib "soltedorComDll32" (ByVal value As Byte)
    Public Declare Unicode Sub soltedorComDll_setPROGINFRARED Lib "soltedorComDll32" (ByVal value As Byte)
    ''' <summary>
    ''' The host address goes in ByRef, although this Sub has no result to report.
    ''' </summary>
    Public Declare Unicode Sub soltedorComDll_setHOSTADDR Lib "soltedorComDll32" (ByRef value As String)
    Public Declare Unicode Function soltedorComDll_getTCP_connected Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' The retry count is a signed Int32, so negative values are representable at this boundary.
    ''' </summary>
    Public Declare Unicode Sub soltedorComDll_setMAXCONNECTIONRETRIES Lib "soltedorComDll32" (ByVal value As Int32)

    'Domcom
    Public Declare Unicode Sub ELS_P_PDAauthorize Lib "soltedorComDll32" ()
    Public Declare Unicode Function ELS_P_PDAgetDeviceNum Lib "soltedorComDll32" (ByRef devTyp As Byte, ByRef DevNum As Int32) As Int32
    ''' <summary>
    ''' blockNum is an Int16 here, whereas the ELS_PDAgetEvents block number is a Byte and the
    ''' ELS_getEvents one an Int32. The same block value must fit the width of the call used.
    ''' </summary>
    Public Declare Unicode Function ELS_P_PDAgetEvents Lib "soltedorComDll32" (ByVal blockNum As Int16, ByRef events As String) As Byte

    'Converts one event into parts with byte-data.
    Public Declare Unicode Sub ELS_P_decodeEvent Lib "soltedorComDll32" (ByRef eventStrI As String, ByRef eCode As Byte, ByRef eInfo As Byte, ByRef dayI As Byte, ByRef monthI As Byte, ByRef yearI As Byte, ByRef hourI As Byte, ByRef minuteI As Byte, ByRef secondI As Byte, ByRef tID As Byte, ByRef transponderI As Int32)
    Public Declare Unicode Function ELS_P_PDAgetDeviceFirmware Lib "soltedorComDll32" (ByRef dayI As Byte, ByRef monthI As Byte, ByRef yearI As Byte, ByRef versionI As Byte) As Byte
    Public Declare Unicode Function ELS_P_PDAgetDeviceServicedata Lib "soltedorComDll32" (ByRef service As String) As Byte
    Public Declare Unicode Function ELS_P_PDAsetDeviceServicedata Lib "soltedorComDll32" (ByRef service As String) As Byte
    Public Declare Unicode Function ELS_P_PDAgetDateAndTime Lib "soltedorComDll32" (ByRef dayI As Byte, ByRef monthI As Byte, ByRef centuryI As Byte, ByRef yearI As Byte, ByRef weekdayI As Byte, ByRef hourI As Byte, ByRef minuteI As Byte, ByRef secondI As Byte) As Byte
    Public Declare Unicode Function ELS_P_PDAsetDateAndTime Lib "soltedorComDll32" (ByVal dayI As Byte, ByVal monthI As Byte, ByVal centuryI As Byte, ByVal yearI As Byte, ByVal weekdayI As Byte, ByVal hourI As Byte, ByVal minuteI As Byte, ByVal secondI As Byte) As Byte
    Public Declare Unicode Function ELS_P_PDAdelAllAuthorisations Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' Eighteen positional arguments: the same first fifteen as PROTECTOR_addAuthorisation followed
    ''' by SPS1, SPS2 and SPS3. ELS_P_PDApopAuthorisation below returns the same eighteen fields in
    ''' the same order through ByRef variables.
    ''' </summary>
    Public Declare Unicode Function ELS_P_PDAaddAuthorisation Lib "soltedorComDll32" (ByVal Ttype As Byte, ByVal Tnumber As Int32, ByVal Tauth As Byte, ByVal TsDay As Byte, ByVal TsMonth As Byte, ByVal TsYear As Byte, ByVal TsHour As Byte, ByVal TsMinute As Byte, _
                    ByVal TeDay As Byte, ByVal TeMonth As Byte, ByVal TeYear As Byte, ByVal TeHour As Byte, ByVal TeMinute As Byte, ByVal Ttzone As Byte, ByVal Tspecial As Byte, ByVal SPS1 As Byte, ByVal SPS2 As Byte, ByVal SPS3 As Byte) As Byte
    Public Declare Unicode Function ELS_P_PDAflushAuthorisations Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function ELS_P_PDAgetAuthorisations Lib "soltedorComDll32" (ByVal blockNum As Short) As Byte
    Public Declare Unicode Function ELS_P_PDApopAuthorisation Lib "soltedorComDll32" (ByRef Ttype As Byte, ByRef Tnumber As Int32, ByRef Tauth As Byte, ByRef TsDay As Byte, ByRef TsMonth As Byte, ByRef TsYear As Byte, ByRef TsHour As Byte, ByRef TsMinute As Byte, _
                    ByRef TeDay As Byte, ByRef TeMonth As Byte, ByRef TeYear As Byte, ByRef TeHour As Byte, ByRef TeMinute As Byte, ByRef Ttzone As Byte, ByRef Tspecial As Byte, ByRef SPS1 As Byte, ByRef SPS2 As Byte, ByRef SPS3 As Byte) As Byte
    'Gets the EEPROM type.
    Public Declare Unicode Function ELS_P_PDAgetEEPROMtype Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' address is a signed Int16 and length a Byte, so one call covers at most 255 units starting
    ''' at an address no higher than 32767.
    ''' </summary>
    Public Declare Unicode Function ELS_P_PDAwriteSPSdata Lib "soltedorComDll32" (ByVal address As Int16, ByRef SPSdata As String, ByVal length As Byte) As Byte
    Public Declare Unicode Sub ELS_P_clearVacation Lib "soltedorComDll32" ()
    Public Declare Unicode Function ELS_P_PDAwriteVacation Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function AM3_PDAwriteVacation Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' Both ends of the vacation split the year into separate century and year Bytes, matching the
    ''' century and year split of the date-and-time setters.
    ''' </summary>
    Public Declare Unicode Sub ELS_P_setVacation Lib "soltedorComDll32" (ByVal vacationNumber As Byte, ByVal TsDay As Byte, ByVal TsMonth As Byte, ByVal TsCent As Byte, ByVal TsYear As Byte, ByVal TeDay As Byte, ByVal TeMonth As Byte, ByVal TeCent As Byte, ByVal TeYear As Byte)
    ''' <summary>
    ''' This takes no arguments. The only holiday values passed in this module go through
    ''' ELS_P_setHoliday, and ELS_P_clearHolidays is the matching clear entry.
    ''' </summary>
    Public Declare Unicode Function ELS_P_PDAwriteHolidays Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Sub ELS_P_clearHolidays Lib "soltedorComDll32" ()
    Public Declare Unicode Sub ELS_P_setHoliday Lib "soltedorComDll32" (ByVal holidayNumber As Byte, ByVal TDay As Byte, ByVal TMonth As Byte, ByVal TCent As Byte, ByVal TYear As Byte)
    Public Declare Unicode Function ELS_P_PDAwriteTimezone Lib "soltedorComDll32" (ByVal zoneNum As Byte, <MarshalAs(UnmanagedType.LPWStr)> ByVal zoneCode As String) As Byte
    ''' <summary>
    ''' These PDA_ entries take no arguments and return Int32 rather than the Byte result used by
    ''' most device calls.
    ''' </summary>
    Public Declare Unicode Function PDA_suspendPCclient Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function PDA_resumePCclient Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function PDA_PDAAUTHDONE Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function PDA_PCAUTHDONE Lib "soltedorComDll32" () As Int32

    Public Declare Unicode Function DB_GetDbMode Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' Unlike the device date calls, the weekday comes first here: dow, day, month, century, year,
    ''' hour, minute, second.
    ''' </summary>
    Public Declare Unicode Sub PDA_getSystemDateTime Lib "soltedorComDll32" (ByRef dow As Byte, ByRef dd As Byte, ByRef mm As Byte, ByRef cc As Byte, ByRef yy As Byte, ByRef h As Byte, ByRef m As Byte, ByRef S As Byte)

    Public Declare Unicode Sub PDA_log Lib "soltedorComDll32" (ByRef Text As String)
    ''' <summary>
    ''' Seventeen arguments: devID, the SPS number, five valid Bytes, then five a/b data pairs.
    ''' ELS_writeSPSconfig takes the same seventeen by value in the same order, so values read here
    ''' can be written back positionally.
    ''' </summary>
    Public Declare Unicode Sub ELS_readSPSconfig Lib "soltedorComDll32" (ByVal devID As Byte, ByRef SPSnum As Byte, ByRef valid1 As Byte, ByRef valid2 As Byte, ByRef valid3 As Byte, ByRef valid4 As Byte, ByRef valid5 As Byte, ByRef data1a As Byte, ByRef data1b As Byte, ByRef data2a As Byte, ByRef data2b As Byte, ByRef data3a As Byte, ByRef data3b As Byte, ByRef data4a As Byte, ByRef data4b As Byte, ByRef data5a As Byte, ByRef data5b As Byte)
    Public Declare Unicode Sub ELS_writeSPSconfig Lib "soltedorComDll32" (ByVal devID As Byte, ByVal SPSnum As Byte, ByVal valid1 As Byte, ByVal valid2 As Byte, ByVal valid3 As Byte, ByVal valid4 As Byte, ByVal valid5 As Byte, ByVal data1a As Byte, ByVal data1b As Byte, ByVal data2a As Byte, ByVal data2b As Byte, ByVal data3a As Byte, ByVal data3b As Byte, ByVal data4a As Byte, ByVal data4b As Byte, ByVal data5a As Byte, ByVal data5b As Byte)
    Public Declare Unicode Function ELS_readSPS Lib "soltedorComDll32" (ByVal SPSnum As Byte, ByRef SPSdata As String) As Int32
    Public Declare Unicode Function ELS_P_PDAgetTransponder Lib "soltedorComDll32" (ByRef trdType As Byte, ByRef trdNum As Int32, ByRef Page1 As Int32, ByRef Page2 As Int32) As Byte
    Public Declare Unicode Function ELS_getEventsDeviceList Lib "soltedorComDll32" (ByVal blockNum As Byte, ByRef respData As String) As Byte
    ''' <summary>
    ''' Alias binds this to the exported HStr2Long. On Windows a C long is 32 bits, which is why the
    ''' result is declared Int32. DStr2Long below is declared the same way.
    ''' </summary>
    Public Declare Unicode Function HStr2Int Lib "soltedorComDll32" Alias "HStr2Long" (ByRef hexString As String) As Int32
    Public Declare Unicode Function HStr2Byte Lib "soltedorComDll32" (ByRef hexString As String) As Byte
    Public Declare Unicode Function DStr2Long Lib "soltedorComDll32" (ByRef hexString As String) As Int32
    'Allows you to convert other types to Int
    ' chars: byte0 byte1 byte2 byte3
    Public Declare Unicode Function Wchars2integer Lib "soltedorComDll32" (ByRef Str4Bytes As String, ByVal xlen As Byte) As Int32
    'NON-USB
    Public Declare Unicode Function ELS_getEvents Lib "soltedorComDll32" (ByVal devType As Byte, ByVal DevNum As Int32, ByVal blockNum As Int32, ByRef respData As String) As Byte
    ''' <summary>
    ''' This has the same four arguments and order as ELS_getEvents, so each one-for-one argument
    ''' swap between the two entry points is positionally compatible.
    ''' </summary>
    Public Declare Unicode Function ELS_getProtectorEvents Lib "soltedorComDll32" (ByVal devType As Byte, ByVal DevNum As Int32, ByVal blockNum As Int32, ByRef respData As String) As Byte
    ''' <summary>
    ''' The device number is passed as four separate Bytes, followed by a version Byte.
    ''' </summary>
    Public Declare Unicode Function ELS_setPDAserial Lib "soltedorComDll32" (ByVal devNum1 As Byte, ByVal devNum2 As Byte, ByVal devNum3 As Byte, ByVal devNum4 As Byte, ByVal version As Byte) As Byte

    Public Declare Unicode Function ELS_delEvents Lib "soltedorComDll32" (ByVal devType As Byte, ByVal DevNum As Int32) As Byte


    ''' <summary>
    ''' Six configuration values come back through ByRef Bytes while the call itself returns Int32.
    ''' </summary>
    Public Declare Unicode Function ELS_P_PDAgetConfiguration Lib "soltedorComDll32" (ByRef EEPROM As Byte, ByRef reader As Byte, ByRef IO_1 As Byte, ByRef IO_2 As Byte, ByRef IO_3 As Byte, ByRef IO_4 As Byte) As Int32

    Public Declare Unicode Sub DB_resetDBToDefault Lib "soltedorComDll32" ()
    Public Declare Unicode Function BUT_Login Lib "soltedorComDll32" (ByVal loginType As Byte) As Int32
    ''' <summary>
    ''' One call moves a single Byte at a 32-bit address. Its direction is selected by the operation
    ''' argument, and dataByte is ByRef so that the read direction can return a value.
    ''' </summary>
    Public Declare Unicode Function BUT_EEPROM Lib "soltedorComDll32" (ByVal operation As Byte, ByVal address As Int32, ByRef dataByte As Byte) As Byte
    Public Declare Unicode Function BUT_getDeviceNum Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function BUT_Logout Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function BUT_setDoorStatus Lib "soltedorComDll32" (ByVal Stauts As Byte) As Byte
    Public Declare Unicode Function BUT_setTestmode Lib "soltedorComDll32" (ByVal status As Byte) As Byte
    Public Declare Unicode Function BUT_setReaderTestmode Lib "soltedorComDll32" (ByVal status As Byte) As Byte
    ''' <summary>
    ''' IDType comes back as a Byte and the three other values as Strings through ByRef, so the
    ''' caller supplies four variables to receive them.
    ''' </summary>
    Public Declare Unicode Function BUT_getTransponder Lib "soltedorComDll32" (ByRef IDType As Byte, ByRef IDSerial As String, ByRef objSerials As String, ByRef objIDs As String) As Byte
    Public Declare Unicode Function BUT_setTransponder Lib "soltedorComDll32" (ByVal objSerial As Int32, ByVal ObjID As Int32, ByVal objNum As Byte) As Byte
    Public Declare Unicode Function BUT_delIDs Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function BUT_read8bytes Lib "soltedorComDll32" (ByVal address As Int32, ByRef EEPROMdata As String) As Byte
    ''' <summary>
    ''' x gives the byte count for the write as a Byte, so the call is limited to 255 bytes.
    ''' BUT_read8bytes has no count argument.
    ''' </summary>
    Public Declare Unicode Function BUT_writeXbytes Lib "soltedorComDll32" (ByVal address As Int32, ByVal x As Byte, ByRef EEPROMdata As String) As Byte
    Public Declare Unicode Function BUT_WriteSecretKey Lib "soltedorComDll32" () As Byte
    ''' <summary>
    ''' flipString is ByRef, so the reordered string can come back in the caller's variable. flipCnt
    ''' limits the count to 255.
    ''' </summary>
    Public Declare Unicode Sub flipBytes Lib "soltedorComDll32" (ByRef flipString As String, ByVal flipCnt As Byte)
    Public Declare Unicode Sub ELS_setHackBytes Lib "soltedorComDll32" (ByVal hackBytes As Byte)
    Public Declare Unicode Function ELS_PDAcloseConnection Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function ELS_PDAgetDeviceFirmware Lib "soltedorComDll32" (ByRef dayI As Byte, ByRef monthI As Byte, ByRef yearI As Byte, ByRef version As Byte) As Int32
    Public Declare Unicode Function ELS_PDAgetDateAndTime Lib "soltedorComDll32" (ByRef dayI As Byte, ByRef monthI As Byte, ByRef centuryI As Byte, ByRef yearI As Byte, ByRef weekdayI As Byte, ByRef hourI As Byte, ByRef minuteI As Byte, ByRef secondI As Byte) As Int32
    Public Declare Unicode Function ELS_PDAsetDateAndTime Lib "soltedorComDll32" (ByVal dayI As Byte, ByVal monthI As Byte, ByVal centuryI As Byte, ByVal yearI As Byte, ByVal weekdayI As Byte, ByVal hourI As Byte, ByVal minuteI As Byte, ByVal secondI As Byte) As Int32
    'Gets the EEPROM type.
    Public Declare Unicode Function ELS_PDAgetEEPROMtype Lib "soltedorComDll32" () As Byte

    Public Declare Unicode Function ELS_PDAdelAllAuthorisations Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function ELS_PDAwriteHolidays Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Sub ELS_clearHolidays Lib "soltedorComDll32" ()
    Public Declare Unicode Sub ELS_setHoliday Lib "soltedorComDll32" (ByVal holidayNumber As Byte, ByVal TDay As Byte, ByVal TMonth As Byte, ByVal TCent As Byte, ByVal TYear As Byte)

    Public Declare Unicode Function ELS_PDAgetAuthorisations Lib "soltedorComDll32" (ByVal blockNum As Short) As Int32
    ''' <summary>
    ''' This ELS form returns only three fields, compared with eighteen for
    ''' ELS_P_PDApopAuthorisation. ELS_PDAaddAuthorisation mirrors it with the same three values by
    ''' value.
    ''' </summary>
    Public Declare Unicode Function ELS_PDApopAuthorisation Lib "soltedorComDll32" (ByRef Ttype As Byte, ByRef Tnumber As Int32, ByRef Ttzone As Byte) As Int32
    Public Declare Unicode Function ELS_PDAaddAuthorisation Lib "soltedorComDll32" (ByVal Ttype As Byte, ByVal Tnumber As Int32, ByVal Ttzone As Byte) As Int32
    Public Declare Unicode Function ELS_PDAflushAuthorisations Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function ELS_PDAflushBackupAuthorisations Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function ELS_PDAauthorize Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function ELS_getDeviceNum Lib "soltedorComDll32" (ByRef devTypI As Byte, ByRef devNumI As Int32) As Int32
    ''' <summary>
    ''' The extra highLevel Byte has no counterpart in the ELS_P or PROTECTOR event readers.
    ''' </summary>
    Public Declare Unicode Function ELS_PDAgetEvents Lib "soltedorComDll32" (ByVal blockNum As Byte, ByRef events As String, ByVal highLevel As Byte) As Int32
    Public Declare Unicode Sub ELS_decodeEvent Lib "soltedorComDll32" (ByRef events As String, ByRef eCode As Byte, ByRef dayI As Byte, ByRef monthI As Byte, ByRef hourI As Byte, ByRef minuteI As Byte, ByRef typ As Byte, ByRef transponder As Int32)
    Public Declare Unicode Function ELS_PDAwriteTimezone Lib "soltedorComDll32" (ByVal zoneNum As Byte, ByVal zoneCode As String) As Int32
    ''' <summary>
    ''' operation, address and length are passed by value. The data travels through the ByRef String
    ''' in the same call for either direction.
    ''' </summary>
    Public Declare Unicode Function ELS_EEPROM Lib "soltedorComDll32" (ByVal operation As Byte, ByVal address As Int32, ByVal length As Byte, ByRef dataByte As String) As Int32
    ''' <summary>
    ''' ms is a signed 32-bit millisecond count, so the largest expressible span is 2147483647 ms, a
    ''' little under 25 days.
    ''' </summary>
    Public Declare Unicode Function TIME_PASSED Lib "soltedorComDll32" (ByVal ms As Int32) As Byte
    Public Declare Unicode Function AM_setConstant Lib "soltedorComDll32" (ByVal constNum As Byte, ByVal value As Int32) As Byte
    ''' <summary>
    ''' The constant slot is chosen by a Byte and the value is a 32-bit integer. AM_setConstant
    ''' takes the same pair by value.
    ''' </summary>
    Public Declare Unicode Function AM_getConstant Lib "soltedorComDll32" (ByVal constNum As Byte, ByRef value As Int32) As Byte
    ''' <summary>
    ''' The three date-time groups are passed in the order of suffixes 1, 0, 2, not 0, 1, 2. Each
    ''' group is hour, minute, day, month, year, unlike the day-first order of the date setters.
    ''' </summary>
    Public Declare Unicode Function Transponder_validity_check Lib "soltedorComDll32" (ByVal hour1 As Byte, ByVal minute1 As Byte, ByVal day1 As Byte, ByVal month1 As Byte, ByVal year1 As Byte, ByVal hour0 As Byte, ByVal minute0 As Byte, ByVal day0 As Byte, ByVal month0 As Byte, ByVal year0 As Byte, ByVal hour2 As Byte, ByVal minute2 As Byte, ByVal day2 As Byte, ByVal month2 As Byte, ByVal year2 As Byte) As Byte
    Public Declare Unicode Function IsObexActive Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function AM_getReader Lib "soltedorComDll32" (ByVal reader As Byte, ByRef readerNum As String) As Byte
    Public Declare Unicode Function AM_setReader Lib "soltedorComDll32" (ByVal reader As Byte, ByRef readerNum As String) As Byte
    Public Declare Unicode Sub AM_softReset Lib "soltedorComDll32" ()

    Public Declare Unicode Function Check_If_Device_And_Transponder_Go_Together Lib "soltedorComDll32" (ByVal devTyp As Byte, ByVal trdTyp As Byte) As Byte

    ''' <summary>
    ''' This mixes ByRef Strings and Bytes: Description, four valid Bytes, TZvalid, then four field
    ''' Strings. The caller must supply all ten receiving variables.
    ''' </summary>
    Public Declare Unicode Function ELS_getSPSinfo Lib "soltedorComDll32" (ByVal SPS_Num As Byte, ByRef Description As String, ByRef valid1 As Byte, ByRef valid2 As Byte, ByRef valid3 As Byte, ByRef valid4 As Byte, ByRef TZvalid As Byte, ByRef Field1 As String, ByRef Field2 As String, ByRef Field3 As String, ByRef Field4 As String) As Byte

    Public Declare Unicode Sub changeDisplayOrientation Lib "soltedorComDll32" (ByVal orientation As Byte)
    Public Declare Unicode Function getDisplayOrientation Lib "soltedorComDll32" () As Int32

    ''' <summary>
    ''' The database path goes ByRef, so the caller's variable can be replaced by whatever the
    ''' native side leaves in it.
    ''' </summary>
    Public Declare Unicode Function DLL_OpenDatabase Lib "soltedorComDll32" (ByRef pathToDB As String) As Byte
    Public Declare Unicode Function DLL_CloseDatabase Lib "soltedorComDll32" () As Byte
    Public Declare Unicode Function DB_GetProgParam Lib "soltedorComDll32" (ByVal Param As Byte) As Byte
    ''' <summary>
    ''' The parameter index and value are both Bytes, so the P_ constants fit Param directly. Being
    ''' a Sub, it reports nothing back.
    ''' </summary>
    Public Declare Unicode Sub DB_SetProgParam Lib "soltedorComDll32" (ByVal Param As Byte, ByVal value As Byte)

    Public Declare Unicode Sub DB_SetIDN Lib "soltedorComDll32" (ByVal NumberOfExistingIDs As Int32)
    Public Declare Unicode Function DB_GetIDN Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Sub DB_SetPassword Lib "soltedorComDll32" (ByRef PasswordStr As String)
    ''' <summary>
    ''' The password string is ByRef here too. The check reports its outcome as the Byte result.
    ''' </summary>
    Public Declare Unicode Function DB_CheckPassword Lib "soltedorComDll32" (ByRef PasswordStr As String) As Byte

    Public Declare Unicode Sub displayPDASerials Lib "soltedorComDll32" ()

    Public Declare Unicode Function getPDASerial Lib "soltedorComDll32" () As Int32
    Public Declare Unicode Function getPCSerial Lib "soltedorComDll32" () As Int32

    ''' <summary>
    ''' By default a Boolean parameter marshals as a four-byte Win32 BOOL, so True arrives as a
    ''' nonzero 32-bit value and False as zero.
    ''' </summary>
    Public Declare Unicode Sub SetWriteDateTime Lib "soltedorComDll32" (ByVal WriteDateTime As Boolean)

    ''' <summary>
    ''' The parameter's data is written starting at the address of buf0, so the caller's storage
    ''' must extend as far as that parameter's data.
    ''' </summary>
    Public Declare Unicode Function DB_GetParameter Lib "soltedorComDll32" (ByVal Param As Byte, ByRef buf0 As Byte) As Byte

End Module
