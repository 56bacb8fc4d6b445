' Replacement for the members of Microsoft.VisualBasic.Compatibility.VB6 that the program calls
' (Format, GetItemData, SetItemData, GetItemString, ListBoxItem): Mono has no run-time copy of it.
Imports System.Collections

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>A list entry that shows a text and keeps a number with it.</summary>
    Public Class ListBoxItem
        Public ItemString As String
        Public ItemData As Integer

        Public Sub New(ByVal text As String, ByVal data As Integer)
            ItemString = text
            ItemData = data
        End Sub

        Public Overrides Function ToString() As String
            Return ItemString
        End Function
    End Class

    Public Module Compat

        ''' <summary>
        ''' A style of "@" only: the text right-aligned in one place per "@" (a longer text stays
        ''' whole). Any other style goes to Strings.Format.
        ''' </summary>
        Public Function Format(ByVal expression As Object, Optional ByVal style As String = "") As String
            Dim s As String = CStr(expression)
            If style = "" OrElse style.Replace("@", "") <> "" Then Return Strings.Format(expression, style)
            If s.Length < style.Length Then s = Space(style.Length - s.Length) & s
            Return s
        End Function

        ''' <summary>The number kept with entry index of a ListBox or ComboBox (0 for a plain entry).</summary>
        Public Function GetItemData(ByVal list As Control, ByVal index As Integer) As Integer
            Dim e As ListBoxItem = TryCast(ItemsOf(list)(index), ListBoxItem)
            If e Is Nothing Then Return 0
            Return e.ItemData
        End Function

        Public Sub SetItemData(ByVal list As Control, ByVal index As Integer, ByVal value As Integer)
            Dim items As IList = ItemsOf(list)
            Dim e As ListBoxItem = TryCast(items(index), ListBoxItem)
            If e Is Nothing Then
                items(index) = New ListBoxItem(CStr(items(index)), value)
            Else
                e.ItemData = value
            End If
        End Sub

        Public Function GetItemString(ByVal list As Control, ByVal index As Integer) As String
            Return ItemsOf(list)(index).ToString()
        End Function

        Private Function ItemsOf(ByVal list As Control) As IList
            If TypeOf list Is ListBox Then Return DirectCast(list, ListBox).Items
            Return DirectCast(list, ComboBox).Items
        End Function
    End Module
End Namespace
