' Loads the PD.rc string table into a shared two-dimensional array, then copies its entries into
' the captions of the main window, the properties window, the trace window and the settings tree.
' read_resource must run before any load routine, because each of them indexes arrRes with
' SettingsBS.resvar as the language row and a fixed number as the string id; before the first load
' every cell is Nothing. Each load routine wraps groups of assignments in separate Try blocks, so
' one missing control or bad entry stops only its own group. Problems are reported through a
' returned flag or through log_add.
Imports System.IO

Module modResourceLoad

    'Resource array
    Public arrRes(10, 2500) As String

    'read_resource
    'reads the resource file and copies it to the array
    Public Sub read_resource()
        'Language selection
        Dim langint As Integer

        Dim counti, countj As Integer

        'this bool is for making sure, that this is the 1st real line (commented lines do not count)
        Dim bol_first As Boolean

        ' True whenever langint, as left by the data lines read so far, is 0. Since langint starts
        ' at 0, it is also True before any data line. The END case reads it to decide whether row
        ' 0 is copied into rows 1 to 9.
        Dim bol_LanguageSpecific As Boolean = False

        bol_first = True

        ' The resource file name is fixed. A name without a backslash is treated as relative and
        ' prefixed with modApplication.appPath, so PD.rc is read from the application folder. A
        ' value containing a backslash would be used unchanged as the full path.
        Dim strd As String = "PD.rc"
        Dim strf As String
        strf = strd

        If InStr(strf, "\") = 0 Then
            strf = modApplication.appPath & strd
        Else
            strf = strd
        End If

        Dim srR As StreamReader
        Dim e As Exception
        Try
            ' The True argument lets StreamReader pick the encoding from a byte order mark and
            ' fall back to UTF-8 when there is none, so a Unicode-saved PD.rc is decoded
            ' correctly.
            srR = New StreamReader(strf, True)
        Catch e
            ' The file is opened before the array is cleared. When it is missing or locked, the
            ' text from an earlier call stays in place and only a log entry is written.
            Call log_add("FILE", "Error while opening resource file " & strf)
            Exit Sub
        End Try

        'clear the resource array
        'Note that the 1st language is used for all text that is unused
        'therefore besides language specific resource should include
        'an English translation to avoid unreadable text.
        For counti = 0 To UBound(arrRes, 1)
            ' Every cell becomes an empty string rather than staying Nothing. An id absent from
            ' the file then reads as "", so callers that call Replace on or concatenate the result
            ' do not hit a NullReferenceException.
            For countj = 0 To UBound(arrRes, 2)
                arrRes(counti, countj) = ""
            Next countj
        Next counti

        ' s starts as an empty string rather than Nothing so the While condition lets the first
        ' pass run; the loop really ends at the Exit While when ReadLine returns Nothing at end of
        ' file.
        Dim s As String = ""
        Dim bolDeleteLine As Boolean

        While Not s Is Nothing
            bolDeleteLine = False
            ' Any exception while handling one line, such as a Substring past the end of a short
            ' line or an index past the array bounds, lands in the empty Catch at the bottom of
            ' the loop. That line is then skipped and reading goes on with the next one.
            Try
                s = ""
                s = srR.ReadLine
                If s Is Nothing Then
                    Exit While
                End If
                ' Trimming first means indented lines are classified and parsed from their first
                ' non-blank character, so the fixed offsets used further down count from there.
                s = s.Trim
                bolDeleteLine = False

                ' Blank lines are marked for skipping so that Substring(0, 1) below is never
                ' called on an empty string.
                If s.Length = 0 Then
                    bolDeleteLine = True
                End If

                If bolDeleteLine = False Then
                    Try
                        ' A leading semicolon, slash or backslash marks a comment line.
                        If s.Substring(0, 1) = ";" Or s.Substring(0, 1) = "/" Or s.Substring(0, 1) = "\" Then
                            bolDeleteLine = True
                        End If
                    Catch

                    End Try

                    Try
                        ' Lines shorter than three characters throw here. The empty Catch leaves
                        ' bolDeleteLine False, so such a line goes on to parsing, fails at
                        ' Substring(1, 4) and is dropped by the outer Catch.
                        If s.Substring(0, 3).ToUpper() = "REM" Then
                            bolDeleteLine = True
                        End If
                    Catch

                    End Try
                End If


                ' Only lines that survived the comment checks are compared with the table
                ' keywords, matched case-insensitively against the whole trimmed line.
                If bolDeleteLine = False Then
                    Select Case s.ToUpper()
                        Case "BEGIN", "STRINGTABLE DISCARDABLE"
                            bolDeleteLine = True
                        ' END closes a block. If the data lines before it left langint at 0, rows
                        ' 1 to 9 are overwritten with row 0. The language 0 block must therefore
                        ' come first in the file. A later block for language 1 then replaces only
                        ' the ids it defines and leaves the English text in the rest. Row 10 is
                        ' not part of this copy.
                        Case "END"
                            bolDeleteLine = True

                            If bol_LanguageSpecific = True Then
                                For counti = 1 To 9
                                    For countj = 0 To UBound(arrRes, 2)
                                        'fill empty languages with English
                                        arrRes(counti, countj) = arrRes(0, countj)
                                    Next countj
                                Next counti
                            End If

                    End Select
                End If

                ' This runs for every line, skipped ones included, before the current line is
                ' parsed. It therefore reflects the language of earlier data lines. Example: a
                ' block of lines starting with 0 sets the flag True, so the END that follows
                ' triggers the copy.
                If langint = 0 Then
                    bol_LanguageSpecific = True
                Else
                    bol_LanguageSpecific = False
                End If

                ' A line reaches the parser only when it is not blank, not a comment, and not a
                ' BEGIN, STRINGTABLE DISCARDABLE or END line.
                If bolDeleteLine = False Then
                    ' Data lines have a fixed layout: one digit for the language, four digits for
                    ' the string id, one separator character, then the text. Example: 10866
                    ' "Refresh" gives langint 1, num = Val("0866") = 866, and stores Refresh in
                    ' arrRes(1, 866). Val returns 0 for a non-digit, so such a first character
                    ' files the entry under language 0.
                    langint = Microsoft.VisualBasic.Val(s.Substring(0, 1))
                    Dim num As Integer = Microsoft.VisualBasic.Val(s.Substring(1, 4))
                    ' Everything from offset 6 is trimmed and every double quote is removed,
                    ' quotes inside the text included. A later line with the same language and id
                    ' replaces the earlier value. A line shorter than six characters throws in
                    ' Substring and is skipped.
                    arrRes(langint, num) = Replace(s.Substring(6).Trim(), """", "")
                End If
            Catch
            End Try
        End While

        ' Close runs in its own Try so a failure here does not propagate; every readable line has
        ' already been stored by this point.
        Try
            srR.Close()
        Catch
        End Try
    End Sub

#Region "PD.rc Loading"
    ''' <summary>
    ''' Sets the tray menu, menu strip and status strip captions of the main window in language
    ''' SettingsBS.resvar. Each of the three groups has its own Try, so a failure in one still lets
    ''' the others apply. The result is True when any group failed. An error raised outside the
    ''' groups is swallowed by the outer Try and the flag is returned as it stands.
    ''' </summary>
    Public Function load_MainWindow() As Boolean
        Dim e As Boolean = False

        Try
            With modApplication.MainWindow
                Try
                    ' The tray texts are set first because the menu strip items in the next group
                    ' copy them instead of reading the array again. If this group fails midway,
                    ' those menu items receive whatever the tray items already held.
                    .Tray_Refresh.Text = arrRes(SettingsBS.resvar, 866)      '"Refresh"
                    .Tray_Settings.Text = arrRes(SettingsBS.resvar, 65) & "..." '"Settings..."
                    .Tray_Exit.Text = arrRes(SettingsBS.resvar, 61)     '"Exit"
                    .Tray_Open.Text = arrRes(SettingsBS.resvar, 1570)        '"Open PowerDirectory"
                Catch
                    e = True
                End Try

                Try
                    .RefreshToolStripMenuItem.Text = .Tray_Refresh.Text
                    .SettingsToolStripMenuItem.Text = .Tray_Settings.Text
                    .ExitToolStripMenuItem.Text = .Tray_Exit.Text
                    ' Menu captions keep their & markers, which the menu strip turns into access
                    ' keys; the Trace and Update items get ... appended in code.
                    .GeneralToolStripMenuItem.Text = arrRes(SettingsBS.resvar, 249)      '"&General"
                    .HelpToolStripMenuItem.Text = arrRes(SettingsBS.resvar, 80) '"&Help"
                    .AboutToolStripMenuItem.Text = arrRes(SettingsBS.resvar, 82)    '"&About"
                    .TraceToolStripMenuItem.Text = arrRes(SettingsBS.resvar, 1385) & "..."  '"&Trace..."
                    .UpdateToolStripMenuItem.Text = arrRes(SettingsBS.resvar, 1250) & "..." '"Up&date..."
                Catch
                    e = True
                End Try

                Try
                    .StatusProgressStop.Text = arrRes(SettingsBS.resvar, 108)       '"Stop"
                    .StatusGroup.Text = arrRes(SettingsBS.resvar, 1004)         '"Group"
                    ' Status strip labels take the resource text with a colon appended, so the
                    ' entry itself carries no punctuation.
                    .StatuslblTime.Text = arrRes(SettingsBS.resvar, 964) & ":"      '"Time"
                    .StatuslblBook.Text = arrRes(SettingsBS.resvar, 480) & ":"      '"Phonebook"
                    .StatuslblRecord.Text = arrRes(SettingsBS.resvar, 810) & ":"    '"Record"
                    .StatuslblConnection.Text = arrRes(SettingsBS.resvar, 304) & ":"    '"connection TSAPI"
                Catch
                    e = True
                End Try
            End With
        Catch
        End Try
        Return e
    End Function

    ''' <summary>
    ''' Returns entry 626 in the current language, with TSAPI replaced by TAPI when the TAPI variant
    ''' is selected. The default 99 means no explicit choice: protocolvar then decides, with TAPI
    ''' giving 1 and anything else 0. Any other argument is used directly. Only 1 selects the TAPI
    ''' text; every other value, for example 0 or 5, returns the entry unchanged.
    ''' </summary>
    Public Function load_TSAPI_TAPIServer(Optional ByVal boolSelection As Integer = 99) As String
        Dim num As Integer
        If boolSelection = 99 Then
            'use global variable
            If protocolvar = enumProtocol.TAPI Then
                num = 1
            Else
                num = 0
            End If
        Else
            'use boolSelection
            num = boolSelection
        End If

        Select Case num
            Case 1
                ' String.Replace is case-sensitive and replaces every occurrence, so only
                ' upper-case TSAPI in the entry changes.
                Return arrRes(SettingsBS.resvar, 626).Replace("TSAPI", "TAPI")
            Case Else
                Return arrRes(SettingsBS.resvar, 626)
        End Select
    End Function

    ''' <summary>
    ''' Walks the tree depth-first and sets each node's caption from the resource row according to
    ''' its Tag. The recursive call sits outside the Try, so a node whose lookup throws still has
    ''' its children processed. A node whose Tag matches no key, such as BUDDY, keeps its existing
    ''' text apart from the final cleanup.
    ''' </summary>
    Public Sub SetNodes(ByVal nodes As System.Windows.Forms.TreeNodeCollection)
        Dim node As TreeNode
        Dim obj As Object
        For Each node In nodes
            Try
                obj = node.Tag
                If obj = "LANGUAGE" Then
                    node.Text = arrRes(SettingsBS.resvar, 270) '"&Language"

                    ' Only language rows 0 and 1 choose a flag image. For any other resvar the
                    ' node keeps the ImageKey it already had. That key is then copied to the
                    ' selected state so the icon does not change when the node is selected.
                    Select Case SettingsBS.resvar
                        Case 0
                            ' English
                            node.ImageKey = "GREATBRITAIN"
                        Case 1
                            'German
                            node.ImageKey = "GERMANY"
                    End Select

                    node.SelectedImageKey = node.ImageKey
                ElseIf obj = "PHONE" Then
                    node.Text = arrRes(SettingsBS.resvar, 97)    '"&Phone"
                ElseIf obj = "MAILBOX" Then
                    node.Text = arrRes(SettingsBS.resvar, 262)   '"&Mailbox"
                ElseIf obj = "BUDDY" Then
                    'BuddyList not available
                ElseIf obj = "PHONEBOOK" Then
                    node.Text = arrRes(SettingsBS.resvar, 480)   '"Phone&book"
                ElseIf obj = "NUMBERINGPLAN" Then
                    node.Text = arrRes(SettingsBS.resvar, 230)   '"&Numberingplan"
                ElseIf obj = "IPPHONE" Then
                    node.Text = "IP " & arrRes(SettingsBS.resvar, 251).Replace("&", "")  '"IP &Telephone"
                ElseIf obj = "SMS" Then
                    node.Text = "SMS" '"SMS"
                ElseIf obj = "PASSWORD" Then
                    node.Text = arrRes(SettingsBS.resvar, 680)   '"Pass&word"
                ElseIf obj = "PROFILE" Then
                    node.Text = arrRes(SettingsBS.resvar, 930)   '"&Profile"
                ElseIf obj = "PRESENCEINFO" Then
                    node.Text = arrRes(SettingsBS.resvar, 99)    '"&Presence"
                ElseIf obj = "APPLICATION" Then
                    node.Text = arrRes(SettingsBS.resvar, 69)    '"&Appl"
                ElseIf obj = "COLOR" Then
                    node.Text = arrRes(SettingsBS.resvar, 1200)  '"Co&lor"
                ElseIf obj = "COMMUNICATION" Then
                    node.Text = arrRes(SettingsBS.resvar, 1010)  '"Communicat&ion"
                ElseIf obj = "H323" Then
                    node.Text = "H.323" '"H.323"
                ElseIf obj = "SIP" Then
                    node.Text = "SIP" '"SIP"
                ElseIf obj = "UPDATE" Then
                    node.Text = arrRes(SettingsBS.resvar, 1250)  '"Up&date"

                ElseIf obj = "OTHERS" Then
                    node.Text = arrRes(SettingsBS.resvar, 1245)  '"Ot&hers"
                ElseIf obj = "LICENSE" Then
                    node.Text = arrRes(SettingsBS.resvar, 1701)  '"License"
                ElseIf obj = "HELP" Then
                    node.Text = arrRes(SettingsBS.resvar, 80).Replace("&", "") & " (online)" '"&Help" & " (online)"
                ElseIf obj = "SECURITY" Then
                    node.Text = arrRes(SettingsBS.resvar, 1704)  '"Security"
                ElseIf obj = "TRACE" Then
                    node.Text = arrRes(SettingsBS.resvar, 1703)  '"Trace"
                ElseIf obj = "SERVICE" Then
                    node.Text = arrRes(SettingsBS.resvar, 1700)  '"Service Information"
                ElseIf obj = "ABOUT" Then
                    node.Text = arrRes(SettingsBS.resvar, 82).Replace("&", "") ' "&About"
                ElseIf obj = "FEATURE" Then
                    node.Text = arrRes(SettingsBS.resvar, 1920).Replace("&", "") '"Features"
                End If

                ' Every node caption, unmatched ones included, loses all & markers and every ...
                ' sequence. For example, Up&date... becomes Update.
                node.Text = node.Text.Replace("&", "").Replace("...", "")
            Catch

            End Try

            SetNodes(node.Nodes)
        Next

    End Sub

    ''' <summary>
    ''' Applies the current language to every caption group of PropertiesWindow and rebuilds its
    ''' localized combo lists while keeping their selections. It also renames the phonebook grid
    ''' headers and sets the captions of TraceWindow. Groups are separate Try blocks. Most set err
    ''' on failure, and one log entry is written at the end. The Common, Security, Trace and About
    ''' groups, and the nested phonebook blocks, fail without setting err.
    ''' </summary>
    Public Sub load_PropertiesWindow()
        Dim err As Boolean = False
        Try
            With PropertiesWindow
                ' The window caption is the application name, not a resource entry, so it does not
                ' change with the language.
                .Text = modApplication.ApplicationName


                'Treeview
                SetNodes(.TreeView1.Nodes)

                Try
                    ' The tree captions are set before this group. SetNodes catches its own
                    ' per-node failures, so none of those reach err.
                    .Language_grpLanguage.Text = arrRes(SettingsBS.resvar, 270) '"&Language"
                Catch
                    err = True
                End Try

                'Common
                Try
                    ' A failure in the OK and Cancel captions is caught but does not set err, so
                    ' it is never logged.
                    .OK_Button.Text = arrRes(SettingsBS.resvar, 207)     '"&OK"
                    .Cancel_Button.Text = arrRes(SettingsBS.resvar, 32)  '"&Cancel"
                Catch
                End Try

                'SIP
                Try
                    ' The TLG check box caption is literal and stays the same in every language.
                    .SIP_grpSecurity.Text = arrRes(SettingsBS.resvar, 1180)    '"Security"
                    .SIP_chkTLG.Text = "TLG" '"TLG"
                    .SIP_grpLogon.Text = arrRes(SettingsBS.resvar, 1179)    '"Logon"
                    .SIP_lblPassword.Text = arrRes(SettingsBS.resvar, 342)    '"Password"
                Catch
                    err = True
                End Try

                'Service
                Try
                    ' Several ids are shared across this group. Entry 356 serves every Activate
                    ' check box and entry 1719 every Port label, so editing one of those entries
                    ' changes all of those captions.
                    .Service_grp1.Text = arrRes(SettingsBS.resvar, 1710) '"PowerDirectory Windows Service"
                    .Service_TabPageGeneral.Text = arrRes(SettingsBS.resvar, 249).Replace("&", "") '"General"
                    .Service_cmdStart.Text = arrRes(SettingsBS.resvar, 1508)  '"Start"
                    .Service_cmdStop.Text = arrRes(SettingsBS.resvar, 1509)  '"Stop"
                    ' The note label stacks two entries: entry 1711 with a colon on the first
                    ' line, and entry 1712 on the next, separated by vbCrLf.
                    .Service_lblNote.Text = arrRes(SettingsBS.resvar, 1711) & ":" & vbCrLf & arrRes(SettingsBS.resvar, 1712)    '"Hint"
                    .Service_grp2.Text = arrRes(SettingsBS.resvar, 1713)    '"Load from PowerDirectory.ini"
                    .SIP_lblMyIP.Text = arrRes(SettingsBS.resvar, 1714) & ":"   '"My IP Address"
                    .phonebook_lblProxy.Text = arrRes(SettingsBS.resvar, 1715) & ":"    '"Proxy"
                    .SIP_grpServer.Text = arrRes(SettingsBS.resvar, 1721)   '"Register"
                    .Service_TabPageSIP.Text = arrRes(SettingsBS.resvar, 1721)  '"SIP"
                    .SIP_lblRegistrarPort.Text = arrRes(SettingsBS.resvar, 1719) & ":"  '"Port"
                    .SIP_lblRegistrar.Text = arrRes(SettingsBS.resvar, 1716) & ":" '"Registrar IP"
                    .SIP_lblMyRegistrar.Text = arrRes(SettingsBS.resvar, 1717) & ":"    '"My Address"
                    .SIP_lblMyRegistrarPort.Text = arrRes(SettingsBS.resvar, 1718) & ":"    '"My Address Port"
                    .SIP_chkSIPServer.Text = arrRes(SettingsBS.resvar, 356)    '"Activate"
                    .Config_grpLDAP.Text = arrRes(SettingsBS.resvar, 1720)  '"LDAP Server"
                    .Service_TabPageLDAP.Text = arrRes(SettingsBS.resvar, 1720)
                    .Config_chkLDAPServer.Text = arrRes(SettingsBS.resvar, 356)  '"Activate"
                    .Config_lblLDAPServerPort.Text = arrRes(SettingsBS.resvar, 1719) & ":"  '"Port"
                    .Config_chkLDAPSeparateRecord.Text = arrRes(SettingsBS.resvar, 1723)    '"Separate phone an mailnumber"
                    .Config_grpWeb.Text = arrRes(SettingsBS.resvar, 1722)    '"Web Server"
                    .Service_TabPageHTTP.Text = arrRes(SettingsBS.resvar, 1722)
                    .Config_chkHTTPServer.Text = arrRes(SettingsBS.resvar, 356)   '"Activate"
                    .Config_lblPort.Text = arrRes(SettingsBS.resvar, 1719) & ":"    '"Port"
                    .Config_grpExport.Text = arrRes(SettingsBS.resvar, 1724)    '"Export (File Server)"
                    .Service_TabPageExportFileServer.Text = arrRes(SettingsBS.resvar, 1724)
                    .Config_chkFileServer.Text = arrRes(SettingsBS.resvar, 356)  '"Activate"
                    .Config_lblExportFile.Text = arrRes(SettingsBS.resvar, 1246).Replace("&", "") & ":"  '"&File Name"
                    .Config_lblExportType.Text = arrRes(SettingsBS.resvar, 942).Replace("&", "") & ":"   '"&Type"
                    .Config_cmdExportBrowse.Text = arrRes(SettingsBS.resvar, 35).Replace("&", "")    '"&Browse"
                    .Config_cmdExportAdvanced.Text = arrRes(SettingsBS.resvar, 1245).Replace("&", "") & "..."   '"&Advanced"
                Catch
                    err = True
                End Try

                'License
                Try
                    .License_grp1.Text = arrRes(SettingsBS.resvar, 1701)    '"License"
                    ' The code label joins entries 1730 and 1731 with a colon and two spaces.
                    .License_lblCode.Text = arrRes(SettingsBS.resvar, 1730) & ":  " & arrRes(SettingsBS.resvar, 1731)      '"Code"
                    .License_lblCompany.Text = arrRes(SettingsBS.resvar, 1732) & ":"    '"Company"
                    .License_lblTotal.Text = arrRes(SettingsBS.resvar, 1733) & ":"  '"PowerDirectory Total"
                    .License_lblDate.Text = arrRes(SettingsBS.resvar, 1734) & ":"   'date
                    .License_lblFeature.Text = arrRes(SettingsBS.resvar, 1920) & ":" 'Feature
                    .License_lblFootprint.Text = arrRes(SettingsBS.resvar, 1735) & ":"  'Footprint
                    .License_grLicenseConfirm.Text = arrRes(SettingsBS.resvar, 1736)    '"Confirm Code"
                    .License_radConfirm2.Text = arrRes(SettingsBS.resvar, 1737)    '"Manual"
                    .License_radConfirm1.Text = arrRes(SettingsBS.resvar, 1738)    '"Automatically via KRCentral"
                    .License_cmdCheck.Text = arrRes(SettingsBS.resvar, 1739)   '"Check License"
                    .License_cmdRegister.Text = arrRes(SettingsBS.resvar, 1740)    '"Register License"
                    .License_cmdLoadFile.Text = arrRes(SettingsBS.resvar, 1741)    '"Load File"
                    .License_lblChecking.Text = arrRes(SettingsBS.resvar, 1742)    '"Checking Services"
                Catch
                    err = True
                End Try

                'Numberingplan
                Try
                    ' The numbers group is given an empty title on purpose; its labels carry the
                    ' text.
                    .Numberingplan_grpNumbers.Text = ""

                    .Numberingplan_lblAccess.Text = arrRes(SettingsBS.resvar, 231) & ":"    '"Access Code"
                    .Numberingplan_lblCountry.Text = arrRes(SettingsBS.resvar, 236) & ":"   '"Country Code"
                    .Numberingplan_lblInternational.Text = arrRes(SettingsBS.resvar, 232) & ":"   '"International Prefix"
                    .Numberingplan_lblNational.Text = arrRes(SettingsBS.resvar, 233) & ":"    '"National Prefix"
                    .Numberingplan_lblArea.Text = arrRes(SettingsBS.resvar, 234) & ":"    '"Area Code"
                    .Numberingplan_lblArea2.Text = arrRes(SettingsBS.resvar, 235) & ":"    '"Area Code 2"
                    .Numberingplan_lblMobile.Text = arrRes(SettingsBS.resvar, 822) & ":"    '"Mobile Code"
                    .Numberingplan_lblSubscriber.Text = arrRes(SettingsBS.resvar, 238) & ":"    '"Subscriber Min Digits"
                    .Numberingplan_lblMaxDigits.Text = arrRes(SettingsBS.resvar, 237) & ":"    '"Subscriber Max Digits"
                    .Numberingplan_lblComplete.Text = arrRes(SettingsBS.resvar, 240) & ":"    '"Complete Numbers beg with"

                    .Numberingplan_lblAccessDelivered.Text = arrRes(SettingsBS.resvar, 239) & ":"

                    ' The access-code combo is emptied and refilled in a fixed order, entry 34 at
                    ' index 0 and entry 33 at index 1. The shown item follows
                    ' SettingsBS.boolCutAccessCode: True shows index 1, False shows index 0. A
                    ' failure here is caught locally, so the labels after it are still set.
                    Try
                        .Numberingplan_cboAccessDelivered.Items.Clear()
                        .Numberingplan_cboAccessDelivered.Items.Add(arrRes(SettingsBS.resvar, 34).Replace("&", ""))
                        .Numberingplan_cboAccessDelivered.Items.Add(arrRes(SettingsBS.resvar, 33).Replace("&", "")) 'With Access Code"

                        If SettingsBS.boolCutAccessCode = True Then
                            .Numberingplan_cboAccessDelivered.Text = .Numberingplan_cboAccessDelivered.Items(1)
                        Else
                            .Numberingplan_cboAccessDelivered.Text = .Numberingplan_cboAccessDelivered.Items(0)
                        End If
                    Catch
                    End Try

                    ' Entry 241 loses its ... sequence. The add and remove buttons get arrow
                    ' prefixes, for example --> followed by entry 481 without its ....
                    .Numberingplan_grpEmergency.Text = arrRes(SettingsBS.resvar, 241).Replace("...", "") '"Emergency Numbers"
                    .Numberingplan_lblEmergencyList.Text = arrRes(SettingsBS.resvar, 242) & ":"    '"Defined Emergency Numbers"
                    .Numberingplan_lblEmergencyNew.Text = arrRes(SettingsBS.resvar, 620) & ":"  '"New Emergency Number"
                    .NumberingPlan_cmdAdd.Text = "--> " & arrRes(SettingsBS.resvar, 481).Replace("...", "") '"Add
                    .NumberingPlan_cmdRemove.Text = "<-- " & arrRes(SettingsBS.resvar, 173) ' "Remove
                    .Numberingplan_grpCOLP.Text = arrRes(SettingsBS.resvar, 1160)  '"Call Indication"
                    .Numberingplan_chkCOLP.Text = arrRes(SettingsBS.resvar, 1161)  '"Complete Network Phone Number on Call Indication"
                    ' Both check boxes share entry 1162 and differ only in the suffix in
                    ' parentheses, entry 553 for one and entry 554 for the other.
                    .Numberingplan_chkCutAccessRingback.Text = arrRes(SettingsBS.resvar, 1162) & " (" & arrRes(SettingsBS.resvar, 553) & ")"
                    .Numberingplan_chkCutAccessEstablished.Text = arrRes(SettingsBS.resvar, 1162) & " (" & arrRes(SettingsBS.resvar, 554) & ")"
                    ' Tab pages are addressed by position, so Numberingplan_Tab must have at least
                    ' two pages. Otherwise the indexer throws, the group stops here and err is
                    ' set.
                    .Numberingplan_Tab.TabPages(0).Text = arrRes(SettingsBS.resvar, 249).Replace("...", "").Replace("&", "")
                    .Numberingplan_Tab.TabPages(1).Text = arrRes(SettingsBS.resvar, 1163).Replace("...", "").Replace("&", "")
                    .NumberingPlan_llMore.Text = arrRes(SettingsBS.resvar, 1975)  '"Show Example Phone Numbers >>"
                Catch
                    err = True
                End Try

                'password
                Try
                    ' The user and super-user panes reuse the same entries 681, 686, 687, 685 and
                    ' 30 for their matching controls, so each entry feeds two captions.
                    .Password_grpUser.Text = arrRes(SettingsBS.resvar, 683)   'User"
                    .Password_lblUser.Text = arrRes(SettingsBS.resvar, 681)    '"Current"
                    .Password_lblUserNew.Text = arrRes(SettingsBS.resvar, 686)   'New"
                    .Password_lblUserNewConfirm.Text = arrRes(SettingsBS.resvar, 687)    '"New confirm"
                    .Password_cmdUserChange.Text = arrRes(SettingsBS.resvar, 685) ' "Change"
                    .Password_cmdUserOK.Text = arrRes(SettingsBS.resvar, 30) 'OK"

                    .Password_grpSuperUser.Text = arrRes(SettingsBS.resvar, 684)   'SuperUser"
                    .Password_lblSuperUser.Text = arrRes(SettingsBS.resvar, 681)    '"Current"
                    .Password_lblSuperUserNew.Text = arrRes(SettingsBS.resvar, 686)   'New"
                    .Password_lblSuperUserNewConfirm.Text = arrRes(SettingsBS.resvar, 687)    '"New confirm"
                    .Password_cmdSuperUserChange.Text = arrRes(SettingsBS.resvar, 685) ' "Change"
                    .Password_cmdSuperUserOK.Text = arrRes(SettingsBS.resvar, 30) 'OK"
                Catch
                    err = True
                End Try

                'Phonebook
                Try
                    ' The menu items take entries 481 and 483 unchanged, including any & or ...
                    ' they contain.
                    .AddPhonebookToolStripMenuItem.Text = arrRes(SettingsBS.resvar, 481)      'Add...

                    .RemovePhonebookToolStripMenuItem.Text = arrRes(SettingsBS.resvar, 483)    '"Remove..."
                    .Phonebook_lblPhonebookName.Text = arrRes(SettingsBS.resvar, 1266)  '"Phonebook"
                    .Phonebook_lblType.Text = arrRes(SettingsBS.resvar, 942) & ":" '"Type"
                    .Phonebook_lblDep.Text = arrRes(SettingsBS.resvar, 1974)    '"Department"

                    .Phonebook_chkSpeech.Text = arrRes(SettingsBS.resvar, 1265) '"Use list during speech control"

                    .Phonebook_chkCommonBook.Text = arrRes(SettingsBS.resvar, 1573)  '"valid for all users (Public)"
                    .Phonebook_chkCommonBook.Text = "available for all"   '"valid for all users (Public)"

                    .Phonebook_chkCutTrunkAccessCode.Text = arrRes(SettingsBS.resvar, 1162) '"Cut Trunk AccessCode from user Input (CallerID)"

                    .Phonebook_lblFilename.Text = arrRes(SettingsBS.resvar, 1262)   '"Filename"
                    .Phonebook_chkFileFirstRecord.Text = arrRes(SettingsBS.resvar, 1911)    '"Fist line contains Record Names"

                    .Phonebook_lblExcelFileName.Text = arrRes(SettingsBS.resvar, 1262)  '"Filename"

                    ' Entry 1287 is split on / and only the first part is used for the sheet and
                    ' table labels. An entry without / yields its whole text, and an empty entry
                    ' yields a single empty element, so arr(0) can be read in both cases.
                    Dim arr() As String = Split(arrRes(SettingsBS.resvar, 1287), "/") 'Sheet Name
                    .Phonebook_lblExcelSheetName.Text = arr(0) & ":" '"Sheet Name"

                    .Phonebook_lblAccessFileName.Text = arrRes(SettingsBS.resvar, 1262) '"Filename"
                    ' This copies the Excel sheet label, so it must stay after the line that sets
                    ' that label.
                    .Phonebook_lblAccessTableName.Text = .Phonebook_lblExcelSheetName.Text    'Table Name

                    .Phonebook_lblAccessFile.Text = arrRes(SettingsBS.resvar, 1262) '"Filename"
                    .Phonebook_lblAccessTable.Text = arr(0) & ":" 'Table Name

                    .Phonebook_lblLNUser.Text = arrRes(SettingsBS.resvar, 683) '"User"
                    .Phonebook_lblLNPW.Text = arrRes(SettingsBS.resvar, 680) '"Password"

                    .Phonebook_lblLNFolderName.Text = arrRes(SettingsBS.resvar, 1264) '"Folder Name"

                    .Phonebook_lblLNServer.Text = "Lotus Notes " & arrRes(SettingsBS.resvar, 442) & ":" '"Lotus Notes Server"

                    ' Every period is removed from entry 74 before the colon is added, which drops
                    ' a trailing ....
                    .Phonebook_lblOLFolderName.Text = arrRes(SettingsBS.resvar, 74).Replace(".", "") & ":" '"MS Outlook Folder Name"
                    .Phonebook_lblUrl.Text = arrRes(SettingsBS.resvar, 1260) 'Url Address
                    ' Both URL search labels take entry 1261 with its colons removed, add a
                    ' qualifier in parentheses (entry 486 for one, 485 for the other), then end
                    ' with a colon.
                    .Phonebook_lblUrlSearch.Text = arrRes(SettingsBS.resvar, 1261).Replace(":", "") & " (" & arrRes(SettingsBS.resvar, 486) & "):" 'Url Search
                    .Phonebook_lblUrlSearchName.Text = arrRes(SettingsBS.resvar, 1261).Replace(":", "") & " (" & arrRes(SettingsBS.resvar, 485) & "):" 'Url Search
                    .Phonebook_chkAutolink.Text = arrRes(SettingsBS.resvar, 1271)

                    .Phonebook_chkACDLoggedOn.Text = arrRes(SettingsBS.resvar, 1272)    '"Use only logged on ACD Agents"
                    .Phonebook_cmdOLFolderName.Text = arrRes(SettingsBS.resvar, 812)

                    ' The prefix is literal; only the folder word comes from entry 811.
                    .Phonebook_lblDavidFolderName.Text = "David-" & arrRes(SettingsBS.resvar, 811)

                    .Phonebook_grpGeneral.Text = arrRes(SettingsBS.resvar, 1270)   '"General"
                    .Phonebook_chkSynch.Text = arrRes(SettingsBS.resvar, 862)
                    .Phonebook_chkPopup.Text = arrRes(SettingsBS.resvar, 816)

                    .Phonebook_lblNoPhonebookSelected.Text = arrRes(SettingsBS.resvar, 1276)    '"No Phonebook selected"

                    ' From here each data source has its own nested Try with an empty Catch. A
                    ' failure in one source's labels neither stops the next source nor sets err.
                    Try
                        .Phonebook_lblSQLDatabase.Text = arrRes(SettingsBS.resvar, 1286) & ":"
                        .Phonebook_lblSQLServer.Text = arrRes(SettingsBS.resvar, 1285) & ":"
                        .Phonebook_lblSQLTable.Text = arrRes(SettingsBS.resvar, 1287) & ":"
                        .Phonebook_lblSQLUser.Text = arrRes(SettingsBS.resvar, 683) & ":"
                        .Phonebook_lblSQLPW.Text = arrRes(SettingsBS.resvar, 680) & ":"

                        'fields
                        .Phonebook_lblFieldName.Text = arrRes(SettingsBS.resvar, 485) & ":"
                        .Phonebook_lblFieldAddress.Text = arrRes(SettingsBS.resvar, 417) & ":"
                        .Phonebook_lblFieldPhone.Text = arrRes(SettingsBS.resvar, 486) & ":"
                        .Phonebook_lblFieldCompany.Text = arrRes(SettingsBS.resvar, 1901) & ":"
                        .Phonebook_lblFieldLatitude.Text = "Google Latitude User ID:"
                        .Phonebook_lblEmail.Text = "Email:"
                        .Phonebook_lblID.Text = arrRes(SettingsBS.resvar, 1289) & ":"

                        .Phonebook_cmdFieldAdd.Text = arrRes(SettingsBS.resvar, 481)     '"Add"
                        .Phonebook_cmdFieldRemove.Text = arrRes(SettingsBS.resvar, 173)  '"Remove"
                        .FieldPage.Text = arrRes(SettingsBS.resvar, 1288)    '"Field"
                    Catch
                    End Try

                    Try
                        ' LDAP labels use entries 1290 to 1293 plus the shared user and password
                        ' entries 683 and 680, each followed by a colon.
                        .Phonebook_lblLDAPServer.Text = arrRes(SettingsBS.resvar, 1290) & ":"
                        .Phonebook_lblLDAPUser.Text = arrRes(SettingsBS.resvar, 683) & ":"
                        .Phonebook_lblLDAPPW.Text = arrRes(SettingsBS.resvar, 680) & ":"
                        .Phonebook_lblLDAPSizeLimit.Text = arrRes(SettingsBS.resvar, 1292) & ":"
                        .Phonebook_lblLDAPPageSize.Text = arrRes(SettingsBS.resvar, 1291) & ":"
                        .Phonebook_lblLDAPFilter.Text = arrRes(SettingsBS.resvar, 1293) & ":"
                    Catch
                    End Try

                    Try
                        .Phonebook_lblODBCName.Text = "ODBC " & arrRes(SettingsBS.resvar, 458) & ":"
                        .Phonebook_lblODBCTableName.Text = arrRes(SettingsBS.resvar, 1287) & ":"
                        .Phonebook_lblODBCUser.Text = arrRes(SettingsBS.resvar, 683) & ":"
                        .Phonebook_lblODBCPW.Text = arrRes(SettingsBS.resvar, 680) & ":"
                    Catch

                    End Try

                    Try
                        .Phonebook_lblMSExchangeFoldername.Text = arrRes(SettingsBS.resvar, 1762) & ":"
                        .Phonebook_lblMSExchangeServer.Text = arrRes(SettingsBS.resvar, 1761) & ":"
                        .Phonebook_lblMSExchangeUser.Text = arrRes(SettingsBS.resvar, 683) & ":"
                        .Phonebook_lblMSExchangePW.Text = arrRes(SettingsBS.resvar, 680) & ":"
                        .Phoenbook_cmdMSExchangeFolder.Text = arrRes(SettingsBS.resvar, 35) 'Browse

                        .Phonebook_radMSExchangeUser1.Text = arrRes(SettingsBS.resvar, 683)   'Username and Password (Basic Auth)
                        .Phonebook_radMSExchangeUser2.Text = arrRes(SettingsBS.resvar, 1760)   'Email and Password (OAuth Auth)
                        .Phonebook_grpMSExchangeMethod.Text = arrRes(SettingsBS.resvar, 1763)   'Login method

                        .Phonebook_chkMSExchangeSSL.Text = arrRes(SettingsBS.resvar, 1764)     'SSL Encrypted

                        .Phonebook_lblGoogleUser.Text = arrRes(SettingsBS.resvar, 683) & ":"    '"User"
                        .Phonebook_lblGooglePW.Text = arrRes(SettingsBS.resvar, 680) & ":"  '"PW"
                    Catch ex As Exception

                    End Try


                    Try
                        ' Tab pages in both tab controls are reached by position. A missing page
                        ' throws and skips only the rest of this small block.
                        .phonebook_TabControlMain.TabPages(0).Text = arrRes(SettingsBS.resvar, 1765) '"Access Method"
                        .phonebook_TabControlMain.TabPages(1).Text = arrRes(SettingsBS.resvar, 1163) '"Call Out"
                        .Phonebook_TabControl.TabPages(0).Text = arrRes(SettingsBS.resvar, 380).Replace("&", "") ' "Server"
                        .DataPage.Text = arrRes(SettingsBS.resvar, 1766) ' "Data"

                        .Phonebook_cmdReadData.Text = arrRes(SettingsBS.resvar, 1767) ' "Read Data"
                    Catch

                    End Try

                    ' This Try also covers the department labels and grid headers further down. An
                    ' exception in the refresh or internet-data lines therefore skips those as
                    ' well, without setting err.
                    Try
                        .Phonebook_grpRefresh.Text = arrRes(SettingsBS.resvar, 1770)  '"Automatic Refresh"
                        .Phonebook_chkRefresh.Text = arrRes(SettingsBS.resvar, 1771) '"Activate"
                        .Phonebook_lblRefresh.Text = arrRes(SettingsBS.resvar, 1772) & ":"  '"Time"
                        .Phonebook_cmdRefresh.Text = arrRes(SettingsBS.resvar, 1773) ' "Refresh Now"

                        ' SelectedIndex is saved before Clear resets the selection and restored
                        ' after the 15 items are re-added in the same order, so the same interval
                        ' stays selected. For example, index 5 is 4 followed by entry 1776 both
                        ' before and after. A saved -1 restores no selection.
                        Dim refint As Integer = .Phonebook_cboRefresh.SelectedIndex
                        .Phonebook_cboRefresh.Items.Clear()
                        .Phonebook_cboRefresh.Items.Add("1 " & arrRes(SettingsBS.resvar, 1774)) '"min"
                        .Phonebook_cboRefresh.Items.Add("10 " & arrRes(SettingsBS.resvar, 1774)) '"min"
                        .Phonebook_cboRefresh.Items.Add("30 " & arrRes(SettingsBS.resvar, 1774)) '"min"
                        .Phonebook_cboRefresh.Items.Add("1 " & arrRes(SettingsBS.resvar, 1775)) ' "hour"
                        .Phonebook_cboRefresh.Items.Add("2 " & arrRes(SettingsBS.resvar, 1776)) '"hours"
                        .Phonebook_cboRefresh.Items.Add("4 " & arrRes(SettingsBS.resvar, 1776)) '"hours"
                        .Phonebook_cboRefresh.Items.Add("8 " & arrRes(SettingsBS.resvar, 1776)) '"hours"
                        .Phonebook_cboRefresh.Items.Add("12 " & arrRes(SettingsBS.resvar, 1776)) '"hours"
                        .Phonebook_cboRefresh.Items.Add("1 " & arrRes(SettingsBS.resvar, 1777)) '"day"
                        .Phonebook_cboRefresh.Items.Add("2 " & arrRes(SettingsBS.resvar, 1778)) '"days"
                        .Phonebook_cboRefresh.Items.Add("3 " & arrRes(SettingsBS.resvar, 1778)) '"days"
                        .Phonebook_cboRefresh.Items.Add("4 " & arrRes(SettingsBS.resvar, 1778)) '"days"
                        .Phonebook_cboRefresh.Items.Add("1 " & arrRes(SettingsBS.resvar, 1779)) '"week"
                        .Phonebook_cboRefresh.Items.Add("2 " & arrRes(SettingsBS.resvar, 1780)) '"weeks"
                        .Phonebook_cboRefresh.Items.Add("1 " & arrRes(SettingsBS.resvar, 1781)) '"month"

                        .Phonebook_cboRefresh.SelectedIndex = refint

                        'Internet Data
                        .Phonebook_grpIntWeb.Text = arrRes(SettingsBS.resvar, 1785) ' "Phone Numbers with Internet Data"
                        .Phonebook_lblTimeout.Text = arrRes(SettingsBS.resvar, 1786) & ":"  '"Look up at maximum"
                        .phonebook_cmdListCountries.Text = arrRes(SettingsBS.resvar, 1787) ' "Show Countries"
                        .phonebook_cmdCacheDelete.Text = arrRes(SettingsBS.resvar, 1788) ' "Delete Cache"
                        .Phonebook_chkIntWeb.Text = arrRes(SettingsBS.resvar, 356)

                        .Phonebook_grpBestMatch.Text = arrRes(SettingsBS.resvar, 1019) ' "Best Match"
                        .Phonebook_lblBestMatch.Text = arrRes(SettingsBS.resvar, 1790) & ":" ' "Match best at least"

                        .Phonebook_chkBestMatch.Text = arrRes(SettingsBS.resvar, 356)

                        Try
                            ' Same save, rebuild and restore pattern as the refresh list, here
                            ' with five items. Its own Try keeps a failure here from skipping the
                            ' department labels and grid headers.
                            Dim mt As Integer = .Phonebook_cboMatchMethod.SelectedIndex

                            .Phonebook_grpMatchMethod.Text = arrRes(SettingsBS.resvar, 2020) 'Search Method
                            .Phonebook_cboMatchMethod.Items.Clear()
                            .Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2021)) '"Fast Text Search 
                            .Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2022)) '"Precise Search
                            .Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2023)) '"Use own logic

                            .Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2024)) '"Google Search
                            .Phonebook_cboMatchMethod.Items.Add(arrRes(SettingsBS.resvar, 2025)) '"Bing Search

                            .Phonebook_cboMatchMethod.SelectedIndex = mt
                        Catch

                        End Try

                        'Department
                        .NumberingPlan_grpDepartment.Text = arrRes(SettingsBS.resvar, 1970) '"Department"
                        .NumberingPlan_lblDepID.Text = arrRes(SettingsBS.resvar, 1972) & ":" ' "ID"
                        .NumberingPlan_lblDep.Text = arrRes(SettingsBS.resvar, 1971) & ":" ' "Name"
                        .NumberingPlan_lblDepList.Text = arrRes(SettingsBS.resvar, 1973) & ":" ' "Department List"
                        .NumberingPlan_cmdDepNumberPlan.Text = arrRes(SettingsBS.resvar, 1976) ' "Numbering Plan"

                        ' Add and Remove buttons throughout the window share entries 1803 and
                        ' 1804.
                        .NumberingPlan_cmdDepAdd.Text = arrRes(SettingsBS.resvar, 1803)
                        .NumberingPlan_cmdDepRemove.Text = arrRes(SettingsBS.resvar, 1804)

                        'Change Column names in DataGrid
                        Dim phoneb As AllPhoneBooks.strucPhonebook
                        ' Headers 1, 2, 10 and 11 of every phonebook grid are renamed, so each
                        ' grid needs at least 12 columns. If one has fewer, the indexer throws and
                        ' the Catch ends the loop, leaving the remaining phonebooks unrenamed.
                        For Each phoneb In modApplication.Books.colPhonebooks
                            phoneb.DataGrid.Columns(1).HeaderText = arrRes(SettingsBS.resvar, 485)  '"Name"
                            phoneb.DataGrid.Columns(2).HeaderText = arrRes(SettingsBS.resvar, 486) ' "Phone"
                            phoneb.DataGrid.Columns(10).HeaderText = arrRes(SettingsBS.resvar, 1901) ' "Company"
                            phoneb.DataGrid.Columns(11).HeaderText = arrRes(SettingsBS.resvar, 417) ' "Address"
                        Next
                    Catch ex As Exception

                    End Try

                    'Remark
                    .Phonebook_lblRemark.Text = arrRes(SettingsBS.resvar, 1281)  '"Remark"
                    .Phonebook_lblRemarkText.Text = arrRes(SettingsBS.resvar, 1282) '"The two entries below are the prefix and postfix that are added..."
                Catch
                    err = True
                End Try

                'Feature
                Try
                    .Tab_Feature.Text = arrRes(SettingsBS.resvar, 1878) '"Feature"

                    .FeatureMaps_grpRoute.Text = arrRes(SettingsBS.resvar, 1880) '"Route Calculation"
                    ' The sample address after entry 1560 is literal text and is not translated.
                    .FeatureMaps_lblRouteHomeAddressSample.Text = arrRes(SettingsBS.resvar, 1560) & ":  Berlin, Alexanderplatz 1"
                    .FeatureMaps_lblRouteHomeAddress.Text = arrRes(SettingsBS.resvar, 1881) & ":" '"User Home Address"

                    'add
                    .cmdAddressAdd.Text = arrRes(SettingsBS.resvar, 1803)
                    'remove
                    .cmdAddressRemove.Text = arrRes(SettingsBS.resvar, 1804)
                    'list
                    .lblAddressList.Text = arrRes(SettingsBS.resvar, 1882) & ":"   '"UserID/Address List"

                    ' Provider names are literal and stay the same in every language; only the
                    ' descriptions come from the array.
                    .FeatureMaps_grpCalculate.Text = "Google " & arrRes(SettingsBS.resvar, 1879)   '"Calculation"
                    .FeatureMaps_chkCalc0.Text = "Google"
                    .FeatureMaps_chkCalc1.Text = "MapQuest"
                    .FeatureMaps_chkCalc2.Text = arrRes(SettingsBS.resvar, 1894) '"Numeric"

                    .FeatureMaps_lblCalc0.Text = arrRes(SettingsBS.resvar, 1896) '"Route on Google Maps via Default Browser."
                    .FeatureMaps_lblCalc1.Text = arrRes(SettingsBS.resvar, 1897) '"Route on MapQuest Maps via Default Browser."
                    .FeatureMaps_lblCalc2.Text = arrRes(SettingsBS.resvar, 1898) '"Calculates Path, Distance and Time in Kilometers."

                    ' The ... suffix is added in code, not stored in entry 1875.
                    .FeatureMaps_cmdGoogleKey.Text = arrRes(SettingsBS.resvar, 1875) & "..."   '"Click here if you have a Google Maps API Key..."
                    .FeatureMaps_lblNote.Text = arrRes(SettingsBS.resvar, 1899) '"Note: This will open a browser session."

                    .FeatureMaps_grpUnit.Text = arrRes(SettingsBS.resvar, 1930) '"Unit"
                    .FeatureMaps_radKM.Text = arrRes(SettingsBS.resvar, 1931) '"Kilometer"
                    .FeatureMaps_radMI.Text = arrRes(SettingsBS.resvar, 1932) '"Mile"
                    .FeatureMaps_grpTarget.Text = arrRes(SettingsBS.resvar, 1933) '"Target"
                    .FeatureMaps_radStart.Text = arrRes(SettingsBS.resvar, 1934) '"Start from my current position"
                    .FeatureMaps_radTarget.Text = arrRes(SettingsBS.resvar, 1935) '"Start from user address list"

                    .Feature_grpUser.Text = arrRes(SettingsBS.resvar, 2000) '   "User Presence Control"

                    .Feature_lblUser.Text = arrRes(SettingsBS.resvar, 2001) & ":" ' "User ID"
                    .Feature_lblExtension.Text = arrRes(SettingsBS.resvar, 2002) & ":" ' "Extension"
                    .Feature_cmdUserAdd.Text = arrRes(SettingsBS.resvar, 1803)
                    .Feature_cmdUserRemove.Text = arrRes(SettingsBS.resvar, 1804)

                    ' ListView columns are addressed by index, so Feature_lstUser needs at least
                    ' two columns or the group stops here and sets err.
                    .Feature_lstUser.Columns(0).Text = arrRes(SettingsBS.resvar, 2001) ' "User ID"
                    .Feature_lstUser.Columns(1).Text = arrRes(SettingsBS.resvar, 2002) ' "Extension"

                Catch
                    err = True
                End Try

                'AddIn
                Try
                    .Tab_AddIn.Text = arrRes(SettingsBS.resvar, 1949) ' "Add In"

                    .FeatureAddIn_grpDial.Text = arrRes(SettingsBS.resvar, 1950) '"Dial Out"
                    .Feature_lblDialMethod.Text = arrRes(SettingsBS.resvar, 1950) & ":" ' "Method"

                    ' The dial method selection is saved before Clear and restored after eight
                    ' items are re-added. Index 0 is an empty item, index 1 is entry 1951, and the
                    ' rest are literal protocol or product names.
                    Dim num As Integer = .Feature_cboDialMethod.SelectedIndex

                    .Feature_cboDialMethod.Items.Clear()
                    .Feature_cboDialMethod.Items.Add("")
                    .Feature_cboDialMethod.Items.Add(arrRes(SettingsBS.resvar, 1951)) '"PowerCall Licence"
                    .Feature_cboDialMethod.Items.Add("Aastra MX-ONE")
                    .Feature_cboDialMethod.Items.Add("Aastra BackStage Platinum")

                    .Feature_cboDialMethod.Items.Add("tel://")
                    .Feature_cboDialMethod.Items.Add("wtai://")

                    .Feature_cboDialMethod.Items.Add("TAPI")
                    .Feature_cboDialMethod.Items.Add("TSAPI")


                    ' Setting SelectedIndex beyond the new list throws
                    ' ArgumentOutOfRangeException, so the restore has its own Try and the
                    ' parameter labels after it are still set.
                    Try
                        .Feature_cboDialMethod.SelectedIndex = num
                    Catch

                    End Try

                    .Feature_lblDialServer.Text = arrRes(SettingsBS.resvar, 1952) & ":" ' "Server"
                    .Feature_lblDialParams.Text = arrRes(SettingsBS.resvar, 1953) & ":" '"Parameters"


                    ' Windows Forms labels by default turn && into a single displayed &, so the
                    ' example URL shows one & between its query parameters.
                    .Feature_lblParameterHelp.Text = arrRes(SettingsBS.resvar, 1954) & ":  PBXSERVER, DEVICE, PHONENUMBER" & vbCrLf & vbCrLf _
                        & "e.g.  https://PBXSERVER/dial?from=DEVICE&&to=PHONENUMBER"
                Catch
                    err = True
                End Try

                'Security
                Try
                    ' The device and IP panes share entries 1805, 1806, 1809, 1802, 1803 and 1804.
                    ' Failures in this group are caught but not logged.
                    .Security_TabPage1.Text = arrRes(SettingsBS.resvar, 1800)
                    .Security_TabPage2.Text = arrRes(SettingsBS.resvar, 1801)

                    .Security_lblDeviceHint.Text = arrRes(SettingsBS.resvar, 1805)
                    .Security_lblDeviceHint2.Text = arrRes(SettingsBS.resvar, 1806)
                    .Security_lblIPAddressesHint.Text = arrRes(SettingsBS.resvar, 1805)
                    .Security_lblIPAddressesHint2.Text = arrRes(SettingsBS.resvar, 1806)

                    .lblDevicefrom.Text = arrRes(SettingsBS.resvar, 1809) & ":" 'von
                    .lblDeviceto.Text = arrRes(SettingsBS.resvar, 1802) & ":" 'bis

                    .lblIPfrom.Text = arrRes(SettingsBS.resvar, 1809) & ":" 'von
                    .lblIPto.Text = arrRes(SettingsBS.resvar, 1802) & ":" 'bis

                    .cmdDeviceAdd.Text = arrRes(SettingsBS.resvar, 1803)
                    .cmdDeviceRemove.Text = arrRes(SettingsBS.resvar, 1804)

                    .cmdIPAddressAdd.Text = arrRes(SettingsBS.resvar, 1803)
                    .cmdIPAddressRemove.Text = arrRes(SettingsBS.resvar, 1804)

                    .lblDeviceUserList.Text = arrRes(SettingsBS.resvar, 1807) & ":"
                    .lblIPAddressList.Text = arrRes(SettingsBS.resvar, 1808) & ":"
                    .Security_lblDeviceCount.Text = arrRes(SettingsBS.resvar, 1810) & ":"
                Catch

                End Try

                'Trace
                Try
                    ' This group writes to TraceWindow directly rather than through the With
                    ' block, so running this routine also translates the trace window.
                    TraceWindow.cmdConnect.Text = arrRes(SettingsBS.resvar, 1820)
                    TraceWindow.grpFile.Text = arrRes(SettingsBS.resvar, 60).Replace("&", "") '"&File"
                    ' The log file name is literal and appended after the translated text.
                    TraceWindow.chkTraceFile.Text = arrRes(SettingsBS.resvar, 1824) & " PowerDirectoryLog.txt" '"write to file"
                    TraceWindow.cmdOpenTraceFile.Text = arrRes(SettingsBS.resvar, 1822)
                    TraceWindow.cmdDeleteTraceFile.Text = arrRes(SettingsBS.resvar, 1823)
                    TraceWindow.grpWindow.Text = arrRes(SettingsBS.resvar, 1825) '"Window"
                    TraceWindow.lblTraceScroll.Text = arrRes(SettingsBS.resvar, 1826) & ":"  '"Lines"
                    TraceWindow.cmdClearTrace.Text = arrRes(SettingsBS.resvar, 1827)
                    TraceWindow.cmdDump.Text = arrRes(SettingsBS.resvar, 1828)
                Catch

                End Try

                'About
                Try
                    .About_lblUpdate.Text = arrRes(SettingsBS.resvar, 1850)    '"Check our Website regularly for updates."
                    .About_lblMail.Text = arrRes(SettingsBS.resvar, 1851)   '"Your opinion is important to us, please send us a mail if you want to help us improve the software."
                    .About_llblMail.Text = arrRes(SettingsBS.resvar, 1852)     '"Send email to support"
                Catch

                End Try

            End With

            ' One log entry summarises all failed groups and does not name the failing one. An
            ' exception raised outside the groups skips this line and is swallowed by the outer
            ' Catch without logging.
            If err = True Then Call log_add("FILE", "Error while loading resources in load_PropertiesWindow")
        Catch
        End Try
    End Sub


#End Region

#Region "Other loading functions"
#End Region
End Module
