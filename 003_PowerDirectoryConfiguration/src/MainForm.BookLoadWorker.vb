' Fills the shared phonebook gOLPhonebookWork on a BackgroundWorker thread from the source its
' DataSource selects: Outlook, Lotus Notes, David, SQL Server, LDAP, Excel, Access, ODBC, Exchange
' or Google. Each branch turns a contact into one record per phone number, with commas replaced, a
' number class and an ID built from a key plus a suffix. ReportProgress carries the phonebook as
' user state: -1 before loading, 0 to 100 while looping, then -2 at the end or -3 after
' gStopSynchronization. Sessions, views and folders kept in globals must be open before the worker
' starts, and most read errors are swallowed or logged.
Imports System.Data.SqlClient
Imports System.Threading

Imports PowerDirectoryConfiguration.AllPhoneBooks

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Outlook Address List BackGround Worker"

#Region "Outlook Address List BackGround Worker DoWork"

    ''' <summary>
    ''' Only one Case runs per call, chosen by gOLPhonebookWork.DataSource. Every record lands in
    ''' gOLPhonebookWork.Data, which is never cleared here, so records already in the list stay in
    ''' front of the new ones. The phonebook object goes out as user state with every ReportProgress
    ''' call, so the progress side can read the growing list. The sender and event arguments are not
    ''' used; all input comes from module-level state and SettingsBS.
    ''' </summary>
    Private Sub OutlookAddressListBackGroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles OutlookAddressListBackGroundWorker.DoWork
        ' Late-bound references. In the address list branch objBaseContact is the current address
        ' list, objContact the current entry and objFolder the field object last read from it; the
        ' David branch reuses objContact for address book entries. Because they are typed Object,
        ' every member call is resolved at run time, so a missing member shows up as an exception
        ' inside the surrounding Try.
        Dim objBaseContact As Object = Nothing
        Dim objFolder As Object = Nothing
        Dim objContact As Object = Nothing
        ' strPart records the last stage entered in the address list loop. The message boxes shown
        ' on failure include it, so a reported stage such as Part 6 points to the read of the
        ' first phone field.
        Dim strPart As String = ""
        ' Working values for the current contact. A branch fills them once per contact and then
        ' copies them into every phone record of that contact, so one contact with three numbers
        ' yields three records sharing the same name, ID base and email.
        Dim strName As String = ""
        Dim strID As String = ""

        Dim strEmail As String = ""
        Dim strNumber As String = ""
        Dim strCompany As String = ""

        ' One record variable is reused throughout. A fresh instance is assigned before each
        ' record is filled and added, so fields of the previous record are not carried into the
        ' next.
        Dim structPhonebookRecord As strucPhonebookData

        ' Progress counter in the looping branches and the row index in the Excel and Access
        ' branches; it starts at 0 because the variable is local and only one Case runs per call.
        Dim intI As Integer

        ' A DataSource value without a matching Case loads nothing and reports nothing, not even
        ' the -1 start signal, so the worker completes with the phonebook unchanged.
        Select Case gOLPhonebookWork.DataSource
            Case enumDataSource.OutlookContacts
                'we will load the Address List from the Outlook MAPI Contacts
                '----------------------------------------------------
                Try
                    ' Log_Add_Delegate wraps log_add, and Me.Invoke runs it on the thread that
                    ' owns the form, passing the two-element array as its arguments: the category
                    ' first, then the text. Any failure of this logging is swallowed so the load
                    ' still starts.
                    Dim myddd As New TraceForm.Log_Add_Delegate(AddressOf log_add)
                    Dim myargsddd(1) As String
                    myargsddd(0) = "OUTLOOK"
                    myargsddd(1) = "The parameter OutlookContactsSynchSleep is set to " & CStr(SettingsBS.OLSychSleep) & " ms. Increase this value to 100 in case you have a slow Outlook in order to get no Contacts-synchronisation problems"
                    Me.Invoke(myddd, myargsddd)
                Catch ex As Exception
                End Try

                ' With no Outlook folder prepared nothing is walked and -1 is never sent, yet the
                ' final -2 or -3 below is still reported with whatever the list already held.
                If gobjOutlookFolder IsNot Nothing Then
                    OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)
                    Try
                        ' WalkAlltemsMakeBackup receives the folder, the value 1 and the
                        ' phonebook, and performs the walk that fills the list. Any exception it
                        ' throws is discarded so the summary logging and the end report below
                        ' still run.
                        Call WalkAlltemsMakeBackup(gobjOutlookFolder, 1, gOLPhonebookWork)
                    Catch
                    End Try
                End If
                Try
                    Dim myee As New TraceForm.Log_Add_Delegate(AddressOf log_add)
                    Dim myargsee(1) As String
                    myargsee(0) = "OUTLOOK"
                    ' Logs the number of records in the phonebook next to the number of items in
                    ' the folder, so a gap between the two shows in the trace.
                    myargsee(1) = "Outlook Phonebook (" & gOLPhonebookWork.Name & ") entries created: " & CStr(gOLPhonebookWork.Data.Count)
                    Me.Invoke(myee, myargsee)
                    myargsee(0) = "OUTLOOK"
                    ' If gobjOutlookFolder is Nothing, this message throws after the first one was
                    ' already written, and the empty Catch drops it.
                    myargsee(1) = "Outlook Folder (" & gobjOutlookFolder.Name & ") items found: " & gobjOutlookFolder.Items.Count
                    Me.Invoke(myee, myargsee)

                Catch ex As Exception
                End Try

                gOLPhonebookWork.DataSource = enumDataSource.OutlookContacts
                ' -3 is reported when gStopSynchronization was set during the walk, -2 otherwise;
                ' in both cases the phonebook goes along as user state.
                If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

            Case enumDataSource.OutlookAdressList
                'we will load the Address List from the Outlook MAPI Address List
                '----------------------------------------------------
                If gCDOSession IsNot Nothing Then
                    ' Runs only when a CDO session exists; without one this Case adds nothing and
                    ' reports nothing. Errors while enumerating the session's address lists end in
                    ' the outer Catch and are logged under OUTLOOK.
                    Try
                        ' Visits every address list of the session but loads only the one whose
                        ' Name equals OutlookFolderName; all other lists are just released. intI
                        ' is reset for each list, so the progress count starts from zero for the
                        ' matching one.
                        For Each objBaseContact In gCDOSession.addresslists
                            'we will load the NAME and NUMBER from the Contacts
                            intI = 0
                            strPart = "Part -1"
                            If objBaseContact IsNot Nothing Then
                                strPart = "Part 0"
                                Try
                                    If gOLPhonebookWork.OutlookFolderName = objBaseContact.Name Then
                                        strPart = "Part 0a"
                                        ' -1 goes out only after a matching list is found, so a
                                        ' folder name that matches no list never produces the
                                        ' start signal.
                                        OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)
                                        Try
                                            strPart = "Part 1"
                                            ' Each address entry yields one record per non-empty
                                            ' phone field, three at most. The per-entry Try means
                                            ' an error inside one entry skips only the rest of
                                            ' that entry, and the progress step, pause and stop
                                            ' check still run.
                                            For Each objContact In objBaseContact.AddressEntries
                                                'we will load the NAME and NUMBER from the Contacts
                                                strPart = "Part 2"
                                                intI = intI + 1
                                                Try
                                                    ' The record created here is what the check at the
                                                    ' end of the entry inspects when no phone record was
                                                    ' added. Each phone step below replaces it with its
                                                    ' own instance.
                                                    structPhonebookRecord = New strucPhonebookData
                                                    strPart = "Part 3"
                                                    Try
                                                        objFolder = Nothing
                                                        ' Fields is indexed by a numeric property tag, and
                                                        ' this one supplies strName, with commas turned into
                                                        ' spaces. A missing field is logged with its
                                                        ' message; strName is not reset, so it keeps the
                                                        ' value it held before.
                                                        objFolder = objContact.Fields(&H3001001F)
                                                        strName = CStr(objFolder.Value)
                                                        strName = strName.Replace(",", " ")

                                                    Catch ex As Exception
                                                        log_add("OUTLOOK", "Outlook address: Name - CDOName Field not assigned: " & ex.Message)
                                                    End Try
                                                    strPart = "Part 4"
                                                    Try
                                                        objFolder = Nothing
                                                        ' This field supplies strID, the base of each
                                                        ' record's ID. The suffixes H, B and M appended
                                                        ' later keep the phone records of one entry apart,
                                                        ' e.g. base X gives XH, XB and XM.
                                                        objFolder = objContact.Fields(&HFFF0102)
                                                        strID = CStr(objFolder.Value)
                                                    Catch ex As Exception
                                                        log_add("OUTLOOK", "Outlook address: ID - CDOName Field not assigned: " & ex.Message)
                                                    End Try
                                                    strPart = "Part 5"
                                                    Try
                                                        objFolder = Nothing
                                                        objFolder = objContact.Fields(&H3003001E)
                                                        ' Email gets commas replaced as well. Failures here
                                                        ' and in the company read are ignored without
                                                        ' logging, unlike the name and ID reads above.
                                                        strEmail = CStr(objFolder.Value)
                                                        strEmail = strEmail.Replace(",", " ")
                                                    Catch
                                                    End Try
                                                    Try
                                                        objFolder = Nothing
                                                        objFolder = objContact.Fields(&H3A15001F)
                                                        strCompany = CStr(objFolder.Value)
                                                        strCompany = strCompany.Replace(",", " ")
                                                    Catch
                                                    End Try

                                                    strPart = "Part 6"
                                                    Try
                                                        objFolder = Nothing
                                                        ' First phone field: a non-empty value becomes a
                                                        ' record classed Home, or Intern when short. An
                                                        ' absent field either returns Nothing, which the
                                                        ' IsNot Nothing test filters out, or throws into the
                                                        ' empty Catch.
                                                        objFolder = objContact.Fields(&H3A09001F)
                                                        If objFolder IsNot Nothing Then
                                                            strNumber = CStr(objFolder.Value)
                                                            If strNumber <> "" Then
                                                                structPhonebookRecord = New strucPhonebookData
                                                                structPhonebookRecord.Name = strName
                                                                structPhonebookRecord.Number = strNumber.Replace(",", " ")
                                                                structPhonebookRecord.Email = strEmail
                                                                structPhonebookRecord.Attribute = enumAttribute.Home
                                                                Try
                                                                    ' Numbers no longer than intMaxDigitInternalNumber
                                                                    ' are taken as internal extensions and get the
                                                                    ' configured server name; with a limit of 4, "2101"
                                                                    ' becomes Intern while "089 123456" (10 characters)
                                                                    ' stays Home. A failure in this test leaves the
                                                                    ' record classed Home.
                                                                    If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                                        structPhonebookRecord.Attribute = enumAttribute.Intern
                                                                        structPhonebookRecord.Server = SettingsBS.servernamevar
                                                                    End If
                                                                Catch
                                                                End Try
                                                                ' Suffix H, the source and the phonebook's GUID tag
                                                                ' the record. The GUID is also what the last check
                                                                ' of the entry uses to tell whether any phone record
                                                                ' was added.
                                                                structPhonebookRecord.ID = strID & "H"
                                                                structPhonebookRecord.DataSource = enumDataSource.OutlookAdressList
                                                                structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                                                gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                                            End If
                                                        End If
                                                    Catch
                                                    End Try
                                                    strPart = "Part 7"
                                                    Try
                                                        objFolder = Nothing
                                                        ' Second phone field, handled like the first but
                                                        ' classed Business with suffix B, unless the
                                                        ' short-number test makes it Intern.
                                                        objFolder = objContact.Fields(&H3A08001F)
                                                        If objFolder IsNot Nothing Then
                                                            strNumber = CStr(objFolder.Value)
                                                            If strNumber <> "" Then
                                                                structPhonebookRecord = New strucPhonebookData
                                                                structPhonebookRecord.Name = strName
                                                                structPhonebookRecord.Number = strNumber.Replace(",", " ")
                                                                structPhonebookRecord.Email = strEmail
                                                                structPhonebookRecord.Attribute = enumAttribute.Business
                                                                Try
                                                                    If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                                        structPhonebookRecord.Attribute = enumAttribute.Intern
                                                                        structPhonebookRecord.Server = SettingsBS.servernamevar
                                                                    End If
                                                                Catch
                                                                End Try
                                                                structPhonebookRecord.ID = strID & "B"
                                                                structPhonebookRecord.DataSource = enumDataSource.OutlookAdressList
                                                                structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                                                gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                                            End If
                                                        End If
                                                    Catch
                                                    End Try
                                                    strPart = "Part 8"
                                                    Try
                                                        objFolder = Nothing
                                                        ' Third phone field, classed Mobile with suffix M,
                                                        ' again with Intern taking over for short numbers.
                                                        objFolder = objContact.Fields(&H3A1C001F)
                                                        If objFolder IsNot Nothing Then
                                                            strNumber = CStr(objFolder.Value)
                                                            If strNumber <> "" Then
                                                                structPhonebookRecord = New strucPhonebookData
                                                                structPhonebookRecord.Name = strName
                                                                structPhonebookRecord.Number = strNumber.Replace(",", " ")
                                                                structPhonebookRecord.Email = strEmail
                                                                structPhonebookRecord.Attribute = enumAttribute.Mobile
                                                                Try
                                                                    If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                                        structPhonebookRecord.Attribute = enumAttribute.Intern
                                                                        structPhonebookRecord.Server = SettingsBS.servernamevar
                                                                    End If
                                                                Catch
                                                                End Try
                                                                structPhonebookRecord.ID = strID & "M"
                                                                structPhonebookRecord.DataSource = enumDataSource.OutlookAdressList
                                                                structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                                                gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                                            End If
                                                        End If
                                                    Catch
                                                    End Try

                                                    'at last add record if no phone present...
                                                    strPart = "Part 9"
                                                    ' Looks at the record left in structPhonebookRecord.
                                                    ' Once any phone step has added one, it carries this
                                                    ' phonebook's GUID and the test fails. Only a record
                                                    ' not yet added, whose Name is non-empty, is tagged
                                                    ' with the GUID and appended here.
                                                    If structPhonebookRecord.Name.Length > 0 AndAlso Not Object.Equals(structPhonebookRecord.PhoneBookGUID, gOLPhonebookWork.GUID) Then
                                                        structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                                        gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                                    End If

                                                Catch
                                                End Try
                                                strPart = "Part 9"
                                                Try
                                                    ' Reports about every 5 percent. With 400 entries
                                                    ' the step is Int(400 / 20) = 20, so entries 20, 40
                                                    ' and so on report 5, 10 and so on. With fewer than
                                                    ' 20 entries the step is 0, the Mod throws, and the
                                                    ' empty Catch skips the report.
                                                    If (intI Mod Int(objBaseContact.AddressEntries.count / 20)) = 0 Then
                                                        OutlookAddressListBackGroundWorker.ReportProgress(CInt(intI / objBaseContact.AddressEntries.count * 100), gOLPhonebookWork)
                                                    End If

                                                Catch
                                                End Try
                                                strPart = "Part 10"
                                                Try
                                                    ' After each entry, pending window messages are
                                                    ' processed a hundred times and the thread sleeps 10
                                                    ' ms, which slows the loop. A failure here is logged
                                                    ' and the loop continues.
                                                    For k As Integer = 1 To 100
                                                        System.Windows.Forms.Application.DoEvents()
                                                    Next k
                                                    Thread.Sleep(10)

                                                Catch ex As Exception
                                                    strPart = "Part 11"
                                                    log_add("OUTLOOK", "Outlook address give DoEvents failed: " & ex.Message)
                                                End Try

                                                ' The stop flag is checked once per entry, so a stop
                                                ' takes effect only after the current entry's
                                                ' records have been added.
                                                If gStopSynchronization Then Exit For
                                            Next

                                            strPart = "Part 12"
                                            gOLPhonebookWork.DataSource = enumDataSource.OutlookAdressList
                                            strPart = "Part 13"
                                            Try
                                                ' The end report depends on both the result and the
                                                ' stop flag. Records present and no stop give -2. An
                                                ' empty result gives -3 just like a stop, and the
                                                ' log line then says synchronization was stopped.
                                                If gOLPhonebookWork.Data.Count > 0 And Not gStopSynchronization Then
                                                    OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)
                                                Else
                                                    OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork)
                                                    log_add("OUTLOOK", "Outlook address ReportProgress: Synchronization has been stopped. No error occured")
                                                End If
                                            Catch ex As Exception
                                                strPart = "Part 14"
                                                log_add("OUTLOOK", "Outlook address ReportProgress failed: " & ex.Message)
                                            End Try
                                            strPart = "Part 15"

                                        Catch ex As Exception
                                            ' Shows the stage reached together with the error. The
                                            ' failure ends processing of the matching list's
                                            ' entries, but the scan of the remaining address lists
                                            ' continues.
                                            MsgBox("Outlook Address List synch failed: " & strPart & "  " & ex.Message)
                                        End Try
                                    End If
                                    strPart = "Part 16"

                                Catch ex As Exception
                                    ' Reached when the name comparison, or anything outside the
                                    ' inner Try, fails for this list. The stage text shows how far
                                    ' processing got, and the scan goes on with the next list.
                                    MsgBox("Outlook Address List synch failed2: " & strPart & "  " & ex.Message)
                                End Try
                                Try
                                    ' Releases the references held for the current list before the
                                    ' loop moves to the next one.
                                    objBaseContact = Nothing
                                    objContact = Nothing
                                    objFolder = Nothing
                                Catch
                                End Try
                            End If
                        Next
                    Catch ex As Exception
                        ' Errors from enumerating the address lists themselves end the scan; they
                        ' are only logged, and no end report is sent in that case.
                        log_add("OUTLOOK", "Outlook address list synch failed: " & ex.Message)
                    End Try
                End If

            ' Lotus Notes branch. gdomSession and gdomView must be prepared before the worker
            ' starts. Documents are read in view order, and the branch sends no percentages, only
            ' -1 before the walk and -2 or -3 after it.
            Case enumDataSource.LotusNotesContacts
                'we will load the Address List from the Lotus Notes Contacts
                '----------------------------------------------------
                If gdomSession IsNot Nothing Then
                    'we will load the NAME and NUMBER from the Notes Database R6/R7/R8/R9
                    OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)
                    Try
                        If gdomSession IsNot Nothing Then
                            ' GETFIRSTDOCUMENT starts the walk, and the loop runs until the view
                            ' hands back Nothing. gdomDocument is not a local, so the current
                            ' document stays in that shared variable after the walk.
                            gdomDocument = gdomView.GETFIRSTDOCUMENT
                            While gdomDocument IsNot Nothing
                                Try
                                    strName = ""
                                    ' GETITEMVALUE returns an array of values and only the first
                                    ' is used. The name joins first name, middle initial and last
                                    ' name with spaces: "First", "", "Last" gives "First Last",
                                    ' while an empty first name with "Last" gives " Last" with a
                                    ' leading space.
                                    If gdomDocument.GETITEMVALUE("FirstName")(0) <> "" Then strName = gdomDocument.GETITEMVALUE("FirstName")(0)
                                    If gdomDocument.GETITEMVALUE("MiddleInitial")(0) <> "" Then strName = strName & " " & gdomDocument.GETITEMVALUE("MiddleInitial")(0)
                                    If gdomDocument.GETITEMVALUE("LastName")(0) <> "" Then strName = strName & " " & gdomDocument.GETITEMVALUE("LastName")(0)
                                    strName = strName.Replace(",", " ")

                                Catch
                                End Try
                                ' Documents that yield no name produce no records and also skip
                                ' the pause below. The name doubles as the ID base because no
                                ' separate ID item is read.
                                If strName.Length > 0 Then
                                    Try
                                        strID = strName
                                        ' MailAddress supplies the email, with commas replaced; a
                                        ' failed read is ignored.
                                        strEmail = gdomDocument.GETITEMVALUE("MailAddress")(0)
                                        strEmail = strEmail.Replace(",", " ")
                                    Catch
                                    End Try
                                    Try
                                        ' strNumber is cleared before each read, so a failed read
                                        ' cannot record the previous number again. PhoneNumber
                                        ' maps to Home with suffix H, or to Intern when short.
                                        strNumber = ""
                                        strNumber = gdomDocument.GETITEMVALUE("PhoneNumber")(0)
                                        If strNumber <> "" Then
                                            structPhonebookRecord = New strucPhonebookData
                                            structPhonebookRecord.Name = strName
                                            structPhonebookRecord.Number = strNumber.Replace(",", " ")
                                            structPhonebookRecord.Email = strEmail
                                            structPhonebookRecord.Attribute = enumAttribute.Home
                                            Try
                                                If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                    structPhonebookRecord.Attribute = enumAttribute.Intern
                                                    structPhonebookRecord.Server = SettingsBS.servernamevar
                                                End If
                                            Catch
                                            End Try
                                            structPhonebookRecord.ID = strID & "H"
                                            structPhonebookRecord.DataSource = enumDataSource.LotusNotesContacts
                                            gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                        End If
                                    Catch
                                    End Try

                                    Try
                                        strNumber = ""
                                        ' OfficePhoneNumber maps to Business with suffix B, under
                                        ' the same Intern rule for short numbers.
                                        strNumber = gdomDocument.GETITEMVALUE("OfficePhoneNumber")(0)
                                        If strNumber <> "" Then
                                            structPhonebookRecord = New strucPhonebookData
                                            structPhonebookRecord.Name = strName
                                            structPhonebookRecord.Number = strNumber.Replace(",", " ")
                                            structPhonebookRecord.Email = strEmail
                                            structPhonebookRecord.Attribute = enumAttribute.Business
                                            Try
                                                If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                    structPhonebookRecord.Attribute = enumAttribute.Intern
                                                    structPhonebookRecord.Server = SettingsBS.servernamevar
                                                End If
                                            Catch
                                            End Try
                                            structPhonebookRecord.ID = strID & "B"
                                            structPhonebookRecord.DataSource = enumDataSource.LotusNotesContacts
                                            gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                        End If
                                    Catch
                                    End Try

                                    Try
                                        strNumber = ""
                                        ' CellPhoneNumber maps to Mobile with suffix M, under the
                                        ' same Intern rule.
                                        strNumber = gdomDocument.GETITEMVALUE("CellPhoneNumber")(0)
                                        If strNumber <> "" Then
                                            structPhonebookRecord = New strucPhonebookData
                                            structPhonebookRecord.Name = strName
                                            structPhonebookRecord.Number = strNumber.Replace(",", " ")
                                            structPhonebookRecord.Email = strEmail
                                            structPhonebookRecord.Attribute = enumAttribute.Mobile
                                            Try
                                                If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                    structPhonebookRecord.Attribute = enumAttribute.Intern
                                                    structPhonebookRecord.Server = SettingsBS.servernamevar
                                                End If
                                            Catch
                                            End Try
                                            structPhonebookRecord.ID = strID & "M"
                                            structPhonebookRecord.DataSource = enumDataSource.LotusNotesContacts
                                            gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                        End If

                                    Catch
                                    End Try

                                    ' Pause after each named document: message processing, then a
                                    ' 20 ms sleep, longer than the other branches use.
                                    For k As Integer = 1 To 100
                                        System.Windows.Forms.Application.DoEvents()
                                    Next k
                                    Thread.Sleep(20)
                                End If
                                Try
                                    ' Advances through the view. The stop flag is checked after
                                    ' the advance, so a stop request ends the loop before the next
                                    ' document is read.
                                    gdomDocument = gdomView.getnextdocument(gdomDocument)
                                Catch
                                End Try
                                If gStopSynchronization Then Exit While
                            End While
                        End If
                    Catch
                    End Try

                End If

                gOLPhonebookWork.DataSource = enumDataSource.LotusNotesContacts
                If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

            ' David branch: runs only when gDavidApp exists, and it reads from gDavidArchive, so
            ' both must be set up before the worker starts.
            Case enumDataSource.DavidContacts
                'we will load the Address List from the David Address Book
                '----------------------------------------------------
                If gDavidApp IsNot Nothing Then
                    Try
                        intI = 0
                        OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)
                        Try
                            ' Each address book entry yields up to three records, one per
                            ' non-empty phone property.
                            For Each objContact In gDavidArchive.Addressbook
                                intI = intI + 1
                                Try
                                    structPhonebookRecord = Nothing
                                    Try
                                        ' DisplayName serves as both name and ID base, followed by
                                        ' the email. If a read fails, the remaining assignments of
                                        ' this block are skipped and the variables keep their
                                        ' earlier values.
                                        strName = objContact.DisplayName
                                        strName = strName.Replace(",", " ")
                                        strID = strName
                                        strEmail = objContact.EMail
                                        strEmail = strEmail.Replace(",", " ")
                                    Catch
                                    End Try
                                    Try
                                        ' Entries without a display name produce no records. Each
                                        ' phone property has its own Try, so one failing property
                                        ' does not stop the others.
                                        If strName.Length > 0 Then
                                            strNumber = ""
                                            Try
                                                ' PhonePrivate, PhoneOffice and PhoneMobile become
                                                ' Home, Business and Mobile records with suffixes H,
                                                ' B and M; a number no longer than
                                                ' intMaxDigitInternalNumber becomes Intern with the
                                                ' configured server.
                                                strNumber = objContact.AddressItem.PhonePrivate
                                                If strNumber <> "" Then
                                                    structPhonebookRecord = New strucPhonebookData
                                                    structPhonebookRecord.Name = strName
                                                    structPhonebookRecord.Number = strNumber.Replace(",", " ")
                                                    structPhonebookRecord.Email = strEmail
                                                    structPhonebookRecord.Attribute = enumAttribute.Home
                                                    Try
                                                        If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                            structPhonebookRecord.Attribute = enumAttribute.Intern
                                                            structPhonebookRecord.Server = SettingsBS.servernamevar
                                                        End If
                                                    Catch
                                                    End Try
                                                    structPhonebookRecord.ID = strID & "H"
                                                    structPhonebookRecord.DataSource = enumDataSource.DavidContacts
                                                    structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                                    gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                                End If
                                            Catch
                                            End Try


                                            strNumber = ""
                                            Try
                                                strNumber = objContact.AddressItem.PhoneOffice
                                                If strNumber <> "" Then
                                                    structPhonebookRecord = New strucPhonebookData
                                                    structPhonebookRecord.Name = strName
                                                    structPhonebookRecord.Number = strNumber.Replace(",", " ")
                                                    structPhonebookRecord.Email = strEmail
                                                    structPhonebookRecord.Attribute = enumAttribute.Business
                                                    Try
                                                        If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                            structPhonebookRecord.Attribute = enumAttribute.Intern
                                                            structPhonebookRecord.Server = SettingsBS.servernamevar
                                                        End If
                                                    Catch
                                                    End Try
                                                    structPhonebookRecord.ID = strID & "B"
                                                    structPhonebookRecord.DataSource = enumDataSource.DavidContacts
                                                    structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                                    gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                                End If
                                            Catch
                                            End Try

                                            strNumber = ""
                                            Try
                                                strNumber = objContact.AddressItem.PhoneMobile
                                                If strNumber <> "" Then
                                                    structPhonebookRecord = New strucPhonebookData
                                                    structPhonebookRecord.Name = strName
                                                    structPhonebookRecord.Number = strNumber.Replace(",", " ")
                                                    structPhonebookRecord.Email = strEmail
                                                    structPhonebookRecord.Attribute = enumAttribute.Mobile
                                                    Try
                                                        If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                            structPhonebookRecord.Attribute = enumAttribute.Intern
                                                            structPhonebookRecord.Server = SettingsBS.servernamevar
                                                        End If
                                                    Catch
                                                    End Try
                                                    structPhonebookRecord.ID = strID & "M"
                                                    structPhonebookRecord.DataSource = enumDataSource.DavidContacts
                                                    structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                                    gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                                End If
                                            Catch
                                            End Try

                                        End If
                                    Catch
                                    End Try


                                Catch
                                End Try
                                Try
                                    ' Progress report for the entry; any failure in computing or
                                    ' sending it is ignored.
                                    OutlookAddressListBackGroundWorker.ReportProgress(CInt(intI / objBaseContact.AddressEntries.count * 100), gOLPhonebookWork)
                                Catch

                                End Try
                                ' Per-entry pause: message processing and 10 ms of sleep, followed
                                ' by the stop check.
                                For k As Integer = 1 To 100
                                    System.Windows.Forms.Application.DoEvents()
                                Next k
                                Thread.Sleep(10)
                                If gStopSynchronization Then Exit For
                            Next

                            ' DataSource is set and the end report sent only when the loop
                            ' finished without an exception. An exception skips both and is logged
                            ' as synch failed1.
                            gOLPhonebookWork.DataSource = enumDataSource.DavidContacts
                            If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)
                        Catch ex As Exception
                            log_add("FILE", "David Address book synch failed1: " & ex.Message)
                        End Try
                    Catch ex As Exception
                        log_add("FILE", "David Address book synch failed2: " & ex.Message)
                    End Try
                End If

            ' SQL Server branch: counts the rows first so progress can be given as a percentage,
            ' then reads every row of SQLTable and builds one record per configured phone field
            ' per row.
            Case enumDataSource.SQL
                'we will load the Address List from the MS SQL-Server
                '----------------------------------------------------
                Dim SQLCmd As SqlCommand = Nothing
                Dim dataReader As SqlDataReader = Nothing
                Dim myConnection As New SqlConnection
                Dim blnSuccess As Boolean = False
                Dim SQLQuery As String
                Dim intNoOfRecords As Integer = 0

                Try
                    log_add("FILE", "SQL-Info: SQLGetPhonebook has been entered")
                    OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)


                    ' The connection string is put together from the phonebook's server, user,
                    ' password and database, so SQL Server authentication is used.
                    myConnection = New SqlConnection("Data Source=" & gOLPhonebookWork.SQLServerName & ";" & _
                                                     "User ID=" & gOLPhonebookWork.SQLUser & ";" & _
                                                     "Password=" & gOLPhonebookWork.SQLPW & ";" & _
                                                     "Persist Security Info=True;" & _
                                                     "Initial Catalog=" & gOLPhonebookWork.SQLDatabase)
                    Try
                        ' COUNT(1) gives the row total used as the progress divisor. If this query
                        ' fails, intNoOfRecords stays 0; each progress value below then becomes
                        ' infinite, CInt throws, and the reports are skipped.
                        SQLQuery = "SELECT COUNT(1) as ""RecNumber"" FROM " & gOLPhonebookWork.SQLTable
                        SQLCmd = New SqlCommand(SQLQuery, myConnection)
                        myConnection.Open()
                        SQLCmd = New SqlCommand(SQLQuery, myConnection)
                        dataReader = SQLCmd.ExecuteReader()
                        While dataReader.Read()
                            ' Only the first row of the count result is read; the value passes
                            ' through CStr, Trim and CInt.
                            intNoOfRecords = CInt(Trim(CStr(dataReader("RecNumber"))))
                            Exit While
                        End While

                    Catch

                    End Try

                    ' Closes the counting reader and the connection so the same connection object
                    ' can be opened again for the data query. Any failure here is ignored.
                    Try
                        If Not dataReader.IsClosed Then dataReader.Close()
                        If Not myConnection.State = ConnectionState.Closed Then myConnection.Close()
                        SQLCmd.Dispose()
                    Catch

                    End Try



                    ' SELECT * returns every column, so the configured field names below are
                    ' looked up by column name in each row.
                    SQLQuery = "SELECT * FROM " & gOLPhonebookWork.SQLTable

                    SQLCmd = New SqlCommand(SQLQuery, myConnection)
                    Try
                        ' A failed open is logged with server and database. The connection then
                        ' stays closed, the whole reading block is skipped, and -2 is still
                        ' reported afterwards.
                        myConnection.Open()

                    Catch ex As SqlClient.SqlException
                        log_add("FILE", "SQL-connection to " & gOLPhonebookWork.SQLServerName & "(database=" & gOLPhonebookWork.SQLDatabase & ") failed: " & ex.Message)
                    End Try

                    If myConnection.State = ConnectionState.Open Then
                        SQLCmd = New SqlCommand(SQLQuery, myConnection)
                        Try
                            dataReader = SQLCmd.ExecuteReader()
                        Catch
                        End Try

                        Dim fldPhone As Integer = 1
                        Try
                            intI = 0
                            ' Within each row, the inner loop builds one record per entry of
                            ' arrFieldPhoneList. With phone fields for office and mobile, one row
                            ' yields two records sharing name, address and email; with an empty
                            ' list, the row yields nothing.
                            While dataReader.Read()
                                'lets work through the addressbook recordset...
                                '----------------------------------------------
                                For i As Integer = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1
                                    'we will load the NAME and NUMBER from the Contacts
                                    structPhonebookRecord = New strucPhonebookData
                                    Try
                                        ' Name joins FieldName1 to FieldName3 with spaces, and the
                                        ' address joins FieldAddress1 to FieldAddress4 with CRLF.
                                        ' An empty configured field name skips that part. The
                                        ' parts of each group share one Try, so a failed read
                                        ' leaves the later parts of that group unread.
                                        Try
                                            'Name
                                            If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                structPhonebookRecord.Name = Trim(CStr(dataReader(gOLPhonebookWork.FieldName1)))
                                            End If
                                            If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                structPhonebookRecord.Name = structPhonebookRecord.Name & " " & Trim(CStr(dataReader(gOLPhonebookWork.FieldName2)))
                                            End If
                                            If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                structPhonebookRecord.Name = structPhonebookRecord.Name & " " & Trim(CStr(dataReader(gOLPhonebookWork.FieldName3)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            'Address
                                            If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                structPhonebookRecord.Address = Trim(CStr(dataReader(gOLPhonebookWork.FieldAddress1)))
                                            End If
                                            If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & Trim(CStr(dataReader(gOLPhonebookWork.FieldAddress2)))
                                            End If
                                            If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & Trim(CStr(dataReader(gOLPhonebookWork.FieldAddress3)))
                                            End If
                                            If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & Trim(CStr(dataReader(gOLPhonebookWork.FieldAddress4)))
                                            End If
                                        Catch
                                        End Try
                                        ' Email, company, latitude and server columns each have
                                        ' their own Try, so a missing or unconvertible column
                                        ' leaves only that field unset.
                                        Try
                                            If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                structPhonebookRecord.Email = Trim(CStr(dataReader(gOLPhonebookWork.FieldEmail)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                structPhonebookRecord.Company = Trim(CStr(dataReader(gOLPhonebookWork.FieldCompany)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                structPhonebookRecord.Latitude = Trim(CStr(dataReader(gOLPhonebookWork.FieldLatitude)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                structPhonebookRecord.Server = Trim(CStr(dataReader(gOLPhonebookWork.FieldTSAPIServer)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            ' Commas in name, email and server become spaces. If
                                            ' one of them throws, the remaining replacements are
                                            ' skipped.
                                            structPhonebookRecord.Name = structPhonebookRecord.Name.Replace(",", " ")
                                            structPhonebookRecord.Email = structPhonebookRecord.Email.Replace(",", " ")
                                            structPhonebookRecord.Server = structPhonebookRecord.Server.Replace(",", " ")
                                        Catch

                                        End Try
                                        Try
                                            Dim objPhonebookData As clsFieldPhoneData = Nothing
                                            ' The i-th phone field definition supplies both the
                                            ' column to read and the attribute. If its FieldName
                                            ' is empty, no number is read and the attribute is
                                            ' left as created.
                                            objPhonebookData = gOLPhonebookWork.arrFieldPhoneList(i)
                                            If objPhonebookData.FieldName.Length > 0 Then
                                                structPhonebookRecord.Number = Trim(CStr(dataReader(objPhonebookData.FieldName)))
                                                structPhonebookRecord.Attribute = objPhonebookData.Attribute
                                            End If
                                            structPhonebookRecord.Number = structPhonebookRecord.Number.Replace(",", " ")
                                        Catch
                                        End Try

                                        ' An attribute still Undefined defaults to Business, or
                                        ' Intern when the number is no longer than
                                        ' intMaxDigitInternalNumber; with a limit of 3, "12"
                                        ' becomes Intern and "0711 4455" Business.
                                        If structPhonebookRecord.Attribute = enumAttribute.Undefined Then
                                            structPhonebookRecord.Attribute = enumAttribute.Business
                                            Try
                                                If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                    structPhonebookRecord.Attribute = enumAttribute.Intern
                                                End If
                                            Catch
                                            End Try

                                        End If
                                        ' When CutTrunkAccessCode is set, numbers of the external
                                        ' classes pass through prepare_cutaccesscode. Intern and
                                        ' AVD numbers are kept as read.
                                        Select Case structPhonebookRecord.Attribute
                                            Case enumAttribute.Home, enumAttribute.Off, enumAttribute.Business, enumAttribute.Mobile
                                                If gOLPhonebookWork.CutTrunkAccessCode Then structPhonebookRecord.Number = prepare_cutaccesscode(structPhonebookRecord.Number, False)
                                        End Select

                                        ' Intern and AVD records with no server from the source
                                        ' get the configured servernamevar, so a value from the
                                        ' server column takes precedence.
                                        If structPhonebookRecord.Server.Length = 0 Then
                                            Select Case structPhonebookRecord.Attribute
                                                Case enumAttribute.Intern, enumAttribute.AVD
                                                    structPhonebookRecord.Server = SettingsBS.servernamevar
                                            End Select
                                        End If


                                        ' The ID base is the FieldID column, or the name when no
                                        ' ID column is configured. Appending AttributeChar gives
                                        ' the phone records of one row different IDs whenever
                                        ' their attributes differ.
                                        If gOLPhonebookWork.FieldID.Length > 0 Then
                                            structPhonebookRecord.ID = Trim(CStr(dataReader(gOLPhonebookWork.FieldID)))
                                        Else
                                            structPhonebookRecord.ID = structPhonebookRecord.Name
                                        End If

                                        structPhonebookRecord.ID = structPhonebookRecord.ID & structPhonebookRecord.AttributeChar

                                        structPhonebookRecord.DataSource = enumDataSource.SQL
                                        structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID

                                    Catch

                                    End Try
                                    ' Add sits outside the Try, so a record is added even when
                                    ' building it failed part way, holding whatever fields were
                                    ' set before the error.
                                    gOLPhonebookWork.Data.Add(structPhonebookRecord)

                                Next i

                                intI = intI + 1

                                Try
                                    ' Percent is rows done over the counted total; row 25 of 200
                                    ' gives CInt(12.5) = 12, since CInt rounds halves to the even
                                    ' number.
                                    OutlookAddressListBackGroundWorker.ReportProgress(CInt(intI / intNoOfRecords * 100), gOLPhonebookWork)
                                Catch
                                End Try
                                'give a chanche of other BackGround Threads and update UI
                                '--------------------------------------------------------
                                For k As Integer = 1 To 100
                                    System.Windows.Forms.Application.DoEvents()
                                Next k
                                ' Per-row pause: message processing, then 2 ms of sleep, followed
                                ' by the stop check.
                                Thread.Sleep(2)

                                If gStopSynchronization Then Exit While
                            End While

                            gOLPhonebookWork.DataSource = enumDataSource.SQL
                            If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                        Catch ex As SqlException
                            ' Only SqlException is caught here. Other errors skip the end report,
                            ' run the Finally, and reach the outer Catch.
                            log_add("FILE", "SQL-Error: " & ex.Message)

                        Finally
                            ' Releases reader, command and connection whether the loop ended
                            ' normally or by an exception.
                            If Not dataReader.IsClosed Then dataReader.Close()
                            SQLCmd.Dispose()
                            If Not myConnection.State = ConnectionState.Closed Then myConnection.Close()
                            myConnection.Dispose()
                        End Try
                    End If
                    ' Sent whether or not the connection opened, so the receiver gets -2 even
                    ' after a -3 above or after a failed open.
                    OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                Catch ex As Exception
                    log_add("FILE", "SQL phonebook synch failed2: " & ex.Message)

                End Try

            ' LDAP branch: builds the directory path, loads only the configured attributes, runs
            ' one subtree search and turns each result into records the same way the SQL branch
            ' turns rows.
            Case enumDataSource.LDAP
                'we will load the Address List from the LDAP-Server
                '----------------------------------------------------
                Dim intSearchResultCount As Integer = 0
                Dim DirSearch As New DirectoryServices.DirectorySearcher()
                Dim colResults As DirectoryServices.SearchResultCollection = Nothing
                Dim sLDAPPath As String = ""
                Dim sPort As String = ""

                Try
                    log_add("FILE", "LDAP-Info: LDAP Phonebook has been entered")
                    OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)


                    ' Port 0 or 389 adds nothing to the path; any other port is appended after a
                    ' colon, so 636 adds ":636".
                    Select Case gOLPhonebookWork.LDAPPort
                        Case 0, 389
                            sPort = ""
                        Case Else
                            sPort = ":" & CStr(gOLPhonebookWork.LDAPPort)
                    End Select
                    ' A non-empty LDAPDN is appended after a slash as the base of the search;
                    ' without it, the path names only the server and port.
                    If gOLPhonebookWork.LDAPDN.Length = 0 Then
                        sLDAPPath = "LDAP://" & gOLPhonebookWork.LDAPServerName & sPort
                    Else
                        sLDAPPath = "LDAP://" & gOLPhonebookWork.LDAPServerName & sPort & "/" & gOLPhonebookWork.LDAPDN
                    End If

                    'setup Searcher...
                    '----------------------------------------------------------
                    Dim arrStrItemsToLoad() As String = Nothing
                    ' Collects every configured attribute name so the search returns only those
                    ' attributes; empty names are skipped.
                    If True Then
                        Dim idx As Integer
                        Dim myARR As New ArrayList()

                        If gOLPhonebookWork.FieldName1.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldName1)
                        If gOLPhonebookWork.FieldName2.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldName2)
                        If gOLPhonebookWork.FieldName3.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldName3)
                        If gOLPhonebookWork.FieldAddress1.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldAddress1)
                        If gOLPhonebookWork.FieldAddress2.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldAddress2)
                        If gOLPhonebookWork.FieldAddress3.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldAddress3)
                        If gOLPhonebookWork.FieldAddress4.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldAddress4)
                        If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldTSAPIServer)
                        If gOLPhonebookWork.FieldEmail.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldEmail)
                        If gOLPhonebookWork.FieldCompany.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldCompany)
                        If gOLPhonebookWork.FieldLatitude.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldLatitude)
                        If gOLPhonebookWork.FieldID.Length > 0 Then myARR.Add(gOLPhonebookWork.FieldID)

                        Try
                            Dim myPhoneFields() As String
                            ' FieldPhone holds comma-separated entries of the form name||rest, and
                            ' only the text before the first || is requested.
                            ' "telephoneNumber||x,mobile||y" adds telephoneNumber and mobile.
                            myPhoneFields = Split(gOLPhonebookWork.FieldPhone, ",")
                            For idx = 0 To UBound(myPhoneFields)
                                Dim tempARR() As String
                                tempARR = Split(myPhoneFields(idx), "||")
                                myARR.Add(tempARR(0))
                            Next
                        Catch
                        End Try


                        Try
                            ' Copies the names into a string array for PropertiesToLoad.AddRange.
                            ' With no names at all, ReDim with upper bound -1 yields an empty
                            ' array.
                            ReDim arrStrItemsToLoad(myARR.Count - 1)
                            For i As Integer = 0 To UBound(arrStrItemsToLoad) Step 1
                                arrStrItemsToLoad(i) = CStr(myARR(i))
                            Next i
                        Catch

                        End Try
                    End If

                    With DirSearch
                        .PropertiesToLoad.AddRange(arrStrItemsToLoad)
                        ' LDAPUser selects how to bind. Empty passes only the path, so the
                        ' process's own credentials are used. "(EMPTY)", in any letter case, binds
                        ' with an explicitly empty user and password. Anything else binds with
                        ' LDAPUser and LDAPPW.
                        Select Case UCase(gOLPhonebookWork.LDAPUser)
                            Case ""
                                .SearchRoot = New DirectoryServices.DirectoryEntry(sLDAPPath)
                            Case "(EMPTY)"
                                .SearchRoot = New DirectoryServices.DirectoryEntry(sLDAPPath, "", "")
                            Case Else
                                .SearchRoot = New DirectoryServices.DirectoryEntry(sLDAPPath, gOLPhonebookWork.LDAPUser, gOLPhonebookWork.LDAPPW)
                        End Select

                        ' Without a configured filter, the search returns entries that have an sn
                        ' attribute.
                        If gOLPhonebookWork.LDAPFilter = "" Then
                            .Filter = "(sn=*)"
                        Else
                            .Filter = gOLPhonebookWork.LDAPFilter
                        End If

                        ' SizeLimit and PageSize change only when positive, so 0 keeps the
                        ' searcher's defaults; a positive PageSize turns the search into a paged
                        ' one.
                        If gOLPhonebookWork.LDAPSizeLimit > 0 Then
                            .SizeLimit = gOLPhonebookWork.LDAPSizeLimit
                        End If
                        If gOLPhonebookWork.LDAPPageSize > 0 Then
                            .PageSize = gOLPhonebookWork.LDAPPageSize
                        End If

                        .SearchScope = DirectoryServices.SearchScope.Subtree
                        ' ServerBind is set on the search root after it was created, so it applies
                        ' whichever constructor was used above.
                        .SearchRoot.AuthenticationType = DirectoryServices.AuthenticationTypes.ServerBind
                        log_add("FILE", "LDAP SizeLimit=" & CStr(.SizeLimit) & "   PageSize=" & CStr(.PageSize))

                    End With

                    'do the search
                    '----------------------------------------------------------
                    Try
                        ' FindAll runs the search. On failure it is logged and colResults stays
                        ' Nothing; the Count check below then throws and lands in the Catch that
                        ' logs an LDAP error again.
                        colResults = DirSearch.FindAll()
                        intSearchResultCount = colResults.Count
                    Catch ex As Exception
                        log_add("FILE", "LDAP-Error: " & ex.Message)
                    End Try

                    'the search is done and we will process the records found
                    '-----------------------------------------------
                    Dim fldPhone As Integer = 1
                    Try
                        intI = 0
                        ' With no results, the loop and the end report are skipped, leaving only
                        ' the final -2 after the Finally.
                        If colResults.Count > 0 Then
                            Try
                                Dim tmpSearchResult As DirectoryServices.SearchResult
                                ' Each search result yields one record per phone field entry, like
                                ' a row in the SQL branch.
                                For Each tmpSearchResult In colResults
                                    For i As Integer = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1
                                        'lets work through the addressbook recordset...
                                        '----------------------------------------------
                                        'we will load the NAME and NUMBER from the Contacts
                                        structPhonebookRecord = New strucPhonebookData
                                        Try
                                            'Name
                                            Try
                                                If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                    ' Properties.Item(name).Item(0) takes only the first
                                                    ' value of a possibly multi-valued attribute. A
                                                    ' missing attribute throws, and each field has its
                                                    ' own Try, so the others are still read.
                                                    structPhonebookRecord.Name = Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldName1).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                    structPhonebookRecord.Name = structPhonebookRecord.Name & " " & Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldName2).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                    structPhonebookRecord.Name = structPhonebookRecord.Name & " " & Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldName3).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try

                                            'Address
                                            Try
                                                If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                    structPhonebookRecord.Address = Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldAddress1).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                    structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldAddress2).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                    structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldAddress3).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                    structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldAddress4).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try

                                            Try
                                                If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                    structPhonebookRecord.Email = Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldEmail).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                    structPhonebookRecord.Company = Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldCompany).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                    structPhonebookRecord.Latitude = Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldLatitude).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                    structPhonebookRecord.Server = Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldTSAPIServer).Item(0)))
                                                End If
                                            Catch ex As Exception
                                            End Try

                                            ' Unlike the SQL branch, the address also has its
                                            ' commas replaced here.
                                            structPhonebookRecord.Name = structPhonebookRecord.Name.Replace(",", " ")
                                            structPhonebookRecord.Address = structPhonebookRecord.Address.Replace(",", " ")
                                            structPhonebookRecord.Email = structPhonebookRecord.Email.Replace(",", " ")
                                            structPhonebookRecord.Server = structPhonebookRecord.Server.Replace(",", " ")

                                            Try
                                                Dim objPhonebookData As clsFieldPhoneData = Nothing
                                                objPhonebookData = gOLPhonebookWork.arrFieldPhoneList(i)
                                                If objPhonebookData.FieldName.Length > 0 Then
                                                    Try
                                                        ' A missing phone attribute leaves Number empty, but
                                                        ' the attribute from the field definition is still
                                                        ' set.
                                                        structPhonebookRecord.Number = Trim(CStr(tmpSearchResult.Properties.Item(objPhonebookData.FieldName).Item(0)))
                                                    Catch

                                                    End Try
                                                    structPhonebookRecord.Attribute = objPhonebookData.Attribute
                                                End If
                                                structPhonebookRecord.Number = structPhonebookRecord.Number.Replace(",", " ")
                                            Catch
                                            End Try

                                            ' Same Undefined default as the other branches. Unlike
                                            ' the SQL, Excel, Access and ODBC branches, no access
                                            ' code is cut from the number here.
                                            If structPhonebookRecord.Attribute = enumAttribute.Undefined Then
                                                structPhonebookRecord.Attribute = enumAttribute.Business
                                                Try
                                                    If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                        structPhonebookRecord.Attribute = enumAttribute.Intern
                                                    End If
                                                Catch
                                                End Try
                                            End If

                                            If structPhonebookRecord.Server.Length = 0 Then
                                                Select Case structPhonebookRecord.Attribute
                                                    Case enumAttribute.Intern, enumAttribute.AVD
                                                        structPhonebookRecord.Server = SettingsBS.servernamevar
                                                End Select
                                            End If

                                            Try
                                                ' If the ID attribute is missing or unreadable, the
                                                ' Catch falls back to the name as the ID base.
                                                If gOLPhonebookWork.FieldID.Length > 0 Then
                                                    structPhonebookRecord.ID = Trim(CStr(tmpSearchResult.Properties.Item(gOLPhonebookWork.FieldID).Item(0)))
                                                Else
                                                    structPhonebookRecord.ID = structPhonebookRecord.Name
                                                End If

                                            Catch
                                                structPhonebookRecord.ID = structPhonebookRecord.Name
                                            End Try

                                            structPhonebookRecord.ID = structPhonebookRecord.ID & structPhonebookRecord.AttributeChar

                                            structPhonebookRecord.DataSource = enumDataSource.LDAP
                                            structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID

                                        Catch
                                        End Try
                                        ' As in the SQL branch, the record is added even when its
                                        ' Try stopped part way.
                                        gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                    Next i

                                    intI = intI + 1

                                    Try
                                        ' Percent is results processed over intSearchResultCount,
                                        ' the count taken right after the search.
                                        OutlookAddressListBackGroundWorker.ReportProgress(CInt(intI / intSearchResultCount * 100), gOLPhonebookWork)
                                    Catch
                                    End Try
                                    'give a chanche of other BackGround Threads and update UI
                                    '--------------------------------------------------------
                                    For k As Integer = 1 To 100
                                        System.Windows.Forms.Application.DoEvents()
                                    Next k
                                    Thread.Sleep(2)

                                    ' The stop flag is checked after each search result, once all
                                    ' of its phone records have been added.
                                    If gStopSynchronization Then Exit For
                                Next

                            Catch

                            End Try
                            gOLPhonebookWork.DataSource = enumDataSource.LDAP
                            If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                        End If

                    Catch ex As Exception
                        log_add("FILE", "LDAP-Error: " & ex.Message)

                    Finally
                        'finally cleanup after our search...
                        '----------------------------------------------------------
                        Try
                            ' Collection and searcher are released in the Finally whatever
                            ' happened in the loop. Each sits in its own Try, so a Nothing
                            ' collection does not keep the searcher from being disposed.
                            colResults.Dispose()
                        Catch
                        End Try
                        Try
                            DirSearch.Dispose()
                        Catch
                        End Try
                    End Try

                    ' Sent after every search, so the receiver gets -2 even after a -3 or after an
                    ' error logged above.
                    OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                Catch ex As Exception
                    log_add("FILE", "LDAP phonebook synch failed2: " & ex.Message)

                End Try

            ' Excel branch: loads the whole worksheet into a DataSet first, then builds records
            ' row by row, dropping rows that have neither a name nor a number.
            Case enumDataSource.Excel
                'we will load the Address List from the MS Excel Spread Sheet
                '--------------------------------------------------------------------
                Dim blnSuccess As Boolean = False
                Dim intNoOfRecords As Integer = 0
                Dim strConnection As String = ""
                Dim myExcelConnection As System.Data.OleDb.OleDbConnection
                Dim myExcelDataAdapter As System.Data.OleDb.OleDbDataAdapter
                Dim myExcelDataSet As System.Data.DataSet

                Try
                    OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)


                    ' ExcelGetConnectionString builds the OLE DB connection string from the file
                    ' name. The sheet is queried as [name$], the form OLE DB uses to address a
                    ' worksheet.
                    strConnection = ExcelGetConnectionString(gOLPhonebookWork.ExcelFileName)
                    myExcelConnection = New System.Data.OleDb.OleDbConnection(strConnection)
                    myExcelDataAdapter = New System.Data.OleDb.OleDbDataAdapter("select * from [" & gOLPhonebookWork.ExcelSheetName & "$]", myExcelConnection)
                    myExcelDataAdapter.TableMappings.Add(gOLPhonebookWork.ExcelSheetName, gOLPhonebookWork.ExcelSheetName)
                    myExcelDataSet = New System.Data.DataSet()

                    ' Fill opens and closes the connection itself and reads the whole sheet into
                    ' memory. An error here reaches the outer Catch directly, skipping the inner
                    ' Finally.
                    myExcelDataAdapter.Fill(myExcelDataSet)

                    Dim phoneSheet As System.Data.DataTable
                    phoneSheet = myExcelDataSet.Tables(0)
                    intNoOfRecords = phoneSheet.Rows.Count
                    Try
                        Dim fldPhone As Integer = 1
                        ' intI is the row index here, so progress is CInt(intI / rows * 100); with
                        ' 4 rows the reports are 0, 25, 50 and 75, and 100 is never sent from this
                        ' loop.
                        For intI = 0 To intNoOfRecords - 1
                            Try
                                'we will now work through the addressbook recordset...
                                'the following loop makes it possible to have multiple PHONENUMBER telelphonenumbers fields in the recordset
                                '----------------------------------------------
                                For i As Integer = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1
                                    'we will load the NAME and NUMBER from the Contacts
                                    structPhonebookRecord = New strucPhonebookData
                                    Try
                                        'Name
                                        Try
                                            If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                ' CStr of an empty cell, which holds DBNull, throws,
                                                ' and the empty Catch leaves the field unset.
                                                structPhonebookRecord.Name = CStr(phoneSheet.Rows.Item(intI).Item(gOLPhonebookWork.FieldName1))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                ' Second and third name parts are appended after a
                                                ' space, each in its own Try; the address lines
                                                ' below follow the same pattern with CRLF.
                                                structPhonebookRecord.Name = structPhonebookRecord.Name & " " & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldName2)
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                structPhonebookRecord.Name = structPhonebookRecord.Name & " " & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldName3)
                                            End If
                                        Catch
                                        End Try
                                        'Address
                                        Try
                                            If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                structPhonebookRecord.Address = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldAddress1))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldAddress2)
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldAddress3)
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldAddress4)
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                structPhonebookRecord.Email = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldEmail))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                structPhonebookRecord.Company = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldCompany))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                structPhonebookRecord.Latitude = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldLatitude))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                structPhonebookRecord.Server = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldTSAPIServer))
                                            End If
                                        Catch
                                        End Try

                                        structPhonebookRecord.Name = structPhonebookRecord.Name.Replace(",", " ")
                                        structPhonebookRecord.Email = structPhonebookRecord.Email.Replace(",", " ")
                                        structPhonebookRecord.Server = structPhonebookRecord.Server.Replace(",", " ")

                                        Try
                                            Dim objPhonebookData As clsFieldPhoneData = Nothing
                                            objPhonebookData = gOLPhonebookWork.arrFieldPhoneList(i)
                                            If objPhonebookData.FieldName.Length > 0 Then
                                                ' The phone column named by the i-th field
                                                ' definition is read and its attribute adopted; a
                                                ' missing column leaves the number empty.
                                                structPhonebookRecord.Number = CStr(phoneSheet.Rows(intI).Item(objPhonebookData.FieldName))
                                                structPhonebookRecord.Attribute = objPhonebookData.Attribute
                                            End If
                                            structPhonebookRecord.Number = structPhonebookRecord.Number.Replace(",", " ")
                                        Catch
                                        End Try

                                        If structPhonebookRecord.Attribute = enumAttribute.Undefined Then
                                            structPhonebookRecord.Attribute = enumAttribute.Business
                                            Try
                                                If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                    structPhonebookRecord.Attribute = enumAttribute.Intern
                                                End If
                                            Catch
                                            End Try

                                        End If
                                        ' Numbers of the external classes lose their trunk access
                                        ' code when CutTrunkAccessCode is set, as in the SQL
                                        ' branch.
                                        Select Case structPhonebookRecord.Attribute
                                            Case enumAttribute.Home, enumAttribute.Off, _
                                                 enumAttribute.Business, enumAttribute.Mobile
                                                If gOLPhonebookWork.CutTrunkAccessCode Then _
                                                    structPhonebookRecord.Number = prepare_cutaccesscode(structPhonebookRecord.Number, False)
                                        End Select

                                        If structPhonebookRecord.Server.Length = 0 Then
                                            Select Case structPhonebookRecord.Attribute
                                                Case enumAttribute.Intern, enumAttribute.AVD
                                                    structPhonebookRecord.Server = SettingsBS.servernamevar
                                            End Select
                                        End If

                                        ' The ID column is read without a Try of its own, so a
                                        ' failure leaves ID unset and also skips setting
                                        ' DataSource and GUID for this record.
                                        If gOLPhonebookWork.FieldID.Length > 0 Then
                                            structPhonebookRecord.ID = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldID))
                                        Else
                                            structPhonebookRecord.ID = structPhonebookRecord.Name
                                        End If

                                        structPhonebookRecord.ID = structPhonebookRecord.ID & structPhonebookRecord.AttributeChar

                                        structPhonebookRecord.DataSource = enumDataSource.Excel
                                        structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID

                                    Catch
                                    End Try
                                    ' The check uses trimmed values, so a row of blanks is dropped
                                    ' as well.
                                    If structPhonebookRecord.Name.Trim.Length = 0 And structPhonebookRecord.Number.Trim.Length = 0 Then
                                        'we will not add a record that is without name and number
                                    Else
                                        gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                    End If
                                Next i
                                Try
                                    ' Progress report for the row; failures are ignored.
                                    OutlookAddressListBackGroundWorker.ReportProgress(CInt(intI / intNoOfRecords * 100), gOLPhonebookWork)
                                Catch
                                End Try
                                'give a chanche of other BackGround Threads and update UI
                                '--------------------------------------------------------
                                For k As Integer = 1 To 100
                                    System.Windows.Forms.Application.DoEvents()
                                Next k
                                Thread.Sleep(2)
                                ' The stop check sits inside the row's Try, after the pause, so a
                                ' stop ends the loop after the current row.
                                If gStopSynchronization Then Exit For
                            Catch
                            End Try
                        Next intI


                        gOLPhonebookWork.DataSource = enumDataSource.Excel
                        If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)
                    Catch ex As Exception
                        log_add("FILE", "Excel-Error: " & ex.Message)
                    Finally
                        ' Closes the connection and disposes adapter and data set after the loop
                        ' or after an error inside it.
                        myExcelConnection.Close()
                        myExcelDataAdapter.Dispose()
                        myExcelDataSet.Dispose()
                    End Try
                    ' Sent in every case once the sheet was loaded, following any -2 or -3
                    ' reported above.
                    OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                Catch ex As Exception
                    log_add("FILE", "Excel phonebook synch failed2: " & ex.Message)

                End Try


            ' Access branch: the same flow as the Excel branch, reading a database table instead
            ' of a worksheet.
            Case enumDataSource.Access
                'we will load the Address List from the MS Access database
                '--------------------------------------------------------------------
                Dim blnSuccess As Boolean = False
                Dim intNoOfRecords As Integer = 0
                Dim strConnection As String = ""
                Dim myAccessConnection As System.Data.OleDb.OleDbConnection
                Dim myAccessDataAdapter As System.Data.OleDb.OleDbDataAdapter
                Dim myAccessDataSet As System.Data.DataSet

                Try
                    OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)


                    ' AccessGetConnectionString builds the OLE DB connection string from the
                    ' database file name.
                    strConnection = AccessGetConnectionString(gOLPhonebookWork.AccessFileName)
                    myAccessConnection = New System.Data.OleDb.OleDbConnection(strConnection)
                    ' The table name is inserted without brackets, so a name containing spaces has
                    ' to carry its own quoting.
                    myAccessDataAdapter = New System.Data.OleDb.OleDbDataAdapter("select * from " & gOLPhonebookWork.AccessTableName, myAccessConnection)
                    myAccessDataAdapter.TableMappings.Add(gOLPhonebookWork.AccessTableName, gOLPhonebookWork.AccessTableName)
                    myAccessDataSet = New System.Data.DataSet()

                    ' The whole table is read into memory before any record is built; errors here
                    ' go straight to the outer Catch.
                    myAccessDataAdapter.Fill(myAccessDataSet)

                    Dim phoneSheet As System.Data.DataTable
                    phoneSheet = myAccessDataSet.Tables(0)
                    intNoOfRecords = phoneSheet.Rows.Count
                    Try
                        Dim fldPhone As Integer = 1
                        ' Row loop identical to the Excel branch: one record per phone field
                        ' definition, with progress computed from the row index.
                        For intI = 0 To intNoOfRecords - 1
                            Try
                                'we will now work through the addressbook recordset...
                                'the following loop makes it possible to have multiple PHONENUMBER telelphonenumbers fields in the recordset
                                '----------------------------------------------
                                For i As Integer = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1
                                    'we will load the NAME and NUMBER from the Contacts
                                    structPhonebookRecord = New strucPhonebookData
                                    Try
                                        'Name
                                        Try
                                            If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                structPhonebookRecord.Name = CStr(phoneSheet.Rows.Item(intI).Item(gOLPhonebookWork.FieldName1))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                structPhonebookRecord.Name = structPhonebookRecord.Name & " " & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldName2)
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                structPhonebookRecord.Name = structPhonebookRecord.Name & " " & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldName3)
                                            End If
                                        Catch
                                        End Try
                                        'Address
                                        Try
                                            If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                structPhonebookRecord.Address = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldAddress1))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldAddress2)
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldAddress3)
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldAddress4)
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                structPhonebookRecord.Email = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldEmail))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                structPhonebookRecord.Company = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldCompany))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                structPhonebookRecord.Latitude = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldLatitude))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                structPhonebookRecord.Server = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldTSAPIServer))
                                            End If
                                        Catch
                                        End Try
                                        structPhonebookRecord.Name = structPhonebookRecord.Name.Replace(",", " ")
                                        structPhonebookRecord.Email = structPhonebookRecord.Email.Replace(",", " ")
                                        structPhonebookRecord.Server = structPhonebookRecord.Server.Replace(",", " ")

                                        Try
                                            Dim objPhonebookData As clsFieldPhoneData = Nothing
                                            objPhonebookData = gOLPhonebookWork.arrFieldPhoneList(i)
                                            If objPhonebookData.FieldName.Length > 0 Then
                                                ' The phone column is read with CStr, so an empty
                                                ' value stored as DBNull throws and leaves the
                                                ' number empty.
                                                structPhonebookRecord.Number = CStr(phoneSheet.Rows(intI).Item(objPhonebookData.FieldName))
                                                structPhonebookRecord.Attribute = objPhonebookData.Attribute
                                            End If
                                            structPhonebookRecord.Number = structPhonebookRecord.Number.Replace(",", " ")
                                        Catch
                                        End Try

                                        If structPhonebookRecord.Attribute = enumAttribute.Undefined Then
                                            structPhonebookRecord.Attribute = enumAttribute.Business
                                            Try
                                                If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                    structPhonebookRecord.Attribute = enumAttribute.Intern
                                                End If
                                            Catch
                                            End Try

                                        End If
                                        Select Case structPhonebookRecord.Attribute
                                            Case enumAttribute.Home, enumAttribute.Off, _
                                                 enumAttribute.Business, enumAttribute.Mobile
                                                If gOLPhonebookWork.CutTrunkAccessCode Then _
                                                    structPhonebookRecord.Number = prepare_cutaccesscode(structPhonebookRecord.Number, False)
                                        End Select

                                        If structPhonebookRecord.Server.Length = 0 Then
                                            Select Case structPhonebookRecord.Attribute
                                                Case enumAttribute.Intern, enumAttribute.AVD
                                                    structPhonebookRecord.Server = SettingsBS.servernamevar
                                            End Select
                                        End If

                                        If gOLPhonebookWork.FieldID.Length > 0 Then
                                            structPhonebookRecord.ID = CStr(phoneSheet.Rows(intI).Item(gOLPhonebookWork.FieldID))
                                        Else
                                            structPhonebookRecord.ID = structPhonebookRecord.Name
                                        End If

                                        structPhonebookRecord.ID = structPhonebookRecord.ID & structPhonebookRecord.AttributeChar

                                        structPhonebookRecord.DataSource = enumDataSource.Access
                                        structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID

                                    Catch
                                    End Try
                                    ' Trimmed name and number are both checked, so records
                                    ' consisting only of blanks are not added.
                                    If structPhonebookRecord.Name.Trim.Length = 0 And structPhonebookRecord.Number.Trim.Length = 0 Then
                                        'we will not add a record that is without name and number
                                    Else
                                        gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                    End If
                                Next i
                                Try
                                    ' Progress from the row index over the row count, e.g. row 10
                                    ' of 40 gives 25.
                                    OutlookAddressListBackGroundWorker.ReportProgress(CInt(intI / intNoOfRecords * 100), gOLPhonebookWork)
                                Catch
                                End Try
                                'give a chanche of other BackGround Threads and update UI
                                '--------------------------------------------------------
                                For k As Integer = 1 To 100
                                    System.Windows.Forms.Application.DoEvents()
                                Next k
                                Thread.Sleep(2)
                                If gStopSynchronization Then Exit For
                            Catch
                            End Try
                        Next intI


                        gOLPhonebookWork.DataSource = enumDataSource.Access
                        If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)
                    Catch ex As Exception
                        log_add("FILE", "Access-Error: " & ex.Message)
                    Finally
                        ' Releases connection, adapter and data set after the loop or after an
                        ' error inside it.
                        myAccessConnection.Close()
                        myAccessDataAdapter.Dispose()
                        myAccessDataSet.Dispose()
                    End Try
                    ' Sent whether the loop completed, was stopped or failed, once the table was
                    ' loaded.
                    OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                Catch ex As Exception
                    log_add("FILE", "Access phonebook synch failed2: " & ex.Message)

                End Try


            ' ODBC branch: mirrors the SQL Server branch step for step, using the ODBC classes and
            ' the ODBC settings of the phonebook.
            Case enumDataSource.ODBC
                'we will load the Address List from the ODBC data source
                '----------------------------------------------------
                Dim SQLCmd As Odbc.OdbcCommand = Nothing
                Dim dataReader As Odbc.OdbcDataReader = Nothing
                Dim myConnection As New Odbc.OdbcConnection
                Dim blnSuccess As Boolean = False
                Dim SQLQuery As String
                Dim intNoOfRecords As Integer = 0

                Try
                    log_add("FILE", "ODBC-Info: ODBC DoWork has been entered")
                    OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)


                    ' ODBCGetConnectionString builds the connection string from the data source
                    ' name, user and password.
                    Dim strODBCconnect As String = ODBCGetConnectionString(gOLPhonebookWork.ODBCName, gOLPhonebookWork.ODBCUser, gOLPhonebookWork.ODBCPW)
                    myConnection = New Odbc.OdbcConnection(strODBCconnect)
                    Try
                        ' Counting query used only as the progress divisor; if it fails,
                        ' intNoOfRecords stays 0 and the progress reports below are skipped after
                        ' CInt throws.
                        SQLQuery = "SELECT COUNT(1) as ""RecNumber"" FROM " & gOLPhonebookWork.ODBCTableName

                        SQLCmd = New Odbc.OdbcCommand(SQLQuery, myConnection)
                        myConnection.Open()
                        SQLCmd = New Odbc.OdbcCommand(SQLQuery, myConnection)
                        dataReader = SQLCmd.ExecuteReader()
                        While dataReader.Read()
                            intNoOfRecords = CInt(Trim(CStr(dataReader("RecNumber"))))
                            Exit While
                        End While

                    Catch

                    End Try

                    ' Closes the counting reader and the connection so the connection can be
                    ' opened again for the data query; failures are ignored.
                    Try
                        If Not dataReader.IsClosed Then dataReader.Close()
                        If Not myConnection.State = ConnectionState.Closed Then myConnection.Close()
                        SQLCmd.Dispose()
                    Catch

                    End Try


                    ' Reads every column of the table; the configured field names are looked up by
                    ' column name.
                    SQLQuery = "SELECT * FROM " & gOLPhonebookWork.ODBCTableName

                    SQLCmd = New Odbc.OdbcCommand(SQLQuery, myConnection)
                    Try
                        ' A failed open is logged with the data source name; reading is then
                        ' skipped and only the final -2 is sent.
                        myConnection.Open()

                    Catch ex As Odbc.OdbcException
                        log_add("FILE", "ODBC-connection to " & gOLPhonebookWork.ODBCName & " failed: " & ex.Message)
                    End Try

                    ' The reading block runs only on an open connection.
                    If myConnection.State = ConnectionState.Open Then
                        SQLCmd = New Odbc.OdbcCommand(SQLQuery, myConnection)
                        Try
                            dataReader = SQLCmd.ExecuteReader()
                        Catch
                        End Try


                        Dim fldPhone As Integer = 1
                        Try
                            intI = 0
                            ' Each row yields one record per entry of arrFieldPhoneList; an empty
                            ' list yields nothing.
                            While dataReader.Read()
                                'lets work through the addressbook recordset...
                                '----------------------------------------------
                                For i As Integer = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1
                                    'we will load the NAME and NUMBER from the Contacts
                                    structPhonebookRecord = New strucPhonebookData
                                    Try
                                        Try
                                            ' Name parts join with spaces and address parts with
                                            ' CRLF. Each group shares a Try, so a failing part
                                            ' leaves the later parts of that group unread.
                                            If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                structPhonebookRecord.Name = Trim(CStr(dataReader(gOLPhonebookWork.FieldName1)))
                                            End If
                                            If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                structPhonebookRecord.Name = structPhonebookRecord.Name & " " & Trim(CStr(dataReader(gOLPhonebookWork.FieldName2)))
                                            End If
                                            If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                structPhonebookRecord.Name = structPhonebookRecord.Name & " " & Trim(CStr(dataReader(gOLPhonebookWork.FieldName3)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            'Address
                                            If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                structPhonebookRecord.Address = Trim(CStr(dataReader(gOLPhonebookWork.FieldAddress1)))
                                            End If
                                            If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & Trim(CStr(dataReader(gOLPhonebookWork.FieldAddress2)))
                                            End If
                                            If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & Trim(CStr(dataReader(gOLPhonebookWork.FieldAddress3)))
                                            End If
                                            If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                structPhonebookRecord.Address = structPhonebookRecord.Address & vbCrLf & Trim(CStr(dataReader(gOLPhonebookWork.FieldAddress4)))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                structPhonebookRecord.Email = Trim(CStr(dataReader(gOLPhonebookWork.FieldEmail)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                structPhonebookRecord.Company = Trim(CStr(dataReader(gOLPhonebookWork.FieldCompany)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                structPhonebookRecord.Latitude = Trim(CStr(dataReader(gOLPhonebookWork.FieldLatitude)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                structPhonebookRecord.Server = Trim(CStr(dataReader(gOLPhonebookWork.FieldTSAPIServer)))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            structPhonebookRecord.Name = structPhonebookRecord.Name.Replace(",", " ")
                                            structPhonebookRecord.Email = structPhonebookRecord.Email.Replace(",", " ")
                                            structPhonebookRecord.Server = structPhonebookRecord.Server.Replace(",", " ")
                                        Catch

                                        End Try

                                        Try
                                            Dim objPhonebookData As clsFieldPhoneData = Nothing
                                            objPhonebookData = gOLPhonebookWork.arrFieldPhoneList(i)
                                            If objPhonebookData.FieldName.Length > 0 Then
                                                ' The i-th field definition supplies the phone
                                                ' column and the attribute.
                                                structPhonebookRecord.Number = Trim(CStr(dataReader(objPhonebookData.FieldName)))
                                                structPhonebookRecord.Attribute = objPhonebookData.Attribute
                                            End If
                                            structPhonebookRecord.Number = structPhonebookRecord.Number.Replace(",", " ")
                                        Catch
                                        End Try

                                        If structPhonebookRecord.Attribute = enumAttribute.Undefined Then
                                            structPhonebookRecord.Attribute = enumAttribute.Business
                                            Try
                                                If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                    structPhonebookRecord.Attribute = enumAttribute.Intern
                                                End If
                                            Catch
                                            End Try

                                        End If
                                        Select Case structPhonebookRecord.Attribute
                                            Case enumAttribute.Home, enumAttribute.Off, enumAttribute.Business, enumAttribute.Mobile
                                                ' External classes lose the trunk access code when
                                                ' CutTrunkAccessCode is set.
                                                If gOLPhonebookWork.CutTrunkAccessCode Then structPhonebookRecord.Number = prepare_cutaccesscode(structPhonebookRecord.Number, False)
                                        End Select
                                        If structPhonebookRecord.Server.Length = 0 Then
                                            Select Case structPhonebookRecord.Attribute
                                                Case enumAttribute.Intern, enumAttribute.AVD
                                                    structPhonebookRecord.Server = SettingsBS.servernamevar
                                            End Select
                                        End If

                                        ' ID base from FieldID or the name, then AttributeChar is
                                        ' appended, as in the SQL branch.
                                        If gOLPhonebookWork.FieldID.Length > 0 Then
                                            structPhonebookRecord.ID = Trim(CStr(dataReader(gOLPhonebookWork.FieldID)))
                                        Else
                                            structPhonebookRecord.ID = structPhonebookRecord.Name
                                        End If

                                        structPhonebookRecord.ID = structPhonebookRecord.ID & structPhonebookRecord.AttributeChar

                                        structPhonebookRecord.DataSource = enumDataSource.ODBC
                                        structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID

                                    Catch

                                    End Try

                                    ' Added even if building the record stopped part way, because
                                    ' Add sits outside the Try.
                                    gOLPhonebookWork.Data.Add(structPhonebookRecord)

                                Next i
                                intI = intI + 1

                                Try
                                    ' Percent is rows done over the counted total.
                                    OutlookAddressListBackGroundWorker.ReportProgress(CInt(intI / intNoOfRecords * 100), gOLPhonebookWork)
                                Catch
                                End Try
                                'give a chanche of other BackGround Threads and update UI
                                '--------------------------------------------------------
                                For k As Integer = 1 To 100
                                    System.Windows.Forms.Application.DoEvents()
                                Next k
                                Thread.Sleep(2)
                                If gStopSynchronization Then Exit While

                            End While
                            gOLPhonebookWork.DataSource = enumDataSource.ODBC
                            If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                        Catch ex As Exception
                            ' Errors in the row loop are logged; the Finally still releases
                            ' reader, command and connection.
                            log_add("FILE", "ODBC-Error: " & ex.Message)

                        Finally
                            ' Releases reader, command and connection whether the loop finished,
                            ' was stopped or failed.
                            If Not dataReader.IsClosed Then dataReader.Close()
                            SQLCmd.Dispose()
                            If Not myConnection.State = ConnectionState.Closed Then myConnection.Close()
                            myConnection.Dispose()
                        End Try
                    End If
                    ' Sent whether or not the connection opened, following any -2 or -3 above.
                    OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                Catch ex As Exception
                    log_add("FILE", "ODBC phonebook synch failed2: " & ex.Message)

                End Try

            ' Exchange branch: reads one folder either over WebDAV through ADO or through EWS,
            ' depending on MSExchangeMethod, and makes one record per phone number of each
            ' contact.
            Case enumDataSource.MSExchange
                'we will load the Address List from the MS Exchange
                '----------------------------------------------------
                Dim MyDomain As String = ""
                Dim MyUser As String = ""
                Dim MyDomainParts() As String
                Dim strName1 As String = ""
                Dim strURL As String = ""
                Dim sURL As String = ""

                Dim strEMail1 As String = ""
                Dim strNumber1 As String = ""
                Dim strAddress2 As String = ""
                Dim strCompany1 As String = ""

                Dim myConnection As ADODB.Connection = Nothing
                Dim MyRecordset As ADODB.Recordset = Nothing

                Try
                    log_add("FILE", "MSExchange-Info: MSExchangeGetPhonebook has been entered")

                    MyDomainParts = Split(gOLPhonebookWork.MSExchangeUser, "\")
                    MyUser = MyDomainParts(MyDomainParts.GetUpperBound(0))
                    If MyDomainParts.GetUpperBound(0) > 0 Then MyDomain = MyDomainParts(0)

                    Try
                        ' MSExchangeMethod 0 uses WebDAV through ADO, 1 uses EWS. Any other value
                        ' loads nothing but still reports the end.
                        Select Case gOLPhonebookWork.MSExchangeMethod
                            Case 0 ' DAV OLE
                                Dim fi As Integer = 0

                                Dim strSQL As String = ""
                                Dim myDirectory As String = ""
                                Dim myProvider As String = "MSDAIPP.DSO"

                                myConnection = New ADODB.Connection
                                MyRecordset = New ADODB.Recordset

                                If gOLPhonebookWork.MSExchangeSSL Then
                                    strURL = "https://"
                                Else
                                    strURL = "http://"
                                End If
                                ' The URL is the scheme, the server, then Exchange/<user> for
                                ' folder type 0 or Public otherwise, followed by the folder name
                                ' below.
                                strURL = strURL & gOLPhonebookWork.MSExchangeServer & "/"
                                If gOLPhonebookWork.MSExchangeFolderType = 0 Then
                                    myDirectory = "Exchange/" & MyUser
                                Else
                                    myDirectory = "Public"
                                End If
                                strURL = strURL & myDirectory & "/"


                                ' An empty data source setting is replaced with MSDAIPP.DSO and
                                ' written back to the phonebook, so the default stays in
                                ' gOLPhonebookWork.
                                If gOLPhonebookWork.MSExchangeDataSource.Length = 0 Then gOLPhonebookWork.MSExchangeDataSource = "MSDAIPP.DSO"
                                myProvider = gOLPhonebookWork.MSExchangeDataSource


                                'setup ADO connection to webDAV source
                                myConnection.Provider = myProvider
                                sURL = strURL & gOLPhonebookWork.MSExchangeFolderName

                                ' The WebDAV open passes the full user string, domain included, as
                                ' stored in MSExchangeUser.
                                myConnection.Open(sURL, gOLPhonebookWork.MSExchangeUser, gOLPhonebookWork.MSExchangePW, 0)

                                OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)

                                strSQL = "Select *"

                                ' The query selects every property of the items directly in the
                                ' folder (shallow traversal), not of items in subfolders.
                                strSQL = strSQL & " FROM SCOPE ('shallow traversal of """ & sURL & """ ')"

                                MyRecordset.Open(strSQL, myConnection)
                                MyRecordset.MoveFirst()

                                'count number of
                                Dim intNoOfItems As Integer
                                Try
                                    ' RecordCount can be -1 when the provider cannot tell the
                                    ' count; progress then stays at a fixed 50 for every item.
                                    intNoOfItems = MyRecordset.RecordCount
                                Catch ex As Exception
                                End Try


                                fi = 0
                                Do While MyRecordset.EOF = False
                                    ' All per-item values are cleared first, so a failed read
                                    ' leaves an empty field instead of the previous item's value.
                                    strName1 = "" : strEMail1 = "" : strNumber1 = "" : strAddress2 = "" : strCompany1 = ""

                                    Try
                                        Try
                                            strName1 = CStr(MyRecordset.Fields("urn:schemas:contacts:fileas").Value.ToString)
                                            strName1 = strName1.Replace(",", " ")
                                        Catch
                                        End Try
                                        Try
                                            strEMail1 = MyRecordset.Fields("urn:schemas:contacts:email1").Value.ToString
                                            strEMail1 = strEMail1.Replace(",", " ")
                                            strEMail1 = strEMail1.Replace("""", "")
                                        Catch
                                        End Try
                                        Try
                                            strAddress2 = MyRecordset.Fields("urn:schemas:contacts:workaddress").Value.ToString
                                            strAddress2 = strAddress2.Replace(",", " ")
                                            strAddress2 = strAddress2.Replace(vbLf, "")
                                            strAddress2 = strAddress2.Replace(vbCr, " ")
                                        Catch
                                        End Try
                                        Try
                                            strCompany1 = MyRecordset.Fields("urn:schemas:contacts:o").Value.ToString
                                            strCompany1 = strCompany1.Replace(",", " ")
                                            strCompany1 = strCompany1.Replace(vbLf, "")
                                            strCompany1 = strCompany1.Replace(vbCr, " ")
                                        Catch
                                        End Try
                                        ' Items without a file-as name are skipped. For the rest,
                                        ' five contact properties are tried in turn, and each
                                        ' non-empty one becomes its own record.
                                        If strName1.Length > 0 Then
                                            'look at up to five phone numbers
                                            For j As Integer = 1 To 5
                                                Try
                                                    structPhonebookRecord = New strucPhonebookData
                                                    structPhonebookRecord.Name = strName1
                                                    structPhonebookRecord.Email = strEMail1
                                                    structPhonebookRecord.Address = strAddress2
                                                    structPhonebookRecord.Company = strCompany1
                                                    ' j selects which property to read: two telephone
                                                    ' numbers, the mobile number, and two home numbers.
                                                    Select Case j
                                                        Case 1
                                                            strNumber1 = "urn:schemas:contacts:telephoneNumber"
                                                            structPhonebookRecord.Attribute = enumAttribute.Business
                                                        Case 2
                                                            strNumber1 = "urn:schemas:contacts:telephonenumber2"
                                                            structPhonebookRecord.Attribute = enumAttribute.Business
                                                        Case 3
                                                            strNumber1 = "urn:schemas:contacts:mobile"
                                                            structPhonebookRecord.Attribute = enumAttribute.Mobile
                                                        Case 4
                                                            strNumber1 = "urn:schemas:contacts:homePhone"
                                                            structPhonebookRecord.Attribute = enumAttribute.Home
                                                        Case 5
                                                            strNumber1 = "urn:schemas:contacts:homephone2"
                                                            structPhonebookRecord.Attribute = enumAttribute.Home
                                                    End Select
                                                    Try
                                                        'this may or may not have a phone number in it...
                                                        structPhonebookRecord.Number = MyRecordset.Fields(strNumber1).Value.ToString
                                                    Catch
                                                    End Try
                                                    'we only add the record if a phone nuber is present...
                                                    If structPhonebookRecord.Number.Length > 0 Then
                                                        ' A non-empty value gets commas replaced and is then
                                                        ' classed Business, or Intern when no longer than
                                                        ' intMaxDigitInternalNumber.
                                                        structPhonebookRecord.Number = structPhonebookRecord.Number.Replace(",", " ")
                                                        structPhonebookRecord.Attribute = enumAttribute.Business
                                                        Try
                                                            If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                                structPhonebookRecord.Attribute = enumAttribute.Intern
                                                            End If
                                                        Catch
                                                        End Try

                                                        ' The ID is the file-as name plus the attribute
                                                        ' character; no ID property of the item is used.
                                                        structPhonebookRecord.ID = strName1 & structPhonebookRecord.AttributeChar
                                                        structPhonebookRecord.DataSource = enumDataSource.MSExchange
                                                        structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                                        gOLPhonebookWork.Data.Add(structPhonebookRecord)

                                                    End If
                                                Catch
                                                End Try
                                            Next

                                        End If
                                    Catch
                                    End Try

                                    fi = fi + 1
                                    Try
                                        ' Progress uses the item counter over RecordCount, or the
                                        ' fixed 50 when the count is unknown.
                                        If intNoOfItems < 0 Then
                                            OutlookAddressListBackGroundWorker.ReportProgress(50, gOLPhonebookWork)
                                        Else
                                            OutlookAddressListBackGroundWorker.ReportProgress(CInt(fi / intNoOfItems * 100), gOLPhonebookWork)
                                        End If
                                    Catch

                                    End Try
                                    ' The stop check comes before MoveNext, so a stop ends the
                                    ' loop with the current item fully processed.
                                    If gStopSynchronization Then Exit Do
                                    MyRecordset.MoveNext()
                                Loop

                            ' EWS path: the items of one folder are fetched in a single call and
                            ' each contact's phone numbers are staged, then turned into records.
                            Case 1 ' EWS(Exchange Web Services) Microsoft.Exchange.WebServices
                                Dim ExchangeService As Microsoft.Exchange.WebServices.Data.ExchangeService
                                Dim ContactView As Microsoft.Exchange.WebServices.Data.ItemView
                                Dim FindResults As Microsoft.Exchange.WebServices.Data.FindItemsResults(Of Microsoft.Exchange.WebServices.Data.Item)
                                Dim PhysicalAddress As Microsoft.Exchange.WebServices.Data.PhysicalAddressEntry
                                Dim EMailAdresse As Microsoft.Exchange.WebServices.Data.EmailAddress
                                Dim MyContact As Microsoft.Exchange.WebServices.Data.Contact
                                Dim strList As New ArrayList()

                                ' The client is set for Exchange2007_SP1. The ItemView asks for up
                                ' to 99999 items in one FindItems call, and no further pages are
                                ' requested.
                                ExchangeService = New Microsoft.Exchange.WebServices.Data.ExchangeService(Microsoft.Exchange.WebServices.Data.ExchangeVersion.Exchange2007_SP1)
                                ContactView = New Microsoft.Exchange.WebServices.Data.ItemView(99999)
                                PhysicalAddress = Nothing
                                EMailAdresse = Nothing

                                OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)

                                ' Credentials use the user and domain split off above, unlike the
                                ' WebDAV path, which passes the full string.
                                ExchangeService.Credentials = New Microsoft.Exchange.WebServices.Data.WebCredentials(MyUser, gOLPhonebookWork.MSExchangePW, MyDomain)
                                If gOLPhonebookWork.MSExchangeSSL Then
                                    strURL = "https://"
                                Else
                                    strURL = "http://"
                                End If
                                strURL = strURL & gOLPhonebookWork.MSExchangeServer & "/EWS/Exchange.asmx"

                                ' The service URL is the scheme, the server, and the fixed path
                                ' /EWS/Exchange.asmx.
                                ExchangeService.Url = New System.Uri(strURL)

                                ContactView.Traversal = Microsoft.Exchange.WebServices.Data.ItemTraversal.Shallow
                                ' The folder is addressed by the stored MSExchangeFolderID with
                                ' shallow traversal, so subfolders are not searched.
                                FindResults = ExchangeService.FindItems(New Microsoft.Exchange.WebServices.Data.FolderId(gOLPhonebookWork.MSExchangeFolderID), ContactView)

                                Dim item As Microsoft.Exchange.WebServices.Data.Item
                                For Each item In FindResults.Items
                                    Try
                                        ' DirectCast throws for items that are not contacts, and
                                        ' the item's Catch skips them.
                                        MyContact = DirectCast(item, Microsoft.Exchange.WebServices.Data.Contact)
                                        strName1 = ""
                                        strEMail1 = ""
                                        strAddress2 = "" : strNumber1 = "" : strCompany1 = ""
                                        ' Per-contact values and the staging list are cleared so
                                        ' nothing carries over from the previous contact.
                                        strList.Clear()
                                        Try
                                            strName1 = MyContact.DisplayName
                                            strName1 = strName1.Replace(",", " ")
                                        Catch
                                        End Try
                                        Try
                                            If Not MyContact.CompanyName Is Nothing Then
                                                strCompany1 = MyContact.CompanyName
                                                strCompany1 = strCompany1.Replace(",", " ")
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            ' Only the first email address is used, with commas
                                            ' replaced and double quotes removed.
                                            If MyContact.EmailAddresses.TryGetValue(Microsoft.Exchange.WebServices.Data.EmailAddressKey.EmailAddress1, EMailAdresse) Then
                                                strEMail1 = EMailAdresse.Address
                                                strEMail1 = strEMail1.Replace(",", " ")
                                                strEMail1 = strEMail1.Replace("""", "")
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            ' The business address becomes street, postal code and
                                            ' city separated by spaces, with commas and line
                                            ' breaks flattened.
                                            If MyContact.PhysicalAddresses.TryGetValue(Microsoft.Exchange.WebServices.Data.PhysicalAddressKey.Business, PhysicalAddress) Then
                                                strAddress2 = PhysicalAddress.Street & " " & PhysicalAddress.PostalCode & " " & PhysicalAddress.City
                                                strAddress2 = strAddress2.Replace(",", " ")
                                                strAddress2 = strAddress2.Replace(vbLf, "")
                                                strAddress2 = strAddress2.Replace(vbCr, " ")
                                            End If
                                        Catch
                                        End Try
                                        ' Each phone key present on the contact is staged in
                                        ' strList as a partial record holding just attribute and
                                        ' number, in the order business, business 2, home, home 2,
                                        ' mobile.
                                        If MyContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.BusinessPhone, strNumber1) Then
                                            Dim tmpSPBD As strucPhonebookData
                                            tmpSPBD = New strucPhonebookData
                                            tmpSPBD.Attribute = enumAttribute.Business
                                            tmpSPBD.Number = strNumber1
                                            strList.Add(tmpSPBD)
                                        End If
                                        If MyContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.BusinessPhone2, strNumber1) Then
                                            Dim tmpSPBD As strucPhonebookData
                                            tmpSPBD = New strucPhonebookData
                                            tmpSPBD.Attribute = enumAttribute.Business
                                            tmpSPBD.Number = strNumber1
                                            strList.Add(tmpSPBD)
                                        End If
                                        If MyContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.HomePhone, strNumber1) Then
                                            Dim tmpSPBD As strucPhonebookData
                                            tmpSPBD = New strucPhonebookData
                                            tmpSPBD.Attribute = enumAttribute.Home
                                            tmpSPBD.Number = strNumber1
                                            strList.Add(tmpSPBD)
                                        End If
                                        If MyContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.HomePhone2, strNumber1) Then
                                            Dim tmpSPBD As strucPhonebookData
                                            tmpSPBD = New strucPhonebookData
                                            tmpSPBD.Attribute = enumAttribute.Home
                                            tmpSPBD.Number = strNumber1
                                            strList.Add(tmpSPBD)
                                        End If
                                        If MyContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.MobilePhone, strNumber1) Then
                                            Dim tmpSPBD As strucPhonebookData
                                            tmpSPBD = New strucPhonebookData
                                            tmpSPBD.Attribute = enumAttribute.Mobile
                                            tmpSPBD.Number = strNumber1
                                            strList.Add(tmpSPBD)
                                        End If

                                        ' Each staged number becomes a full record, so a contact
                                        ' with business and mobile numbers yields two records.
                                        For Each tmpSPBD As strucPhonebookData In strList

                                            Try
                                                structPhonebookRecord = New strucPhonebookData
                                                structPhonebookRecord = New strucPhonebookData
                                                ' clsGeneral.ObjectCopy produces the record from the
                                                ' staged entry; then the number's commas are
                                                ' replaced and name, email, address and company are
                                                ' filled in.
                                                structPhonebookRecord = clsGeneral.ObjectCopy(tmpSPBD)
                                                structPhonebookRecord.Number = structPhonebookRecord.Number.Replace(",", " ")

                                                structPhonebookRecord.Name = strName1
                                                structPhonebookRecord.Email = strEMail1
                                                structPhonebookRecord.Address = strAddress2
                                                structPhonebookRecord.Company = strCompany1

                                                Try
                                                    If structPhonebookRecord.Number.Length > 0 Then
                                                        ' Non-empty numbers no longer than
                                                        ' intMaxDigitInternalNumber become Intern; every
                                                        ' staged entry already has an attribute, so no
                                                        ' Undefined default is needed.
                                                        If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then structPhonebookRecord.Attribute = enumAttribute.Intern
                                                    End If
                                                Catch
                                                End Try

                                                ' The ID is the display name plus the attribute
                                                ' character, so two home numbers of one contact
                                                ' share the same ID.
                                                structPhonebookRecord.ID = strName1 & structPhonebookRecord.AttributeChar
                                                structPhonebookRecord.DataSource = enumDataSource.MSExchange
                                                structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                                gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                            Catch
                                            End Try
                                        Next
                                    Catch
                                    End Try
                                Next item

                        End Select

                        ' No progress is reported inside the EWS loop, only -1 before it and the
                        ' end report here.
                        gOLPhonebookWork.DataSource = enumDataSource.MSExchange

                        If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                    Catch SQLex As SqlException
                        log_add("FILE", "MSExchange-Error: " & SQLex.Message)
                    Finally
                        Try
                            ' The recordset and connection are closed only if created; on the EWS
                            ' path both stay Nothing.
                            If Not MyRecordset Is Nothing Then MyRecordset.Close()
                        Catch
                        End Try
                        Try
                            If Not myConnection Is Nothing Then myConnection.Close()
                        Catch
                        End Try
                    End Try
                    ' Sent after either method, following any -2 or -3 reported above.
                    OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                Catch ex As Exception
                    ' The log carries both URL parts built so far, so a failure before the URL was
                    ' built shows them empty. The end signal is still sent.
                    log_add("FILE", "MSExchange phonebook synch failed: URLBase=" & strURL & ", sURL=" & sURL & "   Exception:" & ex.Message & " ")
                    Try
                        OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)
                    Catch
                    End Try
                End Try

            ' Google branch: signs in with the stored credentials, reads the default contacts feed
            ' and makes one record per phone number of each entry.
            Case enumDataSource.Google
                'we will load the Address List Google
                '----------------------------------------------------
                Dim myService As Google.GData.Contacts.ContactsService = Nothing

                Dim strName1 As String = ""
                Dim strEMail1 As String = ""
                Dim strAddress As String = ""

                Try
                    Try
                        log_add("FILE", "Google Contacts-Info: GoogleGetPhonebook has been entered")

                        OutlookAddressListBackGroundWorker.ReportProgress(-1, gOLPhonebookWork)

                        ' Create a contact service and query.
                        myService = New Google.GData.Contacts.ContactsService("Contact Infomation")
                        myService.setUserCredentials(gOLPhonebookWork.GoogleUser, gOLPhonebookWork.GooglePW)
                        Dim query As New Google.GData.Contacts.ContactsQuery(Google.GData.Contacts.ContactsQuery.CreateContactsUri("default"))
                        ' max-results=99999 is appended to ExtraParameters so one query returns up
                        ' to that many entries.
                        query.ExtraParameters = query.ExtraParameters & "max-results=99999"

                        ' Retrieve the contacts.
                        Dim feed As Google.GData.Contacts.ContactsFeed = myService.Query(query)

                        ' Work with the contact entries in the feed.
                        Dim intNoOfItems As Integer
                        Try
                            ' The entry count is the progress divisor; if it cannot be read it
                            ' stays 0, the progress values below overflow in CInt, and the reports
                            ' are skipped.
                            intNoOfItems = feed.Entries.Count
                        Catch
                        End Try

                        Dim entry As Google.GData.Contacts.ContactEntry
                        ' Each entry is handled in its own Try, so a failing entry also skips its
                        ' progress report and stop check.
                        For Each entry In feed.Entries
                            Try
                                strName1 = "" : strEMail1 = "" : strAddress = ""
                                Try
                                    ' The entry title serves as the name and as the ID base.
                                    strName1 = entry.Title.Text
                                    strName1 = strName1.Replace(",", " ")

                                Catch
                                End Try
                                Try
                                    ' Only the first email address is used, with commas replaced
                                    ' and double quotes removed.
                                    If entry.Emails.Count > 0 Then
                                        strEMail1 = entry.Emails.Item(0).Address
                                        strEMail1 = strEMail1.Replace(",", " ")
                                        strEMail1 = strEMail1.Replace("""", "")
                                    End If
                                Catch
                                End Try
                                Try
                                    ' Only the first postal address is used, flattened to one line
                                    ' with commas and line breaks turned into spaces.
                                    If entry.PostalAddresses.Count > 0 Then
                                        strAddress = entry.PostalAddresses.Item(0).FormattedAddress
                                        strAddress = strAddress.Replace(",", " ")
                                        strAddress = strAddress.Replace(vbLf, " ")
                                        strAddress = strAddress.Replace(vbCr, " ")
                                    End If
                                Catch
                                End Try

                                ' Each phone number of the entry becomes its own record carrying
                                ' the entry's name, email and address.
                                For Each p As Google.GData.Extensions.PhoneNumber In entry.Phonenumbers
                                    Try
                                        structPhonebookRecord = New strucPhonebookData
                                        structPhonebookRecord.Name = strName1
                                        structPhonebookRecord.Email = strEMail1
                                        structPhonebookRecord.Address = strAddress
                                        structPhonebookRecord.Number = p.Value.Replace(",", " ")

                                        Try
                                            ' The Home flag gives Home, and a Rel containing
                                            ' #mobile gives Mobile; the mobile check comes second,
                                            ' so it wins when both hold. Anything else becomes
                                            ' Business, or Intern when the number is no longer
                                            ' than intMaxDigitInternalNumber.
                                            structPhonebookRecord.Attribute = enumAttribute.Undefined
                                            If p.Home Then
                                                structPhonebookRecord.Attribute = enumAttribute.Home
                                            End If
                                            If p.Rel.Contains("#mobile") Then
                                                structPhonebookRecord.Attribute = enumAttribute.Mobile
                                            End If
                                            If structPhonebookRecord.Attribute = enumAttribute.Undefined Then
                                                structPhonebookRecord.Attribute = enumAttribute.Business
                                                If structPhonebookRecord.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                                                    structPhonebookRecord.Attribute = enumAttribute.Intern
                                                End If
                                            End If

                                        Catch

                                        End Try
                                        ' The ID is the title plus the attribute character, so two
                                        ' numbers of the same class on one entry share an ID.
                                        structPhonebookRecord.ID = strName1 & structPhonebookRecord.AttributeChar

                                        structPhonebookRecord.DataSource = enumDataSource.Google
                                        structPhonebookRecord.PhoneBookGUID = gOLPhonebookWork.GUID
                                        gOLPhonebookWork.Data.Add(structPhonebookRecord)
                                    Catch
                                    End Try
                                Next
                                ' intI counts entries from 0, as nothing else used it in this
                                ' call.
                                intI = intI + 1
                                Try
                                    If intNoOfItems < 0 Then
                                        OutlookAddressListBackGroundWorker.ReportProgress(50, gOLPhonebookWork)
                                    Else
                                        ' Progress is entries done over the entry count; the fixed
                                        ' 50 covers a negative count.
                                        OutlookAddressListBackGroundWorker.ReportProgress(CInt(intI / intNoOfItems * 100), gOLPhonebookWork)
                                    End If

                                Catch

                                End Try

                                ' The stop check follows each entry's records and progress report.
                                If gStopSynchronization Then Exit For
                            Catch
                            End Try
                        Next
                        gOLPhonebookWork.DataSource = enumDataSource.Google
                        If gStopSynchronization Then OutlookAddressListBackGroundWorker.ReportProgress(-3, gOLPhonebookWork) Else OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                    Finally
                        Try
                        Catch
                        End Try

                    End Try
                    ' Sent after every completed query, following any -2 or -3 above.
                    OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)

                Catch ex As Exception
                    ' The log names the Google user and the exception, and the end signal is still
                    ' sent so the receiver is not left waiting.
                    log_add("FILE", "Google Contacts phonebook synch failed: User=" & gOLPhonebookWork.GoogleUser & ", Exception:" & ex.Message & " ")
                    Try
                        OutlookAddressListBackGroundWorker.ReportProgress(-2, gOLPhonebookWork)
                    Catch
                    End Try
                End Try

        End Select
    End Sub

#End Region

#End Region

End Class
