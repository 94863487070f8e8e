''' <summary>
''' Tests the serial link between the main window and the Enigma peer that Enigma.Start runs behind
''' socat: connecting, disconnecting, writing, verifying, reading, aborting, and rejecting malformed
''' replies. Each test runs through Ui.Run, which shows a fresh Form1 and afterwards disconnects it
''' and drops the default instance. Answers to modal windows are queued with OnModal or Reply before
''' the click that opens them, because PerformClick returns only after that window closes. The
''' harness poller closes any modal window that has no queued answer.
''' </summary>
Public Class LinkTests
    Private Function Prog() As PrivaVia.ProgDialog
        ' Returns Nothing when no progress dialog is visible, so a hidden one that has not been
        ' disposed yet is ignored.
        Return Application.OpenForms.OfType(Of PrivaVia.ProgDialog).FirstOrDefault(Function(p) p.Visible)
    End Function

    ' Runs action on each tick of a UI timer while the body runs (the link code pumps messages).
    Private Function Watch(ByVal action As Action) As Timer
        Dim t As New Timer With {.Interval = 20}
        AddHandler t.Tick, Sub() action()
        ' The caller must dispose the timer once the body returns, or it keeps ticking on the
        ' shared UI thread.
        t.Start()
        Return t
    End Function

    ' Runs body connected to a fresh ENIGMA stand-in, and stops it after (a socat left running keeps tests/run waiting).
    Private Sub Linked(ByVal body As Action)
        Run(Sub()
                Enigma.Start()
                Try
                    Connect()
                    body()
                Finally
                    ' This sits in Finally so socat is killed even when Connect or an assertion
                    ' throws, and Run still reports the exception.
                    Enigma.Stop()
                End Try
            End Sub)
    End Sub

    ' New map filled with a pattern (negatives too), written to a fresh ENIGMA stand-in.
    Private Sub WriteMap(Optional ByVal title As String = "")
        Main.NewNToolStripMenuItem.PerformClick()
        Main.title = title
        ' Fills all 29 by 21 cells with (i - r) * 2.5, which runs from -50 at column 0, row 20 to
        ' 70 at column 28, row 0. Cell (3, 4) gets -2.5.
        For i = 0 To 28
            For r = 0 To 20
                Main.adjtabledata(i, r) = (i - r) * 2.5
            Next
        Next
        Main.adjtable_refresh()
        Main.WriteToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub ConnectThroughTheDialog()
        Linked(Sub()
                Assert.True(Main.ConnectToolStripButton.Checked)
                Assert.Equal(PrivaVia.My.Resources.connected_status & " " & Enigma.Port, Main.ConnectToolStripStatusLabel.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub DisconnectClosesThePort()
        Linked(Sub()
                Main.DisconnectToolStripMenuItem.PerformClick()
                Assert.False(Main.ConnectToolStripMenuItem.Checked)
                Assert.False(Main.ConnectToolStripButton.Checked)
                Assert.Equal(PrivaVia.My.Resources.disconnected_status, Main.ConnectToolStripStatusLabel.Text)
                ' CloseHandle on the old handle must fail, which shows that Disconnect already
                ' closed it.
                Assert.False(PrivaVia.Kernel32.CloseHandle(Main.hComm))
            End Sub)
    End Sub

    <Fact>
    Public Sub ConnectToMissingPortFails()
        Run(Sub()
                OnModal(Sub(f)
                            Find(Of ComboBox)(f).Text = "/tmp/no-such-port"
                            ' The failure message box opens inside this click. No handler is
                            ' queued for it, so the poller closes it, Click returns, and the
                            ' dialog must still be showing.
                            Click(f, "Connect")
                            Assert.True(f.Visible)
                            Click(f, "Cancel")
                        End Sub)
                Main.ConnectToolStripMenuItem.PerformClick()
                Assert.StartsWith(PrivaVia.My.Resources.connect_failure, Messages.Single())
                Assert.False(Main.ConnectToolStripMenuItem.Checked)
                Assert.Equal(PrivaVia.My.Resources.disconnected_status, Main.ConnectToolStripStatusLabel.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub WriteSendsTheMap()
        Linked(Sub()
                Dim shown As String = Nothing
                ' Captures the progress caption while the write runs, because the dialog is gone
                ' by the time WriteMap returns.
                Dim t = Watch(Sub() If shown Is Nothing AndAlso Prog() IsNot Nothing Then shown = Prog().Label2.Text)
                WriteMap()
                t.Dispose()
                Assert.StartsWith(PrivaVia.My.Resources.title_data_write, shown)
                Assert.Equal(PrivaVia.My.Resources.data_write_complete, Messages.Single())
                Assert.Null(Prog())
            End Sub)
    End Sub

    <Fact>
    Public Sub VerifyFindsSameAndChangedCell()
        Linked(Sub()
                WriteMap()
                Main.VerifyToolStripMenuItem.PerformClick()
                Assert.Equal(PrivaVia.My.Resources.data_verify_complete, Messages.Last())
                ' Changes cell (3, 4) from -2.5 to -2.0, so the next Verify must report a
                ' difference and name that cell by throttle and rpm.
                Main.adjtabledata(3, 4) += 0.5
                Main.adjtable_refresh()
                Main.VerifyToolStripMenuItem.PerformClick()
                Assert.StartsWith(PrivaVia.My.Resources.data_verify_error, Messages.Last())
                Assert.Contains("Map Th=80% Rpm=2500 ", Messages.Last())
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadBringsBackTheWrittenMap()
        Linked(Sub()
                WriteMap("A long title")
                ' A shorter title written over it leaves nothing of the longer one.
                Main.title = "ab"
                Main.WriteToolStripMenuItem.PerformClick()
                ' A new map zeroes the local table, so the values checked below can only have come
                ' back from the peer.
                Main.NewNToolStripMenuItem.PerformClick()
                Dim old = Main.adjtableform
                Main.adjtableSaveFlag = True
                Main.ReadToolStripMenuItem.PerformClick()
                Assert.NotSame(old, Main.adjtableform)
                Assert.Equal("ab", Main.title)
                For i = 0 To 28
                    For r = 0 To 20
                        Assert.Equal(CSng((i - r) * 2.5), Main.adjtabledata(i, r))
                        ' Converting both sides to Decimal lets the check pass whatever numeric
                        ' type the cell holds. Every value is a multiple of 0.5, so no rounding
                        ' enters.
                        Assert.Equal(CDec((i - r) * 2.5), CDec(Main.adjtableform.DataGridViewUserControl1.Item(i, r).Value))
                    Next
                Next
            End Sub)
    End Sub

    ' A status word and a block address starting with 1 are good replies; an echo wrong in bytes 8 to 15 is not.
    <Fact>
    Public Sub RepliesAreCheckedWhole()
        Run(Sub()
                Try
                    Enigma.Start(peer:="faulty-enigma.sh")
                    Connect()
                    ' The faulty peer's status replies still have to be read (rpm 4000) before its
                    ' malformed write reply is tested.
                    Assert.True(Pump(3000, Function() Main.nowrpm = 4000))
                    Assert.False(Main.writeword("Map", 0))
                    Assert.StartsWith(PrivaVia.My.Resources.comm_failure_char & vbLf & "Colum:8" & vbLf, Messages.Single())
                    ' Disconnecting first releases the port before Enigma.Start kills this socat
                    ' and deletes its link.
                    Main.Disconnect()
                    Enigma.Start()
                    Connect()
                    Assert.True(Main.writeword("Map", &H1000), String.Join(vbLf, Messages))
                Finally
                    Enigma.Stop()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub AbortStopsARead()
        Linked(Sub()
                ' Clicks Abort on every tick as soon as the read's progress dialog appears, so the
                ' read stops early and opens no table form.
                Dim t = Watch(Sub() If Prog() IsNot Nothing Then Click(Prog(), "Abort"))
                Main.ReadToolStripMenuItem.PerformClick()
                t.Dispose()
                Assert.Equal(PrivaVia.My.Resources.title_data_read & " " & PrivaVia.My.Resources.title_data_abort, Messages.Single())
                Assert.Null(Main.adjtableform)
                Assert.Null(Prog())
            End Sub)
    End Sub
End Class
