' Drives the feature, feature-map, numbering-plan and location pages of the properties form. The
' dial-method combo feeds ComposeParams, which enables the parameter and server fields that fit
' the chosen method. An address list, a department list and a user/extension list view are each
' edited through a text field, add and remove buttons, and Delete, Ctrl+A and Ctrl+C shortcuts.
' Departments.InterimNumberPlan is shared state: selecting a department copies its plan into it,
' and adding a department with the plan option checked copies it back out. Changing the department
' selection also rebuilds the phonebook's department combo from the list.
Imports System.Runtime.InteropServices


Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

#Region "propertie_featureMap"

#End Region

#Region "Propertie_Numberingplan"
#End Region

#Region "Propertie_Location"
#End Region

    '---------------------------------------------------------------------------------------------------------------------------
    'Log Event
    '---------------------------------------------------------------------------------------------------------------------------
    Public Delegate Sub Log_Add_Delegate(ByVal strType As String, ByVal strErrorText As String)

#Region "FeatureMaps"

    'GOOGLE API KEY
    Private Sub FeatureMaps_cmdGoogleKey_Click(sender As Object, e As EventArgs) Handles FeatureMaps_cmdGoogleKey.Click
        ' Any earlier key window is closed and disposed first, so repeated clicks leave only the
        ' newest one open; errors such as a window that is already disposed are ignored.
        Try
            If GoogleKeyWindow Is Nothing = False Then
                GoogleKeyWindow.Close()
                GoogleKeyWindow.Dispose()
            End If
        Catch
        End Try
        Try
            ' A fresh instance is needed each time because a disposed form cannot be shown again.
            GoogleKeyWindow = New GoogleKeyForm
            GoogleKeyWindow.Show()
        Catch

        End Try
    End Sub

#End Region

#Region "Feature"

    Private Sub cboDialMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feature_cboDialMethod.SelectedIndexChanged
        ' The combo's entries are offset by one from the enum's values, so index 3 becomes enum
        ' value 2, and index 0 becomes -1.
        ComposeParams(CType(Feature_cboDialMethod.SelectedIndex - 1, enumDialMethod))
    End Sub


    ''' <summary>
    ''' Only FREE enables the parameter box; only CUSTOM and WEB enable the server box. The help
    ''' text is assigned only in the FREE branch, and the second Select decides whether it is
    ''' visible.
    ''' </summary>
    Public Sub ComposeParams(ByVal enumMethod As enumDialMethod)
        Select Case enumMethod
            Case enumDialMethod.FREE
                Feature_txtDialParams.Enabled = True
                Feature_txtDialServer.Enabled = False
                Feature_lblParameterHelp.Text = "Variables:  PBXSERVER, DEVICE, PHONENUMBER" & vbNewLine & vbNewLine & "e.g.  https://PBXSERVER/dial?from=DEVICE&&to=PHONENUMBER"
            Case enumDialMethod.CUSTOM
                Feature_txtDialParams.Enabled = False
                Feature_txtDialServer.Enabled = True
            Case enumDialMethod.OUTLOOKSQUARE
                Feature_txtDialParams.Enabled = False
                Feature_txtDialServer.Enabled = False
            Case enumDialMethod.DIALER
                Feature_txtDialParams.Enabled = False
                Feature_txtDialServer.Enabled = False
            Case enumDialMethod.HTTPS
                Feature_txtDialParams.Enabled = False
                Feature_txtDialServer.Enabled = False
            Case enumDialMethod.SKYPE
                Feature_txtDialParams.Enabled = False
                Feature_txtDialServer.Enabled = False
            Case enumDialMethod.WEB
                Feature_txtDialParams.Enabled = False
                Feature_txtDialServer.Enabled = True
            Case Else

        End Select

        ' This is kept apart from the first Select so that a value reaching Case Else above still
        ' disables the parameter label and hides the help.
        Select Case enumMethod
            Case enumDialMethod.FREE
                Feature_lblDialParams.Enabled = True
                Feature_lblParameterHelp.Visible = True
            Case Else
                Feature_lblDialParams.Enabled = False
                Feature_lblParameterHelp.Visible = False
        End Select
    End Sub


    Private Sub cmdAddressAdd_Click(sender As Object, e As EventArgs) Handles cmdAddressAdd.Click
        Dim strDevice As String = "", strOwner As String = "", strUID As String = ""
        Try
            strDevice = FeatureMaps_txtRouteHomeAddress.Text.Trim
        Catch
            MsgBox("Not a valid device!")
            Exit Sub
        End Try

        Try
            ' Blank input is ignored without a message. Any exception thrown by add_lstAddress is
            ' reported as an invalid device.
            If strDevice.Length > 0 Then
                add_lstAddress(strDevice, True)
            End If
        Catch ex As Exception
            MsgBox("Not a valid device!")
            Exit Sub

        End Try
    End Sub

    Private Sub cmdAddressRemove_Click(sender As Object, e As EventArgs) Handles cmdAddressRemove.Click
        Try
            ' Removal runs from the end so that deleting an item does not shift the positions of
            ' items not yet checked; the loop counts from Count down to 1 and indexes with i - 1.
            For i As Integer = lstAddress.Items.Count To 1 Step -1
                Try
                    If lstAddress.GetSelected(i - 1) = True Then lstAddress.Items.RemoveAt(i - 1)
                Catch
                End Try
            Next
            lstAddress.Focus()
        Catch
        End Try
    End Sub

    Private Sub lstDevice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstDevice.SelectedIndexChanged

    End Sub

    Private Sub lstAddress_KeyDown(sender As Object, e As KeyEventArgs) Handles lstAddress.KeyDown
        Dim i As Integer
        Try
            Select Case e.KeyCode
                ' Delete is checked outside the Ctrl test, so Ctrl+Delete also removes the
                ' selected entries.
                Case Keys.Delete
                    cmdAddressRemove.PerformClick()
            End Select

            If e.Control = True Then
                Select Case e.KeyCode
                    Case Keys.A  ' Select All
                        For i = 0 To lstAddress.Items.Count - 1
                            lstAddress.SetSelected(i, True)
                        Next
                    Case Keys.V    'Paste
                        Dim X() As String
                        Dim strBuffer As String = ""

                        ' If the clipboard holds no text, GetData returns Nothing, the Replace
                        ' below throws into the outer Catch, and nothing is pasted.
                        strBuffer = Clipboard.GetData(DataFormats.Text)
                        ' Line feeds are stripped and the text is split on carriage returns, so
                        ' "a" CR LF "b" becomes "a" CR "b" and then the lines "a" and "b"; text
                        ' separated only by line feeds stays a single line.
                        strBuffer = strBuffer.Replace(vbLf, "")
                        X = Split(strBuffer, vbCr)

                        For i = 0 To X.GetUpperBound(0)
                            ' Each line is added on its own, so a line that add_lstAddress rejects
                            ' is skipped and the rest are still added.
                            Try
                                If X(i).Trim.Length > 0 Then
                                    add_lstAddress(X(i).Trim, True)
                                End If
                            Catch
                                'Not a valid SIP
                            End Try
                        Next
                    Case Keys.C     'Copy
                        Dim myItems As New ArrayList
                        Dim Item As String
                        Dim strBuffer As String = ""

                        For Each Item In lstAddress.SelectedItems

                            myItems.Add(Item)
                        Next
                        strBuffer = Join(myItems.ToArray(), vbNewLine)
                        Clipboard.SetData(DataFormats.Text, strBuffer)
                End Select
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Copying the selected text into the entry box also fires its TextChanged handler, which
    ''' enables the add button.
    ''' </summary>
    Private Sub lstAddress_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstAddress.SelectedIndexChanged
        Try
            FeatureMaps_txtRouteHomeAddress.Text = lstAddress.Text
        Catch

        End Try
    End Sub

    Private Sub FeatureMaps_txtRouteHomeAddress_TextChanged(sender As Object, e As EventArgs) Handles FeatureMaps_txtRouteHomeAddress.TextChanged
        If FeatureMaps_txtRouteHomeAddress.Text.Trim.Length > 0 Then
            cmdAddressAdd.Enabled = True
        Else
            cmdAddressAdd.Enabled = False
        End If
    End Sub

#End Region

#Region "Numberingplan"

    Private Sub NumberingPlan_cmdDepAdd_Click(sender As Object, e As EventArgs) Handles NumberingPlan_cmdDepAdd.Click
        Dim ClsDep As clsDepartment

        ' The department is built from the editors. FullName is the ID, two spaces and the name,
        ' so ID 12 and name Sales give "12  Sales".
        ClsDep = New clsDepartment

        Try
            ClsDep.Name = NumberingPlan_txtDep.Text.Trim
            ClsDep.ListID = Val(Numberingplan_cboDepID.Text.Trim)
            ClsDep.FullName = ClsDep.ListID & "  " & ClsDep.Name
            ClsDep.useNumberPlan = NumberingPlan_chkDepUseNumberPlan.Checked
            ' The shared interim plan is passed through clsGeneral.ObjectCopy only when the
            ' checkbox is ticked; otherwise NumberPlan keeps clsDepartment's default.
            If ClsDep.useNumberPlan Then
                ClsDep.NumberPlan = clsGeneral.ObjectCopy(Departments.InterimNumberPlan)
            End If

        Catch
            MsgBox("Data are not valid!")
            Exit Sub
        End Try

        Try
            ' An exact FullName match replaces the existing entry; a new ID or name clash is
            ' refused. With "12  Sales" present, 12/Sales replaces it, 12/Support is refused for
            ' its ID, and 13/Sales is refused for its name.
            If Departments.IsFullnameExisting(NumberingPlan_lstDep, ClsDep) Then
                Departments.ReplaceInList(NumberingPlan_lstDep, ClsDep)
            Else
                If Departments.IsListIDExisting(NumberingPlan_lstDep, ClsDep) Then
                    MsgBox(arrRes(SettingsBS.resvar, 1977))   'Ein Abteilung mit der ID existiert bereits!
                Else
                    If Departments.IsNameExisting(NumberingPlan_lstDep, ClsDep) Then
                        MsgBox(arrRes(SettingsBS.resvar, 1978)) 'Ein Abteilung mit dem Namen exestiert bereits
                    Else
                        NumberingPlan_lstDep.Items.Add(ClsDep)
                    End If
                End If
            End If
        Catch

        End Try
    End Sub

    Private Sub NumberingPlan_cmdDepRemove_Click(sender As Object, e As EventArgs) Handles NumberingPlan_cmdDepRemove.Click
        Try
            ' This runs backwards for the same reason as the address list: removing an item must
            ' not shift the indexes still to be visited.
            For i As Integer = NumberingPlan_lstDep.Items.Count To 1 Step -1
                Try
                    If NumberingPlan_lstDep.GetSelected(i - 1) = True Then NumberingPlan_lstDep.Items.RemoveAt(i - 1)
                Catch
                End Try
            Next
            NumberingPlan_lstDep.Focus()
        Catch
        End Try
    End Sub

    Private Sub NumberingPlan_lstDep_KeyDown(sender As Object, e As KeyEventArgs) Handles NumberingPlan_lstDep.KeyDown
        Try
            Dim i As Integer
            Select Case e.KeyCode
                Case Keys.Delete
                    NumberingPlan_cmdDepRemove.PerformClick()
            End Select

            If e.Control = True Then
                Select Case e.KeyCode
                    Case Keys.A  ' Select All
                        For i = 0 To NumberingPlan_lstDep.Items.Count - 1
                            NumberingPlan_lstDep.SetSelected(i, True)
                        Next
                    Case Keys.C     'Copy
                        Dim myItems As New ArrayList
                        Dim Item As clsDepartment
                        Dim strBuffer As String = ""

                        ' The list holds clsDepartment objects, so Ctrl+C copies their FullName
                        ' values, one per line. This list has no paste shortcut.
                        For Each Item In NumberingPlan_lstDep.SelectedItems
                            myItems.Add(Item.FullName)
                        Next
                        strBuffer = Join(myItems.ToArray(), vbNewLine)
                        Clipboard.SetData(DataFormats.Text, strBuffer)
                End Select
            End If
        Catch
        End Try
    End Sub

    Private Sub NumberingPlan_lstDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NumberingPlan_lstDep.SelectedIndexChanged
        Dim ClsDep As clsDepartment
        Try
            ' With nothing selected, ClsDep is Nothing and reading Name throws into the Catch, so
            ' the editors and the interim plan keep their values.
            ClsDep = CType(NumberingPlan_lstDep.SelectedItem, clsDepartment)
            NumberingPlan_txtDep.Text = ClsDep.Name
            Numberingplan_cboDepID.Text = ClsDep.ListID.ToString
            NumberingPlan_chkDepUseNumberPlan.Checked = ClsDep.useNumberPlan
            ' Loading the selected department's plan into Departments.InterimNumberPlan makes it
            ' the plan that the next Add stores when the checkbox is ticked.
            Departments.InterimNumberPlan = clsGeneral.ObjectCopy(ClsDep.NumberPlan)
        Catch

        End Try

        Try
            If NumberingPlan_lstDep.SelectedIndex >= 0 Then
                NumberingPlan_cmdDepRemove.Enabled = True
            Else
                NumberingPlan_cmdDepRemove.Enabled = False
            End If
        Catch

        End Try

        ' The phonebook combo is rebuilt only here, when the selection changes, from whatever the
        ' department list holds at that moment.
        Try


            If NumberingPlan_lstDep.Items.Count > 0 Then
                Phonebook_cboDep.Enabled = True
                Phonebook_lblDep.Enabled = True
                Phonebook_cboDep.Items.Clear()
                ' A default-constructed clsDepartment is placed first, ahead of the real
                ' departments.
                Phonebook_cboDep.Items.Add(New clsDepartment)
                For Each ClsDep In NumberingPlan_lstDep.Items
                    Phonebook_cboDep.Items.Add(ClsDep)
                Next
            Else

                Phonebook_cboDep.Enabled = False
                Phonebook_lblDep.Enabled = False
            End If
        Catch
        End Try

    End Sub

    Private Sub NumberingPlan_txtDep_TextChanged(sender As Object, e As EventArgs) Handles NumberingPlan_txtDep.TextChanged
        ' Both the name and the ID must be non-blank. The ID combo's SelectedIndexChanged calls
        ' this handler with Nothing arguments, which it never reads.
        If NumberingPlan_txtDep.Text.Trim.Length > 0 And Numberingplan_cboDepID.Text.Trim.Length > 0 Then
            NumberingPlan_cmdDepAdd.Enabled = True
        Else
            NumberingPlan_cmdDepAdd.Enabled = False
        End If
    End Sub

    Private Sub NumberingPlan_cmdDepNumberPlan_Click(sender As Object, e As EventArgs) Handles NumberingPlan_cmdDepNumberPlan.Click
        Try
            ' On the first click the window is Nothing and Dispose throws; the empty Catch absorbs
            ' this.
            NumberingPlanWindow.Dispose()
        Catch
        End Try

        Try
            NumberingPlanWindow = New NumberingPlanForm()
            ' The window is centred over this form: at Left 100 and Width 800, a 400-wide window
            ' gets Left 100 + (800 - 400) / 2 = 300.
            NumberingPlanWindow.Location = New Point(Me.Left + (Me.Width - NumberingPlanWindow.Width) / 2, Me.Top + (Me.Height - NumberingPlanWindow.Height) / 2)
            ' The title is resource text 230 with every "&" removed, followed by the department ID
            ' and name currently in the editors.
            NumberingPlanWindow.Text = arrRes(SettingsBS.resvar, 230).Replace("&", "") & "  -  " & Numberingplan_cboDepID.Text & "   " & NumberingPlan_txtDep.Text
            NumberingPlanWindow.ShowDialog()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' KeyPress fires before the key changes the text, so the checks below see the text as it was
    ''' before this key.
    ''' </summary>
    Private Sub Numberingplan_cboDepID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Numberingplan_cboDepID.KeyPress
        Select Case e.KeyChar
            Case "0"c To "9"c
                ' A digit typed into an empty box is accepted without the numeric and length
                ' check.
                If Numberingplan_cboDepID.Text.Length = 0 Then Exit Sub

            Case Else
                ' Every non-digit character, Backspace included, is replaced with Chr(0).
                e.KeyChar = Chr(0)
        End Select


        ' Text that is not numeric or is longer than three characters blocks the key and clears
        ' the box. With "123", a fourth digit is accepted; with "1234", the next key clears the
        ' box.
        If Not IsNumeric(Numberingplan_cboDepID.Text) Or Numberingplan_cboDepID.Text.Length > 3 Then
            e.KeyChar = Chr(0)
            Numberingplan_cboDepID.Text = ""
            Exit Sub
        End If
    End Sub

    Private Sub Numberingplan_cboDepID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Numberingplan_cboDepID.SelectedIndexChanged
        NumberingPlan_txtDep_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub NumberingPlan_chkDepUseNumberPlan_CheckedChanged(sender As Object, e As EventArgs) Handles NumberingPlan_chkDepUseNumberPlan.CheckedChanged
        ' The plan button is enabled only when the plan option is checked, matching Add, which
        ' copies the interim plan only in that case.
        NumberingPlan_cmdDepNumberPlan.Enabled = NumberingPlan_chkDepUseNumberPlan.Checked
    End Sub

    Private Sub NumberingPlan_llMore_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles NumberingPlan_llMore.LinkClicked
        Dim tn As TreeNode
        Try
            ' Only top-level nodes are searched. The first one tagged "PHONEBOOK" is selected, the
            ' phonebook tab control is switched to its second tab, and the department name box
            ' gets focus.
            For Each tn In TreeView1.Nodes
                If tn.Tag = "PHONEBOOK" Then
                    TreeView1.SelectedNode = tn
                    phonebook_TabControlMain.SelectedIndex = 1
                    NumberingPlan_txtDep.Focus()
                    Exit Sub
                End If
            Next
        Catch
        End Try
    End Sub

#End Region

#Region "Location"

    Private Sub Feature_cmdUserAdd_Click(sender As Object, e As EventArgs) Handles Feature_cmdUserAdd.Click
        Dim Item As ListViewItem

        Try

            ' Both fields must be non-blank after trimming.
            If Feature_txtExtension.Text.Trim.Length = 0 Or Feature_txtUser.Text.Trim.Length = 0 Then
                MsgBox(arrRes(SettingsBS.resvar, 2003))    'Bitte gültige Daten eingeben!
                Exit Sub
            Else
                For Each Item In Feature_lstUser.Items
                    ' A row is a duplicate if the trimmed user name or the extension matches
                    ' case-insensitively, so "Anna"/"20" is refused when "ANNA"/"21" exists.
                    If Item.Text.Trim.ToUpper = Feature_txtUser.Text.Trim.ToUpper Or Item.SubItems(1).Text.Trim.ToUpper = Feature_txtExtension.Text.Trim.ToUpper Then
                        MsgBox(arrRes(SettingsBS.resvar, 2004))    'Diese Daten sind bereits vorhanden!
                        Exit Sub
                    End If
                Next

                ' The user name becomes the row text and the extension goes into the first
                ' sub-item, which is the SubItems(1) compared above.
                Item = New ListViewItem
                Item.Text = Feature_txtUser.Text.Trim
                Item.SubItems.Add(Feature_txtExtension.Text.Trim)

                Feature_lstUser.Items.Add(Item)

            End If
        Catch ex As Exception


        End Try
    End Sub

    Private Sub Feature_cmdUserRemove_Click(sender As Object, e As EventArgs) Handles Feature_cmdUserRemove.Click

        Dim Item As ListViewItem
        Try
            ' Rows are removed from the end so that the remaining indexes stay valid.
            For i As Integer = Feature_lstUser.Items.Count - 1 To 0 Step -1
                Item = Feature_lstUser.Items(i)
                If Item.Selected Then
                    Item.Remove()
                End If
            Next


        Catch
        End Try
    End Sub

    Private Sub Feature_lstUser_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles Feature_lstUser.ColumnClick

    End Sub

    Private Sub Feature_lstUser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feature_lstUser.SelectedIndexChanged
        Try
            ' With no selection, SelectedItems(0) throws and the editors keep their contents; the
            ' next block then disables the remove button.
            Feature_txtUser.Text = Feature_lstUser.SelectedItems(0).Text
            Feature_txtExtension.Text = Feature_lstUser.SelectedItems(0).SubItems(1).Text
        Catch
        End Try

        Try
            If Feature_lstUser.SelectedItems.Count > 0 Then
                Feature_cmdUserRemove.Enabled = True
            Else
                Feature_cmdUserRemove.Enabled = False
            End If
        Catch
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' A result starts with an empty message and isValid False until it is filled in.
    ''' </summary>
    Public Class clsLicenseOnlineResult
        Public Message As String = ""
        Public isValid As Boolean = False
        Public ReturnCode As enumReturnCode
        Public ReturnSubCode As enumReturnSubCode
    End Class


    Private Class strucBuddyListViewTag
        Public strTAG As String
        Public BackColor As Color
        Public Icon As Image
        Public IconFile As String
        Public ImageKeyDefault As String
    End Class


    Public Enum enumBuddyGeneralRow
        DiversionAllowed = 0
        IdentificationBeforePickup = 1
    End Enum

    ''' <summary>
    ''' Values 0 to 9 are consecutive, while the last five are set explicitly from 995 to 999 and
    ''' are not declared in numeric order, so their values do not depend on declaration order.
    ''' </summary>
    Public Enum enumPhonebookPosition
        FILE = 0
        MSEXCHANGE = 1
        LOTUSNOTES = 2
        DAVID = 3
        SQL = 4
        LDAP = 5
        EXCEL = 6
        ACCESS = 7
        ODBC = 8
        GOOGLE = 9
        OLCONTACT = 996
        OLADRESSBOOK = 995
        CENTRAL = 997
        BPINTERN = 998
        WEB = 999
    End Enum


End Class
