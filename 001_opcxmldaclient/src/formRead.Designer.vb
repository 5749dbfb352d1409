Partial Class formRead
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buttRead As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMaxAge As System.Windows.Forms.TextBox
    Friend WithEvents GItemList1 As opc_xml_da_client.gItemList
    Friend WithEvents buttClose As System.Windows.Forms.Button
    Friend WithEvents buttMain As System.Windows.Forms.Button

    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(formRead))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.buttMain = New System.Windows.Forms.Button
        Me.buttClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMaxAge = New System.Windows.Forms.TextBox
        Me.buttRead = New System.Windows.Forms.Button
        Me.GItemList1 = New opc_xml_da_client.gItemList
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.buttMain, Me.buttClose, Me.Label1, Me.txtMaxAge, Me.buttRead})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(696, 48)
        Me.Panel1.TabIndex = 2
        '
        'buttMain
        '
        Me.buttMain.Location = New System.Drawing.Point(368, 8)
        Me.buttMain.Name = "buttMain"
        Me.buttMain.Size = New System.Drawing.Size(112, 32)
        Me.buttMain.TabIndex = 4
        Me.buttMain.Text = "&<<"
        '
        'buttClose
        '
        Me.buttClose.Location = New System.Drawing.Point(480, 8)
        Me.buttClose.Name = "buttClose"
        Me.buttClose.Size = New System.Drawing.Size(112, 32)
        Me.buttClose.TabIndex = 5
        Me.buttClose.Text = "Chiudi"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "&MaxAge (ms):"
        '
        'txtMaxAge
        '
        Me.txtMaxAge.Location = New System.Drawing.Point(112, 16)
        Me.txtMaxAge.Name = "txtMaxAge"
        Me.txtMaxAge.Size = New System.Drawing.Size(128, 20)
        Me.txtMaxAge.TabIndex = 2
        Me.txtMaxAge.Text = "1000"
        '
        'buttRead
        '
        Me.buttRead.Location = New System.Drawing.Point(256, 8)
        Me.buttRead.Name = "buttRead"
        Me.buttRead.Size = New System.Drawing.Size(112, 32)
        Me.buttRead.TabIndex = 3
        Me.buttRead.Text = "&Read"
        '
        'GItemList1
        '
        Me.GItemList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GItemList1.ItemsReadOnly = True
        Me.GItemList1.ListReadOnly = False
        Me.GItemList1.Location = New System.Drawing.Point(0, 48)
        Me.GItemList1.Name = "GItemList1"
        Me.GItemList1.Size = New System.Drawing.Size(696, 269)
        Me.GItemList1.SubscriptionList = False
        Me.GItemList1.TabIndex = 0
        Me.GItemList1.VeryReadOnly = False
        '
        'formRead
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 317)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GItemList1, Me.Panel1})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formRead"
        Me.Text = "Read list"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
