''' <summary>
''' Lets the user pick the service URL. The constructor fills the combo box with up to 20 non-blank
''' lines from a URL list file, or with one default URL if reading fails. OK passes the combo text
''' to setServer for the owner form; on success the URL moves to the top of the list and the dialog
''' closes.
''' </summary>
Public Class formURL
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Dim line As String
        Dim n As Integer
        Dim fileNumber As Integer = 1

        ' Closes file number 1 first, so a handle left open earlier doesn't make FileOpen fail.
        FileClose(fileNumber)

        Try
            FileOpen(fileNumber, "OpcXmlDa.SrvUrls", OpenMode.Input, OpenAccess.Read)
            n = 0
            Do
                line = LineInput(fileNumber)
                If Not (Trim(line) = "") Then
                    Me.cbServiceUrl.Items.Add(line)
                End If
                If (EOF(fileNumber) = True) Then
                    Exit Do
                End If
                n = n + 1
            Loop Until n > 19
            'chiude il file
            FileClose(fileNumber)
        Catch
            FileClose(fileNumber)
            ' Drops any URLs read before the error, leaving only the default.
            Me.cbServiceUrl.Items.Clear()
            Me.cbServiceUrl.Items.Add("http://localhost/OpcXmlDaService/OpcXmlDaService.asmx")
        End Try

    End Sub

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        Dim url, res As String

        url = Me.cbServiceUrl.Text

        res = setServer(url, Me.Owner)

        If res = "" Then
            ' A selection means the text is already listed, so it is removed before being
            ' reinserted at index 0.
            If Me.cbServiceUrl.SelectedIndex >= 0 Then
                Me.cbServiceUrl.Items.Remove(url)
            End If
            Me.cbServiceUrl.Items.Insert(0, url)
            Me.Close()
        Else
            MsgBox(res, MsgBoxStyle.Exclamation)
        End If


    End Sub

End Class
