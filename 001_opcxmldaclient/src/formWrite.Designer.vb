Partial Class formWrite
    Inherits System.Windows.Forms.Form

    'Form esegue l'override della procedura Dispose per pulire l'elenco dei componenti.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buttClose As System.Windows.Forms.Button
    Friend WithEvents buttWrite As System.Windows.Forms.Button
    Friend WithEvents GItemList1 As opc_xml_da_client.gItemList
    Friend WithEvents buttMain As System.Windows.Forms.Button

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(formWrite))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.buttMain = New System.Windows.Forms.Button
        Me.buttClose = New System.Windows.Forms.Button
        Me.buttWrite = New System.Windows.Forms.Button
        Me.GItemList1 = New opc_xml_da_client.gItemList
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.buttMain)
        Me.Panel1.Controls.Add(Me.buttClose)
        Me.Panel1.Controls.Add(Me.buttWrite)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(688, 48)
        Me.Panel1.TabIndex = 3
        '
        'buttMain
        '
        Me.buttMain.Location = New System.Drawing.Point(120, 8)
        Me.buttMain.Name = "buttMain"
        Me.buttMain.Size = New System.Drawing.Size(112, 32)
        Me.buttMain.TabIndex = 2
        Me.buttMain.Text = "&<<"
        '
        'buttClose
        '
        Me.buttClose.Location = New System.Drawing.Point(232, 8)
        Me.buttClose.Name = "buttClose"
        Me.buttClose.Size = New System.Drawing.Size(112, 32)
        Me.buttClose.TabIndex = 3
        Me.buttClose.Text = "Chiudi"
        '
        'buttWrite
        '
        Me.buttWrite.Location = New System.Drawing.Point(8, 8)
        Me.buttWrite.Name = "buttWrite"
        Me.buttWrite.Size = New System.Drawing.Size(112, 32)
        Me.buttWrite.TabIndex = 1
        Me.buttWrite.Text = "&Write"
        '
        'GItemList1
        '
        Me.GItemList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GItemList1.ItemsReadOnly = False
        Me.GItemList1.ListReadOnly = False
        Me.GItemList1.Location = New System.Drawing.Point(0, 48)
        Me.GItemList1.Name = "GItemList1"
        Me.GItemList1.Size = New System.Drawing.Size(688, 261)
        Me.GItemList1.SubscriptionList = False
        Me.GItemList1.TabIndex = 0
        Me.GItemList1.VeryReadOnly = False
        '
        'formWrite
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(688, 309)
        Me.Controls.Add(Me.GItemList1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formWrite"
        Me.Text = "Write list"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
