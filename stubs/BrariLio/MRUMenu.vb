'PLACEHOLDER: replaced by the real code.
Public Class MRUMenu
    Public Event FileSelected(ByVal path As String)
    Public Sub New(ByVal recentFilesItem As System.Windows.Forms.ToolStripMenuItem, ByVal registryKey As String)
    End Sub
    Public Sub AddFile(ByVal path As String)
    End Sub
End Class
