Imports System.Reflection
Imports System.Threading
Imports System.Web.Services.Protocols

' The subscription window against the stand-in server, and the rules it rests on.
<Collection("client")>
Public Class SubscribeTests
    ''' <summary>
    ''' The Client argument is not kept; the window is reached through Ui and formMainI.
    ''' </summary>
    Public Sub New(ByVal client As Client)
    End Sub

    Private Function Column(ByVal list As ListView, ByVal index As Integer) As String()
        Return OnUi(Ui, Function() list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(index).Text).ToArray())
    End Function

    ''' <summary>
    ''' While subscribed, the title reads "Subscribe (n) - handle subN", so the handle is its last
    ''' word.
    ''' </summary>
    Private Function Handle(ByVal w As formSubscribe) As String
        Return OnUi(Ui, Function() w.Text).Split(" "c).Last()
    End Function

    Private Sub AssertForgotten(ByVal handle As String)
        ' A cancel of the handle must fail with E_NOSUBSCRIPTION, which shows that the server no
        ' longer knows it.
        Dim fault As SoapException = Assert.ThrowsAny(Of SoapException)(Sub() Srv.SubscriptionCancel(handle, getClientHandle()))
        Assert.Equal("E_NOSUBSCRIPTION", fault.Code.Name)
    End Sub

    <Fact>
    Public Sub SubscribePollsCyclesAndCancels()
        OnUi(Ui, Sub() formMainI.menuAddWin2.PerformClick())
        Dim w As formSubscribe = Opened(Of formSubscribe)(Ui)
        ' Subscribe with an empty list is refused with a modal box, so the click is started
        ' without waiting.
        Dim refused As IAsyncResult = Begin(Ui, Sub() w.buttSubscribe.PerformClick())
        Assert.Equal("Deve essere presente almeno un elemento nella lista", MessageText(Ui))
        Ui.EndInvoke(refused)

        ' Count is of bad quality, so the server sends it without a value.
        Srv.Write(New RequestOptions, New WriteRequestItemList With {.Items = {New ItemValue With {.ItemName = "Plant.Line1.Count", _
            .Value = 42, .Quality = New OPCQuality With {.QualityField = qualityBits.bad}}}}, False, Nothing, Nothing)
        ' Temperature is pasted first and Count second. Only row 0 gets sampling rate 50 and
        ' buffering off.
        OnUi(Ui, Sub()
                     itemsClipboard.Clear()
                     itemsClipboard.AddRange({"Plant.Line1.Temperature", "Plant.Line1.Count"})
                     w.GItemList1.menuItmIncolla.PerformClick()
                     w.GItemList1.lvItems.Items(0).Selected = True
                     w.GItemList1.txtSamplingRate.Text = "50"
                     Leave(w.GItemList1.txtSamplingRate)
                     w.GItemList1.CheckBoxEnBuffer.CheckState = CheckState.Unchecked
                 End Sub)
        ' Column 2 is the sampling rate and column 4 the buffering.
        Assert.Equal({"50", "no"}, Column(w.GItemList1.lvItems, 2).Take(1).Concat(Column(w.GItemList1.lvItems, 4).Take(1)))
        OnUi(Ui, Sub() w.buttSubscribe.PerformClick())
        Dim subscribed As String = OnUi(Ui, Function() w.Text)
        Assert.Matches("^Subscribe \(\d+\) - handle sub\d+$", subscribed)
        Assert.Contains(subscribed, OnUi(Ui, Function() formMainI.MenuWindow.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray()))
        ' After subscribing, row 0 shows 200 in place of the 50 asked for, and row 1 is empty.
        Assert.Equal({"200", ""}, Column(w.GItemList1.lvItems, 2))
        ' While subscribed the list is read-only, refresh and cyclic polling are enabled, and
        ' Subscribe is not.
        Assert.True(OnUi(Ui, Function() w.GItemList1.ListReadOnly And w.buttSubPolledRefresh.Enabled And w.cbCyclicPolling.Enabled And Not w.buttSubscribe.Enabled))
        ' The private clockOffset is read by reflection and must stay within one second of zero.
        Assert.InRange(CDbl(GetType(formSubscribe).GetField("clockOffset", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(w)), -1.0, 1.0)

        ' The first refresh returns every item, the next one what changed by then. The Polling
        ' tab's "<<" leaves the window open.
        OnUi(Ui, Sub()
                     ' Tab 1 holds the polled rows.
                     w.TabControl1.SelectedIndex = 1
                     w.buttMain2.PerformClick()
                     w.buttSubPolledRefresh.PerformClick()
                 End Sub)
        Assert.False(OnUi(Ui, Function() w.IsDisposed))
        ' The polled rows keep the paste order, Temperature and then Count. Count's bad quality
        ' comes with an empty value.
        Assert.Equal({"Temperature", "Count"}, Column(w.lvItems, 1))
        Assert.Equal({"Plant.Line1", "Plant.Line1"}, Column(w.lvItems, 0))
        Assert.Equal({"good", "bad"}, Column(w.lvItems, 3))
        Assert.Equal("", Column(w.lvItems, 2)(1))
        ' With a hold time of 1100, the second refresh adds a Temperature row only, and that row's
        ' timestamp differs from the first one's.
        OnUi(Ui, Sub() w.txtHoldTime.Text = "1100")
        OnUi(Ui, Sub() w.buttSubPolledRefresh.PerformClick())
        Assert.Equal({"Temperature", "Count", "Temperature"}, Column(w.lvItems, 1))
        Assert.NotEqual(Column(w.lvItems, 4)(0), Column(w.lvItems, 4)(2))
        OnUi(Ui, Sub() w.buttClear.PerformClick())
        Assert.Empty(Column(w.lvItems, 1))

        ' Cyclic polling keeps one row an item, sorted by name, up to date until unchecked.
        OnUi(Ui, Sub() w.cbCyclicPolling.Checked = True)
        WaitFor(Function() Column(w.lvItems, 1).SequenceEqual({"Count", "Temperature"}))
        ' Unchecked and checked again while the loop waits on the server: the old loop ends.
        Dim old As Thread = CType(GetType(formSubscribe).GetField("cyclicPollingThread", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(w), Thread)
        OnUi(Ui, Sub()
                     w.cbCyclicPolling.Checked = False
                     w.cbCyclicPolling.Checked = True
                 End Sub)
        ' The old thread must end within five seconds rather than keep running beside the new one.
        Assert.True(old.Join(5000))
        WaitFor(Function() Column(w.lvItems, 1).SequenceEqual({"Count", "Temperature"}))
        ' Count stays bad with an empty value. The Temperature row's timestamp must change, which
        ' shows the new loop still updates.
        WaitFor(Function() Column(w.lvItems, 3)(0) = "bad")
        Assert.Equal("", Column(w.lvItems, 2)(0))
        Dim first As String = Column(w.lvItems, 4)(1)
        WaitFor(Function() Column(w.lvItems, 4)(1) <> first)
        ' Unchecking stops the loop, and the two rows are kept.
        OnUi(Ui, Sub() w.cbCyclicPolling.Checked = False)
        Assert.Equal(2, Column(w.lvItems, 1).Length)

        Dim h As String = Handle(w)
        ' Cancel on the polling tab ends the subscription on the server, takes the handle out of
        ' the title, and unlocks the list.
        OnUi(Ui, Sub() w.buttsubCancel2.PerformClick())
        AssertForgotten(h)
        Assert.Matches("^Subscribe \(\d+\)$", OnUi(Ui, Function() w.Text))
        Assert.False(OnUi(Ui, Function() w.GItemList1.ListReadOnly Or w.buttSubPolledRefresh.Enabled))

        ' Closing the window ends an active subscription.
        OnUi(Ui, Sub()
                     ' The window subscribes again. Closing it must then cancel on the server too,
                     ' and WaitFor lets the close finish before the check.
                     w.TabControl1.SelectedIndex = 0
                     w.buttSubscribe.PerformClick()
                 End Sub)
        h = Handle(w)
        OnUi(Ui, Sub() w.Close())
        WaitFor(Function() OnUi(Ui, Function() w.IsDisposed))
        AssertForgotten(h)
    End Sub

    ''' <summary>
    ''' An item value whose timestamp lies the given number of seconds after a fixed day, so more
    ''' seconds mean a later value.
    ''' </summary>
    Private Shared Function Value(ByVal name As String, ByVal seconds As Integer) As ItemValue
        Dim v As New ItemValue
        v.ItemName = name
        v.Timestamp = New Date(2026, 1, 1).AddSeconds(seconds)
        Return v
    End Function

    <Fact>
    Public Sub BestTimestampListKeepsTheLatestValueOfEachKnownItem()
        ' Three entries are named and then sorted by item name.
        Dim list As New formSubscribe.bestTimestampList(3)
        list.items(0).ItemName = "b"
        list.items(1).ItemName = "c"
        list.items(2).ItemName = "a"
        list.Sort()
        Assert.Equal({"a", "b", "c"}, list.items.Select(Function(i) i.ItemName))

        ' c gets 5, 7 and 6 and keeps index 2, its latest stamp (7 s); x is not in the list and is
        ' dropped; a gets index 4. b gets nothing, so its dirty bit stays False, and Reset clears
        ' all three bits.
        list.TryToPut({Value("c", 5), Value("x", 9), Value("c", 7), Value("c", 6), Value("a", 1)})
        Assert.Equal({True, False, True}, list.dirtyBits.Cast(Of Boolean))
        Assert.Equal(2, list.items(2).index)
        Assert.Equal(4, list.items(0).index)
        list.Reset()
        Assert.Equal({False, False, False}, list.dirtyBits.Cast(Of Boolean))
    End Sub
End Class
