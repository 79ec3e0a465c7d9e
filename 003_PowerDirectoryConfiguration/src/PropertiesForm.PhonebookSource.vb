' Drives the phonebook-source part of the properties form, where choosing a source type rebuilds
' the General group and the tab set. The type change hides and re-enables every control in
' Phonebook_grpGeneral, then shows the panel or controls for the chosen type, adding FieldPage for
' file, SQL, LDAP, Excel, Access and ODBC sources. When FieldPage is later selected, the field
' list is fetched for the index still chosen in Phonebook_cboType and copied into every
' field-mapping combo box. The SQL combo boxes fill on drop-down in a chain: the server text feeds
' the database list, and both feed the table list. The remaining handlers resize group boxes to
' their tabs, show the main window for phonebook selection and let the user browse for an Outlook
' folder or a data file.
Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

    Private Sub Phonebook_cboType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phonebook_cboType.SelectedIndexChanged
        Dim c As Control
        ' Fixed layout positions for the controls placed directly in Phonebook_grpGeneral, stacked
        ' from top to bottom.
        Dim pt As New Drawing.Point(11, 21)
        Dim pt_urlmatch As New Drawing.Point(13, 37)
        Dim pt_urlsearch As New Drawing.Point(11, 68)
        Dim pt_urlsearchname As New Drawing.Point(13, 84)
        Dim pt_otherpoint As New Drawing.Point(11, 115)
        Dim pt_namepoint As New Drawing.Point(13, 131)
        Dim pt_spaces As New Drawing.Point(11, 162)
        Dim pt_st As New Drawing.Point(13, 178)
        Dim pt_acd As New Drawing.Point(13, 199)

        ' The folder-browse button is hidden on every type change, and no branch below shows it
        ' again.
        Phonebook_cmdOLFolderName.Visible = False

		'set all controls invisible
		For Each c In Phonebook_grpGeneral.Controls
			' Controls are re-enabled as well as hidden, so a control disabled for an earlier type
			' (for example Phonebook_chkSpeech or Phonebook_chkACDLoggedOn) is enabled again.
			' Panels that earlier branches moved into this group are also children now, so the
			' previous type's panel is hidden here.
			c.Enabled = True
			c.Visible = False
        Next
        Phonebook_grpGeneral.Visible = False
		' Phonebook_chkCommonBook is reset to enabled on every change, whatever type is chosen.
		Phonebook_chkCommonBook.Enabled = True

		'remove all tabs
		Try
			' Both optional tabs are taken out first so that each branch can add back only what it
			' needs. The Try blocks keep a failed removal from stopping the rebuild.
			Phonebook_TabControl.TabPages.Remove(FieldPage)
		Catch
		End Try
        Try
            Phonebook_TabControl.TabPages.Remove(DataPage)
        Catch
        End Try

		' Cases compare the displayed text with entries of the combo's own Items list, so each
		' branch is tied to the item's position rather than its wording. If two items had the same
		' text, the first matching Case would win.
		Select Case Phonebook_cboType.Text
			Case Phonebook_cboType.Items.Item(0).ToString
                Phonebook_TabControl.TabPages.Add(FieldPage)
                ' The same pattern repeats for each panel. It is moved into the General group and
                ' docked at the top so it spans the group's width, then given a fixed height. Once
                ' it is moved, the hide loop above covers it on later changes.
                Phonebook_PanelFile.Margin = New Padding(0, 20, 0, 0)
                Phonebook_PanelFile.Height = 220
                Phonebook_PanelFile.Parent = Me.Phonebook_grpGeneral
                Phonebook_PanelFile.Dock = System.Windows.Forms.DockStyle.Top
                Phonebook_PanelFile.Visible = True
                Phonebook_grpGeneral.Visible = True
            Case "sdfsdfXXXXXXXXXXXXXXXXXXX"        'OUTLOOK
                Phonebook_grpGeneral.Visible = True
                With Phonebook_chkCutTrunkAccessCode
                    .Location = pt
                    .Visible = True
                End With

            Case "XXXXXXXXXXXXXXXXXXX"        'NOTES
                Phonebook_lblUrl.Visible = True
                Phonebook_lblUrl.Location = pt
                Phonebook_txtUrl.Visible = True
                Phonebook_txtUrl.Location = pt_urlmatch
                Phonebook_lblUrlSearch.Visible = True
                Phonebook_lblUrlSearch.Location = pt_urlsearch
                Phonebook_txtUrlSearch.Visible = True
                Phonebook_txtUrlSearch.Location = pt_urlsearchname
                Phonebook_lblUrlSearchName.Visible = True
                Phonebook_lblUrlSearchName.Location = pt_otherpoint
                Phonebook_chkAutolink.Visible = True
                Phonebook_chkAutolink.Location = pt_st

                Phonebook_chkACDLoggedOn.Visible = True
                Phonebook_chkACDLoggedOn.Location = pt_acd
                ' The ACD option is shown in this layout but is usable only when SettingsBS.strPBX
                ' equals "BP". Any other value leaves it visible but disabled.
                If SettingsBS.strPBX = "BP" Then
                    Phonebook_chkACDLoggedOn.Enabled = True
                Else
                    Phonebook_chkACDLoggedOn.Enabled = False
                End If


                Phonebook_txtUrlSearchName.Visible = True
                Phonebook_txtUrlSearchName.Location = pt_namepoint
                Phonebook_chkSpeech.Enabled = False
                Phonebook_grpGeneral.Visible = True

            ' Unlike the panels of the other types, the label and text box are made visible before
            ' the panel is shown, because the hide loop may have hidden them if they were once
            ' direct children of the group.
            Case Phonebook_cboType.Items.Item(2).ToString       'LN
                Phonebook_lblLNFolderName.Visible = True
                Phonebook_txtLNFolderName.Visible = True
                Phonebook_PanelLN.Margin = New Padding(0, 20, 0, 0)
                Phonebook_PanelLN.Height = 220
                Phonebook_PanelLN.Parent = Me.Phonebook_grpGeneral
                Phonebook_PanelLN.Dock = System.Windows.Forms.DockStyle.Top
                Phonebook_PanelLN.Visible = True
                Phonebook_grpGeneral.Visible = True

            Case Phonebook_cboType.Items.Item(3).ToString
                Phonebook_lblDavidFolderName.Visible = True
                Phonebook_lblDavidFolderName.Location = pt
                Phonebook_txtDavidFolderName.Visible = True
                Phonebook_txtDavidFolderName.Location = pt_urlmatch
                Phonebook_grpGeneral.Visible = True

            ' SQL, LDAP, Excel, Access and ODBC all add FieldPage, which lets the FieldPage
            ' handler fetch a field list for them. The MS Exchange and Google panels (items 1 and
            ' 9) and item 3 do not add it.
            Case Phonebook_cboType.Items.Item(4).ToString       'SQL
				pt = New Drawing.Point(15, 250)
				pt_urlsearch = New Drawing.Point(15, 270)
                Phonebook_TabControl.TabPages.Add(FieldPage)
                Phonebook_PanelSQL1.Margin = New Padding(0, 20, 0, 0)
                Phonebook_PanelSQL1.Height = 220
                Phonebook_PanelSQL1.Parent = Me.Phonebook_grpGeneral
                Phonebook_PanelSQL1.Dock = System.Windows.Forms.DockStyle.Top
                Phonebook_PanelSQL1.Visible = True
                Phonebook_grpGeneral.Visible = True

            Case Phonebook_cboType.Items.Item(5).ToString
				pt = New Drawing.Point(15, 260)
                Phonebook_TabControl.TabPages.Add(FieldPage)
                Phonebook_PanelLDAP1.Margin = New Padding(0, 20, 0, 0)
                Phonebook_PanelLDAP1.Height = 240
                Phonebook_PanelLDAP1.Parent = Me.Phonebook_grpGeneral
                Phonebook_PanelLDAP1.Dock = System.Windows.Forms.DockStyle.Top
				Phonebook_PanelLDAP1.Visible = True
                Phonebook_grpGeneral.Visible = True

			Case Phonebook_cboType.Items.Item(6).ToString
				pt = New Drawing.Point(15, 130)
                Phonebook_TabControl.TabPages.Add(FieldPage)
                Phonebook_PanelExcel1.Margin = New Padding(0, 20, 0, 0)
                Phonebook_PanelExcel1.Height = 100
                Phonebook_PanelExcel1.Parent = Me.Phonebook_grpGeneral
                Phonebook_PanelExcel1.Dock = System.Windows.Forms.DockStyle.Top
				Phonebook_PanelExcel1.Visible = True
                Phonebook_grpGeneral.Visible = True

			Case Phonebook_cboType.Items.Item(7).ToString
                pt = New Drawing.Point(15, 130)
                Phonebook_TabControl.TabPages.Add(FieldPage)
                Phonebook_PanelAccess1.Margin = New Padding(0, 20, 0, 0)
                Phonebook_PanelAccess1.Height = 200
                Phonebook_PanelAccess1.Parent = Me.Phonebook_grpGeneral
                Phonebook_PanelAccess1.Dock = System.Windows.Forms.DockStyle.Top
				Phonebook_PanelAccess1.Visible = True
                Phonebook_grpGeneral.Visible = True

            Case Phonebook_cboType.Items.Item(8).ToString
                pt = New Drawing.Point(15, 220)
                Phonebook_TabControl.TabPages.Add(FieldPage)
                Phonebook_PanelODBC1.Margin = New Padding(0, 20, 0, 0)
                Phonebook_PanelODBC1.Height = 180
                Phonebook_PanelODBC1.Parent = Me.Phonebook_grpGeneral
                Phonebook_PanelODBC1.Dock = System.Windows.Forms.DockStyle.Top
                Phonebook_PanelODBC1.Visible = True
                Phonebook_grpGeneral.Visible = True

            Case Phonebook_cboType.Items.Item(1).ToString
                pt = New Drawing.Point(15, 220)
                Phonebook_PanelMSExchange.Margin = New Padding(0, 20, 0, 0)
                Phonebook_PanelMSExchange.Height = 350
                Phonebook_PanelMSExchange.Parent = Me.Phonebook_grpGeneral
                Phonebook_PanelMSExchange.Dock = System.Windows.Forms.DockStyle.Top
                Phonebook_PanelMSExchange.Visible = True
                Phonebook_grpGeneral.Visible = True

            Case Phonebook_cboType.Items.Item(9).ToString
                pt = New Drawing.Point(15, 220)
                Phonebook_PanelGoogle.Margin = New Padding(0, 20, 0, 0)
                Phonebook_PanelGoogle.Height = 350
                Phonebook_PanelGoogle.Parent = Me.Phonebook_grpGeneral
                Phonebook_PanelGoogle.Dock = System.Windows.Forms.DockStyle.Top
                Phonebook_PanelGoogle.Visible = True
                Phonebook_grpGeneral.Visible = True

            ' Any other text leaves Phonebook_grpGeneral hidden, and only DataPage is added back.
            Case Else

        End Select

		Try
			' DataPage is added after any FieldPage, so it always ends up as the last tab. A
			' failed add is ignored.
			Phonebook_TabControl.TabPages.Add(DataPage)
		Catch ex As Exception

		End Try

    End Sub

	Private Sub Phonebook_cmdOLFolderName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phonebook_cmdOLFolderName.Click
		Dim newName As Object = Nothing

		' Connects on first use only. If PickFolder then throws, newName stays Nothing, and the
		' next block logs instead of assigning.
		If gobjNameSpace Is Nothing Then OutlookConnect(True, enumOLIntegration.ALL)
		Try
			newName = gobjNameSpace.PickFolder
		Catch ex As Exception
			log_add("OUTLOOK", "Cannot pick folder: " & ex.Message)
		End Try
		Try
            ' newName is late-bound. If no folder came back, reading EntryID throws, the error is
            ' logged, and both text boxes keep their old values.
            Phonebook_txtOLFolderID.Text = newName.EntryID
            Phonebook_txtOLFolderName.Text = newName.name
        Catch ex As Exception
            log_add("OUTLOOK", "Cannot assign folder name or EntryID: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opening the drop-down shows a file dialog instead of a list. The dialog starts in
    ''' appPathData with "*.*" as the preset name.
    ''' </summary>
    Private Sub Phonebook_cboFilename_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phonebook_cboFilename.DropDown
        Dim dlg As OpenFileDialog = New OpenFileDialog
        Dim strNewName As String = "*.*"

        Try
            dlg.FileName = strNewName
            dlg.InitialDirectory = appPathData
            dlg.ShowDialog(Me)
            ' An unchanged name means nothing was picked, so the combo text is left alone.
            ' Otherwise the chosen path goes through clsGeneral.ShortenFileName with appPathData
            ' before it is shown.
            If dlg.FileName = strNewName Then
            Else
                Phonebook_cboFilename.Text = clsGeneral.ShortenFileName(dlg.FileName, appPathData)
            End If
        Catch
        End Try
        dlg.Dispose()
        ' sender is late-bound here. Focusing it and sending END puts the caret at the end of the
        ' new text.
        sender.focus()
        SendKeys.SendWait("{END}")
        ' Switching to Simple and back to DropDown recreates the combo's handle, which closes the
        ' list that opening the dialog had left dropped.
        sender.DropDownStyle = ComboBoxStyle.Simple
        sender.DropDownStyle = ComboBoxStyle.DropDown

    End Sub

    Private Sub Language_Rad0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Select Case sender.name
                Case Language_Rad0.Name
                Case Language_Rad1.Name, Language_Rad2.Name, Language_Rad3.Name, Language_Rad4.Name, Language_Rad5.Name, Language_Rad6.Name
            End Select
        Catch
        End Try
    End Sub


    Private Sub GroupNumberingplan_grpEmergency_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Numberingplan_grpEmergency.Resize
        Try
            ' Stretches the list to 10 pixels short of the group's right edge. For example, a
            ' 400-wide group with the list at Left 12 gives 400 - 12 - 10 = 378.
            NumberingPlan_EmergencyList.Width = Numberingplan_grpEmergency.Width - NumberingPlan_EmergencyList.Left - 10
        Catch
        End Try


    End Sub


	Private Sub Phonebook_txtOLFolderName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Phonebook_txtOLFolderName.KeyPress
		Try
		Catch
		End Try

	End Sub

	Private Sub Profile_DataGrid_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
		Catch
		End Try
	End Sub

	Private Sub TabGeneral_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabGeneral.Resize
		Try
			' Each group keeps the same margin on both sides plus 3 pixels. For example, a
			' 600-wide tab with a group at Left 8 gives 600 - 16 - 3 = 581. Errors, including a
			' sender without a Width, are ignored.
			Numberingplan_grpNumbers.Width = sender.Width - 2 * Numberingplan_grpNumbers.Left - 3
			Numberingplan_grpEmergency.Width = sender.Width - 2 * Numberingplan_grpEmergency.Left - 3
		Catch
		End Try
	End Sub

	Private Sub TabAdvanced_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabAdvanced.Resize
		Try
			' Only the emergency group follows this tab. Its Left value sets the margin on both
			' sides.
			Numberingplan_grpEmergency.Width = sender.Width - 2 * Numberingplan_grpEmergency.Left - 3
		Catch
		End Try
	End Sub

    Private Sub SelectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectToolStripMenuItem.Click
        Dim pb As New AllPhoneBooks.strucPhonebookData

        Try
            ' PhonebookSelectMode is set before the main window is brought forward, so the main
            ' window can react to selection mode. Each step below has its own Try, so a failure in
            ' one still lets the next run.
            PhonebookSelectMode = True

            Try
                MainWindow.MainWindow_Visible(True)
				MainWindow.BringToFront()
            Catch
            End Try
            Try
                ' With no book selected, the result book's tab button is clicked to bring it up.
                If Books.GetSelected Is Nothing Then Books.GetResultBook.Tab.PerformButtonClick()
            Catch
            End Try

            Select Case ProfileGridHT.ColumnIndex
                Case 0
                Case 1
            End Select


        Catch ex As Exception
        End Try
    End Sub


    Private Sub Phonebook_TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Phonebook_TabControl.SelectedIndexChanged
        Dim fldlist As New ArrayList
        Dim cFieldname As String
        Dim i As Integer

        ' Shows the wait cursor while field lists load, since SQL, Access, ODBC and Excel sources
        ' are read from their data stores.
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Matches the tab's Name property, so FieldPage must keep that exact name. Switching
            ' to any other tab leaves the combo lists as they are.
            If Phonebook_TabControl.SelectedTab.Name = "FieldPage" Then
                ' These indexes must match the Items order used by the type handler above (0 file,
                ' 4 SQL, 5 LDAP, 6 Excel, 7 Access, 8 ODBC). Items 1, 2, 3 and 9 keep fldlist
                ' empty, so every field combo is just cleared.
                Select Case Phonebook_cboType.SelectedIndex
                    Case 4 'SQL
                        ' The server, database, table and credentials come straight from the SQL
                        ' panel as currently typed.
                        fldlist = SQLGetFieldList(Phonebook_cboSQLServer.Text, _
                                                  Phonebook_cboSQLDatabase.Text, _
                                                  Phonebook_cboSQLTable.Text, _
                                                  Phonebook_txtSQLUser.Text, _
                                                  Phonebook_txtSQLPW.Text)

                    Case 5  'LDAP
                        ' LDAP fields are not queried. A fixed list of attribute names is offered
                        ' instead.
                        fldlist.Add("sn")
                        fldlist.Add("cn")
                        fldlist.Add("givenname")
                        fldlist.Add("displayName")
                        fldlist.Add("title")
                        fldlist.Add("telephonenumber")
                        fldlist.Add("mobile")
                        fldlist.Add("homephone")
                        fldlist.Add("cellphone")
                        fldlist.Add("facsimiletelephonenumber")
                        fldlist.Add("company")
                        fldlist.Add("department")
                        fldlist.Add("mail")
                        fldlist.Add("nickname")
                        fldlist.Add("postalAddress")
                        fldlist.Add("postalCode")
                        fldlist.Add("c")
                        fldlist.Add("st")
                        fldlist.Add("l")
                        fldlist.Add("street")

                    Case 0  'Local Files
                        ' The header-row checkbox is passed along with the file name and an empty
                        ' second argument.
                        fldlist = Books.FileGetFieldList(Phonebook_cboFilename.Text, "", Phonebook_chkFileFirstRecord.Checked)
                    Case 6  'EXCEL
                        fldlist = ExcelGetFieldList(Phonebook_cboExcelFileName.Text, Phonebook_cboExcelSheetName.Text)
                        ' When no field names are read, Excel column letters are offered instead.
                        ' Asc("A") to Asc("Z") runs from 65 to 90, giving the 26 names "A" to "Z".
                        If fldlist.Count = 0 Then
                            For i = Asc("A") To Asc("Z")
                                fldlist.Add(Chr(i))
                            Next
                        End If
                    Case 7   'Access
                        fldlist = AccessGetFieldList(Phonebook_cboAccessFileName.Text, Phonebook_cboAccessTableName.Text)
                    Case 8   'ODBC
                        fldlist = ODBCGetFieldList(Phonebook_cboODBCName.Text, Phonebook_cboODBCTableName.Text, Phonebook_txtODBCUser.Text, Phonebook_txtODBCPW.Text)
                End Select

                'load the combobox
                Phonebook_cboFieldName1.Items.Clear()
                ' Every mapping combo is cleared and refilled from the same list, so all of them
                ' always offer identical choices.
                Phonebook_cboFieldName2.Items.Clear()
                Phonebook_cboFieldName3.Items.Clear()

                Phonebook_cboFieldAddress1.Items.Clear()
                Phonebook_cboFieldAddress2.Items.Clear()
                Phonebook_cboFieldAddress3.Items.Clear()
                Phonebook_cboFieldAddress4.Items.Clear()

                Phonebook_cboFieldEmail.Items.Clear()
                Phonebook_cboFieldCompany.Items.Clear()

                Phonebook_cboFieldLatitude.Items.Clear()
                Phonebook_cboFieldTSAPIServer.Items.Clear()
                Phonebook_cboFieldID.Items.Clear()

                ' If a getter returned Nothing, this loop would throw. The Catch below logs the
                ' error and shows it in a message box.
                For Each cFieldname In fldlist
                    'add each field to the combobox
                    Phonebook_cboFieldName1.Items.Add(cFieldname)
                    Phonebook_cboFieldName2.Items.Add(cFieldname)
                    Phonebook_cboFieldName3.Items.Add(cFieldname)

                    Phonebook_cboFieldAddress1.Items.Add(cFieldname)
                    Phonebook_cboFieldAddress2.Items.Add(cFieldname)
                    Phonebook_cboFieldAddress3.Items.Add(cFieldname)
                    Phonebook_cboFieldAddress4.Items.Add(cFieldname)

                    Phonebook_cboFieldEmail.Items.Add(cFieldname)
                    Phonebook_cboFieldCompany.Items.Add(cFieldname)

                    Phonebook_cboFieldLatitude.Items.Add(cFieldname)
                    Phonebook_cboFieldTSAPIServer.Items.Add(cFieldname)
                    Phonebook_cboFieldID.Items.Add(cFieldname)
                Next
            End If
        Catch ex As Exception
            log_add("PHONEBOOK", "Cannot read field list: " & ex.Message)
            ' The cursor is reset before the message box so the dialog does not appear under the
            ' wait cursor.
            Cursor.Current = Cursors.Default
            MessageBox.Show(Me, "Cannot read field list: " & ex.Message)
        End Try
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub Phonebook_cboSQLServer_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Phonebook_cboSQLServer.DropDown
        Dim fldlist As ArrayList
        Dim culture As String

        Cursor.Current = Cursors.WaitCursor
        Try
            ' The server list is fetched again each time the drop-down opens, with True passed
            ' through. The items are cleared only after the fetch succeeds, so a failed fetch
            ' keeps the previous list.
            fldlist = SQLGetServerList(True)
            Phonebook_cboSQLServer.Items.Clear()
            'load the combobox
            For Each culture In fldlist
                'add each field to the combobox
                Phonebook_cboSQLServer.Items.Add(culture)
            Next
        Catch

        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Phonebook_cboSQLDatabase_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Phonebook_cboSQLDatabase.DropDown
        Dim fldlist As ArrayList
        Dim culture As String

        Cursor.Current = Cursors.WaitCursor
        Try
            ' Needs the server text and credentials already entered. An empty or wrong server
            ' makes the fetch fail silently and leaves the old items in place.
            fldlist = SQLGetDatabaseList(Phonebook_cboSQLServer.Text, Phonebook_txtSQLUser.Text, Phonebook_txtSQLPW.Text)
            Phonebook_cboSQLDatabase.Items.Clear()
            'load the combobox
            For Each culture In fldlist
                'add each field to the combobox
                Phonebook_cboSQLDatabase.Items.Add(culture)
            Next
        Catch

        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Phonebook_cboSQLTable_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Phonebook_cboSQLTable.DropDown
        Dim fldlist As ArrayList
        Dim culture As String

        Cursor.Current = Cursors.WaitCursor
        Try
            ' The last step of the chain uses both the chosen server and the chosen database. The
            ' resulting table name is what the FieldPage handler passes to SQLGetFieldList.
            fldlist = SQLGetTableList(Phonebook_cboSQLServer.Text, Phonebook_cboSQLDatabase.Text, Phonebook_txtSQLUser.Text, Phonebook_txtSQLPW.Text)
            Phonebook_cboSQLTable.Items.Clear()
            'load the combobox
            For Each culture In fldlist
                'add each field to the combobox
                Phonebook_cboSQLTable.Items.Add(culture)
            Next
        Catch

        End Try
        Cursor.Current = Cursors.Default
    End Sub

End Class
