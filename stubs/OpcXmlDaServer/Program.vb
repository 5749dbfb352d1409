' Stand-in OPC XML-DA server: not a real OPC server and no device behind it. It answers the SOAP
' posts of the eight operations from its own small address space (Service.vb), on System.Net's
' HttpListener, reading and writing the messages with XmlSerializer over the proxy's own classes.
' Usage: OpcXmlDaServer.exe [url], by default the clients' default URL.
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Xml.Serialization

Module Program
    Const SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly service As New Service
    Private ReadOnly serializers As New Dictionary(Of String, XmlSerializer)

    Sub Main(ByVal args() As String)
        Dim url As String = If(args.Length > 0, args(0), "http://localhost/OpcXmlDaService/OpcXmlDaService.asmx")
        Dim listener As New HttpListener
        ' The listener takes the whole host, so any path is answered, whereas an ASMX service
        ' answers only at its own .asmx URL.
        listener.Prefixes.Add(New Uri(url).GetLeftPart(UriPartial.Authority) & "/")
        listener.Start()
        Console.WriteLine("OPC XML-DA stand-in server listening on " & url)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(context))
        Loop
    End Sub

    ' The request or response wrapper of an operation, as the proxy's method declares it.
    Private Function Serializer(ByVal method As MethodInfo, ByVal response As Boolean) As XmlSerializer
        Dim key As String = method.Name & response.ToString
        SyncLock serializers
            If Not serializers.ContainsKey(key) Then
                Dim members As New List(Of XmlReflectionMember)
                If response And method.ReturnType IsNot GetType(Void) Then
                    members.Add(Member(method.Name & "Result", method.ReturnType, method.ReturnTypeCustomAttributes))
                End If
                For Each p As ParameterInfo In method.GetParameters()
                    If (response And p.ParameterType.IsByRef) Or (Not response And Not p.IsOut) Then
                        members.Add(Member(p.Name, p.ParameterType, p))
                    End If
                Next
                Dim mapping As XmlMembersMapping = New XmlReflectionImporter().ImportMembersMapping( _
                    method.Name & If(response, "Response", ""), OpcXmlDa.NS, members.ToArray(), True)
                serializers(key) = XmlSerializer.FromMappings(New XmlMapping() {mapping})(0)
            End If
            Return serializers(key)
        End SyncLock
    End Function

    Private Function Member(ByVal name As String, ByVal type As Type, ByVal attributes As ICustomAttributeProvider) As XmlReflectionMember
        Dim m As New XmlReflectionMember
        m.MemberName = name
        m.MemberType = If(type.IsByRef, type.GetElementType(), type)
        m.XmlAttributes = New XmlAttributes(attributes)
        Return m
    End Function

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim buffer As New MemoryStream
        Dim writer As XmlWriter = XmlWriter.Create(buffer)
        context.Response.StatusCode = 200
        writer.WriteStartElement("soap", "Envelope", SOAP)
        writer.WriteStartElement("soap", "Body", SOAP)
        Try
            Dim reader As XmlReader = XmlReader.Create(context.Request.InputStream)
            reader.ReadToFollowing("Body", SOAP)
            reader.Read()
            reader.MoveToContent()
            ' This stub picks the operation from the name of the first element inside Body and
            ' never reads the SOAPAction header. An ASP.NET web service, by contrast, routes on
            ' SOAPAction by default.
            Dim proxyMethod As MethodInfo = GetType(OpcXmlDa).GetMethod(reader.LocalName)
            Dim params() As ParameterInfo = proxyMethod.GetParameters()
            Dim received() As Object = CType(Serializer(proxyMethod, False).Deserialize(reader), Object())
            Dim args(params.Length - 1) As Object
            Dim n As Integer = 0
            For i As Integer = 0 To params.Length - 1
                If Not params(i).IsOut Then args(i) = received(n) : n += 1
            Next
            Dim result As Object = GetType(Service).GetMethod(proxyMethod.Name).Invoke(service, args)
            Dim sent As New List(Of Object)
            If proxyMethod.ReturnType IsNot GetType(Void) Then sent.Add(result)
            For i As Integer = 0 To params.Length - 1
                If params(i).ParameterType.IsByRef Then sent.Add(args(i))
            Next
            ' Prefixed, so that an unprefixed QName attribute such as ValueTypeQualifier stays in
            ' no namespace.
            Dim prefixes As New XmlSerializerNamespaces
            prefixes.Add("opc", OpcXmlDa.NS)
            Serializer(proxyMethod, True).Serialize(writer, sent.ToArray(), prefixes)
        Catch ex As Exception
            Dim fault As Exception = If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex)
            context.Response.StatusCode = 500
            writer.WriteStartElement("soap", "Fault", SOAP)
            writer.WriteStartElement("faultcode", "")
            writer.WriteAttributeString("xmlns", "opc", Nothing, OpcXmlDa.NS)
            If TypeOf fault Is OpcFault Then
                writer.WriteQualifiedName(CType(fault, OpcFault).Code, OpcXmlDa.NS)
            Else
                writer.WriteQualifiedName("Server", SOAP)
            End If
            writer.WriteEndElement()
            writer.WriteElementString("faultstring", "", fault.Message)
            writer.WriteEndElement()
        End Try
        writer.WriteEndElement()
        writer.WriteEndElement()
        writer.Flush()
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = buffer.Length
        context.Response.OutputStream.Write(buffer.ToArray(), 0, CInt(buffer.Length))
        context.Response.Close()
    End Sub
End Module

' An operation's failure that the client sees as a SOAP fault with an OPC result code.
Public Class OpcFault
    Inherits Exception
    Public ReadOnly Code As String
    Public Sub New(ByVal code As String, ByVal text As String)
        MyBase.New(text)
        Me.Code = code
    End Sub
End Class
