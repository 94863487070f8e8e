''' <summary>
''' UI tests that click the main window's map-editing commands on a fresh fuel-adjust map and check
''' what the grid shows in the selected cells. Every test hands its body to OnNewMap, which selects
''' the given cells first, and reads results through Values. Cells are Points with column X and row
''' Y, since the grid indexer takes the column first. Most assertions follow one click, so the
''' expected numbers trace that single command.
''' </summary>
Public Class EditTests

    ''' <summary>
    ''' These are three cells over two rows, so commands act on a selection that is not a rectangle.
    ''' </summary>
    Private Shared ReadOnly Three() As Point = {New Point(2, 3), New Point(3, 3), New Point(4, 5)}

    ' Runs body on a new fuel-adjust map (File > New) with cells selected. Main is disposed after:
    ' Mono crashes at exit finalizing a window left undisposed whose value combo box holds text.
    Private Shared Sub OnNewMap(ByVal cells() As Point, ByVal body As Action)
        Run(Sub()
                Main.FuelAdjMAPToolStripMenuItem.PerformClick()
                Main.NewNToolStripMenuItem.PerformClick()
                [Select](cells)
                body()
                Main.Dispose()
            End Sub)
    End Sub

    Private Shared Sub [Select](ParamArray cells() As Point)
        ' ClearSelection first makes the given cells the whole selection; passing no points leaves
        ' nothing selected.
        Dim grid = Main.adjtableform.DataGridViewUserControl1
        grid.ClearSelection()
        For Each p In cells
            grid(p.X, p.Y).Selected = True
        Next
    End Sub

    ' What the table shows in the cells.
    Private Shared Function Values(ParamArray cells() As Point) As Single()
        Return cells.Select(Function(p) CSng(Main.adjtableform.DataGridViewUserControl1(p.X, p.Y).Value)).ToArray()
    End Function

    <Fact>
    Public Sub IncreaseMultiplyDecreaseUndoRedo()
        ' From 0, ToolStripMenuItem26 gives 5, times 1.5 gives 7.5, and ToolStripMenuItem15 gives
        ' 7.5 - 100 = -92.5. Three undos return to 0, so each command is one undo step, and one
        ' redo replays only the first.
        OnNewMap(Three, Sub()
                            Main.ToolStripMenuItem26.PerformClick()
                            Assert.Equal({5.0F, 5.0F, 5.0F}, Values(Three))
                            Main.X15ToolStripMenuItem1.PerformClick()
                            Assert.Equal({7.5F, 7.5F, 7.5F}, Values(Three))
                            Main.ToolStripMenuItem15.PerformClick()
                            Assert.Equal({-92.5F, -92.5F, -92.5F}, Values(Three))
                            Assert.False(Main.adjtableSaveFlag)
                            For k = 1 To 3
                                Main.UndoUToolStripMenuItem.PerformClick()
                            Next
                            Assert.Equal({0F, 0F, 0F}, Values(Three))
                            Main.RedoRToolStripMenuItem.PerformClick()
                            Assert.Equal({5.0F, 5.0F, 5.0F}, Values(Three))
                        End Sub)
    End Sub

    <Fact>
    Public Sub CopyPasteBlockClippedToGrid()
        Dim block = {New Point(1, 1), New Point(2, 1), New Point(1, 2), New Point(2, 2)}
        ' Each block cell gets its own value through the value-set button: (1,1)=1, (2,1)=2,
        ' (1,2)=3, (2,2)=4; pasting at (10,12) keeps that layout.
        OnNewMap({}, Sub()
                         For k = 0 To 3
                             [Select](block(k))
                             Main.ValueSetToolStripComboBox.Text = (k + 1).ToString()
                             Main.ValuesetToolStripButton.PerformClick()
                         Next
                         [Select](block)
                         Main.CopyToolStripButton.PerformClick()
                         [Select](New Point(10, 12))
                         Main.PastePToolStripMenuItem.PerformClick()
                         Assert.Equal({1.0F, 2.0F, 3.0F, 4.0F}, Values(New Point(10, 12), New Point(11, 12), New Point(10, 13), New Point(11, 13)))
                         ' The cells are selected in reverse order, yet pasting at (28,20) puts
                         ' the top-left value 1 there. The cell that would land at (29,21) is
                         ' dropped and (27,20) stays 0, so the block is clipped, not shifted.
                         [Select](New Point(11, 13), New Point(10, 12))
                         Main.CopyCToolStripMenuItem.PerformClick()
                         [Select](New Point(28, 20))
                         Main.PasteToolStripButton.PerformClick()
                         Assert.Equal({1.0F, 0F}, Values(New Point(28, 20), New Point(27, 20)))
                     End Sub)
    End Sub

    <Fact>
    Public Sub SetValueRoundsToHalf()
        OnNewMap(Three, Sub()
                            ' 12.3 lands on 12.5, the nearest multiple of 0.5.
                            Main.ValueSetToolStripComboBox.Text = "12.3"
                            Main.SetValueToolStripMenuItem.PerformClick()
                            Assert.Equal({12.5F, 12.5F, 12.5F}, Values(Three))
                        End Sub)
    End Sub

    <Fact>
    Public Sub SetValueNotANumberChangesNothing()
        OnNewMap(Three, Sub()
                            Main.ValueSetToolStripComboBox.Text = "abc"
                            Main.ValuesetToolStripButton.PerformClick()
                            ' There is exactly one message, and the Undo after the rejected set
                            ' must not mark the map as changed.
                            Assert.Equal(PrivaVia.My.Resources.not_number_message, Messages.Single())
                            Assert.Equal({0F, 0F, 0F}, Values(Three))
                            Main.UndoUToolStripMenuItem.PerformClick()
                            Assert.True(Main.adjtableSaveFlag)
                        End Sub)
    End Sub

    <Fact>
    Public Sub ClampsToValueRange()
        OnNewMap(Three, Sub()
                            ' Three steps up and three down would run past the range; the cells
                            ' stop at 100 and -100.
                            Main.ToolStripMenuItem14.PerformClick()
                            Main.X20ToolStripMenuItem.PerformClick()
                            Main.ToolStripMenuItem30.PerformClick()
                            Assert.Equal({100.0F, 100.0F, 100.0F}, Values(Three))
                            Main.ToolStripMenuItem38.PerformClick()
                            Main.ToolStripMenuItem15.PerformClick()
                            Main.ToolStripMenuItem22.PerformClick()
                            Assert.Equal({-100.0F, -100.0F, -100.0F}, Values(Three))
                        End Sub)
    End Sub
End Class
