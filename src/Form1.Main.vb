Partial Public Class Form1

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Timer1_Tick polls the ENIGMA only while connected.
        Timer1.Start()
        DataTypeChange()
        ' Read and Open fill adjtabledata before a table exists, so it is there from the start.
        NewDataInitialize()
        ' The list is created at load, so mapfile_open and mapfile_save can add files to it.
        mruList = New BrariLio.MRUMenu(RecentFilesToolStripMenuItem, "Software\PrivaVia\RecentFiles")
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' The question is asked only for an open table with unsaved edits.
        If (adjtableform IsNot Nothing) And adjtableSaveFlag = False Then
            If MessageBox.Show(My.Resources.nosaveopen_message, My.Resources.messagebox_warning, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                ' Cancel keeps the application open.
                e.Cancel = True
            Else
                ' Marking the table saved stops it from asking again while the form closes it.
                adjtableSaveFlag = True
            End If
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AboutEnigmaDataEditerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutEnigmaDataEditerToolStripMenuItem.Click
        MessageBox.Show(Me.ProductName & " " & Me.ProductVersion, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
