''' <summary>
''' Main window of an OPC XML-DA client. On construction it takes the first URL in the URL dialog's
''' combo box and passes it to setServer, and on closing it writes every URL in that combo to a text
''' file, one per line. Toolbar buttons open the URL dialog, log the server status, or rebuild the
''' branch tree by calling Browse recursively from the root. Selecting a tree node turns its path
''' into a browse path and lists that branch's items, browsing again while the server reports more.
''' Srv, LocaleID and getClientHandle are shared by every call, and all output and errors go to the
''' tbLog text box through addLog.
''' </summary>
Public Class formMain

    Private formURLdlg As New formURL

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim line As String = formURLdlg.cbServiceUrl.Items.Item(0)
        formURLdlg.cbServiceUrl.Text = line
        setServer(line, Me)


    End Sub

    Private Sub formMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Output mode replaces the whole file on each close. The relative name resolves against
        ' the current working directory.
        FileOpen(1, "OpcXmlDa.SrvUrls", OpenMode.Output, OpenAccess.Write)
        Dim str As String
        For Each str In formURLdlg.cbServiceUrl.Items
            PrintLine(1, str)
        Next
        FileClose(1)

    End Sub

    Public Sub addLog(ByVal s As String)

        ' Bare LF separators are rejoined as CRLF so the TextBox shows real line breaks, e.g. "a"
        ' + LF + "b" is stored as "a" + CRLF + "b" + CRLF.
        tbLog.Text = tbLog.Text + Join(s.Split(New Char() {Chr(10)}), vbCrLf) + vbCr + vbLf
    End Sub

    Public Sub callGetStatus()
        Dim status As ServerStatus
        Dim versions As String
        Dim locales As String
        Try
            Dim reply As ReplyBase = Srv.GetStatus(LocaleID, getClientHandle(), status)

            If status.SupportedLocaleIDs.Length <> 0 Then
                Dim loc As String
                For Each loc In status.SupportedLocaleIDs
                    ' locales starts as Nothing, which VB compares equal to "", so the separator
                    ' goes only before the second and later IDs: {"en","it"} gives "en,  it".
                    If locales <> "" Then locales += ",  "
                    locales += loc
                Next
            End If

            versions = ""
            If status.SupportedInterfaceVersions.Length <> 0 Then
                Dim ver As interfaceVersion
                For Each ver In status.SupportedInterfaceVersions
                    If versions <> "" Then versions += ",  "
                    versions += ver.ToString()
                Next
            End If

            Dim startTime As String = "Server avviato alle: " + timeToString(status.StartTime)
            Dim state As String = "Server State: " + reply.ServerState.ToString()
            ' The elapsed time is the TimeSpan between the reply's RcvTime and ReplyTime stamps.
            Dim elapsed As String = "Tempo trascorso dalla richiesta: " + reply.ReplyTime.Subtract(reply.RcvTime).ToString()

            Me.addLog(vbLf + "Vendors: " + status.VendorInfo + vbLf + _
                "Product Version: " + status.ProductVersion + vbLf + _
                "Status Info: " + status.StatusInfo + vbLf + _
                "Interface Version: " + versions + vbLf + _
                "Locale Ids: " + locales + vbLf + _
                startTime + vbLf + _
                state + vbLf + _
                "Revised Locale Id: " + reply.RevisedLocaleID + vbLf + _
                elapsed + vbLf)
        Catch ex As System.Exception
            ' Any failure, including a null status or status array, is only logged, and nothing is
            ' shown for the status.
            addLog(ex.Message)
        End Try
    End Sub

    Private Sub formMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub refreshBranches()
        Dim node As New TreeNode
        Me.Cursor = Cursors.WaitCursor
        tvBranches.Nodes.Clear()
        node.Text = "Server"
        ' An empty path starts the browse at the server root.
        makeTree(node, "")
        tvBranches.Nodes.Add(node)
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub makeTree(ByRef node As TreeNode, ByVal path As String)
        Try

            Dim contPoint As String
            Dim elements() As BrowseElement
            Dim errors() As OPCError
            Dim more As Boolean
            Dim propertyAvailable() As System.Xml.XmlQualifiedName

            ' Each level is browsed only for branches, with at most 100 elements in one call. The
            ' more flag is not checked here, so there is just one request per level.
            Dim reply As ReplyBase = Srv.Browse(propertyAvailable, LocaleID, getClientHandle(), "", path, contPoint, 100, browseFilter.branch, "", "", True, False, True, elements, errors, more)

            Dim err As OPCError
            For Each err In errors
                addLog(err.ID.Name + "    " + err.Text)

            Next
            Dim be As BrowseElement
            For Each be In elements
                Dim cnode As New TreeNode
                ' The label is the last dot-separated part, so "Plant.Line1" shows "Line1", while
                ' the full ItemName is passed on as the path for the recursive call.
                Dim temparray() As String = be.ItemName.Split(New Char() {"."})
                cnode.Text = temparray(temparray.Length - 1)
                ' If the recursive call fails, it logs the error and returns, and the child node
                ' is still added, without children.
                makeTree(cnode, be.ItemName)
                node.Nodes.Add(cnode)
            Next
        Catch ex As System.Exception
            addLog(ex.Message)
            Return
        End Try

    End Sub

    Private Sub toolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles toolBar.ButtonClick
        Select Case e.Button.Text
            Case "Server"
                ' Each time the dialog opens, the selection is reset to the first URL.
                formURLdlg.cbServiceUrl.SelectedIndex = 0
                formURLdlg.Owner = Me
                formURLdlg.ShowDialog()

            Case "GetStatus"
                callGetStatus()

            Case "Refresh"
                refreshBranches()


        End Select

    End Sub

    Private Sub tvBranches_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvBranches.AfterSelect
        Dim path As String = tvBranches.SelectedNode.FullPath
        Dim clienthandle As Object = getClientHandle()

        Me.Cursor = Cursors.WaitCursor
        ' FullPath joins node texts with the tree's separator. The root label plus one separator
        ' character is removed, so "Server\A\B" becomes "A\B", and the root alone becomes "".
        If path = tvBranches.Nodes.Item(0).Text Then
            path = ""
        Else
            path = path.Substring(tvBranches.Nodes.Item(0).Text.Length + 1)

        End If


        lvItems.Items.Clear()
        Try
            Dim contPoint As String
            Dim elements() As BrowseElement
            Dim errors() As OPCError
            Dim more As Boolean
            Dim propertyAvailable() As System.Xml.XmlQualifiedName

            Dim reply As ReplyBase
            ' The item browse is repeated as long as the server sets more, and every batch is
            ' appended to lvItems.
            Do
                reply = Srv.Browse(propertyAvailable, LocaleID, clienthandle, "", path, contPoint, 100, browseFilter.item, "", "", False, False, True, elements, errors, more)

                Dim err As OPCError
                For Each err In errors
                    addLog(err.ID.Name + "    " + err.Text)

                Next
                Dim be As BrowseElement
                For Each be In elements
                    Dim temparray() As String = be.ItemName.Split(New Char() {"."})
                    ' Only the last segment of each item name is shown, with image index 2.
                    lvItems.Items.Add(temparray(temparray.Length - 1), 2)

                Next
                addLog("1 loop more: " + more.ToString())

            Loop While more
        Catch ex As System.Exception
            addLog(ex.Message)

        End Try
        ' This reset sits after the Try block, so it also runs when an exception was caught and
        ' logged.
        Me.Cursor = Cursors.Default



    End Sub
End Class
