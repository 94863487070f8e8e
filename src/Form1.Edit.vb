Partial Public Class Form1

    ' adjtableundo(0 .. adjUndoHistory - 1) are the maps before the current one; after an Undo,
    ' adjtableundo(adjUndoHistory) is the current map and the next adjRedoHistory slots the maps to redo.
    Public Sub adjtable_undo_push()
        ' The snapshot goes into the slot at the current undo count before the count grows. Any
        ' redo entries are dropped, so after an Undo a new edit overwrites the slot Undo left for
        ' Redo.
        adjtable_undo_store(adjUndoHistory)
        adjUndoHistory += 1
        adjRedoHistory = 0
    End Sub

    Private Sub adjtable_undo_store(ByVal index As Integer)
        ' When the slot is past the end, the array is grown to index + 11 entries, so later pushes
        ' do not resize it every time. Existing entries are kept.
        If adjtableundo Is Nothing OrElse adjtableundo.Length <= index Then ReDim Preserve adjtableundo(index + 10)
        adjtableundo(index) = adjtabledata.Clone()
    End Sub

    Private Sub UndoUToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoUToolStripMenuItem.Click
        ' Exits without change when no table is open, when the grid refuses to end its edit, or
        ' when there is nothing to undo.
        If adjtableform Is Nothing OrElse Not adjtableform.DataGridViewUserControl1.EndEdit() OrElse adjUndoHistory = 0 Then Exit Sub
        ' The current map is saved first so Redo can return to it. For example, after two edits
        ' the count is 2. Undo stores the current map in slot 2, drops the count to 1 and loads
        ' slot 1.
        adjtable_undo_store(adjUndoHistory)
        adjUndoHistory -= 1
        adjRedoHistory += 1
        adjtabledata = adjtableundo(adjUndoHistory).Clone()
        adjtable_changed()
    End Sub

    Private Sub RedoRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoRToolStripMenuItem.Click
        If adjtableform Is Nothing OrElse Not adjtableform.DataGridViewUserControl1.EndEdit() OrElse adjRedoHistory = 0 Then Exit Sub
        ' Redo loads the next slot up, which Undo filled. In the example above, the count goes
        ' back to 2 and slot 2 is loaded.
        adjUndoHistory += 1
        adjRedoHistory -= 1
        adjtabledata = adjtableundo(adjUndoHistory).Clone()
        adjtable_changed()
    End Sub

    Private Sub adjtable_changed()
        adjtableSaveFlag = False
        ' Save is enabled only when a file path is set. An unnamed map has to go through another
        ' save route.
        SaveSToolStripMenuItem.Enabled = fullpathname <> ""
        SaveToolStripButton.Enabled = SaveSToolStripMenuItem.Enabled
        adjtable_refresh()
    End Sub

    ' The selected cells of the open table as (column, row) points; none while no table is open.
    Private Function adjtable_selected() As List(Of Point)
        Dim cells As New List(Of Point)
        If adjtableform Is Nothing Then Return cells
        ' Ending the edit commits any value still being typed, so the selection reflects the
        ' grid's data.
        adjtableform.DataGridViewUserControl1.EndEdit()
        For Each c As DataGridViewCell In adjtableform.DataGridViewUserControl1.SelectedCells
            ' Header cells have a negative index and are skipped.
            If c.ColumnIndex >= 0 And c.RowIndex >= 0 Then cells.Add(New Point(c.ColumnIndex, c.RowIndex))
        Next
        Return cells
    End Function

    Private Sub adjtable_apply(ByVal f As Func(Of Single, Double))
        Dim cells = adjtable_selected()
        ' With no selection, no undo entry is made. Otherwise one entry covers every cell changed
        ' by this operation.
        If cells.Count = 0 Then Exit Sub
        adjtable_undo_push()
        For Each p In cells
            ' Each result is rounded and clamped by RoundValue for the current datatype. For
            ' example, 10.3 × 1.1 = 11.33 on the fuel adjust map becomes 11.5.
            adjtabledata(p.X, p.Y) = RoundValue(f(adjtabledata(p.X, p.Y)), datatype)
        Next
        adjtable_changed()
    End Sub

    Private Sub CopyCToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyCToolStripMenuItem.Click, CopyToolStripButton.Click
        Dim cells = adjtable_selected()
        If cells.Count = 0 Then Exit Sub
        Dim rows As New List(Of String)
        ' The whole bounding rectangle of the selection is copied, including unselected cells
        ' inside it. Columns are tab-separated and rows are CRLF-separated.
        For j = cells.Min(Function(p) p.Y) To cells.Max(Function(p) p.Y)
            Dim cols As New List(Of String)
            For i = cells.Min(Function(p) p.X) To cells.Max(Function(p) p.X)
                cols.Add(adjtabledata(i, j).ToString())
            Next
            rows.Add(String.Join(vbTab, cols))
        Next
        Clipboard.SetText(String.Join(vbCrLf, rows))
    End Sub

    Private Sub PastePToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PastePToolStripMenuItem.Click, PasteToolStripButton.Click
        Dim cells = adjtable_selected()
        If cells.Count = 0 OrElse Not Clipboard.ContainsText() Then Exit Sub
        Dim x0 = cells.Min(Function(p) p.X), y0 = cells.Min(Function(p) p.Y), v As Double
        ' CRs are removed and trailing LFs trimmed, so a final newline does not add an empty row.
        Dim rows = Clipboard.GetText().Replace(vbCr, "").TrimEnd(vbLf).Split(vbLf)
        adjtable_undo_push()
        ' Pasting starts at the selection's top-left cell and is clipped to the 29 × 21 grid. For
        ' example, with y0 = 19, five rows give Min(5, 2) = 2 rows pasted.
        For j = 0 To Math.Min(rows.Length, 21 - y0) - 1
            Dim cols = rows(j).Split(vbTab)
            For i = 0 To Math.Min(cols.Length, 29 - x0) - 1
                ' Fields that do not parse leave the existing cell unchanged. The undo entry is
                ' pushed even if nothing parses.
                If Double.TryParse(cols(i), v) Then adjtabledata(x0 + i, y0 + j) = RoundValue(v, datatype)
            Next
        Next
        adjtable_changed()
    End Sub

    Private Sub SetValueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetValueToolStripMenuItem.Click, ValuesetToolStripButton.Click
        Dim v As Double
        If Not Double.TryParse(ValueSetToolStripComboBox.Text, v) Then
            MessageBox.Show(My.Resources.not_number_message, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Every selected cell gets the same value, after rounding and clamping.
        adjtable_apply(Function(x) v)
    End Sub

    Private Sub Increase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem23.Click, ToolStripMenuItem24.Click, ToolStripMenuItem25.Click, ToolStripMenuItem26.Click, ToolStripMenuItem27.Click, ToolStripMenuItem28.Click, ToolStripMenuItem29.Click, ToolStripMenuItem30.Click, ToolStripMenuItem7.Click, ToolStripMenuItem8.Click, ToolStripMenuItem9.Click, ToolStripMenuItem10.Click, ToolStripMenuItem11.Click, ToolStripMenuItem12.Click, ToolStripMenuItem13.Click, ToolStripMenuItem14.Click
        ' Val reads the leading number of the clicked item's text. Text with no leading number
        ' gives 0, so the cells only get re-rounded.
        adjtable_apply(Function(x) x + Val(sender.Text))
    End Sub

    Private Sub Decrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem31.Click, ToolStripMenuItem32.Click, ToolStripMenuItem33.Click, ToolStripMenuItem34.Click, ToolStripMenuItem35.Click, ToolStripMenuItem36.Click, ToolStripMenuItem37.Click, ToolStripMenuItem38.Click, ToolStripMenuItem22.Click, ToolStripMenuItem21.Click, ToolStripMenuItem20.Click, ToolStripMenuItem19.Click, ToolStripMenuItem18.Click, ToolStripMenuItem17.Click, ToolStripMenuItem16.Click, ToolStripMenuItem15.Click
        adjtable_apply(Function(x) x - Val(sender.Text))
    End Sub

    Private Sub Multiply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles X05ToolStripMenuItem.Click, X075ToolStripMenuItem.Click, X08ToolStripMenuItem.Click, X09ToolStripMenuItem.Click, X11ToolStripMenuItem.Click, X12ToolStripMenuItem.Click, X15ToolStripMenuItem.Click, X20ToolStripMenuItem.Click, X05ToolStripMenuItem1.Click, X075ToolStripMenuItem1.Click, X08ToolStripMenuItem1.Click, X09ToolStripMenuItem1.Click, X11ToolStripMenuItem1.Click, X12ToolStripMenuItem1.Click, X15ToolStripMenuItem1.Click, X20ToolStripMenuItem1.Click
        ' Mid drops the first character of the item's text, and Val reads the factor that follows
        ' it.
        adjtable_apply(Function(x) x * Val(Mid(sender.Text, 2)))
    End Sub

End Class
