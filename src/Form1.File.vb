Partial Public Class Form1

    ''' <summary>
    ''' True when no table is open, the table is marked saved, or the user accepts losing the edits.
    ''' OrElse short-circuits, so the question is only shown for an open, unsaved table.
    ''' </summary>
    Private Function mapfile_discard() As Boolean
        Return adjtableform Is Nothing OrElse adjtableSaveFlag OrElse MessageBox.Show(My.Resources.nosaveopen_message, My.Resources.messagebox_warning, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK
    End Function

    Private Sub mapfile_labels()
        FilenameToolStripStatusLabel.Text = filename
        DateToolStripStatusLabel.Text = savedate
        TitleToolStripStatusLabel.Text = title
        CommentToolStripStatusLabel.Text = comment
        ' Save needs both a table and a path. New and read maps have an empty fullpathname, so for
        ' them only Save As is offered.
        SaveSToolStripMenuItem.Enabled = adjtableform IsNot Nothing AndAlso Not String.IsNullOrEmpty(fullpathname)
        SaveToolStripButton.Enabled = SaveSToolStripMenuItem.Enabled
    End Sub

    Private Sub OpenOToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenOToolStripMenuItem.Click, OpenToolStripButton.Click
        If Not mapfile_discard() Then Exit Sub
        Dim frm As New OpenFileDialog With {.Title = My.Resources.openfileform_title, .Filter = "Map file(*.map)|*.map", .RestoreDirectory = True}
        If frm.ShowDialog() = DialogResult.OK Then mapfile_open(frm.FileName)
    End Sub

    Private Sub mruList_FileSelected(ByVal path As String) Handles mruList.FileSelected
        ' Picking a recent file asks about unsaved edits first, just as Open does.
        If mapfile_discard() Then mapfile_open(path)
    End Sub

    ''' <summary>
    ''' Opens a map file: the 2048-byte bank image that Read gets from the ENIGMA. A file of another
    ''' size, type or with a cell out of range shows mapfile_error and changes nothing.
    ''' </summary>
    Public Sub mapfile_open(ByVal path As String)
        ' t stays -1 unless the file is exactly 2048 bytes and its type field matches an entry. A
        ' read that throws also leaves -1, so every failure reaches the same error message.
        Dim t As Integer = -1
        Try
            Dim b() As Byte = IO.File.ReadAllBytes(path)
            If b.Length = 2048 Then
                ' The image goes into readTemp first because ByteToString and mapimage_cells read
                ' only from there.
                b.CopyTo(readTemp, 0)
                ' With start index 0 and count 3, only the first three DATATYPE_CONST entries are
                ' searched. The NUL trim strips the zero padding that StringToByte writes.
                t = Array.IndexOf(DATATYPE_CONST, ByteToString(1632, 32).Trim(vbNullChar), 0, 3)
            End If
        Catch
        End Try
        ' mapimage_cells returns Nothing for an out-of-range cell, so a bad cell and a bad type
        ' both end in the error below.
        Dim d(,) As Single = If(t < 0, Nothing, mapimage_cells(t))
        If d Is Nothing Then
            MessageBox.Show(My.Resources.mapfile_error, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' datatype and adjtabledata change only after the whole image has passed the checks.
        datatype = t
        DataTypeChange()
        adjtabledata = d
        version = ByteToString(1536, 32).Trim(vbNullChar)
        model = ByteToString(1568, 32).Trim(vbNullChar)
        savedate = ByteToString(1600, 32).Trim(vbNullChar)
        title = ByteToString(1664, 128).Trim(vbNullChar)
        comment = ByteToString(1792, 256).Trim(vbNullChar)
        newdate = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
        filename = IO.Path.GetFileName(path)
        fullpathname = path
        ' mapfile_open assumes its callers have already confirmed the discard; adjtable_reopen
        ' then closes any open table without asking.
        adjtable_reopen()
        mruList.AddFile(path)
    End Sub

    ''' <summary>
    ''' The cells of a bank image in readTemp as Read decodes them (x2, x10 for ignition; fuel adjust
    ''' signed): 32 two-byte cells a row, row 0 = throttle 0%. Nothing when a cell is out of range.
    ''' </summary>
    Public Function mapimage_cells(ByVal type As Integer) As Single(,)
        ' The bounds are inclusive, so the grid is 29 × 21 = 609 cells, which is why k runs from 0
        ' to 608.
        Dim d(28, 20) As Single
        For k As Integer = 0 To 608
            ' Row k \ 29 starts 32 cells apart and column k Mod 29 picks the cell, two bytes each.
            ' For example, k = 30 is row 1, column 1, so it reads bytes 66 and 67.
            Dim a As Integer = ((k \ 29) * 32 + k Mod 29) * 2
            Dim v As Single = readTemp(a) * 256 + readTemp(a + 1)
            ' Only type 0 is signed: 0xFFFF becomes -1 and then -0.5 after scaling.
            If type = 0 AndAlso v >= 32768 Then v -= 65536
            v /= If(type = 2, 10, 2)
            If v > VALUE_MAX(type) Or v < VALUE_MIN(type) Then Return Nothing
            ' File row 0 goes to grid row 20, matching the flip in Read.
            d(k Mod 29, 20 - k \ 29) = v
        Next
        Return d
    End Function

    ''' <summary>
    ''' Codes cells into readTemp as Write does.
    ''' </summary>
    Public Sub mapimage_store(ByVal d(,) As Single, ByVal type As Integer)
        For k As Integer = 0 To 608
            Dim a As Integer = ((k \ 29) * 32 + k Mod 29) * 2
            ' Math.Round defaults to rounding halves to even, so 1.25 × 2 = 2.5 is stored as 2.
            Dim v As Integer = Math.Round(d(k Mod 29, 20 - k \ 29) * If(type = 2, 10, 2))
            ' Negative values become 16-bit two's complement: -0.5 × 2 = -1 becomes 65535
            ' (0xFFFF).
            If v < 0 Then v += 65536
            readTemp(a) = v \ 256
            readTemp(a + 1) = v And 255
        Next
    End Sub

    ''' <summary>
    ''' Codes the header fields into readTemp(1536..2047) as Write does, the rest of it cleared.
    ''' </summary>
    Public Sub mapimage_header(ByVal version As String, ByVal model As String, ByVal savedate As String, ByVal type As Integer, ByVal title As String, ByVal comment As String)
        ' Concatenating with "" turns Nothing into an empty string before it is encoded.
        StringToByte(1536, version & "", 32)
        StringToByte(1568, model & "", 32)
        StringToByte(1600, savedate, 32)
        ' This writes the same string that mapfile_open looks up to recover the type.
        StringToByte(1632, DATATYPE_CONST(type), 32)
        StringToByte(1664, title & "", 128)
        StringToByte(1792, comment & "", 256)
    End Sub

    ''' <summary>
    ''' Writes the map as Write codes it into readTemp, with the header stamped now, to path.
    ''' </summary>
    Private Sub mapfile_save(ByVal path As String)
        ' A single timestamp goes into both the file header and savedate, so the two match.
        Dim now As String = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
        mapimage_store(adjtabledata, datatype)
        mapimage_header(version, model, now, datatype, title, comment)
        Try
            ' Only the first 2048 bytes are written, the size mapfile_open accepts.
            IO.File.WriteAllBytes(path, readTemp.Take(2048).ToArray())
        Catch ex As Exception
            ' On failure savedate, the path and the saved flag stay as they were. Only readTemp
            ' holds the new image.
            MessageBox.Show(ex.Message, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        savedate = now
        fullpathname = path
        filename = IO.Path.GetFileName(path)
        adjtableform.Text = filename
        ' Marking the table saved stops mapfile_discard and the closing check from asking.
        adjtableSaveFlag = True
        mapfile_labels()
        mruList.AddFile(path)
    End Sub

    Private Sub SaveSToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveSToolStripMenuItem.Click, SaveToolStripButton.Click
        ' New and read maps have no path yet, so Save falls through to Save As.
        If String.IsNullOrEmpty(fullpathname) Then
            SaveAsAToolStripMenuItem_Click(sender, e)
        Else
            mapfile_save(fullpathname)
        End If
    End Sub

    Private Sub SaveAsAToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAsAToolStripMenuItem.Click
        Dim frm As New SaveFileDialog With {.Title = My.Resources.savefileform_title, .Filter = "Map file(*.map)|*.map", .FileName = filename, .RestoreDirectory = True}
        If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The extension test ignores case, so "a.MAP" is kept as it is.
        mapfile_save(If(frm.FileName.EndsWith(".map", StringComparison.OrdinalIgnoreCase), frm.FileName, frm.FileName & ".map"))
    End Sub

    Private Sub CloseCToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseCToolStripMenuItem.Click
        If Not mapfile_discard() Then Exit Sub
        ' The discard is already confirmed, so the flag is set before closing to keep the table
        ' from asking again.
        adjtableSaveFlag = True
        adjtable_close()
        filename = ""
        fullpathname = ""
        savedate = ""
        title = ""
        comment = ""
        mapfile_labels()
    End Sub

    Private Sub PropertyPToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PropertyPToolStripMenuItem.Click
        Using frm As New Form7
            If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
            title = frm.TitleTextBox.Text
            comment = frm.CommentTextBox.Text
        End Using
        ' Only an accepted property change marks the map unsaved; Cancel returns before this
        ' point.
        adjtableSaveFlag = False
        mapfile_labels()
    End Sub

End Class
