'--------------------------------------------------------
'機能        : バージョン情報
'--------------------------------------------------------
Public Class frmRight

    Private Sub frmRight_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Label2 shows the running assembly's version after the word Version.
        Label2.Text = "Version " & My.Application.Info.Version.ToString
    End Sub
End Class
