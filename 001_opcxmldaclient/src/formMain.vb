' Builds the main window of an OPC XML-DA client: it browses the server's branch tree, lists the
' items in the selected branch and shows the properties of a single selected item. Selection
' drives a chain of refreshes: choosing a tree node reloads the item list, and choosing exactly
' one item reloads its properties. Paths are formed from the tree text without the root node and
' joined with BranchSepChar. Every server call reports per-item errors and exceptions through
' addToLog, so one failed request does not stop the UI. Changing the server URL resets the
' child-window counters, closes the child windows and rebuilds the tree.
Imports System.Xml
Partial Public Class formMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim mnu As MenuItem

        ' aggiungo il menu voci al menu popup e clono il menu voci dal menu normale
        For Each mnu In cmItms.MenuItems
            ' CloneMenu gives the popup its own copies and leaves the originals in cmItms. Their
            ' order matters, because lvItems_SelectedIndexChanged toggles the last popup entry
            ' together with MenuItmMod.
            If Not IsNothing(mnu) Then menuItms.MenuItems.Add(mnu.CloneMenu)
        Next

        subWinColl = New SubWindowCollection(MenuWindow)
    End Sub

#Region " Dichiarazione di variabili "


    ''' <summary>
    ''' These counters number the titles of the Read, Write and Subscribe windows. menuURL_Click
    ''' resets them when the server changes.
    ''' </summary>
    Private formReadCount, formWriteCount, formSubscribeCount As Integer
    ''' <summary>
    ''' This name filter is passed to Browse by refreshItems and set through menuItmFiltro_Click.
    ''' </summary>
    Private ItemNameFilter As String
#Region " Funzioni assitenti "
    Private Function getCurrentPath() As String
        ' restituisce il path del branch selezionato nell'albero.
        ' Se il path inizia con il root level Server, viene omesso
        If IsNothing(tvBranches.SelectedNode) Then Return ""
        Dim p As String

        ' The root's text and the one separator character after it are stripped. For example, with
        ' a root named "Server", a FullPath of "Server" + sep + "A" + sep + "B" becomes "A" + sep
        ' + "B", and the root itself becomes "".
        p = tvBranches.SelectedNode.FullPath
        If p = tvBranches.Nodes(0).Text Then
            p = ""
        Else
            p = p.Substring(tvBranches.Nodes(0).Text.Length + 1)
        End If
        ' As a side effect, the status bar shows the path every time it is computed.
        SBPPath.Text = p

        Return p
    End Function
    Private Function getCurrentItem() As String
        ' restituisce il path const dell'Item selezionato nella vista lista
        ' Se il path inizia con il root level Server viene eliminato
        If lvItems.SelectedItems.Count <> 1 Then Return ""
        ' At the root, getCurrentPath is "", so the name is returned alone to avoid a leading
        ' separator.
        If tvBranches.SelectedNode Is tvBranches.Nodes(0) Then
            Return lvItems.SelectedItems(0).Text
        Else
            Return getCurrentPath() & BranchSepChar & lvItems.SelectedItems(0).Text
        End If
    End Function

    Public Sub addToLog(ByVal s As String)
        Dim idx As Integer
        Dim str As String

        ' determino l'output: ogni riga termina con \r\n
        str = Join(s.Split(ChrW(10)), vbCrLf) & Chr(13) & Chr(10)

        ' idx is how many characters the new text would exceed MaxLength by. For example, with
        ' MaxLength 1000, current length 980 and an entry of 50, idx is 30.
        idx = tbLog.Text.Length + str.Length - tbLog.MaxLength

        If idx > 0 Then
            ' Whole lines are dropped from the start, up to the first LF found at or after
            ' idx+150. The extra 150 characters leave room so trimming is not needed on every
            ' call.
            tbLog.Text = tbLog.Text.Remove(0, tbLog.Text.IndexOf(Chr(10), idx + 150) + 1) + str
        Else
            tbLog.Text &= str
        End If
        ' The caret moves to the end so the newest entry scrolls into view.
        tbLog.SelectionStart = tbLog.TextLength
        tbLog.ScrollToCaret()
    End Sub
    Public Sub callGetStatus()
        Dim ret As ReplyBase
        Dim serverStatus As ServerStatus
        Dim t1 As Date
        Dim locales As String, interf As String, start As String, status As String, interval As String
        Dim itm As String
        Dim ival As interfaceVersion

        Try
            ' t1 times the GetStatus round trip reported in the log.
            t1 = Now
            ret = Srv.GetStatus(LocaleID, getClientHandle, serverStatus)

            If serverStatus.SupportedLocaleIDs.Length <> 0 Then
                For Each itm In serverStatus.SupportedLocaleIDs
                    ' locales starts as Nothing, which VB compares equal to "", so no separator
                    ' comes before the first locale.
                    If locales <> "" Then locales &= ",  "
                    locales &= itm
                Next
            End If

            interf = ""
            If serverStatus.SupportedInterfaceVersions.Length <> 0 Then
                For Each ival In serverStatus.SupportedInterfaceVersions
                    If interf <> "" Then interf &= ",  "
                    interf &= ival.ToString
                Next
            End If

            start = "Server avviato alle: " & timeToString(serverStatus.StartTime)
            status = "Server State: " & ret.ServerState.ToString
            interval = "Tempo trascorso dalla richiesta: " & Now.Subtract(t1).TotalSeconds & " secondi"

            addToLog( _
                vbLf & "Vendors: " & serverStatus.VendorInfo & vbLf & _
                "Product Version: " & serverStatus.ProductVersion & vbLf & _
                "Status Info: " & serverStatus.StatusInfo & vbLf & _
                "Interface Version: " & interf & vbLf & _
                "Locale Ids: " & locales & vbLf & _
                start & vbLf & status & vbLf & _
                "Revised Locale Id: " & ret.RevisedLocaleID & vbLf & _
                interval & vbLf)
        Catch e As Exception
            addToLog(e.Message)
        End Try
    End Sub
    Public Sub makeTree(ByRef node As System.Windows.Forms.TreeNode, ByVal path As String)
        Dim sContPoint As String, errorArray() As OPCError
        Dim browseArray() As BrowseElement, moreElements As Boolean
        Dim err As OPCError
        Dim browsElem As BrowseElement
        Dim treeNode As System.Windows.Forms.TreeNode
        Dim reply As ReplyBase
        Dim nspc() As XmlQualifiedName

        Try
            ' Only branches are requested (browseFilter.branch). The tree is built depth-first:
            ' each child is browsed before it is attached to its parent.
            reply = Srv.Browse(nspc, LocaleID, getClientHandle, "", path, sContPoint, _
                    MAX_ELEMENTS_RET, browseFilter.branch, "", "", False, False, True, browseArray, errorArray, moreElements)

            For Each err In errorArray
                addToLog(err.ID.Name & "    " & err.Text)
            Next
            For Each browsElem In browseArray
                treeNode = New TreeNode
                treeNode.Text = browsElem.Name
                ' The recursive call has its own Try, so a failing subtree is logged while its
                ' node and its siblings are still added.
                If browsElem.HasChildren Then makeTree(treeNode, browsElem.ItemName)
                node.Nodes.Add(treeNode)
            Next
            ' At most MAX_ELEMENTS_RET elements are requested per level, and extra elements at
            ' that level are only reported.
            If moreElements Then addToLog("Esistono più di " & MAX_ELEMENTS_RET & " elementi")

        Catch e As Exception
            addToLog(e.Message)
        End Try
    End Sub
    Private Sub refreshItems()
        Dim path As String, clientHandle As Object
        Dim contPoint As String, errorArray() As OPCError
        Dim browseArray() As BrowseElement, moreElements As Boolean
        Dim ret As ReplyBase, browsElem As BrowseElement, err As OPCError

        path = getCurrentPath()
        clientHandle = getClientHandle()

        Cursor = Cursors.WaitCursor
        lvItems.Items.Clear()
        ' Clearing the item list removes the selection, so the properties panel is cleared too.
        lvProperties.Items.Clear()

        Try
            ' Only items (browseFilter.item) under the selected path are listed, filtered by
            ' ItemNameFilter.
            ret = Srv.Browse(Nothing, LocaleID, clientHandle, "", path, contPoint, _
                        MAX_ELEMENTS_RET, browseFilter.item, ItemNameFilter, "", False, False, True, _
                        browseArray, errorArray, moreElements)

            For Each err In errorArray
                addToLog(err.ID.Name & "    " & err.Text)
            Next

            For Each browsElem In browseArray
                lvItems.Items.Add(browsElem.Name, 2)
            Next

            If moreElements Then addToLog("Esistono più di " & MAX_ELEMENTS_RET & " elementi")

        Catch e As Exception
            addToLog(e.Message)
        End Try

        ' Exceptions are caught above, so the cursor is always restored.
        Cursor = Cursors.Default

    End Sub
    Private Sub refreshProperties()
        Dim j As Integer
        Dim errors() As OPCError, err As OPCError, retProperty() As PropertyReplyList, prop As PropertyReplyList
        Dim items() As ItemIdentifier, ret As ReplyBase
        Dim it As ListViewItem

        lvProperties.Items.Clear()

        ' Properties are shown only when exactly one item is selected, matching getCurrentItem.
        If lvItems.SelectedItems.Count <> 1 Then Return

        ReDim items(1)
        items(0) = New ItemIdentifier
        items(0).ItemName = getCurrentItem()
        Try
            ret = Srv.GetProperties(items, Nothing, LocaleID, getClientHandle, "", True, True, True, retProperty, errors)

            For Each err In errors
                addToLog(err.ID.Name & "    " & err.Text)
            Next

            For Each prop In retProperty
                If Not IsNothing(prop.Properties) Then
                    For j = 0 To prop.Properties.GetLength(0) - 1
                        it = New ListViewItem
                        ' A new ListViewItem already has one subitem for its own text. After these
                        ' three additions, index 0 holds the description or name, 1 the value and
                        ' 2 the result ID name.
                        it.SubItems.Add("")
                        it.SubItems.Add("")
                        it.SubItems.Add("")
                        If Not IsNothing(prop.Properties(j).Value) Then it.SubItems(1).Text = prop.Properties(j).Value.ToString
                        'giving the right name to the id result. Can be null
                        If Not IsNothing(prop.Properties(j).ResultID) Then it.SubItems(2).Text = prop.Properties(j).ResultID.Name
                        If Not IsNothing(prop.Properties(j).Description) Then
                            it.SubItems(0).Text = prop.Properties(j).Description
                        Else
                            it.SubItems(0).Text = isntNothing(prop.Properties(j).Name)
                        End If
                        lvProperties.Items.Add(it)
                    Next
                End If
            Next
        Catch e As Exception
            addToLog(e.Message)
        End Try

    End Sub
#End Region
#End Region

    Private Sub formMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        On Error Resume Next
        ' salvo la lista degli url nel file OpcXmlDa.SrvUrls
        Dim s As String

        ' The server URL list is written one URL per line. Because of On Error Resume Next, a
        ' failed write does not stop the shutdown that follows.
        FileOpen(1, "OpcXmlDa.SrvUrls", OpenMode.Output, OpenAccess.Write, OpenShare.Default)
        For Each s In formURLdlg.cbServiceUrl.Items
            PrintLine(1, s)
        Next
        FileClose(1)

        End
    End Sub
    Public Sub refreshBranches()
        Dim node As New System.Windows.Forms.TreeNode

        Cursor = Cursors.WaitCursor

        tvBranches.Nodes.Clear()
        ' getCurrentPath strips exactly this root text, so the two must stay in step.
        node.Text = "Server"
        ' The whole tree is built before it is attached to the TreeView.
        makeTree(node, "")

        tvBranches.Nodes.Add(node)
        lvItems.Items.Clear()
        lvProperties.Items.Clear()

        Cursor = Cursors.Default
    End Sub

    Private Sub toolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles toolBar.ButtonClick
        ' The dispatch matches on the button caption, so changing a caption disconnects that
        ' button.
        Select Case e.Button.Text
            Case "Server"
                menuURL_Click(sender, e)
            Case "GetStatus"
                callGetStatus()
            Case "Refresh"
                refreshBranches()
            Case "Read list"
                menuAddWin1_Click(sender, e)
            Case "Subscribe"
                menuAddWin2_Click(sender, e)
            Case "Write list"
                menuAddWin3_Click(sender, e)
        End Select
    End Sub


    Private Sub tvBranches_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvBranches.AfterSelect
        refreshItems()
    End Sub

    Private Sub lvItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvItems.SelectedIndexChanged
        MenuItmMod.Enabled = lvItems.SelectedItems.Count = 1
        ' The last popup entry is the clone of MenuItmMod, as ordered in the constructor.
        menuItms.MenuItems(menuItms.MenuItems.Count - 1).Enabled = MenuItmMod.Enabled
        refreshProperties()
    End Sub

    Private Sub lvItems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvItems.Click
    End Sub

    Private Sub lvItems_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvItems.KeyPress
        ' Pressing Enter (character 13) reloads the properties of the current selection.
        If e.KeyChar = Chr(13) Then refreshProperties()
    End Sub

    Private Sub lvItems_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvItems.MouseDown
    End Sub
#Region " impostazioni menu context ed item "

    Private Sub MenuItmMod_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItmMod.Click
        Dim frm As New formEdit

        frm.setItemPath(getCurrentItem())
        frm.ShowDialog()
        ' The edit form is disposed once its modal dialog returns.
        frm.Dispose()
    End Sub

    Private Sub MenuItmSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItmSel.Click
        Dim i As ListViewItem

        For Each i In lvItems.Items
            i.Selected = True
        Next
    End Sub


    Private Sub menuItmCopia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItmCopia.Click
        Dim it As ListViewItem, p As String
        p = getCurrentPath()
        ' A separator is added only below the root, so copied names from the root carry no leading
        ' separator.
        If p <> "" Then p &= BranchSepChar

        ' The clipboard is replaced, not appended to, on each copy.
        itemsClipboard.Clear()
        For Each it In lvItems.SelectedItems
            itemsClipboard.Add(p & it.Text)
        Next
    End Sub

#End Region

    Private Sub menuGetStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuGetStatus.Click
        callGetStatus()
    End Sub

    Private Sub menuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuClose.Click
        Me.Close()
    End Sub

    Private Sub menuURL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuURL.Click
        Dim url As String

        formURLdlg.cbServiceUrl.SelectedIndex = 0
        formURLdlg.Owner = Me
        ' The URL is captured before the dialog so a change can be detected afterwards.
        url = Srv.Url
        formURLdlg.ShowDialog()
        If url <> Srv.Url Then
            formReadCount = 0
            formWriteCount = 0
            formSubscribeCount = 0
            ' close all child windows
            subWinColl.CloseAll()
            refreshBranches()
        End If
    End Sub

    Private Sub menuRefresh1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuRefresh1.Click
        refreshBranches()
    End Sub

    Private Sub menuRefresh2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuRefresh2.Click
        refreshItems()
    End Sub

    Private Sub menuRefresh3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuRefresh3.Click
        refreshProperties()
    End Sub

    Private Sub menuAddWin1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuAddWin1.Click
        Dim w As formRead = New formRead

        ' The counter is incremented before it is used, so the first window is titled "(1)".
        formReadCount += 1
        w.Text &= " (" & formReadCount & ")"

        subWinColl.Add(w)
        w.Show()
    End Sub

    Private Sub menuAddWin2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuAddWin2.Click
        Dim w As formSubscribe = New formSubscribe

        formSubscribeCount += 1
        w.Text &= " (" & formSubscribeCount & ")"

        subWinColl.Add(w)
        w.Show()
    End Sub

    Private Sub menuAddWin3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuAddWin3.Click
        Dim w As formWrite = New formWrite

        formWriteCount += 1
        w.Text &= " (" & formWriteCount & ")"

        subWinColl.Add(w)
        w.Show()
    End Sub

    Private Sub menuOpt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuOpt.Click
        Dim dlg As formOptions

        dlg = New formOptions
        ' The dialog is pre-filled with the current settings, and nothing is read back from it
        ' here.
        dlg.txtLocaleID.Text = LocaleID
        dlg.cbBranchSepChar.Text = BranchSepChar
        dlg.ShowDialog()
    End Sub

    Private Sub menuInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuInfo.Click
        Dim frm As New formAbout
        frm.ShowDialog(Me)
    End Sub

    Private Sub menuItmFiltro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItmFiltro.Click
        Dim str As String
        ' InputBox returns "" when cancelled, so cancelling clears the filter as the prompt says.
        str = InputBox("Inserisci il filtro per i nomi degli items." & vbLf & _
        "Premi 'Annulla' per togliere il filtro", "Filtro", ItemNameFilter)
        ' Comparing trimmed text skips a server browse when the filter has not actually changed.
        If ItemNameFilter <> Trim(str) Then
            ItemNameFilter = Trim(str)
            refreshItems()
        End If
    End Sub
End Class
