''' <summary>
''' バージョン情報: the program's title and version.
''' </summary>
Public Class FormAbout

    Public Sub New()
        InitializeComponent()
        Me.Text = "バージョン情報"
        Me.LabelTitle.Text = My.Application.Info.Title
        Me.LabelVersion.Text = $"Ver.{My.Application.Info.Version}"
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Setting DialogResult on a modal form closes it, and ShowDialog returns OK.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
