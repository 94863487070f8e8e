' Runs the request and reply exchanges with a socket-numbered device over the form's shared comm
' buffers. readword reads one 32-byte block into readTemp, writedata sends 2048 readTemp bytes
' back in 16-byte blocks and then issues a final w command for a bank, and readstatus fetches a
' status line into status_split. Each exchange builds the request in wDATA with its length in
' dLen, calls write_read_comm, and then checks bRet, rLen and rDATA before using the reply.
' readword and writedata hold commUse for their whole run, wait for commBusy to clear before each
' request, drive ProgDialog and report failures in message boxes, while readstatus does none of
' these.
Option Explicit On
Imports System.Text
Imports System.Data
Imports System
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    '内部タイムアウト


    Public Function readword(ByVal formtitle As String, ByVal offset As Integer)
        ' Returns True only if two identical, well-formed replies were decoded into readTemp. rtn
        ' collects failure so that every path falls through to the cleanup that closes ProgDialog
        ' and clears commUse and the wait cursor.
        Dim i As Integer, j As Integer, rtn As Boolean = True
        '送受信中フラグを立てる
        commUse = True


        Windows.Forms.Application.UseWaitCursor = True
        'プログレスダイアログの表示
        ProgDialog.Label2.Text = formtitle & My.Resources.title_data_ing
        ProgDialog.ProgressBar1.Minimum = 0
        ' A maximum of 1 matches the single pass below, so the bar goes from 0 to 1 once the block
        ' is decoded.
        ProgDialog.ProgressBar1.Maximum = 1
        Me.AddOwnedForm(ProgDialog)
        ProgDialog.Show()

        ' Runs exactly once with j = 0, but j still enters both the address and the readTemp
        ' index.
        For j = 0 To 0
            ProgDialog.ProgressBar1.Value = 0
            ProgDialog.Label1.Text = "0%"

            '中止
            If ProgDialog.DialogResult = Windows.Forms.DialogResult.Abort Then
                ' Abort is checked before any request is sent, so cancelling here leaves readTemp
                ' untouched.
                MessageBox.Show(formtitle & " " & My.Resources.title_data_abort, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                rtn = False
                Exit For
            End If

            i = 0
            ' Polls for at most COMM_TIMEOUT iterations of a 1 ms sleep on the calling thread. The
            ' test after the loop decides the timeout from commBusy itself, not from i.
            While commBusy And i < COMM_TIMEOUT
                i = i + 1
                Threading.Thread.Sleep(1)
            End While


            If ((commBusy) = True) Then
                '待ちタイムアウト
                MessageBox.Show(My.Resources.comm_err_timeout, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            ' The address is 8192 + offset in four hex digits: offset 16 gives 8208 = &H2010, so
            ' with socketNo 3 the request is r03:2010.
            wDATA = "r" & socketNo.ToString("D2") & ":" & Microsoft.VisualBasic.Right("000" & Hex(j + 8192 + offset), 4)
            dLen = Len(wDATA)

            ' 70 is the full reply size, also checked against rLen below: six header bytes plus 64
            ' hex characters.
            If write_read_comm(70) = False Then
                rtn = False
                Exit For
            End If


            '取得失敗かつ取得データ桁数が異なる
            If (bRet = False) Or (rLen <> 70) Then
                System.Windows.Forms.MessageBox.Show(My.Resources.comm_failure_length & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            ' Either condition alone is treated as socket-in-use here.
            If rDATA(0) = 69 Or rDATA(1) = 49 Then
                '他ユーザがソケットを使用中なら即エラー扱い
                System.Windows.Forms.MessageBox.Show(My.Resources.comm_socket_used, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            ' A valid reply is 82 ('R'), then the same four upper-case address digits that Hex
            ' produced, then 58 (':'), so a reply for another address is rejected.
            If (rDATA(0) <> 82) Or (Chr(rDATA(1)) & Chr(rDATA(2)) & Chr(rDATA(3)) & Chr(rDATA(4)) <> Microsoft.VisualBasic.Right("000" & Hex(j + 8192 + offset), 4)) Or (rDATA(5) <> 58) Then
                System.Windows.Forms.MessageBox.Show(My.Resources.comm_failure_format & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If
            'データをコピーして再度0で埋める
            For i = 0 To 70 - 1
                ' rDATA_check keeps the first reply, and rDATA is zeroed so leftover bytes cannot
                ' make the second reply look identical.
                rDATA_check(i) = rDATA(i)
                rDATA(i) = Nothing
            Next


            ' The same address is requested again, and the block is accepted only if both replies
            ' agree byte for byte.
            wDATA = "r" & socketNo.ToString("D2") & ":" & Microsoft.VisualBasic.Right("000" & Hex(j + 8192 + offset), 4)
            dLen = Len(wDATA)

            If write_read_comm(70) = False Then
                rtn = False
                Exit For
            End If
            '取得失敗かつ取得データ桁数が異なる
            If (bRet = False) Or (rLen <> 70) Then
                System.Windows.Forms.MessageBox.Show(My.Resources.comm_failure_length & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            If rDATA(0) = 69 Or rDATA(1) = 49 Then
                '他ユーザがソケットを使用中なら即エラー扱い
                System.Windows.Forms.MessageBox.Show(My.Resources.comm_socket_used, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If


            If (rDATA(0) <> 82) Or (Chr(rDATA(1)) & Chr(rDATA(2)) & Chr(rDATA(3)) & Chr(rDATA(4)) <> Microsoft.VisualBasic.Right("000" & Hex(j + 8192 + offset), 4)) Or (rDATA(5) <> 58) Then
                System.Windows.Forms.MessageBox.Show(My.Resources.comm_failure_format & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If
            '1回目に比べてデータが違ったらエラーにする
            For i = 0 To 70 - 1
                ' Any difference in the 70 bytes, header included, fails the read. Exit For only
                ' leaves this comparison loop, so rtn is tested next to leave the outer loop.
                If rDATA_check(i) <> rDATA(i) Then
                    System.Windows.Forms.MessageBox.Show(My.Resources.comm_failure_check & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    rtn = False
                    Exit For
                End If
            Next
            If rtn = False Then
                Exit For
            End If

            ' Decodes 32 bytes from the 64 hex characters at rDATA(6..69), high character first:
            ' the pair '1','F' at positions 6 and 7 gives readTemp(0) = 31.
            For i = 0 To 31
                Dim H_Value, L_Value As Byte
                H_Value = rDATA(i * 2 + 6)
                L_Value = rDATA(i * 2 + 7)
                ' Both characters must be 0-9, A-F or a-f by character code, so Convert.ToInt32
                ' with base 16 never sees an invalid digit.
                If (((L_Value >= &H30 And L_Value <= &H39) Or (L_Value >= &H41 And L_Value <= &H46) Or (L_Value >= &H61 And L_Value <= &H66)) And ((H_Value >= &H30 And H_Value <= &H39) Or (H_Value >= &H41 And H_Value <= &H46) Or (H_Value >= &H61 And H_Value <= &H66))) Then
                    readTemp(j + i) = Convert.ToInt32(Chr(H_Value) & Chr(L_Value), 16)
                Else
                    MessageBox.Show(My.Resources.comm_failure_char & vbLf & "Colum:" & i & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    rtn = False
                    ' Stops at the first bad pair, and bytes already stored in readTemp stay.
                    ' Because the outer loop runs only once, control goes on to the progress
                    ' update and the cleanup.
                    Exit For
                End If
                If rtn = False Then
                    'エラー発生
                    Exit For
                End If
            Next

            ProgDialog.ProgressBar1.Value = 1
            ProgDialog.Label1.Text = "100%"

        Next


        ProgDialog.Close()

        Windows.Forms.Application.UseWaitCursor = False
        commUse = False
        Return rtn
    End Function

    ''' <summary>
    ''' Sends s plus the two-digit socket number and expects 71 bytes. It does not wait on commBusy,
    ''' set commUse or show messages, so callers only see False on failure.
    ''' </summary>
    Public Function readstatus()
        wDATA = "s" & socketNo.ToString("D2")
        dLen = Len(wDATA)

        If write_read_comm(71) = False Then
            Return False
        End If

        '取得失敗かつ取得データ桁数が異なる
        If (bRet = False) Or (rLen <> 71) Then
            Return False
        End If

        ' Here both bytes must match to count as socket-in-use; a reply with only one of them
        ' falls through to the 83 check.
        If rDATA(0) = 69 And rDATA(1) = 49 Then
            '他ユーザがソケットを使用中なら即エラー扱い
            Return False
        End If

        If rDATA(0) <> 83 Then
            '形式が間違ってるならエラーに
            Return False
        End If

        ' The whole buffer is decoded with code page 932 and split on colon, comma, backspace and
        ' line feed. Replace then removes every S from the first piece, not only the leading one.
        status_split = Encoding.GetEncoding(932).GetString(rDATA).Split(New Char() {":", ",", vbBack, vbLf})
        status_split(0) = status_split(0).Replace("S", "")

        Return True
    End Function

    ''' <summary>
    ''' Sends readTemp(0..2047) as 128 b commands of 16 bytes each and checks every echo. Only when
    ''' all blocks succeed does it issue one w command whose address is derived from bank.
    ''' </summary>
    Public Function writedata(ByVal formtitle As String, ByVal bank As Integer)
        Dim i, j As Integer, rtn As Boolean = True
        Dim k As Integer, H_Value, L_Value As Byte


        Windows.Forms.Application.UseWaitCursor = True

        'プログレスダイアログの表示
        ProgDialog.Label2.Text = formtitle & My.Resources.title_data_ing
        ProgDialog.ProgressBar1.Minimum = 0
        ' The bar is set to each block start j, so it stops at 2032 (99%) before the dialog
        ' closes.
        ProgDialog.ProgressBar1.Maximum = 2047
        Me.AddOwnedForm(ProgDialog)
        ProgDialog.Show()


        commUse = True
        For j = 0 To 2047 Step 16
            i = 0
            While commBusy And i < COMM_TIMEOUT
                i = i + 1
                Threading.Thread.Sleep(1)
            End While


            If ((commBusy) = True) Then
                '待ちタイムアウト
                MessageBox.Show(My.Resources.comm_err_timeout, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            ProgDialog.ProgressBar1.Value = j
            ' The percentage is truncated: j = 1024 gives Int(102400 / 2047) = 50.
            ProgDialog.Label1.Text = Int((j * 100 / 2047)) & "%"

            '中止
            If ProgDialog.DialogResult = Windows.Forms.DialogResult.Abort Then
                MessageBox.Show(formtitle & " " & My.Resources.title_data_abort, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                rtn = False
                Exit For
            End If

            ' With j = 32 and socketNo 3 the request starts b03:0020: and is followed by 32 hex
            ' characters for readTemp(32..47).
            wDATA = "b" & socketNo.ToString("D2") & ":" & Microsoft.VisualBasic.Right("000" & Hex(j), 4) & ":"

            For k = 0 To 15
                ' Pads to two digits, so 10 becomes 0A. Each readTemp entry must fit in one byte
                ' for the block to keep its length.
                wDATA = wDATA & Microsoft.VisualBasic.Right("0" & Hex(readTemp(j + k)), 2)
            Next

            dLen = Len(wDATA)

            If write_read_comm(70) = False Then
                rtn = False
                Exit For
            End If

            '取得失敗かつ取得データ桁数が異なる
            If (bRet = False) Or (rLen <> 70) Then
                System.Windows.Forms.MessageBox.Show(My.Resources.comm_failure_length & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            If rDATA(0) = 69 Or rDATA(1) = 49 Then
                '他ユーザがソケットを使用中なら即エラー扱い
                System.Windows.Forms.MessageBox.Show(My.Resources.comm_socket_used, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If

            ' The echo must start with 66 ('B'), repeat the block offset and then have 58 (':').
            If (rDATA(0) <> 66) Or (Chr(rDATA(1)) & Chr(rDATA(2)) & Chr(rDATA(3)) & Chr(rDATA(4)) <> Microsoft.VisualBasic.Right("000" & Hex(j), 4)) Or (rDATA(5) <> 58) Then
                System.Windows.Forms.MessageBox.Show(My.Resources.comm_failure_format & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
                Exit For
            End If


            ' AndAlso keeps Convert.ToInt32 from running on a pair that is not hex.
            For k = 0 To 15
                H_Value = rDATA(k * 2 + 6)
                L_Value = rDATA(k * 2 + 7)
                ' All sixteen echoed pairs are compared with readTemp.
                If ((((L_Value >= &H30 And L_Value <= &H39) Or (L_Value >= &H41 And L_Value <= &H46) Or (L_Value >= &H61 And L_Value <= &H66)) And ((H_Value >= &H30 And H_Value <= &H39) Or (H_Value >= &H41 And H_Value <= &H46) Or (H_Value >= &H61 And H_Value <= &H66))) AndAlso (readTemp(j + k) = Convert.ToInt32(Chr(H_Value) & Chr(L_Value), 16))) Then
                Else
                    ' The same message covers both a malformed pair and a value mismatch; Colum is
                    ' the index k within the block.
                    MessageBox.Show(My.Resources.comm_failure_char & vbLf & "Colum:" & k & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    rtn = False
                    Exit For
                End If


            Next
            ' Needed because the Exit For above only leaves the k loop.
            If rtn = False Then
                'エラー発生
                Exit For
            End If
        Next

        '最後に書き込み...b-commandとw-commandをロックする
        If rtn = True Then
            ' The w command runs only if no block failed and no abort occurred, and it gets its
            ' own commBusy wait.
            i = 0
            While commBusy And i < COMM_TIMEOUT
                i = i + 1
                Threading.Thread.Sleep(1)
            End While

            If ((commBusy) = True) Then
                '待ちタイムアウト
                MessageBox.Show(My.Resources.comm_err_timeout, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                rtn = False
            Else
                ' The address is 8192 + 2048 * bank: bank 1 gives 10240 = &H2800, so the request
                ' is w03:2800 for socket 3.
                wDATA = "w" & socketNo.ToString("D2") & ":" & Microsoft.VisualBasic.Right("000" & Hex(2048 * bank + 8192), 4)

                dLen = Len(wDATA)

                ' Only a 2-byte reply is expected, and its first byte must be 87 ('W').
                If write_read_comm(2) = False Then
                    rtn = False
                ElseIf (bRet = False) Or (rLen <> 2) Then
                    '取得失敗かつ取得データ桁数が異なる
                    System.Windows.Forms.MessageBox.Show(My.Resources.comm_failure_length & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    rtn = False
                ElseIf rDATA(0) = 69 Or rDATA(1) = 49 Then
                    '他ユーザがソケットを使用中なら即エラー扱い
                    System.Windows.Forms.MessageBox.Show(My.Resources.comm_socket_used, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    rtn = False
                ElseIf (rDATA(0) <> 87) Then
                    System.Windows.Forms.MessageBox.Show(My.Resources.comm_failure_format & vbLf & "DATA:" & Encoding.GetEncoding(932).GetString(rDATA) & vbLf & vbLf, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    rtn = False
                End If
            End If
        End If


        ' Reached on every path, so the dialog closes and commUse clears after a failure or an
        ' abort as well.
        ProgDialog.Close()
        commUse = False
        Windows.Forms.Application.UseWaitCursor = False
        Return rtn
    End Function

End Class
