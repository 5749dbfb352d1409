''' <summary>
''' Fills two labels with APPNAME and the product version once InitializeComponent has created them.
''' </summary>
Public Class formAbout

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        lblName.Text = APPNAME
        lblVersion.Text = "Versione " & Application.ProductVersion
    End Sub
End Class
