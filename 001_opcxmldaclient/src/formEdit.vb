Option Explicit On 
Imports System.Web.Services
Imports System.Xml
Imports System.Xml.Serialization

Public Class formEdit

    ''' <summary>
    ''' Fills the form from one read of the given item. Failures go to the main log and are never
    ''' raised to the caller.
    ''' </summary>
    Public Sub setItemPath(ByVal rItemPath As String)
        Dim req1 As New ReadRequestItemList
        Dim repl11 As New ReplyBase
        Dim repl12 As ReplyItemList
        Dim errs1() As OPCError
        Dim ropt1 As New RequestOptions
        Dim ite As ItemValue
        Dim e As OPCError
        Dim e1 As Exception

        txtItemName.Text = rItemPath

        ropt1.ReturnErrorText = True
        ropt1.ReturnItemTime = True
        ropt1.ClientRequestHandle = getClientHandle()
        ropt1.LocaleID = LocaleID
        '
        req1.MaxAgeSpecified = False  '-- Questo comando serve perchè se il campo diventa, sotto, obbligatorio
        req1.Items = New ReadRequestItem(0) {}
        req1.Items(0) = New ReadRequestItem
        req1.Items(0).ItemName = rItemPath
        Try
            repl11 = Srv.Read(ropt1, req1, repl12, errs1)
            For Each e In errs1
                formMainI.addToLog(e.ID.Name & "    " & e.Text)
            Next
            ' Only one item is requested, so one pass is expected. With several, the last would
            ' win.
            For Each ite In repl12.Items
                ' The combo lists must stay in the same order as the limitBits and qualityBits
                ' values, because index and enum value are cast directly into each other here and
                ' again when writing.
                cbLimitField.SelectedIndex = CInt(ite.Quality.LimitField)
                cbQualityField.SelectedIndex = CInt(ite.Quality.QualityField)
                txtVendorField.Text = isntNothing(ite.Quality.VendorField)
                txtTimestamp.Text = CStr(ite.Timestamp)
                txtValue.Text = CStr(ite.Value)
                cbValueTypeQualifier.Text = isntNothing(ite.ValueTypeQualifier)
            Next

        Catch e1
            formMainI.addToLog(e1.Message)

        End Try

    End Sub

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Private Sub buttOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttOk.Click
        Dim req2 As New WriteRequestItemList
        Dim repl21 As New ReplyBase
        Dim errs2() As OPCError
        Dim repl22 As ReplyItemList
        Dim ropt2 As New RequestOptions
        Dim intera As Integer
        Dim e11 As Exception
        Dim e22 As OPCError
        Dim et As Exception
        '------------
        req2.Items = New ItemValue(0) {}
        req2.Items(0) = New ItemValue
        Try
            With req2.Items(0)
                If cbValueTypeQualifier.Text <> "" Then .ValueTypeQualifier = New XmlQualifiedName(cbValueTypeQualifier.Text)
                .ItemName = txtItemName.Text
                .Quality = New OPCQuality
                .Quality.LimitField = CType(cbLimitField.SelectedIndex, limitBits)
                .Quality.QualityField = CType(cbQualityField.SelectedIndex, qualityBits)
                If txtVendorField.Text <> "" Then
                    intera = CInt(Int(txtVendorField.Text))
                    ' A vendor code outside 0 to 255 is dropped silently and VendorField stays
                    ' unset. Int truncates, so "3.7" is sent as 3.
                    If (intera >= 0 And intera < 256) Then
                        .Quality.VendorField = CType(intera, Byte)
                    End If

                End If

                copyIfcond(.Timestamp, txtTimestamp.Text, .TimestampSpecified)
                .Value = txtValue.Text
            End With
        Catch e11
            MsgBox(e11.Message)
            Exit Sub
        End Try
        '-----------chiamata server
        ropt2.ReturnErrorText = True
        ropt2.ClientRequestHandle = getClientHandle()
        ropt2.LocaleID = LocaleID
        Try
            repl21 = Srv.Write(ropt2, req2, False, repl22, errs2)
            ' Per-item errors from the server are only logged, and the dialog still closes.
            For Each e22 In errs2
                formMainI.addToLog(e22.ID.Name & "    " & e22.Text)
            Next
        Catch et
            MsgBox(et.Message)
            Exit Sub
        End Try
        '---------------
        Me.Close()
    End Sub

    Private Sub buttAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttAnnulla.Click
        Me.Close()
    End Sub

    Private Sub txtVendorField_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVendorField.LostFocus
        tb2Integer(Me.txtVendorField, "")
        If txtVendorField.Text <> "" Then
            ' Clears values outside 0 to 255 on leaving the field, the same range the write
            ' accepts.
            If (CDbl(txtVendorField.Text) < 0 Or CDbl(txtVendorField.Text) > 255) Then txtVendorField.Text = ""
        End If
    End Sub

    Private Sub txtTimestamp_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTimestamp.LostFocus
        tb2Date(Me.txtTimestamp, "")
    End Sub
End Class
