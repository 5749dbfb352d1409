' Stand-in OPC XML-DA server: the operations, each with the parameter list of the proxy's method,
' computed from a small address space kept in memory.
Imports System.Threading

Public Class Service
    Const FASTEST_RATE As Integer = 200
    Const LOCALE As String = "en"

    Public Class Item
        Public Name, Description As String
        Public Value As Object
        Public Quality As qualityBits = qualityBits.good
        Public Limit As limitBits
        Public Vendor As Byte
        Public Timestamp As Date = Now
        Public IsReadOnly As Boolean
    End Class

    Private Class Subscribed
        Public Item As Item
        Public ItemName As String
        Public SamplingRate As Integer
        Public Deadband As Single
        Public Buffering As Boolean
        Public SentValue As Object
        Public SentTimestamp As Date
        Public Sent As Boolean
    End Class

    Private ReadOnly startTime As Date = Now
    Private ReadOnly items As New SortedDictionary(Of String, Item)(StringComparer.Ordinal)
    Private ReadOnly subscriptions As New Dictionary(Of String, List(Of Subscribed))
    Private handleCounter As Integer
    Private ReadOnly ticker As Timer

    Public Sub New()
        Add("Mode", "Operating mode", "automatic")
        Add("Plant.Speed", "Conveyor speed", 1.5)
        Add("Plant.Line1.Running", "Line 1 running", True)
        Add("Plant.Line1.Count", "Pieces made", 42)
        Add("Plant.Line1.Temperature", "Oven temperature, changing by itself", 20.0)
        Add("Plant.Line2.Name", "Line 2 name", "Line two")
        Add("Plant.Line2.LastService", "Last service", New Date(2026, 1, 15, 8, 30, 0))
        Add("Plant.Line2.SerialNumber", "Serial number, read-only", "SN-0042").IsReadOnly = True
        For i As Integer = 1 To 120
            Add("Tanks.Tank" & i.ToString("000"), "Tank level", i)
        Next
        ticker = New Timer(AddressOf Tick, Nothing, 1000, 1000)
    End Sub

    Private Function Add(ByVal name As String, ByVal description As String, ByVal value As Object) As Item
        Dim it As New Item
        it.Name = name
        it.Description = description
        it.Value = value
        items(name) = it
        Return it
    End Function

    Private Sub Tick(ByVal state As Object)
        SyncLock items
            Dim it As Item = items("Plant.Line1.Temperature")
            it.Value = Math.Round(20 + 5 * Math.Sin(Now.Subtract(startTime).TotalSeconds / 10), 2)
            it.Timestamp = Now
        End SyncLock
    End Sub

    Private Function Reply(ByVal received As Date, ByVal handle As String, ByVal localeID As String) As ReplyBase
        Dim r As New ReplyBase
        r.RcvTime = received
        r.ReplyTime = Now
        r.ClientRequestHandle = handle
        r.RevisedLocaleID = If(localeID = "en" Or localeID = "it", localeID, LOCALE)
        r.ServerState = serverState.running
        Return r
    End Function

    Private Shared Function Code(ByVal name As String) As XmlQualifiedName
        Return New XmlQualifiedName(name, OpcXmlDa.NS)
    End Function

    ' One OPCError for each result code that a reply holds.
    Private Shared Function Errors(ByVal codes As List(Of String), ByVal withText As Boolean) As OPCError()
        Dim list As New List(Of OPCError)
        For Each c As String In codes
            If Not list.Exists(Function(e) e.ID.Name = c) Then
                Dim e As New OPCError
                e.ID = Code(c)
                If withText Then e.Text = ErrorText(c)
                list.Add(e)
            End If
        Next
        Return list.ToArray()
    End Function

    Private Shared Function ErrorText(ByVal c As String) As String
        Select Case c
            Case "E_UNKNOWNITEMNAME" : Return "The item name is not known to the server"
            Case "E_READONLY" : Return "The item is read-only"
            Case "E_BADTYPE" : Return "The value cannot be converted to the item's type"
            Case "E_INVALIDCONTINUATIONPOINT" : Return "The continuation point is not valid"
            Case "E_NOSUBSCRIPTION" : Return "The subscription handle is not known to the server"
        End Select
        Return c
    End Function

    ' The value of an item with its quality, as a read or a polled refresh returns it.
    Private Shared Function Value(ByVal it As Item, ByVal options As RequestOptions, ByVal name As String) As ItemValue
        Dim v As New ItemValue
        If options.ReturnItemName Then v.ItemName = name
        If IsNothing(it) Then
            v.ResultID = Code("E_UNKNOWNITEMNAME")
            Return v
        End If
        ' The value of an item of bad quality is left out, as a server may leave it.
        If it.Quality > qualityBits.badWaitingForInitialData Then v.Value = it.Value
        v.ValueTypeQualifier = New XmlQualifiedName(XsdType(it.Value))
        v.Quality = New OPCQuality
        v.Quality.QualityField = it.Quality
        v.Quality.LimitField = it.Limit
        v.Quality.VendorField = it.Vendor
        If options.ReturnItemTime Then
            v.Timestamp = it.Timestamp
            v.TimestampSpecified = True
        End If
        Return v
    End Function

    Private Shared Function XsdType(ByVal v As Object) As String
        Select Case Type.GetTypeCode(v.GetType())
            Case TypeCode.Boolean : Return "boolean"
            Case TypeCode.Int32 : Return "int"
            Case TypeCode.Double : Return "double"
            Case TypeCode.DateTime : Return "dateTime"
        End Select
        Return "string"
    End Function

    Private Function Find(ByVal name As String) As Item
        Dim it As Item = Nothing
        items.TryGetValue(isntNothing(name), it)
        Return it
    End Function

    Private Shared Function isntNothing(ByVal s As String) As String
        Return If(s, "")
    End Function

    Public Function GetStatus(ByVal LocaleID As String, ByVal ClientRequestHandle As String, ByRef Status As ServerStatus) As ReplyBase
        Status = New ServerStatus
        Status.StartTime = startTime
        Status.VendorInfo = "OPC XML-DA stand-in server"
        Status.ProductVersion = "1.0"
        Status.StatusInfo = "running"
        Status.SupportedLocaleIDs = New String() {"en", "it"}
        Status.SupportedInterfaceVersions = New interfaceVersion() {interfaceVersion.XML_DA_Version_1_0}
        Return Reply(Now, ClientRequestHandle, LocaleID)
    End Function

    ''' <summary>
    ''' ItemPath, VendorFilter, PropertyNames, ReturnAllProperties and ReturnPropertyValues are
    ''' ignored here, so elements never carry properties. In OPC XML-DA, Browse can return the
    ''' requested properties with each element, and ItemPath together with ItemName identifies the
    ''' branch.
    ''' </summary>
    Public Function Browse(ByVal PropertyNames() As XmlQualifiedName, ByVal LocaleID As String, ByVal ClientRequestHandle As String, _
        ByVal ItemPath As String, ByVal ItemName As String, ByRef ContinuationPoint As String, ByVal MaxElementsReturned As Integer, _
        ByVal BrowseFilter As browseFilter, ByVal ElementNameFilter As String, ByVal VendorFilter As String, ByVal ReturnAllProperties As Boolean, _
        ByVal ReturnPropertyValues As Boolean, ByVal ReturnErrorText As Boolean, ByRef Elements() As BrowseElement, ByRef Errors() As OPCError, _
        ByRef MoreElements As Boolean) As ReplyBase
        Dim received As Date = Now
        Dim branch As String = isntNothing(ItemName)
        Dim prefix As String = If(branch = "", "", branch & ".")
        Dim found As New List(Of BrowseElement)
        Dim known As Boolean = branch = ""
        SyncLock items
            For Each name As String In items.Keys
                If Not name.StartsWith(prefix, StringComparison.Ordinal) Or name = branch Then Continue For
                known = True
                Dim rest As String = name.Substring(prefix.Length)
                Dim e As New BrowseElement
                e.Name = rest.Split("."c)(0)
                e.ItemName = prefix & e.Name
                e.HasChildren = rest.Contains(".")
                e.IsItem = Not e.HasChildren
                If found.Count > 0 AndAlso found(found.Count - 1).ItemName = e.ItemName Then Continue For
                If (BrowseFilter = browseFilter.branch And e.IsItem) Or (BrowseFilter = browseFilter.item And Not e.IsItem) Then Continue For
                If isntNothing(ElementNameFilter) <> "" AndAlso Not e.Name Like ElementNameFilter Then Continue For
                found.Add(e)
            Next
        End SyncLock
        Dim codes As New List(Of String)
        Dim start As Integer = 0
        Elements = New BrowseElement() {}
        MoreElements = False
        If Not known Then
            codes.Add("E_UNKNOWNITEMNAME")
        ElseIf isntNothing(ContinuationPoint) <> "" AndAlso Not (Integer.TryParse(ContinuationPoint, start) AndAlso start > 0 AndAlso start < found.Count) Then
            codes.Add("E_INVALIDCONTINUATIONPOINT")
        Else
            Dim count As Integer = found.Count - start
            If MaxElementsReturned > 0 And count > MaxElementsReturned Then count = MaxElementsReturned
            Elements = found.GetRange(start, count).ToArray()
            MoreElements = start + count < found.Count
        End If
        ContinuationPoint = If(MoreElements, CStr(start + Elements.Length), Nothing)
        Errors = Service.Errors(codes, ReturnErrorText)
        Return Reply(received, ClientRequestHandle, LocaleID)
    End Function

    Public Function GetProperties(ByVal ItemIDs() As ItemIdentifier, ByVal PropertyNames() As XmlQualifiedName, ByVal LocaleID As String, _
        ByVal ClientRequestHandle As String, ByVal ItemPath As String, ByVal ReturnAllProperties As Boolean, ByVal ReturnPropertyValues As Boolean, _
        ByVal ReturnErrorText As Boolean, ByRef PropertyLists() As PropertyReplyList, ByRef Errors() As OPCError) As ReplyBase
        Dim received As Date = Now
        Dim codes As New List(Of String)
        Dim lists As New List(Of PropertyReplyList)
        For Each id As ItemIdentifier In ItemIDs
            Dim list As New PropertyReplyList
            list.ItemName = id.ItemName
            SyncLock items
                Dim it As Item = Find(id.ItemName)
                If IsNothing(it) Then
                    list.ResultID = Code("E_UNKNOWNITEMNAME")
                    codes.Add("E_UNKNOWNITEMNAME")
                Else
                    Dim props As New List(Of ItemProperty)
                    For Each p As Object() In New Object()() { _
                        New Object() {"dataType", "Item Canonical DataType", XsdType(it.Value)}, _
                        New Object() {"value", "Item Value", it.Value}, _
                        New Object() {"quality", "Item Quality", it.Quality.ToString}, _
                        New Object() {"timestamp", "Item Timestamp", it.Timestamp}, _
                        New Object() {"accessRights", "Item Access Rights", If(it.IsReadOnly, "readable", "readWritable")}, _
                        New Object() {"description", "Item Description", it.Description}}
                        If Not ReturnAllProperties AndAlso Not IsNothing(PropertyNames) AndAlso PropertyNames.Length > 0 AndAlso _
                            Not Array.Exists(PropertyNames, Function(q) q.Name = CStr(p(0))) Then Continue For
                        Dim prop As New ItemProperty
                        prop.Name = New XmlQualifiedName(CStr(p(0)), OpcXmlDa.NS)
                        prop.Description = CStr(p(1))
                        If ReturnPropertyValues Then prop.Value = p(2)
                        props.Add(prop)
                    Next
                    list.Properties = props.ToArray()
                End If
            End SyncLock
            lists.Add(list)
        Next
        PropertyLists = lists.ToArray()
        Errors = Service.Errors(codes, ReturnErrorText)
        Return Reply(received, ClientRequestHandle, LocaleID)
    End Function

    ''' <summary>
    ''' MaxAge is ignored, and the current value is always returned. With MaxAge, an OPC XML-DA
    ''' server may instead answer from a cache no older than that many milliseconds.
    ''' </summary>
    Public Function Read(ByVal Options As RequestOptions, ByVal ItemList As ReadRequestItemList, ByRef RItemList As ReplyItemList, _
        ByRef Errors() As OPCError) As ReplyBase
        Dim received As Date = Now
        Dim codes As New List(Of String)
        Dim values As New List(Of ItemValue)
        SyncLock items
            For Each r As ReadRequestItem In ItemList.Items
                Dim v As ItemValue = Value(Find(r.ItemName), Options, r.ItemName)
                If Not IsNothing(v.ResultID) Then codes.Add(v.ResultID.Name)
                values.Add(v)
            Next
        End SyncLock
        RItemList = New ReplyItemList
        RItemList.Items = values.ToArray()
        Errors = Service.Errors(codes, Options.ReturnErrorText)
        Return Reply(received, Options.ClientRequestHandle, Options.LocaleID)
    End Function

    Public Function Write(ByVal Options As RequestOptions, ByVal ItemList As WriteRequestItemList, ByVal ReturnValuesOnReply As Boolean, _
        ByRef RItemList As ReplyItemList, ByRef Errors() As OPCError) As ReplyBase
        Dim received As Date = Now
        Dim codes As New List(Of String)
        Dim values As New List(Of ItemValue)
        SyncLock items
            For Each w As ItemValue In ItemList.Items
                Dim it As Item = Find(w.ItemName)
                Dim result As String = Nothing
                If IsNothing(it) Then
                    result = "E_UNKNOWNITEMNAME"
                ElseIf it.IsReadOnly Then
                    result = "E_READONLY"
                Else
                    Try
                        it.Value = Convert.ChangeType(w.Value, it.Value.GetType())
                        If Not IsNothing(w.Quality) Then
                            it.Quality = w.Quality.QualityField
                            it.Limit = w.Quality.LimitField
                            it.Vendor = w.Quality.VendorField
                        End If
                        it.Timestamp = If(w.TimestampSpecified, w.Timestamp, Now)
                    Catch ex As Exception
                        result = "E_BADTYPE"
                    End Try
                End If
                Dim v As ItemValue = If(ReturnValuesOnReply And IsNothing(result), Value(it, Options, w.ItemName), New ItemValue)
                If Options.ReturnItemName Then v.ItemName = w.ItemName
                If Not IsNothing(result) Then
                    v.ResultID = Code(result)
                    codes.Add(result)
                End If
                values.Add(v)
            Next
        End SyncLock
        RItemList = New ReplyItemList
        RItemList.Items = values.ToArray()
        Errors = Service.Errors(codes, Options.ReturnErrorText)
        Return Reply(received, Options.ClientRequestHandle, Options.LocaleID)
    End Function

    ''' <summary>
    ''' SubscriptionPingRate is ignored here, so a subscription lasts until SubscriptionCancel. An
    ''' OPC XML-DA server may drop a subscription that the client stops polling for longer than the
    ''' ping rate.
    ''' </summary>
    Public Function Subscribe(ByVal Options As RequestOptions, ByVal ItemList As SubscribeRequestItemList, ByVal ReturnValuesOnReply As Boolean, _
        ByVal SubscriptionPingRate As Integer, ByRef RItemList As SubscribeReplyItemList, ByRef Errors() As OPCError, _
        ByRef ServerSubHandle As String) As ReplyBase
        Dim received As Date = Now
        Dim codes As New List(Of String)
        Dim subscribed As New List(Of Subscribed)
        Dim replies As New List(Of SubscribeItemValue)
        RItemList = New SubscribeReplyItemList
        Dim listRate As Integer = If(ItemList.RequestedSamplingRateSpecified, ItemList.RequestedSamplingRate, FASTEST_RATE)
        If listRate < FASTEST_RATE Then
            listRate = FASTEST_RATE
            RItemList.RevisedSamplingRate = listRate
            RItemList.RevisedSamplingRateSpecified = True
        End If
        SyncLock items
            For Each r As SubscribeRequestItem In ItemList.Items
                Dim s As New Subscribed
                s.ItemName = r.ItemName
                s.Item = Find(r.ItemName)
                s.SamplingRate = If(r.RequestedSamplingRateSpecified, r.RequestedSamplingRate, listRate)
                s.Deadband = If(r.DeadbandSpecified, r.Deadband, If(ItemList.DeadbandSpecified, ItemList.Deadband, 0))
                s.Buffering = If(r.EnableBufferingSpecified, r.EnableBuffering, ItemList.EnableBufferingSpecified And ItemList.EnableBuffering)
                Dim reply As New SubscribeItemValue
                reply.ItemValue = If(ReturnValuesOnReply Or IsNothing(s.Item), Value(s.Item, Options, r.ItemName), New ItemValue)
                reply.ItemValue.ItemName = r.ItemName
                If IsNothing(s.Item) Then
                    codes.Add("E_UNKNOWNITEMNAME")
                Else
                    subscribed.Add(s)
                End If
                If s.SamplingRate < FASTEST_RATE Then
                    s.SamplingRate = FASTEST_RATE
                    reply.RevisedSamplingRate = FASTEST_RATE
                    reply.RevisedSamplingRateSpecified = True
                End If
                replies.Add(reply)
            Next
        End SyncLock
        SyncLock subscriptions
            handleCounter += 1
            ServerSubHandle = "sub" & handleCounter
            subscriptions(ServerSubHandle) = subscribed
        End SyncLock
        RItemList.Items = replies.ToArray()
        Errors = Service.Errors(codes, Options.ReturnErrorText)
        Return Reply(received, Options.ClientRequestHandle, Options.LocaleID)
    End Function

    Public Function SubscriptionPolledRefresh(ByVal Options As RequestOptions, ByVal ServerSubHandles() As String, ByVal HoldTime As Date, _
        ByVal HoldTimeSpecified As Boolean, ByVal WaitTime As Integer, ByVal ReturnAllItems As Boolean, ByRef InvalidServerSubHandles() As String, _
        ByRef RItemList() As SubscribePolledRefreshReplyItemList, ByRef Errors() As OPCError, ByRef DataBufferOverflow As Boolean) As ReplyBase
        Dim received As Date = Now
        Dim invalid As New List(Of String)
        Dim lists As New List(Of SubscribePolledRefreshReplyItemList)
        If HoldTimeSpecified AndAlso HoldTime > Now Then Thread.Sleep(HoldTime.Subtract(Now))
        Dim waitUntil As Date = Now.AddMilliseconds(WaitTime)
        Do
            For Each handle As String In ServerSubHandles
                Dim subscribed As List(Of Subscribed) = Nothing
                SyncLock subscriptions
                    subscriptions.TryGetValue(handle, subscribed)
                End SyncLock
                If IsNothing(subscribed) Then
                    If Not invalid.Contains(handle) Then invalid.Add(handle)
                    Continue For
                End If
                Dim changed As New List(Of ItemValue)
                SyncLock items
                    For Each s As Subscribed In subscribed
                        ' Each poll reports every item whose value or timestamp changed since it
                        ' was last sent. The sampling rate, deadband and buffering stored at
                        ' Subscribe play no part, whereas an OPC XML-DA server samples at the
                        ' revised rate and omits analog changes smaller than the deadband.
                        If ReturnAllItems Or Not s.Sent Or Not Equals(s.SentValue, s.Item.Value) Or s.SentTimestamp <> s.Item.Timestamp Then
                            changed.Add(Value(s.Item, Options, s.ItemName))
                            s.Sent = True
                            s.SentValue = s.Item.Value
                            s.SentTimestamp = s.Item.Timestamp
                        End If
                    Next
                End SyncLock
                If changed.Count > 0 Then
                    Dim list As New SubscribePolledRefreshReplyItemList
                    list.SubscriptionHandle = handle
                    list.Items = changed.ToArray()
                    lists.Add(list)
                End If
            Next
            If lists.Count > 0 Or Now >= waitUntil Then Exit Do
            Thread.Sleep(50)
        Loop
        InvalidServerSubHandles = invalid.ToArray()
        RItemList = lists.ToArray()
        ' Errors is always empty and DataBufferOverflow always False in this stub, so an unknown
        ' handle shows up only in InvalidServerSubHandles. An OPC XML-DA server that buffers sets
        ' DataBufferOverflow when values were lost.
        Errors = New OPCError() {}
        DataBufferOverflow = False
        Return Reply(received, Options.ClientRequestHandle, Options.LocaleID)
    End Function

    Public Sub SubscriptionCancel(ByVal ServerSubHandle As String, ByRef ClientRequestHandle As String)
        SyncLock subscriptions
            If Not subscriptions.Remove(isntNothing(ServerSubHandle)) Then
                Throw New OpcFault("E_NOSUBSCRIPTION", ErrorText("E_NOSUBSCRIPTION"))
            End If
        End SyncLock
    End Sub
End Class
