''' <summary>
''' Tests the main window as it starts: every menu and toolbar item has a caption, the title is set,
''' one item is disabled, and About and Exit behave as expected. Message box texts are read from
''' Ui.Messages, which the harness fills.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartsWithEveryItemLabelled()
        Run(Sub()
                Dim items As New List(Of ToolStripItem)(Main.ToolStrip1.Items.Cast(Of ToolStripItem))
                Dim menus As New Queue(Of ToolStripItem)(Main.MenuStrip1.Items.Cast(Of ToolStripItem))
                ' Walks the menus breadth first, queueing each item's drop-down children so nested
                ' submenus are checked too. Toolbar items are taken at the top level only.
                Do While menus.Count > 0
                    Dim item = menus.Dequeue()
                    items.Add(item)
                    If TypeOf item Is ToolStripMenuItem Then
                        For Each child As ToolStripItem In CType(item, ToolStripMenuItem).DropDownItems
                            menus.Enqueue(child)
                        Next
                    End If
                Loop
                For Each item In items.Where(Function(i) TypeOf i Is ToolStripMenuItem OrElse TypeOf i Is ToolStripButton OrElse TypeOf i Is ToolStripDropDownButton)
                    ' The item's Name is the failure message, identifying which caption is empty.
                    Assert.False(String.IsNullOrEmpty(item.Text), item.Name)
                Next
                Assert.Equal("PrivaVia", Main.Text)
                Assert.False(Main.VVASettingToolStripMenuItem.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsNameAndVersion()
        Run(Sub()
                Main.AboutEnigmaDataEditerToolStripMenuItem.PerformClick()
                Assert.Equal("PrivaVia 1.0.0.0", Messages.Single())
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Run(Sub()
                Main.ExitToolStripMenuItem.PerformClick()
                Assert.False(Main.Visible)
            End Sub)
    End Sub
End Class
