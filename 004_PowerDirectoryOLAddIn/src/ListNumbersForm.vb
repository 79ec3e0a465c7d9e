''' <summary>
''' Lists the phone numbers found in the open Outlook item (ClickList): number and type per row.
''' Dial calls the selected number through ClickDial, SMS opens SMSForm for it.
''' </summary>
Public Class ListNumbersForm

    Private GUIColorList1 As Color = Color.Beige
    Private GUIColorList2 As Color = Color.White

    ''' <summary>
    ''' Empty numbers (an unset contact field) are skipped.
    ''' </summary>
    Public Sub AddToDatagGrid(ByVal strNumber As String, ByVal strType As String)
        If strNumber Is Nothing OrElse strNumber.Trim.Length = 0 Then Exit Sub
        DataGridView1.Rows.Add(strNumber.Trim, strType)
    End Sub

    Public Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If i Mod 2 = 0 Then
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = GUIColorList1
            Else
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = GUIColorList2
            End If
        Next
    End Sub

    Private Function SelectedNumber() As String
        If DataGridView1.SelectedRows.Count < 1 Then Return Nothing
        Return DataGridView1.SelectedRows(0).Cells(0).Value.ToString
    End Function

    Private Sub cmdDial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDial.Click, DataGridView1.CellDoubleClick
        Dim strNumber As String = SelectedNumber()
        If strNumber Is Nothing Then Exit Sub
        Me.Close()
        ClickDial(strNumber)
    End Sub

    Private Sub cmdSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSMS.Click
        Dim strNumber As String = SelectedNumber()
        If strNumber Is Nothing Then Exit Sub
        Me.Close()
        SMSWindow = New SMSForm
        SMSWindow.txtNumber.Text = strNumber
        SMSWindow.Show()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

End Class
