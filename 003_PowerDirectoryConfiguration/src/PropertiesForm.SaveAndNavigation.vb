' Copies the settings dialog's controls into the shared SettingsBS object, applies the proxy,
' reloads resources when resvar changed, then writes the ini file. Each settings section has its
' own Try, so a bad value skips only the rest of that section and the later sections are still
' saved. Selecting a tree node hides every pane in the right split panel and docks the chosen
' panel there, moving the shared header and spacer controls into it. SelectNodeWithTag lets other
' code drive that navigation by tag. FormClosing offers to save, then either ends the application
' or cancels the close.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Management
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Exchange.WebServices.Autodiscover

Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

#Region "Form Control"
    ''' <summary>
    ''' Saves all tabs in a fixed order: phonebook data first, then license, SIP, configuration,
    ''' numbering plan and security, then the proxy and resources that depend on the stored values,
    ''' and finally the ini file.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        'Status updaten
        DialogResult = Windows.Forms.DialogResult.OK

        'True = OK
        Dim blnStatus As Boolean = False

        'Einstellungen
        Dim ini As New clsStructINISettings

        ' Restored only at the end of the handler.
        Cursor = Windows.Forms.Cursors.WaitCursor

        Try

            '-------------------------------------------------------------------------------------------------------
            ' All Phonebooks
            '-------------------------------------------------------------------------------------------------------
            'Save Changes in combobox to array list
            Phonebook_SaveOpenPhonebookData(PhonebookCurrent)

            'Save Changes in listview to array list
            Phonebook_SaveListViewToCollection()


            '-------------------------------------------------------------------------------------------------------
            ' Phonebook
            '-------------------------------------------------------------------------------------------------------
            Try
                ' Assigns the Phonebook section; any exception in this block jumps to its Catch
                ' and skips the rest of the phonebook, map and dial fields.
                SettingsBS.IntWebLookup = Phonebook_chkIntWeb.Checked
                SettingsBS.IntWebLookupBook = Phonebook_cboIntWebBook.Text
                ' Val never throws: "30 s" gives 30 and non-numeric text gives 0.
                SettingsBS.IntWebTimeOut = Val(Phonebook_cboTimeout.Text)
                SettingsBS.AutoRefresh = Phonebook_chkRefresh.Checked
                ' Stores the combo's index, not its displayed text.
                SettingsBS.AutoRefreshPeriod = Phonebook_cboRefresh.SelectedIndex

                'Startadressen speichern
                Dim arrList As New ArrayList
                For Each sItem As String In lstAddress.Items
                    arrList.Add(sItem)
                Next
                ' Addresses are joined with "||", e.g. items "A" and "B" give "A||B"; an empty
                ' list gives an empty string.
                SettingsBS.MapRouteStartAddress = Join(arrList.ToArray, "||")

                ' Reset Search Methods
                SettingsBS.MapRouteSearchMethod = ""

                ' Google - Car
                If FeatureMaps_chkCalc0.Checked = True Then SettingsBS.MapRouteSearchMethod += "1" Else SettingsBS.MapRouteSearchMethod += "0"

                ' Google - Public Transportation
                If FeatureMaps_chkCalc1.Checked = True Then SettingsBS.MapRouteSearchMethod += "1" Else SettingsBS.MapRouteSearchMethod += "0"

                ' Google - Walking
                If FeatureMaps_chkCalc2.Checked = True Then SettingsBS.MapRouteSearchMethod += "1" Else SettingsBS.MapRouteSearchMethod += "0"

                'Einheit?
                If FeatureMaps_radMI.Checked = True Then SettingsBS.UnitSystem = "MI"
                ' The three statements above rebuild MapRouteSearchMethod as one flag per mode in
                ' the order car, public transport, walking, e.g. car and walking checked give
                ' "101". If neither unit radio is checked, UnitSystem keeps its previous value.
                If FeatureMaps_radKM.Checked = True Then SettingsBS.UnitSystem = "KM"

                'Start oder Ziel?
                If FeatureMaps_radStart.Checked = True Then SettingsBS.StartTarget = "START"
                ' As with the unit, StartTarget is unchanged when neither radio is checked.
                If FeatureMaps_radTarget.Checked = True Then SettingsBS.StartTarget = "TARGET"

                'Wählhilfe
                If Feature_cboDialMethod.SelectedIndex = 0 Then SettingsBS.DialMethod = modApplication.enumDialMethod.NONE _
                Else SettingsBS.DialMethod = Feature_cboDialMethod.SelectedIndex - 1
                ' The preceding If maps combo index 0 to NONE and each other index n to enum value
                ' n - 1, e.g. index 3 stores 2, so the entries after the first follow the enum
                ' order.
                SettingsBS.DialParams = Feature_txtDialParams.Text
                SettingsBS.PBXServer = Feature_txtDialServer.Text

                ' Own Try, so a failure in the best-match fields is swallowed without reaching the
                ' outer log.
                Try
                    SettingsBS.LookupSubstringvar = CBool(Phonebook_chkBestMatch.Checked)
                    ' SelectedIndex is -1 with nothing selected, giving 0 digits; index 0 gives 1
                    ' digit.
                    SettingsBS.LookupSubstringDigits = CInt(Phonebook_cboBestMatch.SelectedIndex + 1)
                    If SettingsBS.LookupSubstringDigits < 0 Then SettingsBS.LookupSubstringDigits = 0
                    ' Stores the index of the match method, not its text.
                    SettingsBS.NameSearchMethod = Phonebook_cboMatchMethod.SelectedIndex
                Catch
                End Try

            Catch
            End Try

            '-------------------------------------------------------------------------------------------------------
            ' Phonebook - User
            '-------------------------------------------------------------------------------------------------------
            Try
                ' Each user row becomes "text,subitem" and rows are joined with "||", e.g. rows
                ' (A, 10) and (B, 11) give "A,10||B,11". A row without a second column throws, and
                ' UserDevice keeps its old value.
                Dim arrList As New ArrayList
                For Each item As ListViewItem In Feature_lstUser.Items
                    arrList.Add(item.Text.Trim & "," & item.SubItems(1).Text.Trim)
                Next
                SettingsBS.UserDevice = Join(arrList.ToArray, "||")
            Catch
            End Try

            '-------------------------------------------------------------------------------------------------------
            ' Proxy
            '-------------------------------------------------------------------------------------------------------
            Try
                ' Only stored here; the proxy is applied later in this handler, after the security
                ' section.
                SettingsBS.strProxyURL = phonebook_txtProxy.Text.Trim
            Catch ex As Exception
            End Try

        Catch ex As Exception
            ' Catches failures from the two Phonebook_Save calls, which skip all of the phonebook,
            ' user and proxy assignments above.
            log_add("INTERN", "Error when saving Phonebooks: " & ex.Message)
        End Try

        '-------------------------------------------------------------------------------------------------------
        ' License
        '-------------------------------------------------------------------------------------------------------
        SettingsBS.strLicenseCode = License_txtCode.Text.Trim
        ' The license block has no Try of its own: an exception here leaves the handler and
        ' nothing after it is saved.
        If License_radConfirm2.Checked = True Then SettingsBS.LicenseType = 0 Else SettingsBS.LicenseType = 1

        '-------------------------------------------------------------------------------------------------------
        ' SIP
        '-------------------------------------------------------------------------------------------------------
        Try
            ' CInt throws on empty or non-numeric port text, which skips the remaining SIP fields
            ' and keeps their earlier values.
            SettingsBS.boolSIPServer = SIP_chkSIPServer.Checked
            SettingsBS.SIPRegistrar = SIP_txtRegistrar.Text
            SettingsBS.SIPPortRegistrar = CInt(SIP_txtRegistrarPort.Text)
            SettingsBS.SIPMyRegistrar = SIP_cboMyIP.Text
            SettingsBS.SIPMyPortRegistrar = CInt(SIP_txtMyRegistrarPort.Text)
            SettingsBS.SIPPassword = SIP_txtPassword.Text
        Catch ex As Exception
            log_add("INTERN", "Error when saving SIP: " & ex.Message)
        End Try

        '-------------------------------------------------------------------------------------------------------
        ' Configuration
        '-------------------------------------------------------------------------------------------------------
        Try
            SettingsBS.WebServer = Config_chkHTTPServer.Checked
            ' CInt throws on empty or non-numeric port text. The Catch then skips the rest of
            ' this section, which keeps its earlier values, and the later sections are saved.
            SettingsBS.WebServerPort = CInt(Config_txtPort.Text)

            'LDAP
            SettingsBS.boolLDAPServer = Config_chkLDAPServer.Checked
            SettingsBS.dwLDAPServerPort = CInt(Config_txtLDAPServerPort.Text)
            SettingsBS.LDAPSeparateRecords = Config_chkLDAPSeparateRecord.Checked

            'File Server
            SettingsBS.boolExportFileServer = Config_chkFileServer.Checked
            SettingsBS.ExportFileName = Config_txtExportFile.Text
            SettingsBS.ExportFileType = Config_cboExportType.Text
        Catch ex As Exception
            log_add("INTERN", "Error when saving Configuration: " & ex.Message)
        End Try

        '-------------------------------------------------------------------------------------------------------
        ' Numbering Plan
        '-------------------------------------------------------------------------------------------------------
        Try
            ' Assigns the Numbering Plan section; an exception anywhere in it skips the rest,
            ' including the department list.
            SettingsBS.strLineAccess = Numberingplan_txtAccess.Text.Trim
            SettingsBS.strAreaCode = Numberingplan_txtArea.Text.Trim
            SettingsBS.strAreaCodeAlternative = Numberingplan_txtArea2.Text.Trim
            SettingsBS.strOwnPublic = Numberingplan_txtSubscriber.Text.Trim
            SettingsBS.strPredigitsNational = Numberingplan_txtNational.Text.Trim
            SettingsBS.strPredigitsInternational = Numberingplan_txtInternational.Text.Trim
            ' Val gives 0 for empty or non-numeric text instead of throwing.
            SettingsBS.intMaxDigitInternalNumber = Val(Numberingplan_txtMaxDigits.Text.Trim)
            SettingsBS.strSMSMobile = Numberingplan_txtMobile.Text.Trim

            ' The whole combo text is kept as the name; the code below takes only its last
            ' space-separated token.
            SettingsBS.strCountryCodeName = Numberingplan_cboCountry.Text

            'Save Country Code
            Try
                'Entferne
                Dim arrKo() As String = Numberingplan_cboCountry.Text.Trim.Split(CChar(" "))
                ' For "Xland +49" the last token is "+49" and the Replace below stores "49"; text
                ' without spaces is used whole.
                SettingsBS.strCountryCode = arrKo(arrKo.Length - 1).Trim
                SettingsBS.strCountryCode = SettingsBS.strCountryCode.Replace("+", "")
            Catch
            End Try

            'Vollnummerziel
            Select Case Numberingplan_cboComplete.Text
                ' Only the exact text of the first item gives False; any other text, including
                ' empty or typed text, gives True. An empty item list throws here.
                Case Numberingplan_cboComplete.Items.Item(0)
                    SettingsBS.boolMakeFullNumber = CBool(False)
                Case Else
                    SettingsBS.boolMakeFullNumber = CBool(True)
            End Select

            'Amtsholung abschneiden
            Select Case Numberingplan_cboAccessDelivered.Text
                ' Same rule as above: only the first item's exact text turns cutting the access
                ' code off.
                Case Numberingplan_cboAccessDelivered.Items.Item(0)
                    SettingsBS.boolCutAccessCode = CBool(False)
                Case Else
                    SettingsBS.boolCutAccessCode = CBool(True)
            End Select

            '------------------------------------
            'Notrufliste
            '------------------------------------
            EmergencyList_Read()

            '------------------------------------
            'Secured Calls
            '------------------------------------
            SettingsBS.boolCOLP = CInt(Numberingplan_chkCOLP.Checked)
            ' CInt turns a checked box into -1 and an unchecked one into 0.
            SettingsBS.boolCOLPCutAccessCodeDelivered = CInt(Numberingplan_chkCutAccessRingback.Checked)
            SettingsBS.boolCOLPCutAccessCode = CInt(Numberingplan_chkCutAccessEstablished.Checked)

            '------------------------------------
            'Abteilungen
            '------------------------------------
            Departments.arrDepartments.Clear()
            ' The shared department list is cleared and refilled in list box order, so every list
            ' box item is expected to be a clsDepartment.
            For Each objDep As clsDepartment In NumberingPlan_lstDep.Items
                Departments.arrDepartments.Add(objDep)
            Next

        Catch ex As Exception
            log_add("INTERN", "Error when saving Numbering plan: " & ex.Message)
        End Try

        '-------------------------------------------------------------------------------------------------------
        ' SECURITY
        '-------------------------------------------------------------------------------------------------------
        'GET - POST
        Try

            ' If neither radio is checked, strSubmitMethod keeps its previous value.
            If radSubmitGET.Checked = True Then SettingsBS.strSubmitMethod = "GET"
            If radSubmitPOST.Checked = True Then SettingsBS.strSubmitMethod = "POST"

            ' Get The items of ListBox.
            Dim arrIPAddresses(lstIPAddresses.Items.Count - 1) As String
            ' For an empty list the array has length zero and Join gives an empty string; entries
            ' "a" and "b" give "a,b".
            For intI As Integer = 0 To lstIPAddresses.Items.Count - 1
                arrIPAddresses(intI) = lstIPAddresses.Items.Item(intI)
            Next

            SettingsBS.strIPAddressesAllowed = Join(arrIPAddresses, ",")
        Catch
        End Try


        '-------------------------------------------------------------------------------------------------------
        ' PROXY
        '-------------------------------------------------------------------------------------------------------
        Try
            ' Uses the stored URL, which is the old value if the phonebook block failed before its
            ' proxy assignment.
            SetDefaultWebProxy(SettingsBS.strProxyURL.Trim)
        Catch ex As Exception
            log_add("INTERN", "Error when setting Proxy: " & ex.Message)
        End Try


        '-------------------------------------------------------------------------------------------------------
        ' Resources
        '-------------------------------------------------------------------------------------------------------
        Try

            'Change of Resources?
            If SettingsBS_Saved.resvar <> SettingsBS.resvar Then

                'Read Resources
                read_resource()

                'Load MainProgramm
                load_MainWindow()
            End If

        Catch ex As Exception
            ' The reload above runs only when resvar differs from SettingsBS_Saved, so unchanged
            ' languages skip re-reading resources and rebuilding the main window.
            log_add("INTERN", "Error when loading resources: " & ex.Message)
        End Try

        ' Runs after every section even if some failed, so the file holds the new values of the
        ' sections that succeeded and the earlier values of the rest.
        write_ini(False)

        Cursor = Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Close raises FormClosing, so the save prompt still appears after Cancel.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        'Form wird gleich geschlossen, damit nicht geprüft wird, ob alle Pflichtfelder ausgefüllt sind
        Try
            DialogResult = Windows.Forms.DialogResult.Cancel
        Catch
        End Try
        Try
            Close()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' pnl is a form-level field: it keeps the last shown panel between selections.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Initial set the panel visible false.
        For Each ctl As Control In SplitContainer1.Panel2.Controls
            ' Every child of the right pane is hidden first, so only the panel chosen below ends
            ' up visible.
            Try
                ctl.Visible = False
            Catch : End Try
        Next

        Try
            ' The node Tag is compared against fixed upper-case strings; tags in other case fall
            ' through to Case Else.
            Select Case e.Node.Tag
                Case "SERVICE"
                    pnl = Panel_Service

                Case "LICENSE"
                    pnl = Panel_License

                Case "FEATURE"
                    pnl = Panel_Feature

                Case "SIP"
                    pnl = Panel_SIP

                Case "SECURITY"
                    pnl = Panel_Security

                Case "LANGUAGE"
                    pnl = Panel_Language

                Case "PHONEBOOK"
                    pnl = Panel_Phonebook

                Case "NUMBERINGPLAN"
                    pnl = Panel_NumberingPlan

                Case "PASSWORD"
                    pnl = Panel_Password

                Case "TRACE"
#Region "Trace"
                    ' The trace form is created once and reused on every visit.
                    pnl = Panel_Trace
                    pnl.Dock = DockStyle.Fill
                    pnl.Parent = SplitContainer1.Panel2

                    If TraceWindow Is Nothing Then
                        TraceWindow = New TraceForm
                    End If

                    ' A form must have TopLevel set to False before it can be given a parent
                    ' control, or setting Parent throws.
                    TraceWindow.TopLevel = False
                    TraceWindow.Dock = DockStyle.Fill
                    TraceWindow.Parent = pnl
                    pnl.Visible = True
                    TraceWindow.Visible = True
                    TraceWindow.Cursor = Cursors.Default
                    TraceWindow.Refresh()
#End Region

                Case "HELP"
                    pnl = Panel_Help
                    Dim HelpURL As String
                    ' [LANGUAGE] in the help URL is replaced by the current language string.
                    HelpURL = SettingsBS.URLHelp.Replace("[LANGUAGE]", getLanguageString)
                    Try
                        ' Navigates only on first use or after a language change; otherwise the
                        ' browser keeps its current page.
                        If (Help_Browser.ReadyState = Windows.Forms.WebBrowserReadyState.Uninitialized) Or LanguageHasChanged = True Then
                            Help_Browser.Navigate(HelpURL)
                        End If
                    Catch
                    End Try

                Case "ABOUT"
#Region "About"
                    pnl = Panel_About
                    pnl.Dock = DockStyle.Fill
                    pnl.Parent = SplitContainer1.Panel2

                    If SplashWindow Is Nothing Then
                        SplashWindow = New Splash
                    End If

                    SplashWindow.TopLevel = False
                    SplashWindow.Dock = DockStyle.None
                    SplashWindow.Parent = pnl
                    ' Centers the splash in the right pane, e.g. a 600-pixel-wide pane and a
                    ' 400-pixel splash give x = 100.
                    SplashWindow.Location = New Point((Panel_About.Parent.Width - SplashWindow.Width) / 2, (Panel_About.Parent.Height - SplashWindow.Height) / 2)
                    SplashWindow.Visible = True
                    SplashWindow.Cursor = Cursors.Default
                    SplashWindow.Refresh()
#End Region

                ' pnl keeps the previous panel here, so the code below shows that panel again
                ' under the new node's text; on the first selection pnl is Nothing and the inner
                ' Catch swallows the error.
                Case Else
                    HeaderProperties.Icon.Image = Nothing
            End Select

            Try
                ' The 10-pixel spacer is one control, so it is moved into whichever panel is
                ' shown.
                Panel_Distance.Dock = DockStyle.Top
                Panel_Distance.Height = 10
                Panel_Distance.Parent = pnl
            Catch
            End Try

            Try
                pnl.Dock = DockStyle.Fill
                pnl.Parent = SplitContainer1.Panel2
                HeaderProperties.TextLabel.Text = e.Node.Text
                ' The header icon is looked up in ImageList32 by the node's ImageKey.
                HeaderProperties.Icon.Image = ImageList32.Images.Item(e.Node.ImageKey)
                ' The header is also a single shared control, re-parented into the selected panel.
                HeaderProperties.Parent = pnl
                HeaderProperties.TextLabel.Visible = True
                HeaderProperties.Visible = True
                pnl.BorderStyle = BorderStyle.FixedSingle

                pnl.Visible = True
                pnl.BringToFront()
            Catch
            End Try

            HeaderProperties.Icon.Visible = True

            HeaderProperties.Icon.BackColor = Color.Transparent
            HeaderProperties.TextLabel.BackColor = Color.Transparent
            HeaderProperties.BackColor2 = Color.Transparent
            HeaderProperties.BackColor = Color.White

            HeaderProperties.BackColor2 = Dark2SteelBlue

            ' Forces the header to repaint with the colors set above.
            HeaderProperties.Invalidate()

        Catch : End Try

    End Sub

    ''' <summary>
    ''' Searches top-level nodes and their direct children only, comparing tags case-insensitively;
    ''' the first match is selected, which raises AfterSelect and shows its panel. With no match the
    ''' tree is left with no selection.
    ''' </summary>
    Public Sub SelectNodeWithTag(ByVal Tag As String)

        ' Clearing first makes selecting the already selected node raise AfterSelect again.
        TreeView1.SelectedNode = Nothing
        For Each TopNode As TreeNode In TreeView1.Nodes
            Try
                ' Late-bound call: a node without a Tag throws here, and the Catch moves on to the
                ' next top-level node.
                TopNode.Tag.toupper()
                If TopNode.Tag.toupper() = Tag.ToUpper Then
                    'Node directly selected
                    TreeView1.SelectedNode = TopNode
                    Exit Sub
                Else
                    If TopNode.Nodes.Count > 0 Then
                        'Search sub nodes
                        Try
                            For Each SubNode As TreeNode In TopNode.Nodes
                                ' A child without a Tag throws and ends the search of that node's
                                ' remaining children.
                                SubNode.Tag.toupper()
                                If SubNode.Tag.toupper() = Tag.ToUpper Then
                                    TreeView1.SelectedNode = SubNode
                                    Exit Sub
                                End If
                            Next
                        Catch
                        End Try
                    End If
                End If
            Catch
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Message 47 is read from the resource table for the current language.
    ''' </summary>
    Private Sub PropertiesForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            Select Case MsgBox(arrRes(SettingsBS.resvar, 47), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton1, ApplicationName)
                Case MsgBoxResult.Yes
                    ' The handler does not use sender or e, so Nothing is passed. End then
                    ' terminates the application right away, so nothing after it runs.
                    OK_Button_Click(Nothing, Nothing)
                    End
                Case MsgBoxResult.No
                    End
                Case Else
                    ' Cancel, or closing the box without a choice, keeps the form open.
                    e.Cancel = True
            End Select

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The leading empty entry stands for no web lookup book; only phonebooks with the File data
    ''' source are listed.
    ''' </summary>
    Public Sub FillWebPhonebookCombo()

        Try
            Dim i As Integer = 0
            Phonebook_cboIntWebBook.Items.Clear()
            Phonebook_cboIntWebBook.Items.Add("")
            For Each pbook As AllPhoneBooks.strucPhonebook In Books.colPhonebooks
                If pbook.DataSource = AllPhoneBooks.enumDataSource.File Then Phonebook_cboIntWebBook.Items.Add(pbook.Name)
            Next
            For intI As Integer = 0 To Phonebook_cboIntWebBook.Items.Count - 1
                ' The first item equal to the stored name is selected; with no match the index
                ' stays 0, the empty entry.
                If Phonebook_cboIntWebBook.Items.Item(intI) = SettingsBS.IntWebLookupBook Then
                    i = intI
                    Exit For
                End If
            Next
            Phonebook_cboIntWebBook.SelectedIndex = i
        Catch
        End Try

    End Sub

#End Region

End Class
