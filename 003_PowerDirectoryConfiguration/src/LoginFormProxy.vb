''' <summary>
''' Collects proxy credentials. OK sets SaveOK before closing, so FormClosing copies both boxes into
''' SettingsBS. Cancel, or any other close, leaves SaveOK False, which clears the stored user and
''' password to empty strings.
''' </summary>
Public Class LoginFormProxy
    Private SaveOK As Boolean = False


    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        SaveOK = True
        Me.Close()
    End Sub


    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Private Sub LoginForm1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If SaveOK = True Then
            SettingsBS.ProxyUser = UsernameTextBox.Text
            SettingsBS.ProxyPassword = PasswordTextBox.Text
        Else
            SettingsBS.ProxyUser = ""
            SettingsBS.ProxyPassword = ""
        End If
    End Sub
End Class
