Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

' Shared by the tests of both programs: the stand-in server on a free loopback port, and a user's
' hand on the windows of a program that runs on a UI thread of its own.
Public Module Harness

    ' Starts the stand-in server and returns its URL, the setting that the programs read.
    Public Function StartServer(ByRef server As Process) As String
        Dim url As String = DeadUrl()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OpcXmlDaServer.exe")
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & url)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        server = Process.Start(info)
        server.StandardOutput.ReadLine()
        Return url
    End Function

    ' A URL on a free loopback port, on which nothing answers yet.
    Public Function DeadUrl() As String
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return "http://127.0.0.1:" & port & "/OpcXmlDaService/OpcXmlDaService.asmx"
    End Function

    Public Function TempDir(ByVal ParamArray urls() As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "opcxmlda-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        If urls.Length > 0 Then File.WriteAllLines(Path.Combine(dir, "OpcXmlDa.SrvUrls"), urls)
        Return dir
    End Function

    ' Runs the program's start on a UI thread that stays in its message loop for the whole run.
    Public Sub StartUi(ByVal start As ThreadStart)
        Dim ui As New Thread(start)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
    End Sub

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > limit Then Throw New TimeoutException("condition not met in " & seconds & " s")
            Thread.Sleep(50)
        Loop
    End Sub

    Public Function OnUi(Of T)(ByVal ui As Control, ByVal f As Func(Of T)) As T
        Return CType(ui.Invoke(f), T)
    End Function

    Public Sub OnUi(ByVal ui As Control, ByVal a As Action)
        ui.Invoke(a)
    End Sub

    ' Starts a user's action that may open a modal window; EndInvoke waits for it to end.
    Public Function Begin(ByVal ui As Control, ByVal a As Action) As IAsyncResult
        Return ui.BeginInvoke(a)
    End Function

    ' The open window of the given kind, once it is shown.
    Public Function Opened(Of F As Form)(ByVal ui As Control, Optional ByVal test As Func(Of F, Boolean) = Nothing) As F
        Dim found As F = Nothing
        WaitFor(Function()
                    found = OnUi(ui, Function() Application.OpenForms.OfType(Of F)().LastOrDefault( _
                        Function(w) w.Visible AndAlso (test Is Nothing OrElse test(w))))
                    Return found IsNot Nothing
                End Function)
        Return found
    End Function

    ' Reads the text of the message box that is open, and closes it as its OK button does.
    Public Function MessageText(ByVal ui As Control) As String
        Dim box As Form = Opened(Of Form)(ui, Function(w) w.GetType().Name = "MessageBoxForm")
        Return OnUi(ui, Function()
                            Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                            box.Close()
                            Return text
                        End Function)
    End Function

    ' The user leaves a field: its LostFocus handler runs.
    Public Sub Leave(ByVal field As Control)
        GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(field, New Object() {EventArgs.Empty})
    End Sub

    ' A click on a toolbar button.
    Public Sub Press(ByVal bar As ToolBar, ByVal text As String)
        Dim button As ToolBarButton = bar.Buttons.Cast(Of ToolBarButton)().First(Function(b) b.Text = text)
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(bar, New Object() {New ToolBarButtonClickEventArgs(button)})
    End Sub
End Module
