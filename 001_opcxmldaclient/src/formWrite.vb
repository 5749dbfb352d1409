' Builds a write request from every row of the item list view, sends it through Srv.Write, logs
' each returned error and writes each result code back into its row. Row columns map as follows: 0
' and 1 are joined into the item name, 2 is the value, 3 the quality, 4 the timestamp, 6 the value
' type, 7 the limit and 8 the vendor field. Column 5 receives the result. Closing the form removes
' it from subWinColl and brings the main form forward.
Imports System.Xml.Serialization
Public Class formWrite

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    Private Sub buttWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttWrite.Click
        Dim oReplyItemList As ReplyItemList
        Dim errItemList As OPCError()
        If Me.GItemList1.lvItems.Items.Count = 0 Then
            MsgBox("Deve essere presente almeno un elemento nella lista", MsgBoxStyle.Exclamation)
        Else
            Dim reply As New ReplyBase
            Dim oRequestItemList As New WriteRequestItemList
            Dim options As New RequestOptions
            Dim i As Integer
            Dim item As System.Windows.Forms.ListViewItem
            oRequestItemList.Items = New ItemValue(Me.GItemList1.lvItems.Items.Count) {}
            Try
                For Each item In Me.GItemList1.lvItems.Items
                    oRequestItemList.Items(i) = New ItemValue
                    With oRequestItemList.Items(i)
                        .Value = item.SubItems(2).Text
                        If item.SubItems(6).Text <> "" Then .ValueTypeQualifier = New Xml.XmlQualifiedName(item.SubItems(6).Text)
                        .ItemName = joinItemName(item.SubItems(0).Text, item.SubItems(1).Text)
                        .Quality = New OPCQuality
                        With .Quality
                            ' Looks up the row's limit text among the combo box items to turn the
                            ' displayed name into an index.
                            copyIf2(.LimitField, Me.GItemList1.cbLimitField.Items.IndexOf(item.SubItems(7).Text))
                            copyIf2(.QualityField, Me.GItemList1.cbQualityField.Items.IndexOf(item.SubItems(3).Text))
                            copyIf(.VendorField, item.SubItems(8).Text)
                        End With
                        ' The timestamp is passed together with its Specified flag, which
                        ' XmlSerializer uses to decide whether the optional element is sent at
                        ' all.
                        copyIfcond(.Timestamp, item.SubItems(4).Text, .TimestampSpecified)
                    End With
                    i = i + 1
                Next
                ' Asks the server to fill Err.Text, which the log loop below prints next to each
                ' error ID.
                options.ReturnErrorText = True
                options.ClientRequestHandle = getClientHandle()
                options.LocaleID = LocaleID
                reply = Srv.Write(options, oRequestItemList, False, oReplyItemList, errItemList)
                For Each Err As OPCError In errItemList
                    formMainI.addToLog(Err.ID.Name & "    " & Err.Text)
                Next
                ' Reply items are matched to list rows by position, so this depends on the reply
                ' listing items in request order.
                For i = 0 To oReplyItemList.Items.Length - 1
                    If Not IsNothing(oReplyItemList.Items(i).ResultID) Then
                        Me.GItemList1.lvItems.Items(i).SubItems(5).Text = oReplyItemList.Items(i).ResultID.Name
                    Else
                        ' Clearing the column stops a result code from an earlier write from
                        ' staying on a row that now succeeded.
                        Me.GItemList1.lvItems.Items(i).SubItems(5).Text = ""
                    End If
                Next
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try

        End If


    End Sub

    Private Sub formWrite_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Drops the closed form from the shared window collection so it is no longer tracked
        ' there.
        subWinColl.Remove(Me)
        formMainI.Activate()
    End Sub

    Private Sub buttClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttClose.Click
        Me.Close()

    End Sub

    Private Sub buttMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttMain.Click
        ' Activate alone does not restore a minimized window, so the state is checked first.
        If formMainI.WindowState = FormWindowState.Minimized Then
            formMainI.WindowState = FormWindowState.Normal
        Else
            formMainI.Activate()
        End If


    End Sub
End Class
