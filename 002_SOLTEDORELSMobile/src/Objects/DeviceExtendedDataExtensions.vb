Namespace Objects

    ''' <summary>
    ''' This object extends the DeviceExtendedData object. The Data of this object will be saved
    ''' in the database but not saved in the device. Therefore the DeviceExtendedData and DeviceExtendedDataExtensions
    ''' can be handled as one object. 
    ''' </summary>
    Public Class DeviceExtendedDataExtensions

#Region "Properties"

        ''' <summary>
        ''' Holds the database ID of the device this record belongs to. Device.Create passes the ID
        ''' of the device it has just saved, giving one record per device.
        ''' </summary>
        Private idValue As Byte
        ''' <summary>
        ''' Gets or set the ID of the device which this ExtendData record points to.
        ''' </summary>
        Public Property ID() As Byte
            Get
                ' Returns the stored byte as it is. No lookup is made, so the value is whatever
                ' was last assigned or passed to the constructor.
                Return idValue
            End Get
            Set(ByVal value As Byte)
                ' Any byte from 0 to 255 is accepted, with no check that a device with this ID
                ' exists. A caller assigning an Integer above 255 fails at the conversion to Byte,
                ' before this setter runs. Under Option Strict On that is a compile error, and
                ' otherwise it is an OverflowException at run time.
                idValue = value
            End Set
        End Property

        ''' <summary>
        ''' Device.Create writes the linked card's DatabaseIndex here, or 255 when no card was
        ''' given. 255 means no card is selected.
        ''' </summary>
        Private multiMasterCardIndexValue As Byte
        ''' <summary>
        ''' Gets or set the MultiMasterCardIndex.
        ''' </summary>
        Public Property MultiMasterCardIndex() As Byte
            Get
                ' The getter does not turn 255 into a "no card" state. Callers must compare the
                ' returned byte against 255 themselves to learn whether a card is linked.
                Return multiMasterCardIndexValue
            End Get
            Set(ByVal value As Byte)
                ' The setter accepts 255 like any other index, so the sentinel and real indexes
                ' share one byte range. A real card can only be told apart from "no card" when its
                ' index is 254 or lower.
                multiMasterCardIndexValue = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 1 in the constructor. The value is not interpreted anywhere in this class.
        ''' </summary>
        Private buzzerActiveValue As Byte
        ''' <summary>
        ''' Typed as Byte rather than Boolean, so any value from 0 to 255 can be stored. Nothing in
        ''' this class maps nonzero values to a meaning, so readers of the property decide how to
        ''' treat them.
        ''' </summary>
        Public Property BuzzerActive() As Byte
            Get
                Return buzzerActiveValue
            End Get
            Set(ByVal value As Byte)
                ' Stored as given, with no restriction to 0 or 1. A value of 2 written here reads
                ' back as 2.
                buzzerActiveValue = value
            End Set
        End Property

        ''' <summary>
        ''' Free03 to Free32 are plain byte slots with no logic. Together with ID,
        ''' MultiMasterCardIndex and BuzzerActive, the record has 33 byte values. The free slots all
        ''' keep 0 unless they are set.
        ''' </summary>
        Private free03Value As Byte
        ''' <summary>
        ''' Like every Free property that follows, the getter and setter only copy the backing
        ''' field. Reading back always yields the last value written, or 0 if none was.
        ''' </summary>
        Public Property Free03() As Byte
            Get
                Return free03Value
            End Get
            Set(ByVal value As Byte)
                ' Free03 is the first free slot, and the numbering runs without gaps up to Free32.
                ' That gives 30 free slots, which with ID, MultiMasterCardIndex and BuzzerActive
                ' makes the 33 byte values counted above.
                free03Value = value
            End Set
        End Property

        ''' <summary>
        ''' This field, and each free field after it, starts at Byte's default of 0, because the
        ''' constructor assigns none of the free slots.
        ''' </summary>
        Private free04Value As Byte
        Public Property Free04() As Byte
            Get
                Return free04Value
            End Get
            Set(ByVal value As Byte)
                free04Value = value
            End Set
        End Property

        Private free05Value As Byte
        Public Property Free05() As Byte
            Get
                Return free05Value
            End Get
            Set(ByVal value As Byte)
                free05Value = value
            End Set
        End Property

        Private free06Value As Byte
        Public Property Free06() As Byte
            Get
                Return free06Value
            End Get
            Set(ByVal value As Byte)
                free06Value = value
            End Set
        End Property

        Private free07Value As Byte
        Public Property Free07() As Byte
            Get
                Return free07Value
            End Get
            Set(ByVal value As Byte)
                free07Value = value
            End Set
        End Property

        Private free08Value As Byte
        Public Property Free08() As Byte
            Get
                Return free08Value
            End Get
            Set(ByVal value As Byte)
                ' Free08 follows the same pass-through pattern. There is no range check, so all
                ' 256 byte values round-trip unchanged.
                free08Value = value
            End Set
        End Property

        Private free09Value As Byte
        Public Property Free09() As Byte
            Get
                Return free09Value
            End Get
            Set(ByVal value As Byte)
                free09Value = value
            End Set
        End Property

        Private free10Value As Byte
        Public Property Free10() As Byte
            Get
                Return free10Value
            End Get
            Set(ByVal value As Byte)
                free10Value = value
            End Set
        End Property

        Private free11Value As Byte
        Public Property Free11() As Byte
            Get
                Return free11Value
            End Get
            Set(ByVal value As Byte)
                free11Value = value
            End Set
        End Property

        Private free12Value As Byte
        Public Property Free12() As Byte
            Get
                Return free12Value
            End Get
            Set(ByVal value As Byte)
                free12Value = value
            End Set
        End Property


        ''' <summary>
        ''' Free13 onward repeats the same shape. The blank lines between groups of slots carry no
        ''' meaning for the code; they only separate the declarations visually.
        ''' </summary>
        Private free13Value As Byte
        Public Property Free13() As Byte
            Get
                Return free13Value
            End Get
            Set(ByVal value As Byte)
                free13Value = value
            End Set
        End Property

        Private free14Value As Byte
        Public Property Free14() As Byte
            Get
                Return free14Value
            End Get
            Set(ByVal value As Byte)
                free14Value = value
            End Set
        End Property

        Private free15Value As Byte
        Public Property Free15() As Byte
            Get
                Return free15Value
            End Get
            Set(ByVal value As Byte)
                free15Value = value
            End Set
        End Property

        Private free16Value As Byte
        Public Property Free16() As Byte
            Get
                Return free16Value
            End Get
            Set(ByVal value As Byte)
                free16Value = value
            End Set
        End Property

        Private free17Value As Byte
        Public Property Free17() As Byte
            Get
                Return free17Value
            End Get
            Set(ByVal value As Byte)
                ' Setting one free slot never touches another. The slots are independent and can
                ' be written in any order without affecting each other or the three named values.
                free17Value = value
            End Set
        End Property

        Private free18Value As Byte
        Public Property Free18() As Byte
            Get
                Return free18Value
            End Get
            Set(ByVal value As Byte)
                free18Value = value
            End Set
        End Property

        Private free19Value As Byte
        Public Property Free19() As Byte
            Get
                Return free19Value
            End Get
            Set(ByVal value As Byte)
                free19Value = value
            End Set
        End Property

        Private free20Value As Byte
        Public Property Free20() As Byte
            Get
                Return free20Value
            End Get
            Set(ByVal value As Byte)
                free20Value = value
            End Set
        End Property


        ''' <summary>
        ''' Free21 to Free30 are further independent bytes with the same default of 0 and the same
        ''' lack of validation as the earlier slots.
        ''' </summary>
        Private free21Value As Byte
        Public Property Free21() As Byte
            Get
                Return free21Value
            End Get
            Set(ByVal value As Byte)
                free21Value = value
            End Set
        End Property

        Private free22Value As Byte
        Public Property Free22() As Byte
            Get
                Return free22Value
            End Get
            Set(ByVal value As Byte)
                free22Value = value
            End Set
        End Property

        Private free23Value As Byte
        Public Property Free23() As Byte
            Get
                Return free23Value
            End Get
            Set(ByVal value As Byte)
                free23Value = value
            End Set
        End Property

        Private free24Value As Byte
        Public Property Free24() As Byte
            Get
                Return free24Value
            End Get
            Set(ByVal value As Byte)
                free24Value = value
            End Set
        End Property

        Private free25Value As Byte
        Public Property Free25() As Byte
            Get
                Return free25Value
            End Get
            Set(ByVal value As Byte)
                free25Value = value
            End Set
        End Property

        Private free26Value As Byte
        Public Property Free26() As Byte
            Get
                Return free26Value
            End Get
            Set(ByVal value As Byte)
                ' As with the other slots, nothing here records whether a value was ever set. A
                ' slot holding 0 looks the same whether it was written with 0 or left at its
                ' default.
                free26Value = value
            End Set
        End Property

        Private free27Value As Byte
        Public Property Free27() As Byte
            Get
                Return free27Value
            End Get
            Set(ByVal value As Byte)
                free27Value = value
            End Set
        End Property

        Private free28Value As Byte
        Public Property Free28() As Byte
            Get
                Return free28Value
            End Get
            Set(ByVal value As Byte)
                free28Value = value
            End Set
        End Property

        Private free29Value As Byte
        Public Property Free29() As Byte
            Get
                Return free29Value
            End Get
            Set(ByVal value As Byte)
                free29Value = value
            End Set
        End Property

        Private free30Value As Byte
        Public Property Free30() As Byte
            Get
                Return free30Value
            End Get
            Set(ByVal value As Byte)
                free30Value = value
            End Set
        End Property


        ''' <summary>
        ''' Free31 and Free32 close the sequence. No property exists beyond Free32, so the record
        ''' holds exactly 30 free bytes.
        ''' </summary>
        Private free31Value As Byte
        Public Property Free31() As Byte
            Get
                Return free31Value
            End Get
            Set(ByVal value As Byte)
                free31Value = value
            End Set
        End Property

        Private free32Value As Byte
        Public Property Free32() As Byte
            Get
                Return free32Value
            End Get
            Set(ByVal value As Byte)
                ' The last setter in the class. Once the constructor has run, every value can be
                ' overwritten at any time, because no property is read-only.
                free32Value = value
            End Set
        End Property

#End Region

#Region " Lifetime "

        ''' <summary>
        ''' Creates a new object.
        ''' </summary>
        Public Sub New(ByVal id As Byte)
            ' MultiMasterCardIndex starts at 0. A record meant to have no card needs 255 set
            ' explicitly, as Device.Create does.
            Me.ID = id
            ' VB names are case-insensitive, so inside this constructor the parameter id hides the
            ' property ID. That is why the assignment above goes through Me. The unqualified names
            ' used here reach the properties only because no parameter shares their names.
            ' Starting at 0 rather than 255 means a record built only by this constructor reports
            ' card index 0, not "no card".
            MultiMasterCardIndex = 0
            ' This is the only constructor, so every instance starts with ID from the argument,
            ' MultiMasterCardIndex at 0, BuzzerActive at 1 and all free slots at 0. Example:
            ' New(5) yields ID 5, index 0, buzzer 1 and 30 zero bytes.
            BuzzerActive = 1
        End Sub

#End Region


    End Class

End Namespace
