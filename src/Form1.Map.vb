'PLACEHOLDER: replaced by the real code.
Partial Public Class Form1
    Public Sub NewDataInitialize()
    End Sub
    Private Sub NewNToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Public Sub adjtable_open()
    End Sub
    Public Sub adjtable_close()
    End Sub
    Public Sub adjform_init()
    End Sub
    Public Sub adjgraph_open()
    End Sub
    Public Sub adjtable_refresh()
    End Sub
    Public Sub adjtable_items(ByVal enabled As Boolean)
    End Sub
End Class
