' A stand-in for the outside BrariLio library: only what Form1 calls.
''' <summary>
''' Recent files under a menu item, most recent first, kept in HKCU\registryKey ("Files").
''' </summary>
Public Class MRUMenu
    Public Event FileSelected(ByVal path As String)
    Private ReadOnly item As System.Windows.Forms.ToolStripMenuItem
    Private ReadOnly key As String
    Private ReadOnly files As New System.Collections.Generic.List(Of String)

    Public Sub New(ByVal recentFilesItem As System.Windows.Forms.ToolStripMenuItem, ByVal registryKey As String)
        item = recentFilesItem
        key = registryKey
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key)
            If k IsNot Nothing Then files.AddRange(CType(k.GetValue("Files", New String() {}), String()))
        End Using
        Fill()
    End Sub

    Public Sub AddFile(ByVal path As String)
        files.Remove(path)
        files.Insert(0, path)
        If files.Count > 8 Then files.RemoveAt(8)
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key)
            k.SetValue("Files", files.ToArray(), Microsoft.Win32.RegistryValueKind.MultiString)
        End Using
        Fill()
    End Sub

    Private Sub Fill()
        item.DropDownItems.Clear()
        For i As Integer = 0 To files.Count - 1
            Dim path As String = files(i)
            item.DropDownItems.Add((i + 1) & " " & path, Nothing, Sub() RaiseEvent FileSelected(path))
        Next
        item.Enabled = files.Count > 0
    End Sub
End Class
