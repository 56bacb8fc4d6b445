' Replacement for the combo box control ctrl_cb of the maker's library skctrl4, which can't be had:
' a ComboBox with the designer properties and the VB6-style list members the program calls.
Public Class ctrl_cb
    Inherits ComboBox

    ' Designer settings, kept as set.
    Public Property AutoFocus As Boolean
    Public Property BackColorDefault As Color
    Public Property EditBackColor As Color
    Public Property ToolTipText As String = ""

    Public Property ListIndex As Integer
        Get
            Return SelectedIndex
        End Get
        Set(ByVal value As Integer)
            SelectedIndex = value
        End Set
    End Property

    Public Sub Clear()
        Items.Clear()
    End Sub

    ''' <summary>Adds text at index (-1 appends) and returns the index it got.</summary>
    Public Function AddItem(ByVal text As String, ByVal index As Integer) As Integer
        If index < 0 OrElse index > Items.Count Then Return Items.Add(New Entry(text))
        Items.Insert(index, New Entry(text))
        Return index
    End Function

    Public Sub set_ItemData(ByVal index As Integer, ByVal value As Integer)
        Dim e As Entry = TryCast(Items(index), Entry)
        If e Is Nothing Then
            e = New Entry(CStr(Items(index)))
            Items(index) = e
        End If
        e.Data = value
    End Sub

    Public Function get_ItemData(ByVal index As Integer) As Integer
        Dim e As Entry = TryCast(Items(index), Entry)
        If e Is Nothing Then Return 0
        Return e.Data
    End Function

    ' A list entry: the text shown and the number kept with it.
    Private Class Entry
        Public ReadOnly Text As String
        Public Data As Integer

        Public Sub New(ByVal t As String)
            Text = t
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class
End Class
