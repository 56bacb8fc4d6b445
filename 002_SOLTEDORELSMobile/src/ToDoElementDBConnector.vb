''' <summary>
''' Sets, clears and reads a device's pending-task flags, keyed by the device ID.
''' </summary>
Public Class ToDoElementDBConnector

#Region "MDB2-Library props and Funcs"

    Declare Unicode Sub ELS_DBsetFlag Lib "soltedorComDll32" (ByVal devID As Integer, ByVal flag As Byte)
    Declare Unicode Sub ELS_DBremoveFlag Lib "soltedorComDll32" (ByVal devID As Integer, ByVal flag As Byte)
    Declare Unicode Function ELS_DBreadFlag Lib "soltedorComDll32" (ByVal devID As Integer, ByVal flag As Byte) As Boolean
#End Region

    ''' <summary>
    ''' Always returns True; the library call gives no result to check.
    ''' </summary>
    Public Shared Function Delete(ByVal device As Objects.Device, ByVal toDoElementState As ToDoElementState) As Boolean
        '#Deleting/---------------------------------------------------------------------------
        ELS_DBremoveFlag(device.ID, toDoElementState)
        Return True
    End Function

    ''' <summary>
    ''' True when the library reports the flag for this state set on the device.
    ''' </summary>
    Public Shared Function Exist(ByVal device As Objects.Device, ByVal toDoElementState As ToDoElementState) As Boolean
        Return ELS_DBreadFlag(device.ID, toDoElementState)
    End Function

    ''' <summary>
    ''' Always returns True, even if the flag could not be set.
    ''' </summary>
    Public Shared Function Save(ByVal toDoElement As Objects.ToDoElement) As Boolean
        '#sets a flag in ELS_DB/---------------------------------------------------------------------------
        ELS_DBsetFlag(toDoElement.Device.ID, toDoElement.ToDoElementState)
        Return True
    End Function

End Class
