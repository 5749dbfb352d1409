Imports System.Diagnostics

' The main window against the stand-in server.
<Collection("client")>
Public Class MainWindowTests
    Private ReadOnly client As Client

    Public Sub New(ByVal client As Client)
        Me.client = client
    End Sub

    ''' <summary>
    ''' Reads the texts of one level of nodes, without their children.
    ''' </summary>
    Private Function Names(ByVal nodes As TreeNodeCollection) As String()
        Return OnUi(Ui, Function() nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
    End Function

    ''' <summary>
    ''' The names in the main item list, in the order shown.
    ''' </summary>
    Private Function Items() As String()
        Return OnUi(Ui, Function() formMainI.lvItems.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
    End Function

    Private Function Log() As String
        Return OnUi(Ui, Function() formMainI.tbLog.Text)
    End Function

    ''' <summary>
    ''' Walks down from the root one dot-separated part at a time. Empty parts are skipped, so ""
    ''' selects the root itself. A part that is not found makes First throw.
    ''' </summary>
    Private Sub SelectBranch(ByVal path As String)
        OnUi(Ui, Sub()
                     Dim node As TreeNode = formMainI.tvBranches.Nodes(0)
                     For Each part As String In path.Split("."c).Where(Function(p) p <> "")
                         node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = part)
                     Next
                     formMainI.tvBranches.SelectedNode = node
                 End Sub)
    End Sub

    ''' <summary>
    ''' Clears the selection first, so only the named item is selected and the properties list shows
    ''' that item alone.
    ''' </summary>
    Private Sub SelectItem(ByVal name As String)
        OnUi(Ui, Sub()
                     formMainI.lvItems.SelectedItems.Clear()
                     formMainI.lvItems.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = name).Selected = True
                 End Sub)
    End Sub

    <Fact>
    Public Sub StartSetsTheSavedServerAndLoadsTheTree()
        ' The tree is reloaded first, so the check does not depend on what earlier tests left in
        ' it. The status bar must show the fixture's server URL.
        OnUi(Ui, Sub() formMainI.refreshBranches())
        Assert.Equal(client.Url, OnUi(Ui, Function() formMainI.SBPUrl.Text))
        Dim root As TreeNode = OnUi(Ui, Function() formMainI.tvBranches.Nodes(0))
        Assert.Equal("Server", root.Text)
        Assert.Equal({"Plant", "Tanks"}, Names(root.Nodes))
    End Sub

    ' The start without a server, and Chiudi, in a child process, as Chiudi ends the process.
    <Fact>
    Public Sub StartWithoutServerLogsTheErrorAndCloseSavesTheUrlList()
        ' Chiudi ends the process, so the program runs as a child process. The child's standard
        ' output is the status bar URL followed by the log.
        Dim dead As String = DeadUrl()
        ' The folder is prepared with the dead URL, an empty entry, a blank entry and a second
        ' URL. The saved list at the end must keep only the two real URLs, in that order.
        Dim dir As String = TempDir(dead, "", "  ", "http://127.0.0.1:9/other.asmx")
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tests001.exe") & """")
        info.WorkingDirectory = dir
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Dim child As Process = Process.Start(info)
        ' Standard output is read to its end before waiting, so the child cannot block on a full
        ' pipe. The error stream is read only for the failure message.
        Dim shown As String = child.StandardOutput.ReadToEnd()
        Assert.True(child.WaitForExit(30000))
        Assert.True(0 = child.ExitCode, shown & child.StandardError.ReadToEnd())
        ' The output must start with the dead URL, so the program starts on the first URL of the
        ' list even though it does not answer; the log holds the connect failure.
        Assert.StartsWith(dead, shown)
        Assert.Contains("ConnectFailure", shown)
        Assert.Equal({dead, "http://127.0.0.1:9/other.asmx"}, File.ReadAllLines(Path.Combine(dir, "OpcXmlDa.SrvUrls")))
    End Sub

    <Fact>
    Public Sub ChooseServerReportsOneThatDoesNotAnswerAndReloadsTheTree()
        Dim dead As String = DeadUrl()
        ' A read list is opened first, to show that choosing a server closes the list windows.
        OnUi(Ui, Sub() formMainI.menuAddWin1.PerformClick())
        Opened(Of formRead)(Ui)
        ' The URL dialog is modal, so it is opened without waiting, and Ui.EndInvoke waits for it
        ' after OK.
        Dim action As IAsyncResult = Begin(Ui, Sub() formMainI.menuURL.PerformClick())
        Dim dialog As formURL = Opened(Of formURL)(Ui)
        OnUi(Ui, Sub()
                     dialog.cbServiceUrl.Text = dead
                     dialog.buttonOK.PerformClick()
                 End Sub)
        Ui.EndInvoke(action)
        ' A server that does not answer is still taken: the status bar shows it, the log holds the
        ' failure, and the root is left with no branches.
        Assert.Equal(dead, OnUi(Ui, Function() formMainI.SBPUrl.Text))
        Assert.Contains("ConnectFailure", Log())
        Assert.Empty(OnUi(Ui, Function() formMainI.tvBranches.Nodes(0).Nodes.Cast(Of TreeNode).ToArray()))
        Assert.Empty(OnUi(Ui, Function() Application.OpenForms.OfType(Of formRead)().ToArray()))

        action = Begin(Ui, Sub() formMainI.menuURL.PerformClick())
        dialog = Opened(Of formURL)(Ui)
        OnUi(Ui, Sub()
                     ' The fixture's URL is picked from the dialog's list. Afterwards it comes
                     ' first and the dead URL second, so the last server chosen goes to the top.
                     dialog.cbServiceUrl.SelectedIndex = dialog.cbServiceUrl.Items.IndexOf(client.Url)
                     dialog.buttonOK.PerformClick()
                 End Sub)
        Ui.EndInvoke(action)
        Assert.Equal(client.Url, OnUi(Ui, Function() CStr(formURLdlg.cbServiceUrl.Items(0))))
        Assert.Equal(dead, OnUi(Ui, Function() CStr(formURLdlg.cbServiceUrl.Items(1))))
        Assert.Equal({"Plant", "Tanks"}, Names(formMainI.tvBranches.Nodes(0).Nodes))
    End Sub

    <Fact>
    Public Sub StatusShowsTheServersStatusInTheLog()
        OnUi(Ui, Sub() Press(formMainI.toolBar, "GetStatus"))
        Dim text As String = Log()
        Assert.Contains("Vendors: OPC XML-DA stand-in server" & vbCrLf & "Product Version: 1.0" & vbCrLf & "Status Info: running" & vbCrLf & _
            "Interface Version: XML_DA_Version_1_0" & vbCrLf & "Locale Ids: en,  it" & vbCrLf & "Server avviato alle: ", text)
        Assert.Contains("Server State: running" & vbCrLf & "Revised Locale Id: it" & vbCrLf & "Tempo trascorso dalla richiesta: ", text)
    End Sub

    <Fact>
    Public Sub RefreshLoadsEveryBranchRecursively()
        ' Line1 has no sub-branches, so an empty level under it shows that the refresh went all
        ' the way down.
        OnUi(Ui, Sub() formMainI.menuRefresh1.PerformClick())
        Dim root As TreeNode = OnUi(Ui, Function() formMainI.tvBranches.Nodes(0))
        Assert.Equal({"Plant", "Tanks"}, Names(root.Nodes))
        Assert.Equal({"Line1", "Line2"}, Names(root.Nodes(0).Nodes))
        Assert.Empty(Names(root.Nodes(0).Nodes(0).Nodes))
    End Sub

    <Fact>
    Public Sub ItemsOfTheSelectedBranchFollowTheNameFilter()
        ' Selecting a branch lists its items and writes its path to the status bar.
        SelectBranch("Plant.Line1")
        Assert.Equal({"Count", "Running", "Temperature"}, Items())
        Assert.Equal("Plant.Line1", OnUi(Ui, Function() formMainI.SBPPath.Text))

        ' The filter box is a plain form found by its title, Filtro. The pattern, spaces included,
        ' must keep Count and Running, which hold an n, and drop Temperature.
        Dim action As IAsyncResult = Begin(Ui, Sub() formMainI.menuItmFiltro.PerformClick())
        Dim box As Form = Opened(Of Form)(Ui, Function(w) w.Text = "Filtro")
        OnUi(Ui, Sub()
                     box.Controls.OfType(Of TextBox)().First().Text = " *n* "
                     box.AcceptButton.PerformClick()
                 End Sub)
        Ui.EndInvoke(action)
        Assert.Equal({"Count", "Running"}, Items())

        ' Cancel takes the filter away.
        action = Begin(Ui, Sub() formMainI.menuItmFiltro.PerformClick())
        box = Opened(Of Form)(Ui, Function(w) w.Text = "Filtro")
        ' Cancel takes the filter away, and menuRefresh2 reloads the items, so all three are back.
        OnUi(Ui, Sub() box.CancelButton.PerformClick())
        Ui.EndInvoke(action)
        OnUi(Ui, Sub() formMainI.menuRefresh2.PerformClick())
        Assert.Equal({"Count", "Running", "Temperature"}, Items())
    End Sub

    <Fact>
    Public Sub PropertiesOfTheSelectedItemShowDescriptionValueAndError()
        SelectBranch("Plant.Line2")
        SelectItem("SerialNumber")
        ' Each property row is read as four column texts. For these properties the last two
        ' columns are empty.
        Dim rows As String()() = OnUi(Ui, Function() formMainI.lvProperties.Items.Cast(Of ListViewItem)().Select( _
            Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()).ToArray())
        Assert.Contains({"Item Value", "SN-0042", "", ""}, rows)
        Assert.Contains({"Item Access Rights", "readable", "", ""}, rows)
        Assert.Contains({"Item Description", "Serial number, read-only", "", ""}, rows)

        ' An item directly under the root has no path.
        SelectBranch("")
        ' Mode sits directly under the root, and its description is still found.
        SelectItem("Mode")
        Assert.Contains("Operating mode", OnUi(Ui, Function() formMainI.lvProperties.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray()))
    End Sub

    <Fact>
    Public Sub CopyOfAllItemsFeedsThePasteOfAnItemList()
        SelectBranch("Plant.Line1")
        OnUi(Ui, Sub()
                     ' Select-all followed by copy puts the full names, branch and item joined by
                     ' the dot, into itemsClipboard.
                     formMainI.MenuItmSel.PerformClick()
                     formMainI.menuItmCopia.PerformClick()
                 End Sub)
        ' itemsClipboard holds Object values, so the expected array is an Object array.
        Assert.Equal(New Object() {"Plant.Line1.Count", "Plant.Line1.Running", "Plant.Line1.Temperature"}, itemsClipboard.ToArray())

        OnUi(Ui, Sub() formMainI.menuAddWin1.PerformClick())
        Dim list As formRead = Opened(Of formRead)(Ui)
        ' The paste splits each name at its last dot into path and item.
        OnUi(Ui, Sub() list.GItemList1.menuItmIncolla.PerformClick())
        Assert.Equal({"Plant.Line1|Count", "Plant.Line1|Running", "Plant.Line1|Temperature"}, _
            OnUi(Ui, Function() list.GItemList1.lvItems.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(0).Text & "|" & i.SubItems(1).Text).ToArray()))
        OnUi(Ui, Sub() list.Close())
    End Sub

    <Fact>
    Public Sub OptionsRefuseASeparatorThatIsNotPunctuationOrEmpty()
        Dim action As IAsyncResult = Begin(Ui, Sub() formMainI.menuOpt.PerformClick())
        Dim dialog As formOptions = Opened(Of formOptions)(Ui)
        ' A letter and an empty box are refused alike.
        For Each invalid As String In {"x", ""}
            ' The message box is modal, so OK is pressed without waiting. After each refusal the
            ' dialog stays open and the separator is still ".".
            Dim refused As IAsyncResult = Begin(Ui, Sub()
                                                        dialog.cbBranchSepChar.Text = invalid
                                                        dialog.buttonOK.PerformClick()
                                                    End Sub)
            Assert.Equal("Carattere separatore per i branch non valido", MessageText(Ui))
            Ui.EndInvoke(refused)
            Assert.True(OnUi(Ui, Function() dialog.Visible))
            Assert.Equal(".", BranchSepChar)
        Next

        ' A valid separator and locale are taken at once, and the tree's PathSeparator follows the
        ' new separator.
        OnUi(Ui, Sub()
                     dialog.cbBranchSepChar.Text = "/"
                     dialog.txtLocaleID.Text = "en"
                     dialog.buttonOK.PerformClick()
                 End Sub)
        Ui.EndInvoke(action)
        Assert.Equal("/", BranchSepChar)
        Assert.Equal("en", LocaleID)
        Assert.Equal("/", OnUi(Ui, Function() formMainI.tvBranches.PathSeparator))

        ' The old values are set back, because BranchSepChar and LocaleID are shared by every test
        ' in the collection, and item names are joined with the separator.
        action = Begin(Ui, Sub() formMainI.menuOpt.PerformClick())
        dialog = Opened(Of formOptions)(Ui)
        OnUi(Ui, Sub()
                     dialog.cbBranchSepChar.Text = "."
                     dialog.txtLocaleID.Text = "it"
                     dialog.buttonOK.PerformClick()
                 End Sub)
        Ui.EndInvoke(action)
        Assert.Equal(".", BranchSepChar)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsNameAndVersionAndCloses()
        ' The about box is modal. After OK it must be hidden but still readable.
        Dim action As IAsyncResult = Begin(Ui, Sub() formMainI.menuInfo.PerformClick())
        Dim about As formAbout = Opened(Of formAbout)(Ui)
        Assert.Equal(APPNAME, OnUi(Ui, Function() about.lblName.Text))
        Assert.Matches("\d+\.\d+", OnUi(Ui, Function() about.lblVersion.Text))
        OnUi(Ui, Sub() about.buttonOK.PerformClick())
        Ui.EndInvoke(action)
        Assert.False(OnUi(Ui, Function() about.Visible))
    End Sub
End Class
