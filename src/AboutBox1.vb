''' <summary>
''' バージョン情報: the program's title, version and copyright from the assembly's values.
''' </summary>
Public Class AboutBox1

    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "バージョン情報 - " & My.Application.Info.Title
        LabelProductName.Text = My.Application.Info.Title
        LabelVersion.Text = "バージョン " & My.Application.Info.Version.ToString
        LabelCopyright.Text = My.Application.Info.Copyright
    End Sub

End Class
