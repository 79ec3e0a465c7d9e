' Event handlers for the properties form's phonebook sources, numbering plan, service, proxy,
' licence, SIP and LDAP pages: combo boxes are filled when they drop down, controls are enabled
' from selections or check boxes, and values are copied into SettingsBS. Editing the licence code
' runs fillLicense, which decodes the code and may confirm it online or from a file. fillLicense
' then calls SetFeatureGUI to switch the feature tabs and getNodeWithTagText to mark the LICENSE
' tree node. A timer re-reads sc's status to set the start and stop buttons and the on/off panel,
' while those buttons only report errors. Dialogs are kept in form-level fields and are closed and
' disposed before a new one is made, and most handlers catch every exception and carry on, so a
' failure leaves the controls as far as they got.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic

Imports Microsoft.Win32

Partial Public Class PropertiesForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Any earlier PropertiesFieldsAddWindow is closed and then disposed, each step in its own Try,
	''' so a Nothing or already-disposed window does not stop the next step; a fresh form is then
	''' shown modally.
	''' </summary>
	Private Sub Phonebook_cmdFieldAdd_Click(sender As System.Object, e As System.EventArgs) Handles Phonebook_cmdFieldAdd.Click
		
		Try
			PropertiesFieldsAddWindow.Close()
		Catch ex As Exception
		End Try
		Try
			PropertiesFieldsAddWindow.Dispose()
		Catch ex As Exception
		End Try
		
		Try
			PropertiesFieldsAddWindow = New PropertiesFieldsAddForm
			PropertiesFieldsAddWindow.ShowDialog()
		Catch ex As Exception
			
		End Try
	End Sub
	
	''' <summary>
	''' Walks from the last index down to 0 so that a removal does not shift indices still to be
	''' visited; with items 0 to 4 and items 1 and 3 selected, the order 4, 3 (removed), 2, 1
	''' (removed), 0 skips none.
	''' </summary>
	Private Sub Phonebook_cmdFieldRemove_Click(sender As System.Object, e As System.EventArgs) Handles Phonebook_cmdFieldRemove.Click
		Dim X As System.Windows.Forms.ListViewItem
		
		Dim i As Integer = 0
		Try
			For i = Phonebook_lviewFieldPhone.Items.Count - 1 To 0 Step -1
				X = Phonebook_lviewFieldPhone.Items.Item(i)
				If X.Selected Then
					Phonebook_lviewFieldPhone.Items.Remove(X)
				End If
			Next 
		Catch ex As Exception
		End Try
	End Sub
	
	''' <summary>
	''' The remove button is enabled only while at least one item is selected; the loop stops at the
	''' first selected item, and an empty list leaves the button disabled.
	''' </summary>
	Private Sub Phonebook_lviewFieldPhone_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Phonebook_lviewFieldPhone.SelectedIndexChanged
		Dim X As System.Windows.Forms.ListViewItem
		Dim bStatus As Boolean = False
		Try
			For Each X In Phonebook_lviewFieldPhone.Items
				If X.Selected Then
					bStatus = True
					Exit For
				End If
			Next X
			Phonebook_cmdFieldRemove.Enabled = bStatus
		Catch ex As Exception
		End Try
	End Sub
	
	''' <summary>
	''' Once the box holds non-blank text, every key release opens its drop-down list, Enter
	''' included.
	''' </summary>
	Private Sub Numberingplan_cboCountry_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Numberingplan_cboCountry.KeyUp
		Try
			If Numberingplan_cboCountry.Text.Trim.Length > 0 Then
				With Numberingplan_cboCountry
					If e.KeyCode = Keys.Enter Then
					End If
					.DroppedDown = True
				End With
			End If
		Catch ex As Exception
		End Try
	End Sub
	
	''' <summary>
	''' Re-runs the text handler with Nothing arguments, which that handler does not read.
	''' </summary>
	Private Sub Numberingplan_cboCountry_TabIndexChanged(sender As Object, e As System.EventArgs) Handles Numberingplan_cboCountry.TabIndexChanged
		Numberingplan_cboCountry_TextChanged(Nothing, Nothing)
	End Sub
	
	''' <summary>
	''' The country code is the last space-separated word of the text with plus signs removed, so
	''' "Germany +49" gives "49"; a blank result leaves SettingsBS.strCountryCode unchanged, and
	''' nothing happens while loading is True.
	''' </summary>
	Private Sub Numberingplan_cboCountry_TextChanged(sender As Object, e As System.EventArgs) Handles Numberingplan_cboCountry.TextChanged
		Dim arrCountryCode() As String
		Dim strCountryCode As String = ""
		If loading = True Then Exit Sub
		Try
			arrCountryCode = Numberingplan_cboCountry.Text.Trim.Split(" ")
			Try
				' Split gives at least one element, so this is the last word; the inner Try keeps
				' a failure here from skipping the plus-sign strip on the stored value below.
				strCountryCode = arrCountryCode(arrCountryCode.Length - 1).Trim
				strCountryCode = strCountryCode.Replace("+", "")
			Catch ex As Exception
			End Try
			If strCountryCode.Length > 0 Then
				SettingsBS.strCountryCode = strCountryCode
			End If
			' The stored value is stripped of plus signs even when it was not just replaced, so a
			' value already held is normalised too.
			SettingsBS.strCountryCode = SettingsBS.strCountryCode.Replace("+", "")
		Catch ex As Exception
		End Try
	End Sub
	
	''' <summary>
	''' Opening the drop-down shows a file dialog that starts in appPathData instead of a list. Only
	''' a returned name other than the "*.xls" default changes the box text, shortened by
	''' clsGeneral.ShortenFileName against appPathData.
	''' </summary>
	Private Sub Phonebook_cboExcelFileName_DropDown(sender As System.Object, e As System.EventArgs) Handles Phonebook_cboExcelFileName.DropDown
		Dim fOpen As New OpenFileDialog
		Dim defFileName As String = "*.xls"
		Try
			fOpen.FileName = defFileName
			fOpen.InitialDirectory = appPathData
			fOpen.ShowDialog(Me)
			If fOpen.FileName <> defFileName Then
				Phonebook_cboExcelFileName.Text = clsGeneral.ShortenFileName(fOpen.FileName, appPathData)
			End If
		Catch ex As Exception
		End Try
		fOpen.Dispose()
		' sender is late-bound under Option Strict Off. Focus returns to the box that raised the
		' event, End moves the caret to the end of the path, and switching DropDownStyle to Simple
		' and back resets the list opened by the DropDown event.
		sender.focus()
		SendKeys.SendWait("{END}")
		sender.DropDownStyle = ComboBoxStyle.Simple
		sender.DropDownStyle = ComboBoxStyle.DropDown
	End Sub
	
	''' <summary>
	''' The sheet list is rebuilt from the current file-name text on every opening; items are
	''' cleared only after ExcelGetSheetList returns, so if it throws, the previous entries stay.
	''' </summary>
	Private Sub Phonebook_cboExcelSheetName_DropDown(sender As System.Object, e As System.EventArgs) Handles Phonebook_cboExcelSheetName.DropDown
		Dim arrSheet As ArrayList
		Dim strSheetName As String
		Try
			arrSheet = ExcelGetSheetList(Phonebook_cboExcelFileName.Text)
			Phonebook_cboExcelSheetName.Items.Clear()
			For Each strSheetName In arrSheet
				Phonebook_cboExcelSheetName.Items.Add(strSheetName)
			Next 
		Catch ex As Exception
		End Try
	End Sub
	
	''' <summary>
	''' Also raised by ComboBox2, but it always fills Phonebook_cboAccessTableName from
	''' Phonebook_cboAccessFileName's text; as with sheets, a failing AccessGetTableList leaves the
	''' old items.
	''' </summary>
	Private Sub Phonebook_cboAccessTableName_DropDown(sender As System.Object, e As System.EventArgs) Handles Phonebook_cboAccessTableName.DropDown, ComboBox2.DropDown
		Dim arrTable As ArrayList
		Dim strTableName As String
		Try
			arrTable = AccessGetTableList(Phonebook_cboAccessFileName.Text)
			Phonebook_cboAccessTableName.Items.Clear()
			For Each strTableName In arrTable
				Phonebook_cboAccessTableName.Items.Add(strTableName)
			Next 
		Catch ex As Exception
		End Try
	End Sub
	
	''' <summary>
	''' Same dialog pattern as the Excel picker, with "*.mdb" as the default name. Also raised by
	''' ComboBox1, yet it always writes Phonebook_cboAccessFileName, while the focus and style reset
	''' act on whichever box raised the event.
	''' </summary>
	Private Sub Phonebook_cboAccessFileName_DropDown(sender As System.Object, e As System.EventArgs) Handles Phonebook_cboAccessFileName.DropDown, ComboBox1.DropDown
		Dim fOpen As New OpenFileDialog
		Dim defFileName As String = "*.mdb"
		Try
			fOpen.FileName = defFileName
			fOpen.InitialDirectory = appPathData
			fOpen.ShowDialog(Me)
			If fOpen.FileName <> defFileName Then
				Phonebook_cboAccessFileName.Text = clsGeneral.ShortenFileName(fOpen.FileName, appPathData)
			End If
		Catch ex As Exception
		End Try
		fOpen.Dispose()
		sender.focus()
		SendKeys.SendWait("{END}")
		sender.DropDownStyle = ComboBoxStyle.Simple
		sender.DropDownStyle = ComboBoxStyle.DropDown
	End Sub
	
	''' <summary>
	''' The wait cursor is set before the Try and reset after it, so it is restored even when
	''' ODBCGetList throws; the list is cleared only after that call returns.
	''' </summary>
	Private Sub Phonebook_cboODBCName_DropDown(sender As System.Object, e As System.EventArgs) Handles Phonebook_cboODBCName.DropDown
		Dim arrODBC As ArrayList
		Dim strODBCName As String
		
		Cursor.Current = Cursors.WaitCursor
		Try
			arrODBC = ODBCGetList(True)
			Phonebook_cboODBCName.Items.Clear()
			For Each strODBCName In arrODBC
				Phonebook_cboODBCName.Items.Add(strODBCName)
			Next 
		Catch ex As Exception
		End Try
		Cursor.Current = Cursors.Default
	End Sub
	
	''' <summary>
	''' Table names come from ODBCGetTableList with the chosen data source, user and password texts;
	''' the cursor handling and clear-after-call order are the same as for the data-source list.
	''' </summary>
	Private Sub Phonebook_cboODBCTableName_DropDown(sender As System.Object, e As System.EventArgs) Handles Phonebook_cboODBCTableName.DropDown
		Dim arrTable As ArrayList
		Dim strTableName As String
		
		Cursor.Current = Cursors.WaitCursor
		Try
			arrTable = ODBCGetTableList(Phonebook_cboODBCName.Text, Phonebook_txtODBCUser.Text, Phonebook_txtODBCPW.Text)
			Phonebook_cboODBCTableName.Items.Clear()
			For Each strTableName In arrTable
				Phonebook_cboODBCTableName.Items.Add(strTableName)
			Next 
		Catch ex As Exception
		End Try
		Cursor.Current = Cursors.Default
	End Sub
	
	''' <summary>
	''' The error display is cleared first so a message from an earlier failure disappears, and an
	''' exception's message is shown instead of raised; button states are updated by the next
	''' Timer_Service tick, not here.
	''' </summary>
	Private Sub Service_cmdStart_Click(sender As System.Object, e As System.EventArgs) Handles Service_cmdStart.Click
		Try
			Service_lblErrorIcon.Visible = False
			Service_lblError.Text = ""
			sc.Start()
		Catch exp As Exception
			Service_lblError.Text = exp.Message
			Service_lblErrorIcon.Visible = True
		End Try
	End Sub
	
	''' <summary>
	''' Mirrors the start handler: the error display is cleared, sc.Stop is called, and any
	''' exception message is shown.
	''' </summary>
	Private Sub Service_cmdStop_Click(sender As System.Object, e As System.EventArgs) Handles Service_cmdStop.Click
		Try
			Service_lblErrorIcon.Visible = False
			Service_lblError.Text = ""
			sc.Stop()
		Catch exp As Exception
			Service_lblError.Text = exp.Message
			Service_lblErrorIcon.Visible = True
		End Try
	End Sub
	
	''' <summary>
	''' The error display is cleared on every tick, so a message from the start or stop handlers
	''' lasts only until the next tick unless this read fails as well.
	''' </summary>
	Private Sub Timer_Service_Tick(sender As System.Object, e As System.EventArgs) Handles Timer_Service.Tick
		Dim a As New ArrayList
		
		Try
		Catch ex As Exception
		End Try
		
		Try
			Service_lblErrorIcon.Visible = False
			Service_lblError.Text = ""
			
			sc.Refresh()
			
			' The status read after sc.Refresh sets the buttons: Running allows only stop, Stopped
			' only start, StopPending neither, StartPending only stop, and Paused or any other
			' value both.
			Select Case sc.Status
				Case ServiceProcess.ServiceControllerStatus.Running
					Service_cmdStart.Enabled = False
					Service_cmdStop.Enabled = True
				Case ServiceProcess.ServiceControllerStatus.Stopped
					Service_cmdStart.Enabled = True
					Service_cmdStop.Enabled = False
				Case ServiceProcess.ServiceControllerStatus.Paused
					Service_cmdStart.Enabled = True
					Service_cmdStop.Enabled = True
				Case ServiceProcess.ServiceControllerStatus.StopPending
					Service_cmdStart.Enabled = False
					Service_cmdStop.Enabled = False
				Case ServiceProcess.ServiceControllerStatus.StartPending
					Service_cmdStart.Enabled = False
					Service_cmdStop.Enabled = True
				Case Else
					Service_cmdStart.Enabled = True
					Service_cmdStop.Enabled = True
			End Select
			' The panel is green whenever stop is allowed, which includes StartPending and Paused,
			' and red for Stopped and StopPending.
			If Service_cmdStop.Enabled = True Then
				Config_pnlONOFF.BackColor = Color.Green
			Else
				Config_pnlONOFF.BackColor = Color.Red
			End If
		Catch exp As Exception
			Service_lblErrorIcon.Visible = True
			Service_lblError.Text = exp.Message
		End Try
	End Sub
	
	''' <summary>
	''' A proxy address the user has typed asks for its login (LoginFormProxy); the [Internet] keys
	''' keep it, and the downloads pass it to the proxy.
	''' </summary>
	Private Sub phonebook_txtProxy_Validated(sender As Object, e As EventArgs) Handles phonebook_txtProxy.Validated
		' Runs only for text the user changed that is not blank; Modified is reset first, so a
		' later validation without new edits does not ask again.
		If Not phonebook_txtProxy.Modified OrElse phonebook_txtProxy.Text.Trim.Length = 0 Then Exit Sub
		phonebook_txtProxy.Modified = False
		Try
			' The form is also kept in LoginProxyWindow. Its caption is the proxy label without
			' colons plus the address, so "Proxy:" and "host:8080" give "Proxy host:8080"; the
			' user name is pre-filled from SettingsBS.ProxyUser.
			Dim frmLogin As New LoginFormProxy
			LoginProxyWindow = frmLogin
			frmLogin.Text = phonebook_lblProxy.Text.Replace(":", "") & " " & phonebook_txtProxy.Text.Trim
			frmLogin.UsernameTextBox.Text = SettingsBS.ProxyUser
			frmLogin.ShowDialog(Me)
			frmLogin.Dispose()
		Catch
		End Try
	End Sub

	''' <summary>
	''' The typed proxy goes to SetDefaultWebProxy and gAssembly and PPL2 are set to Nothing before
	''' any previous CountriesWindow is closed and disposed and a new one is shown modally.
	''' </summary>
	Private Sub phonebook_cmdListCountries_Click(sender As System.Object, e As System.EventArgs) Handles phonebook_cmdListCountries.Click
		SetDefaultWebProxy(phonebook_txtProxy.Text.Trim)
		gAssembly = Nothing
		PPL2 = Nothing
		
		Try
			CountriesWindow.Close()
			CountriesWindow.Dispose()
		Catch ex As Exception
		End Try
		Try
			CountriesWindow = New CountriesForm
			' The dialog is centred on this form: with this form 800 wide and the dialog
			' 400, it sits 200 right of this form's left edge.
			CountriesWindow.Location = New System.Drawing.Point(Me.Left + (Me.Width - CountriesWindow.Width) / 2, Me.Top + (Me.Height - CountriesWindow.Height) / 2)
			CountriesWindow.ShowDialog()
		Catch ex As Exception
		End Try
		
	End Sub
	
	Private Sub TreeView1_NodeMouseClick(sender As System.Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
	End Sub
	
	''' <summary>
	''' Every edit of the code re-runs the whole fillLicense check, which can include an online or
	''' file confirmation.
	''' </summary>
	Private Sub License_txtCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles License_txtCode.TextChanged

		Dim bStatus As Boolean = fillLicense(License_txtCode.Text)

	End Sub
	
	''' <summary>
	''' Feature is tested flag by flag with And. A set flag enables every control on its tab and
	''' marks the tab OK, a clear flag disables them and marks it NOK. The resource texts of set
	''' flags are joined with ", " into the feature label, so NONE leaves it empty.
	''' </summary>
	Public Sub SetFeatureGUI(ByVal Feature As EnumFeature)
		Try
			Dim arrFeature As New ArrayList
			Dim c As Control
			If (Feature And EnumFeature.MAPS) = EnumFeature.MAPS Then
				arrFeature.Add(arrRes(SettingsBS.resvar, 1878))
				Tab_Feature.ImageKey = "OK"
				For Each c In Tab_Feature.Controls
					c.Enabled = True
				Next 
			Else
				Tab_Feature.ImageKey = "NOK"
				For Each c In Tab_Feature.Controls
					c.Enabled = False
				Next 
			End If
			If (Feature And EnumFeature.ADDIN) = EnumFeature.ADDIN Then
				arrFeature.Add(arrRes(SettingsBS.resvar, 1949))
				Tab_AddIn.ImageKey = "OK"
				For Each c In Tab_AddIn.Controls
					c.Enabled = True
				Next 
			Else
				Tab_AddIn.ImageKey = "NOK"
				For Each c In Tab_AddIn.Controls
					c.Enabled = False
				Next 
			End If
			
			License_lblFeatureData.Text = Join(arrFeature.ToArray, ", ")
		Catch ex As Exception
		End Try
	End Sub
	
	''' <summary>
	''' Decodes the code with ldRA3, reads it with lValueRA2, fills the licence labels and tabs, may
	''' confirm it, then marks the tree node. The result is lReturn.isValid; bStatus only drives
	''' what the form shows.
	''' </summary>
	Function fillLicense(strLicenseCode As String, Optional ByVal nofiledialog As Boolean = True) As Boolean
		Dim bStatus As Boolean
		Dim msg As clsLicenseOnlineResult
		Dim node As TreeNode
		
		Dim lReturn As clsRALicensesOption
		lReturn = New clsRALicensesOption
		
		Dim lProduct As String
		
		msg = New clsLicenseOnlineResult
		Try
			Cursor = Cursors.WaitCursor
			License_cmdRegister.Enabled = False
			License_lblMessage2.Visible = False
			
			License_lblChecking.Visible = True
			License_lblChecking.Refresh()
			
			License_lblMessage.Text = ""
			
			lProduct = ldRA3(strLicenseCode, 9)
			
			' A decoded string under 19 characters is not read, so lReturn stays the new default
			' and bStatus stays False; otherwise at least one user is needed, and isValid False
			' overrides both.
			If lProduct.Length >= 19 Then
				lReturn = lValueRA2(lProduct)
				If lReturn.Users > 0 Then
					bStatus = True
				End If
			End If
			If lReturn.isValid = False Then bStatus = False
			
			License_grLicenseConfirm.Enabled = bStatus
			If bStatus Then
				' The first 15 characters of the decoded string, trimmed, are shown as the
				' company; the length check above ensures they exist.
				License_txtCompany.Text = lProduct.Substring(0, 15).Trim
				License_lblTotalData.Text = CStr(lReturn.Users)
				
				If lReturn.hasValidationDate = False Then
					License_lblDateData.Text = ""
				Else
					License_lblDateData.Text = lReturn.ValidationDate.ToShortDateString
				End If
				
				SetFeatureGUI(lReturn.Feature)
			Else
				License_txtCompany.Text = lReturn.CompanyName
				License_lblTotalData.Text = CStr(lReturn.Users)
				License_lblTypeData.Text = ""
				License_lblDateData.Text = ""
				SetFeatureGUI(EnumFeature.NONE)
			End If
			
			' A licence with a validation date overrides the tabs just set: if isDateValid is
			' False, the features become NONE and bStatus turns False; otherwise SetFeatureGUI
			' gets SMS Or EXCHANGE.
			If lReturn.hasValidationDate Then
				If lReturn.isDateValid = False Then
					msg.Message = arrRes(SettingsBS.resvar, 1749)
					bStatus = False
					SetFeatureGUI(EnumFeature.NONE)
				Else
					msg.Message = arrRes(SettingsBS.resvar, 1750)
					SetFeatureGUI(EnumFeature.SMS Or EnumFeature.EXCHANGE)
				End If
			End If
			
			' Only a passing code without a validation date is confirmed: the second radio button
			' calls LicenseCheckOnline with "CHECK", the first LicenseCheckFile with nofiledialog.
			' Any return code other than OK clears isValid, which changes the result.
			If bStatus And (lReturn.hasValidationDate = False) Then
				If License_radConfirm2.Checked Then
					msg = LicenseCheckOnline("CHECK")
				End If
				If License_radConfirm1.Checked Then
					msg = LicenseCheckFile(nofiledialog)
				End If
				If msg.ReturnCode <> enumReturnCode.OK Then
					lReturn.isValid = False
					bStatus = False
				End If
			End If
			
			Try
				' Sub-codes add an explanation in the second message. Only FREE_NO_UPDATE_EXISTS
				' re-enables the register button that was disabled at the start, and other
				' sub-codes leave that message hidden.
				Select Case msg.ReturnSubCode
					Case enumReturnSubCode.FREE_NO_UPDATE_EXISTS
						License_cmdRegister.Enabled = True
						License_lblMessage2.Text = arrRes(SettingsBS.resvar, 1745) & vbNewLine & vbNewLine & arrRes(SettingsBS.resvar, 1746)
						License_lblMessage2.Visible = True
					Case enumReturnSubCode.AUTH_EXPIRED
						License_lblMessage2.Text = arrRes(SettingsBS.resvar, 1747)
						License_lblMessage2.Visible = True
					Case enumReturnSubCode.NO_MORE_ACTIVATIONS
						License_lblMessage2.Text = arrRes(SettingsBS.resvar, 1748)
						License_lblMessage2.Visible = True
					Case enumReturnSubCode.AUTH_KEY_INVALID
						License_lblMessage2.Text = arrRes(SettingsBS.resvar, 1744)
						License_lblMessage2.Visible = True
				End Select
			Catch ex As Exception
			End Try
			
			Try
				' A non-empty message goes to the label and to the INTERN log between separator
				' lines.
				If msg.Message.Length > 0 Then
					License_lblMessage.Text = msg.Message
					Try
						log_add("INTERN", "-------------------------------------------------")
						log_add("INTERN", "License: " & msg.Message)
						log_add("INTERN", "-------------------------------------------------")
					Catch ex As Exception
					End Try
				End If
			Catch ex As Exception
			End Try
			
			Try
				' The LICENSE node and header icon take OK or NOK from the final bStatus; if no
				' top-level node has that tag, node is Nothing and the Try skips the rest.
				node = getNodeWithTagText("LICENSE")
				If bStatus Then
					node.ImageKey = "OK"
					License_lblMessage.BackColor = Color.Green
				Else
					node.ImageKey = "NOK"
					License_lblMessage.BackColor = Color.Red
				End If
				node.SelectedImageKey = node.ImageKey
				HeaderProperties.Icon.Image = ImageList32.Images.Item(node.ImageKey)
				
			Catch ex As Exception
				
			End Try
			
			Try
				' With a validation date, the date row shows the CStr form of the date in place of
				' the short date set earlier, and the confirmation group is disabled, matching the
				' skipped confirmation above.
				If lReturn.hasValidationDate Then
					License_lblDate.Visible = True
					License_lblDateData.Visible = True
					License_lblDateData.Text = CStr(lReturn.ValidationDate)
					License_grLicenseConfirm.Enabled = False
				Else
					License_lblDate.Visible = False
					License_lblDateData.Visible = False
					License_lblDateData.Text = ""
				End If
			Catch ex As Exception
			End Try
			
		Catch ex As Exception
		End Try
		
		' Runs after the outer Try even when it caught an exception, so the checking label and
		' cursor are restored.
		License_lblChecking.Visible = False
		Cursor = Cursors.Default
		
		fillLicense = lReturn.isValid
		
	End Function
	
	''' <summary>
	''' Only top-level nodes are searched, and Tag is compared late-bound; a node whose Tag cannot
	''' be compared is skipped by its Try, and Nothing is returned when none match.
	''' </summary>
	Private Function getNodeWithTagText(TagText As String) As TreeNode
		Dim node As TreeNode
		
		For Each node In TreeView1.Nodes
			Try
				If node.Tag = TagText Then
					getNodeWithTagText = node
					Exit Function
				End If
			Catch ex As Exception
			End Try
		Next 
		getNodeWithTagText = Nothing
	End Function
	
	''' <summary>
	''' The selected local IP is copied into the registrar box and passed to
	''' clsGeneral.getFootPrint, so changing the IP changes the footprint on the licence page.
	''' </summary>
	Private Sub SIP_cboMyIP_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SIP_cboMyIP.SelectedIndexChanged
		SIP_txtMyRegistrar.Text = SIP_cboMyIP.Text
		License_txtFootprint.Text = clsGeneral.getFootPrint(SIP_cboMyIP.Text)
	End Sub
	
	''' <summary>
	''' Typed text triggers the same update as a selection, so the footprint follows every edit.
	''' </summary>
	Private Sub SIP_cboMyIP_TextChanged(sender As System.Object, e As System.EventArgs) Handles SIP_cboMyIP.TextChanged
		SIP_cboMyIP_SelectedIndexChanged(Nothing, Nothing)
	End Sub
	
	Private Sub Config_txtLDAPServerPort_TextChanged(sender As System.Object, e As System.EventArgs) Handles Config_txtLDAPServerPort.TextChanged
	End Sub
	
	''' <summary>
	''' The check box itself stays enabled so it can be turned back on, and every other control in
	''' the group follows its late-bound checked value. SIP_txtMyRegistrar is set disabled in every
	''' case, and its text comes from SIP_cboMyIP.
	''' </summary>
	Private Sub SIP_chkSIPServer_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles SIP_chkSIPServer.CheckedChanged
		Dim objControl As Control
		Try
			For Each objControl In SIP_grpServer.Controls
				If objControl Is sender Then
					objControl.Enabled = True
				Else
					objControl.Enabled = sender.checked
				End If
				If objControl Is Me.SIP_txtMyRegistrar Then
					objControl.Enabled = False
				End If
			Next 
			
		Catch ex As Exception
		End Try
		
	End Sub
	
	''' <summary>
	''' Same rule for the LDAP group: the check box stays enabled and every other control in the
	''' group follows it.
	''' </summary>
	Private Sub Config_chkLDAPServer_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Config_chkLDAPServer.CheckedChanged
		Dim obj As Control
		Try
			For Each obj In Config_grpLDAP.Controls
				If obj Is sender Then
					obj.Enabled = True
				Else
					obj.Enabled = sender.checked
				End If
			Next obj
		Catch ex As Exception
		End Try
	End Sub
End Class
