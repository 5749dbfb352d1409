<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class gItemList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lvItems As System.Windows.Forms.ListView
    Friend WithEvents panelDetails As System.Windows.Forms.Panel
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents chValueTypeQualifier As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLimitField As System.Windows.Forms.ColumnHeader
    Friend WithEvents chVendorField As System.Windows.Forms.ColumnHeader
    Friend WithEvents buttAddNew As System.Windows.Forms.Button
    Friend WithEvents cmItms As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItmSel As System.Windows.Forms.MenuItem
    Friend WithEvents menuItmCopia As System.Windows.Forms.MenuItem
    Friend WithEvents menuItmSep As System.Windows.Forms.MenuItem
    Friend WithEvents menuItmIncolla As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmMod As System.Windows.Forms.MenuItem
    Friend WithEvents chPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents chItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents chValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents chQuality As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTimestamp As System.Windows.Forms.ColumnHeader
    Friend WithEvents chError As System.Windows.Forms.ColumnHeader
    Friend WithEvents menuItmElimina As System.Windows.Forms.MenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDeadBand As System.Windows.Forms.TextBox
    Friend WithEvents txtSamplingRate As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxSubList As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEnBuffer As System.Windows.Forms.CheckBox
    Friend WithEvents cbValueTypeQualifier As System.Windows.Forms.ComboBox
    Friend WithEvents txtVendorField As System.Windows.Forms.TextBox
    Friend WithEvents cbLimitField As System.Windows.Forms.ComboBox
    Friend WithEvents txtTimestamp As System.Windows.Forms.TextBox
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cbQualityField As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvItems = New System.Windows.Forms.ListView
        Me.chPath = New System.Windows.Forms.ColumnHeader
        Me.chItem = New System.Windows.Forms.ColumnHeader
        Me.chValue = New System.Windows.Forms.ColumnHeader
        Me.chQuality = New System.Windows.Forms.ColumnHeader
        Me.chTimestamp = New System.Windows.Forms.ColumnHeader
        Me.chError = New System.Windows.Forms.ColumnHeader
        Me.chValueTypeQualifier = New System.Windows.Forms.ColumnHeader
        Me.chLimitField = New System.Windows.Forms.ColumnHeader
        Me.chVendorField = New System.Windows.Forms.ColumnHeader
        Me.cmItms = New System.Windows.Forms.ContextMenu
        Me.menuItmCopia = New System.Windows.Forms.MenuItem
        Me.menuItmIncolla = New System.Windows.Forms.MenuItem
        Me.menuItmElimina = New System.Windows.Forms.MenuItem
        Me.MenuItmSel = New System.Windows.Forms.MenuItem
        Me.menuItmSep = New System.Windows.Forms.MenuItem
        Me.MenuItmMod = New System.Windows.Forms.MenuItem
        Me.panelDetails = New System.Windows.Forms.Panel
        Me.buttAddNew = New System.Windows.Forms.Button
        Me.txtItemName = New System.Windows.Forms.TextBox
        Me.Label0 = New System.Windows.Forms.Label
        Me.GroupBoxSubList = New System.Windows.Forms.GroupBox
        Me.CheckBoxEnBuffer = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtDeadBand = New System.Windows.Forms.TextBox
        Me.txtSamplingRate = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbValueTypeQualifier = New System.Windows.Forms.ComboBox
        Me.txtVendorField = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cbQualityField = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cbLimitField = New System.Windows.Forms.ComboBox
        Me.txtTimestamp = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.panelDetails.SuspendLayout()
        Me.GroupBoxSubList.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvItems
        '
        Me.lvItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chPath, Me.chItem, Me.chValue, Me.chQuality, Me.chTimestamp, Me.chError, Me.chValueTypeQualifier, Me.chLimitField, Me.chVendorField})
        Me.lvItems.ContextMenu = Me.cmItms
        Me.lvItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvItems.FullRowSelect = True
        Me.lvItems.HideSelection = False
        Me.lvItems.Location = New System.Drawing.Point(0, 0)
        Me.lvItems.Name = "lvItems"
        Me.lvItems.Size = New System.Drawing.Size(680, 392)
        Me.lvItems.TabIndex = 30
        Me.lvItems.View = System.Windows.Forms.View.Details
        '
        'chPath
        '
        Me.chPath.Text = "Path"
        Me.chPath.Width = 67
        '
        'chItem
        '
        Me.chItem.Text = "Item"
        Me.chItem.Width = 67
        '
        'chValue
        '
        Me.chValue.Text = "Valore"
        '
        'chQuality
        '
        Me.chQuality.Text = "Qualità"
        '
        'chTimestamp
        '
        Me.chTimestamp.Text = "Timestamp"
        Me.chTimestamp.Width = 119
        '
        'chError
        '
        Me.chError.Text = "Errori"
        '
        'chValueTypeQualifier
        '
        Me.chValueTypeQualifier.Text = "ValueTypeQualifier"
        Me.chValueTypeQualifier.Width = 0
        '
        'chLimitField
        '
        Me.chLimitField.Text = "LimitField"
        Me.chLimitField.Width = 0
        '
        'chVendorField
        '
        Me.chVendorField.Text = "VendorField"
        Me.chVendorField.Width = 0
        '
        'cmItms
        '
        Me.cmItms.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItmCopia, Me.menuItmIncolla, Me.menuItmElimina, Me.MenuItmSel, Me.menuItmSep, Me.MenuItmMod})
        '
        'menuItmCopia
        '
        Me.menuItmCopia.Index = 0
        Me.menuItmCopia.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.menuItmCopia.Text = "&Copia"
        '
        'menuItmIncolla
        '
        Me.menuItmIncolla.Index = 1
        Me.menuItmIncolla.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.menuItmIncolla.Text = "&Incolla"
        '
        'menuItmElimina
        '
        Me.menuItmElimina.Index = 2
        Me.menuItmElimina.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.menuItmElimina.Text = "&Elimina"
        '
        'MenuItmSel
        '
        Me.MenuItmSel.Index = 3
        Me.MenuItmSel.MergeOrder = 1
        Me.MenuItmSel.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.MenuItmSel.Text = "Seleziona &tutti"
        '
        'menuItmSep
        '
        Me.menuItmSep.Index = 4
        Me.menuItmSep.MergeOrder = 2
        Me.menuItmSep.Text = "-"
        '
        'MenuItmMod
        '
        Me.MenuItmMod.Enabled = False
        Me.MenuItmMod.Index = 5
        Me.MenuItmMod.MergeOrder = 3
        Me.MenuItmMod.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.MenuItmMod.Text = "&Modifica immediata"
        '
        'panelDetails
        '
        Me.panelDetails.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelDetails.Controls.AddRange(New System.Windows.Forms.Control() {Me.buttAddNew, Me.txtItemName, Me.Label0, Me.GroupBoxSubList, Me.GroupBox1})
        Me.panelDetails.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelDetails.Location = New System.Drawing.Point(400, 0)
        Me.panelDetails.Name = "panelDetails"
        Me.panelDetails.Size = New System.Drawing.Size(280, 392)
        Me.panelDetails.TabIndex = 1
        '
        'buttAddNew
        '
        Me.buttAddNew.Location = New System.Drawing.Point(128, 208)
        Me.buttAddNew.Name = "buttAddNew"
        Me.buttAddNew.Size = New System.Drawing.Size(144, 32)
        Me.buttAddNew.TabIndex = 65
        Me.buttAddNew.Text = "&Aggiungi un nuovo item"
        '
        'txtItemName
        '
        Me.txtItemName.Enabled = False
        Me.txtItemName.Location = New System.Drawing.Point(104, 16)
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Size = New System.Drawing.Size(160, 20)
        Me.txtItemName.TabIndex = 32
        Me.txtItemName.Text = ""
        '
        'Label0
        '
        Me.Label0.Location = New System.Drawing.Point(16, 16)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(96, 16)
        Me.Label0.TabIndex = 31
        Me.Label0.Text = "&Item"
        '
        'GroupBoxSubList
        '
        Me.GroupBoxSubList.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckBoxEnBuffer, Me.Label5, Me.txtDeadBand, Me.txtSamplingRate, Me.Label8})
        Me.GroupBoxSubList.Enabled = False
        Me.GroupBoxSubList.Location = New System.Drawing.Point(8, 40)
        Me.GroupBoxSubList.Name = "GroupBoxSubList"
        Me.GroupBoxSubList.Size = New System.Drawing.Size(264, 104)
        Me.GroupBoxSubList.TabIndex = 37
        Me.GroupBoxSubList.TabStop = False
        Me.GroupBoxSubList.Visible = False
        '
        'CheckBoxEnBuffer
        '
        Me.CheckBoxEnBuffer.Checked = True
        Me.CheckBoxEnBuffer.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.CheckBoxEnBuffer.Location = New System.Drawing.Point(16, 72)
        Me.CheckBoxEnBuffer.Name = "CheckBoxEnBuffer"
        Me.CheckBoxEnBuffer.Size = New System.Drawing.Size(152, 16)
        Me.CheckBoxEnBuffer.TabIndex = 44
        Me.CheckBoxEnBuffer.Text = "Abilita &buffering"
        Me.CheckBoxEnBuffer.ThreeState = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "&Dead band (%):"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDeadBand
        '
        Me.txtDeadBand.Location = New System.Drawing.Point(120, 40)
        Me.txtDeadBand.Name = "txtDeadBand"
        Me.txtDeadBand.Size = New System.Drawing.Size(136, 20)
        Me.txtDeadBand.TabIndex = 43
        Me.txtDeadBand.Text = ""
        '
        'txtSamplingRate
        '
        Me.txtSamplingRate.Location = New System.Drawing.Point(120, 16)
        Me.txtSamplingRate.Name = "txtSamplingRate"
        Me.txtSamplingRate.Size = New System.Drawing.Size(136, 20)
        Me.txtSamplingRate.TabIndex = 41
        Me.txtSamplingRate.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 16)
        Me.Label8.TabIndex = 40
        Me.Label8.Text = "&Rate di camp. (ms):"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.cbValueTypeQualifier, Me.txtVendorField, Me.Label10, Me.cbQualityField, Me.Label11, Me.cbLimitField, Me.txtTimestamp, Me.Label12, Me.Label13, Me.txtValue, Me.Label14, Me.Label15})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 160)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        '
        'cbValueTypeQualifier
        '
        Me.cbValueTypeQualifier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbValueTypeQualifier.Enabled = False
        Me.cbValueTypeQualifier.Items.AddRange(New Object() {"", "time", "date", "duration"})
        Me.cbValueTypeQualifier.Location = New System.Drawing.Point(112, 44)
        Me.cbValueTypeQualifier.Name = "cbValueTypeQualifier"
        Me.cbValueTypeQualifier.Size = New System.Drawing.Size(136, 21)
        Me.cbValueTypeQualifier.TabIndex = 56
        '
        'txtVendorField
        '
        Me.txtVendorField.Enabled = False
        Me.txtVendorField.Location = New System.Drawing.Point(112, 107)
        Me.txtVendorField.Name = "txtVendorField"
        Me.txtVendorField.Size = New System.Drawing.Size(136, 20)
        Me.txtVendorField.TabIndex = 62
        Me.txtVendorField.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 104)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 16)
        Me.Label10.TabIndex = 61
        Me.Label10.Text = "V&endorField"
        '
        'cbQualityField
        '
        Me.cbQualityField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbQualityField.Enabled = False
        Me.cbQualityField.Items.AddRange(New Object() {"bad", "badConfigurationError", "badNotConnected", "badDeviceFailure", "badSensorFailure", "badLastKnownValue", "badCommFailure", "badOutOfService", "badWaitingForInitialData", "uncertain", "uncertainLastUsableValue", "uncertainSensorNotAccurate", "uncertainEUExceeded", "uncertainSubNormal", "good"})
        Me.cbQualityField.Location = New System.Drawing.Point(112, 86)
        Me.cbQualityField.Name = "cbQualityField"
        Me.cbQualityField.Size = New System.Drawing.Size(136, 21)
        Me.cbQualityField.TabIndex = 60
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 84)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 59
        Me.Label11.Text = "&QualityField"
        '
        'cbLimitField
        '
        Me.cbLimitField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLimitField.Enabled = False
        Me.cbLimitField.Items.AddRange(New Object() {"none", "low", "high", "constant"})
        Me.cbLimitField.Location = New System.Drawing.Point(112, 65)
        Me.cbLimitField.Name = "cbLimitField"
        Me.cbLimitField.Size = New System.Drawing.Size(136, 21)
        Me.cbLimitField.TabIndex = 58
        '
        'txtTimestamp
        '
        Me.txtTimestamp.Enabled = False
        Me.txtTimestamp.Location = New System.Drawing.Point(112, 127)
        Me.txtTimestamp.Name = "txtTimestamp"
        Me.txtTimestamp.Size = New System.Drawing.Size(136, 20)
        Me.txtTimestamp.TabIndex = 64
        Me.txtTimestamp.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 124)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 16)
        Me.Label12.TabIndex = 63
        Me.Label12.Text = "&Timestamp"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 64)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 16)
        Me.Label13.TabIndex = 57
        Me.Label13.Text = "&LimitField"
        '
        'txtValue
        '
        Me.txtValue.Enabled = False
        Me.txtValue.Location = New System.Drawing.Point(112, 24)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(136, 20)
        Me.txtValue.TabIndex = 54
        Me.txtValue.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 16)
        Me.Label14.TabIndex = 53
        Me.Label14.Text = "&Value"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 44)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(104, 16)
        Me.Label15.TabIndex = 55
        Me.Label15.Text = "ValueT&ypeQualifier:"
        '
        'gItemList
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.panelDetails, Me.lvItems})
        Me.Name = "gItemList"
        Me.Size = New System.Drawing.Size(680, 392)
        Me.panelDetails.ResumeLayout(False)
        Me.GroupBoxSubList.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
