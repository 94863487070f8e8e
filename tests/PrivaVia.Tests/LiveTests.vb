''' <summary>
''' Tests the live side of a connected main window: panel readings, the monitor filling one map
''' cell, the Test dialog's raw status fields, and recovery when the peer goes away. xUnit calls
''' Dispose after each test, and Dispose stops socat so no peer outlives its test. The arguments
''' passed to Linked go to the peer, and the first one shows up as Main.nowrpm.
''' </summary>
Public Class LiveTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Enigma.Stop()
    End Sub

    Private Sub Linked(ByVal args As String)
        Enigma.Start(args)
        Connect()
    End Sub

    Private Function Texts(ByVal f As Form) As String
        ' Joins only the labels placed directly on the form, with "|" between them, so a check
        ' such as "Rpm: 3000|" cannot match the start of a longer value like 30000.
        Return String.Join("|", f.Controls.OfType(Of Label).Select(Function(l) l.Text))
    End Function

    <Fact>
    Public Sub PanelShowsLiveValuesAndClosesUnchecked()
        Run(Sub()
                Linked("3000 512")
                Main.readTemp(9) = 41
                Assert.True(Main.writeword("Map", &HA80)) ' 0x2A88: fuel adjust cell 3000 rpm, 50 %
                Main.PanelToolStripMenuItem.PerformClick()
                Dim panel = Main.MdiChildren.OfType(Of PrivaVia.Form3).Single()
                Assert.True(Main.PanelToolStripButton.Checked)
                ' Waits up to 3 s for the written value to appear on the panel. On failure, the
                ' assertion message shows all the label texts.
                Assert.True(Pump(3000, Function() Texts(panel).Contains("Fuel adjust: 20.5|")), Texts(panel))
                Assert.Contains("Rpm: 3000|", Texts(panel))
                Assert.Contains("Throttle %: 50|", Texts(panel))
                panel.Close()
                Assert.False(Main.PanelToolStripMenuItem.Checked Or Main.PanelToolStripButton.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub MonitorAveragesTheRateIntoTheCurrentCellOnly()
        Run(Sub()
                Linked("3000 512 700")
                Main.NewToolStripButton.PerformClick()
                Assert.True(Pump(3000, Function() Main.commOK))
                Main.MonitorToolStripButton.PerformClick()
                Assert.True(Main.MonitorToolStripButton.Checked)
                ' Waits for at least three samples in column 4, row 10. Every other cell must then
                ' still be 0, and that cell must be exactly 700, the third argument given to
                ' Linked.
                Assert.True(Pump(5000, Function() Main.monitor_count(4, 10) >= 3))
                Main.MonitorToolStripButton.PerformClick()
                Assert.False(Main.MonitorToolStripButton.Checked)
                For Each c In Main.adjtableform.DataGridViewUserControl1.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell))
                    Assert.Equal(If(c.ColumnIndex = 4 And c.RowIndex = 10, 700, 0), CDbl(c.Value))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub MonitorWhileDisconnectedDoesNothing()
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                Main.MonitorToolStripButton.PerformClick()
                Pump(300)
                Assert.True(Main.MonitorToolStripButton.Enabled)
                Assert.False(Main.MonitorToolStripButton.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub TestShowsTheRawStatusFields()
        Run(Sub()
                Linked("3000 512")
                ' 0BB8 is 3000 in hex, the first argument. Waiting for it ensures the status
                ' fields are filled before the Test dialog copies them.
                Assert.True(Pump(3000, Function() Main.status_split(1) = "0BB8"))
                Dim seen = ""
                OnModal(Sub(f)
                            seen = Texts(f)
                            Click(f, "Close")
                        End Sub)
                Main.TestToolStripMenuItem.PerformClick()
                Assert.Contains("Field 1: 0BB8|Field 2: 01F4|Field 3: 0200|", seen)
                Assert.Contains("Field 13: 0000", seen)
            End Sub)
    End Sub

    <Fact>
    Public Sub PullingTheStandInAwayAsksRetryAndCancelDisconnects()
        Run(Sub()
                Linked("3000 512")
                Assert.True(Pump(3000, Function() Main.commOK))
                ' Queued before the peer is stopped, so the comm_err box that follows gets Cancel.
                ' The later Pump(500) and Single check that no second box appears.
                Reply("Cancel")
                Enigma.Stop()
                Assert.True(Pump(5000, Function() Messages.Contains(PrivaVia.My.Resources.comm_err)))
                Pump(500)
                Assert.Single(Messages)
                Assert.False(Main.ConnectToolStripMenuItem.Checked)
                Assert.False(Main.commOK)
                ' Retry, then Cancel in the connect dialog, leaves the line free for the next connection.
                Linked("3000 512")
                Assert.True(Pump(3000, Function() Main.commOK))
                ' The replies are taken in order: Retry for the error box, then Cancel for the
                ' window that follows. Messages still holds the first error, so a count of 2 marks
                ' the second one.
                Reply("Retry")
                Reply("Cancel")
                Enigma.Stop()
                Assert.True(Pump(5000, Function() Messages.Count = 2))
                Pump(500)
                Assert.False(Main.ConnectToolStripMenuItem.Checked)
                Linked("4000 512")
                ' A peer started with 4000 proves the new connection reads fresh status rather
                ' than the 3000 from earlier.
                Assert.True(Pump(3000, Function() Main.nowrpm = 4000))
            End Sub)
    End Sub
End Class
