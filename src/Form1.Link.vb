Partial Public Class Form1

    Private Sub ConnectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToolStripMenuItem.Click, ConnectToolStripButton.Click
        ' The menu item's checked state is the connection flag. A click disconnects when it is
        ' checked and otherwise shows Form4 modally.
        If ConnectToolStripMenuItem.Checked Then
            Disconnect()
        Else
            Dim f4 As New Form4
            f4.ShowDialog()
            f4.Dispose()
        End If
    End Sub

    Public Function CommOpen() As Boolean
        Dim h As Integer = CreateFile(CommName, GENERIC_READ Or GENERIC_WRITE, 0, IntPtr.Zero, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, IntPtr.Zero)
        ' CreateFile returns -1 when the port cannot be opened.
        If h = -1 Then Return False
        GetCommState(h, stDCB)
        stDCB.BaudRate = 38400
        stDCB.ByteSize = 8
        ' Parity 0 and StopBits 0 are the DCB codes for no parity and one stop bit.
        stDCB.Parity = 0
        stDCB.StopBits = 0
        ' A read ends after a 100 ms gap between bytes, or after 300 ms plus 10 ms per byte. For a
        ' 70-byte reply that is 1000 ms.
        timeOut.ReadIntervalTimeout = 100
        timeOut.ReadTotalTimeoutMultiplier = 10
        timeOut.ReadTotalTimeoutConstant = 300
        ' If either setting fails, the handle is closed, so hComm is only set for a fully
        ' configured port.
        If Not (SetCommState(h, stDCB) AndAlso SetCommTimeouts(h, timeOut)) Then
            CloseHandle(h)
            Return False
        End If
        hComm = h
        ConnectToolStripMenuItem.Checked = True
        ConnectToolStripButton.Checked = True
        ConnectToolStripStatusLabel.Text = My.Resources.connected_status & " " & CommName
        Return True
    End Function

    Public Sub Disconnect() Handles DisconnectToolStripMenuItem.Click
        ' hComm holds a valid handle only while connected, so it is closed only in that state.
        If ConnectToolStripMenuItem.Checked Then CloseHandle(hComm)
        ConnectToolStripMenuItem.Checked = False
        ConnectToolStripButton.Checked = False
        ConnectToolStripStatusLabel.Text = My.Resources.disconnected_status
    End Sub

End Class
