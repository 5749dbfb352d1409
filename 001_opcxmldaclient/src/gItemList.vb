''' <summary>
''' User control that shows OPC items as rows of a ListView and edits the single selected row
''' through the text boxes and combo boxes beside it. When the selection changes, the row's columns
''' are loaded into the editors; each editor writes its value back to the remembered row,
''' prevSelItm, when it loses focus or its selection changes. The SubscriptionList flag switches
''' between two layouts: the full item layout, where rows carry columns 0–8 (value, quality,
''' timestamp, type, limit, vendor), and the subscription layout, where rows carry columns 0–4
''' (sampling rate, deadband, buffering). Three read-only flags decide which editors, menu entries
''' and buttons are enabled. Copy, paste, add, delete and select-all act on the rows themselves.
''' </summary>
Public Class gItemList
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Last row that was the only selection; editors write into it. It is not cleared when the
    ''' selection becomes empty or multiple, so it can still point at an earlier row.
    ''' </summary>
    Private prevSelItm As ListViewItem
    Private iro As Boolean = False
    Private vro As Boolean = False
    Private lro As Boolean = False
    Private subList As Boolean = False

    Public Property ItemsReadOnly() As Boolean
        'Item editabili nella lista servizi
        Get
            Return iro
        End Get
        Set(ByVal Value As Boolean)
            iro = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this re-runs the selection handler so that the enabled state of the editors and the
    ''' Modify menu is refreshed at once.
    ''' </summary>
    Public Property VeryReadOnly() As Boolean
        'Modifica E cancellazione item DISABILITATO (Mainform read only)
        Get
            Return vro
        End Get
        Set(ByVal Value As Boolean)
            vro = Value
            lvItems_SelectedIndexChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Besides disabling delete, paste and add-new, the setter re-runs the selection handler so the
    ''' editors match the new state.
    ''' </summary>
    Public Property ListReadOnly() As Boolean
        'Modifica E cancellazione item DISABILITATO - SOLTANTO in subList editabile
        Get
            Return lro
        End Get
        Set(ByVal Value As Boolean)
            lro = Value
            menuItmElimina.Enabled = Not (lro)
            menuItmIncolla.Enabled = Not (lro)
            buttAddNew.Enabled = Not (lro)
            lvItems_SelectedIndexChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' The add-new button is placed 4 pixels below whichever group box is visible, measured from
    ''' GroupBoxSubList's top. For example, a top of 10 and a visible height of 100 put the button
    ''' at Y = 114.
    ''' </summary>
    Public Property SubscriptionList() As Boolean
        Get
            Return subList
        End Get
        Set(ByVal Value As Boolean)
            subList = Value
            'Switch di vista su sublist
            GroupBoxSubList.Visible = subList
            GroupBoxSubList.Enabled = subList
            GroupBox1.Visible = Not (subList)
            GroupBox1.Enabled = Not (subList)
            'Pulsante addNew
            buttAddNew.Location = New Point(buttAddNew.Location.X, GroupBoxSubList.Location.Y + CInt(IIf(subList, GroupBoxSubList.Size.Height, GroupBox1.Size.Height)) + 4)
        End Set
    End Property


    'Funzione di riporto automatico delle modifiche nella lista
    Private Sub textModified(ByVal t As TextBox, ByVal i As Integer)
        ' Nothing is copied when the box is read-only or no row has been selected yet.
        If Not t.ReadOnly And Not IsNothing(prevSelItm) Then
            prevSelItm.SubItems(i).Text = t.Text
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'ValueTypeQualifier: "", "boolean", "byte", "short", "integer", "long", "float", _
    '               "double", "char", "string", "date", "unsignedbyte", "unsignedshort", _
    '               "unsignedint", "unsignedlong", "time", "duration", "char[]", _
    '               "unsignedbyte[]","byte[]" 

    'Limit field:   "none", "low", "high", "constant"

    'Quality field: "bad", "badConfigurationError", "badNotConnected", _
    '               "badDeviceFailure", "badSensorFailure", "badLastKnownValue", _
    '               "badCommFailure", "badOutOfService", "badWaitingForInitialData", _
    '               "uncertain", "uncertainLastUsableValue", "uncertainSensorNotAccurate", _
    '               "uncertainEUExceeded", "uncertainSubNormal", "good"

    Private Sub cbClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Closes the whole form that hosts this control.
        Me.ParentForm.Close()
    End Sub

    Private Sub menuItmCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItmCopia.Click
        Dim lvi As ListViewItem
        itemsClipboard.Clear()
        For Each lvi In lvItems.SelectedItems
            ' Each entry joins column 0 and column 1 with BranchSepChar. The separator is left out
            ' when column 0 is empty, so "" and "Tag1" give "Tag1".
            itemsClipboard.Add(lvi.Text + IIf(lvi.Text = "", "", BranchSepChar) + lvi.SubItems(1).Text)
        Next
    End Sub

    Private Sub menuItmIncolla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItmIncolla.Click
        Dim i As Integer
        Dim si As String
        Dim lvi As ListViewItem
        For Each si In itemsClipboard
            lvi = New ListViewItem
            ' A new ListViewItem already holds sub-item 0, so adding 5 or 9 more gives indices 0–5
            ' or 0–9, which covers every column read by the current layout.
            For i = 0 To IIf(subList, 4, 8)
                lvi.SubItems.Add("")
            Next
            ' Passes the clipboard entry and the text of the first two columns to splitItemName.
            splitItemName(si, lvi.SubItems(0).Text, lvi.SubItems(1).Text)
            lvItems.Items.Add(lvi)
        Next
    End Sub

    Private Sub lvItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvItems.SelectedIndexChanged
        ' Editing is allowed only for exactly one selected row, and never when VeryReadOnly is
        ' set.
        Dim okEnabled As Boolean = lvItems.SelectedItems.Count = 1
        If vro Then okEnabled = False

        If okEnabled Then
            prevSelItm = lvItems.SelectedItems(0)
        End If

        txtItemName.Enabled = okEnabled
        ' In the full layout, the value fields stay in whatever enabled state they had when
        ' ItemsReadOnly is set.
        If Not subList And Not iro Then
            txtValue.Enabled = okEnabled
            cbValueTypeQualifier.Enabled = okEnabled
            txtTimestamp.Enabled = okEnabled
            cbLimitField.Enabled = okEnabled
            cbQualityField.Enabled = okEnabled
            txtVendorField.Enabled = okEnabled
        End If

        MenuItmMod.Enabled = okEnabled
        If subList Then
            GroupBoxSubList.Enabled = okEnabled
            txtSamplingRate.Enabled = okEnabled
            txtDeadBand.Enabled = okEnabled
            CheckBoxEnBuffer.Enabled = okEnabled
        End If

        If okEnabled Then
            ' Any failure while filling the editors, such as a row with too few sub-items or a
            ' combo text that can't be set, is skipped so the remaining fields still load.
            On Error Resume Next
            With lvItems.SelectedItems(0)
                txtItemName.Text = joinItemName(.SubItems(0).Text, .SubItems(1).Text)
                If subList Then
                    GroupBoxSubList.Enabled = okEnabled
                    txtSamplingRate.Text = .SubItems(2).Text
                    txtDeadBand.Text = .SubItems(3).Text
                    ' The "byProg" tag makes the CheckStateChanged handler ignore this
                    ' programmatic change, so loading the check box does not write back to the
                    ' row.
                    CheckBoxEnBuffer.Tag = "byProg"
                    Select Case .SubItems(4).Text.ToLower
                        Case "si" : CheckBoxEnBuffer.CheckState = CheckState.Checked
                        Case "no" : CheckBoxEnBuffer.CheckState = CheckState.Unchecked
                        ' Any text other than "si" or "no", including an empty one, shows as
                        ' indeterminate. The handler maps that state back to "".
                        Case Else : CheckBoxEnBuffer.CheckState = CheckState.Indeterminate
                    End Select
                    CheckBoxEnBuffer.Tag = ""
                Else
                    txtValue.Text = .SubItems(2).Text 'value
                    cbValueTypeQualifier.Text = .SubItems(6).Text 'ValueTypeQualifier
                    txtTimestamp.Text = .SubItems(4).Text 'Timestamp
                    If .SubItems(7).Text = "" Then
                        ' An empty column clears the combo selection. The SelectedIndexChanged
                        ' handler then writes "" back into the same row, which leaves it
                        ' unchanged.
                        cbLimitField.SelectedIndex = -1
                    Else
                        cbLimitField.Text = .SubItems(7).Text 'LimitField
                    End If
                    If .SubItems(3).Text = "" Then
                        cbQualityField.SelectedIndex = -1
                    Else
                        cbQualityField.Text = .SubItems(3).Text 'QualityField
                    End If
                    txtVendorField.Text = .SubItems(8).Text ' VendorField
                End If
            End With
            On Error GoTo 0
        End If
    End Sub

    Private Sub txtItemName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemName.LostFocus
        With prevSelItm
            ' Passes the edited name and the first two columns of the remembered row to
            ' splitItemName.
            splitItemName(txtItemName.Text, .SubItems(0).Text, .SubItems(1).Text)
        End With
    End Sub

    Private Sub MenuItmSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItmSel.Click
        Dim itm As ListViewItem
        For Each itm In lvItems.Items()
            itm.Selected = True
        Next
    End Sub

    Private Sub menuItmElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItmElimina.Click
        Dim itm As ListViewItem
        For Each itm In lvItems.SelectedItems()
            itm.Remove()
        Next
    End Sub

    Private Sub MenuItmMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItmMod.Click
        Dim fe As New formEdit
        With fe
            ' The menu entry is enabled only when exactly one row is selected, so SelectedItems(0)
            ' is that row.
            .setItemPath(joinItemName(lvItems.SelectedItems(0).SubItems(0).Text, lvItems.SelectedItems(0).SubItems(1).Text))
        End With
        fe.ShowDialog()
        ' The dialog is modal, so it is disposed only after the user closes it.
        fe.Dispose()
    End Sub

    Private Sub buttAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttAddNew.Click
        Dim lvi As ListViewItem
        Dim nuovo As ListViewItem
        Dim i As Integer

        'Elimino tutte le selezioni
        For Each lvi In lvItems.Items()
            ' Every row is deselected first so that the new row ends up as the only selection.
            lvi.Selected = False
        Next

        'Aggiungo i subItem al nuovo item
        nuovo = New ListViewItem
        For i = 0 To IIf(subList, 4, 8)
            nuovo.SubItems.Add("")
        Next
        ' Column 1 holds the item name part and column 0 stays empty, so the joined name is just
        ' "nuovo_item".
        nuovo.SubItems(1).Text = "nuovo_item"
        lvItems.Items.Add(nuovo)
        ' prevSelItm is set directly, so later edits target the new row even if the selection
        ' handler does not update it, as happens when VeryReadOnly is set.
        prevSelItm = lvItems.Items(lvItems.Items.Count - 1)
        prevSelItm.Selected = True
    End Sub

    Private Sub txtSamplingRate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSamplingRate.LostFocus
        tb2Integer(txtSamplingRate, "")
        textModified(txtSamplingRate, 2)
    End Sub

    Private Sub txtDeadBand_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDeadBand.LostFocus
        tb2Single(txtDeadBand, "")
        textModified(txtDeadBand, 3)
    End Sub

    Private Sub CheckBoxEnBuffer_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxEnBuffer.CheckStateChanged
        If Not IsNothing(prevSelItm) And Not CheckBoxEnBuffer.Tag = "byProg" Then
            ' CheckState values Unchecked=0, Checked=1 and Indeterminate=2 become indexes 1–3 of
            ' Choose, giving "no", "si" or "".
            prevSelItm.SubItems(4).Text = Choose(CheckBoxEnBuffer.CheckState + 1, "no", "si", "")
        End If
    End Sub

    Private Sub gItemList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If vro Then
            txtItemName.Enabled = False
        End If
        If subList Then
            ' Columns 2–4 are relabelled for the subscription layout, and the headers of columns
            ' 6–8, which that layout does not use, are blanked. This needs the ListView to have at
            ' least nine columns.
            lvItems.Columns(2).Text = "Rate di campionamento"
            lvItems.Columns(3).Text = "DeadBand"
            lvItems.Columns(4).Text = "Buffering"
            For i As Integer = 0 To 5
                lvItems.Columns(i).Width = 75
            Next
            For i As Integer = 6 To 8
                lvItems.Columns(i).Text = ""
            Next
        End If
    End Sub

    Private Sub txtValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.LostFocus
        textModified(txtValue, 2)
    End Sub

    Private Sub txtVendorField_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVendorField.LostFocus
        'VENDORFIELD: numero intero da 0 a 255
        tb2Integer(txtVendorField, "")
        If txtVendorField.Text <> "" Then
            ' A value outside 0–255 is cleared rather than clamped, so 300 becomes "" before it is
            ' written to column 8.
            If CDbl(txtVendorField.Text) < 0 Or CDbl(txtVendorField.Text) > 255 Then
                txtVendorField.Text = ""
            End If
        End If
        textModified(txtVendorField, 8)
    End Sub

    Private Sub txtTimestamp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimestamp.LostFocus
        'TIMESTAMP: SPECIFICA YYYY-MM-DDThh:mm:ss.msZ
        tb2Date(txtTimestamp, "")
        textModified(txtTimestamp, 4)
    End Sub

    Private Sub cbLimitField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLimitField.SelectedIndexChanged
        If Not IsNothing(prevSelItm) Then
            ' This also fires while the selection handler loads the combo. At that point
            ' prevSelItm is the row being loaded, so its own value is written back.
            prevSelItm.SubItems(7).Text = cbLimitField.Text
        End If
    End Sub

    Private Sub cbQualityField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbQualityField.SelectedIndexChanged
        If Not IsNothing(prevSelItm) Then
            ' Quality is stored in column 3 in the full layout. In the subscription layout column
            ' 3 holds the deadband.
            prevSelItm.SubItems(3).Text = cbQualityField.Text
        End If
    End Sub

    Private Sub cbValueTypeQualifier_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbValueTypeQualifier.SelectedIndexChanged
        If Not IsNothing(prevSelItm) Then
            ' The value type qualifier is kept in column 6, which the subscription layout does not
            ' use.
            prevSelItm.SubItems(6).Text = cbValueTypeQualifier.Text
        End If
    End Sub
End Class
