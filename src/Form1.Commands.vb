' Drives the serial link to the device and the main window's map and tool commands. writeword
' uploads 32 bytes from readTemp in three stages: an "i" open, two "b" blocks that must echo back
' correctly, and a "w" commit. Each exchange goes through write_read_comm, which purges the port,
' sends wDATA and leaves the reply in rDATA and rLen. commBusy is held during each exchange and
' commUse during a whole upload, and Timer1_Tick polls status only when both allow it. igtocolor
' maps a value to a blue-to-red colour using the COLOR_MIN/COLOR_MAX range of the current
' datatype, which the map-type handlers set.
Imports System.Text
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False after a message box on any timeout, abort, link failure or bad reply, and True
    ''' only when the open, both blocks and the commit all succeed. Every failure path reaches Ret1,
    ''' which closes the progress dialog.
    ''' </summary>
    Function writeword(ByVal formtitle As String, ByVal offset As Integer)
        Dim block As Integer, i As Integer, j As Integer, rtn As Boolean
        rtn = True
        Application.UseWaitCursor = True

        ProgDialog.Label2.Text = formtitle & My.Resources.title_data_ing
        ProgDialog.ProgressBar1.Minimum = 0
        ProgDialog.ProgressBar1.Maximum = 2
        Me.AddOwnedForm(ProgDialog)
        ProgDialog.Show()

        ' Held for the whole upload so Timer1_Tick skips its status polling. Ret1 clears it on
        ' every exit.
        commUse = True

        j = 0

        ' Waits for any exchange already in progress (commBusy, set by write_read_comm) to finish,
        ' for at most COMM_TIMEOUT one-millisecond sleeps.
        While commBusy And (j < COMM_TIMEOUT)
            j = j + 1
            System.Threading.Thread.Sleep(1)
        End While

        If commBusy Then
            MessageBox.Show(My.Resources.comm_err_timeout, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 通信エラー
            rtn = False : GoTo Ret1
        End If

        If ProgDialog.DialogResult = DialogResult.Abort Then '中止ボタンを押したら
            MessageBox.Show(formtitle & " " & My.Resources.title_data_abort, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)
            rtn = False : GoTo Ret1
        End If

        ' Open command: "i", the two-digit socket, the address offset+&H2000 as four upper-case
        ' hex digits, and a colon. Socket 3 with offset &H100 gives "i03:2100:". Right keeps only
        ' the last four digits, so a sum above &HFFFF loses its top digit.
        Me.wDATA = "i" & socketNo.ToString("D2") & ":" & Microsoft.VisualBasic.Right("000" & Hex(offset + &H2000), 4) & ":"
        dLen = Len(wDATA)
        ' A False result means the link was given up after the user was already told, so no
        ' further message is shown here.
        If write_read_comm(6) = False Then
            rtn = False : GoTo Ret1
        End If

        If bRet = False Or rLen <> 6 Then
            MessageBox.Show(My.Resources.comm_failure_length & Chr(10) & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & Chr(10) & Chr(10), My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 受信データの長さが異常です。
            rtn = False : GoTo Ret1
        End If

        If rDATA(0) = &H45 Or rDATA(1) = &H31 Then
            MessageBox.Show(My.Resources.comm_socket_used, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' ソケットが使用中です。
            rtn = False : GoTo Ret1
        End If

        ' A good reply starts with "I" (&H49) followed by the same four address characters that
        ' were sent. They are compared as text, so the device must echo them in upper-case hex.
        If rDATA(0) <> &H49 Or (Chr(rDATA(1)) & Chr(rDATA(2)) & Chr(rDATA(3)) & Chr(rDATA(4)) <> Microsoft.VisualBasic.Right("000" & Hex(offset + &H2000), 4)) Then
            MessageBox.Show(My.Resources.comm_failure_format & Chr(10) & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & Chr(10) & Chr(10), My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 受信データの内容が異常です。
            rtn = False : GoTo Ret1
        End If

        ' Two blocks of 16 bytes. Block 0 sends readTemp(0 to 15) at address offset, and block 1
        ' sends readTemp(16 to 31) at offset+16. readTemp is always indexed from 0; offset only
        ' changes the address text.
        block = 0
        Do
            j = 0
            While commBusy And (j < COMM_TIMEOUT)
                j = j + 1
                System.Threading.Thread.Sleep(1)
            End While

            If commBusy Then
                MessageBox.Show(My.Resources.comm_err_timeout, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 通信エラー
                rtn = False
                Exit Do
            End If

            ' The bar runs 0 to 2, one step per block, so block 0 and 1 show 0% and 50%.
            ProgDialog.ProgressBar1.Value = block
            ProgDialog.Label1.Text = block * 50 & "%"

            ' The Abort click can only be processed while write_read_comm pumps messages with
            ' DoEvents, so it is noticed here between blocks rather than in the middle of an
            ' exchange.
            If ProgDialog.DialogResult = DialogResult.Abort Then '中止ボタンを押したら
                MessageBox.Show(formtitle & " " & My.Resources.title_data_abort, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                rtn = False
                Exit Do
            End If

            ' Block command: "b", the socket, a four-digit address without the &H2000 bias, a
            ' colon, then 32 hex characters, two per byte. Offset &H100 with block 1 gives address
            ' "0110". Right keeps only the low two hex digits of each value.
            Me.wDATA = "b" & socketNo.ToString("D2") & ":" & Microsoft.VisualBasic.Right("000" & Hex(block * 16 + offset), 4) & ":"
            For j = 0 To 15
                Me.wDATA = Me.wDATA & Microsoft.VisualBasic.Right("0" & Hex(readTemp(block * 16 + j)), 2)
            Next
            dLen = Len(wDATA)
            ' The reply must be 70 bytes: "B", the four address characters, ":" (&H3A), then the
            ' 16 bytes echoed as hex pairs.
            If write_read_comm(70) = False Then
                rtn = False
                Exit Do
            End If

            If bRet = False Or rLen <> 70 Then
                MessageBox.Show(My.Resources.comm_failure_length & Chr(10) & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & Chr(10) & Chr(10), My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 受信データの長さが異常です。
                rtn = False
                Exit Do
            End If

            If rDATA(0) = &H45 And rDATA(1) = &H31 Then
                MessageBox.Show(My.Resources.comm_socket_used, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' ソケットが使用中です。
                rtn = False
                Exit Do
            End If

            If rDATA(0) <> &H42 Or (Chr(rDATA(1)) & Chr(rDATA(2)) & Chr(rDATA(3)) & Chr(rDATA(4)) <> Microsoft.VisualBasic.Right("000" & Hex(block * 16 + offset), 4)) Or rDATA(5) <> &H3A Then
                MessageBox.Show(My.Resources.comm_failure_format & Chr(10) & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & Chr(10) & Chr(10), My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 受信データの内容が異常です。
                rtn = False
                Exit Do
            End If

            ' Each echoed byte is rebuilt from its hex pair and compared with the byte that was
            ' sent. The first mismatch reports its column index and stops the upload.
            For i = 0 To 15
                Dim hc1 = rDATA(i * 2 + 6) ' 1文字目
                Dim hc2 = rDATA(i * 2 + 7) ' 2文字目
                ' Both characters must be hex digits before Convert.ToInt32 runs. AndAlso skips
                ' the conversion otherwise, so a garbled echo is reported here instead of
                ' throwing. All sixteen bytes are compared, from reply offsets 6 to 37.
                If ((hc2 >= 48 And hc2 <= 57) Or (hc2 >= 65 And hc2 <= 70) Or (hc2 >= 97 And hc2 <= 102)) And ((hc1 >= 48 And hc1 <= 57) Or (hc1 >= 65 And hc1 <= 70) Or (hc1 >= 97 And hc1 <= 102)) AndAlso readTemp(block * 16 + i) = (Convert.ToInt32(Chr(hc1) & Chr(hc2), 16)) Then
                Else
                    MessageBox.Show(My.Resources.comm_failure_char & Chr(10) & "Colum:" & i & Chr(10) & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & Chr(10), My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 受信データの内容（文字）が異常です。
                    rtn = False
                    Exit For
                End If
            Next
            ' A failed echo only leaves the For loop, so rtn is checked here to leave the block
            ' loop as well.
            If rtn = False Then
                Exit Do
            End If

            block = block + 1

        Loop While block <= 1

        ' Every path that leaves the block loop sets the bar to full here, failures included,
        ' before the dialog is closed at Ret1.
        ProgDialog.ProgressBar1.Value = 2
        ProgDialog.Label1.Text = "100%"

        If rtn = True Then
            j = 0
            While commBusy And (j < COMM_TIMEOUT)
                j = j + 1
                System.Threading.Thread.Sleep(1)
            End While

            If commBusy Then
                MessageBox.Show(My.Resources.comm_err_timeout, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 通信エラー
                rtn = False
                GoTo Ret1
            End If

            ' The "w" command is sent only after both blocks echoed correctly; any earlier failure
            ' leaves rtn False and skips it.
            Me.wDATA = "w" & socketNo.ToString("D2") & ":" & Microsoft.VisualBasic.Right("000" & Hex(offset + &H2000), 4)
            ' The commit has no trailing colon and expects a 2-byte reply that starts with "W"
            ' (&H57).
            dLen = Len(wDATA)
            If write_read_comm(2) = False Then
                rtn = False
                GoTo Ret1
            End If

            If bRet = False Or rLen <> 2 Then
                MessageBox.Show(My.Resources.comm_failure_length & Chr(10) & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & Chr(10) & Chr(10), My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 受信データの長さが異常です。
                rtn = False
                GoTo Ret1
            End If

            If rDATA(0) = &H45 Or rDATA(1) = &H31 Then
                MessageBox.Show(My.Resources.comm_socket_used, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' ソケットが使用中です。
                rtn = False
                GoTo Ret1
            End If

            If rDATA(0) <> &H57 Then
                MessageBox.Show(My.Resources.comm_failure_format & Chr(10) & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & Chr(10) & Chr(10), My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error) ' 受信データの内容が異常です。
                rtn = False
                GoTo Ret1
            End If

        End If

' Common exit. It closes the progress dialog, releases commUse so the timer resumes polling, and
' restores the cursor.
Ret1:
        ProgDialog.Close()
        commUse = False
        System.Windows.Forms.Application.UseWaitCursor = False
        Return rtn
    End Function

    ''' <summary>
    ''' Performs one request and reply on hComm. It sends dLen bytes of wDATA and reads up to
    ''' receivelen bytes into rDATA, leaving the byte count in rLen and the API result in bRet for
    ''' the caller to check. commBusy stays set for the duration so that writeword's waits and
    ''' Timer1_Tick hold off.
    ''' </summary>
    Function write_read_comm(ByVal receivelen As Integer)
        Dim i As Integer
        commBusy = True
        ' Discards anything still in the input and output buffers, so the reply read below belongs
        ' to this request.
        bRet = PurgeComm(hComm, PURGE_RXCLEAR Or PURGE_RXABORT Or PURGE_TXCLEAR Or PURGE_TXABORT)
        ' DoEvents keeps the window responsive and lets clicks, such as the progress dialog's
        ' Abort button, be handled during the exchange.
        System.Windows.Forms.Application.DoEvents()

        ' Allows up to eleven send attempts, and only a reconnect after a silent link leads to
        ' another one. If every attempt ends in a reconnect with no data, the loop finishes and
        ' True is returned with rLen 0, which the callers' length checks then report.
        For i = 0 To 10
            rLen = 0
            bRet = WriteFile(hComm, wDATA, dLen, wLen, System.IntPtr.Zero)  '受信データ開始コマンドを送信
            System.Windows.Forms.Application.DoEvents()

            System.Threading.Thread.Sleep(5)

            Dim timeout As Integer = 0
            ' Polls the driver's input count until at least one byte is waiting or COMM_TIMEOUT
            ' one-millisecond sleeps have passed.
            Do
                bRet = ClearCommError(hComm, errno, stCOMSTAT)
                rLen = stCOMSTAT.cbInQue
                If rLen <> 0 Then Exit Do
                System.Threading.Thread.Sleep(1)
                timeout = timeout + 1
                If timeout > COMM_TIMEOUT Then
                    Exit Do
                End If
            Loop

            ' No reply arrived, so the port is disconnected and the user chooses. Retry opens
            ' Form4 modally, and the request is sent again only if the connect menu item is
            ' checked afterwards; otherwise, or on Cancel, False is returned.
            If rLen = 0 Then
                Disconnect()
                If MessageBox.Show(My.Resources.comm_err, My.Resources.messagebox_error, MessageBoxButtons.RetryCancel) = DialogResult.Retry Then
                    Dim f4 = New Form4
                    f4.ShowDialog()
                    f4.Dispose()
                    If ConnectToolStripMenuItem.Checked = False Then
                        commBusy = False
                        Return False
                    End If
                Else
                    commBusy = False
                    Return False
                End If
            Else
                ' Reading starts as soon as any byte has arrived. rLen is overwritten with the
                ' count that ReadFile actually returned.
                bRet = ReadFile(hComm, rDATA, receivelen, rLen, IntPtr.Zero) ' 受信データを読み取ります
                Exit For
            End If
        Next i

        commBusy = False
        Return True

    End Function

    ''' <summary>
    ''' Maps num onto a hue that runs from 240 (blue) at COLOR_MIN(datatype) down to 0 (red) at
    ''' COLOR_MAX(datatype), at full saturation and brightness. The result uses the given alpha,
    ''' which Color.FromArgb requires to be 0 to 255. The two range limits for the datatype must
    ''' differ.
    ''' </summary>
    Public Function igtocolor(ByVal num As Integer, ByVal alpha As Integer) As Color
        Dim C_RED As Integer, C_GREEN As Integer, C_BLUE As Integer
        Dim hmin As Integer, hmax As Integer, i As Single
        Dim v As Single, max1 As Single
        Dim H As Single, P As Integer, Q As Integer, t As Integer
        Dim hi As Integer

        hmin = COLOR_MIN(datatype)
        hmax = COLOR_MAX(datatype)

        ' v plays the role of saturation and max1 that of brightness. With v = 255, P is always 0,
        ' Q is 255*(1-i) and t is 255*i.
        v = 255
        max1 = 255

        ' For a range of 0 to 100, num 50 gives H = 120, sector 2 and i = 0, so the colour is (0,
        ' 255, 0).
        H = 240 - (num - hmin) / (hmax - hmin) * 240


        ' hi is the 60-degree sector and i is the fraction within it. A num below COLOR_MIN gives
        ' H above 240, which reaches sectors 4 and 5 and wraps back to sector 0 at 360 through
        ' Mod.
        hi = Fix(Int(H / 60) Mod 6)
        i = H / 60 - Int(H / 60)

        P = Int(Math.Round(max1 * (1 - v / 255)))
        Q = Int(Math.Round(max1 * (1 - v / 255 * i)))
        t = Int(Math.Round(max1 * (1 - v / 255 * (1 - i))))

        Select Case hi
            Case 0
                C_RED = max1
                C_GREEN = t
                C_BLUE = P
            Case 1
                C_RED = Q
                C_GREEN = max1
                C_BLUE = P
            Case 2
                C_RED = P
                C_GREEN = max1
                C_BLUE = t
            Case 3
                C_RED = P
                C_GREEN = Q
                C_BLUE = max1
            Case 4
                C_RED = t
                C_GREEN = P
                C_BLUE = max1
            Case 5
                C_RED = max1
                C_GREEN = P
                C_BLUE = Q
            ' A num above COLOR_MAX makes H negative. VB Mod keeps the sign, so hi is negative and
            ' lands here. H = -30 gives i = 0.5 and t = 128, because Math.Round takes 127.5 to the
            ' even 128, so the colour is (255, 128, 0).
            Case Else
                C_RED = max1
                C_GREEN = t
                C_BLUE = P
        End Select

        Return Color.FromArgb(alpha, C_RED, C_GREEN, C_BLUE)
    End Function

    ''' <summary>
    ''' Toggles the accelerator pump map window. The menu item's Checked state is read as whether
    ''' the window is open and is not changed here. Closing also closes accelpumpmenuform when one
    ''' exists.
    ''' </summary>
    Private Sub AccelPumpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AccelPumpToolStripMenuItem.Click, AccelPumpToolStripButton.Click
        If AccelPumpToolStripMenuItem.Checked = True Then
            If Not accelpumpmenuform Is Nothing Then
                accelpumpmenuform.Close()
            End If
            accelpumpform.Close()
            accelpumpform.Dispose()
        Else
            accelpumpform = New Form9 '加速ポンプ噴射マップフォームのインスタンスを作成
            accelpumpform.MdiParent = Me
            accelpumpform.Show()
            accelpumpform.Select()
            accelpumpform.Text = accelpumpfilename & " - " & My.Resources.accelpumpform_title
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the child windows through adjform_init, then moves each window that exists back to
    ''' its stored position and size.
    ''' </summary>
    Private Sub LayoutResetToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LayoutResetToolStripMenuItem.Click
        adjform_init() '各フォームを表示し直す処理
        If Not adjtableform Is Nothing Then
            adjtableform.Location = New Point(adjtableform_x, adjtableform_y)
            adjtableform.Size = New Size(adjtableform_w, adjtableform_h)
        End If
        If Not adjgraphform Is Nothing Then
            adjgraphform.Location = New Point(adjgraphform_x, adjgraphform_y)
            adjgraphform.Size = New Size(adjgraphform_w, adjgraphform_h)
        End If
        If Not panelform Is Nothing Then
            panelform.Location = New Point(panelform_x, panelform_y)
            panelform.Size = New Size(panelform_w, panelform_h)
        End If
        If Not accelpumpform Is Nothing Then
            accelpumpform.Location = New Point(pumpform_x, pumpform_y)
            accelpumpform.Size = New Size(pumpform_w, pumpform_h)
        End If
    End Sub


    ''' <summary>
    ''' Syncs the three map-type menu items and toolbar buttons with datatype: the selected one is
    ''' checked and highlighted with ActiveCaption. A datatype outside 0 to 2 leaves them as they
    ''' are.
    ''' </summary>
    Private Sub DataTypeChange()
        Select Case datatype
            Case 0
                FuelAdjMAPToolStripMenuItem.Checked = True
                FuelInjectionMAPToolStripMenuItem.Checked = False
                IgnitionMAPToolStripMenuItem.Checked = False

                SubToolStripButton.BackColor = SystemColors.ActiveCaption
                FullToolStripButton.BackColor = SystemColors.Control
                IgnitionToolStripButton.BackColor = SystemColors.Control

            Case 1
                FuelAdjMAPToolStripMenuItem.Checked = False
                FuelInjectionMAPToolStripMenuItem.Checked = True
                IgnitionMAPToolStripMenuItem.Checked = False

                SubToolStripButton.BackColor = SystemColors.Control
                FullToolStripButton.BackColor = SystemColors.ActiveCaption
                IgnitionToolStripButton.BackColor = SystemColors.Control

            Case 2
                FuelAdjMAPToolStripMenuItem.Checked = False
                FuelInjectionMAPToolStripMenuItem.Checked = False
                IgnitionMAPToolStripMenuItem.Checked = True

                SubToolStripButton.BackColor = SystemColors.Control
                FullToolStripButton.BackColor = SystemColors.Control
                IgnitionToolStripButton.BackColor = SystemColors.ActiveCaption
        End Select
    End Sub

    ''' <summary>
    ''' Ignores a click on the type already selected and asks before discarding unsaved table data;
    ''' cancelling leaves datatype unchanged. Otherwise it switches the type, reinitialises the data
    ''' and opens a new document through NewNToolStripMenuItem_Click.
    ''' </summary>
    Private Sub FuelAdjMAPToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FuelAdjMAPToolStripMenuItem.Click, SubToolStripButton.Click
        If FuelAdjMAPToolStripMenuItem.Checked = True Then
            Return
        Else
            If Not adjtableform Is Nothing And adjtableSaveFlag = False Then
                If MessageBox.Show(My.Resources.nosaveopen_message, My.Resources.messagebox_warning, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                    Return
                End If
            End If

            InitFlag = False
            ' datatype must be set before DataTypeChange, which reads it. igtocolor also picks its
            ' colour range by it.
            datatype = 0
            DataTypeChange()
            NewDataInitialize()
            adjtableSaveFlag = True

            NewNToolStripMenuItem_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the fuel adjustment handler, for datatype 1.
    ''' </summary>
    Private Sub FuelInjectionMAPToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FuelInjectionMAPToolStripMenuItem.Click, FullToolStripButton.Click
        If FuelInjectionMAPToolStripMenuItem.Checked = True Then
            Return
        Else
            If Not adjtableform Is Nothing And adjtableSaveFlag = False Then
                If MessageBox.Show(My.Resources.nosaveopen_message, My.Resources.messagebox_warning, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                    Return
                End If
            End If

            InitFlag = False
            datatype = 1
            DataTypeChange()
            NewDataInitialize()
            adjtableSaveFlag = True

            NewNToolStripMenuItem_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the fuel adjustment handler, for datatype 2.
    ''' </summary>
    Private Sub IgnitionMAPToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles IgnitionMAPToolStripMenuItem.Click, IgnitionToolStripButton.Click
        If IgnitionMAPToolStripMenuItem.Checked = True Then
            Return
        Else
            If Not adjtableform Is Nothing And adjtableSaveFlag = False Then
                If MessageBox.Show(My.Resources.nosaveopen_message, My.Resources.messagebox_warning, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                    Return
                End If
            End If

            InitFlag = False
            datatype = 2
            DataTypeChange()
            NewDataInitialize()
            adjtableSaveFlag = True

            NewNToolStripMenuItem_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Status poll. It runs only while connected and outside a writeword upload (commUse), and it
    ''' reads only when no exchange is in progress. commOK is cleared when the link is off, during
    ''' an upload, or when the read fails.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim i As Integer

        If ConnectToolStripMenuItem.Checked = True And commUse = False Then
            commOK = True
            If commBusy = False Then
                If readstatus() = False Then
                    commOK = False
                Else
                    ' Each field of status_split is hex text. Convert.ToInt32 with base 16 throws
                    ' on non-hex text and returns negative values for eight-digit text from
                    ' 80000000 up, which the lower clamps catch.
                    nowstatus = Convert.ToInt32(status_split(0), 16)
                    nowrpm = Convert.ToInt32(status_split(1), 16)
                    If nowrpm < 0 Then nowrpm = 0
                    If nowrpm > 14000 Then nowrpm = 14000
                    nowtps = Convert.ToInt32(status_split(2), 16)
                    If nowtps < 0 Then nowtps = 0
                    If nowtps > 1000 Then nowtps = 1000

                    i = Convert.ToInt32(status_split(5), 16)
                    If i < 10 Then i = 10
                    If i > 3799 Then i = 3799
                    ' nowtemp 0 means no reading yet, so the first sample seeds it. After that it
                    ' moves a tenth of the way towards each new sample; for example, 1000 with a
                    ' sample of 2000 becomes 1100.
                    If nowtemp = 0 Then nowtemp = i '初回だけ
                    nowtemp = nowtemp + (i - nowtemp) * 0.1
                    If nowtemp < 10 Then nowtemp = 10
                    If nowtemp > 3799 Then nowtemp = 3799

                    i = Convert.ToInt32(status_split(6), 16)
                    If i < 0 Then i = 0
                    If i > 1000 Then i = 1000
                    nowRate = i

                    revlimit = Convert.ToInt32(status_split(7), 16)
                    If revlimit < 0 Then revlimit = 0
                    If revlimit > 14000 Then revlimit = 14000

                    nowfueladd = Convert.ToInt32(status_split(8), 16)
                    If nowfueladd < 0 Then nowfueladd = 0
                    ' Readings from 32768 up are taken as signed 16-bit, so &HFFFF becomes -1 and
                    ' 32768 becomes -32768.
                    If nowfueladd >= 32768 Then nowfueladd = nowfueladd - 65536

                    nowfuelfull = Convert.ToInt32(status_split(9), 16)
                    If nowfuelfull < 0 Then nowfuelfull = 0
                    If nowfuelfull > 65535 Then nowfuelfull = 65535

                    nowigniter = Convert.ToInt32(status_split(10), 16)
                    If nowigniter < 0 Then nowigniter = 0
                    If nowigniter > 900 Then nowigniter = 900

                    nowEcuInjecterOn = Convert.ToInt32(status_split(11), 16)
                    If nowEcuInjecterOn < 0 Then nowEcuInjecterOn = 0
                    If nowEcuInjecterOn > 65535 Then nowEcuInjecterOn = 65535

                    nowECUigniter = Convert.ToInt32(status_split(12), 16)
                    If nowECUigniter < 0 Then nowECUigniter = 0
                    If nowECUigniter > 900 Then nowECUigniter = 900

                    nowAccelPump = Convert.ToInt32(status_split(13), 16)
                    If nowAccelPump < 0 Then nowAccelPump = 0
                    If nowAccelPump > 65535 Then nowAccelPump = 65535
                    ' Runs only after a successful read, once every field above has been updated.
                    monitor_add()
                End If
            End If
        Else
            commOK = False
        End If

    End Sub

    ''' <summary>
    ''' Connects first through the connect handler if needed, and gives up if the link is still down
    ''' afterwards. Form10 is then shown modally and disposed. The password, replacer and loopback
    ''' handlers follow the same pattern.
    ''' </summary>
    Private Sub TestToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TestToolStripMenuItem.Click
        If ConnectToolStripMenuItem.Checked = False Then
            ConnectToolStripMenuItem_Click(sender, e)
            If ConnectToolStripMenuItem.Checked = False Then '通信開始できなかった場合
                Return
            End If
        End If
        Dim f10 = New Form10
        f10.ShowDialog()
        f10.Dispose()
    End Sub

    Private Sub PasswordToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasswordToolStripMenuItem.Click
        If ConnectToolStripMenuItem.Checked = False Then
            ConnectToolStripMenuItem_Click(sender, e)
            If ConnectToolStripMenuItem.Checked = False Then '通信開始できなかった場合
                Return
            End If
        End If
        Dim f12 = New Form12
        f12.ShowDialog()
        f12.Dispose()
    End Sub

    Private Sub ReplacerSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReplacerSettingToolStripMenuItem.Click
        If ConnectToolStripMenuItem.Checked = False Then
            ConnectToolStripMenuItem_Click(sender, e)
            If ConnectToolStripMenuItem.Checked = False Then '通信開始できなかった場合
                Return
            End If
        End If
        ' The replacer dialog is offered only when the hasReplacer setting is on.
        If My.Settings.hasReplacer Then
            Dim f15 = New Form15
            f15.ShowDialog()
            f15.Dispose()
        Else
            MessageBox.Show(My.Resources.noReplacer_message, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Toggles monitoring on the 29-by-21 table in adjtableform, which must be open. Stopping
    ''' writes each cell's average, monitor_total divided by monitor_count (a total of 150 over 3
    ''' samples gives 50), or 0 for a cell with no samples.
    ''' </summary>
    Private Sub MonitorToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorToolStripButton.Click
        Dim i As Integer, j As Integer
        If MonitorToolStripButton.Checked = True Then
            For i = 0 To 28
                For j = 0 To 20
                    If monitor_count(i, j) <> 0 Then
                        adjtableform.DataGridViewUserControl1(i, j).Value = monitor_total(i, j) / monitor_count(i, j)
                    Else
                        adjtableform.DataGridViewUserControl1(i, j).Value = 0
                    End If
                Next
            Next
            MonitorToolStripButton.Checked = False
        Else
            ' Monitoring starts only when the last status poll succeeded. It clears every count
            ' and total (Nothing gives the element type's default) and shows 0.0 in each cell.
            If commOK = True Then
                For i = 0 To 28
                    For j = 0 To 20
                        monitor_count(i, j) = 0
                        monitor_total(i, j) = Nothing
                    Next
                Next
                MonitorToolStripButton.Checked = True
                For i = 0 To 28
                    For j = 0 To 20
                        adjtableform.DataGridViewUserControl1(i, j).Value = "0.0"
                    Next
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same connect-then-dialog pattern, for Form22.
    ''' </summary>
    Private Sub LoopbackSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoopbackSettingToolStripMenuItem.Click
        If ConnectToolStripMenuItem.Checked = False Then
            ConnectToolStripMenuItem_Click(sender, e)
            If ConnectToolStripMenuItem.Checked = False Then '通信開始できなかった場合
                Return
            End If
        End If
        Dim f22 = New Form22
        f22.ShowDialog()
        f22.Dispose()
    End Sub


End Class
