Namespace Objects
''' <summary>
''' This class gives information about a battery of a ELS mobile device.
''' </summary>
''' <revisionHistory>
''' <revision date="18.01.2010"></revision>
''' </revisionHistory>
Public Class DeviceBatteryInfo

#Region " Memberfields "
    ''' <summary>
    ''' No constructor sets these, so a new instance holds zeros and ReturnInfo is Nothing.
    ''' </summary>
    Private returnInfoValue As String
    Private percentValue As Integer
    Private voltageValue As Double
    Private m1Value As Integer
    Private m2Value As Integer
    Private warningLevelValue As Byte
#End Region

#Region " ToString "
    ''' <summary>
    ''' The output looks like "WS=2 | Kap.=80% | UL=3.6 | m1=0 | m2=0 ()". CStr uses the current
    ''' culture, so the voltage decimal separator varies. A Nothing ReturnInfo prints as empty
    ''' parentheses.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "WS=" & CStr(WarningLevel) & " | " & "Kap.=" & CStr(Percent) & "% | UL=" & CStr(Voltage) & " | m1=" & CStr(M1) & " | m2=" & CStr(M2) & " (" & ReturnInfo & ")"
    End Function
#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets or sets the warning level.
    ''' </summary>
    Public Property WarningLevel() As Byte
        Get
            Return warningLevelValue
        End Get
        Set(ByVal value As Byte)
            warningLevelValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the information for return values.
    ''' </summary>
    Public Property ReturnInfo() As String
        Get
            Return returnInfoValue
        End Get
        Set(ByVal value As String)
            returnInfoValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the charge of the battery in percent.
    ''' </summary>
    Public Property Percent() As Integer
        Get
            Return percentValue
        End Get
        Set(ByVal value As Integer)
            percentValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the charge of the battery in volt.
    ''' </summary>
    Public Property Voltage() As Double
        Get
            Return voltageValue
        End Get
        Set(ByVal value As Double)
            voltageValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the raw value of m1.
    ''' </summary>
    Public Property M1() As Integer
        Get
            Return m1Value
        End Get
        Set(ByVal value As Integer)
            m1Value = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the raw value of m2.
    ''' </summary>
    Public Property M2() As Integer
        Get
            Return m2Value
        End Get
        Set(ByVal value As Integer)
            m2Value = value
        End Set
    End Property

#End Region


End Class

End Namespace
