' Implements the interactive part of the properties form: device and IP address list editing,
' license checking and registration, panel and group resizing, phonebook loading and service
' commands, language switching, About links and export settings. Device and IP lists share one
' pattern: keyboard shortcuts, paste and drag-drop all split text into lines and hand each line to
' an add routine with True, while removal always goes through the remove button handler. License
' controls funnel into fillLicense after every change. Several handlers open a modal child form
' after disposing any earlier instance held in a shared field, then dispose it again.
Imports PowerDirectoryConfiguration.modResourceLoad
Imports PowerDirectoryConfiguration.clsGeneral
Imports PowerDirectoryConfiguration.Loader
Imports PowerDirectoryConfiguration.InternModule
Imports PowerDirectoryConfiguration.modApplication
Imports PowerDirectoryConfiguration.modDatabase
Imports PowerDirectoryConfiguration.clsLicense
Imports PowerDirectoryConfiguration.modService
Imports PowerDirectoryConfiguration.modPrograms
Imports PowerDirectoryConfiguration.modColorHandling
Imports PowerDirectoryConfiguration.AllPhoneBooks
Imports System.ComponentModel

Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Accepts dropped text as a block of lines; each non-blank, trimmed line becomes one
    ''' add_lstDevice call.
    ''' </summary>
    Private Sub lstDevice_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstDevice.DragDrop
        Dim arrValues() As String
        Dim strTemp As String = ""
        Dim i As Integer

        Try
            strTemp = e.Data.GetData(DataFormats.Text)
            ' Dropping LF and then splitting on CR turns CRLF and CR line ends into one entry per
            ' line; for example "A" CRLF "B" CRLF gives "A", "B" and a trailing empty piece that
            ' the length check skips.
            strTemp = strTemp.Replace(vbLf, "")
            arrValues = Split(strTemp, vbCr)
            For i = 0 To arrValues.GetUpperBound(0)
                ' The inner Try lets one failing entry be skipped while the rest of the dropped
                ' lines are still added.
                Try
                    If arrValues(i).Trim.Length > 0 Then
                        add_lstDevice(arrValues(i).Trim, True)
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub
    Private Sub txtDevicefrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDevicefrom.TextChanged
        Try
            ' The add button stays disabled while the source text box is empty.
            If txtDevicefrom.Text.Length > 0 Then cmdDeviceAdd.Enabled = True Else cmdDeviceAdd.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdDeviceRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeviceRemove.Click
        Dim i As Integer
        Try
            ' Walking from the last index down keeps the lower indices valid while selected items
            ' are removed; with three items and items 0 and 2 selected, index 2 goes first, and
            ' then index 0 is still the same item.
            i = lstDevice.Items.Count
            Do While i >= 1
                Try
                    If lstDevice.GetSelected(i - 1) = True Then
                        lstDevice.Items.RemoveAt(i - 1)
                    End If
                Catch
                End Try
                i = i - 1
            Loop
            lstDevice.Focus()
        Catch
        End Try
        ' Runs outside the Try, so it is reached even if the removal loop fails.
        add_lstDeviceCheck()
    End Sub

    Private Sub lstDevice_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstDevice.DragEnter
        ' Only text drags get the Copy effect, which is what lets the DragDrop handler receive
        ' them.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub lstDevice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstDevice.KeyDown
        Dim i As Integer
        Dim strTemp As String

        Dim arrValues() As String
        Dim col As ArrayList
        Dim s2, spaste As String

        Try

            ' Delete is checked before the Control test, so Delete and Ctrl+Delete both remove the
            ' selection through the remove button's handler.
            Select Case e.KeyCode
                Case Keys.Delete
                    cmdDeviceRemove.PerformClick()

            End Select
            If e.Control = True Then

                Select Case e.KeyCode

                    Case Keys.A 'Mark all 
                        For i = 0 To lstDevice.Items.Count - 1
                            lstDevice.SetSelected(i, True)
                        Next i

                    Case Keys.V

                        'Read Selected  
                        strTemp = ""
                        ' If the clipboard holds no text, GetData returns Nothing, Replace then
                        ' throws, and the outer Catch ends the handler without adding anything.
                        strTemp = Clipboard.GetData(DataFormats.Text)
                        ' Same line splitting as the drop handler: CRLF or CR separated text
                        ' becomes one trimmed entry per non-blank line.
                        strTemp = strTemp.Replace(vbLf, "")
                        arrValues = Split(strTemp, vbCr)
                        For i = 0 To arrValues.GetUpperBound(0)
                            Try
                                If arrValues(i).Trim.Length > 0 Then
                                    add_lstDevice(arrValues(i).Trim, True)
                                End If
                            Catch
                            End Try
                        Next

                    Case Keys.C 'Copy selected 
                        col = New ArrayList()
                        s2 = ""
                        For Each spaste In lstDevice.SelectedItems
                            col.Add(spaste)
                        Next
                        ' Selected entries are written back one per line with CRLF, so a copy
                        ' followed by a paste into either list reproduces the same entries.
                        s2 = Join(col.ToArray(), vbCrLf)
                        Clipboard.SetData(DataFormats.Text, s2)

                End Select
            End If


        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors lstDevice_KeyDown for the IP address list, routing Delete to cmdIPAddressRemove and
    ''' pasted lines to add_lstIPAddresses.
    ''' </summary>
    Private Sub lstIPAddresses_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstIPAddresses.KeyDown
        Dim i As Integer
        Dim strTemp As String

        Dim arrValues() As String
        Dim col As ArrayList
        Dim s2, spaste As String

        Try

            Select Case e.KeyCode
                Case Keys.Delete
                    cmdIPAddressRemove.PerformClick()

            End Select
            If e.Control = True Then

                Select Case e.KeyCode

                    Case Keys.A 'Mark all 
                        For i = 0 To lstIPAddresses.Items.Count - 1
                            lstIPAddresses.SetSelected(i, True)
                        Next i

                    Case Keys.V

                        'Read Selected  
                        strTemp = ""
                        ' A clipboard without text leaves strTemp as Nothing, and the outer Catch
                        ' stops the paste.
                        strTemp = Clipboard.GetData(DataFormats.Text)
                        strTemp = strTemp.Replace(vbLf, "")
                        arrValues = Split(strTemp, vbCr)
                        For i = 0 To arrValues.GetUpperBound(0)
                            Try
                                If arrValues(i).Trim.Length > 0 Then
                                    add_lstIPAddresses(arrValues(i).Trim, True)
                                End If
                            Catch
                            End Try
                        Next

                    Case Keys.C 'Copy selected 
                        col = New ArrayList()
                        s2 = ""
                        For Each spaste In lstIPAddresses.SelectedItems
                            col.Add(spaste)
                        Next
                        ' Joins the selected addresses with CRLF so each lands on its own line in
                        ' the clipboard.
                        s2 = Join(col.ToArray(), vbCrLf)
                        Clipboard.SetData(DataFormats.Text, s2)

                End Select
            End If


        Catch
        End Try
    End Sub

    Private Sub License_cmdCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles License_cmdCheck.Click
        Dim blnTemp As Boolean
        ' Re-evaluates the license code with the second argument True; the result is not used
        ' here.
        blnTemp = fillLicense(License_txtCode.Text, True)
    End Sub

    Private Sub License_cmdRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles License_cmdRegister.Click
        Dim objLiResult As New clsLicenseOnlineResult
        Dim blnTemp As Boolean

        License_cmdRegister.Enabled = True
        Try
            ' If the online call throws, objLiResult keeps the empty instance created at its
            ' declaration.
            objLiResult = LicenseCheckOnline("REGISTER")

        Catch
        End Try

        Try
            ' A missing message (Nothing) throws here and is swallowed by the surrounding Catch,
            ' so nothing is shown or logged.
            If objLiResult.Message.Length > 0 Then
                License_lblMessage.Text = objLiResult.Message
                Try
                    ' The dashed lines frame the license message in the INTERN log so it stands
                    ' out.
                    modApplication.log_add("INTERN", "-------------------------------------------------")
                    modApplication.log_add("INTERN", "License: " & objLiResult.Message)
                    modApplication.log_add("INTERN", "-------------------------------------------------")
                Catch
                End Try
            End If
        Catch

        End Try

        ' Re-runs the license evaluation after the online attempt, whether or not it returned a
        ' message.
        blnTemp = fillLicense(License_txtCode.Text, True)

    End Sub

    Private Sub License_txtFootprint_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles License_txtFootprint.KeyDown
        Try
            ' Ctrl+Alt+L without Shift toggles the footprint box between read-only and editable;
            ' any other combination is ignored.
            If e.Control And e.Alt And Not e.Shift And e.KeyCode = Keys.L Then
                License_txtFootprint.ReadOnly = Not License_txtFootprint.ReadOnly
            End If
        Catch
        End Try

    End Sub

    Private Sub License_txtFootprint_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles License_txtFootprint.TextChanged
        Dim blnTemp As Boolean
        ' Every edit of the footprint re-evaluates the license code against it.
        blnTemp = fillLicense(License_txtCode.Text, True)
    End Sub

    Private Sub License_radConfirm2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles License_radConfirm2.CheckedChanged
        ' The online panel is usable only while the second confirmation option is selected.
        License_pnlOnline.Enabled = License_radConfirm2.Checked
    End Sub

    Private Sub License_radConfirm1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles License_radConfirm1.CheckedChanged
        ' Loading from file is possible only while the first confirmation option is selected.
        License_cmdLoadFile.Enabled = License_radConfirm1.Checked

    End Sub


    Private Sub License_cmdLoadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles License_cmdLoadFile.Click
        Dim blnTemp As Boolean
        ' Same evaluation as the check button, but with False as the second argument.
        blnTemp = fillLicense(License_txtCode.Text, False)
    End Sub


    ''' <summary>
    ''' Lays out the group boxes on the panel in two passes: widths and horizontal placement first,
    ''' then heights, so the height pass works with the final widths.
    ''' </summary>
    Private Sub pnl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnl.Resize
        Dim objControl As Control
        Dim strName As String


        Try
            For Each objControl In pnl.Controls
                Try
                    ' Only GroupBox controls are rearranged; other controls on the panel keep
                    ' their layout.
                    If objControl.GetType.ToString = "System.Windows.Forms.GroupBox" Then

                        ' WEB
                        If objControl.Name = "Config_grpWeb" Then
                            ' The web group starts 15 pixels right of the panel's middle; for a
                            ' panel 800 wide its Left becomes 415.
                            objControl.Left = pnl.Width / 2 + 15
                        End If

                        strName = objControl.Name
                        ' LDAP
                        If strName = "Config_grpLDAP" Then
                            ' The LDAP group fills the left half minus 15 pixels; at width 800 it
                            ' becomes 385, leaving a 30 pixel gap to the web group at 415.
                            objControl.Width = pnl.Width / 2 - 15

                            ' Default
                        ElseIf objControl.Anchor Or System.Windows.Forms.AnchorStyles.None Then
                            ' Other groups stretch to 15 pixels short of the panel's right edge;
                            ' with Left 20 and panel width 800 the width becomes 765.
                            objControl.Width = pnl.Width - objControl.Left - 15
                        End If
                    End If
                Catch
                End Try
            Next
        Catch
        End Try

        Try
            For Each objControl In pnl.Controls
                Try
                    If objControl.GetType.ToString = "System.Windows.Forms.GroupBox" Then
                        If objControl.Anchor Or System.Windows.Forms.AnchorStyles.None Then
                            ' Only groups that overflow the panel bottom are shortened; with Top
                            ' 100, Height 600 and panel height 500 the height becomes 385, leaving
                            ' 15 pixels below.
                            If objControl.Top + objControl.Height > pnl.Height Then
                                objControl.Height = pnl.Height - objControl.Top - 15
                            End If
                        End If
                    End If
                Catch
                End Try
            Next
        Catch
        End Try

    End Sub

    Private Sub Numberingplan_grpNumbers_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Numberingplan_grpNumbers.Resize
        Try
            ' Shrinks the country box only when it reaches within 5 pixels of the group's right
            ' edge; with Left 10, Width 300 and group width 250 the test is 310 > 245 and the
            ' width becomes 225.
            If Numberingplan_cboCountry.Left + Numberingplan_cboCountry.Width > Numberingplan_grpNumbers.Width - 5 Then
                Numberingplan_cboCountry.Width = Numberingplan_grpNumbers.Width - Numberingplan_cboCountry.Left - 15
            End If
        Catch
        End Try

    End Sub

    Private Sub Phoenbook_cmdMSExchangeFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phoenbook_cmdMSExchangeFolder.Click
        Try

            Try
                ' Closes and disposes any form left in the shared field before a new one is
                ' created.
                If MSExchangeFolderWindow Is Nothing = False Then
                    MSExchangeFolderWindow.Close()
                    MSExchangeFolderWindow.Dispose()
                End If
            Catch
            End Try

            'Check Criterias
            If Phonebook_txtMSExchangeServer.Text.Trim.Length = 0 Then
                Exit Sub
            End If
            If Phonebook_txtMSExchangeUser.Text.Trim.Length = 0 Then
                Exit Sub
            End If

            ' The wait cursor stays on while the modal folder form is open and is reset at the
            ' end, after the Try.
            Me.Cursor = Cursors.WaitCursor
            MSExchangeFolderWindow = New MSExchangeFolderForm
            MSExchangeFolderWindow.ShowDialog()

            Try
                If MSExchangeFolderWindow Is Nothing = False Then
                    MSExchangeFolderWindow.Close()
                    MSExchangeFolderWindow.Dispose()
                End If
            Catch
            End Try

        Catch
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Phonebook_cmdReadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phonebook_cmdReadData.Click
        ' Sends the current phonebook to the asynchronous loader or reads it directly, depending
        ' on its data source.
        Dim intPhonebookType As enumDataSource

        Me.Cursor = Cursors.WaitCursor

        Try
            ' Copy Asychron Data
            Phonebook_SaveOpenPhonebookData(PhonebookCurrent)

            PhonebookCurrent.DataGrid.Rows.Clear()

            Select Case PhonebookCurrent.DataSource
                ' These source types go through the background loader; every other type is read
                ' and shown synchronously below.
                Case enumDataSource.dataSourcePOM, enumDataSource.dataSourceVirtual, enumDataSource.dataSourceLDAP, enumDataSource.dataSourceODBC,
                    enumDataSource.dataSourceActiveSQLDatabase, enumDataSource.dataSourceActiveSQLTable, enumDataSource.dataSourceActiveSQLRemote,
                    enumDataSource.dataSourceMSExchange, enumDataSource.dataSourceRest
                    gStartUp = False

                    ' Clearing the collection first makes the current phonebook the only one
                    ' queued for loading.
                    colPhonebooksToBeInitialize.Clear()
                    colPhonebooksToBeInitialize.Add(PhonebookCurrent)
                    ' The finished flag is reset before Start_LoadAsychPhonebooks runs.
                    PhonebookCurrent.OutlookAsychLoadFinshed = False

                    Start_LoadAsychPhonebooks()

                Case Else

                    ' An empty first argument is passed to ReadBook; FillDataGrid then puts the
                    ' rows just read into the grid.
                    Books.ReadBook("", PhonebookCurrent)

                    'Fülle das Datagrid mit den Werten
                    Books.FillDataGrid(PhonebookCurrent)

            End Select
        Catch
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Phonebook_chkRefresh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phonebook_chkRefresh.CheckedChanged
        ' The refresh label and interval box follow the refresh check box.
        Phonebook_lblRefresh.Enabled = Phonebook_chkRefresh.Checked
        Phonebook_cboRefresh.Enabled = Phonebook_chkRefresh.Checked
    End Sub

    Private Sub Phonebook_cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phonebook_cmdRefresh.Click
        Dim start As System.Diagnostics.Stopwatch

        ' A reload request is sent only while the service stop button is enabled; otherwise a
        ' resource message is shown.
        If Service_cmdStop.Enabled = True Then


            ' requestFlush queue
            If TraceWindow.boolUDPDatareceived = False Then
                TraceWindow.cmdConnect_Click(Nothing, Nothing)
                start = System.Diagnostics.Stopwatch.StartNew()
                While TraceWindow.boolUDPDatareceived = False AndAlso start.Elapsed.TotalSeconds < 3.0
                    ' DoEvents keeps the form responsive and lets incoming messages be processed
                    ' during the wait.
                    Application.DoEvents()
                End While
            End If

            If TraceWindow.boolUDPDatareceived Then
                ' The OK button's handler runs before the reload command is sent.
                OK_Button_Click(Nothing, Nothing)

                Try
                    Dim strCommand As String
                    strCommand = "RELOADBOOKS"
                    ' Sends the text command RELOADBOOKS over UDP to the address and port held by
                    ' the trace window.
                    TraceWindow.UDPClientTrace.UDP_Send(TraceWindow.strIPAddress, TraceWindow.intIPPort, strCommand)
                Catch
                End Try

            Else
                MsgBox(arrRes(SettingsBS.resvar, 1791))

            End If

        Else
            MsgBox(arrRes(SettingsBS.resvar, 1792))

        End If

    End Sub

    Private Sub phonebook_cmdCacheDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles phonebook_cmdCacheDelete.Click
        Try
            ' The cache is deleted only while the service stop button is disabled, and only after
            ' the user answers Yes.
            If Service_cmdStop.Enabled Then
                MsgBox(arrRes(SettingsBS.resvar, 1793))
            Else
                If MsgBox(arrRes(SettingsBS.resvar, 1794) & vbCrLf & vbCrLf & arrRes(SettingsBS.resvar, 1795), MsgBoxStyle.YesNo + MsgBoxStyle.Question, ApplicationName) = MsgBoxResult.Yes Then
                    Try
                        ' File.Delete raises no error for a missing file; other failures are
                        ' logged under FILE instead of being shown.
                        System.IO.File.Delete(appPathData & "CacheOK.sys")
                        System.IO.File.Delete(appPathData & "CacheNOK.sys")

                    Catch tmperror As Exception
                        modApplication.log_add("FILE", "Cache could not be deleted: " & tmperror.Message)
                    End Try
                End If
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Enables or disables every control in the best-match group together with the check box; the
    ''' sender itself stays enabled so it can be checked again.
    ''' </summary>
    Private Sub Phonebook_chkBestMatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phonebook_chkBestMatch.CheckedChanged
        Dim objControl As Control

        Try
            For Each objControl In Phonebook_grpBestMatch.Controls
                If objControl Is sender Then
                    objControl.Enabled = True
                Else
                    ' sender is Object, so reading checked is late-bound; any failure is swallowed
                    ' by the Catch.
                    objControl.Enabled = CType(sender.checked, Boolean)
                End If
            Next
        Catch
        End Try
    End Sub


    Private Sub Phonebook_radMSExchangeMethod0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phonebook_radMSExchangeMethod0.CheckedChanged
        ' The folder name box is editable only while method 0 is selected; the method 1 handler
        ' applies the same rule from the other button.
        Phonebook_txtMSExchangeFoldername.ReadOnly = CType(Not Phonebook_radMSExchangeMethod0.Checked, Boolean)
    End Sub

    Private Sub Phonebook_radMSExchangeMethod1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Phonebook_radMSExchangeMethod1.CheckedChanged
        Phonebook_txtMSExchangeFoldername.ReadOnly = CType(Phonebook_radMSExchangeMethod1.Checked, Boolean)
    End Sub

    Private Sub Language_Rad0_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Language_Rad0.CheckedChanged
        Try
            ' SettingsBS.resvar picks the language index, 0 or 1, used in arrRes lookups;
            ' resources and the properties window are then reloaded for it.
            LanguageHasChanged = True

            If Language_Rad0.Checked Then SettingsBS.resvar = 0
            If Language_Rad1.Checked Then SettingsBS.resvar = 1
            read_resource()
            load_PropertiesWindow()
        Catch
        End Try
    End Sub

    Private Sub Language_Rad1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Language_Rad1.CheckedChanged
        ' Both language radio buttons share the same handler logic.
        Language_Rad0_CheckedChanged_1(sender, e)
    End Sub

    Private Sub About_llblMail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles About_llblMail.LinkClicked
        Try
            About_llblMail.LinkVisited = True
            ' Process.Start on a mailto link hands it to the system's default mail handler; errors
            ' are ignored.
            System.Diagnostics.Process.Start("mailto:office@vendor.example")
        Catch
        End Try
    End Sub

    Private Sub About_llblUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles About_llblUpdate.LinkClicked
        Try
            About_llblUpdate.LinkVisited = True
            ' Opens the link in the default browser; errors are ignored.
            System.Diagnostics.Process.Start("http://www.vendor.example/PagePD.aspx")
        Catch
        End Try
    End Sub

    Private Sub About_pnlMail_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles About_pnlMail.Paint
        Try
            Dim myPen As New Pen(Color.Black, 1.0F)
            Dim rec As New Rectangle()
            rec = About_pnlMail.ClientRectangle
            ' DrawRectangle covers Width+1 by Height+1 pixels, so shrinking by one keeps the right
            ' and bottom lines inside the panel.
            rec.Width = rec.Width - 1
            rec.Height = rec.Height - 1
            ' A pattern of one unit drawn and one unit blank gives a dotted border.
            myPen.DashPattern = New Single() {1.0F, 1.0F}
            e.Graphics.DrawRectangle(myPen, rec)
            myPen.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same enable pattern as the best-match group, applied to the export group and driven by the
    ''' file server check box.
    ''' </summary>
    Private Sub Config_chkFileServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Config_chkFileServer.CheckedChanged
        Dim objControl As Control

        Try
            For Each objControl In Config_grpExport.Controls
                If objControl Is sender Then
                    objControl.Enabled = True
                Else
                    objControl.Enabled = CType(sender.checked, Boolean)
                End If
            Next
        Catch
        End Try
    End Sub

    Private Sub Config_cmdExportBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Config_cmdExportBrowse.Click
        Dim tmpFileDialog As New OpenFileDialog
        Dim strDefault As String = "*.*"
        Dim strExportType As String

        Try
            ' The export type is compared in upper case, so "csv" and "CSV" select the same
            ' filter; other types leave the filter unset.
            strExportType = Config_cboExportType.Text.ToUpper

            If strExportType = "CSV" Then
                tmpFileDialog.Filter = "Comma Separated Files (*.csv)|*.csv|All Files (*.*)|*.*"
            ElseIf strExportType = "XML" Then
                tmpFileDialog.Filter = "XML Format (*.xml)|*.xml|All Files (*.*)|*.*"
            ElseIf strExportType = "XLS" Then
                tmpFileDialog.Filter = "MS Excel 2003(*.xls)|*.xls|All Files (*.*)|*.*"
            ElseIf strExportType = "XLSX" Then
                tmpFileDialog.Filter = "MS Excel (*.xlsx)|*.xlsx|All Files (*.*)|*.*"
            End If

            If Config_txtExportFile.Text.Length = 0 Then
                strDefault = ""
            Else
                strDefault = Config_txtExportFile.Text
            End If
            tmpFileDialog.FileName = strDefault
            ' The dialog opens in appPathData, preset to the current export file, or to no file if
            ' the box is empty.
            tmpFileDialog.InitialDirectory = appPathData

            tmpFileDialog.ShowDialog(Me)

            ' An unchanged file name, as after a cancelled dialog, leaves the text box alone.
            If tmpFileDialog.FileName = strDefault Then
                Exit Sub
            Else
                ' The chosen path passes through ShortenFileName with appPathData before it is
                ' stored.
                Config_txtExportFile.Text = ShortenFileName(tmpFileDialog.FileName, appPathData)
            End If
        Catch
        End Try
    End Sub

    Private Sub Config_cmdExportAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Config_cmdExportAdvanced.Click
        Try
            ' Disposes any earlier export parameter form; when the field is Nothing the resulting
            ' error is caught and ignored.
            ExportParamWindow.Dispose()
        Catch
        End Try

        Try
            ExportParamWindow = New ExportParamForm
            ' Shown modally, so disposal below runs only after the user closes it.
            ExportParamWindow.ShowDialog()
        Catch

        End Try
        Try
            ExportParamWindow.Dispose()
        Catch
        End Try
    End Sub

End Class
