' Drives a serial-port card reader whose transponder operations go straight to soltedorComDll32
' exports. IfCardReaderExist prepares the configured port and addresses the device, then counts it
' as present only if a firmware query returns 1. The read and write wrappers pass the native
' return byte back unchanged.
Imports System.runtime.InteropServices

''' <summary>
''' Wraps soltedorComDll32 exports. The Unicode declarations pass strings as UTF-16.
''' </summary>
Public Class SerialCardReader
    Inherits CardReader

    Public Declare Unicode Function AM_PDAgetTransponder Lib "soltedorComDll32" (ByRef trdTyp As Byte, ByRef trdNum As Int32, ByRef auth As Byte) As Byte
    ''' <summary>
    ''' A block comes back as four Int32 pages, while AM_PDAwriteBlock takes block data as a wide
    ''' string.
    ''' </summary>
    Public Declare Unicode Function AM_PDAreadBlock Lib "soltedorComDll32" (ByVal blockNum As Byte, ByRef page0 As Int32, ByRef page1 As Int32, ByRef page2 As Int32, ByRef page3 As Int32) As Byte
    Public Declare Unicode Function AM_PDAwriteBlock Lib "soltedorComDll32" (ByVal blockNum As Byte, <MarshalAs(UnmanagedType.LPWStr)> ByVal blockData As String) As Byte
    Public Declare Unicode Function AM_PDAreadPage Lib "soltedorComDll32" (ByVal pageNum As Byte, ByRef data As Int32) As Byte
    Public Declare Unicode Function AM_PDAwritePage Lib "soltedorComDll32" (ByVal pageNum As Byte, ByVal pageData As String) As Byte

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Order matters: the port is opened, infrared mode is set, and type and serial number are
    ''' addressed before the firmware query. The returned firmware values are discarded.
    ''' </summary>
    Public Shared Function IfCardReaderExist() As Boolean
        '1: PDA-Mifare an COM
        If prepare_Communication2(ActiveCardReader.ConfiguratedSerialPortNumber, False, 3) = False Then
            Return False
        End If

        '2: Validierung
        soltedorComDll_setPROGINFRARED(PROGINFRARED.COM_FIXBAUD)
        ELS_DEVsetType(ActiveCardReader.Type)
        ELS_DEVsetNum(ActiveCardReader.SerialNumber)

        Dim result As Integer
        Dim devTyp As Byte
        Dim devClassVersion As Byte
        Dim devSerial As Byte
        Dim devSubVersion As Byte
        result = ELS_P_PDAgetDeviceFirmware(devTyp, devClassVersion, devSerial, devSubVersion)

        If result <> 1 Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function ReadTransponder(ByRef trdTyp As Byte, ByRef trdNum As Integer, ByRef authMode As Byte) As Byte
        Return AM_PDAgetTransponder(trdTyp, trdNum, authMode)
    End Function

    Public Shared Function ReadBlock(ByVal blockNum As Byte, ByRef page0 As Integer, ByRef page1 As Integer, ByRef page2 As Integer, ByRef page3 As Integer) As Byte
        Return AM_PDAreadBlock(blockNum, page0, page1, page2, page3)
    End Function

    Friend Shared Function ReadPage(ByVal pageNum As Byte, ByRef page As Integer) As Byte
        Return AM_PDAreadPage(pageNum, page)
    End Function

    Public Shared Function WriteBlock(ByVal blockNum As Byte, ByVal blockData As String) As Byte
        Return AM_PDAwriteBlock(blockNum, blockData)
    End Function
End Class
