' Lets the user enter a Google key. On load, the text box is filled from SettingsBS.GoogleKey and
' captions are localized through arrRes. On every close, the trimmed text is written back. Two
' links open the Google documentation pages.
Option Strict Off
Option Explicit On
Public Class GoogleKeyForm
    ''' <summary>
    ''' A failure to launch the browser is swallowed, so nothing is reported to the user.
    ''' </summary>
    Private Sub llGoogle_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGooglePremier.LinkClicked

        Try
            Process.Start("http://code.google.com/apis/maps/documentation/premier/")
        Catch
        End Try
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub GoogleKeyForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' FormClosed fires for every way of closing, including the window's close box, so any edit
        ' is stored.
        SettingsBS.GoogleKey = txtGoogleKey.Text.Trim
    End Sub

    Private Sub llGoogleUsage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGoogleUsage.LinkClicked
        Try
            Process.Start("http://code.google.com/apis/maps/documentation/directions/")
        Catch
        End Try
    End Sub

    Private Sub GoogleKeyForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The key is shown first, so a failed lookup, which skips the rest, cannot leave the
            ' box empty and have closing store an empty key.
            txtGoogleKey.Text = SettingsBS.GoogleKey

            ' Resource 1875 is used for both the title and the key label, which gets a colon
            ' appended.
            Me.Text = arrRes(SettingsBS.resvar, 1875)

            lblGoogleKey.Text = arrRes(SettingsBS.resvar, 1875) & ":"
            lblComment.Text = arrRes(SettingsBS.resvar, 1876)
            llGoogleUsage.Text = arrRes(SettingsBS.resvar, 1877)
            llGooglePremier.Text = arrRes(SettingsBS.resvar, 1895)
            cmdClose.Text = arrRes(SettingsBS.resvar, 32)
        Catch
        End Try
    End Sub

End Class
