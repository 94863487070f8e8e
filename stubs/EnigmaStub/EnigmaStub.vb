' Stand-in for the ENIGMA device (protocol of DESIGN.md on raw stdin/stdout); not the real firmware.
Module EnigmaStub
    Dim Mem(65535) As Byte, Buf(2047) As Byte
    Dim Lens As New Collections.Generic.Dictionary(Of Char, Integer) From {{"s"c, 3}, {"r"c, 8}, {"i"c, 9}, {"b"c, 41}, {"w"c, 8}}
    Dim Rpm As Integer = 3000, Raw As Integer = 512, Rate As Integer = -1

    Function Word(a As Integer) As Integer
        Return Mem(a And &HFFFF) * 256 + Mem((a + 1) And &HFFFF)
    End Function

    Function Clamp(v As Integer, lo As Integer, hi As Integer) As Integer
        Return Math.Max(lo, Math.Min(hi, v))
    End Function

    Function Status() As String
        Dim closed = Word(&H2020), full = Word(&H2022), thr As Integer
        If full > closed Then thr = Clamp((Raw - closed) * 1000 \ (full - closed), 0, 1000) Else thr = Clamp(CInt(Raw / 1.023), 0, 1000)
        Dim i = Clamp(CInt((Rpm - 1000) / 500), 0, 28), j = Clamp(CInt(thr / 50), 0, 20)
        Dim c = (j * 32 + i) * 2
        Dim f() As Integer = {0, Rpm, thr, Raw, 0, &H320, If(Rate < 0, thr, Rate), Word(&H2000), Word(&H2800 + c), Word(&H3000 + c), Word(&H3800 + c), Word(&H3000 + c), Word(&H3800 + c), Word(&H4000 + c)}
        Dim s = "S" & (f(0) And &HFFFF).ToString("X4") & ":"
        For k = 1 To 13
            s &= (f(k) And &HFFFF).ToString("X4") & If(k < 13, ",", vbLf)
        Next
        Return s
    End Function

    Function HexOf(src() As Byte, start As Integer, mask As Integer) As String
        Dim sb As New StringBuilder
        For k = 0 To 31
            sb.Append(src((start + k) And mask).ToString("X2"))
        Next
        Return sb.ToString()
    End Function

    Sub Main(args() As String)
        If args.Length > 0 Then Rpm = CInt(args(0))
        If args.Length > 1 Then Raw = CInt(args(1))
        If args.Length > 2 Then Rate = CInt(args(2))
        Dim sin = Console.OpenStandardInput(), sout = Console.OpenStandardOutput()
        Do
            Dim c = sin.ReadByte()
            If c < 0 Then Exit Do
            Dim len As Integer
            If Not Lens.TryGetValue(ChrW(c), len) Then Continue Do
            Dim cmd = New StringBuilder().Append(ChrW(c))
            While cmd.Length < len
                Dim b = sin.ReadByte()
                If b < 0 Then Exit Do
                cmd.Append(ChrW(b))
            End While
            Dim q = cmd.ToString(), r As String = Nothing
            Try
                Dim aa = If(len > 3, q.Substring(4, 4), ""), a = If(len > 3, Convert.ToInt32(aa, 16), 0)
                Select Case q(0)
                    Case "s"c : r = Status()
                    Case "r"c : r = "R" & aa & ":" & HexOf(Mem, a, &HFFFF)
                    Case "i"c
                        Array.Copy(Mem, a And &HF800, Buf, 0, 2048)
                        r = "I" & aa & ":"
                    Case "b"c
                        For k = 0 To 15
                            Buf((a + k) And &H7FF) = Convert.ToByte(q.Substring(9 + k * 2, 2), 16)
                        Next
                        r = "B" & aa & ":" & HexOf(Buf, a, &H7FF)
                    Case "w"c
                        Array.Copy(Buf, 0, Mem, a And &HF800, 2048)
                        r = "W:"
                End Select
            Catch
            End Try
            If r IsNot Nothing Then
                Dim o = Encoding.ASCII.GetBytes(r)
                sout.Write(o, 0, o.Length)
                sout.Flush()
            End If
        Loop
    End Sub
End Module
