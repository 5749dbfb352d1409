' Reads OPC XML-DA items listed in the shared item list control and writes the server's replies
' back into that list. The read handler builds one request from the list rows, joining each row's
' first two columns into the item name, plus an optional MaxAge. It sends the request through the
' shared Srv object and logs any returned errors in the main form. Each reply is then copied into
' the row at the same position. Closing the form removes it from subWinColl and brings the main
' form forward.
Imports Opc
Imports Opc.Da

Public Class formRead

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Private Sub buttRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttRead.Click

        Dim Errors() As Opc.Da.OPCError

        If GItemList1.lvItems.Items.Count = 0 Then
            MsgBox("Deve essere presente almeno un elemento nella lista", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim reply As New ReplyBase

        Dim opt As New RequestOptions
        Dim itemList As New ReadRequestItemList

        opt.ReturnErrorText = True
        opt.ReturnItemTime = True
        opt.ClientRequestHandle = getClientHandle()
        opt.LocaleID = LocaleID

        ' An empty MaxAge box sends no MaxAge at all, while any text is converted with CInt.
        If txtMaxAge.Text = "" Then
            itemList.MaxAgeSpecified = False
        Else
            itemList.MaxAge = CInt(txtMaxAge.Text)
            itemList.MaxAgeSpecified = True
        End If

        ReDim itemList.Items(GItemList1.lvItems.Items.Count)

        Dim cont As Integer

        For cont = 0 To GItemList1.lvItems.Items.Count - 1
            itemList.Items(cont) = New ReadRequestItem
            itemList.Items(cont).ItemName = joinItemName(GItemList1.lvItems.Items(cont).SubItems(0).Text, GItemList1.lvItems.Items(cont).SubItems(1).Text)
        Next

        Dim results As ReplyItemList

        Try


            reply = Srv.Read(opt, itemList, results, Errors)

            Dim err As Opc.Da.OPCError

            ' Errors are only logged; the rows are still filled from results afterwards.
            For Each err In Errors
                formMainI.addToLog(err.ID.Name & "    " & err.Text)
            Next

            Dim itemI As System.Windows.Forms.ListViewItem
            Dim iCont As Integer
            ' Results are matched to rows by position, so row i takes results.Items(i) and the
            ' reply order must match the request order.
            For iCont = 0 To GItemList1.lvItems.Items.Count - 1
                itemI = GItemList1.lvItems.Items(iCont)
                If Not IsNothing(results.Items(iCont).ResultID) Then
                    itemI.SubItems(5).Text = results.Items(iCont).ResultID.Name
                Else
                    itemI.SubItems(5).Text = ""
                End If
                ' valore
                If Not TypeOf results.Items(iCont).Value Is Array Then
                    itemI.SubItems(2).Text = CStr(results.Items(iCont).Value)
                End If
                itemI.SubItems(6).Text = isntNothing(results.Items(iCont).ValueTypeQualifier)
                ' timestamp
                itemI.SubItems(4).Text = isntNothing(results.Items(iCont).Timestamp)
                If IsNothing(results.Items(iCont).Quality) Then
                    itemI.SubItems(7).Text = ""
                    itemI.SubItems(3).Text = ""
                    itemI.SubItems(8).Text = ""
                Else
                    ' LimitField and QualityField are used as indexes into the combo box items, so
                    ' those lists must be in the same order as the enum values.
                    itemI.SubItems(7).Text = GItemList1.cbLimitField.Items(results.Items(iCont).Quality.LimitField)
                    itemI.SubItems(3).Text = GItemList1.cbQualityField.Items(results.Items(iCont).Quality.QualityField)
                    itemI.SubItems(8).Text = isntNothing(results.Items(iCont).Quality.VendorField)

                End If
                itemI = Nothing
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End Try


    End Sub

    Private Sub txtMaxAge_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxAge.LostFocus

        tb2Integer(txtMaxAge, "")

    End Sub

    Private Sub buttClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttClose.Click
        Me.Close()
    End Sub

    Private Sub formRead_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' The form is dropped from subWinColl when it closes, and focus goes back to the main
        ' form.
        subWinColl.Remove(Me)
        formMainI.Activate()

    End Sub

    Private Sub buttMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttMain.Click
        ' A minimized main form is restored; otherwise it is only activated.
        If formMainI.WindowState = FormWindowState.Minimized Then formMainI.WindowState = FormWindowState.Normal Else formMainI.Activate()
    End Sub
End Class
