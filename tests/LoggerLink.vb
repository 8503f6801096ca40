''' <summary>
''' Test helper: a pty pair made by socat, PortName for the program and the other end for the
''' logger stand-in, which is started with the given readings and options; Form1 shown as the
''' program shows it, and the steps a user takes in it.
''' </summary>
Public Class LoggerLink
    Implements IDisposable

    Public Const PortName As String = "/dev/ttyUSB8"
    Const LoggerEnd As String = "/tmp/gardemex-test-logger"
    Public Folder As String
    Public Form As GardeMex.Form1
    Dim socat As Process
    Dim logger As Process
    Dim received As New List(Of Integer)
    Dim ready As Boolean

    Public Sub New(ByVal readings() As String, ByVal ParamArray options() As String)
        Folder = Path.Combine(Path.GetTempPath(), "gardemex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        File.WriteAllLines(Path.Combine(Folder, "readings.txt"), readings)

        File.Delete(PortName)
        File.Delete(LoggerEnd)
        socat = Process.Start("socat", "pty,raw,echo=0,link=" & PortName & " pty,raw,echo=0,link=" & LoggerEnd)
        WaitFor(Function() File.Exists(PortName) And File.Exists(LoggerEnd), 10, "the pty link")

        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LoggerStandIn.exe") & """ " & LoggerEnd & " """ & Path.Combine(Folder, "readings.txt") & """ " & String.Join(" ", options))
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        logger = Process.Start(start)
        AddHandler logger.OutputDataReceived, AddressOf logger_output
        logger.BeginOutputReadLine()
        WaitFor(Function() ready, 20, "the logger stand-in")

        Form = New GardeMex.Form1
        Form.Show()
    End Sub

    ''' <summary>
    ''' Readings 0 to count - 1, one second apart from 2026-03-14 10:00:00, in bar and C; reading i
    ''' is i.25, i.5, i.75 and i.25, exact in two decimals.
    ''' </summary>
    Public Shared Function Readings(Optional ByVal count As Integer = 70) As String()
        Return Enumerable.Range(0, count).Select(Function(i) New DateTime(2026, 3, 14, 10, 0, 0).AddSeconds(i).ToString("yyyy-MM-dd HH:mm:ss") & String.Format(" {0}.250 {0}.500 {0}.75 {0}.25", i)).ToArray()
    End Function

    ''' <summary>
    ''' Whether this process holds no file open on the program's end of the link.
    ''' </summary>
    Public Function Link_closed() As Boolean
        Dim pty As String = New Mono.Unix.UnixSymbolicLinkInfo(PortName).ContentsPath
        Return Not Directory.GetFiles("/proc/self/fd").Any(Function(fd) New Mono.Unix.UnixSymbolicLinkInfo(fd).ContentsPath = pty)
    End Function

    Private Sub logger_output(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        SyncLock received
            If e.Data = "ready" Then
                ready = True
            ElseIf e.Data IsNot Nothing AndAlso e.Data.StartsWith("RX ") Then
                received.Add(Integer.Parse(e.Data.Substring(3)))
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' The bytes the logger stand-in has received so far.
    ''' </summary>
    Public Function Received_bytes() As Integer()
        SyncLock received
            Return received.ToArray()
        End SyncLock
    End Function

    ''' <summary>
    ''' Pumps the form's messages until condition holds, and fails the test after seconds.
    ''' </summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal seconds As Double, ByVal what As String)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition() And DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        Assert.True(condition(), "waited in vain for " & what)
    End Sub

    ''' <summary>
    ''' Pumps the form's messages for seconds.
    ''' </summary>
    Public Shared Sub Pump(ByVal seconds As Double)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>
    ''' A click on the port list, as the user gives it.
    ''' </summary>
    Public Sub ListPorts()
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form.cbbCOMPorts, New Object() {EventArgs.Empty})
    End Sub

    Public Sub Connect()
        ListPorts()
        Form.cbbCOMPorts.SelectedItem = PortName
        Form.btnConnect.PerformClick()
        Assert.True(Form.SerialPort1.IsOpen)
    End Sub

    ''' <summary>
    ''' Answers the next dialog that opens over the form: its AcceptButton is clicked when accept
    ''' is set, otherwise it is closed. Dialog_text then holds the texts that the dialog keeps.
    ''' </summary>
    Public Sub AnswerDialog(ByVal accept As Boolean)
        Dim answer As New Timer()
        answer.Interval = 200
        AddHandler answer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot Form)
                If dialog IsNot Nothing Then
                    answer.Stop()
                    Dialog_text = String.Join(" ", dialog.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) f.GetValue(dialog)))
                    If accept Then dialog.AcceptButton.PerformClick() Else dialog.Close()
                End If
            End Sub
        answer.Start()
    End Sub

    Public Dialog_text As String = ""

    ''' <summary>
    ''' Clicks Start Data Capture and answers the folder dialog with Folder (OK) or closes it.
    ''' </summary>
    Public Sub StartCapture(Optional ByVal accept As Boolean = True)
        Form.FolderBrowserDialog1.SelectedPath = Folder
        AnswerDialog(accept)
        Form.btnStartCapture.PerformClick()
    End Sub

    ''' <summary>
    ''' Connects, starts a capture and waits until it is complete.
    ''' </summary>
    Public Sub Download()
        Connect()
        StartCapture()
        WaitFor(Function() Form.lblComplete.Text = "COMPLETE", 20, "COMPLETE")
    End Sub

    ''' <summary>
    ''' Connects, starts a capture and waits until frames frames are ACKed.
    ''' </summary>
    Public Sub Capture_frames(ByVal frames As Integer)
        Connect()
        StartCapture()
        WaitFor(Function() Form.lblACK.Text = frames.ToString(), 10, frames & " frames")
    End Sub

    ''' <summary>
    ''' Ends the pty link, so that the program's end of it can no longer be opened.
    ''' </summary>
    Public Sub Unlink()
        socat.Kill()
        socat.WaitForExit()
        File.Delete(PortName)
    End Sub

    ''' <summary>
    ''' The lines of the one CSV file in Folder.
    ''' </summary>
    Public Function Csv_lines() As String()
        Return File.ReadAllLines(Directory.GetFiles(Folder, "*.csv").Single())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Form.Close()
        Pump(0.3)
        If Not logger.HasExited Then logger.Kill()
        If Not socat.HasExited Then socat.Kill()
        Directory.Delete(Folder, True)
    End Sub
End Class
