Namespace Objects

    Public Class ToDoElement

        Private deviceValue As Device
        Private toDoElementStateValue As ToDoElementState

        ''' <summary>
        ''' Assigns through the property setters rather than the backing fields, so construction and
        ''' later assignments take the same path.
        ''' </summary>
        Public Sub New(ByVal device As Device, ByVal toDoElementState As ToDoElementState)
            Me.Device = device
            Me.ToDoElementState = toDoElementState
        End Sub

        Public Property Device() As Device
            Get
                Return Me.deviceValue
            End Get
            Set(ByVal Value As Device)
                Me.deviceValue = value
            End Set
        End Property

        Public Property ToDoElementState() As ToDoElementState
            Get
                Return Me.toDoElementStateValue
            End Get
            Set(ByVal Value As ToDoElementState)
                Me.toDoElementStateValue = value
            End Set
        End Property

    End Class

End Namespace
