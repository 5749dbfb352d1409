Public Class formOptions

    Public Sub New()
        MyBase.New()

        InitializeComponent()


    End Sub

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click

        ' An invalid or empty separator leaves both LocaleID and the separator unchanged and keeps
        ' the dialog open.
        If cbBranchSepChar.Text <> "" AndAlso Char.IsPunctuation(cbBranchSepChar.Text, 0) Then

            LocaleID = txtLocaleID.Text

            If BranchSepChar <> cbBranchSepChar.Text Then
                itemsClipboard.Clear()
            End If

            BranchSepChar = cbBranchSepChar.Text

            ' The tree must split paths on the same separator used for item names.
            formMainI.tvBranches.PathSeparator = BranchSepChar

            Me.Close()

        Else
            MsgBox("Carattere separatore per i branch non valido", MsgBoxStyle.Information)
            cbBranchSepChar.Focus()
        End If


    End Sub
End Class
