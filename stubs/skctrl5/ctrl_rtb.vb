' Replacement for the rich text box control ctrl_rtb of the maker's library skctrl5, which can't be
' had: a RichTextBox with the two designer properties the program sets.
Public Class ctrl_rtb
    Inherits RichTextBox

    ' Designer settings, kept as set.
    Public Property BackColorDefault As Color
    Public Property EditBackColor As Color
End Class
