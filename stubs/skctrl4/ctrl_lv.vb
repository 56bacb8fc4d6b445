' Replacement for the list view control ctrl_lv of the maker's library skctrl4, which can't be had:
' a ListView with the designer properties and the members the program calls, nothing more.
Public Class ctrl_lv
    Inherits ListView

    ' Designer settings, kept as set.
    Public Property AllowDrag As Boolean
    Public Property AutoFocus As Boolean
    Public Property BackColorDefault As Color
    Public Property DisableBackColorAutoSet As Boolean
    Public Property DisplayFind As Boolean
    Public Property EditBackColor As Color
    Public Property lKey As Object
    Public Property SortKey As Integer = -1
    Public Property ToolTipText As String = ""

    Private ReadOnly grid As New SubItemGrid(Me)

    Public Property Icons As ImageList
        Get
            Return LargeImageList
        End Get
        Set(ByVal value As ImageList)
            LargeImageList = value
        End Set
    End Property

    Public Property SmallIcons As ImageList
        Get
            Return SmallImageList
        End Get
        Set(ByVal value As ImageList)
            SmallImageList = value
        End Set
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public ReadOnly Property ListItems As ListViewItemCollection
        Get
            Return Items
        End Get
    End Property

    ''' <summary>The first selected row, or Nothing.</summary>
    Public ReadOnly Property SelectedItem As ListViewItem
        Get
            If SelectedItems.Count = 0 Then Return Nothing
            Return SelectedItems(0)
        End Get
    End Property

    ''' <summary>How many rows fit in the visible area (0 while the list is empty).</summary>
    Public ReadOnly Property PageCount As Integer
        Get
            If Items.Count = 0 Then Return 0
            Dim top As Integer = If(TopItem Is Nothing, 0, TopItem.Bounds.Top)
            Return Math.Max(1, (ClientSize.Height - top) \ Math.Max(1, Items(0).Bounds.Height))
        End Get
    End Property

    Public Sub UnselectAll()
        SelectedItems.Clear()
    End Sub

    ''' <summary>Column col takes the width the other columns leave, but never less than minWidth.</summary>
    Public Sub FitColumnWidth0(ByVal col As Integer, ByVal minWidth As Integer)
        If col < 0 OrElse col >= Columns.Count Then Exit Sub
        Dim rest As Integer = ClientSize.Width
        For Each c As ColumnHeader In Columns
            If c.Index <> col Then rest -= c.Width
        Next
        Columns(col).Width = Math.Max(minWidth, rest)
    End Sub

    ''' <summary>Text of column col in row row; xSubItems(row, col) = text does the same.</summary>
    Public Sub set_xSubItems(ByVal row As Integer, ByVal col As Integer, ByVal value As String)
        grid(row, col) = value
    End Sub

    Public ReadOnly Property xSubItems As SubItemGrid
        Get
            Return grid
        End Get
    End Property

    ''' <summary>The rows' texts by row and column; column 0 is the row's own text.</summary>
    Public Class SubItemGrid
        Private ReadOnly lv As ListView

        Friend Sub New(ByVal owner As ListView)
            lv = owner
        End Sub

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As String
            Get
                Dim it As ListViewItem = lv.Items(row)
                If col >= it.SubItems.Count Then Return ""
                Return it.SubItems(col).Text
            End Get
            Set(ByVal value As String)
                Dim it As ListViewItem = lv.Items(row)
                Do While it.SubItems.Count <= col
                    it.SubItems.Add("")
                Loop
                it.SubItems(col).Text = value
            End Set
        End Property
    End Class
End Class
