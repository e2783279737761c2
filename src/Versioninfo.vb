''' <summary>
''' About box: the program's name and version from the assembly information.
''' </summary>
Public Class Versioninfo

    Private Sub Versioninfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersion.Text = "バージョン " & My.Application.Info.Version.ToString
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
