'PLACEHOLDER: replaced by the real code.
Partial Public Class Form1
    Public Sub adjtable_undo_push()
    End Sub
End Class
