' Holds a set of byte-sized settings for one device, identified by the ID given to the
' constructor. Each public property is a plain read/write wrapper around its own private field,
' with no validation, events or cross-checks between properties, so callers may set them in any
' order. The constructor is the only place that applies non-zero defaults; apart from the ID,
' every setting it does not mention starts at zero.
Namespace Objects

    ''' <summary>
    ''' This class gives information which related to a setting which is not directly
    ''' related to a device. This means the information of this class are a onetoone table for a device.
    ''' </summary>
    Public Class DeviceExtendedData

#Region " Members "

        ''' <summary>
        ''' Every backing field is a Byte, so each setting is limited to 0 to 255 and the properties
        ''' add no further range check.
        ''' </summary>
        Private depassivationValue As Byte
        Private firmwareVersionValue As Byte
        ''' <summary>
        ''' Set by the constructor from its argument; the property setter still lets it change
        ''' afterwards.
        ''' </summary>
        Private idValue As Byte
        Private coupleTimeDeviceType26Value As Byte
        Private info4Value As Byte
        Private info5Value As Byte
        Private info6Value As Byte
        Private info7Value As Byte
        Private info8Value As Byte
        Private timeZonePermanentlyCloseValue As Byte
        Private timeZoneOfficeFeatureValue As Byte
        Private timeSecondTransponderShownValue As Byte
        Private antiPassBackTimeValue As Byte
        Private antiPassBackResetTimeValue As Byte
        Private SpecialFunctionValue As Byte
        Private OvrWriteTZ0Value As Byte

#End Region

#Region " Properties "

        ''' <summary>
        ''' Stored as a raw byte like the other settings; the constructor starts it at 0.
        ''' </summary>
        Public Property SpecialFunction() As Byte
            Get
                Return SpecialFunctionValue
            End Get
            Set(ByVal value As Byte)
                SpecialFunctionValue = value
            End Set
        End Property

        Public Property OvrWriteTZ0() As Byte
            Get
                Return OvrWriteTZ0Value
            End Get
            Set(ByVal value As Byte)
                OvrWriteTZ0Value = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or set the Depassivation status.
        ''' </summary>
        Public Property Depassivation() As Byte
            Get
                Return depassivationValue
            End Get
            Set(ByVal value As Byte)
                depassivationValue = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the Firmware version.
        ''' </summary>
        Public Property FirmwareVersion() As Byte
            Get
                Return firmwareVersionValue
            End Get
            Set(ByVal value As Byte)
                firmwareVersionValue = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the ID.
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
        ''' Unlike most settings, this one starts at 5, which the constructor writes straight into
        ''' the field.
        ''' </summary>
        Public Property CoupleTimeDeviceType26() As Byte
            Get
                Return coupleTimeDeviceType26Value
            End Get
            Set(ByVal value As Byte)
                coupleTimeDeviceType26Value = value
            End Set
        End Property


        Public Property Info4() As Byte
            Get
                Return info4Value
            End Get
            Set(ByVal value As Byte)
                info4Value = value
            End Set
        End Property


        Public Property Info5() As Byte
            Get
                Return info5Value
            End Get
            Set(ByVal value As Byte)
                info5Value = value
            End Set
        End Property


        Public Property Info6() As Byte
            Get
                Return info6Value
            End Get
            Set(ByVal value As Byte)
                info6Value = value
            End Set
        End Property


        Public Property Info7() As Byte
            Get
                Return info7Value
            End Get
            Set(ByVal value As Byte)
                info7Value = value
            End Set
        End Property


        Public Property Info8() As Byte
            Get
                Return info8Value
            End Get
            Set(ByVal value As Byte)
                info8Value = value
            End Set
        End Property


        Public Property TimeZonePermanentlyClose() As Byte
            Get
                Return timeZonePermanentlyCloseValue
            End Get
            Set(ByVal value As Byte)
                timeZonePermanentlyCloseValue = value
            End Set
        End Property


        Public Property TimeZoneOfficeFeature() As Byte
            Get
                Return timeZoneOfficeFeatureValue
            End Get
            Set(ByVal value As Byte)
                timeZoneOfficeFeatureValue = value
            End Set
        End Property


        ''' <summary>
        ''' Not assigned in the constructor, so it starts at the Byte default of 0.
        ''' </summary>
        Public Property TimeSecondTransponderShown() As Byte
            Get
                Return timeSecondTransponderShownValue
            End Get
            Set(ByVal value As Byte)
                timeSecondTransponderShownValue = value
            End Set
        End Property


        ''' <summary>
        ''' Also not assigned in the constructor, so it starts at 0.
        ''' </summary>
        Public Property AntiPassBackTime() As Byte
            Get
                Return antiPassBackTimeValue
            End Get
            Set(ByVal value As Byte)
                antiPassBackTimeValue = value
            End Set
        End Property


        Public Property AntiPassBackResetTime() As Byte
            Get
                Return antiPassBackResetTimeValue
            End Get
            Set(ByVal value As Byte)
                antiPassBackResetTimeValue = value
            End Set
        End Property

#End Region

#Region " Liefetime "

        ''' <summary>
        ''' Applies defaults one by one; most are 0, which a new Byte field already holds, so those
        ''' lines only make the starting values explicit.
        ''' </summary>
        Public Sub New(ByVal id As Byte)
            Me.ID = id
            FirmwareVersion = 0
            Depassivation = 0
            TimeZoneOfficeFeature = 0
            Info4 = 0
            Info5 = 0
            Info6 = 0
            Info7 = 0
            Info8 = 0
            ' Writing the field directly has the same effect as the property here, because the
            ' setter only stores the value.
            timeZonePermanentlyCloseValue = 0
            ' Gives a new object a coupling-time value of 5 instead of 0.
            coupleTimeDeviceType26Value = 5
            SpecialFunction = 0
            OvrWriteTZ0 = 0
            AntiPassBackResetTime = 1
            ' This direct field write comes after the property call above and targets the same
            ' field, so a new object ends up with an anti-passback reset time of 8, not 1.
            antiPassBackResetTimeValue = 8
        End Sub

#End Region

    End Class

End Namespace
