'PLACEHOLDER: replaced by the real code.
Partial Public Class Form1
    Private Sub ConnectToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Public Function CommOpen() As Boolean
        Return False
    End Function
    Public Sub Disconnect()
    End Sub
End Class
