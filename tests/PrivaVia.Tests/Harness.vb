<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test on one UI thread with the program's own Form1 (its default instance), answers
''' modal windows from a queue and records the text of every message box.
''' </summary>
Public Module Ui
    Private host As Form
    Private ReadOnly handlers As New Queue(Of Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)
    Public ReadOnly Messages As New List(Of String)

    Public ReadOnly Property Main As PrivaVia.Form1
        Get
            Return PrivaVia.My.MyProject.Forms.Form1
        End Get
    End Property

    ''' <summary>Runs action on the UI thread with a new, shown main window.</summary>
    Public Sub Run(ByVal action As Action)
        If host Is Nothing Then
            Dim ready As New Threading.ManualResetEvent(False)
            Dim t As New Threading.Thread(
                Sub()
                    host = New Form
                    host.CreateControl()
                    Dim h = host.Handle
                    Dim poller As New Timer With {.Interval = 50}
                    AddHandler poller.Tick, AddressOf Poll
                    poller.Start()
                    ready.Set()
                    Application.Run()
                End Sub)
            t.IsBackground = True
            t.SetApartmentState(Threading.ApartmentState.STA)
            t.Start()
            ready.WaitOne()
        End If
        Dim err As Exception = Nothing
        host.Invoke(CType(
            Sub()
                Try
                    NewMain()
                    action()
                Catch ex As Exception
                    err = ex
                Finally
                    DropMain()
                End Try
            End Sub, MethodInvoker))
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    Private Sub NewMain()
        handlers.Clear()
        Messages.Clear()
        Main.Show()
        Pump(100)
    End Sub

    Private Sub DropMain()
        If Main.ConnectToolStripMenuItem.Checked Then Main.Disconnect()
        PrivaVia.My.MyProject.Forms.Form1 = Nothing
    End Sub

    Private Sub Poll(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not f.Modal OrElse Not f.Visible OrElse seen.Contains(f) Then Continue For
            seen.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
            End If
            Dim h As Action(Of Form) = If(handlers.Count > 0, handlers.Dequeue(), Sub(m) m.Close())
            host.BeginInvoke(CType(Sub() h(f), MethodInvoker))
        Next
    End Sub

    ''' <summary>Queues what to do with the next modal window (message box or dialog).</summary>
    Public Sub OnModal(ByVal handler As Action(Of Form))
        handlers.Enqueue(handler)
    End Sub

    ''' <summary>Queues a click on the button of the next modal window whose text is answer.</summary>
    Public Sub Reply(ByVal answer As String)
        OnModal(Sub(f) Click(f, answer))
    End Sub

    Public Sub Click(ByVal f As Control, ByVal text As String)
        Find(Of Button)(f, Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    ''' <summary>The first control of type T under parent that fits, depth first.</summary>
    Public Function Find(Of T As Control)(ByVal parent As Control, Optional ByVal fits As Func(Of T, Boolean) = Nothing) As T
        For Each c As Control In parent.Controls
            Dim hit = TryCast(c, T)
            If hit IsNot Nothing AndAlso (fits Is Nothing OrElse fits(hit)) Then Return hit
            hit = Find(c, fits)
            If hit IsNot Nothing Then Return hit
        Next
        Return Nothing
    End Function

    ''' <summary>Keeps the UI running for ms milliseconds, or until done is true.</summary>
    Public Function Pump(ByVal ms As Integer, Optional ByVal done As Func(Of Boolean) = Nothing) As Boolean
        Dim until = Date.Now.AddMilliseconds(ms)
        Do While Date.Now < until
            If done IsNot Nothing AndAlso done() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done IsNot Nothing AndAlso done()
    End Function

    ''' <summary>Answers the next file dialog (a Form under Mono) with path and presses button.</summary>
    Public Sub FileDialog(ByVal path As String, ByVal button As String)
        OnModal(Sub(f)
                    Find(Of ComboBox)(f, Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                    Click(f, button)
                End Sub)
    End Sub

    ''' <summary>Connects the main window to the ENIGMA stand-in through the connect dialog.</summary>
    Public Sub Connect()
        OnModal(Sub(f)
                    Find(Of ComboBox)(f).Text = Enigma.Port
                    Click(f, "Connect")
                End Sub)
        Main.ConnectToolStripMenuItem.PerformClick()
        Assert.True(Main.ConnectToolStripMenuItem.Checked, String.Join(vbLf, Messages))
    End Sub
End Module

''' <summary>Runs the ENIGMA stand-in (or a test peer script beside this file) behind socat on a pty, as stubs/start does.</summary>
Public Module Enigma
    Public ReadOnly Port As String = "/tmp/ttyENIGMA-test" & Process.GetCurrentProcess().Id
    Private socat As Process

    ' A stand-in left running would keep the runner's output open after the tests.
    Sub New()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If socat IsNot Nothing AndAlso Not socat.HasExited Then socat.Kill()
    End Sub

    Public Sub Start(Optional ByVal args As String = "3000 512", Optional ByVal peer As String = Nothing)
        [Stop]()
        ' A killed socat leaves its link behind, and Start must not take it for the new one.
        File.Delete(Port)
        Dim root = Path.GetDirectoryName(GetType(Ui).Assembly.Location)
        Do Until Directory.Exists(Path.Combine(root, "stubs"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim exe = Path.Combine(root, "stubs/EnigmaStub/bin/Debug/net48/EnigmaStub.exe")
        Dim command = If(peer Is Nothing, "mono " & exe & " " & args, "bash " & Path.Combine(root, "tests/PrivaVia.Tests", peer))
        socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & Port & ",ignoreeof EXEC:""" & command & """") With {.UseShellExecute = False})
        Pump(5000, Function() File.Exists(Port))
    End Sub

    Public Sub [Stop]()
        If socat Is Nothing Then Return
        If Not socat.HasExited Then socat.Kill()
        socat.WaitForExit()
        socat = Nothing
    End Sub
End Module
