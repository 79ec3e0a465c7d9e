' Manages the phonebook list on the properties form: reordering or copying phonebooks by drag and
' drop, deleting with the Delete key, and loading the selected phonebook into the editing tabs.
' KeyDown and KeyUp keep the Phonebook_CtrlPressed flag, which ItemDrag reads to start either a
' copy or a move, and DragEnter and DragDrop then insert the dragged item before the item under
' the cursor. Selecting a phonebook first saves the one being edited, then blanks every
' data-source field, then fills only the fields that belong to the record's data source and lists
' its phone columns. PhonebookLastSelectedIndex and PhonebookCurrent carry state from one
' selection to the next.
Imports System.ComponentModel.Design

Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceProcess
Imports System.Data.Odbc

Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel_Distance As New System.Windows.Forms.Panel


    '
    Friend WithEvents HeaderProperties As New clsHeaderTemplate
    '
#Region "UMTS records tool bar and icons"
    Friend WithEvents UMToolStrip As New clsToolStripEx
    Friend WithEvents UMTSI_Record As New System.Windows.Forms.ToolStripButton
    Friend WithEvents UMTSI_Stop As New System.Windows.Forms.ToolStripButton
    Friend WithEvents UMTSI_Play As New System.Windows.Forms.ToolStripButton
    Friend WithEvents UMTSI_Save As New System.Windows.Forms.ToolStripButton
    Friend WithEvents UMTSI_Clear As New System.Windows.Forms.ToolStripButton
    Private WithEvents UMTSI_Record_Timer As New System.Windows.Forms.Timer
#End Region
    ''' <summary>
    ''' One tooltip object per quality checkbox, so each can carry its own text and timing.
    ''' </summary>
    Friend WithEvents TT_SIP_chkQualityAEC As New System.Windows.Forms.ToolTip
    Friend WithEvents TT_SIP_chkQualityAGC As New System.Windows.Forms.ToolTip
    Friend WithEvents TT_SIP_chkQualityCNG As New System.Windows.Forms.ToolTip
    Friend WithEvents TT_SIP_chkQualityVAD As New System.Windows.Forms.ToolTip
    Protected SettingsBS_Saved As New clsStructINISettings
    Private intBuddyPhotoBehaviour As Integer = 0
    Private intBuddyTextAlignment As Integer = 1

    Protected ProfileLastSelectedIndex As Integer = -1
    ''' <summary>
    ''' Holds the list index of the phonebook now loaded into the tabs; -1 means none is loaded, and
    ''' because a real index is never negative the first selection always loads.
    ''' </summary>
    Protected PhonebookLastSelectedIndex As Integer = -1

#Region "Phonebooks: Drag and Drop order"

    ''' <summary>
    ''' object is dropped
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Phonebook_lviewPhonebooks_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Phonebook_lviewPhonebooks.DragDrop

        ' This new item only supplies the ListViewItem type for the format check and GetData
        ' below; it is replaced by the dragged item.
        Dim aObjectToDrop As New ListViewItem

        Dim aHitTestInfo As ListViewHitTestInfo = Nothing
        Dim aTargetItem As ListViewItem = Nothing

        ' The sender is the phonebook list view itself, which is both drag source and drop target,
        ' so reordering happens within one list.
        Dim aListViewTarget As ListView = CType(sender, ListView)

        ' Cursor.Position is in screen coordinates, while HitTest expects client coordinates of
        ' the list view, so the point is converted first.
        Dim aTargetPoint As Point = aListViewTarget.PointToClient(Cursor.Position)

        Try
            ' Drops that carry anything other than a ListViewItem are ignored and the list stays
            ' unchanged.
            If (e.Data.GetDataPresent(aObjectToDrop.GetType)) Then

                aObjectToDrop = e.Data.GetData(aObjectToDrop.GetType)

                Try

                    'Lookup drag target
                    aHitTestInfo = aListViewTarget.HitTest(aTargetPoint)
                    ' Item is Nothing when the drop lands on empty space below the last row; any
                    ' failure here also leaves the target Nothing, and both cases skip the insert.
                    aTargetItem = aHitTestInfo.Item

                Catch

                End Try

                'Add at target position (and not  on?)
                If Not (aTargetItem Is Nothing) And Not (aTargetItem Is aObjectToDrop) Then

                    ' ItemDrag starts the drag with exactly one effect, Copy or Move, so
                    ' AllowedEffect holds that single value and picks the branch.
                    Select Case e.AllowedEffect

                        ' Example with A,B,C,D: dragging A onto C removes A to give B,C,D, C now
                        ' has index 1, and A is inserted there giving B,A,C,D. Dragging D onto B
                        ' gives A,D,B,C. The dragged item always ends up just before the target.
                        Case DragDropEffects.Move

                            'do it so a ListView DataTemplate, if used, works

                            aListViewTarget.Items.Remove(aObjectToDrop)
                            ' The target's index is read after the removal, so it already reflects
                            ' the shortened list.
                            aListViewTarget.Items.Insert(aTargetItem.Index, aObjectToDrop)

                        Case DragDropEffects.Copy

                            ' Copy leaves the original where it is and puts a clone just before
                            ' the target, so the list grows by one item.
                            aListViewTarget.Items.Insert(aTargetItem.Index, (aObjectToDrop.Clone))

                    End Select

                End If

            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' object is moved over the item
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Phonebook_lviewPhonebooks_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Phonebook_lviewPhonebooks.DragEnter

        Dim aObjectToDrop As New ListViewItem

        Try
            ' Only a drag carrying a ListViewItem gets an effect; giving other data
            ' DragDropEffects.None means the drop handler is never raised for it.
            If e.Data.GetDataPresent(aObjectToDrop.GetType) Then

                aObjectToDrop = e.Data.GetData(aObjectToDrop.GetType)

                ' Taking over the allowed effect makes the cursor show a copy or a move, whichever
                ' ItemDrag chose.
                e.Effect = e.AllowedEffect

            Else

                e.Effect = DragDropEffects.None

            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' drag and drop starts, the ListViewItem should me moved with drop
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Phonebook_lviewPhonebooks_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles Phonebook_lviewPhonebooks.ItemDrag

        ' A one-element array holding the item that the user started to drag.
        Dim itms As ListViewItem() = New ListViewItem() {Nothing}

        Try

            itms(0) = e.Item

            ' The flag is kept by the KeyDown and KeyUp handlers, so holding Ctrl when the drag
            ' starts turns it into a copy.
            If Phonebook_CtrlPressed = True Then

                ' DoDragDrop is called late-bound on the sender, which is the list view, and does
                ' not return until the drop or cancel is finished.
                sender.DoDragDrop(itms(0), DragDropEffects.Copy)

            Else

                sender.DoDragDrop(itms(0), DragDropEffects.Move)

            End If

        Catch

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' contrl key pressed?
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Phonebook_lviewPhonebooks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Phonebook_lviewPhonebooks.KeyDown

        Try

            Dim KeyCodes As Keys = e.KeyCode
            ' Any key other than Ctrl clears the flag, so only Ctrl on its own, held at drag
            ' start, gives a copy.
            Select Case KeyCodes

                Case Keys.ControlKey

                    Phonebook_CtrlPressed = True

                Case Else

                    Phonebook_CtrlPressed = False

            End Select

        Catch

        End Try

    End Sub

    Private Sub Phonebook_lviewPhonebooks_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Phonebook_lviewPhonebooks.KeyPress

    End Sub

    ''' <summary>
    ''' keys like ctrl, del, up, down etc
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Phonebook_lviewPhonebooks_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Phonebook_lviewPhonebooks.KeyUp

        Try

            Dim KeyCodes As Keys = e.KeyCode
            Select Case KeyCodes

                ' Delete reuses the context-menu removal handler, passing Nothing for sender and
                ' event arguments.
                Case Keys.Delete

                    'Remove Phonebook
                    Call Me.RemovePhonebookToolStripMenuItem_Click(Nothing, Nothing)

            End Select

        Catch

        End Try

        ' Runs after every key release, whatever the key, so the Ctrl flag never stays set once
        ' keys are released.
        Phonebook_CtrlPressed = False

    End Sub

    ''' <summary>
    ''' Phonebook selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Phonebook_lviewPhonebooks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Phonebook_lviewPhonebooks.SelectedIndexChanged

        Try

            ' A change of selection in the list view can raise this event once with no item
            ' selected (the old one deselected) before the new item is selected; that pass only
            ' hides the tabs and disables removal.
            If (Phonebook_lviewPhonebooks.SelectedItems.Count <= 0) Then

                'no selection

                Phonebook_TabControl.Visible = False

                ' The remove menu entry is found by its item name, so renaming that menu item in
                ' the designer breaks this lookup.
                Me.Phonebook_ContextMenuStrip.Items("RemovePhonebookToolStripMenuItem").Enabled = False

                Exit Sub 'no more action

            Else

                Phonebook_TabControl.Visible = True

                Me.Phonebook_ContextMenuStrip.Items("RemovePhonebookToolStripMenuItem").Enabled = True

            End If

            '
            Dim Item As ListViewItem = Phonebook_lviewPhonebooks.SelectedItems(0)
            '

            '
            'Do not Reuse Listview Content
            '
            If Item.Index = PhonebookLastSelectedIndex Then

                ' Reloading the phonebook that is already shown would overwrite any edits in the
                ' tabs with the stored values, so the same index leaves everything as it is.
                Exit Sub

            End If

            ' Saving has to happen before the fields below are blanked and refilled, otherwise the
            ' edits made to the previous phonebook would be lost.
            If Not (Me.PhonebookCurrent Is Nothing) Then

                'Save Phonebook before creating new instance 
                Call Phonebook_SaveOpenPhonebookData(Me.PhonebookCurrent)

            End If

            '
            Phonebook_TabControl.SelectTab(0)
            '
            PhonebookLastSelectedIndex = Item.Index
            '
            Dim PhonebookSelected As AllPhoneBooks.strucPhonebook
            PhonebookSelected = Item.Tag
            ' From here on PhonebookCurrent is the phonebook that the next selection change will
            ' save.
            Me.PhonebookCurrent = PhonebookSelected

            'hide all
            Try

                Dim ctr As Control
                ' Each phonebook brings its own data grid, so grids of earlier selections are
                ' hidden and only the selected one is placed on the data page.
                For Each ctr In DataPage.Controls
                    ctr.Visible = False
                Next

                PhonebookSelected.DataGrid.Parent = DataPage
                ' Docking to Fill makes the grid take up the whole data page.
                PhonebookSelected.DataGrid.Dock = DockStyle.Fill

                PhonebookSelected.DataGrid.Parent = DataPage
                PhonebookSelected.DataGrid.Visible = True

                '
                'Display Phonebook Grid
                '
                Phonebook_pnlData.Visible = True
            Catch
            End Try

            'General Settings Tab
            Phonebook_txtPhonebookName.Text = PhonebookSelected.Name
            ' The department combo is positioned through Departments.GetComboSelectionIndex using
            ' the department stored in the phonebook.
            Phonebook_cboDep.SelectedIndex = modApplication.Departments.GetComboSelectionIndex(Phonebook_cboDep, PhonebookSelected.Department)
            Phonebook_chkSpeech.Checked = PhonebookSelected.Speech
            Phonebook_chkCommonBook.Checked = PhonebookSelected.CommonBook
            Phonebook_chkSynch.Checked = PhonebookSelected.SynchAtStartup
            Phonebook_chkPopup.Checked = PhonebookSelected.PopUp

            'Data Tab

            'Initialize All comboboxes
            Phonebook_cboFilename.Text = ""
            ' Every data-source field is blanked first so values of the previously shown phonebook
            ' can't remain in fields that the new data source doesn't fill.
            Phonebook_txtUrl.Text = ""
            Phonebook_txtUrlSearch.Text = ""
            Phonebook_txtUrlSearchName.Text = ""
            '
            Phonebook_txtOLFolderID.Text = ""
            Phonebook_txtOLFolderName.Text = ""
            Phonebook_txtLNFolderName.Text = ""
            Phonebook_txtDavidFolderName.Text = ""
            '
            Phonebook_txtLDAPUser.Text = ""
            Phonebook_txtLDAPPW.Text = ""
            Phonebook_txtLDAPServer.Text = ""
            ' 389 is the standard LDAP port and is the default shown when the phonebook is not an
            ' LDAP one.
            Phonebook_txtLDAPPort.Text = "389"
            Phonebook_txtLDAPDN.Text = ""
            Phonebook_txtLDAPFilter.Text = ""
            ' Size limit and page size start at "0"; the LDAP branch below shows a stored 0 as
            ' blank instead.
            Phonebook_txtLDAPSizeLimit.Text = "0"
            Phonebook_txtLDAPPageSize.Text = "0"
            '
            Phonebook_chkCutTrunkAccessCode.Checked = False
            '
            Phonebook_cboExcelFileName.Text = ""
            Phonebook_cboExcelSheetName.Text = ""
            Phonebook_cboExcelSheetName.Items.Clear()
            '
            Phonebook_cboODBCName.Items.Clear()
            ' A failure while blanking one of these combos is ignored, so the remaining resets
            ' still run.
            Try : Phonebook_cboODBCName.Text = "" : Catch : End Try
            Phonebook_cboODBCTableName.Items.Clear()
            Try : Phonebook_cboODBCTableName.Text = "" : Catch : End Try
            Phonebook_txtODBCUser.Text = ""
            Phonebook_txtODBCPW.Text = ""
            '
            Phonebook_cboSQLServer.Items.Clear()
            Try : Phonebook_cboSQLServer.Text = "" : Catch : End Try
            Phonebook_cboSQLDatabase.Items.Clear()
            Try : Phonebook_cboSQLDatabase.Text = "" : Catch : End Try
            Phonebook_cboSQLTable.Items.Clear()
            Try : Phonebook_cboSQLTable.Text = "" : Catch : End Try
            Phonebook_txtSQLUser.Text = ""
            Phonebook_txtSQLPW.Text = ""
            '
            Phonebook_cboFieldName1.Text = ""
            Phonebook_cboFieldName2.Text = ""
            Phonebook_cboFieldName3.Text = ""
            '
            Phonebook_cboFieldAddress1.Text = ""
            Phonebook_cboFieldAddress2.Text = ""
            Phonebook_cboFieldAddress3.Text = ""
            Phonebook_cboFieldAddress4.Text = ""
            '
            Phonebook_cboFieldEmail.Text = ""
            Phonebook_cboFieldCompany.Text = ""
            Phonebook_cboFieldLatitude.Text = ""
            '
            Phonebook_cboFieldTSAPIServer.Text = ""
            '
            Phonebook_cboFieldID.Text = ""
            '
            Phonebook_lviewFieldPhone.Items.Clear()
            ' Stays disabled until a phone field is selected again, because the phone field list
            ' was just emptied.
            Phonebook_cmdFieldRemove.Enabled = False

            '
            'initialize: figure out the type of datasource
            Select Case PhonebookSelected.DataSource

                Case AllPhoneBooks.enumDataSource.File

                    Phonebook_cboType.Text = Phonebook_cboType.Items(0).ToString ' "Data from file"
                    '
                    Phonebook_cboFilename.Text = clsGeneral.ShortenFileName(PhonebookSelected.FileName, modApplication.appPathData)
                    Phonebook_chkFileFirstRecord.Checked = PhonebookSelected.FileRecordDescription
                    '
                    Phonebook_cboFieldName1.Text = PhonebookSelected.FieldName1
                    Phonebook_cboFieldName2.Text = PhonebookSelected.FieldName2
                    Phonebook_cboFieldName3.Text = PhonebookSelected.FieldName3
                    '
                    Phonebook_cboFieldAddress1.Text = PhonebookSelected.FieldAddress1
                    Phonebook_cboFieldAddress2.Text = PhonebookSelected.FieldAddress2
                    Phonebook_cboFieldAddress3.Text = PhonebookSelected.FieldAddress3
                    Phonebook_cboFieldAddress4.Text = PhonebookSelected.FieldAddress4
                    '
                    Phonebook_cboFieldEmail.Text = PhonebookSelected.FieldEmail
                    Phonebook_cboFieldCompany.Text = PhonebookSelected.FieldCompany
                    Phonebook_cboFieldLatitude.Text = PhonebookSelected.FieldLatitude
                    '
                    Phonebook_cboFieldTSAPIServer.Text = PhonebookSelected.FieldTSAPIServer
                    '
                    Phonebook_cboFieldID.Text = PhonebookSelected.FieldID
                    '
                    'First time set Statistics Default
                    '
                    If PhonebookSelected.FieldName1.Length = 0 And _
                       PhonebookSelected.FieldName2.Length = 0 And _
                       PhonebookSelected.FieldName3.Length = 0 Then

                        ' When none of the three name fields is mapped, the mapping is prefilled
                        ' from resource text 1910 followed by a column number: 1 for the first
                        ' name field, 8 for the first address, 2 for the phone field, 4 email, 9
                        ' company, 10 latitude, 6 TSAPI server and 3 ID.
                        Phonebook_cboFieldName1.Text = arrRes(SettingsBS.resvar, 1910) & " " & 1
                        Phonebook_cboFieldName2.Text = ""
                        Phonebook_cboFieldName3.Text = ""
                        '
                        Phonebook_cboFieldAddress1.Text = arrRes(SettingsBS.resvar, 1910) & " " & 8
                        Phonebook_cboFieldAddress2.Text = ""
                        Phonebook_cboFieldAddress3.Text = ""
                        Phonebook_cboFieldAddress4.Text = ""

                        '
                        Dim FieldNumber As New AllPhoneBooks.clsFieldPhoneData
                        FieldNumber.FieldName = arrRes(SettingsBS.resvar, 1910) & " " & 2
                        FieldNumber.Attribute = AllPhoneBooks.enumAttribute.Undefined
                        '
                        PhonebookSelected.arrFieldPhoneList.Add(FieldNumber)
                        '
                        Phonebook_cboFieldEmail.Text = arrRes(SettingsBS.resvar, 1910) & " " & 4
                        Phonebook_cboFieldCompany.Text = arrRes(SettingsBS.resvar, 1910) & " " & 9
                        Phonebook_cboFieldLatitude.Text = arrRes(SettingsBS.resvar, 1910) & " " & 10
                        '
                        Phonebook_cboFieldTSAPIServer.Text = arrRes(SettingsBS.resvar, 1910) & " " & 6
                        '
                        Phonebook_cboFieldID.Text = arrRes(SettingsBS.resvar, 1910) & " " & 3
                        '
                    End If

                Case AllPhoneBooks.enumDataSource.URL

                    ' URL and both linked kinds have no entry in the type combo, so its selection
                    ' is cleared instead.
                    Phonebook_cboType.SelectedIndex = -1 ' the type list has no item for data from the internet or intranet
                    Phonebook_txtUrl.Text = PhonebookSelected.URL
                    Phonebook_txtUrlSearch.Text = PhonebookSelected.URLSearch
                    Phonebook_txtUrlSearchName.Text = PhonebookSelected.URLSearchName
                    Phonebook_chkAutolink.Checked = PhonebookSelected.AutoLink
                    Phonebook_chkACDLoggedOn.Checked = PhonebookSelected.ACDLoggedOn

                Case AllPhoneBooks.enumDataSource.LinkedTSACD

                    Phonebook_cboType.SelectedIndex = -1 ' nor for the linked sources

                Case AllPhoneBooks.enumDataSource.LinkedTSARC

                    Phonebook_cboType.SelectedIndex = -1
                    ' Of the linked kinds only this one carries a setting shown on the form, the
                    ' trunk access code option.
                    Phonebook_chkCutTrunkAccessCode.Checked = PhonebookSelected.CutTrunkAccessCode

                Case AllPhoneBooks.enumDataSource.LotusNotes

                    Phonebook_cboType.Text = Phonebook_cboType.Items(2).ToString ' "Lotus Notes e-mails"
                    '
                    Phonebook_txtLNFolderName.Text = PhonebookSelected.LotusNotesFolderName
                    Phonebook_txtLNUser.Text = PhonebookSelected.LotusNotesUser
                    Phonebook_txtLNPW.Text = PhonebookSelected.LotusNotesPW
                    Phonebook_txtLNServer.Text = PhonebookSelected.LotusNotesServer

                Case AllPhoneBooks.enumDataSource.MicrosoftOutlookDotNET

                    Phonebook_cboType.Text = Phonebook_cboType.Items(3).ToString ' "Microsoft Outlook e-mails"
                    Phonebook_txtDavidFolderName.Text = PhonebookSelected.DavidFolderName

                Case AllPhoneBooks.enumDataSource.MicrosoftSQLServer

                    Phonebook_cboType.Text = Phonebook_cboType.Items(4).ToString ' "Microsoft SQL Server"

                    Phonebook_cboSQLServer.Text = PhonebookSelected.SQLServerName
                    Phonebook_cboSQLDatabase.Text = PhonebookSelected.SQLDatabase
                    Phonebook_cboSQLTable.Text = PhonebookSelected.SQLTable
                    Phonebook_txtSQLUser.Text = PhonebookSelected.SQLUser
                    Phonebook_txtSQLPW.Text = PhonebookSelected.SQLPW
                    '
                    Phonebook_cboFieldName1.Text = PhonebookSelected.FieldName1
                    Phonebook_cboFieldName2.Text = PhonebookSelected.FieldName2
                    Phonebook_cboFieldName3.Text = PhonebookSelected.FieldName3
                    '
                    Phonebook_cboFieldAddress1.Text = PhonebookSelected.FieldAddress1
                    Phonebook_cboFieldAddress2.Text = PhonebookSelected.FieldAddress2
                    Phonebook_cboFieldAddress3.Text = PhonebookSelected.FieldAddress3
                    Phonebook_cboFieldAddress4.Text = PhonebookSelected.FieldAddress4
                    '
                    Phonebook_cboFieldEmail.Text = PhonebookSelected.FieldEmail
                    Phonebook_cboFieldCompany.Text = PhonebookSelected.FieldCompany
                    Phonebook_cboFieldLatitude.Text = PhonebookSelected.FieldLatitude
                    '
                    Phonebook_cboFieldTSAPIServer.Text = PhonebookSelected.FieldTSAPIServer
                    '
                    Phonebook_cboFieldID.Text = PhonebookSelected.FieldID
                    '
                    Phonebook_chkCutTrunkAccessCode.Checked = PhonebookSelected.CutTrunkAccessCode
                    '
                Case AllPhoneBooks.enumDataSource.LDAP

                    Phonebook_cboType.Text = Phonebook_cboType.Items(5).ToString

                    Phonebook_txtLDAPServer.Text = PhonebookSelected.LDAPServerName
                    Phonebook_txtLDAPDN.Text = PhonebookSelected.LDAPDN
                    Phonebook_txtLDAPPort.Text = PhonebookSelected.LDAPPort
                    Phonebook_txtLDAPFilter.Text = PhonebookSelected.LDAPFilter
                    Phonebook_txtLDAPUser.Text = PhonebookSelected.LDAPUser
                    Phonebook_txtLDAPPW.Text = PhonebookSelected.LDAPPW
                    'Only show value if different than 0 (Display Default #0 as blank)
                    If PhonebookSelected.LDAPSizeLimit = 0 Then
                        Phonebook_txtLDAPSizeLimit.Text = ""
                    Else
                        Phonebook_txtLDAPSizeLimit.Text = PhonebookSelected.LDAPSizeLimit
                    End If
                    If PhonebookSelected.LDAPPageSize = 0 Then
                        Phonebook_txtLDAPPageSize.Text = ""
                    Else
                        Phonebook_txtLDAPPageSize.Text = PhonebookSelected.LDAPPageSize
                    End If
                    '
                    Phonebook_cboFieldName1.Text = PhonebookSelected.FieldName1
                    Phonebook_cboFieldName2.Text = PhonebookSelected.FieldName2
                    Phonebook_cboFieldName3.Text = PhonebookSelected.FieldName3
                    '
                    Phonebook_cboFieldAddress1.Text = PhonebookSelected.FieldAddress1
                    Phonebook_cboFieldAddress2.Text = PhonebookSelected.FieldAddress2
                    Phonebook_cboFieldAddress3.Text = PhonebookSelected.FieldAddress3
                    Phonebook_cboFieldAddress4.Text = PhonebookSelected.FieldAddress4
                    '
                    Phonebook_cboFieldEmail.Text = PhonebookSelected.FieldEmail
                    Phonebook_cboFieldCompany.Text = PhonebookSelected.FieldCompany
                    Phonebook_cboFieldLatitude.Text = PhonebookSelected.FieldLatitude
                    '
                    Phonebook_cboFieldTSAPIServer.Text = PhonebookSelected.FieldTSAPIServer
                    '
                    Phonebook_cboFieldID.Text = PhonebookSelected.FieldID

                Case AllPhoneBooks.enumDataSource.MicrosoftExcel

                    Phonebook_cboType.Text = Phonebook_cboType.Items(6).ToString
                    Phonebook_cboExcelFileName.Text = PhonebookSelected.ExcelFileName
                    Phonebook_cboExcelSheetName.Text = PhonebookSelected.ExcelSheetName
                    '
                    Phonebook_cboFieldName1.Text = PhonebookSelected.FieldName1
                    Phonebook_cboFieldName2.Text = PhonebookSelected.FieldName2
                    Phonebook_cboFieldName3.Text = PhonebookSelected.FieldName3
                    '
                    Phonebook_cboFieldAddress1.Text = PhonebookSelected.FieldAddress1
                    Phonebook_cboFieldAddress2.Text = PhonebookSelected.FieldAddress2
                    Phonebook_cboFieldAddress3.Text = PhonebookSelected.FieldAddress3
                    Phonebook_cboFieldAddress4.Text = PhonebookSelected.FieldAddress4
                    '
                    Phonebook_cboFieldEmail.Text = PhonebookSelected.FieldEmail
                    Phonebook_cboFieldCompany.Text = PhonebookSelected.FieldCompany
                    Phonebook_cboFieldLatitude.Text = PhonebookSelected.FieldLatitude
                    '
                    Phonebook_cboFieldTSAPIServer.Text = PhonebookSelected.FieldTSAPIServer
                    '
                    Phonebook_cboFieldID.Text = PhonebookSelected.FieldID

                Case AllPhoneBooks.enumDataSource.MicrosoftAccess

                    Phonebook_cboType.Text = Phonebook_cboType.Items(7).ToString
                    Phonebook_cboAccessFileName.Text = PhonebookSelected.AccessFileName
                    Phonebook_cboAccessTableName.Text = PhonebookSelected.AccessTableName
                    '
                    Phonebook_cboFieldName1.Text = PhonebookSelected.FieldName1
                    Phonebook_cboFieldName2.Text = PhonebookSelected.FieldName2
                    Phonebook_cboFieldName3.Text = PhonebookSelected.FieldName3
                    '
                    Phonebook_cboFieldAddress1.Text = PhonebookSelected.FieldAddress1
                    Phonebook_cboFieldAddress2.Text = PhonebookSelected.FieldAddress2
                    Phonebook_cboFieldAddress3.Text = PhonebookSelected.FieldAddress3
                    Phonebook_cboFieldAddress4.Text = PhonebookSelected.FieldAddress4
                    '
                    Phonebook_cboFieldEmail.Text = PhonebookSelected.FieldEmail
                    Phonebook_cboFieldCompany.Text = PhonebookSelected.FieldCompany
                    Phonebook_cboFieldLatitude.Text = PhonebookSelected.FieldLatitude
                    '
                    Phonebook_cboFieldTSAPIServer.Text = PhonebookSelected.FieldTSAPIServer
                    '
                    Phonebook_cboFieldID.Text = PhonebookSelected.FieldID

                Case AllPhoneBooks.enumDataSource.ODBC

                    Phonebook_cboType.Text = Phonebook_cboType.Items(8).ToString
                    Phonebook_cboODBCName.Text = PhonebookSelected.ODBCName
                    Phonebook_cboODBCTableName.Text = PhonebookSelected.ODBCTableName
                    Phonebook_txtODBCUser.Text = PhonebookSelected.ODBCUser
                    Phonebook_txtODBCPW.Text = PhonebookSelected.ODBCPW
                    '
                    Phonebook_cboFieldName1.Text = PhonebookSelected.FieldName1
                    Phonebook_cboFieldName2.Text = PhonebookSelected.FieldName2
                    Phonebook_cboFieldName3.Text = PhonebookSelected.FieldName3
                    '
                    Phonebook_cboFieldAddress1.Text = PhonebookSelected.FieldAddress1
                    Phonebook_cboFieldAddress2.Text = PhonebookSelected.FieldAddress2
                    Phonebook_cboFieldAddress3.Text = PhonebookSelected.FieldAddress3
                    Phonebook_cboFieldAddress4.Text = PhonebookSelected.FieldAddress4
                    '
                    Phonebook_cboFieldEmail.Text = PhonebookSelected.FieldEmail
                    Phonebook_cboFieldCompany.Text = PhonebookSelected.FieldCompany
                    Phonebook_cboFieldLatitude.Text = PhonebookSelected.FieldLatitude
                    '
                    Phonebook_cboFieldTSAPIServer.Text = PhonebookSelected.FieldTSAPIServer
                    '
                    Phonebook_cboFieldID.Text = PhonebookSelected.FieldID
                    '
                    Phonebook_chkMSExchangeSSL.Checked = PhonebookSelected.MSExchangeSSL

                    ' Both radio buttons are set explicitly so exactly one is checked; a method
                    ' value matching neither case leaves them as they were.
                    Select Case PhonebookSelected.MSExchangeMethod

                        Case AllPhoneBooks.enumMSExchangeMethod.ADODB

                            Phonebook_radMSExchangeMethod0.Checked = True
                            Phonebook_radMSExchangeMethod1.Checked = False

                        Case AllPhoneBooks.enumMSExchangeMethod.EWS

                            Phonebook_radMSExchangeMethod0.Checked = False
                            Phonebook_radMSExchangeMethod1.Checked = True

                    End Select

                    Phonebook_txtMSExchangeFolderID.Text = PhonebookSelected.MSExchangeFolderID

                Case AllPhoneBooks.enumDataSource.MicrosoftExchange

                    Phonebook_cboType.Text = Phonebook_cboType.Items(1).ToString
                    Phonebook_txtMSExchangeUser.Text = PhonebookSelected.MSExchangeUser
                    Phonebook_txtMSExchangePW.Text = PhonebookSelected.MSExchangePW
                    Phonebook_txtMSExchangeFoldername.Text = PhonebookSelected.MSExchangeFolderName
                    Phonebook_txtMSExchangeServer.Text = PhonebookSelected.MSExchangeServer

                    ' Folder type 0 selects the first user option; any other value selects the
                    ' second.
                    If PhonebookSelected.MSExchangeFolderType = 0 Then
                        Phonebook_radMSExchangeUser1.Checked = True
                    Else
                        Phonebook_radMSExchangeUser2.Checked = True
                    End If

                    If PhonebookSelected.MSExchangeDataSource.Length = 0 Then
                        ' An empty data source is replaced by the default provider string and
                        ' written back to the record, so it is saved with that value next time.
                        PhonebookSelected.MSExchangeDataSource = "MSDAIPP.DSO"
                    End If

                    Phonebook_txtMSExchangeDataSource.Text = PhonebookSelected.MSExchangeDataSource

                    ' Method 0 checks the first method radio button, any other value the second.
                    If PhonebookSelected.MSExchangeMethod = 0 Then
                        Phonebook_radMSExchangeMethod0.Checked = True
                    Else
                        Phonebook_radMSExchangeMethod1.Checked = True
                    End If

                    Phonebook_chkMSExchangeSSL.Checked = PhonebookSelected.MSExchangeSSL

                    Phonebook_txtMSExchangeFolderID.Text = PhonebookSelected.MSExchangeFolderID

                Case AllPhoneBooks.enumDataSource.Google

                    Phonebook_cboType.Text = Phonebook_cboType.Items(9).ToString
                    Phonebook_txtGoogleUser.Text = PhonebookSelected.GoogleUser
                    Phonebook_txtGooglePW.Text = PhonebookSelected.GooglePW

                ' Any data source not listed above is shown as data from a file.
                Case Else

                    '
                    Phonebook_cboType.Text = Phonebook_cboType.Items(0).ToString ' "Data from file"
                    '

            End Select

            Try
                Select Case PhonebookSelected.DataSource

                    ' Only the sources with column mapping (file, LDAP, SQL Server, Excel, Access,
                    ' ODBC) list phone columns; for the others the list stays empty from the reset
                    ' above.
                    Case AllPhoneBooks.enumDataSource.File _
                    , AllPhoneBooks.enumDataSource.LDAP _
                    , AllPhoneBooks.enumDataSource.MicrosoftSQLServer _
                    , AllPhoneBooks.enumDataSource.MicrosoftExcel _
                    , AllPhoneBooks.enumDataSource.MicrosoftAccess _
                    , AllPhoneBooks.enumDataSource.ODBC

                        ' Each entry becomes one row in the phone field list, in the order kept in
                        ' the phonebook.
                        For Each fieldPhoneItem As AllPhoneBooks.clsFieldPhoneData In PhonebookSelected.arrFieldPhoneList

                            Dim itmFound As New ListViewItem

                            'Reference to FieldPhoneData
                            itmFound.Tag = fieldPhoneItem
                            'Attrribute properties
                            itmFound.Text = fieldPhoneItem.FieldName
                            ' Icon and tooltip both come from the field's attribute, looked up
                            ' through modApplication.Books.
                            itmFound.ImageKey = modApplication.Books.GetAttributeImageKey(fieldPhoneItem.Attribute)
                            itmFound.ToolTipText = modApplication.Books.GetAttributeText(fieldPhoneItem.Attribute)

                            Phonebook_lviewFieldPhone.Items.Add(itmFound)

                        Next

                End Select
            Catch
            End Try

        Catch
            ' Loading did not finish, so the next selection reloads and the partly filled
            ' controls are not saved into this phonebook.
            PhonebookLastSelectedIndex = -1
            Me.PhonebookCurrent = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' InitializeComponent creates the designer controls, which must exist before any of the
    ''' handlers above can use them.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub Phonebook_cmdBrowseFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
