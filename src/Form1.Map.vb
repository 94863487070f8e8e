Partial Public Class Form1

    Public Sub NewDataInitialize()
        ' The zeroed grid is 29 × 21; the undo and redo state is cleared with it.
        adjtabledata = New Single(28, 20) {}
        title = ""
        comment = ""
        model = ""
        savedate = ""
        version = Me.ProductVersion
        newdate = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
        adjUndoHistory = 0
        adjRedoHistory = 0
        ' Erase sets the undo array to Nothing.
        Erase adjtableundo
        InitFlag = True
    End Sub

    Private Sub NewNToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewNToolStripMenuItem.Click, NewToolStripButton.Click
        If Not mapfile_discard() Then Exit Sub
        ' The map-type handlers have already initialised the data for their new type.
        If InitFlag = False Then
            NewDataInitialize()
        End If
        ' The flag lasts for one New only, so the next New reinitialises.
        InitFlag = False

        filename = My.Resources.newmapname
        ' An empty path routes Save to Save As.
        fullpathname = ""
        adjtable_reopen()
    End Sub

    ''' <summary>
    ''' Replaces the open table (its discard already confirmed) by one of adjtabledata, with the
    ''' graph, the default layout and the status labels: the open sequence of Read.
    ''' </summary>
    Public Sub adjtable_reopen()
        If adjtableform IsNot Nothing Then
            adjtableSaveFlag = True
            adjtable_close()
            ' The close has to finish before new table forms open.
            Application.DoEvents()
        End If
        ' The order matters: adjform_init sizes the new table and computes the graph bounds, which
        ' adjgraph_open then applies.
        adjtable_open()
        adjform_init()
        adjgraph_open()
        mapfile_labels()
    End Sub

    Public Sub adjtable_open()
        adjtableform = New Form2
        adjtableform.MdiParent = Me
        adjtableform.Text = filename
        ' A table opened from other data does not undo into the map it replaced.
        adjUndoHistory = 0
        adjRedoHistory = 0
        ' The grid is filled before the form is shown.
        adjtable_refresh()
        adjtableform.Show()
        ' A freshly opened table starts out saved.
        adjtableSaveFlag = True
        adjtable_items(True)
    End Sub

    ''' <summary>
    ''' Closes the table, which may ask about unsaved edits; once it is gone (Form2 calls back here)
    ''' the graph closes too and the items that act on a table are disabled.
    ''' </summary>
    Public Sub adjtable_close()
        ' Only the table is closed here. The graph closes and the items are disabled when this
        ' method is called again after the table is gone.
        If adjtableform IsNot Nothing Then
            adjtableform.Close()
            Return
        End If
        If adjgraphform IsNot Nothing Then
            adjgraphform.Close()
        End If
        adjgraphform = Nothing
        adjtable_items(False)
    End Sub

    Public Sub adjform_init()
        ' A 4-pixel margin; the height leaves out the menu, tool and status strips.
        Dim w As Integer = ClientSize.Width - 4
        Dim h As Integer = ClientSize.Height - MenuStrip1.Height - ToolStrip1.Height - StatusStrip1.Height - 4
        adjtableform_x = 0
        adjtableform_y = 0
        ' Table 70% × 60% at the top left; the graph fills the space below it and the panel and
        ' pump forms fill the right-hand column. For example, w = 1000 and h = 600 give a 700 ×
        ' 360 table, a 700 × 240 graph, a 300 × 240 panel and a 300 × 360 pump form.
        adjtableform_w = w * 0.7
        adjtableform_h = h * 0.6
        adjgraphform_x = 0
        adjgraphform_y = adjtableform_h
        adjgraphform_w = adjtableform_w
        adjgraphform_h = h - adjtableform_h
        panelform_x = adjtableform_w
        panelform_y = 0
        panelform_w = w - adjtableform_w
        panelform_h = h * 0.4
        pumpform_x = panelform_x
        pumpform_y = panelform_h
        pumpform_w = panelform_w
        pumpform_h = h - panelform_h
        pumpmenuform_x = panelform_x
        pumpmenuform_y = panelform_y
        ' Only the table is moved here. The graph gets its bounds in adjgraph_open and the panel
        ' when it opens.
        If adjtableform IsNot Nothing Then
            adjtableform.WindowState = FormWindowState.Normal
            adjtableform.Location = New Point(adjtableform_x, adjtableform_y)
            adjtableform.Size = New Size(adjtableform_w, adjtableform_h)
        End If
    End Sub

    Public Sub adjgraph_open()
        ' An existing graph form is reused and only moved.
        If adjgraphform Is Nothing Then
            adjgraphform = New Form5
            adjgraphform.MdiParent = Me
        End If
        adjgraphform.Location = New Point(adjgraphform_x, adjgraphform_y)
        adjgraphform.Size = New Size(adjgraphform_w, adjgraphform_h)
        adjgraphform.Show()
        GraphToolStripMenuItem.Checked = True
        GraphToolStripButton.Checked = True
    End Sub

    Private Sub GraphToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GraphToolStripMenuItem.Click, GraphToolStripButton.Click
        If adjgraphform Is Nothing Then
            adjgraph_open()
        Else
            adjgraphform.Close()
        End If
    End Sub

    Public Sub adjtable_refresh()
        If adjtableform IsNot Nothing Then
            For r As Integer = 0 To 20
                For i As Integer = 0 To 28
                    ' Grid and data share orientation: column i is rpm and row r is the flipped
                    ' throttle row.
                    adjtableform.DataGridViewUserControl1(i, r).Value = adjtabledata(i, r)
                Next
            Next
        End If
        If adjgraphform IsNot Nothing Then
            ' Invalidate makes the graph repaint from the new data.
            adjgraphform.Invalidate()
        End If
    End Sub

    Public Sub adjtable_items(ByVal enabled As Boolean)
        ' These items act on an open table, so they are switched together.
        For Each item As ToolStripItem In New ToolStripItem() {WriteToolStripMenuItem, WriteToolStripButton, VerifyToolStripMenuItem, VerifyToolStripButton, SaveAsAToolStripMenuItem, CloseCToolStripMenuItem, PropertyPToolStripMenuItem, ExportCSVToolStripMenuItem, EditEToolStripMenuItem, CopyToolStripButton, PasteToolStripButton, ValuesetToolStripButton, IncreaseToolStripDropDownButton, DecreaseToolStripDropDownButton, MagnificationsToolStripDropDownButton, MonitorToolStripButton, GraphToolStripMenuItem, GraphToolStripButton}
            item.Enabled = enabled
        Next
        ' Save items are only disabled here. Enabling them is left to mapfile_labels, which also
        ' requires a path.
        If Not enabled Then
            SaveSToolStripMenuItem.Enabled = False
            SaveToolStripButton.Enabled = False
        End If
    End Sub

End Class
