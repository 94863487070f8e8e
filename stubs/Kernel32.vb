' Stand-in for the kernel32 serial calls on Linux/Mono (a pty opened as a FileStream); not the real Win32 API.
Module Kernel32
    Structure DCB
        Public DCBlength, BaudRate, fBitFields As Integer
        Public wReserved, XonLim, XoffLim As Short
        Public ByteSize, Parity, StopBits As Byte
        Public XonChar, XoffChar, ErrorChar, EofChar, EvtChar As Byte
        Public wReserved1 As Short
    End Structure
    Structure COMMTIMEOUTS
        Public ReadIntervalTimeout, ReadTotalTimeoutMultiplier, ReadTotalTimeoutConstant, WriteTotalTimeoutMultiplier, WriteTotalTimeoutConstant As Integer
    End Structure
    Structure COMSTAT
        Public fBitFields, cbInQue, cbOutQue As Integer
    End Structure
    Public Const PURGE_TXABORT = &H1, PURGE_RXABORT = &H2, PURGE_TXCLEAR = &H4, PURGE_RXCLEAR = &H8
    Public Const GENERIC_READ = &H80000000, GENERIC_WRITE = &H40000000, OPEN_EXISTING = 3, FILE_ATTRIBUTE_NORMAL = &H80

    Private Structure PollFd
        Public fd As Integer, events, revents As Short
    End Structure
    Private Declare Function poll Lib "libc" (ByRef fds As PollFd, nfds As IntPtr, timeout As Integer) As Integer
    Private Class Port
        Public Stream As IO.FileStream, Received As New Queue(Of Byte), Timeouts As COMMTIMEOUTS, State As DCB, Closed As Boolean
        Sub Reader()
            Dim b(255) As Byte, n As Integer, f As New PollFd With {.fd = Stream.SafeFileHandle.DangerousGetHandle().ToInt32(), .events = 1}
            Try
                Do Until Closed
                    If poll(f, New IntPtr(1), 50) <= 0 Then Continue Do
                    n = Stream.Read(b, 0, b.Length)
                    If n <= 0 Then Exit Do
                    SyncLock Received
                        For i = 0 To n - 1 : Received.Enqueue(b(i)) : Next
                    End SyncLock
                Loop
            Catch
            End Try
        End Sub
    End Class
    Private Ports As New Dictionary(Of Integer, Port)

    Private Function PortOf(h As Integer) As Port
        Dim p As Port = Nothing
        SyncLock Ports : Ports.TryGetValue(h, p) : End SyncLock
        Return p
    End Function

    Function CreateFile(lpFileName As String, dwDesiredAccess As Integer, dwShareMode As Integer, lpSecurityAttributes As IntPtr, dwCreationDisposition As Integer, dwFlagsAndAttributes As Integer, hTemplateFile As IntPtr) As Integer
        Dim p As New Port, h = 1
        Try
            p.Stream = New IO.FileStream(lpFileName, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, 1)
        Catch
            Return -1
        End Try
        SyncLock Ports
            While Ports.ContainsKey(h) : h += 1 : End While
            Ports(h) = p
        End SyncLock
        Call New Threading.Thread(AddressOf p.Reader) With {.IsBackground = True}.Start()
        Return h
    End Function

    Function CloseHandle(hObject As Integer) As Boolean
        Dim p = PortOf(hObject) : If p Is Nothing Then Return False
        SyncLock Ports : Ports.Remove(hObject) : End SyncLock
        p.Closed = True
        Try : p.Stream.Close() : Catch : End Try
        Return True
    End Function

    Function GetCommState(nCid As Integer, ByRef lpDCB As DCB) As Boolean
        Dim p = PortOf(nCid) : If p Is Nothing Then Return False
        lpDCB = p.State : Return True
    End Function

    ''' <summary>
    ''' The DCB is only stored, so baud rate and framing never reach the pty, unlike Windows;
    ''' GetCommState returns zeros until a set.
    ''' </summary>
    Function SetCommState(hCommDev As Integer, ByRef lpDCB As DCB) As Boolean
        Dim p = PortOf(hCommDev) : If p Is Nothing Then Return False
        p.State = lpDCB : Return True
    End Function

    Function SetCommTimeouts(hFile As Integer, ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean
        Dim p = PortOf(hFile) : If p Is Nothing Then Return False
        p.Timeouts = lpCommTimeouts : Return True
    End Function

    ''' <summary>
    ''' dwFlags is ignored: every call drops all received bytes and no output, whereas Windows
    ''' purges what the flags name.
    ''' </summary>
    Function PurgeComm(hFile As Integer, dwFlags As Integer) As Boolean
        Dim p = PortOf(hFile) : If p Is Nothing Then Return False
        SyncLock p.Received : p.Received.Clear() : End SyncLock
        Return True
    End Function

    Function WriteFile(hFile As Integer, lpBuffer As String, nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, lpOverlapped As IntPtr) As Boolean
        Dim p = PortOf(hFile) : lpNumberOfBytesWritten = 0
        If p Is Nothing Or lpBuffer Is Nothing Then Return False
        Dim b = Text.Encoding.GetEncoding(28591).GetBytes(lpBuffer.Substring(0, Math.Max(0, Math.Min(nNumberOfBytesToWrite, lpBuffer.Length))))
        Try : p.Stream.Write(b, 0, b.Length) : p.Stream.Flush() : Catch : Return False : End Try
        lpNumberOfBytesWritten = b.Length
        Return True
    End Function

    Function ReadFile(hFile As Integer, <Runtime.InteropServices.Out()> lpBuffer() As Byte, nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, lpOverlapped As IntPtr) As Boolean
        Dim p = PortOf(hFile) : lpNumberOfBytesRead = 0
        If p Is Nothing Then Return False
        Dim n = Math.Min(nNumberOfBytesToRead, lpBuffer.Length), sw = Diagnostics.Stopwatch.StartNew()
        ' Only the two total read timeouts count, and interval timeouts are ignored. With both at
        ' 0 this returns at once with whatever is queued, whereas Windows then waits for every
        ' requested byte.
        Dim ms As Long = p.Timeouts.ReadTotalTimeoutConstant + CLng(p.Timeouts.ReadTotalTimeoutMultiplier) * nNumberOfBytesToRead
        While p.Received.Count < n AndAlso sw.ElapsedMilliseconds < ms
            Threading.Thread.Sleep(1)
        End While
        SyncLock p.Received
            While lpNumberOfBytesRead < n AndAlso p.Received.Count > 0
                lpBuffer(lpNumberOfBytesRead) = p.Received.Dequeue()
                lpNumberOfBytesRead += 1
            End While
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' Errors are always 0 and only cbInQue is set, unlike Windows, which fills all of COMSTAT.
    ''' </summary>
    Function ClearCommError(hFile As Integer, ByRef lpErrors As Integer, ByRef lpStat As COMSTAT) As Boolean
        Dim p = PortOf(hFile) : If p Is Nothing Then Return False
        lpErrors = 0
        SyncLock p.Received : lpStat.cbInQue = p.Received.Count : End SyncLock
        Return True
    End Function
End Module
