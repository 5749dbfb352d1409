Partial Class formOptions
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbBranchSepChar As System.Windows.Forms.ComboBox
    Friend WithEvents txtLocaleID As System.Windows.Forms.TextBox

    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbBranchSepChar = New System.Windows.Forms.ComboBox
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.buttonOK = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLocaleID = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Carattere &separatore per i branch:"
        '
        'cbBranchSepChar
        '
        Me.cbBranchSepChar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBranchSepChar.Items.AddRange(New Object() {".", "/", "\"})
        Me.cbBranchSepChar.Location = New System.Drawing.Point(200, 8)
        Me.cbBranchSepChar.MaxLength = 1
        Me.cbBranchSepChar.Name = "cbBranchSepChar"
        Me.cbBranchSepChar.Size = New System.Drawing.Size(96, 21)
        Me.cbBranchSepChar.TabIndex = 2
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(304, 40)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(88, 24)
        Me.buttonCancel.TabIndex = 6
        Me.buttonCancel.Text = "Cancel"
        '
        'buttonOK
        '
        Me.buttonOK.Location = New System.Drawing.Point(304, 8)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(88, 24)
        Me.buttonOK.TabIndex = 5
        Me.buttonOK.Text = "OK"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(192, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Stringa di localizzazione (&LocaleID):"
        '
        'txtLocaleID
        '
        Me.txtLocaleID.Location = New System.Drawing.Point(200, 32)
        Me.txtLocaleID.MaxLength = 255
        Me.txtLocaleID.Name = "txtLocaleID"
        Me.txtLocaleID.Size = New System.Drawing.Size(96, 20)
        Me.txtLocaleID.TabIndex = 4
        Me.txtLocaleID.Text = ""
        '
        'formOptions
        '
        Me.AcceptButton = Me.buttonOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(408, 79)
        Me.Controls.Add(Me.txtLocaleID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbBranchSepChar)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Opzioni"
        Me.ResumeLayout(False)

    End Sub

End Class
