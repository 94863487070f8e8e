' Moves a 21-by-29 table of values and a text header between the connected device and the open
' table window, and checks that both sides agree. All three device actions share the 2048-byte
' buffer readTemp. readdata fills it from the device 32 bytes at a time. The read handler decodes
' it into adjtabledata. The write handler encodes the grid into it, writedata sends it, and
' readdata reads it back for comparison. Each cell is a big-endian 16-bit word at offset
' (row*32+column)*2, scaled by 2 or 10 according to datatype, and text fields from offset 1536 are
' stored with each byte pair swapped.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ReadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadToolStripMenuItem.Click, ReadToolStripButton.Click
        ' Reading replaces the open table, so unsaved edits are confirmed first; Cancel leaves
        ' everything as it was.
        If (adjtableform IsNot Nothing) And adjtableSaveFlag = False Then
            If MessageBox.Show(My.Resources.nosaveopen_message, My.Resources.messagebox_warning, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        ' Connection state is taken from the menu item's check mark. The connect handler is run
        ' and the mark is checked again, so a failed connection stops the action here.
        If ConnectToolStripMenuItem.Checked = False Then
            ConnectToolStripMenuItem_Click(sender, e)
            If ConnectToolStripMenuItem.Checked = False Then
                Exit Sub
            End If
        End If

        ' The bank is datatype+1, so each data type is read from its own 0x800-wide device region.
        ' On failure readdata has already told the user why.
        If readdata(My.Resources.title_data_read, datatype + 1) = False Then
            Exit Sub
        End If

        Dim i, j As Integer
        Dim tempdata As Single
        ' The error text reports Th=j*5 and Rpm=i*500+1000, so rows span 0–100 and columns
        ' 1000–15000. Each row takes 64 bytes, of which only the first 58 hold its 29 cells.
        For j = 0 To 20
            For i = 0 To 28
                ' Example: row 1, column 2 is at offset (32+2)*2 = 68, and bytes FF 38 there give
                ' 65336.
                tempdata = readTemp((j * 32 + i) * 2 + 0) * 256 + readTemp((j * 32 + i) * 2 + 1)
                ' Datatype 0 is two's complement, so 65336 becomes -200 and then -100 after
                ' halving. Types 0 and 1 have a step of 0.5; the others have a step of 0.1.
                If (datatype = 0) AndAlso (tempdata >= 32768) Then
                    tempdata = tempdata - 65536
                End If
                If (datatype = 0) Or (datatype = 1) Then
                    tempdata = tempdata / 2
                Else
                    tempdata = tempdata / 10
                End If

                ' An out-of-range cell stops the read before any window is touched, but the cells
                ' already stored in adjtabledata stay overwritten.
                If (tempdata > Appsetting.VALUE_MAX(datatype)) Or (tempdata < Appsetting.VALUE_MIN(datatype)) Then
                    MessageBox.Show(My.Resources.comm_failure_num & vbLf & "Map Th=" & (j * 5) & "% Rpm=" & (i * 500 + 1000) & " Read=" & tempdata & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgDialog.Close()
                    Exit Sub
                End If
                ' The row index is flipped, so j=0 lands in table row 20.
                adjtabledata(i, 20 - j) = tempdata
            Next
        Next

        ' The old window is marked saved before closing, because the discard was already accepted
        ' above. DoEvents lets the close finish before the new window opens.
        If adjtableform IsNot Nothing Then
            adjtableSaveFlag = True
            adjtable_close()
            Application.DoEvents()
        End If

        filename = My.Resources.readmapname
        FilenameToolStripStatusLabel.Text = filename
        fullpathname = ""
        ' These offsets match the ones the write handler fills. The field at 1632, written from
        ' DATATYPE_CONST, is not read back.
        version = ByteToString(1536, 32).Trim(vbNullChar)
        model = ByteToString(1568, 32).Trim(vbNullChar)
        savedate = ByteToString(1600, 32).Trim(vbNullChar)
        title = ByteToString(1664, 128).Trim(vbNullChar)
        comment = ByteToString(1792, 256).Trim(vbNullChar)
        newdate = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")

        DateToolStripStatusLabel.Text = savedate
        TitleToolStripStatusLabel.Text = title
        CommentToolStripStatusLabel.Text = comment
        adjtable_open()
        adjform_init()
        adjgraph_open()
        ' Save stays disabled because fullpathname was just cleared.
        SaveSToolStripMenuItem.Enabled = False
        SaveToolStripButton.Enabled = False
    End Sub

    Private Sub WriteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteToolStripMenuItem.Click, WriteToolStripButton.Click
        ' Same connect-then-recheck guard as the read handler.
        If ConnectToolStripMenuItem.Checked = False Then
            ConnectToolStripMenuItem_Click(sender, e)
            If ConnectToolStripMenuItem.Checked = False Then
                Exit Sub
            End If
        End If

        Dim i, j As Integer
        Dim tempdata As Single
        For j = 0 To 20
            For i = 0 To 28
                ' Values come straight from the open table window's grid, so adjtableform must
                ' exist. Row 20-j mirrors the read handler's flip.
                tempdata = adjtableform.DataGridViewUserControl1.Item(i, 20 - j).Value
                ' This is the inverse of the read decoding, clamped to the 16-bit range. Example
                ' for datatype 0: -100.5*2 = -201, which becomes 65335 and is stored as bytes 255
                ' and 55.
                If datatype = 0 Then
                    tempdata = tempdata * 2
                    If tempdata > 32767 Then
                        tempdata = 32767
                    End If
                    If tempdata < -32768 Then
                        tempdata = -32768
                    End If
                    If tempdata < 0 Then
                        tempdata = 65536 + tempdata
                    End If
                ElseIf datatype = 1 Then
                    tempdata = tempdata * 2
                    If tempdata > 65535 Then
                        tempdata = 65535
                    End If
                    If tempdata < 0 Then
                        tempdata = 0
                    End If
                Else
                    tempdata = tempdata * 10
                    If tempdata > 65535 Then
                        tempdata = 65535
                    End If
                    If tempdata < 0 Then
                        tempdata = 0
                    End If
                End If

                ' Both \ and And convert the Single to Long with rounding. A cell that is not a
                ' multiple of the type's step is therefore rounded here and later reported by the
                ' verify loop.
                readTemp((j * 32 + i) * 2 + 0) = tempdata \ 256
                readTemp((j * 32 + i) * 2 + 1) = tempdata And 255
            Next
        Next

        ' The header goes into the same buffer, so a single writedata call sends the map and the
        ' header together. The stored date is the moment of writing.
        StringToByte(1536, version, 32)
        StringToByte(1568, model, 32)
        StringToByte(1600, Date.Now.ToString("yyyy/MM/dd HH:mm:ss"), 32)
        StringToByte(1632, Appsetting.DATATYPE_CONST(datatype), 32)
        StringToByte(1664, title, 128)
        StringToByte(1792, comment, 256)

        If writedata(My.Resources.title_data_write, datatype + 1) = False Then
            Exit Sub
        End If
        ' readdata refills readTemp from the device, so the checks below compare the grid with
        ' what the device now holds, not with the buffer just sent.
        If readdata(My.Resources.title_data_verify, datatype + 1) = False Then
            Exit Sub
        End If

        Dim decdata As Decimal
        Dim readvalue As Single
        For j = 0 To 20
            For i = 0 To 28
                ' Same decoding as the read handler.
                readvalue = readTemp((j * 32 + i) * 2 + 0) * 256 + readTemp((j * 32 + i) * 2 + 1)
                If (datatype = 0) AndAlso (readvalue >= 32768) Then
                    readvalue = readvalue - 65536
                End If
                If (datatype = 0) Or (datatype = 1) Then
                    readvalue = readvalue / 2
                Else
                    readvalue = readvalue / 10
                End If
                If (readvalue > Appsetting.VALUE_MAX(datatype)) Or (readvalue < Appsetting.VALUE_MIN(datatype)) Then
                    MessageBox.Show(My.Resources.comm_failure_num & vbLf & "Map Th=" & (j * 5) & "% Rpm=" & (i * 500 + 1000) & " Read=" & readvalue & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' A mismatch stops at the first differing cell and names its throttle and rpm.
                decdata = adjtableform.DataGridViewUserControl1.Item(i, 20 - j).Value
                If decdata <> readvalue Then
                    MessageBox.Show(My.Resources.data_verify_error & vbLf & "Map Th=" & (j * 5) & "% Rpm=" & (i * 500 + 1000) & " Data=" & decdata & " Read=" & readvalue, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Next
        Next
        MessageBox.Show(My.Resources.data_write_complete, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Returns max bytes starting at startaddress as text, undoing StringToByte's pair swap. temp
    ''' has max+1 elements, and its last byte stays 0 for callers to remove with Trim(vbNullChar).
    ''' </summary>
    Public Function ByteToString(ByVal startaddress As Integer, ByVal max As Integer) As String
        Dim temp(max) As Byte
        ' The Double counter makes max 32 run i from 0 to 15.5, which is i = 0..15, covering 16
        ' pairs.
        For i As Double = 0 To (max - 1) / 2
            ' A pair of FF bytes, as in memory never written, becomes two spaces instead of
            ' invalid UTF-8.
            If (readTemp(startaddress + i * 2 + 1) = 255) And (readTemp(startaddress + i * 2) = 255) Then
                temp(i * 2) = &H20
                temp(i * 2 + 1) = &H20
            Else
                temp(i * 2) = readTemp(startaddress + i * 2 + 1)
                temp(i * 2 + 1) = readTemp(startaddress + i * 2)
            End If
        Next
        Return System.Text.Encoding.UTF8.GetString(temp)
    End Function

    ''' <summary>
    ''' Stores the UTF-8 bytes, cut to max, with each pair swapped: "ABC" becomes 42 41 00 43. Bytes
    ''' past the string's length are cleared to zero.
    ''' </summary>
    Public Sub StringToByte(ByVal startaddress As Integer, ByVal str As String, ByVal max As Integer)
        ' Clearing first means a shorter string leaves no trace of an older, longer one.
        Array.Clear(readTemp, startaddress, max)
        Dim sBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(str)
        Dim length As Integer = sBytes.Length
        If length > max Then
            length = max
        End If
        ' For an empty string the loop runs from 0 to -0.5 and never executes, leaving the field
        ' all zeros. For an odd length, the last pair gets 0 followed by the final byte.
        For i As Double = 0 To (length - 1) / 2
            If (i * 2 + 1) >= length Then
                readTemp(startaddress + i * 2) = 0
            Else
                readTemp(startaddress + i * 2) = sBytes(i * 2 + 1)
            End If
            readTemp(startaddress + i * 2 + 1) = sBytes(i * 2)
        Next
    End Sub

    Private Sub VerifyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerifyToolStripMenuItem.Click, VerifyToolStripButton.Click
        ' Same connect-then-recheck guard as the read handler.
        If ConnectToolStripMenuItem.Checked = False Then
            ConnectToolStripMenuItem_Click(sender, e)
            If ConnectToolStripMenuItem.Checked = False Then
                Exit Sub
            End If
        End If

        If readdata(My.Resources.title_data_verify, datatype + 1) = False Then
            Exit Sub
        End If

        Dim i, j As Integer
        ' Decimal is used for both values, so the comparison with the grid is an exact decimal
        ' one.
        Dim decdata, readvalue As Decimal
        For j = 0 To 20
            For i = 0 To 28
                readvalue = readTemp((j * 32 + i) * 2 + 0) * 256 + readTemp((j * 32 + i) * 2 + 1)
                If (datatype = 0) AndAlso (readvalue >= 32768) Then
                    readvalue = readvalue - 65536
                End If
                If (datatype = 0) Or (datatype = 1) Then
                    readvalue = readvalue / 2
                Else
                    readvalue = readvalue / 10
                End If
                If (readvalue > Appsetting.VALUE_MAX(datatype)) Or (readvalue < Appsetting.VALUE_MIN(datatype)) Then
                    MessageBox.Show(My.Resources.comm_failure_num & vbLf & "Map Th=" & (j * 5) & "% Rpm=" & (i * 500 + 1000) & " Read=" & readvalue & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                decdata = adjtableform.DataGridViewUserControl1.Item(i, 20 - j).Value
                If decdata <> readvalue Then
                    MessageBox.Show(My.Resources.data_verify_error & vbLf & "Map Th=" & (j * 5) & "% Rpm=" & (i * 500 + 1000) & " Data=" & decdata & " Read=" & readvalue, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Next
        Next
        MessageBox.Show(My.Resources.data_verify_complete, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub TPSSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TPSSettingToolStripMenuItem.Click
        ' A device connection is required before the settings dialog opens.
        If ConnectToolStripMenuItem.Checked = False Then
            ConnectToolStripMenuItem_Click(sender, e)
            If ConnectToolStripMenuItem.Checked = False Then
                Exit Sub
            End If
        End If
        Dim newWindow1 As New Form6
        ' A form shown with ShowDialog is not disposed when it closes, hence the explicit Dispose.
        newWindow1.ShowDialog()
        newWindow1.Dispose()
    End Sub

    Private Sub RevLimitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RevLimitToolStripMenuItem.Click
        If ConnectToolStripMenuItem.Checked = False Then
            ConnectToolStripMenuItem_Click(sender, e)
            If ConnectToolStripMenuItem.Checked = False Then
                Exit Sub
            End If
        End If
        Dim newWindow1 As New Form8
        newWindow1.ShowDialog()
        newWindow1.Dispose()
    End Sub

    ''' <summary>
    ''' Reads 2048 bytes of bank into readTemp and returns True on success; with no As clause the
    ''' result is an Object holding a Boolean. commUse and the wait cursor are set for the duration.
    ''' Every failure path leaves the loop through Exit For, so the progress dialog is always closed
    ''' and both flags reset.
    ''' </summary>
    Public Function readdata(ByVal formtitle As String, ByVal bank As Integer)
        Dim i, j As Integer
        Dim rtn As Boolean = True
        commUse = True
        Application.UseWaitCursor = True
        ProgDialog.Label2.Text = formtitle & My.Resources.title_data_ing
        ProgDialog.ProgressBar1.Minimum = 0
        ProgDialog.ProgressBar1.Maximum = 2047
        Me.AddOwnedForm(ProgDialog)
        ProgDialog.Show()

        ' Each pass reads 32 bytes, and j then advances by 32 (31 below plus Next), giving 64
        ' requests. Example: bank 1 and j 32 request address 0x2820.
        For j = 0 To 2047
            ProgDialog.ProgressBar1.Value = j
            ProgDialog.Label1.Text = Int(j * 100 / 2047) & "%"
            ' A user abort is noticed through the DialogResult set on the progress dialog.
            If ProgDialog.DialogResult = Windows.Forms.DialogResult.Abort Then
                MessageBox.Show(formtitle & " " & My.Resources.title_data_abort, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                rtn = False
                Exit For
            End If
            Dim timeout As Integer = 0
            ' Waits for commBusy to clear for up to COMM_TIMEOUT sleeps of at least 1 ms each.
            While commBusy And timeout < COMM_TIMEOUT
                timeout = timeout + 1
                Threading.Thread.Sleep(1)
            End While
            If commBusy = True Then
                MessageBox.Show(My.Resources.comm_err_timeout, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            ' The request is "r", the socket number as two digits, ":", and the address as four
            ' hex digits; the "000" prefix pads short hex values.
            wDATA = "r" & socketNo.ToString("D2") & ":" & Strings.Right("000" & Hex(j + &H2000 + &H800 * bank), 4)
            dLen = Len(wDATA)
            If write_read_comm(70) = False Then
                rtn = False
                Exit For
            End If

            If bRet = False Or rLen <> 70 Then
                MessageBox.Show(My.Resources.comm_failure_length & vbLf & "DATA:" & System.Text.Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            ' A reply whose first byte is 69 or whose second byte is 49 is treated as the socket
            ' being in use.
            If (rDATA(0) = 69) Or (rDATA(1) = 49) Then
                MessageBox.Show(My.Resources.comm_socket_used, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            ' A valid reply is byte 82, the same four address characters, byte 58, and then 64
            ' characters of data.
            If (rDATA(0) <> 82) Or (Chr(rDATA(1)) & Chr(rDATA(2)) & Chr(rDATA(3)) & Chr(rDATA(4)) <> Strings.Right("000" & Hex(j + &H2000 + &H800 * bank), 4)) Or (rDATA(5) <> 58) Then
                MessageBox.Show(My.Resources.comm_failure_format & vbLf & "DATA:" & System.Text.Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            ' The first reply is kept and rDATA is zeroed so leftovers cannot make the second
            ' reply appear to match.
            For i = 0 To 69
                rDATA_check(i) = rDATA(i)
                rDATA(i) = 0
            Next
            ' The same address is requested again, and the two replies must agree byte for byte
            ' before the data is used.
            wDATA = "r" & socketNo.ToString("D2") & ":" & Strings.Right("000" & Hex(j + &H2000 + &H800 * bank), 4)
            dLen = Len(wDATA)
            If write_read_comm(70) = False Then
                rtn = False
                Exit For
            End If

            If bRet = False Or rLen <> 70 Then
                MessageBox.Show(My.Resources.comm_failure_length & vbLf & "DATA:" & System.Text.Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            If (rDATA(0) = 69) Or (rDATA(1) = 49) Then
                MessageBox.Show(My.Resources.comm_socket_used, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            If (rDATA(0) <> 82) Or (Chr(rDATA(1)) & Chr(rDATA(2)) & Chr(rDATA(3)) & Chr(rDATA(4)) <> Strings.Right("000" & Hex(j + &H2000 + &H800 * bank), 4)) Or (rDATA(5) <> 58) Then
                MessageBox.Show(My.Resources.comm_failure_format & vbLf & "DATA:" & System.Text.Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            For i = 0 To 69
                If rDATA_check(i) <> rDATA(i) Then
                    MessageBox.Show(My.Resources.comm_failure_check & vbLf & "DATA:" & System.Text.Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    rtn = False
                    Exit For
                End If
            Next
            If rtn = False Then
                Exit For
            End If

            ' Each pair of hex characters from offset 6 becomes one byte at readTemp(j+i). Both
            ' characters are checked first because Convert.ToInt32 throws on non-hex input.
            For i = 0 To 31
                Dim H_Value As Byte = rDATA(i * 2 + 6)
                Dim L_Value As Byte = rDATA(i * 2 + 7)
                If (((L_Value >= 48) And (L_Value <= 57)) Or ((L_Value >= 65) And (L_Value <= 70)) Or ((L_Value >= 97) And (L_Value <= 102))) And (((H_Value >= 48) And (H_Value <= 57)) Or ((H_Value >= 65) And (H_Value <= 70)) Or ((H_Value >= 97) And (H_Value <= 102))) Then
                    readTemp(j + i) = Convert.ToInt32(Chr(H_Value) & Chr(L_Value), 16)
                Else
                    MessageBox.Show(My.Resources.comm_failure_char & vbLf & "Colum:" & i & vbLf & "DATA:" & System.Text.Encoding.GetEncoding(932).GetString(rDATA) & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    rtn = False
                    Exit For
                End If
                If rtn = False Then
                    Exit For
                End If
            Next
            If rtn = False Then
                Exit For
            End If

            j = j + 31
        Next
        ProgDialog.Close()
        Application.UseWaitCursor = False
        commUse = False
        Return rtn
    End Function

End Class
