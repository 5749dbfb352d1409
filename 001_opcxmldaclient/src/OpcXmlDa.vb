' Proxy of the OPC XML-DA 1.01 web service, as a web reference holds it: SOAP 1.1,
' document/literal, wrapped. Linked into both clients and into the stand-in server.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization

Namespace Global.Opc.Da

    ''' <summary>
    ''' Binds the proxy to the binding named Service in the XML-DA namespace. SoapHttpClientProtocol
    ''' supplies Url and Invoke, which send each call as a SOAP 1.1 post and raise a SoapException
    ''' when the reply is a fault.
    ''' </summary>
    <WebServiceBinding(Name:="Service", [Namespace]:=OpcXmlDa.NS)> _
    Public Class OpcXmlDa
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Every SOAPAction, wrapper element and XmlType in this file is built from this namespace,
        ''' and the server module uses it for its opc prefix and fault codes. Changing it changes
        ''' every qualified name on the wire.
        ''' </summary>
        Public Const NS As String = "http://opcfoundation.org/webservices/XMLDA/1.0/"

        ''' <summary>
        ''' The SOAPAction is NS followed by the operation name. Wrapped with Literal means the
        ''' request is a single GetStatus element in NS, whose children, or attributes for
        ''' XmlAttribute parameters, are the inputs. The reply is a GetStatusResponse element.
        ''' </summary>
        <SoapDocumentMethod(NS & "GetStatus", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function GetStatus(<XmlAttribute()> ByVal LocaleID As String, <XmlAttribute()> ByVal ClientRequestHandle As String, _
            <Out()> ByRef Status As ServerStatus) As <XmlElement("GetStatusResult")> ReplyBase
            ' Invoke returns the method's own result at index 0, followed by each Out or ByRef
            ' parameter in declaration order. That is why Status is read from index 1.
            Dim results() As Object = Me.Invoke("GetStatus", New Object() {LocaleID, ClientRequestHandle})
            Status = CType(results(1), ServerStatus)
            Return CType(results(0), ReplyBase)
        End Function

        ''' <summary>
        ''' Because of XmlElement("Errors") on the array, each OPCError travels as its own Errors
        ''' element directly under the response, with no element around the array.
        ''' </summary>
        <SoapDocumentMethod(NS & "Read", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Read(ByVal Options As RequestOptions, ByVal ItemList As ReadRequestItemList, _
            <Out()> ByRef RItemList As ReplyItemList, <Out(), XmlElement("Errors")> ByRef Errors() As OPCError) As <XmlElement("ReadResult")> ReplyBase
            Dim results() As Object = Me.Invoke("Read", New Object() {Options, ItemList})
            RItemList = CType(results(1), ReplyItemList)
            Errors = CType(results(2), OPCError())
            Return CType(results(0), ReplyBase)
        End Function

        ''' <summary>
        ''' ReturnValuesOnReply travels as an attribute of the Write element. When it is False,
        ''' Service.Write answers each item with an empty ItemValue that carries at most a name and
        ''' a ResultID.
        ''' </summary>
        <SoapDocumentMethod(NS & "Write", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Write(ByVal Options As RequestOptions, ByVal ItemList As WriteRequestItemList, <XmlAttribute()> ByVal ReturnValuesOnReply As Boolean, _
            <Out()> ByRef RItemList As ReplyItemList, <Out(), XmlElement("Errors")> ByRef Errors() As OPCError) As <XmlElement("WriteResult")> ReplyBase
            Dim results() As Object = Me.Invoke("Write", New Object() {Options, ItemList, ReturnValuesOnReply})
            RItemList = CType(results(1), ReplyItemList)
            Errors = CType(results(2), OPCError())
            Return CType(results(0), ReplyBase)
        End Function

        <SoapDocumentMethod(NS & "Subscribe", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Subscribe(ByVal Options As RequestOptions, ByVal ItemList As SubscribeRequestItemList, <XmlAttribute()> ByVal ReturnValuesOnReply As Boolean, _
            <XmlAttribute()> ByVal SubscriptionPingRate As Integer, <Out()> ByRef RItemList As SubscribeReplyItemList, _
            <Out(), XmlElement("Errors")> ByRef Errors() As OPCError, <Out(), XmlAttribute()> ByRef ServerSubHandle As String) As <XmlElement("SubscribeResult")> ReplyBase
            ' The subscription handle comes back at index 3 as the ServerSubHandle attribute. The
            ' caller must keep that string and pass it to SubscriptionPolledRefresh and
            ' SubscriptionCancel later.
            Dim results() As Object = Me.Invoke("Subscribe", New Object() {Options, ItemList, ReturnValuesOnReply, SubscriptionPingRate})
            RItemList = CType(results(1), SubscribeReplyItemList)
            Errors = CType(results(2), OPCError())
            ServerSubHandle = CStr(results(3))
            Return CType(results(0), ReplyBase)
        End Function

        ''' <summary>
        ''' HoldTimeSpecified is XmlIgnore'd and follows the XmlSerializer Specified pattern, so
        ''' HoldTime is written only when the flag is True. ServerSubHandles goes out as repeated
        ''' elements, so one poll can cover several subscriptions.
        ''' </summary>
        <SoapDocumentMethod(NS & "SubscriptionPolledRefresh", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function SubscriptionPolledRefresh(ByVal Options As RequestOptions, <XmlElement("ServerSubHandles")> ByVal ServerSubHandles() As String, _
            <XmlAttribute()> ByVal HoldTime As Date, <XmlIgnore()> ByVal HoldTimeSpecified As Boolean, <XmlAttribute()> ByVal WaitTime As Integer, _
            <XmlAttribute()> ByVal ReturnAllItems As Boolean, <Out(), XmlElement("InvalidServerSubHandles")> ByRef InvalidServerSubHandles() As String, _
            <Out(), XmlElement("RItemList")> ByRef RItemList() As SubscribePolledRefreshReplyItemList, <Out(), XmlElement("Errors")> ByRef Errors() As OPCError, _
            <Out(), XmlAttribute()> ByRef DataBufferOverflow As Boolean) As <XmlElement("SubscriptionPolledRefreshResult")> ReplyBase
            ' The array must list all six inputs in parameter order, HoldTimeSpecified included,
            ' because Invoke matches entries to parameters by position.
            Dim results() As Object = Me.Invoke("SubscriptionPolledRefresh", New Object() {Options, ServerSubHandles, HoldTime, HoldTimeSpecified, WaitTime, ReturnAllItems})
            InvalidServerSubHandles = CType(results(1), String())
            ' Service.SubscriptionPolledRefresh adds a list only for a subscription that reported
            ' items. Match lists to handles through SubscriptionHandle, not by their position in
            ' ServerSubHandles.
            RItemList = CType(results(2), SubscribePolledRefreshReplyItemList())
            Errors = CType(results(3), OPCError())
            DataBufferOverflow = CBool(results(4))
            Return CType(results(0), ReplyBase)
        End Function

        <SoapDocumentMethod(NS & "SubscriptionCancel", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Sub SubscriptionCancel(<XmlAttribute()> ByVal ServerSubHandle As String, <XmlAttribute()> ByRef ClientRequestHandle As String)
            ' This is a Sub, so there is no result at index 0. Index 0 is instead the
            ' ClientRequestHandle, which is sent as an attribute and read back because it is
            ' ByRef.
            Dim results() As Object = Me.Invoke("SubscriptionCancel", New Object() {ServerSubHandle, ClientRequestHandle})
            ClientRequestHandle = CStr(results(0))
        End Sub

        ''' <summary>
        ''' Pass ContinuationPoint as Nothing for the first page, then pass back the value received
        ''' while MoreElements is True. For example, browsing Tanks in Service (120 items) with
        ''' MaxElementsReturned 50 returns points "50" and "100", then Nothing with the last 20
        ''' elements.
        ''' </summary>
        <SoapDocumentMethod(NS & "Browse", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Browse(<XmlElement("PropertyNames")> ByVal PropertyNames() As XmlQualifiedName, <XmlAttribute()> ByVal LocaleID As String, _
            <XmlAttribute()> ByVal ClientRequestHandle As String, <XmlAttribute()> ByVal ItemPath As String, <XmlAttribute()> ByVal ItemName As String, _
            <XmlAttribute()> ByRef ContinuationPoint As String, <XmlAttribute()> ByVal MaxElementsReturned As Integer, <XmlAttribute()> ByVal BrowseFilter As browseFilter, _
            <XmlAttribute()> ByVal ElementNameFilter As String, <XmlAttribute()> ByVal VendorFilter As String, <XmlAttribute()> ByVal ReturnAllProperties As Boolean, _
            <XmlAttribute()> ByVal ReturnPropertyValues As Boolean, <XmlAttribute()> ByVal ReturnErrorText As Boolean, _
            <Out(), XmlElement("Elements")> ByRef Elements() As BrowseElement, <Out(), XmlElement("Errors")> ByRef Errors() As OPCError, _
            <Out(), XmlAttribute()> ByRef MoreElements As Boolean) As <XmlElement("BrowseResult")> ReplyBase
            Dim results() As Object = Me.Invoke("Browse", New Object() {PropertyNames, LocaleID, ClientRequestHandle, ItemPath, ItemName, ContinuationPoint, _
                MaxElementsReturned, BrowseFilter, ElementNameFilter, VendorFilter, ReturnAllProperties, ReturnPropertyValues, ReturnErrorText})
            ' ContinuationPoint is both an input and an output, so it comes back at index 1, ahead
            ' of Elements and Errors.
            ContinuationPoint = CStr(results(1))
            Elements = CType(results(2), BrowseElement())
            Errors = CType(results(3), OPCError())
            MoreElements = CBool(results(4))
            Return CType(results(0), ReplyBase)
        End Function

        ''' <summary>
        ''' PropertyNames limits the returned properties unless ReturnAllProperties is True.
        ''' Service.GetProperties returns one PropertyReplyList per ItemIdentifier, in the same
        ''' order, with ResultID set for an unknown item.
        ''' </summary>
        <SoapDocumentMethod(NS & "GetProperties", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function GetProperties(<XmlElement("ItemIDs")> ByVal ItemIDs() As ItemIdentifier, <XmlElement("PropertyNames")> ByVal PropertyNames() As XmlQualifiedName, _
            <XmlAttribute()> ByVal LocaleID As String, <XmlAttribute()> ByVal ClientRequestHandle As String, <XmlAttribute()> ByVal ItemPath As String, _
            <XmlAttribute()> ByVal ReturnAllProperties As Boolean, <XmlAttribute()> ByVal ReturnPropertyValues As Boolean, <XmlAttribute()> ByVal ReturnErrorText As Boolean, _
            <Out(), XmlElement("PropertyLists")> ByRef PropertyLists() As PropertyReplyList, <Out(), XmlElement("Errors")> ByRef Errors() As OPCError) As <XmlElement("GetPropertiesResult")> ReplyBase
            Dim results() As Object = Me.Invoke("GetProperties", New Object() {ItemIDs, PropertyNames, LocaleID, ClientRequestHandle, ItemPath, _
                ReturnAllProperties, ReturnPropertyValues, ReturnErrorText})
            PropertyLists = CType(results(1), PropertyReplyList())
            Errors = CType(results(2), OPCError())
            Return CType(results(0), ReplyBase)
        End Function
    End Class

    ''' <summary>
    ''' Every operation except SubscriptionCancel returns this header. Service.Reply sets RcvTime to
    ''' when work began, ReplyTime to when it ended, echoes ClientRequestHandle, and sets
    ''' RevisedLocaleID to the locale actually used.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class ReplyBase
        <XmlAttribute()> Public RcvTime As Date
        <XmlAttribute()> Public ReplyTime As Date
        <XmlAttribute()> Public ClientRequestHandle As String
        <XmlAttribute()> Public RevisedLocaleID As String
        <XmlAttribute()> Public ServerState As serverState
    End Class

    ''' <summary>
    ''' XmlSerializer writes enum values by member name, so these names must match the schema's
    ''' tokens exactly, case included.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Enum serverState
        running
        failed
        noConfig
        suspended
        test
        commFault
    End Enum

    ''' <summary>
    ''' These are flags shared by Read, Write, Subscribe and polled refresh. In Service,
    ''' ReturnItemName and ReturnItemTime decide whether ItemName and Timestamp are filled, and
    ''' ReturnErrorText decides whether OPCError.Text is.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class RequestOptions
        <XmlAttribute()> Public ReturnErrorText As Boolean
        <XmlAttribute()> Public ReturnItemTime As Boolean
        <XmlAttribute()> Public ReturnItemPath As Boolean
        <XmlAttribute()> Public ReturnItemName As Boolean
        <XmlAttribute()> Public ClientRequestHandle As String
        <XmlAttribute()> Public LocaleID As String
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class ServerStatus
        Public StatusInfo As String
        Public VendorInfo As String
        <XmlElement("SupportedLocaleIDs")> Public SupportedLocaleIDs() As String
        <XmlElement("SupportedInterfaceVersions")> Public SupportedInterfaceVersions() As interfaceVersion
        <XmlAttribute()> Public StartTime As Date
        <XmlAttribute()> Public ProductVersion As String
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Enum interfaceVersion
        XML_DA_Version_1_0
    End Enum

    ''' <summary>
    ''' Service.Errors adds one entry per distinct result code in a reply. ID is a QName in NS that
    ''' items reference through their own ResultID.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class OPCError
        Public Text As String
        <XmlAttribute()> Public ID As XmlQualifiedName
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class ItemValue
        ''' <summary>
        ''' Typed as Object, so XmlSerializer writes an xsi:type naming the value's XSD type and
        ''' reads the XSD built-in types back as the matching .NET types.
        ''' </summary>
        Public Value As Object
        Public Quality As OPCQuality
        <XmlAttribute()> Public ValueTypeQualifier As XmlQualifiedName
        <XmlAttribute()> Public ItemPath As String
        <XmlAttribute()> Public ItemName As String
        <XmlAttribute()> Public Timestamp As Date
        ''' <summary>
        ''' Set this True together with Timestamp, or the attribute is not written. On reading, it
        ''' tells whether the reply carried a timestamp, and Service.Write falls back to Now when it
        ''' did not.
        ''' </summary>
        <XmlIgnore()> Public TimestampSpecified As Boolean
        ''' <summary>
        ''' Nothing when the item succeeded; otherwise it is the code of a matching entry in the
        ''' reply's Errors.
        ''' </summary>
        <XmlAttribute()> Public ResultID As XmlQualifiedName
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class OPCQuality
        ' The schema's defaults: good, none, 0.
        <XmlAttribute()> Public QualityField As qualityBits = qualityBits.good
        <XmlAttribute()> Public LimitField As limitBits
        <XmlAttribute()> Public VendorField As Byte
    End Class

    ''' <summary>
    ''' Declaration order matters beyond the wire names. Service.Value compares a quality against
    ''' badWaitingForInitialData to decide whether to send the value, so every bad state must stay
    ''' declared before uncertain and good.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Enum qualityBits
        bad
        badConfigurationError
        badNotConnected
        badDeviceFailure
        badSensorFailure
        badLastKnownValue
        badCommFailure
        badOutOfService
        badWaitingForInitialData
        uncertain
        uncertainLastUsableValue
        uncertainSensorNotAccurate
        uncertainEUExceeded
        uncertainSubNormal
        good
        goodLocalOverride
    End Enum

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Enum limitBits
        none
        low
        high
        constant
    End Enum

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Enum browseFilter
        all
        branch
        item
    End Enum

    ''' <summary>
    ''' MaxAge is written only when MaxAgeSpecified is True.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class ReadRequestItemList
        <XmlElement("Items")> Public Items() As ReadRequestItem
        <XmlAttribute()> Public MaxAge As Integer
        <XmlIgnore()> Public MaxAgeSpecified As Boolean
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class ReadRequestItem
        <XmlAttribute()> Public ItemName As String
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class ReplyItemList
        <XmlElement("Items")> Public Items() As ItemValue
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class WriteRequestItemList
        <XmlElement("Items")> Public Items() As ItemValue
    End Class

    ''' <summary>
    ''' The list-level sampling rate, deadband and buffering are defaults. Service.Subscribe uses
    ''' them for each item whose own Specified flag is False, and an unspecified list rate becomes
    ''' FASTEST_RATE.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class SubscribeRequestItemList
        <XmlElement("Items")> Public Items() As SubscribeRequestItem
        <XmlAttribute()> Public RequestedSamplingRate As Integer
        <XmlIgnore()> Public RequestedSamplingRateSpecified As Boolean
        <XmlAttribute()> Public Deadband As Single
        <XmlIgnore()> Public DeadbandSpecified As Boolean
        <XmlAttribute()> Public EnableBuffering As Boolean
        <XmlIgnore()> Public EnableBufferingSpecified As Boolean
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class SubscribeRequestItem
        <XmlAttribute()> Public ItemName As String
        <XmlAttribute()> Public RequestedSamplingRate As Integer
        <XmlIgnore()> Public RequestedSamplingRateSpecified As Boolean
        <XmlAttribute()> Public Deadband As Single
        <XmlIgnore()> Public DeadbandSpecified As Boolean
        <XmlAttribute()> Public EnableBuffering As Boolean
        <XmlIgnore()> Public EnableBufferingSpecified As Boolean
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class SubscribeReplyItemList
        <XmlElement("Items")> Public Items() As SubscribeItemValue
        ''' <summary>
        ''' This field and the per-item RevisedSamplingRate are set, with their Specified flags,
        ''' only when the server changed the requested rate. For example, a request for 100 comes
        ''' back revised to 200.
        ''' </summary>
        <XmlAttribute()> Public RevisedSamplingRate As Integer
        <XmlIgnore()> Public RevisedSamplingRateSpecified As Boolean
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class SubscribeItemValue
        Public ItemValue As ItemValue
        <XmlAttribute()> Public RevisedSamplingRate As Integer
        <XmlIgnore()> Public RevisedSamplingRateSpecified As Boolean
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class SubscribePolledRefreshReplyItemList
        <XmlElement("Items")> Public Items() As ItemValue
        ''' <summary>
        ''' Names the ServerSubHandle these items were subscribed under.
        ''' </summary>
        <XmlAttribute()> Public SubscriptionHandle As String
    End Class

    ''' <summary>
    ''' ItemName is the full dotted path to pass back as Browse's ItemName to descend one level,
    ''' while Name is only the next segment. For example, under Plant the element Line1 has ItemName
    ''' Plant.Line1 and HasChildren True.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class BrowseElement
        <XmlAttribute()> Public Name As String
        <XmlAttribute()> Public ItemName As String
        <XmlAttribute()> Public IsItem As Boolean
        <XmlAttribute()> Public HasChildren As Boolean
    End Class

    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class ItemIdentifier
        <XmlAttribute()> Public ItemName As String
    End Class

    ''' <summary>
    ''' ItemName echoes the requested ID. When the item is unknown, ResultID is set and Properties
    ''' stays Nothing.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class PropertyReplyList
        <XmlElement("Properties")> Public Properties() As ItemProperty
        <XmlAttribute()> Public ItemName As String
        <XmlAttribute()> Public ResultID As XmlQualifiedName
    End Class

    ''' <summary>
    ''' Name is a QName in NS, such as value or dataType. Value is filled only when property values
    ''' were requested, and it is serialized with an xsi:type like ItemValue.Value.
    ''' </summary>
    <XmlType([Namespace]:=OpcXmlDa.NS)> _
    Public Class ItemProperty
        Public Value As Object
        <XmlAttribute()> Public Name As XmlQualifiedName
        <XmlAttribute()> Public Description As String
        <XmlAttribute()> Public ResultID As XmlQualifiedName
    End Class

End Namespace
