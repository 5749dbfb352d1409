' Reads one item from the server into editable fields for its quality, vendor byte, timestamp,
' value and type qualifier, then writes the edited fields back as a single-item request.
' setItemPath fills the form, including the item name that the OK handler writes to. Read errors
' go to the main form's log, while write-side errors show message boxes. The LostFocus handlers
' reshape the vendor and timestamp text before OK parses them.
Option Explicit On 
Imports System.Web.Services
Imports System.Xml
Imports System.Xml.Serialization

Public Class formEdit

    Public Sub setItemPath(ByVal rItemPath As String)
        Dim request As New ReadRequestItemList
        Dim reply As New ReplyBase
        Dim results As ReplyItemList
        Dim errors() As OPCError
        Dim options As New RequestOptions
        Dim item As ItemValue
        Dim err As OPCError
        Dim ex As Exception

        txtItemName.Text = rItemPath

        options.ReturnErrorText = True
        options.ReturnItemTime = True
        options.ClientRequestHandle = getClientHandle()
        options.LocaleID = LocaleID
        '
        request.MaxAgeSpecified = False  '-- Questo comando serve perchè se il campo diventa, sotto, obbligatorio
        ' A zero upper bound gives an array of exactly one element, so only this one path is read.
        request.Items = New ReadRequestItem(0) {}
        request.Items(0) = New ReadRequestItem
        request.Items(0).ItemName = rItemPath
        Try
            reply = Srv.Read(options, request, results, errors)
            For Each err In errors
                formMainI.addToLog(err.ID.Name & "    " & err.Text)
            Next
            ' Every returned item overwrites the same controls, so if several came back the last
            ' one's values would be shown.
            For Each item In results.Items
                ' The enum values are used directly as list positions, so the combo box entries
                ' must follow the enum order; the write handler casts them back the same way.
                cbLimitField.SelectedIndex = CInt(item.Quality.LimitField)
                cbQualityField.SelectedIndex = CInt(item.Quality.QualityField)
                txtVendorField.Text = isntNothing(item.Quality.VendorField)
                txtTimestamp.Text = CStr(item.Timestamp)
                txtValue.Text = CStr(item.Value)
                cbValueTypeQualifier.Text = isntNothing(item.ValueTypeQualifier)
            Next

        Catch ex
            formMainI.addToLog(ex.Message)

        End Try

    End Sub

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Private Sub buttOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttOk.Click
        Dim request As New WriteRequestItemList
        Dim reply As New ReplyBase
        Dim errors() As OPCError
        Dim results As ReplyItemList
        Dim options As New RequestOptions
        Dim intera As Integer
        Dim ex As Exception
        Dim err As OPCError
        '------------
        request.Items = New ItemValue(0) {}
        request.Items(0) = New ItemValue
        Try
            With request.Items(0)
                If cbValueTypeQualifier.Text <> "" Then .ValueTypeQualifier = New XmlQualifiedName(cbValueTypeQualifier.Text)
                .ItemName = txtItemName.Text
                .Quality = New OPCQuality
                .Quality.LimitField = CType(cbLimitField.SelectedIndex, limitBits)
                .Quality.QualityField = CType(cbQualityField.SelectedIndex, qualityBits)
                If txtVendorField.Text <> "" Then
                    ' Int rounds toward negative infinity before CInt, so "12.7" gives 12.
                    intera = CInt(Int(txtVendorField.Text))
                    ' An out-of-range number is skipped without a message, leaving VendorField at
                    ' its default.
                    If (intera >= 0 And intera < 256) Then
                        .Quality.VendorField = CType(intera, Byte)
                    End If

                End If

                copyIfcond(.Timestamp, txtTimestamp.Text, .TimestampSpecified)
                ' The value is sent as the raw text, with no conversion to the type named in the
                ' qualifier.
                .Value = txtValue.Text
            End With
        Catch ex
            MsgBox(ex.Message)
            ' Leaving early keeps the form open so the user can correct the field that failed to
            ' parse.
            Exit Sub
        End Try
        '-----------chiamata server
        options.ReturnErrorText = True
        options.ClientRequestHandle = getClientHandle()
        options.LocaleID = LocaleID
        Try
            reply = Srv.Write(options, request, False, results, errors)
            For Each err In errors
                formMainI.addToLog(err.ID.Name & "    " & err.Text)
            Next
        Catch ex
            MsgBox(ex.Message)
            ' The form stays open after a failed write; it closes only when the write call returns
            ' without throwing.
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
            ' Text outside 0 to 255, such as "300", is cleared, which matches the range that OK
            ' accepts.
            If (CDbl(txtVendorField.Text) < 0 Or CDbl(txtVendorField.Text) > 255) Then txtVendorField.Text = ""
        End If
    End Sub

    Private Sub txtTimestamp_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTimestamp.LostFocus
        tb2Date(Me.txtTimestamp, "")
    End Sub
End Class
