''' <summary>
''' Covers the accel pump map, which is a Form9 table window paired with a menu form. The tests open
''' and close both from one button, check the editing rules, write to and read from the peer, and
''' save and open files. Table looks up the open Form9 among the main window's MDI children. Tests
''' that need the peer start it before Run and stop it afterwards.
''' </summary>
Public Class PumpTests
    Private ReadOnly Property Table As PrivaVia.Form9
        Get
            ' SingleOrDefault returns Nothing once the table is closed and throws if two are open.
            Return Main.MdiChildren.OfType(Of PrivaVia.Form9).SingleOrDefault()
        End Get
    End Property

    Private Sub Edit(ByVal i As Integer, ByVal r As Integer, ByVal text As String)
        Dim g = Table.DataGridView1
        g.CurrentCell = g(i, r)
        g.BeginEdit(True)
        g.EditingControl.Text = text
        g.EndEdit()
    End Sub

    <Fact>
    Public Sub ButtonOpensTableAndMenuAndClosesBoth()
        Run(Sub()
                Main.AccelPumpToolStripButton.PerformClick()
                Assert.NotNull(Table)
                Assert.True(Main.accelpumpmenuform.Visible)
                Assert.True(Main.AccelPumpToolStripMenuItem.Checked And Main.AccelPumpToolStripButton.Checked)
                Assert.Equal("1000", Table.DataGridView1.Columns(0).HeaderText)
                Assert.Equal("100%", Table.DataGridView1.Rows(0).HeaderCell.Value)
                Main.AccelPumpToolStripButton.PerformClick()
                Pump(200)
                Assert.Null(Table)
                Assert.Null(Main.accelpumpmenuform)
                Assert.False(Main.AccelPumpToolStripMenuItem.Checked Or Main.AccelPumpToolStripButton.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditRoundsClampsAndRejectsText()
        Run(Sub()
                Main.AccelPumpToolStripButton.PerformClick()
                ' 12.3 rounds to 12.5, 2000 clamps to 1000, and "abc" is refused with one message,
                ' leaving its cell at 0.
                Edit(3, 2, "12.3")
                Edit(4, 2, "2000")
                Edit(5, 2, "abc")
                Assert.Equal(12.5F, Table.DataGridView1(3, 2).Value)
                Assert.Equal(1000.0F, Main.accelpumpdata(4, 2))
                Assert.Equal(0.0F, Main.accelpumpdata(5, 2))
                Assert.Equal(PrivaVia.My.Resources.not_number_message, Messages.Single())
                Assert.False(Main.accelpumpSaveFlag)
                ' This New asks about the unsaved edits. Closed unanswered, it keeps 12.5, while
                ' the OK queued below lets the next New clear the table.
                Click(Main.accelpumpmenuform, "New")
                Assert.Equal(12.5F, Main.accelpumpdata(3, 2))
                Reply("OK")
                Click(Main.accelpumpmenuform, "New")
                Assert.Equal(0.0F, Table.DataGridView1(3, 2).Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub WriteThenReadGivesTheSameMap()
        Enigma.Start()
        Run(Sub()
                Connect()
                Main.AccelPumpToolStripButton.PerformClick()
                Edit(0, 0, "250.5")
                Edit(28, 20, "999")
                Click(Main.accelpumpmenuform, "Write")
                Assert.Equal(PrivaVia.My.Resources.data_write_complete, Messages.Last())
                ' Closing and reopening the window, then New with OK, zeroes the table, so the
                ' values read back must come from the peer. Cell (1, 0) confirms that an untouched
                ' cell stays 0.
                Main.AccelPumpToolStripButton.PerformClick()
                Main.AccelPumpToolStripButton.PerformClick()
                Reply("OK")
                Click(Main.accelpumpmenuform, "New")
                Click(Main.accelpumpmenuform, "Read")
                Assert.Equal(250.5F, Table.DataGridView1(0, 0).Value)
                Assert.Equal(999.0F, Table.DataGridView1(28, 20).Value)
                Assert.Equal(0.0F, Table.DataGridView1(1, 0).Value)
            End Sub)
        Enigma.Stop()
    End Sub

    <Fact>
    Public Sub SwitchAndIntervalWriteThenRead()
        Enigma.Start()
        Run(Sub()
                Main.AccelPumpToolStripButton.PerformClick()
                Dim menu = Main.accelpumpmenuform
                menu.SwitchCheckBox.Checked = True
                menu.BetweenNumericUpDown.Value = 0.5D
                ' Not connected yet, so Write opens the connect dialog first, and this handler
                ' connects it to the peer.
                OnModal(Sub(f)
                            Find(Of ComboBox)(f).Text = Enigma.Port
                            Click(f, "Connect")
                        End Sub)
                Click(menu, "Write")
                Assert.True(Main.ConnectToolStripMenuItem.Checked)
                menu.SwitchCheckBox.Checked = False
                menu.BetweenNumericUpDown.Value = 2D
                ' Read must bring back the written switch state and 0.5 interval, replacing the
                ' values changed just above.
                Click(menu, "Read")
                Assert.True(menu.SwitchCheckBox.Checked)
                Assert.Equal(0.5D, menu.BetweenNumericUpDown.Value)
            End Sub)
        Enigma.Stop()
    End Sub

    <Fact>
    Public Sub SaveAndOpenKeepMapAndTitle()
        ' A unique name keeps a run from meeting an old file. The save adds ".map", which the open
        ' path and the cleanup both repeat.
        Dim name = "pumptest" & Guid.NewGuid().ToString("N")
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), name)
        Run(Sub()
                Main.AccelPumpToolStripButton.PerformClick()
                Edit(7, 9, "33")
                Main.accelpumpmenuform.TitleTextBox.Text = "Track day"
                FileDialog(path, "Save")
                Click(Main.accelpumpmenuform, "Save As")
                Assert.True(Main.accelpumpSaveFlag)
                Assert.Equal(name & ".map - Accel pump map", Table.Text)
                Click(Main.accelpumpmenuform, "New")
                FileDialog(path & ".map", "Open")
                Click(Main.accelpumpmenuform, "Open")
                Assert.Equal(33.0F, Table.DataGridView1(7, 9).Value)
                Assert.Equal("Track day", Main.accelpumpmenuform.TitleTextBox.Text)
            End Sub)
        IO.File.Delete(path & ".map")
    End Sub

    <Fact>
    Public Sub OpenRejectsAFileThatIsNoPumpMap()
        Dim path = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(path, New Byte(2047) {})
        Run(Sub()
                Main.AccelPumpToolStripButton.PerformClick()
                Edit(1, 1, "10")
                ' The handlers are queued in order: OK answers the question about the unsaved
                ' edit, then the file dialog handler takes the next modal window.
                Reply("OK")
                FileDialog(path, "Open")
                Click(Main.accelpumpmenuform, "Open")
                ' A 2048-byte all-zero file is refused with mapfile_error, and the current map
                ' keeps its 10 at (1, 1).
                Assert.Equal(PrivaVia.My.Resources.mapfile_error, Messages.Last())
                Assert.Equal(10.0F, Main.accelpumpdata(1, 1))
            End Sub)
        IO.File.Delete(path)
    End Sub
End Class
