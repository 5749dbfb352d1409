Imports System.Diagnostics

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' StandIn is the class fixture: xUnit makes one for ClientTests, so a single server process serves
''' every test of the class, and Dispose ends it after the last test.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Public ReadOnly Url As String
    ''' <summary>
    ''' Set inside StartServer through its ByRef parameter; StartServer waits for the server's first
    ''' line of output before it hands back the URL.
    ''' </summary>
    Private ReadOnly server As Process

    Public Sub New()
        Url = StartServer(server)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

' Program 2 started as its application framework starts it, one run a test, in a
' folder of its own that holds the URL list, against the stand-in server.
Public Class ClientTests
    Implements IClassFixture(Of StandIn)
    Private ReadOnly standIn As StandIn
    ''' <summary>
    ''' The program's main form for the running test; xUnit makes a new ClientTests for each test,
    ''' and Start sets this field.
    ''' </summary>
    Private main As formMain

    Public Sub New(ByVal standIn As StandIn)
        Me.standIn = standIn
    End Sub

    Private Sub Start(ByVal ParamArray urls() As String)
        ' The program reads and saves its URL list in the current folder; TempDir writes the list
        ' only when URLs are given, so Start() leaves the folder empty.
        Environment.CurrentDirectory = TempDir(urls)
        ' Forms of earlier runs can still be open, so they are noted here and left out of the
        ' search below.
        Dim before() As formMain = Application.OpenForms.OfType(Of formMain)().ToArray()
        ' The entry point gets an empty argument array and keeps its STA thread in the message
        ' loop until the program ends.
        StartUi(Sub() GetType(formMain).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
        WaitFor(Function()
                    ' A created handle is needed before Invoke and BeginInvoke on main can reach
                    ' the UI thread.
                    main = Application.OpenForms.OfType(Of formMain)().FirstOrDefault(Function(f) Not before.Contains(f) AndAlso f.IsHandleCreated AndAlso f.Visible)
                    Return main IsNot Nothing
                End Function)
    End Sub

    Private Sub Close()
        OnUi(main, Sub() main.Close())
    End Sub

    Private Function Log() As String
        Return OnUi(main, Function() main.tbLog.Text)
    End Function

    Private Function Names(ByVal nodes As TreeNodeCollection) As String()
        ' Tree nodes belong to the UI thread, so they are read there.
        Return OnUi(main, Function() nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
    End Function

    <Fact>
    Public Sub StartTakesTheFirstSavedUrlIntoTheTitle()
        ' Only the first URL goes into the title, so nothing is ever sent to the second address.
        Start(standIn.Url, "http://127.0.0.1:9/other.asmx")
        Assert.Equal(APPNAME & " - " & standIn.Url, OnUi(main, Function() main.Text))
        Close()
    End Sub

    <Fact>
    Public Sub StartWithoutUrlListTakesTheDefaultAndAServerThatDoesNotAnswerIsLogged()
        Start()
        Assert.Equal(APPNAME & " - http://localhost/OpcXmlDaService/OpcXmlDaService.asmx", OnUi(main, Function() main.Text))
        ' DeadUrl's port was free a moment ago and its listener is stopped, so connecting to it
        ' fails.
        Dim dead As String = DeadUrl()
        ' The Server button opens formURL modally, so a blocking Invoke would not return until the
        ' dialog closed; Begin lets the test fill in the dialog, and EndInvoke waits for the
        ' handler to finish.
        Dim action As IAsyncResult = Begin(main, Sub() Press(main.toolBar, "Server"))
        Dim dialog As formURL = Opened(Of formURL)(main)
        OnUi(main, Sub()
                       dialog.cbServiceUrl.Text = dead
                       dialog.buttonOK.PerformClick()
                   End Sub)
        main.EndInvoke(action)
        OnUi(main, Sub() Press(main.toolBar, "GetStatus"))
        Assert.Contains("ConnectFailure", Log())
        Close()
    End Sub

    <Fact>
    Public Sub ServerButtonSetsTheUrlTheTitleAndTheOrderOfTheList()
        Dim other As String = "http://127.0.0.1:9/other.asmx"
        Start(other, standIn.Url)
        Dim action As IAsyncResult = Begin(main, Sub() Press(main.toolBar, "Server"))
        Dim dialog As formURL = Opened(Of formURL)(main)
        OnUi(main, Sub()
                       dialog.cbServiceUrl.SelectedIndex = 1
                       dialog.buttonOK.PerformClick()
                   End Sub)
        main.EndInvoke(action)
        Assert.Equal(APPNAME & " - " & standIn.Url, OnUi(main, Function() main.Text))
        Assert.Equal(New Object() {standIn.Url, other}, OnUi(main, Function() dialog.cbServiceUrl.Items.Cast(Of Object).ToArray()))
        ' Closing saves the list in its new order.
        Close()
        ' The relative path resolves against the temporary folder that Start made current.
        Assert.Equal({standIn.Url, other}, File.ReadAllLines("OpcXmlDa.SrvUrls"))
    End Sub

    <Fact>
    Public Sub GetStatusShowsTheServersStatusInTheLog()
        Start(standIn.Url)
        OnUi(main, Sub() Press(main.toolBar, "GetStatus"))
        Dim text As String = Log()
        Assert.Contains("Vendors: OPC XML-DA stand-in server" & vbCrLf & "Product Version: 1.0" & vbCrLf & "Status Info: running" & vbCrLf & _
            "Interface Version: XML_DA_Version_1_0" & vbCrLf & "Locale Ids: en,  it" & vbCrLf & "Server avviato alle: ", text)
        Assert.Contains("Server State: running" & vbCrLf & "Revised Locale Id: it" & vbCrLf & "Tempo trascorso dalla richiesta: ", text)
        ' The reply comes after the request is received, so the time between is not negative.
        Assert.DoesNotContain("Tempo trascorso dalla richiesta: -", text)
        Close()
    End Sub

    <Fact>
    Public Sub RefreshLoadsTheBranchTree()
        Start(standIn.Url)
        OnUi(main, Sub() Press(main.toolBar, "Refresh"))
        Dim root As TreeNode = OnUi(main, Function() main.tvBranches.Nodes(0))
        Assert.Equal("Server", root.Text)
        Assert.Equal({"Plant", "Tanks"}, Names(root.Nodes))
        Assert.Equal({"Line1", "Line2"}, Names(root.Nodes(0).Nodes))
        Close()
    End Sub

    <Fact>
    Public Sub ClickOnABranchBrowsesItsItemsWhileTheServerHasMore()
        Start(standIn.Url)
        OnUi(main, Sub() Press(main.toolBar, "Refresh"))
        ' Setting SelectedNode raises the selection handling that browses; Nodes(0).Nodes(1) is
        ' the "Tanks" branch.
        OnUi(main, Sub() main.tvBranches.SelectedNode = main.tvBranches.Nodes(0).Nodes(1))
        Dim items As String() = OnUi(main, Function() main.lvItems.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        ' The 120 items arrive over more than one reply; the log shows a first reply reporting
        ' more items and a later one reporting none.
        Assert.Equal(120, items.Length)
        Assert.Equal("Tank001", items(0))
        Assert.Equal("Tank120", items(119))
        Assert.Contains("1 loop more: True" & vbCrLf & "1 loop more: False", Log())

        ' Nodes(0).Nodes(0).Nodes(0) is "Line1" under "Plant", and its items replace the tank
        ' list.
        OnUi(main, Sub() main.tvBranches.SelectedNode = main.tvBranches.Nodes(0).Nodes(0).Nodes(0))
        Assert.Equal({"Count", "Running", "Temperature"}, OnUi(main, Function() main.lvItems.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()))
        Close()
    End Sub
End Class
