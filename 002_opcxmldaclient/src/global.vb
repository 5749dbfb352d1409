' Holds one shared OpcXmlDa proxy and app-wide helpers; setServer points that proxy at a URL and
' shows it in a form's title.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Xml.Serialization
Imports System.Web.Services.Protocols
Imports System.Xml

Module [global]
    Public Const APPNAME As String = "OPC XML-DA Client"
    Public Srv As New OpcXmlDa()
    Public LocaleID As String = "it"

    Private _ciHandle As Integer

    ''' <summary>
    ''' The first call seeds a random value from 1 to 999999999, and each call then adds one modulo
    ''' 1000000000, padded to 9 digits. For example, 999999999 gives "000000000", and the next call
    ''' reseeds.
    ''' </summary>
    Public Function getClientHandle() As String
        If (_ciHandle = 0) Then
            Dim R As New Random()
            _ciHandle = R.Next(999999999) + 1
        End If
        _ciHandle = (_ciHandle + 1) Mod 1000000000
        Return _ciHandle.ToString().PadLeft(9, "0"c)
    End Function


    Public Function timeToString(ByVal time As DateTime) As String
        ' Parts are not zero-padded, so 9:05:03.007 gives "9:5:3.7".
        Return time.Hour.ToString() + ":" + time.Minute.ToString() + ":" + time.Second.ToString() + "." + time.Millisecond.ToString()
    End Function

    Public Function setServer(ByVal SrvUrl As String, ByVal f As Form) As String
        Try
            Srv.Url = SrvUrl
        Catch ex As Exception
            Return SrvUrl + ": " + ex.Message
        End Try
        If Srv.Url = "" Then
            f.Text = APPNAME
        Else
            f.Text = APPNAME + " - " + Srv.Url
        End If
        ' An empty string tells the caller the URL was accepted.
        Return ""
    End Function

End Module
