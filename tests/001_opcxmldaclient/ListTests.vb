' The item list windows (edit, read, write, Window menu) against the stand-in server.
<Collection("client")>
Public Class ListTests
    ''' <summary>
    ''' The Client argument is not kept; the tests reach the program through Ui and formMainI, and
    ''' only need the started program and server that the collection shares.
    ''' </summary>
    Public Sub New(ByVal client As Client)
    End Sub

    ''' <summary>
    ''' Opens a window of type F from a menu and returns the new one. The forms of type F already
    ''' open are noted first, so Opened can pick the one that was not there before, even when an
    ''' earlier window of the same type is still open.
    ''' </summary>
    Private Function Open(Of F As Form)(ByVal menu As MenuItem) As F
        Dim before() As F = OnUi(Ui, Function() Application.OpenForms.OfType(Of F)().ToArray())
        OnUi(Ui, Sub() menu.PerformClick())
        Return Opened(Of F)(Ui, Function(w) Not before.Contains(w))
    End Function

    ''' <summary>
    ''' Fills the shared itemsClipboard with full item names and uses the list's paste menu, the
    ''' same path a copy in the main window feeds. Clear comes first so that names left by another
    ''' test are not pasted as well.
    ''' </summary>
    Private Sub Paste(ByVal list As gItemList, ByVal ParamArray names() As String)
        OnUi(Ui, Sub()
                     itemsClipboard.Clear()
                     itemsClipboard.AddRange(names)
                     list.menuItmIncolla.PerformClick()
                 End Sub)
    End Sub

    ' Path, item, value, quality, timestamp, error, type, limit, vendor of a row.
    Private Function Row(ByVal list As gItemList, ByVal index As Integer) As String()
        ' Only the first nine sub-items are taken, in the order given above: index 4 is the
        ' timestamp text and index 5 the error.
        Return OnUi(Ui, Function() list.lvItems.Items(index).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Take(9).Select(Function(s) s.Text).ToArray())
    End Function

    ''' <summary>
    ''' The selection is cleared first, so the edit fields that follow act on this one row alone.
    ''' </summary>
    Private Sub Choose(ByVal list As gItemList, ByVal index As Integer)
        OnUi(Ui, Sub()
                     list.lvItems.SelectedItems.Clear()
                     list.lvItems.Items(index).Selected = True
                 End Sub)
    End Sub

    ''' <summary>
    ''' Sets the text and then calls Leave on the field, as a user moving the focus away would. The
    ''' row checks that follow expect the value to have reached the selected row by then.
    ''' </summary>
    Private Sub Edit(ByVal field As Control, ByVal text As String)
        OnUi(Ui, Sub()
                     field.Text = text
                     Leave(field)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ReadListIsBuiltInTheListAndReadFillsEveryRow()
        Dim w As formRead = Open(Of formRead)(formMainI.menuAddWin1)
        Dim list As gItemList = w.GItemList1
        ' Read with an empty list is refused with a modal message box. The click is started
        ' without waiting, MessageText reads the box, and Ui.EndInvoke then waits for the click to
        ' finish.
        Dim refused As IAsyncResult = Begin(Ui, Sub() w.buttRead.PerformClick())
        Assert.Equal("Deve essere presente almeno un elemento nella lista", MessageText(Ui))
        Ui.EndInvoke(refused)

        ' A new row gets an empty path and the name nuovo_item. Typing a full name into the name
        ' field then splits it into path Plant.Line2 and item SerialNumber.
        OnUi(Ui, Sub() list.buttAddNew.PerformClick())
        Assert.Equal({"", "nuovo_item"}, Row(list, 0).Take(2))
        Edit(list.txtItemName, "Plant.Line2.SerialNumber")
        ' Three more rows follow the renamed one: an unknown item, a known one, and Mode.
        Paste(list, "Nope.Missing", "Plant.Line1.Running", "Mode")
        ' Select-all must select all four rows. Only row 3 (Mode) is then selected and deleted,
        ' which leaves three rows.
        OnUi(Ui, Sub() list.MenuItmSel.PerformClick())
        Assert.Equal(4, OnUi(Ui, Function() list.lvItems.SelectedItems.Count))
        Choose(list, 3)
        OnUi(Ui, Sub() list.menuItmElimina.PerformClick())

        ' Row 0 gets value SN-0042, quality good, a timestamp, no error, type string, limit none
        ' and vendor 0. Row 1 carries the unknown-name error in column 5.
        OnUi(Ui, Sub() w.buttRead.PerformClick())
        Dim serial() As String = Row(list, 0)
        Assert.Equal({"Plant.Line2", "SerialNumber", "SN-0042", "good"}, serial.Take(4))
        Assert.Equal({"", "string", "none", "0"}, serial.Skip(5))
        ' Only the year is compared, as the exact timestamp is not known to the test.
        Assert.Equal(Date.Now.Year, CDate(serial(4)).Year)
        Assert.Equal("E_UNKNOWNITEMNAME", Row(list, 1)(5))
        Assert.Equal({"Plant.Line1", "Running", "True", "good"}, Row(list, 2).Take(4))

        ' Max age left empty.
        OnUi(Ui, Sub()
                     ' With the max age left empty the read still goes through: row 2 still shows
                     ' True, and no row is added or lost.
                     w.txtMaxAge.Text = ""
                     w.buttRead.PerformClick()
                 End Sub)
        Assert.Equal("True", Row(list, 2)(2))
        Assert.Equal(3, OnUi(Ui, Function() list.lvItems.Items.Count))
        OnUi(Ui, Sub() w.Close())
    End Sub

    <Fact>
    Public Sub WriteListSendsEveryRowAndShowsItsResult()
        Dim w As formWrite = Open(Of formWrite)(formMainI.menuAddWin3)
        Dim list As gItemList = w.GItemList1
        ' Three rows are written. SerialNumber is refused with E_READONLY; the other two are
        ' taken.
        Paste(list, "Plant.Line1.Count", "Plant.Line2.SerialNumber", "Plant.Line2.Name")
        Choose(list, 0)
        Edit(list.txtValue, "77")
        OnUi(Ui, Sub()
                     list.cbQualityField.Text = "uncertain"
                     list.cbLimitField.Text = "high"
                 End Sub)
        Edit(list.txtVendorField, "7")
        ' The timestamp text carries a fraction, and the row keeps its 250 ms. The read further
        ' down gets it back as the whole second.
        Edit(list.txtTimestamp, "2026-03-01 10:20:30.25")
        Assert.Equal(New Date(2026, 3, 1, 10, 20, 30, 250), CDate(Row(list, 0)(4)))
        Choose(list, 1)
        Edit(list.txtValue, "SN-1")
        Choose(list, 2)
        Edit(list.txtValue, "Line 2 renamed")
        ' Quality is set on row 2 only, so Name reads back as good.
        OnUi(Ui, Sub() list.cbQualityField.Text = "good")
        OnUi(Ui, Sub() w.buttWrite.PerformClick())
        ' Each row's write error comes back in column 5, and only SerialNumber has one.
        Assert.Equal({"", "E_READONLY", ""}, {Row(list, 0)(5), Row(list, 1)(5), Row(list, 2)(5)})

        ' A second window reads the same three items back, to see what the server kept.
        Dim r As formRead = Open(Of formRead)(formMainI.menuAddWin1)
        Paste(r.GItemList1, "Plant.Line1.Count", "Plant.Line2.SerialNumber", "Plant.Line2.Name")
        OnUi(Ui, Sub() r.buttRead.PerformClick())
        Dim count() As String = Row(r.GItemList1, 0)
        Assert.Equal({"77", "uncertain"}, count.Skip(2).Take(2))
        Assert.Equal(New Date(2026, 3, 1, 10, 20, 30), CDate(count(4)))
        ' Skip(7) leaves limit and vendor, the last two of the nine columns.
        Assert.Equal({"high", "7"}, count.Skip(7))
        ' SerialNumber keeps its old value, since its write was refused.
        Assert.Equal("SN-0042", Row(r.GItemList1, 1)(2))
        Assert.Equal({"Line 2 renamed", "good"}, Row(r.GItemList1, 2).Skip(2).Take(2))

        ' A value that does not convert to the item's type.
        Choose(list, 0)
        ' "many" does not convert to Count's type, so the row gets E_BADTYPE.
        Edit(list.txtValue, "many")
        OnUi(Ui, Sub() w.buttWrite.PerformClick())
        Assert.Equal("E_BADTYPE", Row(list, 0)(5))
        OnUi(Ui, Sub()
                     r.Close()
                     w.Close()
                 End Sub)
    End Sub

    <Fact>
    Public Sub EditReadsTheItemAndOkWritesItBack()
        ' Selects Plant, the first child of the root, and then the item Speed. The edit window is
        ' modal, so its menu click is started without waiting, and Opened finds the window.
        OnUi(Ui, Sub() formMainI.tvBranches.SelectedNode = formMainI.tvBranches.Nodes(0).Nodes(0))
        OnUi(Ui, Sub() formMainI.lvItems.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Speed").Selected = True)
        Dim action As IAsyncResult = Begin(Ui, Sub() formMainI.MenuItmMod.PerformClick())
        Dim edit As formEdit = Opened(Of formEdit)(Ui)
        ' The edit window shows Plant.Speed as value 1.5, quality good, limit none and vendor 0,
        ' together with a timestamp.
        Assert.Equal({"Plant.Speed", "1.5", "good", "none", "0"}, OnUi(Ui, Function() _
            {edit.txtItemName.Text, edit.txtValue.Text, edit.cbQualityField.Text, edit.cbLimitField.Text, edit.txtVendorField.Text}))
        Assert.NotEqual("", OnUi(Ui, Function() edit.txtTimestamp.Text))
        OnUi(Ui, Sub()
                     edit.txtValue.Text = "2.5"
                     edit.cbLimitField.Text = "low"
                     ' OK writes value 2.5 and limit low. The item list's edit below must show
                     ' them again.
                     edit.buttOk.PerformClick()
                 End Sub)
        Ui.EndInvoke(action)

        ' "Modifica immediata" of an item list opens the same window on its row.
        Dim w As formRead = Open(Of formRead)(formMainI.menuAddWin1)
        ' The pasted row has not been read, yet its edit window shows 2.5 and low, the values
        ' written above.
        Paste(w.GItemList1, "Plant.Speed")
        Choose(w.GItemList1, 0)
        action = Begin(Ui, Sub() w.GItemList1.MenuItmMod.PerformClick())
        edit = Opened(Of formEdit)(Ui)
        Assert.Equal({"2.5", "low"}, OnUi(Ui, Function() {edit.txtValue.Text, edit.cbLimitField.Text}))
        ' Cancel closes the window without writing.
        OnUi(Ui, Sub() edit.buttAnnulla.PerformClick())
        Ui.EndInvoke(action)
        OnUi(Ui, Sub() w.Close())
    End Sub

    <Fact>
    Public Sub WindowMenuListsEachListWindowUntilItCloses()
        ' Skip(6) drops the menu's first six entries, so entries() returns only the titles that
        ' follow, one for each open list window.
        Dim entries = Function() OnUi(Ui, Function() formMainI.MenuWindow.MenuItems.Cast(Of MenuItem)().Skip(6).Select(Function(m) m.Text).ToArray())
        Dim r As formRead = Open(Of formRead)(formMainI.menuAddWin1)
        Dim w As formWrite = Open(Of formWrite)(formMainI.menuAddWin3)
        Dim rTitle As String = OnUi(Ui, Function() r.Text)
        Dim wTitle As String = OnUi(Ui, Function() w.Text)
        ' Any number in brackets is accepted, so the test does not depend on how many list windows
        ' were opened before.
        Assert.Matches("^Read list \(\d+\)$", rTitle)
        Assert.Matches("^Write list \(\d+\)$", wTitle)
        Assert.Equal({rTitle, wTitle}, entries())

        ' Bringing a window forward needs a window manager, which Xvfb has not: the entry and "<<"
        ' are clicked as a user would, and their effect is seen by hand.
        OnUi(Ui, Sub()
                     ' MenuItems(7) is the second title, the write list's. "<<" is the read list's
                     ' button.
                     formMainI.MenuWindow.MenuItems(7).PerformClick()
                     r.buttMain.PerformClick()
                 End Sub)

        ' Closing a window takes its entry out of the menu and keeps the others in order.
        OnUi(Ui, Sub() r.Close())
        Assert.Equal({wTitle}, entries())
        OnUi(Ui, Sub() w.Close())
        Assert.Empty(entries())
    End Sub
End Class
