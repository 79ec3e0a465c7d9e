''' <summary>
''' Settings window whose one handler, for TextBox1 text changes, has an empty body.
''' </summary>
Public Class SettingsForm

    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
