' A window that subscribes to a set of items on an OPC XML-DA server and then shows their values,
' either through one polled refresh or through a background polling loop. The subscribe handler
' builds the request from the rows of GItemList1, stores the server's subscription handle in
' serverSubHandle and estimates clockOffset from the reply times. The refresh and polling code
' reuse both fields to address the subscription and to set the hold deadline. The polling loop
' runs on its own thread and stops as soon as cyclicPollingThread no longer refers to it, which is
' how the checkbox, cancel and closing handlers end it.
Partial Public Class formSubscribe

    ''' <summary>
    ''' For each subscribed item name, holds the newest timestamp found in one polling reply and
    ''' where that value sits in the reply. The items array is kept sorted by name so replies can be
    ''' matched by binary search, and dirtyBits runs parallel to it.
    ''' </summary>
    Public Class bestTimestampList
        Public Class bestTimestamp
            Implements IComparer, IComparable
            Public ItemName As String
            Public Timestamp As System.DateTime
            ''' <summary>
            ''' Position of the chosen value in the reply's ItemValues array, not a position in
            ''' items.
            ''' </summary>
            Public index As Int32
            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
                'sort per nome
                Return Compare(CType(x, bestTimestamp).ItemName, CType(y, bestTimestamp).ItemName)
            End Function
            ''' <summary>
            ''' Array.Sort and Array.BinarySearch below pass no comparer, so they order entries
            ''' through this late-bound comparison of ItemName.
            ''' </summary>
            Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
                Return ItemName.CompareTo(obj.ItemName)
            End Function
            Sub New()
            End Sub
            ''' <summary>
            ''' Used to build a search key carrying only the name.
            ''' </summary>
            Sub New(ByVal newItemName As String)
                Me.ItemName = newItemName
            End Sub
        End Class
        Public items As bestTimestamp()  'indici come in lista
        Public dirtyBits As BitArray     'stora se ha ricevuto qualche update o no
        ''' <summary>
        ''' All entries start with empty names and every dirty bit False. The caller must fill in
        ''' the names and then call Sort before TryToPut can find anything.
        ''' </summary>
        Sub New(ByVal length As Integer)
            Dim i As Integer
            dirtyBits = New BitArray(length)
            ReDim items(length - 1)
            For i = 0 To length - 1
                items(i) = New bestTimestamp
            Next
        End Sub
        ''' <summary>
        ''' Matches each reply value to its slot by joined path and name; names not in the table
        ''' (negative search result) are ignored. The first value for a slot is taken as it is, and
        ''' later ones only if strictly newer. Example: A at 10:00:01 (i=0), A at 10:00:03 (i=1), A
        ''' at 10:00:02 (i=2) leaves slot A at 10:00:03 with index 1. On equal timestamps the
        ''' earlier index stays.
        ''' </summary>
        Public Sub TryToPut(ByVal ItemValues As ItemValue())
            Dim i, pos As Int32
            Dim itemName As String
            For i = 0 To UBound(ItemValues)
                itemName = joinItemName(ItemValues(i).ItemPath, ItemValues(i).ItemName)
                ' Binary search is only valid because Sort ran after the names were set, using the
                ' same CompareTo ordering.
                pos = Array.BinarySearch(items, New bestTimestamp(itemName)) 'ordine garantito 
                If pos >= 0 Then
                    If Not dirtyBits(pos) Then 'non é stato piazzato nulla per questo item, metto il prima possibile
                        dirtyBits(pos) = True
                        items(pos).Timestamp = ItemValues(i).Timestamp
                        items(pos).index = i
                    Else                     'qualcosa é presente, piazzo il timestamp piu' recente
                        If ItemValues(i).Timestamp > items(pos).Timestamp Then
                            items(pos).Timestamp = ItemValues(i).Timestamp
                            items(pos).index = i
                        End If
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Clears only the bits; stale timestamps and indexes remain but are overwritten
        ''' unconditionally on the next first hit.
        ''' </summary>
        Public Sub Reset()
            dirtyBits.SetAll(False)
        End Sub
        ''' <summary>
        ''' After sorting, positions follow name order rather than GItemList1 row order, so the
        ''' polling loop fills display row i from sorted entry i.
        ''' </summary>
        Public Sub Sort()
            Array.Sort(items)
        End Sub
    End Class

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'dichiarazioni 
    Dim serverSubHandle As String
    Dim prevCaption As String
    ''' <summary>
    ''' Seconds added to the hold time when the watchdog deadline is computed; set by
    ''' buttSubscribe_Click from the server's receive time.
    ''' </summary>
    Dim clockOffset As Double
    ''' <summary>
    ''' Stop signal for CyclicPolling: the worker compares this field to its own thread after each
    ''' blocking step, so setting it to Nothing or to a new thread ends the old loop.
    ''' </summary>
    Dim cyclicPollingThread As System.Threading.Thread
    ''' <summary>
    ''' Worker-thread loop. It prepares one blank display row and one sorted name slot per item,
    ''' then repeats polled refreshes while the checkbox stays checked, updating only rows that
    ''' received a value.
    ''' </summary>
    Protected Sub CyclicPolling()
        Dim RequestOptions As New RequestOptions
        Dim ItemList(1) As String
        Dim replyItemLists() As SubscribePolledRefreshReplyItemList
        'dichiarazione variabili
        Dim watchDog As System.DateTime
        Dim Errors() As OPCError
        Dim Actual As Boolean = True
        Dim bestTimestamps As bestTimestampList
        Dim RefreshTime As Int32
        Dim i As Int32
        Dim curValue As ItemValue
        Dim itemCount As Int32
        Dim lvi As ListViewItem

        watchDog = New Date
        'setto tempo x watchdogtimer
        If Int(txtHoldTime.Text) < 1000 Then txtHoldTime.Text = "1000"
        RefreshTime = txtHoldTime.Text + clockOffset * 1000
        'preparo lista...
        lvItems.Items.Clear()
        itemCount = GItemList1.lvItems.Items.Count
        bestTimestamps = New bestTimestampList(itemCount)
        For i = 0 To itemCount - 1
            lvi = New ListViewItem
            'reserve space subitems
            Dim j As Int32
            ' Nine subitems plus the item's own text give ten columns; the loop writes columns 0
            ' to 5.
            For j = 0 To 8
                lvi.SubItems.Add("")
            Next
            'add it to the list of row
            lvItems.Items.Add(lvi)
            'add it to the internal array
            With GItemList1.lvItems.Items.Item(i)
                bestTimestamps.items(i).ItemName = joinItemName(.SubItems.Item(0).Text, .SubItems.Item(1).Text)
            End With
        Next
        ' Names must all be set before sorting, or binary search in TryToPut misses them.
        bestTimestamps.Sort()
        'Imposto proprietà richiesta
        RequestOptions.ReturnItemTime = True
        RequestOptions.ReturnItemName = True
        RequestOptions.ReturnItemPath = True
        ItemList(0) = serverSubHandle
        lvItems.CreateGraphics().Dispose()
        While cbCyclicPolling.Checked
            'calcolo tempo watchdog
            watchDog = Now.AddMilliseconds(RefreshTime)
            'invio richiesta
            Srv.SubscriptionPolledRefresh(RequestOptions, ItemList, watchDog, Not Actual, CInt(txtWaitTime.Text), Actual, Nothing, replyItemLists, Errors, Nothing)
            ' Clearing or replacing cyclicPollingThread from the UI thread is the stop signal,
            ' checked after each blocking call.
            If Not cyclicPollingThread Is System.Threading.Thread.CurrentThread Then Exit Sub
            ' An empty reply leaves every row as it was but the loop keeps going.
            If replyItemLists.Length <> 0 Then
                'attendo reply e faccio finire il valore como ultimo timestamp
                bestTimestamps.Reset()
                bestTimestamps.TryToPut(replyItemLists(0).Items)
                'cerco gli item con risposte, aggiorno il timestamp
                For i = 0 To UBound(bestTimestamps.items)
                    ' On the first pass every row is visited, even without a value, so that path
                    ' and name from the sorted slot are written into columns 0 and 1 once.
                    If bestTimestamps.dirtyBits(i) Or Actual Then
                        lvi = lvItems.Items(i)
                        curValue = replyItemLists(0).Items(bestTimestamps.items(i).index)
                        If Actual Then 'all'inizio di ogni polling piazzop path e nome item
                            splitItemName(bestTimestamps.items(i).ItemName, lvi.SubItems(0).Text, lvi.SubItems(1).Text)
                        End If
                    End If
                    ' Only rows that got a value in this reply are overwritten; the others keep
                    ' their previous text.
                    If bestTimestamps.dirtyBits(i) Then 'valore update
                        'value 
                        If Not TypeOf curValue.Value Is Array Then
                            lvi.SubItems(2).Text = curValue.Value
                        End If
                        'quality
                        If IsNothing(curValue.Quality) Then
                            lvi.SubItems(3).Text = ""
                        Else
                            ' The quality field value is used as an index into the quality combo
                            ' box items to get the display text.
                            lvi.SubItems(3).Text = Me.GItemList1.cbQualityField.Items(curValue.Quality.QualityField)
                        End If
                        'timestamp
                        lvi.SubItems(4).Text = isntNothing(curValue.Timestamp)
                        ' The result column is only written when a ResultID came back; otherwise
                        ' it keeps its old text.
                        If Not IsNothing(curValue.ResultID) Then
                            lvi.SubItems(5).Text = curValue.ResultID.Name
                        End If
                    End If
                Next
            End If
            'voglio che l'utente veda i nuovi dati
            Application.DoEvents()
            If Not cyclicPollingThread Is System.Threading.Thread.CurrentThread Then Exit Sub
            Actual = False
            lvItems.Update()
        End While
        ' The "byProg" tag makes cbCyclicPolling_CheckedChanged return at once, so unchecking here
        ' neither starts nor stops a thread.
        cbCyclicPolling.Tag = "byProg"
        cbCyclicPolling.Checked = False
        cbCyclicPolling.Tag = ""
        lvItems.Update()
        cyclicPollingThread = Nothing
    End Sub
    ''' <summary>
    ''' Builds one request entry per GItemList1 row: column 0 path, 1 name, 2 sampling rate, 3
    ''' deadband, 4 buffering. Global rate and deadband come from the text boxes. After the call,
    ''' each row's result and revised rate are written back to it.
    ''' </summary>
    Private Sub buttSubscribe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttSubscribe.Click
        Dim errors As OPCError()
        Dim subscribeResult As SubscribeReplyItemList
        If GItemList1.lvItems.Items.Count = 0 Then
            MsgBox("Deve essere presente almeno un elemento nella lista", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim reply As New ReplyBase
        Dim rOptions As New RequestOptions
        Dim SubscribeRequestItemList As New SubscribeRequestItemList
        'creo request specific
        rOptions.ReturnErrorText = True
        rOptions.ReturnItemTime = False
        rOptions.ClientRequestHandle = getClientHandle()
        rOptions.LocaleID = LocaleID
        ReDim SubscribeRequestItemList.Items(GItemList1.lvItems.Items.Count)
        'impostazione criteri globali
        copyIfcond(SubscribeRequestItemList.RequestedSamplingRate, txtSamplingRate.Text, SubscribeRequestItemList.RequestedSamplingRateSpecified)
        copyIfcond(SubscribeRequestItemList.Deadband, txtDeadBand.Text, SubscribeRequestItemList.DeadbandSpecified)
        SubscribeRequestItemList.EnableBuffering = cbBuffer.Checked 'bool!true of false
        SubscribeRequestItemList.EnableBufferingSpecified = True
        Dim i As Int32

        For i = 0 To GItemList1.lvItems.Items.Count - 1
            With GItemList1.lvItems.Items.Item(i)          ' con item i-esimo
                SubscribeRequestItemList.Items(i) = New SubscribeRequestItem
                SubscribeRequestItemList.Items(i).ItemName = joinItemName(.SubItems.Item(0).Text, .SubItems.Item(1).Text)
                copyIfcond(SubscribeRequestItemList.Items(i).RequestedSamplingRate, .SubItems.Item(2).Text, SubscribeRequestItemList.Items(i).RequestedSamplingRateSpecified)
                copyIfcond(SubscribeRequestItemList.Items(i).Deadband, .SubItems.Item(3).Text, SubscribeRequestItemList.Items(i).DeadbandSpecified)
                'bestimmen Pufferung für einzelne items
                If .SubItems.Item(4).Text <> "" Then
                    ' "si" requests buffering and any other non-empty text refuses it; empty text
                    ' leaves the item's buffering unspecified.
                    SubscribeRequestItemList.Items(i).EnableBuffering = (.SubItems.Item(4).Text = "si")
                    SubscribeRequestItemList.Items(i).EnableBufferingSpecified = True
                Else
                    SubscribeRequestItemList.Items(i).EnableBufferingSpecified = False
                End If
            End With
        Next
        Dim tempo As Double
        Dim tempo2 As Double
        Dim Delay As Double
        Dim rcvday As Integer
        Try
            tempo = DateAndTime.Timer
            reply = Srv.Subscribe(rOptions, SubscribeRequestItemList, False, 600000, subscribeResult, errors, serverSubHandle)
            tempo2 = DateAndTime.Timer
            ' One-way delay is the local round trip minus the server's own processing time
            ' (ReplyTime minus RcvTime), halved. Example: Timer 100.0 before and 100.6 after, with
            ' 0.2 s of server time, gives Delay = (0.6 - 0.2) / 2 = 0.2 s.
            Delay = ((tempo2 - tempo) - reply.ReplyTime.Subtract(reply.RcvTime).TotalSeconds) / 2
            ' Continuing the example, if Date2SecOfDay(RcvTime) is 100.5, then clockOffset = 100.5
            ' - 100.0 - 0.2 = 0.3 s.
            clockOffset = Date2SecOfDay(reply.RcvTime) - tempo - Delay
            rcvday = DateDiff(DateInterval.Day, Today, reply.RcvTime.Date)
            ' When the server's receive date is on a different day, each whole day adds 86400 s.
            ' Example: server date is tomorrow, so rcvday = 1 and the offset grows by 86400. This
            ' is only done when the dates are fewer than 24 days apart.
            If Math.Abs(rcvday) < 24 Then
                clockOffset = clockOffset + rcvday * 24 * 60 * 60
            End If
            prevCaption = Me.Text
            Me.Text += " - handle " + serverSubHandle
            subWinColl.RefreshCaption(Me)
            For Each errore As OPCError In errors
                formMainI.addToLog(errore.ID.Name + "    " + errore.Text)
            Next
            ' Results are matched to GItemList1 rows by position i, in request order.
            For i = 0 To subscribeResult.Items.Length - 1
                'metto result in elenco
                If Not IsNothing(subscribeResult.Items(i).ItemValue.ResultID) Then
                    GItemList1.lvItems.Items.Item(i).SubItems.Item(5).Text = subscribeResult.Items(i).ItemValue.ResultID.Name
                Else
                    GItemList1.lvItems.Items.Item(i).SubItems.Item(5).Text = ""
                End If
                If subscribeResult.Items(i).RevisedSamplingRateSpecified Then
                    GItemList1.lvItems.Items.Item(i).SubItems.Item(2).Text = CStr(subscribeResult.Items(i).RevisedSamplingRate)
                End If
            Next
            'pulsant gestione
            buttSubscribe.Enabled = False
            buttSubCancel.Enabled = True
            buttsubCancel2.Enabled = True
            buttSubPolledRefresh.Enabled = True
            cbCyclicPolling.Enabled = True
            'readonly
            GItemList1.ListReadOnly = True
            GItemList1.VeryReadOnly = True
            'correggere il periodo
            If subscribeResult.RevisedSamplingRateSpecified Then
                txtSamplingRate.Text = CStr(subscribeResult.RevisedSamplingRate)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub buttClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttClose.Click
        Me.Close()
    End Sub

    Private Sub txtSamplingRate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSamplingRate.LostFocus
        tb2Integer(txtSamplingRate, "")
    End Sub


    Private Sub txtDeadBand_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDeadBand.LostFocus
        tb2Integer(txtDeadBand, "")
    End Sub


    Private Sub txtHoldTime_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHoldTime.LostFocus
        tb2Integer(txtHoldTime, "0")
    End Sub

    Private Sub txtWaitTime_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWaitTime.LostFocus
        tb2Integer(txtWaitTime, "2000")
    End Sub

    Private Sub buttClose2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttClose2.Click
        'senza tocchi pulsanti a sotto
        Me.Close()

    End Sub

    Private Sub buttClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttClear.Click
        lvItems.Items.Clear()
    End Sub

    ''' <summary>
    ''' A single polled refresh. Each returned value is appended as a new row with path, name,
    ''' value, quality, timestamp and result, so repeated clicks accumulate rows until buttClear
    ''' empties the list. Errors are logged and exceptions shown in a message box.
    ''' </summary>
    Private Sub buttSubPolledRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttSubPolledRefresh.Click
        Dim errors As OPCError()
        Dim itemList(1) As String
        Dim RequestOptions As RequestOptions
        Dim replyItemLists() As SubscribePolledRefreshReplyItemList
        Dim lastWatchdog As Date
        Dim bufferOverflow As Boolean
        Dim itemName As String
        'e ora...
        RequestOptions = New RequestOptions
        RequestOptions.ReturnItemTime = True
        RequestOptions.ReturnItemName = True
        RequestOptions.ReturnItemPath = True
        RequestOptions.ReturnErrorText = True
        'set orologio richiesta
        lastWatchdog = Now.AddMilliseconds(CDbl(txtHoldTime.Text) + clockOffset * 1000)
        itemList(0) = serverSubHandle
        Try
            Srv.SubscriptionPolledRefresh(RequestOptions, itemList, lastWatchdog, True, CInt(txtWaitTime.Text), False, Nothing, replyItemLists, errors, bufferOverflow)
            For Each errore As OPCError In errors
                formMainI.addToLog(errore.ID.Name + "    " + errore.Text)
            Next
            'filling of the array
            If replyItemLists.Length = 0 Then Exit Sub
            For Each item As ItemValue In replyItemLists(0).Items
                Dim new_lvi As New ListViewItem
                itemName = joinItemName(item.ItemPath, item.ItemName)
                ' One extra subitem, together with the item's own text, gives the columns 0 and 1
                ' that splitItemName fills.
                new_lvi.SubItems.Add("")
                With new_lvi
                    splitItemName(itemName, .SubItems(0).Text, .SubItems(1).Text)
                    .SubItems.Add(CStr(item.Value))
                    If IsNothing(item.Quality) Then
                        .SubItems.Add("")
                    Else
                        .SubItems.Add(Me.GItemList1.cbQualityField.Items(item.Quality.QualityField))
                    End If
                    .SubItems.Add(isntNothing(item.Timestamp))
                    ' The result column is only added when a ResultID is present, so those rows
                    ' are one column shorter.
                    If Not IsNothing(item.ResultID) Then .SubItems.Add(item.ResultID.Name)

                End With
                lvItems.Items.Add(new_lvi)

            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' A failed cancel is only logged; the buttons, list locks and caption are restored in every
    ''' case. Unchecking the polling box goes through cbCyclicPolling_CheckedChanged, which clears
    ''' the thread reference and so stops the loop.
    ''' </summary>
    Private Sub buttSubCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttSubCancel.Click
        Try
            Srv.SubscriptionCancel(serverSubHandle, getClientHandle())
        Catch ex As Exception
            formMainI.addToLog(ex.Message)
        End Try
        'pulsanti ora...
        buttSubscribe.Enabled = True
        buttSubCancel.Enabled = False
        buttsubCancel2.Enabled = False
        buttSubPolledRefresh.Enabled = False
        cbCyclicPolling.Enabled = False
        'polling ora....
        If cbCyclicPolling.Checked Then cbCyclicPolling.Checked = False
        'list readonly off
        GItemList1.ListReadOnly = False
        GItemList1.VeryReadOnly = False
        'subscription objects
        Me.Text = prevCaption
        subWinColl.RefreshCaption(Me)
    End Sub

    Private Sub buttsubCancel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttsubCancel2.Click
        buttSubCancel_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The tag guard skips changes made by CyclicPolling itself. Checking the box starts a fresh
    ''' worker; unchecking only drops the reference, and the worker exits at its next stop check.
    ''' </summary>
    Private Sub cbCyclicPolling_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCyclicPolling.CheckedChanged
        Dim threadDelegate As System.Threading.ThreadStart
        If cbCyclicPolling.Tag = "byProg" Then Exit Sub
        cbCyclicPolling.Update()
        If cbCyclicPolling.Checked Then
            ' Clearing the reference before creating the new thread means any older worker that is
            ' still running sees a mismatch and stops.
            cyclicPollingThread = Nothing
            'avvio il ciclo
            threadDelegate = New System.Threading.ThreadStart(AddressOf Me.CyclicPolling)
            cyclicPollingThread = New System.Threading.Thread(threadDelegate)
            cyclicPollingThread.Name = "OPC XML-DA Client - Polling ciclico"
            cyclicPollingThread.Start()
        Else
            cyclicPollingThread = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Stops polling first, then cancels the subscription if one is active, and finally removes
    ''' this window from subWinColl and brings the main form forward.
    ''' </summary>
    Private Sub formSubscribe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        cyclicPollingThread = Nothing
        If buttSubCancel.Enabled = True Then buttSubCancel_Click(sender, e)
        subWinColl.Remove(Me)
        formMainI.Activate()
    End Sub

    Private Sub buttMain2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttMain2.Click
        buttMain_Click(sender, e)
    End Sub

    ''' <summary>
    ''' A minimized main form is restored; otherwise it is only activated.
    ''' </summary>
    Private Sub buttMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttMain.Click
        If formMainI.WindowState = FormWindowState.Minimized Then
            formMainI.WindowState = FormWindowState.Normal
        Else
            formMainI.Activate()
        End If
    End Sub

    Private Sub formSubscribe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
