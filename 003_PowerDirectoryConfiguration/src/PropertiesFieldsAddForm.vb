''' <summary>
''' Dialog of the phonebook page's "Fields" tab that adds a phone field to
''' PropertiesWindow.Phonebook_lviewFieldPhone: a field of the source (the list the Fields tab
''' filled into its name combos) and the attribute its numbers get.
''' </summary>
Public Class PropertiesFieldsAddForm

    Private Sub PropertiesFieldsAddForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Text = arrRes(SettingsBS.resvar, 1288) & " " & arrRes(SettingsBS.resvar, 486)
            lblField.Text = arrRes(SettingsBS.resvar, 1288) & ":"
            lblAttribute.Text = arrRes(SettingsBS.resvar, 942) & ":"
            OK_Button.Text = arrRes(SettingsBS.resvar, 207)
            Cancel_Button.Text = arrRes(SettingsBS.resvar, 32)
        Catch
        End Try
        For Each strField As Object In PropertiesWindow.Phonebook_cboFieldName1.Items
            cboField.Items.Add(strField)
        Next
        For Each att As AllPhoneBooks.enumAttribute In New AllPhoneBooks.enumAttribute() {AllPhoneBooks.enumAttribute.Undefined,
                AllPhoneBooks.enumAttribute.Business, AllPhoneBooks.enumAttribute.Home, AllPhoneBooks.enumAttribute.Mobile,
                AllPhoneBooks.enumAttribute.Intern, AllPhoneBooks.enumAttribute.Fax, AllPhoneBooks.enumAttribute.Queue}
            cboAttribute.Items.Add(Books.GetAttributeText(att))
            arrAttributes.Add(att)
        Next
        cboAttribute.SelectedIndex = 0
    End Sub

    Private ReadOnly arrAttributes As New List(Of AllPhoneBooks.enumAttribute)

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If cboField.Text.Trim.Length = 0 Then Exit Sub
        Dim FieldPhone As New AllPhoneBooks.clsFieldPhoneData
        FieldPhone.FieldName = cboField.Text.Trim
        FieldPhone.Attribute = arrAttributes(Math.Max(cboAttribute.SelectedIndex, 0))
        Dim itm As New ListViewItem
        itm.Tag = FieldPhone
        itm.Text = FieldPhone.FieldName
        itm.ImageKey = Books.GetAttributeImageKey(FieldPhone.Attribute)
        itm.ToolTipText = Books.GetAttributeText(FieldPhone.Attribute)
        PropertiesWindow.Phonebook_lviewFieldPhone.Items.Add(itm)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
