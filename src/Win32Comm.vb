' Win32 serial declarations used by Form1; compiled on Windows only (stubs/Kernel32.vb stands in elsewhere).
Module Win32Comm
    ''' <summary>
    ''' The fields follow the Win32 DCB in order and size, since it is passed ByRef to GetCommState
    ''' and SetCommState; fBitFields packs that structure's flag bits.
    ''' </summary>
    Structure DCB
        Public DCBlength, BaudRate, fBitFields As Integer
        Public wReserved, XonLim, XoffLim As Short
        Public ByteSize, Parity, StopBits As Byte
        Public XonChar, XoffChar, ErrorChar, EofChar, EvtChar As Byte
        Public wReserved1 As Short
    End Structure
    ''' <summary>
    ''' All values are milliseconds; Win32 bounds a read by ReadTotalTimeoutMultiplier times the
    ''' byte count plus ReadTotalTimeoutConstant.
    ''' </summary>
    Structure COMMTIMEOUTS
        Public ReadIntervalTimeout, ReadTotalTimeoutMultiplier, ReadTotalTimeoutConstant, WriteTotalTimeoutMultiplier, WriteTotalTimeoutConstant As Integer
    End Structure
    ''' <summary>
    ''' cbInQue is the count of received bytes not yet read.
    ''' </summary>
    Structure COMSTAT
        Public fBitFields, cbInQue, cbOutQue As Integer
    End Structure
    Public Const PURGE_TXABORT = &H1, PURGE_RXABORT = &H2, PURGE_TXCLEAR = &H4, PURGE_RXCLEAR = &H8
    Public Const GENERIC_READ = &H80000000, GENERIC_WRITE = &H40000000, OPEN_EXISTING = 3, FILE_ATTRIBUTE_NORMAL = &H80
    ''' <summary>
    ''' Declare without a charset marshals String as ANSI, matching CreateFileA; on failure Win32
    ''' returns INVALID_HANDLE_VALUE, which is -1 here.
    ''' </summary>
    Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (lpFileName As String, dwDesiredAccess As Integer, dwShareMode As Integer, lpSecurityAttributes As IntPtr, dwCreationDisposition As Integer, dwFlagsAndAttributes As Integer, hTemplateFile As IntPtr) As Integer
    Declare Function CloseHandle Lib "kernel32" (hObject As Integer) As Boolean
    Declare Function GetCommState Lib "kernel32" (nCid As Integer, ByRef lpDCB As DCB) As Boolean
    Declare Function SetCommState Lib "kernel32" (hCommDev As Integer, ByRef lpDCB As DCB) As Boolean
    Declare Function SetCommTimeouts Lib "kernel32" (hFile As Integer, ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean
    Declare Function PurgeComm Lib "kernel32" (hFile As Integer, dwFlags As Integer) As Boolean
    ''' <summary>
    ''' The String is marshaled as ANSI, so each character becomes one byte through the system code
    ''' page.
    ''' </summary>
    Declare Function WriteFile Lib "kernel32" Alias "WriteFile" (hFile As Integer, lpBuffer As String, nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, lpOverlapped As IntPtr) As Boolean
    ''' <summary>
    ''' This returns True even when the timeout ends the read early; lpNumberOfBytesRead then tells
    ''' how many bytes arrived.
    ''' </summary>
    Declare Function ReadFile Lib "kernel32" (hFile As Integer, <Runtime.InteropServices.Out()> lpBuffer() As Byte, nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, lpOverlapped As IntPtr) As Boolean
    Declare Function ClearCommError Lib "kernel32" (hFile As Integer, ByRef lpErrors As Integer, ByRef lpStat As COMSTAT) As Boolean
End Module
