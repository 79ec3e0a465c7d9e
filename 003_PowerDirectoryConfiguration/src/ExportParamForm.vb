''' <summary>
''' A dialog that edits the export settings kept in SettingsBS: which fields are exported and in
''' what order, the column separator, and whether values are quoted. On load it captions the
''' controls from arrRes, fills lstField1 with a fixed set of field names and lstField2 with the
''' comma-separated SettingsBS.ExportFields, and picks the separator option from
''' SettingsBS.ExportSeparator. The user appends fields with cmdAdd, removes one with cmdRemove and
''' reorders lstField2 by dragging items within it. Only cmd_OK writes back to SettingsBS, and
''' cmd_Cancel closes without saving.
''' </summary>
Public Class ExportParamForm
    Private Sub cmd_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Cancel.Click
        Me.Close()
    End Sub

    Private Sub radOther_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radOther.CheckedChanged
        ' This also runs when Load checks radOther, so txtChar's enabled state follows the stored
        ' separator.
        txtChar.Enabled = radOther.Checked
    End Sub

    Private Sub ExportParamForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions sit in their own Try so a failed resource lookup does not stop the settings
        ' below from loading.
        Try
            Me.Text = arrRes(SettingsBS.resvar, 1724)
            lblList1.Text = arrRes(SettingsBS.resvar, 1870)
            lblList2.Text = arrRes(SettingsBS.resvar, 1871)
            grpFields.Text = arrRes(SettingsBS.resvar, 1288)
            grpSeparator.Text = arrRes(SettingsBS.resvar, 1872)

            radTab.Text = "TAB"
            radOther.Text = arrRes(SettingsBS.resvar, 1873)

            chkQuotes.Text = arrRes(SettingsBS.resvar, 1874)

            cmd_OK.Text = arrRes(SettingsBS.resvar, 30)
            cmd_Cancel.Text = arrRes(SettingsBS.resvar, 31)
        Catch
        End Try

        Try

            ' The separator only matters for CSV, compared case-insensitively, so the group is
            ' disabled for every other export type.
            If PropertiesWindow.Config_cboExportType.Text.ToUpper = "CSV" Then
                grpSeparator.Enabled = True
            Else
                grpSeparator.Enabled = False
            End If

            lstField1.Items.Clear()
            lstField1.Items.Add("NAME")
            lstField1.Items.Add("PHONE")
            lstField1.Items.Add("ID")
            lstField1.Items.Add("EMAIL")
            lstField1.Items.Add("ATTRIBUTE")
            lstField1.Items.Add("PICTUREPATH")
            lstField1.Items.Add("SERVER")
            lstField1.Items.Add("ADDRESS")
            lstField1.Items.Add("SOURCE")

            lstField2.Items.Clear()

            ' Blank entries are skipped and names are upper-cased but not trimmed, so
            ' "name,,Phone" gives NAME and PHONE.
            Dim arrFields() As String = SettingsBS.ExportFields.Split(","c)
            For Each it As String In arrFields
                If it.Trim.Length > 0 Then
                    lstField2.Items.Add(it.ToUpper)
                End If
            Next

            ' The keyword "TAB" stands for a tab; txtChar is then pre-filled with a comma as a
            ' default for radOther. Any other value, empty included, is shown as typed.
            Select Case SettingsBS.ExportSeparator
                Case "TAB"
                    radTab.Checked = True
                    txtChar.Text = ","
                Case Else
                    radOther.Checked = True
                    txtChar.Text = SettingsBS.ExportSeparator
            End Select

            chkQuotes.Checked = SettingsBS.ExportQuotes

        Catch
        End Try

    End Sub

    Private Sub cmd_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_OK.Click
        Try

            ' Texts are read in display order, so dragging items in lstField2 sets the export
            ' column order.
            Dim list As New List(Of String)
            For Each lev As ListViewItem In lstField2.Items
                list.Add(lev.Text)
            Next

            SettingsBS.ExportFields = Join(list.ToArray, ",")

            ' The tab separator is stored as the word "TAB", matching the check in Load.
            If radTab.Checked Then SettingsBS.ExportSeparator = "TAB"
            If radOther.Checked Then SettingsBS.ExportSeparator = txtChar.Text

            SettingsBS.ExportQuotes = chkQuotes.Checked

        Catch
        End Try

        ' The form closes even when saving throws, so a failure there silently keeps part of the
        ' old settings.
        Me.Close()
    End Sub

    Private Sub lstField1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstField1.SelectedIndexChanged
        If lstField1.SelectedIndex >= 0 Then
            cmdAdd.Enabled = True
        Else
            cmdAdd.Enabled = False
        End If
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Try
            Dim idx As Integer = 0

            Try
                idx = lstField2.SelectedItems(0).Index
                If idx < 0 Then idx = lstField2.SelectedItems.Count
            Catch
            End Try

            ' The selected name is appended at the end of lstField2 with no duplicate check, and
            ' lstField1 keeps it.
            lstField2.Items.Add(lstField1.SelectedItem)
        Catch
        End Try

    End Sub

    Private Sub lstField2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstField2.DragDrop
        Dim dragged As New ListViewItem
        Dim oLV As ListView
        Dim dropped_on As System.Windows.Forms.ListViewHitTestInfo = Nothing
        Dim dropped_item As ListViewItem = Nothing
        oLV = CType(sender, ListView)
        ' The drop target comes from the current cursor position, converted to list coordinates
        ' for HitTest.
        Dim mouse_location As Point = oLV.PointToClient(System.Windows.Forms.Cursor.Position)

        Try

            If e.Data.GetDataPresent(dragged.GetType) Then
                dragged = CType(e.Data.GetData(dragged.GetType), ListViewItem)

                Try
                    dropped_on = oLV.HitTest(mouse_location)
                    dropped_item = dropped_on.Item
                Catch
                End Try

                ' Dropping on empty space or on the dragged item itself leaves the list unchanged.
                If dropped_item IsNot Nothing And dropped_item IsNot dragged Then
                    ' ItemDrag only offers Move, so drags started in this list take the Move
                    ' branch.
                    Select Case e.AllowedEffect
                        ' copy item
                        Case DragDropEffects.Copy
                            oLV.Items.Insert(dropped_item.Index, dragged.Clone)
                            ' move item
                        Case DragDropEffects.Move

                            ' The target's index is read after the removal, so the item lands
                            ' before the target: dragging A onto C in A,B,C gives B,A,C.
                            oLV.Items.Remove(dragged)
                            oLV.Items.Insert(dropped_item.Index, dragged)

                    End Select
                End If
            End If
        Catch
        End Try

    End Sub

    Private Sub lstField2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstField2.DragEnter
        Dim itmdrg As New ListViewItem
        Try
            ' Only ListViewItem data is accepted, so other drags show the no-drop cursor.
            If e.Data.GetDataPresent(itmdrg.GetType) = True Then
                itmdrg = CType(e.Data.GetData(itmdrg.GetType), ListViewItem)
                e.Effect = e.AllowedEffect
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch
        End Try
    End Sub

    Private Sub lstField2_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstField2.ItemDrag
        Dim itmdrg(0) As ListViewItem
        Try
            itmdrg(0) = CType(e.Item, ListViewItem)
            sender.DoDragDrop(itmdrg(0), DragDropEffects.Move)
        Catch
        End Try
    End Sub

    Private Sub lstField2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstField2.SelectedIndexChanged
        ' Removal needs exactly one selected item, since cmdRemove removes SelectedItems(0) only.
        If lstField2.SelectedItems.Count() = 1 Then
            cmdRemove.Enabled = True
        Else
            cmdRemove.Enabled = False
        End If

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        Try
            lstField2.Items.Remove(lstField2.SelectedItems(0))
        Catch
        End Try
    End Sub
End Class
