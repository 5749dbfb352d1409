''' <summary>
''' Lets the user choose a web service address from a combo box. The list is filled from up to
''' twenty non-blank lines of a local file, or from one default address if the file cannot be read.
''' On OK the text is passed to setServer, and an empty reply means success: the address moves to
''' the top of the list and the form closes. Any other reply is shown as a warning.
''' </summary>
Public Class formURL

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        Dim list As String
        Dim i As Integer
        ' Closes file number 1 first in case an earlier open left it in use, because FileOpen on a
        ' number that is still open fails.
        FileClose(1)

        Try
            FileOpen(1, "OpcXmlDa.SrvUrls", OpenMode.Input, OpenAccess.Read, OpenShare.Default, -1)
            ' Reads at most twenty lines. An empty file makes LineInput throw, which falls into
            ' the Catch and leaves only the default address.
            For i = 0 To 19
                list = LineInput(1)
                If Trim(list) <> "" Then cbServiceUrl.Items.Add(list)
                If EOF(1) Then Exit For
            Next

            FileClose(1)
        Catch
            FileClose(1)
            cbServiceUrl.Items.Clear()
            cbServiceUrl.Items.Add("http://localhost/OpcXmlDaService/OpcXmlDaService.asmx")
        End Try


    End Sub

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        Dim con As String
        Dim tmpUrl As String
        tmpUrl = cbServiceUrl.Text
        con = setServer(tmpUrl)
        If con = "" Then
            ' When the text came from a selected entry, removing it before inserting at index 0
            ' keeps a single copy at the top.
            If cbServiceUrl.SelectedIndex >= 0 Then cbServiceUrl.Items.Remove(tmpUrl)
            cbServiceUrl.Items.Insert(0, tmpUrl)
            Me.Close()
        Else
            MsgBox(con, MsgBoxStyle.Exclamation, Nothing)
        End If
    End Sub


End Class
