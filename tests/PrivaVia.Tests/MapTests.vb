''' <summary>
''' Drives the adjustment map window. A new map opens a 29 by 21 zeroed grid with its graph, typed
''' values are rounded and clamped, and switching to ignition or dropping edits asks first. The
''' graph and the layout can both be restored. Type edits through the grid itself so the program's
''' cell checks run, and NewMap waits for the graph form, which appears after the table.
''' </summary>
Public Class MapTests

    Private Shared ReadOnly Property Grid As DataGridView
        Get
            ' Throws while no map table is open, so use it only after NewMap.
            Return Main.adjtableform.DataGridViewUserControl1
        End Get
    End Property

    ''' <summary>Types text into a cell and ends the edit, as a user does.</summary>
    Private Shared Function Type(ByVal col As Integer, ByVal row As Integer, ByVal text As String) As String
        Grid.Focus()
        ' CurrentCell decides which cell BeginEdit opens, and BeginEdit creates the EditingControl
        ' written to next. EndEdit commits the text through the program's checks, and the
        ' displayed FormattedValue is returned.
        Grid.CurrentCell = Grid(col, row)
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = text
        Grid.EndEdit()
        Return Grid(col, row).FormattedValue
    End Function

    Private Shared Sub NewMap()
        Main.NewNToolStripMenuItem.PerformClick()
        Pump(2000, Function() Main.adjgraphform IsNot Nothing AndAlso Main.adjgraphform.Visible)
    End Sub

    <Fact>
    Public Sub NewOpensZeroedTableAndGraph()
        Run(Sub()
                NewMap()
                Assert.Equal(29, Grid.ColumnCount)
                Assert.Equal(21, Grid.RowCount)
                Assert.Equal("15000", Grid.Columns(28).HeaderText)
                Assert.Equal("100%", Grid.Rows(0).HeaderCell.Value)
                ' Index k covers all 609 cells, with column k Mod 29 and row k \ 29, so k = 30 is
                ' column 1, row 1.
                Assert.True(Enumerable.Range(0, 29 * 21).All(Function(k) CSng(Grid(k Mod 29, k \ 29).Value) = 0))
                Assert.True(Main.adjgraphform.Visible)
                Assert.True(Main.GraphToolStripButton.Checked)
                Assert.Equal("newmap.map", Main.FilenameToolStripStatusLabel.Text)
                Assert.False(Main.SaveToolStripButton.Enabled)
                Assert.True(Main.WriteToolStripButton.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditRoundsClampsAndMarksUnsaved()
        Run(Sub()
                NewMap()
                ' 12.3 becomes 12.5 in both the grid and the data, and 500 and -500 clamp to 100.0
                ' and -100.0. "abc" is refused with one message and leaves the earlier 100.0.
                Assert.Equal("12.5", Type(3, 4, "12.3"))
                Assert.Equal(12.5F, Main.adjtabledata(3, 4))
                Assert.False(Main.adjtableSaveFlag)
                Assert.Equal("100.0", Type(5, 6, "500"))
                Assert.Equal("-100.0", Type(5, 7, "-500"))
                Assert.Equal("100.0", Type(5, 6, "abc"))
                Assert.Equal("The value is not a number.", Messages.Single())
                Assert.Equal(100.0F, Main.adjtabledata(5, 6))
                Assert.False(Main.SaveToolStripButton.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub IgnitionSwitchAsksFirst()
        Run(Sub()
                NewMap()
                Type(0, 0, "10")
                ' The unsaved edit makes the switch ask first. The poller closes that box
                ' unanswered, so the type stays 0 and the edit is kept.
                Main.IgnitionToolStripButton.PerformClick()
                Assert.Equal(1, Messages.Count)
                Assert.Equal(0, Main.datatype)
                Assert.Equal(10.0F, Main.adjtabledata(0, 0))
                Reply("OK")
                Main.IgnitionToolStripButton.PerformClick()
                Pump(2000, Function() Main.adjgraphform IsNot Nothing)
                Assert.Equal(2, Main.datatype)
                Assert.True(Main.IgnitionMAPToolStripMenuItem.Checked)
                Assert.Equal(0.0F, Main.adjtabledata(0, 0))
                ' Ignition values round to one decimal, so 12.34 becomes 12.3, and they clamp at
                ' 90.
                Assert.Equal("12.3", Type(1, 1, "12.34"))
                Assert.Equal("90.0", Type(1, 2, "95"))
            End Sub)
    End Sub

    <Fact>
    Public Sub GraphButtonReopensTheGraph()
        Run(Sub()
                NewMap()
                Main.adjgraphform.Close()
                Assert.Null(Main.adjgraphform)
                Assert.False(Main.GraphToolStripMenuItem.Checked)
                Main.GraphToolStripButton.PerformClick()
                Assert.NotNull(Main.adjgraphform)
                Assert.True(Main.GraphToolStripMenuItem.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub LayoutResetPutsTheTableBack()
        Run(Sub()
                NewMap()
                Dim home = Main.adjtableform.Bounds
                Main.adjtableform.SetBounds(200, 150, 300, 200)
                ' Lets the moved bounds settle before Layout Reset is asked to restore them.
                Pump(100)
                Main.LayoutResetToolStripMenuItem.PerformClick()
                Assert.Equal(home, Main.adjtableform.Bounds)
            End Sub)
    End Sub

    <Fact>
    Public Sub NewAndCloseAskBeforeDroppingEdits()
        Run(Sub()
                Assert.False(Main.GraphToolStripButton.Enabled)
                Assert.False(Main.EditEToolStripMenuItem.Enabled)
                NewMap()
                Type(0, 0, "1")
                Main.NewToolStripButton.PerformClick()
                Main.adjtableform.Close()
                ' New and Close each asked once, and because both boxes were closed unanswered,
                ' both kept the edit.
                Assert.Equal(2, Messages.Count)
                Assert.Equal(1.0F, Main.adjtabledata(0, 0))
                Reply("OK")
                Main.adjtableform.Close()
                Assert.Null(Main.adjtableform)
                Assert.Null(Main.adjgraphform)
                Assert.False(Main.WriteToolStripMenuItem.Enabled)
                Assert.False(Main.GraphToolStripButton.Enabled)
            End Sub)
    End Sub
End Class
