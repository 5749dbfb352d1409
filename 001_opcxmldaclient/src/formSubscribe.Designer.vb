Partial Public Class formSubscribe
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtDeadBand As System.Windows.Forms.TextBox
    Friend WithEvents txtSamplingRate As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents buttClear As System.Windows.Forms.Button
    Friend WithEvents buttSubscribe As System.Windows.Forms.Button
    Friend WithEvents chValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtHoldTime As System.Windows.Forms.TextBox
    Friend WithEvents lvItems As System.Windows.Forms.ListView
    Friend WithEvents txtWaitTime As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buttSubCancel As System.Windows.Forms.Button
    Friend WithEvents chQuality As System.Windows.Forms.ColumnHeader
    Friend WithEvents buttsubCancel2 As System.Windows.Forms.Button
    Friend WithEvents buttClose2 As System.Windows.Forms.Button
    Friend WithEvents cbBuffer As System.Windows.Forms.CheckBox
    Friend WithEvents cbCyclicPolling As System.Windows.Forms.CheckBox
    Friend WithEvents chTimestamp As System.Windows.Forms.ColumnHeader
    Friend WithEvents chError As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents buttClose As System.Windows.Forms.Button
    Friend WithEvents buttSubPolledRefresh As System.Windows.Forms.Button
    Friend WithEvents GItemList1 As gItemList
    Friend WithEvents buttMain2 As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents buttMain As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(formSubscribe))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GItemList1 = New gItemList
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.buttMain = New System.Windows.Forms.Button
        Me.buttClose = New System.Windows.Forms.Button
        Me.buttSubCancel = New System.Windows.Forms.Button
        Me.buttSubscribe = New System.Windows.Forms.Button
        Me.cbBuffer = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDeadBand = New System.Windows.Forms.TextBox
        Me.txtSamplingRate = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.lvItems = New System.Windows.Forms.ListView
        Me.chPath = New System.Windows.Forms.ColumnHeader
        Me.chItem = New System.Windows.Forms.ColumnHeader
        Me.chValue = New System.Windows.Forms.ColumnHeader
        Me.chQuality = New System.Windows.Forms.ColumnHeader
        Me.chTimestamp = New System.Windows.Forms.ColumnHeader
        Me.chError = New System.Windows.Forms.ColumnHeader
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.buttMain2 = New System.Windows.Forms.Button
        Me.cbCyclicPolling = New System.Windows.Forms.CheckBox
        Me.buttClear = New System.Windows.Forms.Button
        Me.buttSubPolledRefresh = New System.Windows.Forms.Button
        Me.buttClose2 = New System.Windows.Forms.Button
        Me.buttsubCancel2 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtWaitTime = New System.Windows.Forms.TextBox
        Me.txtHoldTime = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(696, 381)
        Me.TabControl1.TabIndex = 99
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GItemList1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(688, 355)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Lista degli items"
        '
        'GItemList1
        '
        Me.GItemList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GItemList1.ItemsReadOnly = False
        Me.GItemList1.ListReadOnly = False
        Me.GItemList1.Location = New System.Drawing.Point(0, 80)
        Me.GItemList1.Name = "GItemList1"
        Me.GItemList1.Size = New System.Drawing.Size(688, 275)
        Me.GItemList1.SubscriptionList = True
        Me.GItemList1.TabIndex = 0
        Me.GItemList1.VeryReadOnly = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.buttMain)
        Me.Panel1.Controls.Add(Me.buttClose)
        Me.Panel1.Controls.Add(Me.buttSubCancel)
        Me.Panel1.Controls.Add(Me.buttSubscribe)
        Me.Panel1.Controls.Add(Me.cbBuffer)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtDeadBand)
        Me.Panel1.Controls.Add(Me.txtSamplingRate)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(688, 80)
        Me.Panel1.TabIndex = 3
        '
        'buttMain
        '
        Me.buttMain.Location = New System.Drawing.Point(448, 2)
        Me.buttMain.Name = "buttMain"
        Me.buttMain.Size = New System.Drawing.Size(112, 30)
        Me.buttMain.TabIndex = 7
        Me.buttMain.Text = "&<<"
        '
        'buttClose
        '
        Me.buttClose.Location = New System.Drawing.Point(448, 32)
        Me.buttClose.Name = "buttClose"
        Me.buttClose.Size = New System.Drawing.Size(112, 30)
        Me.buttClose.TabIndex = 9
        Me.buttClose.Text = "Chiudi"
        '
        'buttSubCancel
        '
        Me.buttSubCancel.Enabled = False
        Me.buttSubCancel.Location = New System.Drawing.Point(336, 32)
        Me.buttSubCancel.Name = "buttSubCancel"
        Me.buttSubCancel.Size = New System.Drawing.Size(112, 30)
        Me.buttSubCancel.TabIndex = 8
        Me.buttSubCancel.Text = "Subscription&Cancel"
        '
        'buttSubscribe
        '
        Me.buttSubscribe.Location = New System.Drawing.Point(336, 2)
        Me.buttSubscribe.Name = "buttSubscribe"
        Me.buttSubscribe.Size = New System.Drawing.Size(112, 30)
        Me.buttSubscribe.TabIndex = 6
        Me.buttSubscribe.Text = "&Subscribe"
        '
        'cbBuffer
        '
        Me.cbBuffer.Checked = True
        Me.cbBuffer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbBuffer.Location = New System.Drawing.Point(8, 56)
        Me.cbBuffer.Name = "cbBuffer"
        Me.cbBuffer.Size = New System.Drawing.Size(152, 16)
        Me.cbBuffer.TabIndex = 5
        Me.cbBuffer.Text = "Abilita b&uffering"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "D&ead band (%):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDeadBand
        '
        Me.txtDeadBand.Location = New System.Drawing.Point(168, 32)
        Me.txtDeadBand.Name = "txtDeadBand"
        Me.txtDeadBand.Size = New System.Drawing.Size(144, 20)
        Me.txtDeadBand.TabIndex = 4
        Me.txtDeadBand.Text = "30"
        '
        'txtSamplingRate
        '
        Me.txtSamplingRate.Location = New System.Drawing.Point(168, 8)
        Me.txtSamplingRate.Name = "txtSamplingRate"
        Me.txtSamplingRate.Size = New System.Drawing.Size(144, 20)
        Me.txtSamplingRate.TabIndex = 2
        Me.txtSamplingRate.Text = "1000"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "&Periodo di campionamento (ms):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lvItems)
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(688, 355)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Polling"
        Me.TabPage2.Visible = False
        '
        'lvItems
        '
        Me.lvItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chPath, Me.chItem, Me.chValue, Me.chQuality, Me.chTimestamp, Me.chError})
        Me.lvItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvItems.FullRowSelect = True
        Me.lvItems.Location = New System.Drawing.Point(0, 64)
        Me.lvItems.Name = "lvItems"
        Me.lvItems.Size = New System.Drawing.Size(688, 291)
        Me.lvItems.TabIndex = 0
        Me.lvItems.View = System.Windows.Forms.View.Details
        '
        'chPath
        '
        Me.chPath.Text = "Path"
        Me.chPath.Width = 95
        '
        'chItem
        '
        Me.chItem.Text = "Item"
        Me.chItem.Width = 96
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
        Me.chTimestamp.Width = 118
        '
        'chError
        '
        Me.chError.Text = "Errori"
        Me.chError.Width = 73
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.buttMain2)
        Me.Panel2.Controls.Add(Me.cbCyclicPolling)
        Me.Panel2.Controls.Add(Me.buttClear)
        Me.Panel2.Controls.Add(Me.buttSubPolledRefresh)
        Me.Panel2.Controls.Add(Me.buttClose2)
        Me.Panel2.Controls.Add(Me.buttsubCancel2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.txtWaitTime)
        Me.Panel2.Controls.Add(Me.txtHoldTime)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(688, 64)
        Me.Panel2.TabIndex = 4
        '
        'buttMain2
        '
        Me.buttMain2.Location = New System.Drawing.Point(512, 2)
        Me.buttMain2.Name = "buttMain2"
        Me.buttMain2.Size = New System.Drawing.Size(112, 30)
        Me.buttMain2.TabIndex = 7
        Me.buttMain2.Text = "&<<"
        '
        'cbCyclicPolling
        '
        Me.cbCyclicPolling.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbCyclicPolling.Enabled = False
        Me.cbCyclicPolling.Location = New System.Drawing.Point(288, 32)
        Me.cbCyclicPolling.Name = "cbCyclicPolling"
        Me.cbCyclicPolling.Size = New System.Drawing.Size(112, 30)
        Me.cbCyclicPolling.TabIndex = 8
        Me.cbCyclicPolling.Text = "P&olling ciclico"
        Me.cbCyclicPolling.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'buttClear
        '
        Me.buttClear.Location = New System.Drawing.Point(400, 2)
        Me.buttClear.Name = "buttClear"
        Me.buttClear.Size = New System.Drawing.Size(112, 30)
        Me.buttClear.TabIndex = 6
        Me.buttClear.Text = "&Pulisci finestra"
        '
        'buttSubPolledRefresh
        '
        Me.buttSubPolledRefresh.Enabled = False
        Me.buttSubPolledRefresh.Location = New System.Drawing.Point(288, 2)
        Me.buttSubPolledRefresh.Name = "buttSubPolledRefresh"
        Me.buttSubPolledRefresh.Size = New System.Drawing.Size(112, 30)
        Me.buttSubPolledRefresh.TabIndex = 5
        Me.buttSubPolledRefresh.Text = "&SubscriptionPolledRefresh"
        '
        'buttClose2
        '
        Me.buttClose2.Location = New System.Drawing.Point(512, 32)
        Me.buttClose2.Name = "buttClose2"
        Me.buttClose2.Size = New System.Drawing.Size(112, 30)
        Me.buttClose2.TabIndex = 10
        Me.buttClose2.Text = "Chiudi"
        '
        'buttsubCancel2
        '
        Me.buttsubCancel2.Enabled = False
        Me.buttsubCancel2.Location = New System.Drawing.Point(400, 32)
        Me.buttsubCancel2.Name = "buttsubCancel2"
        Me.buttsubCancel2.Size = New System.Drawing.Size(112, 30)
        Me.buttsubCancel2.TabIndex = 9
        Me.buttsubCancel2.Text = "Subscription&Cancel"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "&Wait time (ms):"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWaitTime
        '
        Me.txtWaitTime.Location = New System.Drawing.Point(96, 32)
        Me.txtWaitTime.Name = "txtWaitTime"
        Me.txtWaitTime.Size = New System.Drawing.Size(144, 20)
        Me.txtWaitTime.TabIndex = 4
        Me.txtWaitTime.Text = "2000"
        '
        'txtHoldTime
        '
        Me.txtHoldTime.Location = New System.Drawing.Point(96, 8)
        Me.txtHoldTime.Name = "txtHoldTime"
        Me.txtHoldTime.Size = New System.Drawing.Size(144, 20)
        Me.txtHoldTime.TabIndex = 2
        Me.txtHoldTime.Text = "0"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "&Hold time (ms):"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'formSubscribe
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 381)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formSubscribe"
        Me.Text = "Subscribe"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
