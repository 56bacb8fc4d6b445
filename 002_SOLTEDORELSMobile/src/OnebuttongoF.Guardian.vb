' Extends the form with a check that simply forwards True to GO_FOR_PROTECTOR_OR_GUARDIAN and
' returns its result.
Partial Public Class OnebuttongoF
    Inherits System.Windows.Forms.Form

    Private Function GO_FOR_GUARDIAN() As Boolean
        Return GO_FOR_PROTECTOR_OR_GUARDIAN(True)
    End Function

End Class
