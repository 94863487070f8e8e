''' <summary>
''' UI tests of saving, reopening, rejecting and exporting map files, all inside one temporary
''' folder. Each test drives Main inside Run and calls FileDialog with a path and button text before
''' the click that opens a file dialog. They check both the window state and the bytes on disk.
''' SavedMapReopensFromRecentFiles uses two Runs: the first writes a.map, the second finds it in the
''' recent-files menu and reopens it.
''' </summary>
Public Class FileTests
    ''' <summary>
    ''' Guid.NewGuid in N format gives a folder name unique to this run, created once for the class.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "privavia-file-" & Guid.NewGuid().ToString("N"))).FullName

    <Fact>
    Public Sub SavedMapReopensFromRecentFiles()
        Dim file = Path.Combine(Dir, "a.map")
        Run(Sub()
                Main.IgnitionMAPToolStripMenuItem.PerformClick()
                Main.adjtabledata(3, 4) = 12.3
                Main.adjtabledata(28, 20) = 90
                ' OnModal is set up before the Property click that shows the dialog; the text
                ' boxes are found by MaxLength, 128 for the title and 256 for the comment.
                OnModal(Sub(f)
                            Find(Of TextBox)(f, Function(t) t.MaxLength = 128).Text = "My title"
                            Find(Of TextBox)(f, Function(t) t.MaxLength = 256).Text = "My comment"
                            Click(f, "OK")
                        End Sub)
                Main.PropertyPToolStripMenuItem.PerformClick()
                Assert.Equal("My title", Main.TitleToolStripStatusLabel.Text)
                Assert.False(Main.adjtableSaveFlag)
                ' The path has no extension, yet the name becomes a.map, so saving adds .map.
                FileDialog(Path.Combine(Dir, "a"), "Save")
                Main.SaveAsAToolStripMenuItem.PerformClick()
                ' The file is 2048 bytes, and 12.3 in cell (3,4) is stored as the byte 123 at
                ' offset 1031.
                Assert.Equal(2048, New FileInfo(file).Length)
                Assert.Equal(123, IO.File.ReadAllBytes(file)(1031))
                Assert.Equal("a.map", Main.FilenameToolStripStatusLabel.Text)
                Assert.Equal("a.map", Main.adjtableform.Text)
                Main.CloseCToolStripMenuItem.PerformClick()
                Assert.Empty(Messages)
                Assert.Null(Main.adjtableform)
                Assert.Equal("", Main.TitleToolStripStatusLabel.Text)
            End Sub)
        Run(Sub()
                Main.FuelAdjMAPToolStripMenuItem.PerformClick()
                ' A recent-file entry is matched by its text ending in the full path. Opening this
                ' ignition file while the fuel-adjust map is current switches datatype to 2 and
                ' checks the ignition item.
                Main.RecentFilesToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text.EndsWith(file)).PerformClick()
                Assert.Equal(2, Main.datatype)
                Assert.True(Main.IgnitionMAPToolStripMenuItem.Checked)
                Assert.Equal(12.3F, Main.adjtabledata(3, 4))
                Assert.Equal(90.0F, Main.adjtabledata(28, 20))
                Assert.Equal(0.0F, Main.adjtabledata(0, 0))
                Assert.Equal("My title", Main.title)
                Assert.Equal("My comment", Main.CommentToolStripStatusLabel.Text)
                Assert.Equal(file, Main.fullpathname)
                Assert.True(Main.SaveSToolStripMenuItem.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveAfterEditWritesWithoutAsking()
        Dim file = Path.Combine(Dir, "b.map")
        Run(Sub()
                Main.NewNToolStripMenuItem.PerformClick()
                ' Save stays disabled until Save As gives the map a path.
                Assert.False(Main.SaveSToolStripMenuItem.Enabled)
                FileDialog(Path.Combine(Dir, "b.map"), "Save")
                Main.SaveAsAToolStripMenuItem.PerformClick()
                Assert.True(Main.SaveToolStripButton.Enabled)
                Dim grid = Main.adjtableform.DataGridViewUserControl1
                grid.CurrentCell = grid(5, 5)
                grid.BeginEdit(True)
                grid.EditingControl.Text = "-20"
                grid.EndEdit()
                Assert.False(Main.adjtableSaveFlag)
                ' Closing with an unsaved edit leaves the form open; by the end exactly one
                ' message has been shown.
                Main.CloseCToolStripMenuItem.PerformClick()
                Assert.NotNull(Main.adjtableform)
                Main.SaveSToolStripMenuItem.PerformClick()
                Assert.True(Main.adjtableSaveFlag)
                Assert.Equal(1, Messages.Count)
                ' Zeroing the cell in memory before mapfile_open proves the -20 came from the
                ' file.
                Main.adjtabledata(5, 5) = 0
                Main.mapfile_open(file)
                Assert.Equal(-20.0F, Main.adjtabledata(5, 5))
            End Sub)
    End Sub

    <Fact>
    Public Sub OpeningAFileThatIsNotAMapSaysSo()
        IO.File.WriteAllBytes(Path.Combine(Dir, "short.map"), New Byte(99) {})
        ' A 100-byte file and a 2048-byte file of zeros are both rejected with mapfile_error, and
        ' the new map stays loaded.
        IO.File.WriteAllBytes(Path.Combine(Dir, "zero.map"), New Byte(2047) {})
        Run(Sub()
                Main.NewNToolStripMenuItem.PerformClick()
                For Each name In {"short.map", "zero.map"}
                    FileDialog(Path.Combine(Dir, name), "Open")
                    Main.OpenToolStripButton.PerformClick()
                Next
                Assert.Equal({PrivaVia.My.Resources.mapfile_error, PrivaVia.My.Resources.mapfile_error}, Messages)
                Assert.Equal("newmap.map", Main.adjtableform.Text)
                Assert.Equal("newmap.map", Main.FilenameToolStripStatusLabel.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportCsvWrites21RowsOf32Values()
        Run(Sub()
                Main.NewNToolStripMenuItem.PerformClick()
                Main.adjtabledata(0, 0) = 7.5
                Main.adjtable_refresh()
                FileDialog(Path.Combine(Dir, "fa.map"), "Save")
                Main.SaveAsAToolStripMenuItem.PerformClick()
                For Each name In {"f.csv", "e.csv"}
                    FileDialog(Path.Combine(Dir, name), "Save")
                    Main.ExportCSVToolStripMenuItem.PerformClick()
                Next
                ' Exporting does not rename the map: filename is still fa.map after two exports.
                Assert.Equal("fa.map", Main.filename)
                Assert.True(IO.File.Exists(Path.Combine(Dir, "f.csv")))
                Dim rows = IO.File.ReadAllLines(Path.Combine(Dir, "e.csv"))
                Assert.Equal(21, rows.Length)
                ' Each of the 21 lines holds 32 non-empty fields once tab and braces are trimmed.
                ' The first field is 0 on the first line and 15 on the last, although cell (0,0)
                ' holds 7.5.
                Assert.All(rows, Sub(r) Assert.Equal(32, r.Split(","c).Count(Function(v) v.Trim(vbTab, "{"c, "}"c) <> "")))
                Assert.StartsWith(vbTab & "{0,", rows(0))
                Assert.StartsWith(vbTab & "{15,", rows(20))
            End Sub)
    End Sub
End Class
