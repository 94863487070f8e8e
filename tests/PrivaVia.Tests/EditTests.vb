Public Class EditTests

    Private Shared Function Grid() As DataGridView
        Return Main.adjtableform.DataGridViewUserControl1
    End Function

    ' A new fuel-adjust map with the given cells selected.
    Private Shared Sub NewMap(ParamArray cells() As Point)
        Main.FuelAdjMAPToolStripMenuItem.PerformClick()
        Main.NewNToolStripMenuItem.PerformClick()
        If Main.adjtableform Is Nothing Then
            Main.adjtabledata = New Single(28, 20) {}
            Dim f As New Form2 With {.MdiParent = Main}
            With f.DataGridViewUserControl1
                .AllowUserToAddRows = False
                .ColumnCount = 29
                .RowCount = 21
                .Dock = DockStyle.Fill
            End With
            f.Controls.Add(f.DataGridViewUserControl1)
            f.Show()
            Main.adjtableform = f
            Main.EditEToolStripMenuItem.Enabled = True
            For Each b As ToolStripItem In {Main.CopyToolStripButton, Main.PasteToolStripButton, Main.ValuesetToolStripButton, Main.IncreaseToolStripDropDownButton, Main.DecreaseToolStripDropDownButton, Main.MagnificationsToolStripDropDownButton}
                b.Enabled = True
            Next
        End If
        Pump(100)
        [Select](cells)
    End Sub

    Private Shared Sub [Select](ParamArray cells() As Point)
        Grid().ClearSelection()
        For Each p In cells
            Grid()(p.X, p.Y).Selected = True
        Next
    End Sub

    Private Shared Function Values(ParamArray cells() As Point) As Single()
        Return cells.Select(Function(p) Main.adjtabledata(p.X, p.Y)).ToArray()
    End Function

    Private Shared ReadOnly Three() As Point = {New Point(2, 3), New Point(3, 3), New Point(4, 5)}

    <Fact>
    Public Sub IncreaseMultiplyDecreaseUndoRedo()
        Run(Sub()
                NewMap(Three)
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
    Public Sub CopyPasteBlock()
        Run(Sub()
                NewMap()
                Dim block = {New Point(1, 1), New Point(2, 1), New Point(1, 2), New Point(2, 2)}
                For k = 0 To 3
                    [Select](block(k))
                    Main.ValueSetToolStripComboBox.Text = (k + 1).ToString()
                    Main.ValuesetToolStripButton.PerformClick()
                Next
                [Select](block)
                Main.CopyToolStripButton.PerformClick()
                Console.WriteLine("clip=[" & Clipboard.GetText() & "]")
                [Select](New Point(10, 12))
                Main.PastePToolStripMenuItem.PerformClick()
                Assert.Equal({1.0F, 2.0F, 3.0F, 4.0F}, Values(New Point(10, 12), New Point(11, 12), New Point(10, 13), New Point(11, 13)))
                [Select](New Point(28, 20))
                Main.PasteToolStripButton.PerformClick()
                Assert.Equal(1.0F, Main.adjtabledata(28, 20))
            End Sub)
    End Sub
End Class
