' Fills the Preferences dialog when it loads. It first cuts the navigation tree down to a fixed
' set of top-level pages, then sets the window size and keeps a backup copy of the settings. After
' that it copies each value of the shared SettingsBS object into the controls of each settings
' page. Most blocks sit in their own Try with an empty Catch, so a bad setting leaves that block
' partly filled and loading moves on to the next block. Delimited settings strings are split on
' "||" or "," and turned into list rows, and loading stays True until the very end.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Imports TAPI3Lib

Imports System.Text.RegularExpressions
Imports PowerDirectoryConfiguration.clsDirectoryAttribute
Imports System.Threading
Imports Google.GData.Extensions

Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters here: prune the tree, size the window, back up the settings, run
    ''' load_PropertiesWindow, fill each page, and select a tree node only after all of that.
    ''' </summary>
    Private Sub PropertiesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objNode As TreeNode 'Collapse Feature TreeView
        Dim objChildNode As TreeNode
        Dim i As Integer = 0
        Dim a As Integer
        Dim tagstring As Object

        Dim bytExpirationWarning As Integer
        Dim boolExpired As Boolean = False

        Dim tmpWidth As Integer
        Dim tmpHeight As Integer

        Dim myStyle As FontStyle

        Dim struPhonebook As AllPhoneBooks.strucPhonebook

        Dim objItem As ListViewItem

        Dim objDataSourceRow As DataGridViewRow = Nothing

        ' Set before any control is touched and cleared only on the last lines, so code that
        ' checks loading treats every assignment below as part of the load.
        loading = True

        ' Set Default WebProxy
        Call modApplication.SetDefaultWebProxy(SettingsBS.strProxyURL.Trim)

        'Disable nodes
        Dim boolDeleteNode As Boolean
        Dim ex As Exception
        Dim strParentNode As String
        Dim strNode() As String
        Dim strNode2() As String
        Dim strNode3() As String
        Dim strDisabledNode As String

        Dim strText() As String
        Dim strLine As String
        Dim strItem() As String
        Dim itm As ListViewItem
        Dim strDepartment As String
        Dim ObjDepartment As clsDepartment
        Dim strPB() As String
        Dim strColor() As String
        Dim objColor As Color

        Dim strLanguage As Object
        Dim strConfirm As Object



        Dim subobjChildNode As TreeNode
        Dim j As Integer

        Dim sizes As Object
        Dim strNumberingPlanText As String

        Dim w As Integer
        Dim h As Integer

        Dim objCombo As ComboBox

        ' Disables the disabled nodes of the resource file for example Security, Education etc
        Try

            ' The loop runs backwards because Remove() shifts the indexes of later nodes. A
            ' forward loop would skip the node that follows each removed one.
            For a = TreeView1.Nodes.Count - 1 To 0 Step -1

                objNode = TreeView1.Nodes(a)
                boolDeleteNode = False


                ' Only top-level nodes whose Tag matches one of these ten strings survive. Every
                ' other top-level node is removed, together with its children.
                Select Case objNode.Tag
                    Case "LANGUAGE"
                    Case "HELP"
                    Case "SECURITY"
                    Case "TRACE"
                    Case "ABOUT"
                    Case "PHONEBOOK"
                    Case "NUMBERINGPLAN"
                    Case "LICENSE"
                    Case "SERVICE"
                    Case "FEATURE"

                    Case Else

                        objNode.Remove()
                        boolDeleteNode = True

                End Select

                ' The children of a kept node are pruned the same way, also backwards. The only
                ' kept tag is "XXXXXX", so a kept page such as "PHONEBOOK" loses every child node
                ' not tagged exactly that.
                If boolDeleteNode <> True Then
                    'Delete nodes in CONFIGURATION node
                    For j = objNode.Nodes.Count - 1 To 0 Step -1


                        subobjChildNode = objNode.Nodes(j)


                        Select Case subobjChildNode.Tag


                            Case "XXXXXX"

                            Case Else
                                subobjChildNode.Remove()

                        End Select


                    Next j
                End If

            Next a

        Catch ex
        End Try

        SIP_chkTLG.Enabled = False

        Try
            Me.Text = "Preferences"
        Catch
        End Try

        Try

            ' Set Properties window position
            If h > 520 Then

                boolExpired = True
                tmpHeight = 900

            Else

                tmpHeight = 700

            End If

            ' The width is always 680. The height is 900 when h is over 520, which also sets
            ' boolExpired; otherwise it is 700.
            tmpWidth = 680

        Catch
        End Try

        Try


            Me.Size = New System.Drawing.Size(tmpWidth, tmpHeight)

            ' Backup original settings in case all is not saved
            SettingsBS_Saved = New clsStructINISettings
            ' If Clone returns another type, the CType throws. The Catch then swallows it, and the
            ' rest of this block (size aside) is skipped, including the configuration and SIP
            ' fields.
            SettingsBS_Saved = CType(SettingsBS.Clone, clsStructINISettings)

            HeaderProperties.Visible = True

            Dim ctl As Control
            ' Each page control except CustomPanel1 is hidden and docked to fill, so whichever
            ' page is shown later takes up the whole right panel.
            For Each ctl In SplitContainer1.Panel2.Controls
                If ctl.Name <> "CustomPanel1" Then
                    ctl.Visible = False
                    ctl.Dock = DockStyle.Fill
                End If
            Next


            ' Set Treeview font
            TreeView1.Font = MyFonts.FontNormal
            TreeView1.ExpandAll()

            ' Runs after the pages are hidden and before any setting is copied into them.
            load_PropertiesWindow()

            Me.ResumeLayout()

            Dim strPBX As String

            strPBX = SettingsBS.strPBX

            Select Case strPBX
                Case Is = "MDE"

                Case Else

            End Select



            ' Load configurations
            Config_chkHTTPServer.Checked = SettingsBS.WebServer
            Config_txtPort.Text = CStr(SettingsBS.WebServerPort)

            Config_chkLDAPServer.Checked = SettingsBS.boolLDAPServer
            Config_txtLDAPServerPort.Text = SettingsBS.dwLDAPServerPort
            Config_chkLDAPSeparateRecord.Checked = SettingsBS.LDAPSeparateRecords

            Config_chkFileServer.Checked = SettingsBS.boolExportFileServer
            Config_txtExportFile.Text = SettingsBS.ExportFileName
            i = 0
            Config_cboExportType.SelectedIndex = 0

            ' Looks through the export types without regard to case, with i tracking the position.
            ' For example, ExportFileType "csv" matching the third item "CSV" gives index 2. If
            ' nothing matches, the index stays 0 from the line above.
            For Each strLine In Config_cboExportType.Items

                If strLine.ToUpper = SettingsBS.ExportFileType.ToUpper Then

                    Config_cboExportType.SelectedIndex = i
                    Exit For

                End If

                i = i + 1

            Next

            ' Load SIP WebServer settings
            SIP_chkSIPServer.Checked = SettingsBS.boolSIPServer
            SIP_txtRegistrar.Text = SettingsBS.SIPRegistrar
            SIP_txtRegistrarPort.Text = SettingsBS.SIPPortRegistrar
            ' The adapter list is filled first. A stored SIPMyRegistrar replaces the text only
            ' when it is not empty, so an empty setting keeps whatever the fill left there.
            clsGeneral.NetworkAdapterFill(SIP_cboMyIP)
            If SettingsBS.SIPMyRegistrar.Length > 0 Then
                SIP_cboMyIP.Text = SettingsBS.SIPMyRegistrar
            End If

            SIP_txtMyRegistrarPort.Text = SettingsBS.SIPMyPortRegistrar
            SIP_txtPassword.Text = SettingsBS.SIPPassword
        Catch
        End Try

        ' Phonebook Settings page
        Phonebook_chkCommonBook.Text = arrRes(SettingsBS.resvar, 1573)
        ' Colons are removed from the resource text, so "Name:" becomes a plain column header
        ' "Name".
        Phonebook_lviewPhonebooks.Columns.Item(0).Text = arrRes(SettingsBS.resvar, 1266).Replace(":", "")

        Phonebook_chkIntWeb.Checked = SettingsBS.IntWebLookup

        Try

            Phonebook_chkRefresh.Checked = SettingsBS.AutoRefresh
            ' AutoRefreshPeriod is used as the combo index directly. A value outside the item
            ' range throws, and the Catch leaves the combo's selection unchanged.
            Phonebook_cboRefresh.SelectedIndex = SettingsBS.AutoRefreshPeriod

        Catch
        End Try

        'Fill Timeout combo
        Try

            ' FindStringExact returns -1 when no item has that exact text. Setting -1 clears the
            ' selection instead of throwing.
            Phonebook_cboTimeout.SelectedIndex = Phonebook_cboTimeout.FindStringExact(SettingsBS.IntWebTimeOut)

        Catch
        End Try

        'Fill web phonebook combo box
        Call FillWebPhonebookCombo()

        ' Best match lookup
        Try

            Phonebook_chkBestMatch.Checked = SettingsBS.LookupSubstringvar

            ' The digit count starts at 1 but the combo starts at 0, so 4 digits selects index 3.
            ' A stored 0 gives -1, which clears the selection.
            Phonebook_cboBestMatch.SelectedIndex = SettingsBS.LookupSubstringDigits - 1

        Catch
        End Try


        Try


            'Fill the name search match method
            Phonebook_cboMatchMethod.Items.Clear()
            ' The five method texts are added in resource order 2021 to 2025, so NameSearchMethod
            ' 0 maps to 2021 and 4 maps to 2025.
            Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2021))
            Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2022))
            Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2023))
            Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2024))
            Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2025))

            'Set the name search matchmethod
            Try
                Phonebook_cboMatchMethod.SelectedIndex = SettingsBS.NameSearchMethod

            Catch
                ' If NameSearchMethod is outside 0 to 4, the fourth entry is used instead.
                Phonebook_cboMatchMethod.SelectedIndex = 3
            End Try

        Catch
        End Try


        Try

            ' Load Feature map route start addresses
            strNode = SettingsBS.MapRouteStartAddress.Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)

            lstAddress.Items.Clear()
            For Each strLine In strNode
                lstAddress.Items.Add(strLine)
            Next
            phonebook_txtProxy.Text = SettingsBS.strProxyURL.Trim

            ' Map route settings
            FeatureMaps_chkCalc0.Checked = If(SettingsBS.MapRouteSearchMethod.Substring(0, 1) = "1", True, False)
            FeatureMaps_chkCalc1.Checked = If(SettingsBS.MapRouteSearchMethod.Substring(1, 1) = "1", True, False)
            FeatureMaps_chkCalc2.Checked = If(SettingsBS.MapRouteSearchMethod.Substring(2, 1) = "1", True, False)
            strNumberingPlanText = SettingsBS.UnitSystem.ToUpper

            ' Any value other than "MI" (any case), including an empty one, selects kilometres.
            Select Case strNumberingPlanText

                Case "MI"

                    FeatureMaps_radMI.Checked = True

                Case Else

                    FeatureMaps_radKM.Checked = True

            End Select

            strNumberingPlanText = SettingsBS.StartTarget.ToUpper

            ' Any value other than "TARGET" selects the start option.
            Select Case strNumberingPlanText

                Case "TARGET"

                    FeatureMaps_radTarget.Checked = True

                Case Else

                    FeatureMaps_radStart.Checked = True

            End Select

        Catch
        End Try

        Try

            ' Load Feature Pre dial string
            Feature_txtDialParams.Text = SettingsBS.DialParams
            Feature_txtDialServer.Text = SettingsBS.PBXServer

            ' Index 0 of the combo stands for NONE. Every other DialMethod value is moved up by
            ' one, so enum value 2 shows at index 3.
            If SettingsBS.DialMethod = enumDialMethod.NONE Then

                Feature_cboDialMethod.SelectedIndex = 0

            Else

                Feature_cboDialMethod.SelectedIndex = SettingsBS.DialMethod + 1

            End If


        Catch
        End Try

        Try

            ' Load Feature Device to user mapping
            ReDim strNode3(0)
            strNode3(0) = "||"
            strNode = SettingsBS.UserDevice.Split(strNode3, StringSplitOptions.RemoveEmptyEntries)
            strNode3(0) = ","
            Feature_lstUser.Items.Clear()

            For Each strLine In strNode

                ' A record with fewer than two fields throws on strNode2(1). The inner Catch skips
                ' just that record, and the rest still load.
                Try

                    strNode2 = strLine.Split(strNode3, StringSplitOptions.RemoveEmptyEntries)
                    objItem = New ListViewItem

                    objItem.Text = strNode2(0)
                    objItem.SubItems.Add(strNode2(1))

                    Feature_lstUser.Items.Add(objItem)


                Catch
                End Try

            Next

            ' Both columns are sized to their header text, not to the longest entry.
            Feature_lstUser.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            Feature_lstUser.Columns(1).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)

        Catch
        End Try


        '******************* Numbering Plan Form
        Numberingplan_txtAccess.Text = SettingsBS.strLineAccess
        Numberingplan_txtArea.Text = SettingsBS.strAreaCode
        Numberingplan_txtArea2.Text = SettingsBS.strAreaCodeAlternative
        Numberingplan_txtSubscriber.Text = SettingsBS.strOwnPublic
        Numberingplan_txtNational.Text = SettingsBS.strPredigitsNational
        Numberingplan_txtInternational.Text = SettingsBS.strPredigitsInternational
        Numberingplan_txtMaxDigits.Text = SettingsBS.intMaxDigitInternalNumber
        Numberingplan_txtMobile.Text = SettingsBS.strSMSMobile
        ' The country list is filled only when the combo holds fewer than 200 entries, so a combo
        ' that is already full is not filled twice.
        If Numberingplan_cboCountry.Items.Count < 200 Then
            Call FillCountryCode(Numberingplan_cboCountry) 'Fill country dropdown
        End If

        Numberingplan_cboCountry.Text = SettingsBS.strCountryCodeName

        If SettingsBS.boolMakeFullNumber = True Then
            ' The boolean picks the item: True shows the second entry and False the first. The
            ' next If uses the same pattern for the access-code choice.
            Numberingplan_cboComplete.Text = Numberingplan_cboComplete.Items(1)
        Else
            Numberingplan_cboComplete.Text = Numberingplan_cboComplete.Items(0)
        End If

        If SettingsBS.boolCutAccessCode = True Then
            Numberingplan_cboAccessDelivered.Text = Numberingplan_cboAccessDelivered.Items(1)
        Else
            Numberingplan_cboAccessDelivered.Text = Numberingplan_cboAccessDelivered.Items(0)
        End If

        Call EmergencyList_Fill()

        Numberingplan_chkCOLP.Checked = SettingsBS.boolCOLP
        Numberingplan_chkCutAccessRingback.Checked = SettingsBS.boolCOLPCutAccessCodeDelivered
        Numberingplan_chkCutAccessEstablished.Checked = SettingsBS.boolCOLPCutAccessCode

        ' Department page
        Numberingplan_cboDepID.Items.Clear()
        ' Department IDs 1 to 99 are added as integers.
        For i = 1 To 99
            Numberingplan_cboDepID.Items.Add(i)
        Next
        NumberingPlan_lstDep.Items.Clear()


        ' The department objects themselves go into the list, so each row keeps its clsDepartment
        ' instance.
        For Each ObjDepartment In Departments.arrDepartments

            NumberingPlan_lstDep.Items.Add(ObjDepartment)

        Next


        ' Calls the selection handler directly, with Nothing for both arguments, so whatever it
        ' updates matches the list just filled.
        Call NumberingPlan_lstDep_SelectedIndexChanged(Nothing, Nothing)

        ' Only "GET" or "POST", after trimming and in any case, sets the radio buttons. Any other
        ' value leaves both as they already were.
        Select Case SettingsBS.strSubmitMethod.ToUpper.Trim

            Case "GET"

                radSubmitGET.Checked = True
                radSubmitPOST.Checked = False

            Case "POST"

                radSubmitGET.Checked = False
                radSubmitPOST.Checked = True

        End Select
        'Data policy
        Try

            txtWebListLimit.Text = SettingsBS.intWebListLimit

            strPB = Split(SettingsBS.strIPAddressesAllowed, ",")

            lstIPAddresses.Items.Clear()

            If SettingsBS.strIPAddressesAllowed.Trim.Length > 0 Then

                For i = 0 To UBound(strPB)

                    add_lstIPAddresses(strPB(i), False)

                Next

            End If

        Catch
        End Try

        Try

            ' Same pattern as the IP list: a comma-separated device string, and an empty setting
            ' adds nothing.
            strPB = Split(SettingsBS.strDeviceList, ",")

            lstDevice.Items.Clear()

            If SettingsBS.strDeviceList.Trim.Length > 0 Then

                For i = 0 To UBound(strPB)

                    add_lstDevice(strPB(i), False)

                Next

            End If


        Catch
        End Try



        '****************** Language Page
        AddHandler Language_Rad1.Click, AddressOf Language_Rad0_CheckedChanged
        ' The Click events of Rad1 to Rad6 are routed to Language_Rad0_CheckedChanged. Rad0 and
        ' Rad7 get no handler from these lines.
        AddHandler Language_Rad2.Click, AddressOf Language_Rad0_CheckedChanged
        AddHandler Language_Rad3.Click, AddressOf Language_Rad0_CheckedChanged
        AddHandler Language_Rad4.Click, AddressOf Language_Rad0_CheckedChanged
        AddHandler Language_Rad5.Click, AddressOf Language_Rad0_CheckedChanged
        AddHandler Language_Rad6.Click, AddressOf Language_Rad0_CheckedChanged

        ' resvar values 0 to 7 check the radio button with the same number. Any other value falls
        ' back to Rad0.
        Select Case SettingsBS.resvar

            Case 0

                Language_Rad0.Checked = True

            Case 1

                Language_Rad1.Checked = True

            Case 2

                Language_Rad2.Checked = True

            Case 3

                Language_Rad3.Checked = True

            Case 4

                Language_Rad4.Checked = True

            Case 5

                Language_Rad5.Checked = True

            Case 6

                Language_Rad6.Checked = True

            Case 7

                Language_Rad7.Checked = True

            Case Else

                Language_Rad0.Checked = True

        End Select


        '*********** LICENSE
        If SettingsBS.LicenseType = 0 Then
            ' LicenseType 0 selects Confirm2 and any other value selects Confirm1.
            License_radConfirm2.Checked = True
        Else
            License_radConfirm1.Checked = True
        End If

        ' DoEvents handles pending window messages in the middle of the load. Any handlers it runs
        ' see loading still True and the later pages not yet filled.
        System.Windows.Forms.Application.DoEvents()

        License_txtCode.Text = SettingsBS.strLicenseCode


        objItem = New ListViewItem

        Try
            Phonebook_lviewFieldPhone.SmallImageList = MainWindow.ImageListAttributeSmall
        Catch
        End Try

        For Each struPhonebook In Books.colPhonebooks

            ' Only phonebooks whose name is not blank after trimming, and which are not the
            ' ResultPhonebook data source, are listed. For example, a book named "  " is skipped.
            If struPhonebook.Name.Trim.Length > 0 And struPhonebook.DataSource <> AllPhoneBooks.enumDataSource.ResultPhonebook Then

                objItem = New ListViewItem

                objItem.Text = struPhonebook.Name

                If struPhonebook.Active Then
                    objItem.Checked = True
                Else
                    objItem.Checked = False
                End If

                ' The phonebook structure is kept in Tag so the checked item can be traced back to
                ' its book. The checked state above mirrors Active.
                objItem.Tag = struPhonebook
                Phonebook_lviewPhonebooks.Items.Add(objItem)

            End If

        Next


        Try

            ' The minimum size is set before the distance because a distance that breaks the panel
            ' minimums throws. The Catch absorbs that and keeps the default split.
            SplitContainer3.Panel2MinSize = 25
            SplitContainer3.SplitterDistance = 255

        Catch
        End Try

        ' Set the treeview
        Try
            SplitContainer1.SplitterDistance = 130
        Catch
        End Try

        Try


            objColor = Color.WhiteSmoke
            ' The header draws a gradient from white to Dark2SteelBlue with white text and square
            ' corners.
            HeaderProperties.BackColor = Color.White
            HeaderProperties.BackColor2 = Dark2SteelBlue
            HeaderProperties.TextLabel.ForeColor = Color.White

            HeaderProperties.Curvature = 0 'Control Curvature

            ' The field, data, general and trace pages all take Panel_License's back color so
            ' every page looks the same.
            FieldPage.BackColor = Panel_License.BackColor
            DataPage.BackColor = Panel_License.BackColor
            GeneralPage.BackColor = Panel_License.BackColor

            TraceWindow.BackColor = Panel_License.BackColor

        Catch
        End Try

        ' The first top-level node left after pruning is selected, then the tree takes focus.
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        TreeView1.Select()

        Try
            ' Set header properties
            HeaderProperties.Icon.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' The icon sits 45 px from the header's right edge, and the label runs from the left
            ' edge to 10 px short of the icon with its text right-aligned. For a header 500 px
            ' wide, the icon's Left is 455 and the label's Width is 445.
            HeaderProperties.Icon.Left = HeaderProperties.Width - 45
            HeaderProperties.Icon.Top = 0

            HeaderProperties.TextLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            HeaderProperties.TextLabel.Left = 0
            HeaderProperties.TextLabel.Top = 0
            HeaderProperties.TextLabel.TextAlign = ContentAlignment.MiddleRight
            HeaderProperties.TextLabel.Width = HeaderProperties.Icon.Left - 10
            HeaderProperties.TextLabel.AutoSize = False
            HeaderProperties.TextLabel.Font = MyFonts.FontBigBold
            ' The header height is fixed at 50 and then copied to the icon and label, so both fill
            ' it from top to bottom.
            HeaderProperties.Height = 50
            HeaderProperties.Icon.Height = HeaderProperties.Height
            HeaderProperties.TextLabel.Height = HeaderProperties.Height

            ' Set Treeview font
            TreeView1.Font = MyFonts.FontNormal

        Catch
        End Try

        ' Cleared only here, after every page is filled, so later control changes are treated as
        ' edits made by the user.
        loading = False

        Me.Cursor = Cursors.Default

        '************************* END PROPERTIES FORM LOAD
    End Sub


End Class
