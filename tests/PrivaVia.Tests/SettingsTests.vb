''' <summary>
''' Drives the settings dialogs end to end against the Enigma peer. Each test starts Enigma,
''' connects, opens a dialog through its menu item and answers it from a timer once no exchange is
''' running. Results are checked in three ways: through Main's fields, through the dialog's contents
''' when it is reopened, and through the Messages list of shown message boxes, whose count tells
''' whether an error or notice appeared.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' Answers the next modal window: a message box is closed, a T gets answer once its read is done
    ''' and no poll is under way (a click inside a poll's DoEvents would wait on that poll).
    ''' </summary>
    Private Sub Expect(Of T As Form)(ByVal answer As Action(Of T))
        OnModal(Sub(f)
                    ' Any other modal window, such as a message box, is closed at once so the test
                    ' never blocks on it.
                    If TypeOf f IsNot T Then f.Close() : Return
                    ' A WinForms timer ticks on the UI thread, so the answer runs from the
                    ' dialog's own message loop after the dialog has been shown.
                    Dim timer As New Timer With {.Interval = 20}
                    AddHandler timer.Tick, Sub()
                                               If Main.commUse OrElse Main.commBusy Then Return
                                               ' Disposed before answering so the tick cannot fire
                                               ' again while the answer's clicks pump messages,
                                               ' which would hand the form over twice.
                                               timer.Dispose()
                                               answer(TryCast(f, T))
                                           End Sub
                    timer.Start()
                End Sub)
    End Sub

    Private Sub Open(Of T As Form)(ByVal item As ToolStripMenuItem, ByVal answer As Action(Of T))
        ' Registered before the click, since the tests read the answer's results right after Open
        ' returns, that is, after the dialog has closed.
        Expect(answer)
        item.PerformClick()
    End Sub

    Private Sub Start(Optional ByVal args As String = "3000 512")
        Enigma.Start(args)
        Connect()
        ' Start counts as connected once commOK is set and a status reply has filled index 3,
        ' waiting at most 3000 ms.
        Assert.True(Pump(3000, Function() Main.commOK AndAlso Main.status_split(3) IsNot Nothing))
    End Sub

    <Fact>
    Public Sub RevLimitIsWrittenAndReadBackCancelWritesNothing()
        Run(Sub()
                Start()
                Dim shown = 0D
                Open(Of PrivaVia.Form8)(Main.RevLimitToolStripMenuItem,
                    Sub(f)
                        f.NumericUpDown1.Value = 9000
                        Click(f, "OK")
                    End Sub)
                Assert.True(Pump(3000, Function() Main.revlimit = 9000), String.Join(vbLf, Messages))
                Open(Of PrivaVia.Form8)(Main.RevLimitToolStripMenuItem,
                    Sub(f)
                        ' Captured before editing: this is the value the dialog read back after
                        ' the earlier write.
                        shown = f.NumericUpDown1.Value
                        f.NumericUpDown1.Value = 5000
                        Click(f, "Cancel")
                    End Sub)
                Assert.Equal(9000D, shown)
                ' The test clears revlimit and waits for it to be filled again, then expects 9000,
                ' so the cancelled 5000 must not have taken effect.
                Main.revlimit = 0
                Assert.True(Pump(3000, Function() Main.revlimit <> 0))
                Assert.Equal(9000, Main.revlimit)
                Enigma.Stop()
            End Sub)
    End Sub

    <Fact>
    Public Sub FailedReadClosesTheDialog()
        Run(Sub()
                Start()
                ' Stopping Enigma before opening makes the dialog's initial read fail.
                Enigma.Stop()
                Dim stayed = False
                Expect(Of PrivaVia.Form8)(Sub(f)
                                              stayed = f.Visible
                                              f.Close()
                                          End Sub)
                ' This second handler marks any Form8 still handed over later. With the first one,
                ' the test requires that the dialog never reaches an answer while visible after
                ' the failed read.
                Expect(Of PrivaVia.Form8)(Sub(f) stayed = True)
                Main.RevLimitToolStripMenuItem.PerformClick()
                Assert.Equal(PrivaVia.My.Resources.comm_err, Messages.Single())
                Assert.False(stayed)
            End Sub)
    End Sub

    <Fact>
    Public Sub FailedWriteFreesTheLine()
        Run(Sub()
                Start()
                Open(Of PrivaVia.Form8)(Main.RevLimitToolStripMenuItem,
                    Sub(f)
                        ' Enigma is stopped only after the dialog's read succeeded, so only the
                        ' write on OK fails; Cancel then closes the dialog.
                        Enigma.Stop()
                        Click(f, "OK")
                        Click(f, "Cancel")
                    End Sub)
                Assert.Equal(PrivaVia.My.Resources.comm_err, Messages.Single())
                ' After a failed write, commUse must be cleared and no progress dialog left
                ' visible, so the line is free for the next exchange.
                Assert.False(Main.commUse)
                Assert.False(Application.OpenForms.OfType(Of PrivaVia.ProgDialog).Any(Function(p) p.Visible))
            End Sub)
    End Sub

    <Fact>
    Public Sub TpsTakesTheLiveValueIntoClosedAndFull()
        Run(Sub()
                Start("3000 300")
                ' Checked before the dialog opens so that later changes to nowtps can be
                ' attributed to it.
                Assert.Equal(293, Main.nowtps)
                Dim live = False, read = ""
                Open(Of PrivaVia.Form6)(Main.TPSSettingToolStripMenuItem,
                    Sub(f)
                        ' LiveLabel must show Enigma's 300 within a second; the result is asserted
                        ' after Open returns.
                        live = Pump(1000, Function() f.LiveLabel.Text = "300")
                        ' Closed takes the live value into NumericUpDown1, which the second
                        ' opening reads back as 300 next to the 800 typed here.
                        f.ClosedButton.PerformClick()
                        f.NumericUpDown2.Value = 800
                        Click(f, "OK")
                    End Sub)
                Assert.True(live)
                Assert.True(Pump(3000, Function() Main.nowtps = 0))
                Open(Of PrivaVia.Form6)(Main.TPSSettingToolStripMenuItem,
                    Sub(f)
                        read = f.NumericUpDown1.Value & " " & f.NumericUpDown2.Value
                        ' Even with the closed value zeroed, pressing Full must yield nowtps 1000.
                        f.NumericUpDown1.Value = 0
                        f.FullButton.PerformClick()
                        Click(f, "OK")
                    End Sub)
                Assert.Equal("300 800", read)
                Assert.True(Pump(3000, Function() Main.nowtps = 1000))
                Enigma.Stop()
            End Sub)
    End Sub

    <Fact>
    Public Sub PasswordOf15CharactersSurvivesReconnect()
        Run(Sub()
                Start()
                Dim maxLength = 0, text = ""
                Open(Of PrivaVia.Form12)(Main.PasswordToolStripMenuItem,
                    Sub(f)
                        maxLength = f.TextBox1.MaxLength
                        f.TextBox1.Text = "ABCDEFGHIJKLMNO"
                        Click(f, "OK")
                    End Sub)
                Assert.Equal(15, maxLength)
                ' Main keeps the password with a trailing null character, which is gone from the
                ' text the dialog shows after reconnecting.
                Assert.Equal("ABCDEFGHIJKLMNO" & vbNullChar, Main.password)
                Main.DisconnectToolStripMenuItem.PerformClick()
                Connect()
                Open(Of PrivaVia.Form12)(Main.PasswordToolStripMenuItem,
                    Sub(f)
                        text = f.TextBox1.Text
                        Click(f, "Cancel")
                    End Sub)
                Assert.Equal("ABCDEFGHIJKLMNO", text)
                Enigma.Stop()
            End Sub)
    End Sub

    <Fact>
    Public Sub ReplacerNeedsHasReplacerAndLoopbackSaveAndReadBack()
        Dim settings = PrivaVia.My.MySettings.Default
        Run(Sub()
                Start()
                ' Without hasReplacer the menu item shows noReplacer_message.
                Main.ReplacerSettingToolStripMenuItem.PerformClick()
                Assert.Equal(PrivaVia.My.Resources.noReplacer_message, Messages.Single())
                settings.hasReplacer = True
                Try
                    Dim items = {Main.ReplacerSettingToolStripMenuItem, Main.LoopbackSettingToolStripMenuItem}, saved = ""
                    For i = 0 To 1
                        ' Replacer gets 150 and Loopback 151, so the read-back can tell the two
                        ' dialogs apart.
                        Dim value = 150 + i
                        ' Open(Of Form) accepts whichever dialog appears; its controls are found
                        ' by type.
                        Open(Of Form)(items(i),
                            Sub(f)
                                Find(Of CheckBox)(f).Checked = True
                                Find(Of NumericUpDown)(f).Value = value
                                Click(f, "OK")
                            End Sub)
                    Next
                    For Each item In items
                        Open(Of Form)(item,
                            Sub(f)
                                saved &= Find(Of CheckBox)(f).Checked & " " & Find(Of NumericUpDown)(f).Value & " "
                                Click(f, "Cancel")
                            End Sub)
                    Next
                    Assert.Equal("True 150 True 151 ", saved)
                Finally
                    ' Reset in Finally because the default settings object is shared by every
                    ' test.
                    settings.hasReplacer = False
                End Try
                ' Only the noReplacer message may have appeared; saving and reading back showed
                ' none.
                Assert.Equal(1, Messages.Count)
                Enigma.Stop()
            End Sub)
    End Sub

End Class
