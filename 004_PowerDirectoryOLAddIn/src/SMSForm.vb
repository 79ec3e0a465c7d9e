''' <summary>
''' Writes a text message to the number chosen in ListNumbersForm. Send hands it to the system's
''' sms: handler, as the result window hands e-mail addresses to mailto:.
''' </summary>
Public Class SMSForm

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Try
            Process.Start("sms:" & prepare_DeleteAllNonDigits(txtNumber.Text) & "?body=" & System.Uri.EscapeDataString(txtMessage.Text))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, PRODUCTNAME)
        End Try
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

End Class
