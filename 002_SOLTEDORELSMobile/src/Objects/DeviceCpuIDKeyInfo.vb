Namespace Objects

''' <summary>
''' A class with information for the identification and authentication of a device.
''' </summary>
''' <revisionHistory>
''' <revision date="26.01.2010"></revision>
''' </revisionHistory>
Public Class DeviceCpuIDKeyInfo

#Region " Fields "
    ''' <summary>
    ''' Pairs a device ID with its CPU_ID and public key, both kept as strings. Nothing here checks
    ''' their format.
    ''' </summary>
    Private idValue As Byte
    Private cpuIDValue As String
    Private publicKeyValue As String
#End Region

#Region " Properties "
    ''' <summary>
    ''' Get or set the ID of this object.
    ''' </summary>
    Public Property ID() As Byte
        Get
            Return idValue
        End Get
        Set(ByVal value As Byte)
            idValue = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the CPU_ID which identifies the device.
    ''' </summary>
    Public Property CpuID() As String
        Get
            Return cpuIDValue
        End Get
        Set(ByVal value As String)
            cpuIDValue = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the publick key for the authentication of the device.
    ''' </summary>
    Public Property PublicKey() As String
        Get
            Return publicKeyValue
        End Get
        Set(ByVal value As String)
            publicKeyValue = value
        End Set
    End Property
#End Region

#Region " Liefetime "
    ''' <summary>
    ''' Creates a new object.
    ''' </summary>
    Public Sub New(ByVal id As Byte)
        ' Only ID is set here. CpuID and PublicKey stay Nothing until they are assigned.
        Me.ID = id
    End Sub
#End Region

End Class

End Namespace
