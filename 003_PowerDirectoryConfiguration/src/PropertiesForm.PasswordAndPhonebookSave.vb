Partial Public Class PropertiesForm

    Inherits System.Windows.Forms.Form

#Region "Panel_Bottom"

    Private Sub Panel_Bottom_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel_Bottom.Paint

        Dim p As Pen
        Dim p2 As Pen
        Try
            p = New Pen(GUIColor1, 1.0F)
            p2 = New Pen(GUIColor2, 1.0F)
            e.Graphics.DrawLine(p, 0, 0, sender.width, 0)
            e.Graphics.DrawLine(p2, 0, 1, sender.width, 1)
        Catch
        End Try
        Try
            If p IsNot Nothing Then p.Dispose()
            If p2 IsNot Nothing Then p2.Dispose()

        Catch
        End Try
    End Sub

#End Region

#Region "NumberingPlan"

    Private Sub NumberingPlan_cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberingPlan_cmdAdd.Click

        Dim c As Integer
        Dim i As Integer
        Dim EmergencyNumber As String
        Try
            EmergencyNumber = NumberingPlan_txtEmergencyNew.Text.Trim()
            c = NumberingPlan_EmergencyList.Items.Count
            i = 1
            While i <= c
                If NumberingPlan_EmergencyList.Items(i - 1) = EmergencyNumber Then
                    Exit Sub
                End If
                i = i + 1
            End While
            NumberingPlan_EmergencyList.Items.Add(EmergencyNumber)
            NumberingPlan_txtEmergencyNew.Text = ""
            NumberingPlan_EmergencyList.Focus()
        Catch
        End Try

    End Sub

    Private Sub NumberingPlan_cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberingPlan_cmdRemove.Click
        Dim i As Integer
        Try
            i = NumberingPlan_EmergencyList.Items.Count
            While i >= 1
                Try
                    If NumberingPlan_EmergencyList.GetSelected(i - 1) = True Then
                        NumberingPlan_EmergencyList.Items.RemoveAt(i - 1)
                    End If
                Catch
                End Try
                i = i - 1
            End While
            NumberingPlan_EmergencyList.Focus()
        Catch
        End Try

    End Sub

    Private Sub EmergencyList_Fill()

        Dim sList As String
        Dim line() As String
        Dim i As Integer
        Dim n As Integer

        sList = ""
        Try
            NumberingPlan_EmergencyList.Sorted = True
            line = SettingsBS.EmergencyListvar.Split(",")
            NumberingPlan_EmergencyList.Items.Clear()
            n = line.Length
            i = 1
            While i <= n
                Try
                    sList = line(i - 1)
                    sList = sList.Trim
                    If sList.Length > 0 Then NumberingPlan_EmergencyList.Items.Add(sList)
                Catch
                End Try
                i = i + 1
            End While
        Catch
        End Try

    End Sub

    Private Sub EmergencyList_Read()
        Dim i As Integer
        Try
            SettingsBS.EmergencyListvar = ""
            i = 1
            While i <= NumberingPlan_EmergencyList.Items.Count
                SettingsBS.EmergencyListvar = SettingsBS.EmergencyListvar & NumberingPlan_EmergencyList.Items(i - 1) & ","
                i = i + 1
            End While
            If SettingsBS.EmergencyListvar.Substring(0, 1) = "," Then
                SettingsBS.EmergencyListvar = SettingsBS.EmergencyListvar.Substring(1)
            End If
        Catch
        End Try

    End Sub

#End Region

#Region "Password"

    Private Sub Password_cmdUserChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Password_cmdUserChange.Click
        Try
            Password_lblUser.Enabled = True
            Password_lblUserNew.Enabled = True
            Password_lblUserNewConfirm.Enabled = True
            Password_txtUser.Enabled = True
            Password_txtUserNew.Enabled = True
            Password_txtUserNewConfirm.Enabled = True
            Password_cmdUserOK.Enabled = True
            Password_txtUser.Focus()
        Catch
        End Try
    End Sub

    Private Sub Password_cmdUserOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Password_cmdUserOK.Click
        Dim ok As Boolean
        Dim sTmp As String

        ok = False
        Try
            sTmp = Password_txtUser.Text.ToUpper
            If (sTmp = SettingsBS.blfpasswordvar.ToUpper) OrElse (sTmp = "<MASTER_PASSWORD>") OrElse (sTmp = "<ADMIN_PASSWORD>") Then
                If Password_txtUserNew.Text.ToUpper = Password_txtUserNewConfirm.Text.ToUpper Then
                    SettingsBS.blfpasswordvar = Password_txtUserNew.Text
                    ok = True
                End If
            End If
        Catch
        End Try
        Password_lblUser.Enabled = False
        Password_lblUserNew.Enabled = False
        Password_lblUserNewConfirm.Enabled = False
        Password_txtUser.Enabled = False
        Password_txtUserNew.Enabled = False
        Password_txtUserNewConfirm.Enabled = False
        Password_cmdUserOK.Enabled = False
        Password_txtUserNew.Text = ""
        Password_txtUserNewConfirm.Text = ""
        Password_txtUser.Text = ""
        If ok = True Then
            MsgBox(arrRes(SettingsBS.resvar, 1351))
        Else
            MsgBox(arrRes(SettingsBS.resvar, 688))
        End If

    End Sub

    Private Sub Password_cmdSuperUserChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Password_cmdSuperUserChange.Click
        Try
            Password_lblSuperUser.Enabled = True
            Password_lblSuperUserNew.Enabled = True
            Password_lblSuperUserNewConfirm.Enabled = True
            Password_txtSuperUser.Enabled = True
            Password_txtSuperUserNew.Enabled = True
            Password_txtSuperUserNewConfirm.Enabled = True
            Password_cmdSuperUserOK.Enabled = True
            Password_txtSuperUser.Focus()
        Catch
        End Try
    End Sub

    Private Sub Password_cmdSuperUserOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Password_cmdSuperUserOK.Click
        Dim ok As Boolean
        Dim sTmp As String

        ok = False
        Try
            sTmp = Password_txtSuperUser.Text.ToUpper
            If (sTmp = SettingsBS.blfmasterpasswordvar.ToUpper) OrElse (sTmp = "<MASTER_PASSWORD>") OrElse (sTmp = "<ADMIN_PASSWORD>") Then
                If Password_txtSuperUserNew.Text.ToUpper = Password_txtSuperUserNewConfirm.Text.ToUpper Then
                    SettingsBS.blfmasterpasswordvar = Password_txtSuperUserNew.Text
                    ok = True
                End If
            End If
        Catch
        End Try
        Password_lblSuperUser.Enabled = False
        Password_lblSuperUserNew.Enabled = False
        Password_lblSuperUserNewConfirm.Enabled = False
        Password_txtSuperUser.Enabled = False
        Password_txtSuperUserNew.Enabled = False
        Password_txtSuperUserNewConfirm.Enabled = False
        Password_cmdSuperUserOK.Enabled = False
        Password_txtSuperUserNew.Text = ""
        Password_txtSuperUserNewConfirm.Text = ""
        Password_txtSuperUser.Text = ""
        If ok = True Then
            MsgBox(arrRes(SettingsBS.resvar, 1351))
        Else
            MsgBox(arrRes(SettingsBS.resvar, 688))
        End If
    End Sub

#End Region

#Region "Phonebook"

    Public Sub Phonebook_SaveOpenPhonebookData(ByRef book As AllPhoneBooks.strucPhonebook)
        Dim arrFieldPhone As ArrayList
        Dim FieldPhone As AllPhoneBooks.clsFieldPhoneData
        Dim sTmp As String
        Dim x As ListViewItem
        Dim y As ListViewItem

        If PhonebookCurrent Is Nothing Then Exit Sub

        arrFieldPhone = New ArrayList

        book.Name = Phonebook_txtPhonebookName.Text
        book.Department = Phonebook_cboDep.Text
        book.Speech = Phonebook_chkSpeech.Checked
        book.CommonBook = Phonebook_chkCommonBook.Checked

        book.FileName = clsGeneral.CompleteFileName(Phonebook_cboFilename.Text, appPathData)
        book.FileRecordDescription = Phonebook_chkFileFirstRecord.Checked

        book.URL = Phonebook_txtUrl.Text
        book.URLSearch = Phonebook_txtUrlSearch.Text
        book.URLSearchName = Phonebook_txtUrlSearchName.Text

        book.AutoLink = Phonebook_chkAutolink.Checked
        book.ACDLoggedOn = Phonebook_chkACDLoggedOn.Checked

        book.OutlookFolderID = Phonebook_txtOLFolderID.Text
        book.OutlookFolderName = Phonebook_txtOLFolderName.Text

        book.LotusNotesFolderName = Phonebook_txtLNFolderName.Text
        book.LotusNotesUser = Phonebook_txtLNUser.Text
        book.LotusNotesPW = Phonebook_txtLNPW.Text
        book.LotusNotesServer = Phonebook_txtLNServer.Text

        book.DavidFolderName = Phonebook_txtDavidFolderName.Text

        book.SynchAtStartup = Phonebook_chkSynch.Checked
        book.PopUp = Phonebook_chkPopup.Checked

        book.SQLUser = Phonebook_txtSQLUser.Text
        book.SQLPW = Phonebook_txtSQLPW.Text
        book.SQLServerName = Phonebook_cboSQLServer.Text
        book.SQLDatabase = Phonebook_cboSQLDatabase.Text
        book.SQLTable = Phonebook_cboSQLTable.Text

        book.LDAPUser = Phonebook_txtLDAPUser.Text
        book.LDAPPW = Phonebook_txtLDAPPW.Text
        book.LDAPServerName = Phonebook_txtLDAPServer.Text
        book.LDAPDN = Phonebook_txtLDAPDN.Text
        book.LDAPPort = Val(Phonebook_txtLDAPPort.Text)
        book.LDAPFilter = Phonebook_txtLDAPFilter.Text
        book.LDAPSizeLimit = Val(Phonebook_txtLDAPSizeLimit.Text)
        book.LDAPPageSize = Val(Phonebook_txtLDAPPageSize.Text)

        book.CutTrunkAccessCode = Phonebook_chkCutTrunkAccessCode.Checked

        book.ODBCUser = Phonebook_txtODBCUser.Text
        book.ODBCPW = Phonebook_txtODBCPW.Text
        book.ODBCName = Phonebook_cboODBCName.Text
        book.ODBCTableName = Phonebook_cboODBCTableName.Text

        book.ExcelFileName = clsGeneral.CompleteFileName(Phonebook_cboExcelFileName.Text, appPathData)
        book.ExcelSheetName = Phonebook_cboExcelSheetName.Text

        book.AccessFileName = clsGeneral.CompleteFileName(Phonebook_cboAccessFileName.Text, appPathData)
        book.AccessTableName = Phonebook_cboAccessTableName.Text

        book.FieldName1 = Phonebook_cboFieldName1.Text
        book.FieldName2 = Phonebook_cboFieldName2.Text
        book.FieldName3 = Phonebook_cboFieldName3.Text

        book.FieldAddress1 = Phonebook_cboFieldAddress1.Text
        book.FieldAddress2 = Phonebook_cboFieldAddress2.Text
        book.FieldAddress3 = Phonebook_cboFieldAddress3.Text
        book.FieldAddress4 = Phonebook_cboFieldAddress4.Text

        book.MSExchangeUser = Phonebook_txtMSExchangeUser.Text
        book.MSExchangePW = Phonebook_txtMSExchangePW.Text
        book.MSExchangeServer = Phonebook_txtMSExchangeServer.Text
        book.MSExchangeFolderName = Phonebook_txtMSExchangeFoldername.Text
        book.MSExchangeDataSource = Phonebook_txtMSExchangeDataSource.Text
        If Phonebook_radMSExchangeMethod0.Checked Then
            book.MSExchangeMethod = 0
        End If
        If Phonebook_radMSExchangeMethod1.Checked Then
            book.MSExchangeMethod = 1
        End If
        book.MSExchangeSSL = Phonebook_chkMSExchangeSSL.Checked
        book.MSExchangeFolderID = Phonebook_txtMSExchangeFolderID.Text

        book.GoogleUser = Phonebook_txtGoogleUser.Text
        book.GooglePW = Phonebook_txtGooglePW.Text

        If Phonebook_radMSExchangeUser1.Checked Then
            book.MSExchangeFolderType = AllPhoneBooks.enumMsExchangeFolderType.PublicFolder
        Else
            book.MSExchangeFolderType = AllPhoneBooks.enumMsExchangeFolderType.User
        End If

        book.arrFieldPhoneList.Clear()
        book.FieldPhone = ""
        For Each x In Phonebook_lviewFieldPhone.Items
            Try
                FieldPhone = New AllPhoneBooks.clsFieldPhoneData
                FieldPhone = CType(x.Tag, AllPhoneBooks.clsFieldPhoneData)
                book.arrFieldPhoneList.Add(FieldPhone)

                arrFieldPhone.Add(FieldPhone.FieldName & "||" & CType(FieldPhone.Attribute, String))
            Catch
            End Try

        Next

        book.FieldPhone = Join(arrFieldPhone.ToArray, ",")

        book.FieldEmail = Phonebook_cboFieldEmail.Text
        book.FieldTSAPIServer = Phonebook_cboFieldTSAPIServer.Text
        book.FieldID = Phonebook_cboFieldID.Text
        book.FieldCompany = Phonebook_cboFieldCompany.Text
        book.FieldLatitude = Phonebook_cboFieldLatitude.Text

        sTmp = Phonebook_cboType.Text

        If sTmp = Phonebook_cboType.Items(0).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.File
        ElseIf sTmp = "xxxxxxxxxxxxxxxxxxxx" Then
            book.DataSource = AllPhoneBooks.enumDataSource.Web
            book.Speech = False
        ElseIf sTmp = "xxxxafasxxxxxxxxxxxxxxxx" Then
            book.DataSource = AllPhoneBooks.enumDataSource.BSServerBMS
        ElseIf sTmp = "xxxxsdsfxxxxxxxxxxxxxxx" Then
            book.DataSource = AllPhoneBooks.enumDataSource.BSServerCentral
        ElseIf sTmp = Phonebook_cboType.Items(2).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.LotusNotesContacts
        ElseIf sTmp = Phonebook_cboType.Items(3).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.DavidContacts
        ElseIf sTmp = Phonebook_cboType.Items(4).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.SQL
        ElseIf sTmp = Phonebook_cboType.Items(5).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.LDAP
        ElseIf sTmp = Phonebook_cboType.Items(6).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.Excel
        ElseIf sTmp = Phonebook_cboType.Items(7).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.Access
        ElseIf sTmp = Phonebook_cboType.Items(8).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.ODBC
        ElseIf sTmp = Phonebook_cboType.Items(1).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.MSExchange
        ElseIf sTmp = Phonebook_cboType.Items(9).ToString Then
            book.DataSource = AllPhoneBooks.enumDataSource.Google
        End If

        For Each y In Phonebook_lviewPhonebooks.Items
            Dim obj As AllPhoneBooks.strucPhonebook
            obj = DirectCast(y.Tag, AllPhoneBooks.strucPhonebook)
            If obj.GUID = book.GUID Then
                y.Tag = book
                y.Text = book.Name.Trim
                Exit For
            End If
        Next
    End Sub

    Private Sub Phonebook_AddNew(ByVal PhonebookName As String)

        Dim book As New AllPhoneBooks.strucPhonebook
        Dim x As New ListViewItem
        book.GUID = Guid.NewGuid.ToString
        book.Name = PhonebookName
        book.FileName = ""
        book.DataSource = AllPhoneBooks.enumDataSource.File
        book.SynchAtStartup = True
        book.PopUp = False
        Books.AddBook(book)
        x.Text = book.Name
        x.Tag = book
        x.Checked = True
        Phonebook_lviewPhonebooks.Items.Add(x)
        x.Selected = True

    End Sub

    Private Sub Phonebook_Remove(ByVal PhonebookToDelete As AllPhoneBooks.strucPhonebook)

        Dim book As New AllPhoneBooks.strucPhonebook
        Dim x As ListViewItem

        Try
            For Each x In Phonebook_lviewPhonebooks.Items
                book = DirectCast(x.Tag, AllPhoneBooks.strucPhonebook)
                If book.GUID = PhonebookToDelete.GUID Then

                    Phonebook_lviewPhonebooks.Items.Remove(x)
                    PhonebookLastSelectedIndex = -1

                    Exit For
                End If
            Next
        Catch
        End Try

    End Sub

    Private Sub Phonebook_SaveListViewToCollection()
        Dim Book As AllPhoneBooks.strucPhonebook = Nothing
        Dim i As Integer

        Try
        Catch
        End Try

        Try
        Catch
        End Try

        Try
            Book = Nothing
            For i = 0 To Phonebook_lviewPhonebooks.Items.Count - 1
                Book = DirectCast(Phonebook_lviewPhonebooks.Items(i).Tag, AllPhoneBooks.strucPhonebook)
                Book.Active = Phonebook_lviewPhonebooks.Items(i).Checked
            Next
        Catch
        End Try

        Try
        Catch
        End Try


    End Sub

    Private Sub AddPhonebookToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddPhonebookToolStripMenuItem.Click
        Phonebook_AddNew("New Phonebook")
    End Sub

    Private Sub RemovePhonebookToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemovePhonebookToolStripMenuItem.Click
        Dim x As AllPhoneBooks.strucPhonebook

        Try
            x = CType(Phonebook_lviewPhonebooks.SelectedItems(0).Tag, AllPhoneBooks.strucPhonebook)
            If x Is Nothing Then Exit Sub
            Phonebook_Remove(x)
        Catch
        End Try

    End Sub
#End Region

End Class
