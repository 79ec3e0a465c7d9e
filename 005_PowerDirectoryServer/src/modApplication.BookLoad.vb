' Fills the shared work phonebook gOLPhonebookWork from the source named by its DataSource, then
' stores the result and restarts the load timer. Each Select Case branch turns the records of one
' source into strucPhonebookData entries and appends them to gOLPhonebookWork.Data, usually one
' entry per phone number or per configured phone column. The sources are Outlook contacts, an
' Outlook address list read through a CDO session, Lotus Notes, the David archive, SQL Server,
' LDAP, Excel, Access, ODBC, Exchange and Google Contacts. The reading branches normalise alike:
' commas in text become spaces, numbers no longer than intMaxDigitInternalNumber become internal,
' and IDs get a suffix per number type. Between records the loops sleep briefly and poll
' gStopSynchronization, so a stop request ends the read early. Afterwards the book with the work
' GUID gets the collected list, is marked finished and written through Books, and
' Books.TimerStartNextAsynchLoad is started again.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading

Partial Public Module modApplication

    ''' <summary>
    ''' Runs one load pass for the book described by gOLPhonebookWork, and the branch is picked by
    ''' gOLPhonebookWork.DataSource alone. The branches only append to gOLPhonebookWork.Data and
    ''' nothing here clears it, so entries the list already held are stored together with the new
    ''' ones. The sub returns no value. What it produces is the written book, the log lines and the
    ''' restarted timer at the end.
    ''' </summary>
    Public Sub OutlookAddressListBackGroundWorker()

        ' Late-bound COM objects from the CDO session. They are declared As Object, so member
        ' calls such as AddressEntries and Fields(...) are resolved at run time.
        Dim objAddressEntry As Object = Nothing
        Dim objAddressList As Object = Nothing
        Dim objField As Object = Nothing
        ' Shared loop counter, reused by the LDAP phone-field split and by the five-property
        ' Exchange loop.
        Dim intCounter As Integer

        ' Text buffers shared by the Outlook address list, Lotus Notes and David branches. Not
        ' every branch clears them per record, so when a read throws, the value left from the
        ' previous record stays in place.
        Dim strName As String = ""
        Dim strID As String = ""
        Dim strWorkText As String = ""
        Dim strEmail As String = ""
        Dim strCompany As String = ""

        ' Progress label for the Outlook address list branch. Each stage writes its label here, so
        ' the MsgBox error text shows how far the entry loop got before an exception.
        Dim strStep As String = ""

        ' Counts the records handled in the current branch. The Excel and Access branches also use
        ' it as their row index, and the LDAP branch uses it to copy property names.
        Dim intAddressEntry As Integer
        ' Reused for every entry that is built. Each phone number gets a fresh New
        ' strucPhonebookData before its fields are set, so fields written for one number are not
        ' carried into the next.
        Dim objPhoneBookEntry As AllPhoneBooks.strucPhonebookData
        ' Late-bound item of gDavidArchive.Addressbook. Its DisplayName, EMail and AddressItem
        ' phone properties are resolved at run time.
        Dim objDavidEntry As Object

        ' All three are String. They hold the raw home, office and mobile values read by numeric
        ' field tag, before commas are replaced.
        Dim strHomePhoneAddress, strOfficePhoneAddress, strMobilePhoneAddress As String

        ' Branch on the configured source. The reading branches set DataSource back to their own
        ' value after the loop, and control then falls through to the book write and timer restart
        ' below, whichever branch ran.
        Select Case gOLPhonebookWork.DataSource
            Case AllPhoneBooks.enumDataSource.OutlookContacts
                Try
                Catch ex As Exception
                End Try

                ' Outlook contacts are not read inline here. When a folder object exists,
                ' WalkAlltemsMakeBackup is given the folder, the MakeBackup action and the work
                ' book, and any exception it raises is discarded so the final book write still
                ' runs.
                If gobjOutlookFolder IsNot Nothing Then
                    Try
                        WalkAlltemsMakeBackup(gobjOutlookFolder, enumOLAction.MakeBackup, gOLPhonebookWork)
                    Catch
                    End Try
                End If

                Try
                Catch ex As Exception
                End Try

                ' Set again after the walker has had the work book, so the value written below is
                ' OutlookContacts no matter what the walker left in DataSource.
                gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.OutlookContacts
                If gStopSynchronization = True Then
                Else
                End If

            Case AllPhoneBooks.enumDataSource.OutlookAdressList
                ' Needs an open CDO session in gCDOSession. Without one this branch adds nothing,
                ' and the book is written with whatever Data already holds.
                If gCDOSession IsNot Nothing Then
                    Try
                        ' Walks the session's address lists looking for the configured one. The
                        ' per-list Try blocks keep a failure in one list from ending the scan of
                        ' the others.
                        For Each objAddressList In gCDOSession.addresslists
                            ' Reset for each list, so the counter reflects only the entries of the
                            ' list being read.
                            intAddressEntry = 0
                            strStep = "Part -1"
                            If objAddressList IsNot Nothing Then
                                strStep = "Part 0"
                                Try

                                    ' Only a list whose name equals
                                    ' gOLPhonebookWork.OutlookFolderName is read. The loop does
                                    ' not stop at the first match, so several lists with that name
                                    ' would all be read into the same book.
                                    If gOLPhonebookWork.OutlookFolderName = objAddressList.name Then
                                        strStep = "Part 0a"
                                        Try
                                            strStep = "Part 1"
                                            ' One pass per address entry. An entry can give up to
                                            ' three phone book entries (home, office, mobile), and
                                            ' all of them share the name, ID and e-mail read
                                            ' first.
                                            For Each objAddressEntry In objAddressList.AddressEntries
                                                strStep = "Part 2"
                                                intAddressEntry += 1

                                                Try
                                                    ' Fresh entry made before any field is read. Part 9
                                                    ' below examines this variable, and this fresh entry
                                                    ' is what it sees when none of the three phone parts
                                                    ' produced a number.
                                                    objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData

                                                    strStep = "Part 3"
                                                    Try
                                                        ' Reset before each lookup, because the phone parts
                                                        ' test objField IsNot Nothing and would otherwise
                                                        ' see the object left over from the preceding field.
                                                        objField = Nothing
                                                        ' Fields are looked up by numeric tag. If the entry
                                                        ' lacks the tag, the lookup throws; the failure is
                                                        ' logged and strName keeps its previous value.
                                                        objField = objAddressEntry.Fields(805371935) 'CDOName
                                                        strName = objField.Value
                                                        ' Commas become spaces with no trimming or
                                                        ' collapsing, so 'Last, First' turns into 'Last
                                                        ' First' with two spaces.
                                                        strName = strName.Replace(",", " ")
                                                    Catch ex As Exception
                                                        log_add("OUTLOOK", "Outlook address: Name - CDOName Field not assigned: " & ex.Message)
                                                    End Try

                                                    strStep = "Part 4"
                                                    Try
                                                        objField = Nothing
                                                        objField = objAddressEntry.Fields(268370178) 'OutlookInternal
                                                        ' The ID is kept as read, commas included. It later
                                                        ' gets a one-letter suffix per number type, so the
                                                        ' three entries of one address entry have distinct
                                                        ' IDs.
                                                        strID = objField.Value
                                                    Catch ex As Exception
                                                        log_add("OUTLOOK", "Outlook address: ID - CDOName Field not assigned: " & ex.Message)
                                                    End Try

                                                    strStep = "Part 5"
                                                    Try
                                                        objField = Nothing
                                                        objField = objAddressEntry.Fields(805503006) 'CDOEmailAddress
                                                        ' E-mail is optional. A failure here is swallowed
                                                        ' without a log line, unlike the name and ID reads
                                                        ' above.
                                                        strEmail = objField.Value
                                                        strEmail = strEmail.Replace(",", " ")
                                                    Catch
                                                    End Try

                                                    Try
                                                        objField = Nothing
                                                        objField = objAddressEntry.Fields(974454815) 'CDOCompanyname
                                                        strCompany = objField.Value
                                                        strCompany = strCompany.Replace(",", " ")
                                                    Catch
                                                    End Try

                                                    strStep = "Part 6"
                                                    Try
                                                        objField = Nothing
                                                        ' Home number. A non-empty value creates its own
                                                        ' entry, so a contact with home and mobile numbers
                                                        ' becomes two phone book entries.
                                                        objField = objAddressEntry.Fields(973668383) '(homephone)
                                                        If objField IsNot Nothing Then
                                                            strHomePhoneAddress = objField.Value
                                                            ' An empty string means there is no home number.
                                                            ' Nothing is added, and objPhoneBookEntry still
                                                            ' refers to the entry made at the start of the pass.
                                                            If strHomePhoneAddress <> "" Then
                                                                objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                                                objPhoneBookEntry.Name = strName
                                                                objPhoneBookEntry.Number = strHomePhoneAddress.Replace(",", " ")
                                                                objPhoneBookEntry.Email = strEmail
                                                                objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Home
                                                                Try
                                                                    ' Short numbers count as internal extensions. With
                                                                    ' intMaxDigitInternalNumber = 4, '2150' becomes
                                                                    ' Intern and is bound to servernamevar, while
                                                                    ' '0891234' stays Home. Length counts every
                                                                    ' character, so spaces left by the comma replacement
                                                                    ' add to it.
                                                                    If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                                        objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                                        objPhoneBookEntry.Server = servernamevar
                                                                    End If
                                                                Catch
                                                                End Try
                                                                ' The suffix 'H' marks the home number. An address
                                                                ' entry with ID 'X' thus yields 'XH', 'XB' and 'XM'
                                                                ' for its three numbers.
                                                                objPhoneBookEntry.ID = strID & "H"
                                                                objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.OutlookAdressList
                                                                ' Every added entry is stamped with the work book's
                                                                ' GUID and name. Part 9 uses this GUID stamp to tell
                                                                ' whether an entry was already added.
                                                                objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                                                objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                                                gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                                            End If
                                                        End If
                                                    Catch
                                                    End Try

                                                    strStep = "Part 7"
                                                    Try
                                                        objField = Nothing
                                                        ' Office number, handled the same way as the home
                                                        ' number, with attribute Business and suffix 'B'.
                                                        objField = objAddressEntry.Fields(973602847) '(officephone)
                                                        If objField IsNot Nothing Then
                                                            strOfficePhoneAddress = objField.Value
                                                            If strOfficePhoneAddress <> "" Then
                                                                objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                                                objPhoneBookEntry.Name = strName
                                                                objPhoneBookEntry.Number = strOfficePhoneAddress.Replace(",", " ")
                                                                objPhoneBookEntry.Email = strEmail
                                                                ' Business is the default for an office number; the
                                                                ' length test just below can still turn it into
                                                                ' Intern.
                                                                objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                                                Try
                                                                    If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                                        objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                                        objPhoneBookEntry.Server = servernamevar
                                                                    End If
                                                                Catch
                                                                End Try
                                                                objPhoneBookEntry.ID = strID & "B"
                                                                objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.OutlookAdressList
                                                                objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                                                objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                                                gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                                            End If
                                                        End If

                                                    Catch
                                                    End Try


                                                    strStep = "Part 8"
                                                    Try
                                                        objField = Nothing
                                                        ' Mobile number, with attribute Mobile and suffix
                                                        ' 'M', otherwise the same as the home and office
                                                        ' parts.
                                                        objField = objAddressEntry.Fields(974913567) '(cellphone)
                                                        If objField IsNot Nothing Then
                                                            strMobilePhoneAddress = objField.Value
                                                            If strMobilePhoneAddress <> "" Then
                                                                objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                                                objPhoneBookEntry.Name = strName
                                                                objPhoneBookEntry.Number = strMobilePhoneAddress.Replace(",", " ")
                                                                objPhoneBookEntry.Email = strEmail
                                                                objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Mobile
                                                                Try
                                                                    If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                                        objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                                        objPhoneBookEntry.Server = servernamevar
                                                                    End If
                                                                Catch
                                                                End Try
                                                                objPhoneBookEntry.ID = strID & "M"
                                                                objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.OutlookAdressList
                                                                objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                                                objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                                                gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                                            End If
                                                        End If

                                                    Catch
                                                    End Try


                                                    strStep = "Part 9"
                                                    ' Adds the current entry only when it has a name and
                                                    ' does not yet carry the work book's GUID. Entries
                                                    ' from Parts 6 to 8 were stamped with that GUID when
                                                    ' they were added, so they are not added twice; the
                                                    ' condition holds only for an entry that was never
                                                    ' stamped. If Name is Nothing, .Length throws and
                                                    ' the surrounding Catch skips this step.
                                                    If objPhoneBookEntry.Name.Length > 0 AndAlso Not Object.Equals(objPhoneBookEntry.PhoneBookGUID, gOLPhonebookWork.GUID) Then

                                                        objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                                        objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                                        gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                                    End If
                                                Catch
                                                End Try


                                                strStep = "Part 9"
                                                Try
                                                    If intAddressEntry Mod (Int(objAddressList.AddressEntries.count / 20)) = 0 Then
                                                    End If
                                                Catch
                                                End Try
                                                strStep = "Part 10"
                                                Try
                                                    ' Pauses 10 ms per address entry, so a list of 3,000
                                                    ' entries takes at least 30 seconds while this
                                                    ' thread yields the CPU between entries.
                                                    Thread.Sleep(10)
                                                Catch ex As Exception
                                                    strStep = "Part 11"
                                                    log_add("OUTLOOK", "Outlook address give DoEvents failed: " & ex.Message)
                                                End Try

                                                ' A stop request is honoured only between entries.
                                                ' An entry already begun is finished, and its
                                                ' numbers stay in Data.
                                                If gStopSynchronization Then
                                                    Exit For
                                                End If
                                            Next
                                            strStep = "Part 12"
                                            ' Marks the work book as an address list book once the
                                            ' entry loop is done or stopped.
                                            gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.OutlookAdressList
                                            strStep = "Part 13"
                                            Try
                                                ' The log line is written when the list is empty or
                                                ' a stop was requested. With data and no stop,
                                                ' nothing is logged here.
                                                If gOLPhonebookWork.Data.Count > 0 And gStopSynchronization = False Then
                                                Else
                                                    log_add("OUTLOOK", "Outlook address ReportProgress: Synchronization has been stopped. No error occured")
                                                End If
                                            Catch ex As Exception
                                                strStep = "Part 14"
                                                log_add("OUTLOOK", "Outlook address ReportProgress failed: " & ex.Message)
                                            End Try
                                            strStep = "Part 15"
                                        Catch ex As Exception
                                            ' MsgBox shows a modal dialog and blocks this worker
                                            ' until someone dismisses it. The strStep label tells
                                            ' which part of the entry loop failed.
                                            MsgBox("Outlook Address List synch failed: " & strStep & "  " & ex.Message)
                                        End Try
                                    End If
                                    strStep = "Part 16"
                                Catch ex As Exception
                                    MsgBox("Outlook Address List synch failed2: " & strStep & "  " & ex.Message)
                                End Try
                                ' Drops the COM references after each list, so the loop does not
                                ' keep the last list, entry or field object alive into the next
                                ' iteration.
                                Try
                                    objAddressList = Nothing
                                    objAddressEntry = Nothing
                                    objField = Nothing
                                Catch
                                End Try
                            End If
                        Next
                    Catch ex As Exception
                        ' Failures of the list enumeration itself end the branch with a log line;
                        ' entries added so far stay in Data.
                        log_add("OUTLOOK", "Outlook address list synch failed: " & ex.Message)
                    End Try
                End If

            Case AllPhoneBooks.enumDataSource.LotusNotesContacts
                ' Needs gdomSession. gdomView is used without a check, so if it is Nothing the
                ' call throws and the empty Catch ends the branch with nothing read.
                If gdomSession IsNot Nothing Then
                    Try
                        If gdomSession IsNot Nothing Then

                            ' Documents are walked with the view's first/next cursor. The shared
                            ' global gdomDocument holds the current position.
                            gdomDocument = gdomView.GETFIRSTDOCUMENT

                            While gdomDocument IsNot Nothing

                                Try
                                    ' Reset for each document, so a failed read cannot carry the
                                    ' previous contact's name into this one.
                                    strName = ""
                                    ' GETITEMVALUE returns an array, and element 0 is the item's
                                    ' first value. Parts are joined with single spaces, so an
                                    ' empty FirstName with LastName 'Smith' gives ' Smith' with a
                                    ' leading space that is not trimmed.
                                    If gdomDocument.GETITEMVALUE("FirstName")(0) <> "" Then
                                        strName = gdomDocument.GETITEMVALUE("FirstName")(0)
                                    End If
                                    If gdomDocument.GETITEMVALUE("MiddleInitial")(0) <> "" Then
                                        strName = strName & " " & gdomDocument.GETITEMVALUE("MiddleInitial")(0)
                                    End If
                                    If gdomDocument.GETITEMVALUE("LastName")(0) <> "" Then
                                        strName = strName & " " & gdomDocument.GETITEMVALUE("LastName")(0)
                                    End If
                                    strName = strName.Replace(",", " ")
                                Catch
                                End Try

                                ' Documents with no name part are skipped entirely, including
                                ' their numbers and the 20 ms pause.
                                If strName.Length > 0 Then

                                    Try
                                        ' Notes entries use the composed name as ID, so two
                                        ' contacts with the same name produce the same IDs.
                                        strID = strName

                                        ' strEmail is not reset per document, so if this read
                                        ' throws, the previous contact's address is reused.
                                        strEmail = gdomDocument.GETITEMVALUE("MailAddress")(0)
                                        strEmail = strEmail.Replace(",", " ")
                                    Catch
                                    End Try


                                    Try
                                        strWorkText = ""
                                        ' PhoneNumber maps to Home with suffix 'H',
                                        ' OfficePhoneNumber to Business with 'B', and
                                        ' CellPhoneNumber to Mobile with 'M'. Each field has its
                                        ' own Try, so one missing item does not block the others.
                                        strWorkText = gdomDocument.GETITEMVALUE("PhoneNumber")(0)
                                        If strWorkText <> "" Then
                                            objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                            objPhoneBookEntry.Name = strName
                                            objPhoneBookEntry.Number = strWorkText.Replace(",", " ")
                                            objPhoneBookEntry.Email = strEmail
                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Home
                                            Try
                                                ' Same short-number rule as the other branches: a
                                                ' number no longer than intMaxDigitInternalNumber
                                                ' becomes Intern and gets servernamevar as its
                                                ' server.
                                                If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                    objPhoneBookEntry.Server = servernamevar
                                                End If
                                            Catch
                                            End Try
                                            objPhoneBookEntry.ID = strID & "H"
                                            objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.LotusNotesContacts
                                            objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                            objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                            gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                        End If
                                    Catch
                                    End Try
                                    Try
                                        strWorkText = ""
                                        strWorkText = gdomDocument.GETITEMVALUE("OfficePhoneNumber")(0)
                                        If strWorkText <> "" Then
                                            objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                            objPhoneBookEntry.Name = strName
                                            objPhoneBookEntry.Number = strWorkText.Replace(",", " ")
                                            objPhoneBookEntry.Email = strEmail
                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                            Try
                                                If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                    objPhoneBookEntry.Server = servernamevar
                                                End If
                                            Catch
                                            End Try
                                            objPhoneBookEntry.ID = strID & "B"
                                            objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.LotusNotesContacts
                                            objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                            objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                            gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                        End If

                                    Catch
                                    End Try

                                    Try
                                        strWorkText = ""
                                        strWorkText = gdomDocument.GETITEMVALUE("CellPhoneNumber")(0)
                                        If strWorkText <> "" Then
                                            objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                            objPhoneBookEntry.Name = strName
                                            objPhoneBookEntry.Number = strWorkText.Replace(",", " ")
                                            objPhoneBookEntry.Email = strEmail
                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Mobile
                                            Try
                                                If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                    objPhoneBookEntry.Server = servernamevar
                                                End If
                                            Catch
                                            End Try
                                            objPhoneBookEntry.ID = strID & "M"
                                            objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.LotusNotesContacts
                                            objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                            objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                            gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                        End If

                                    Catch
                                    End Try

                                    ' Pauses 20 ms per named document, twice the pause of the
                                    ' Outlook and David loops.
                                    Thread.Sleep(20)
                                End If

                                Try
                                    ' Advances the cursor. A Nothing result ends the While loop at
                                    ' its next test.
                                    gdomDocument = gdomView.GETNEXTDOCUMENT(gdomDocument)
                                Catch
                                End Try

                                ' The stop flag is checked after the cursor has moved, between
                                ' documents.
                                If gStopSynchronization Then
                                    Exit While
                                End If
                            End While
                        End If

                    Catch
                    End Try
                End If

                ' Set after the walk, whether or not a session existed.
                gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.LotusNotesContacts
                If gStopSynchronization = True Then
                Else
                End If

            Case AllPhoneBooks.enumDataSource.DavidContacts
                ' The branch is gated on gDavidApp, but it reads its records from
                ' gDavidArchive.Addressbook.
                If gDavidApp IsNot Nothing Then
                    Try
                        intAddressEntry = 0
                        Try

                            ' One pass per archive address entry. Property access is late-bound
                            ' and resolved at run time.
                            For Each objDavidEntry In gDavidArchive.Addressbook
                                intAddressEntry += 1

                                Try
                                    ' Cleared per entry. This branch has no Part 9 style check, so
                                    ' the variable is not examined after the numbers are read.
                                    objPhoneBookEntry = Nothing
                                    Try
                                        ' Name and ID are both the display name with commas as
                                        ' spaces. If this block throws, the name, ID and e-mail
                                        ' keep the previous entry's values.
                                        strName = objDavidEntry.DisplayName
                                        strName = strName.Replace(",", " ")
                                        strID = strName
                                        strEmail = objDavidEntry.EMail
                                        strEmail = strEmail.Replace(",", " ")
                                    Catch
                                    End Try

                                    Try
                                        ' Entries without a display name contribute no numbers.
                                        If strName.Length > 0 Then

                                            strWorkText = ""
                                            Try
                                                ' AddressItem.PhonePrivate maps to Home with 'H',
                                                ' PhoneOffice to Business with 'B', and PhoneMobile
                                                ' to Mobile with 'M'. Each read has its own Try, so
                                                ' one missing property does not block the others.
                                                strWorkText = objDavidEntry.AddressItem.PhonePrivate
                                                If strWorkText <> "" Then
                                                    objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                                    objPhoneBookEntry.Name = strName
                                                    objPhoneBookEntry.Number = strWorkText.Replace(",", " ")
                                                    objPhoneBookEntry.Email = strEmail
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Home
                                                    Try
                                                        If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                            objPhoneBookEntry.Server = servernamevar
                                                        End If
                                                    Catch
                                                    End Try
                                                    ' Because the ID is the display name plus a letter,
                                                    ' two archive entries with the same display name
                                                    ' produce identical IDs.
                                                    objPhoneBookEntry.ID = strID & "H"
                                                    objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.DavidContacts
                                                    objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                                    objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                                    gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                                End If
                                            Catch
                                            End Try
                                            strWorkText = ""
                                            Try
                                                strWorkText = objDavidEntry.AddressItem.PhoneOffice
                                                If strWorkText <> "" Then
                                                    objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                                    objPhoneBookEntry.Name = strName
                                                    objPhoneBookEntry.Number = strWorkText.Replace(",", " ")
                                                    objPhoneBookEntry.Email = strEmail
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                                    Try
                                                        If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                            objPhoneBookEntry.Server = servernamevar
                                                        End If
                                                    Catch
                                                    End Try
                                                    objPhoneBookEntry.ID = strID & "B"
                                                    objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.DavidContacts
                                                    objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                                    objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                                    gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                                End If

                                            Catch
                                            End Try
                                            strWorkText = ""
                                            Try
                                                strWorkText = objDavidEntry.AddressItem.PhoneMobile
                                                If strWorkText <> "" Then
                                                    objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                                    objPhoneBookEntry.Name = strName
                                                    objPhoneBookEntry.Number = strWorkText.Replace(",", " ")
                                                    objPhoneBookEntry.Email = strEmail
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Mobile
                                                    Try
                                                        If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                            objPhoneBookEntry.Server = servernamevar
                                                        End If
                                                    Catch
                                                    End Try
                                                    objPhoneBookEntry.ID = strID & "M"
                                                    objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.DavidContacts
                                                    objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                                    objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                                    gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                                End If

                                            Catch
                                            End Try
                                        End If

                                    Catch
                                    End Try
                                Catch
                                End Try


                                Try
                                Catch
                                End Try

                                ' Pauses 10 ms per archive entry, including entries without a
                                ' name.
                                Thread.Sleep(10)
                                If gStopSynchronization = True Then
                                    Exit For
                                End If
                            Next

                            ' Reached only when the entry walk ends without an exception.
                            ' Otherwise the 'failed1' handler logs and DataSource is left as it
                            ' was.
                            gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.DavidContacts
                            If gStopSynchronization = True Then
                            Else
                            End If
                        Catch ex As Exception
                            ' Two nested handlers log separately, so the log tells whether the
                            ' failure came from the entry walk ('failed1') or from outside it
                            ' ('failed2').
                            log_add("FILE", "David Address book synch failed1: " & ex.Message)
                        End Try

                    Catch ex As Exception
                        log_add("FILE", "David Address book synch failed2: " & ex.Message)
                    End Try
                End If

            Case AllPhoneBooks.enumDataSource.SQL
                ' The reader and command variables are replaced several times below. The Finally
                ' after the row loop closes and disposes whichever objects they hold at that
                ' point.
                Dim objSQLCmd As SqlCommand = Nothing
                Dim objSQLQuery As SqlDataReader = Nothing

                Dim objSqlConn As New System.Data.SqlClient.SqlConnection
                Dim bolResultOK As Boolean = False

                Dim sSelectString As String

                Dim intSQLRecNumber As Integer = 0

                Try

                    ' Uses SQL Server authentication with the user and password from the book
                    ' settings, and the database from SQLDatabase. Persist Security Info=True
                    ' keeps the password readable through the connection's ConnectionString after
                    ' it opens.
                    objSqlConn = New SqlConnection("Data Source=" & gOLPhonebookWork.SQLServerName & ";" &
                                     "User ID=" & gOLPhonebookWork.SQLUser & ";" &
                                     "Password=" & gOLPhonebookWork.SQLPW & ";" &
                                     "Persist Security Info=True;" & "Initial Catalog=" & gOLPhonebookWork.SQLDatabase)
                    Try

                        ' The first query counts the table's rows into intSQLRecNumber. Only the
                        ' first row of the result is read, then the loop exits.
                        sSelectString = "SELECT COUNT(1) as ""RecNumber"" FROM " & gOLPhonebookWork.SQLTable

                        objSQLCmd = New SqlCommand(sSelectString, objSqlConn)

                        ' The connection opens here. If opening or the count query fails, the
                        ' empty Catch skips the count and intSQLRecNumber stays 0.
                        objSqlConn.Open()
                        objSQLCmd = New SqlCommand(sSelectString, objSqlConn)
                        objSQLQuery = objSQLCmd.ExecuteReader

                        Do While objSQLQuery.Read()
                            ' Trim turns the count into a string, and the assignment converts it
                            ' back to Integer through implicit conversion.
                            intSQLRecNumber = Trim(objSQLQuery("RecNumber"))
                            Exit Do
                        Loop

                    Catch
                    End Try

                    Try
                        ' Reader and connection are closed before the data query. A closed
                        ' SqlConnection can be opened again, so the same object serves the second
                        ' query.
                        If objSQLQuery.IsClosed = False Then
                            objSQLQuery.Close()
                        End If
                        If objSqlConn.State <> ConnectionState.Closed Then
                            objSqlConn.Close()
                        End If
                        objSQLCmd.Dispose()
                    Catch
                    End Try


                    ' The second query reads every column of the configured table. The table name
                    ' is concatenated into the SQL text exactly as configured.
                    sSelectString = "SELECT * FROM " & gOLPhonebookWork.SQLTable
                    objSQLCmd = New SqlCommand(sSelectString, objSqlConn)

                    Try
                        ' An open failure is logged with server and database. The State test below
                        ' then skips the row loop, and the book is written without SQL rows.
                        objSqlConn.Open()
                    Catch ex As SqlException
                        log_add("FILE", "SQL-connection to " & gOLPhonebookWork.SQLServerName & "(database=" & gOLPhonebookWork.SQLDatabase & ") failed: " & ex.Message)
                    End Try


                    If objSqlConn.State = ConnectionState.Open Then
                        objSQLCmd = New SqlCommand(sSelectString, objSqlConn)
                        Try
                            ' A failure of ExecuteReader is swallowed here. Read on the reader
                            ' variable then throws, and because the Catch below takes only
                            ' SqlException, that exception passes through Finally to the outer
                            ' 'failed2' log.
                            objSQLQuery = objSQLCmd.ExecuteReader
                        Catch
                        End Try
                        ' pbox indexes gOLPhonebookWork.arrFieldPhoneList. Its starting value 1 is
                        ' overwritten by the For loop below.
                        Dim pbox As Integer = 1
                        Try
                            intAddressEntry = 0

                            ' One pass per row, producing one entry per configured phone field:
                            ' 100 rows with 3 phone fields give 300 entries, added even when a
                            ' column is empty. With an empty arrFieldPhoneList the row produces no
                            ' entry.
                            Do While objSQLQuery.Read()
                                For pbox = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1

                                    ' Name, address and the other shared columns are read again
                                    ' for each phone field, not once per row.
                                    objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                    Try
                                        Try
                                            ' Joins up to three name columns with single spaces.
                                            ' One Try covers all three, so if the second read
                                            ' throws, the third is not read.
                                            If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                objPhoneBookEntry.Name = Trim(objSQLQuery(gOLPhonebookWork.FieldName1))
                                            End If
                                            If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                objPhoneBookEntry.Name &= " " & Trim(objSQLQuery(gOLPhonebookWork.FieldName2))
                                            End If
                                            If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                objPhoneBookEntry.Name &= " " & Trim(objSQLQuery(gOLPhonebookWork.FieldName3))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            ' Address lines are joined with CRLF, so 'Main St 1'
                                            ' and 'Springfield' become two lines of one value.
                                            ' Unlike name, e-mail and server, the address keeps
                                            ' its commas in this branch.
                                            If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                objPhoneBookEntry.Address = Trim(objSQLQuery(gOLPhonebookWork.FieldAddress1))
                                            End If
                                            If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                objPhoneBookEntry.Address &= vbCrLf & Trim(objSQLQuery(gOLPhonebookWork.FieldAddress2))
                                            End If
                                            If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                objPhoneBookEntry.Address &= vbCrLf & Trim(objSQLQuery(gOLPhonebookWork.FieldAddress3))
                                            End If
                                            If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                objPhoneBookEntry.Address &= vbCrLf & Trim(objSQLQuery(gOLPhonebookWork.FieldAddress4))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            ' E-mail, company, latitude and server each have their
                                            ' own Try, so a missing column blanks only that field.
                                            ' An empty field name in the settings means the column
                                            ' is not read at all.
                                            If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                objPhoneBookEntry.Email = Trim(objSQLQuery(gOLPhonebookWork.FieldEmail))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                objPhoneBookEntry.Company = Trim(objSQLQuery(gOLPhonebookWork.FieldCompany))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                objPhoneBookEntry.Latitude = Trim(objSQLQuery(gOLPhonebookWork.FieldLatitude))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                ' FieldTSAPIServer names a column holding a per-row
                                                ' server. When that value is non-empty, it takes
                                                ' precedence over the servernamevar default applied
                                                ' further down.
                                                objPhoneBookEntry.Server = Trim(objSQLQuery(gOLPhonebookWork.FieldTSAPIServer))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            ' Commas become spaces in name, e-mail and server. One
                                            ' Try covers all three, so if Name is Nothing, the
                                            ' e-mail and server keep their commas.
                                            objPhoneBookEntry.Name = objPhoneBookEntry.Name.Replace(",", " ")
                                            objPhoneBookEntry.Email = objPhoneBookEntry.Email.Replace(",", " ")
                                            objPhoneBookEntry.Server = objPhoneBookEntry.Server.Replace(",", " ")
                                        Catch
                                        End Try
                                        Try
                                            Dim FPLEntry As AllPhoneBooks.clsFieldPhoneData
                                            FPLEntry = Nothing
                                            ' The pbox-th phone field definition supplies both the
                                            ' column name and the attribute for this entry.
                                            FPLEntry = gOLPhonebookWork.arrFieldPhoneList.Item(pbox)
                                            ' With an empty field name, no number is read and the
                                            ' definition's attribute is not applied. The Undefined
                                            ' test below then classifies whatever the entry holds.
                                            If FPLEntry.FieldName.Length > 0 Then
                                                objPhoneBookEntry.Number = Trim(objSQLQuery(FPLEntry.FieldName))
                                                objPhoneBookEntry.Attribute = FPLEntry.Attribute
                                            End If
                                            objPhoneBookEntry.Number = objPhoneBookEntry.Number.Replace(",", " ")
                                        Catch
                                        End Try

                                        ' Only entries whose attribute is still Undefined are
                                        ' classified by length: Business by default, Intern when
                                        ' the number has at most intMaxDigitInternalNumber
                                        ' characters. An attribute given by the phone field
                                        ' definition is kept even for a short number.
                                        If objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Undefined Then
                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                            Try
                                                If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                End If
                                            Catch
                                            End Try
                                        End If

                                        ' Trunk access codes are cut only from external numbers
                                        ' (Business, Mobile, Home, Other), and only when the book
                                        ' enables CutTrunkAccessCode. This runs after
                                        ' classification, so a number that became Intern is left
                                        ' uncut.
                                        Select Case objPhoneBookEntry.Attribute
                                            Case AllPhoneBooks.enumAttribute.Business, AllPhoneBooks.enumAttribute.Mobile, AllPhoneBooks.enumAttribute.Home, AllPhoneBooks.enumAttribute.Other
                                                If gOLPhonebookWork.CutTrunkAccessCode Then
                                                    objPhoneBookEntry.Number = prepare_cutaccesscode(objPhoneBookEntry.Number, False)
                                                End If
                                        End Select


                                        ' Server falls back to servernamevar only for Intern and
                                        ' Parked entries that did not get one from the server
                                        ' column.
                                        If objPhoneBookEntry.Server.Length = 0 Then
                                            Select Case objPhoneBookEntry.Attribute
                                                Case AllPhoneBooks.enumAttribute.Intern, AllPhoneBooks.enumAttribute.Parked
                                                    objPhoneBookEntry.Server = servernamevar
                                            End Select
                                        End If


                                        ' The ID comes from the ID column when one is configured,
                                        ' otherwise from the name. The attribute character is
                                        ' appended, so one row's phone fields get distinct IDs
                                        ' unless two fields share an attribute.
                                        If gOLPhonebookWork.FieldID.Length > 0 Then
                                            objPhoneBookEntry.ID = Trim(objSQLQuery(gOLPhonebookWork.FieldID))
                                        Else
                                            objPhoneBookEntry.ID = objPhoneBookEntry.Name
                                        End If
                                        objPhoneBookEntry.ID = objPhoneBookEntry.ID & objPhoneBookEntry.AttributeChar

                                        objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.SQL
                                        objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                        objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                    Catch
                                    End Try
                                    ' Add sits outside the Try, so the entry is appended even when
                                    ' building it threw part way. It then holds only the fields
                                    ' set before the failure.
                                    gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                Next
                                intAddressEntry += 1
                                Try
                                Catch
                                End Try
                                ' Pauses 2 ms per row, so 10,000 rows add at least 20 seconds.
                                Thread.Sleep(2)
                                If gStopSynchronization = True Then
                                    Exit Do
                                End If
                            Loop
                            gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.SQL
                            If gStopSynchronization = True Then
                            Else

                            End If
                        Catch ex As SqlException
                            ' Only SqlException is caught here. Other exceptions from the loop
                            ' pass through Finally to the outer handler, which logs them as
                            ' 'failed2'.
                            log_add("FILE", "SQL-Error: " & ex.Message)
                        Finally
                            ' The Finally releases reader, command and connection after a normal
                            ' end, a stop or an error in the loop.
                            If objSQLQuery.IsClosed = False Then
                                objSQLQuery.Close()
                            End If
                            objSQLCmd.Dispose()
                            If objSqlConn.State <> ConnectionState.Closed Then
                                objSqlConn.Close()
                            End If
                            objSqlConn.Dispose()
                        End Try
                    End If

                Catch ex As Exception
                    log_add("FILE", "SQL phonebook synch failed2: " & ex.Message)
                End Try


            Case AllPhoneBooks.enumDataSource.LDAP
                Dim intCounter2 As Integer = 0

                ' One DirectorySearcher serves the whole branch. It and the result collection are
                ' disposed in the Finally below.
                Dim objLDAPQuery As New DirectoryServices.DirectorySearcher
                Dim objLDAPResults As DirectoryServices.SearchResultCollection = Nothing
                Dim objLDAPResult As DirectoryServices.SearchResult

                Dim sLDAPServer As String = ""
                Dim sLDAPPort As String = ""


                Try

                    Select Case gOLPhonebookWork.LDAPPort
                        Case 0, 389
                            sLDAPPort = ""
                        Case Else
                            sLDAPPort = ":" & CStr(gOLPhonebookWork.LDAPPort)
                    End Select

                    If gOLPhonebookWork.LDAPDN.Length = 0 Then
                        sLDAPServer = "LDAP://" & gOLPhonebookWork.LDAPServerName & sLDAPPort
                    Else
                        sLDAPServer = "LDAP://" & gOLPhonebookWork.LDAPServerName & sLDAPPort & "/" & gOLPhonebookWork.LDAPDN
                    End If

                    Dim arrCustomFieldsString As String() = Nothing

                    ' Collects the attribute names to request, in this order: name parts, address
                    ' lines, server, e-mail, company, latitude, ID, then the phone attributes.
                    ' Settings with empty names are left out.
                    If True Then
                        Dim c As New ArrayList

                        If gOLPhonebookWork.FieldName1.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldName1)
                        End If
                        If gOLPhonebookWork.FieldName2.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldName2)
                        End If
                        If gOLPhonebookWork.FieldName3.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldName3)
                        End If
                        If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldAddress1)
                        End If
                        If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldAddress2)
                        End If
                        If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldAddress3)
                        End If
                        If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldAddress4)
                        End If
                        If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldTSAPIServer)
                        End If

                        If gOLPhonebookWork.FieldEmail.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldEmail)
                        End If

                        If gOLPhonebookWork.FieldCompany.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldCompany)
                        End If

                        If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldLatitude)
                        End If

                        If gOLPhonebookWork.FieldID.Length > 0 Then
                            c.Add(gOLPhonebookWork.FieldID)
                        End If

                        Try
                            ' FieldPhone is a comma-separated list, and the text before '||' in
                            ' each item is taken as the attribute name. So
                            ' 'telephoneNumber||x,mobile||y' requests telephoneNumber and mobile,
                            ' and whatever follows '||' is not used here.
                            Dim aryPhoneFields As String() = Split(gOLPhonebookWork.FieldPhone, ",")
                            For intCounter = 0 To UBound(aryPhoneFields)
                                Dim aryPhoneDescription As String() = Split(aryPhoneFields(intCounter), "||")
                                c.Add(aryPhoneDescription(0))
                            Next
                        Catch

                        End Try

                        Try
                            ' Copies the names into a String array for PropertiesToLoad.AddRange.
                            ' When no names were collected, ReDim to -1 gives an empty array.
                            ReDim arrCustomFieldsString(c.Count - 1)
                            For intAddressEntry = 0 To UBound(arrCustomFieldsString)
                                arrCustomFieldsString(intAddressEntry) = c.Item(intAddressEntry)
                            Next
                        Catch
                        End Try

                    End If
                    With objLDAPQuery
                        .PropertiesToLoad.AddRange(arrCustomFieldsString)

                        ' UCase makes the '(EMPTY)' keyword case-insensitive.
                        Select Case UCase(gOLPhonebookWork.LDAPUser)
                            Case ""
                                ' Anonymous Bind by default
                                .SearchRoot = New DirectoryServices.DirectoryEntry(sLDAPServer)
                            ' '(EMPTY)' binds with an explicitly empty user and password, instead
                            ' of the default credentials used when the setting is empty.
                            Case "(EMPTY)"
                                .SearchRoot = New DirectoryServices.DirectoryEntry(sLDAPServer, "", "")
                            Case Else
                                .SearchRoot = New DirectoryServices.DirectoryEntry(sLDAPServer, gOLPhonebookWork.LDAPUser, gOLPhonebookWork.LDAPPW)
                        End Select

                        ' The default filter '(sn=*)' matches only directory objects that have a
                        ' surname attribute. A configured filter replaces it unchanged.
                        If gOLPhonebookWork.LDAPFilter = "" Then
                            .Filter = "(sn=*)"
                        Else
                            .Filter = gOLPhonebookWork.LDAPFilter
                        End If

                        ' SizeLimit and PageSize are set only when they are positive; 0 or less
                        ' keeps the searcher's defaults. A page size makes FindAll fetch large
                        ' result sets page by page.
                        If gOLPhonebookWork.LDAPSizeLimit > 0 Then
                            .SizeLimit = gOLPhonebookWork.LDAPSizeLimit
                        End If
                        If gOLPhonebookWork.LDAPPageSize > 0 Then
                            .PageSize = gOLPhonebookWork.LDAPPageSize
                        End If
                        .SearchScope = System.DirectoryServices.SearchScope.Subtree

                        ' Set on the SearchRoot, so it must come after the Select that creates the
                        ' DirectoryEntry.
                        .SearchRoot.AuthenticationType = DirectoryServices.AuthenticationTypes.ServerBind

                        ' Logs the effective limits, including the defaults when nothing was
                        ' configured.
                        log_add("FILE", "LDAP SizeLimit=" & CStr(.SizeLimit) & "   PageSize=" & CStr(.PageSize))
                    End With

                    Try
                        ' A FindAll failure is logged here, and objLDAPResults stays Nothing. The
                        ' Count test below then throws, and the outer 'LDAP-Error' handler logs a
                        ' second time.
                        objLDAPResults = objLDAPQuery.FindAll
                        intCounter2 = objLDAPResults.Count
                    Catch ex As Exception
                        log_add("FILE", "LDAP-Error: " & ex.Message)
                    End Try

                    Dim pbox As Integer = 1
                    Try
                        intAddressEntry = 0

                        ' An empty result adds nothing and leaves DataSource unchanged.
                        If objLDAPResults.Count > 0 Then
                            Try
                                For Each objLDAPResult In objLDAPResults
                                    ' Same scheme as the SQL branch: for each search result, one
                                    ' entry per configured phone field, with the shared attributes
                                    ' read again each time.
                                    For pbox = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1
                                        objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                        Try
                                            Try
                                                ' Each attribute read has its own Try. A result that
                                                ' lacks the attribute throws on Item(0), and only
                                                ' that part of the entry is left out.
                                                If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                    objPhoneBookEntry.Name = Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldName1).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                    objPhoneBookEntry.Name &= " " & Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldName2).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                    objPhoneBookEntry.Name &= " " & Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldName3).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                    objPhoneBookEntry.Address = Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldAddress1).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                    objPhoneBookEntry.Address &= vbCrLf & Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldAddress2).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                    objPhoneBookEntry.Address &= vbCrLf & Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldAddress3).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                    objPhoneBookEntry.Address &= vbCrLf & Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldAddress4).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                    objPhoneBookEntry.Email = Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldEmail).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                    objPhoneBookEntry.Company = Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldCompany).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                    objPhoneBookEntry.Latitude = Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldLatitude).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            Try
                                                If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                    objPhoneBookEntry.Server = Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldTSAPIServer).Item(0))
                                                End If
                                            Catch
                                            End Try
                                            ' These lines are outside the per-attribute Try
                                            ' blocks. If one of these fields is Nothing, Replace
                                            ' throws, and the enclosing Catch skips classification
                                            ' and ID for this entry.
                                            objPhoneBookEntry.Name = objPhoneBookEntry.Name.Replace(",", " ")
                                            objPhoneBookEntry.Address = objPhoneBookEntry.Address.Replace(",", " ")
                                            objPhoneBookEntry.Email = objPhoneBookEntry.Email.Replace(",", " ")
                                            objPhoneBookEntry.Server = objPhoneBookEntry.Server.Replace(",", " ")

                                            Try
                                                Dim FPLEntry As AllPhoneBooks.clsFieldPhoneData
                                                FPLEntry = Nothing
                                                FPLEntry = gOLPhonebookWork.arrFieldPhoneList.Item(pbox)
                                                If FPLEntry.FieldName.Length > 0 Then
                                                    Try
                                                        ' A missing phone attribute leaves Number unset, but
                                                        ' the attribute from the definition is still applied
                                                        ' on the next line.
                                                        objPhoneBookEntry.Number = Trim(objLDAPResult.Properties.Item(FPLEntry.FieldName).Item(0))
                                                    Catch
                                                    End Try
                                                    objPhoneBookEntry.Attribute = FPLEntry.Attribute
                                                End If
                                                objPhoneBookEntry.Number = objPhoneBookEntry.Number.Replace(",", " ")
                                            Catch
                                            End Try

                                            ' Undefined entries are classified as in the SQL
                                            ' branch. This branch cuts no trunk access code.
                                            If objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Undefined Then
                                                objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                                Try
                                                    If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                        objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                    End If
                                                Catch
                                                End Try
                                            End If
                                            If objPhoneBookEntry.Server.Length = 0 Then
                                                Select Case objPhoneBookEntry.Attribute
                                                    Case AllPhoneBooks.enumAttribute.Intern, AllPhoneBooks.enumAttribute.Parked
                                                        objPhoneBookEntry.Server = servernamevar
                                                End Select
                                            End If
                                            ' When the ID attribute is missing, the Catch falls
                                            ' back to the name, so the entry still gets an ID.
                                            Try
                                                If gOLPhonebookWork.FieldID.Length > 0 Then
                                                    objPhoneBookEntry.ID = Trim(objLDAPResult.Properties.Item(gOLPhonebookWork.FieldID).Item(0))
                                                Else
                                                    objPhoneBookEntry.ID = objPhoneBookEntry.Name
                                                End If
                                            Catch
                                                objPhoneBookEntry.ID = objPhoneBookEntry.Name
                                            End Try
                                            objPhoneBookEntry.ID = objPhoneBookEntry.ID & objPhoneBookEntry.AttributeChar
                                            objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.LDAP
                                            objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                            objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                        Catch
                                        End Try
                                        ' Appended even when building it failed part way, as in
                                        ' the SQL branch.
                                        gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                    Next
                                    intAddressEntry += 1
                                    Try
                                    Catch
                                    End Try
                                    ' Pauses 2 ms per search result, then checks the stop flag.
                                    Thread.Sleep(2)
                                    If gStopSynchronization = True Then
                                        Exit For
                                    End If
                                Next
                            Catch
                            End Try
                            gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.LDAP
                            If gStopSynchronization = True Then
                            Else

                            End If
                        End If
                    Catch ex As Exception
                        log_add("FILE", "LDAP-Error: " & ex.Message)
                    Finally
                        ' Results and searcher are disposed in separate Try blocks, because
                        ' objLDAPResults is Nothing when FindAll failed.
                        Try
                            objLDAPResults.Dispose()
                        Catch
                        End Try
                        Try
                            objLDAPQuery.Dispose()
                        Catch
                        End Try
                    End Try


                Catch ex As Exception
                    log_add("FILE", "LDAP phonebook synch failed2: " & ex.Message)
                End Try


            Case AllPhoneBooks.enumDataSource.Excel
                Dim strExcelConnectString As String = ""
                Dim bolResultOK As Boolean = False

                Dim intSQLRecNumber As Integer = 0

                Try
                    ' ExcelGetConnectionString builds the OLE DB connection string for the
                    ' workbook file. The whole sheet is then read into memory.
                    strExcelConnectString = ExcelGetConnectionString(gOLPhonebookWork.ExcelFileName)
                    Dim objExcelConnection As New OleDb.OleDbConnection(strExcelConnectString)
                    ' A worksheet is addressed as '[Name$]', so a sheet named 'Contacts' is
                    ' queried as 'select * from [Contacts$]'.
                    Dim objExcelCommand As New OleDb.OleDbDataAdapter("select * from [" & gOLPhonebookWork.ExcelSheetName & "$]", objExcelConnection)
                    objExcelCommand.TableMappings.Add(gOLPhonebookWork.ExcelSheetName, gOLPhonebookWork.ExcelSheetName)

                    Dim xlDataSet As New DataSet
                    ' Fill opens and closes the connection itself. All rows are in xlDataSet
                    ' before the loop starts, so the stop flag shortens only the processing, not
                    ' the read.
                    objExcelCommand.Fill(xlDataSet)
                    Dim WorkTable As DataTable = xlDataSet.Tables(0)
                    ' intSQLRecNumber bounds the row loop. An empty sheet gives 0, and the loop
                    ' body never runs.
                    intSQLRecNumber = WorkTable.Rows.Count

                    Try
                        Dim pbox As Integer = 1
                        ' Rows are indexed from 0 to Count - 1. A failure in one row is caught for
                        ' that row, and the next row is still processed.
                        For intAddressEntry = 0 To intSQLRecNumber - 1
                            Try

                                For pbox = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1
                                    objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                    Try
                                        Try
                                            If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                ' CStr on a DBNull cell throws, and the Catch leaves
                                                ' the field as it was, so an empty cell adds no
                                                ' text.
                                                objPhoneBookEntry.Name = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldName1))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                ' Further name parts are joined with a space even
                                                ' when the earlier part was empty.
                                                objPhoneBookEntry.Name = CStr(objPhoneBookEntry.Name & " " & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldName2))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                objPhoneBookEntry.Name = CStr(objPhoneBookEntry.Name & " " & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldName3))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                objPhoneBookEntry.Address = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldAddress1))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                objPhoneBookEntry.Address = CStr(objPhoneBookEntry.Address & vbCrLf & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldAddress2))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                objPhoneBookEntry.Address = CStr(objPhoneBookEntry.Address & vbCrLf & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldAddress3))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                objPhoneBookEntry.Address = CStr(objPhoneBookEntry.Address & vbCrLf & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldAddress4))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                objPhoneBookEntry.Email = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldEmail))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                objPhoneBookEntry.Company = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldCompany))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                objPhoneBookEntry.Latitude = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldLatitude))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                objPhoneBookEntry.Server = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldTSAPIServer))
                                            End If
                                        Catch
                                        End Try

                                        ' These replacements are not wrapped one by one. If Name,
                                        ' Email or Server is Nothing, the entry's Try ends here,
                                        ' and the later steps, including the ID, are skipped for
                                        ' that entry.
                                        objPhoneBookEntry.Name = objPhoneBookEntry.Name.Replace(",", " ")
                                        objPhoneBookEntry.Email = objPhoneBookEntry.Email.Replace(",", " ")
                                        objPhoneBookEntry.Server = objPhoneBookEntry.Server.Replace(",", " ")
                                        Try
                                            Dim FPLEntry As AllPhoneBooks.clsFieldPhoneData
                                            FPLEntry = Nothing
                                            FPLEntry = gOLPhonebookWork.arrFieldPhoneList.Item(pbox)
                                            If FPLEntry.FieldName.Length > 0 Then
                                                objPhoneBookEntry.Number = CStr(WorkTable.Rows(intAddressEntry).Item(FPLEntry.FieldName))
                                                objPhoneBookEntry.Attribute = FPLEntry.Attribute
                                            End If
                                            objPhoneBookEntry.Number = objPhoneBookEntry.Number.Replace(",", " ")
                                        Catch
                                        End Try

                                        If objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Undefined Then
                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                            Try
                                                If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                End If
                                            Catch
                                            End Try
                                        End If

                                        Select Case objPhoneBookEntry.Attribute
                                            Case AllPhoneBooks.enumAttribute.Business, AllPhoneBooks.enumAttribute.Mobile, AllPhoneBooks.enumAttribute.Home, AllPhoneBooks.enumAttribute.Other
                                                If gOLPhonebookWork.CutTrunkAccessCode Then
                                                    objPhoneBookEntry.Number = prepare_cutaccesscode(objPhoneBookEntry.Number, False)
                                                End If
                                        End Select


                                        If objPhoneBookEntry.Server.Length = 0 Then
                                            Select Case objPhoneBookEntry.Attribute
                                                Case AllPhoneBooks.enumAttribute.Intern, AllPhoneBooks.enumAttribute.Parked
                                                    objPhoneBookEntry.Server = servernamevar
                                            End Select
                                        End If

                                        If gOLPhonebookWork.FieldID.Length > 0 Then
                                            objPhoneBookEntry.ID = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldID))
                                        Else
                                            objPhoneBookEntry.ID = objPhoneBookEntry.Name
                                        End If
                                        objPhoneBookEntry.ID = objPhoneBookEntry.ID & objPhoneBookEntry.AttributeChar

                                        objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.Excel
                                        objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                        objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                    Catch
                                    End Try

                                    ' Entries with neither a name nor a number (both empty after
                                    ' Trim) are dropped. Only the Excel and Access branches apply
                                    ' this filter.
                                    If objPhoneBookEntry.Name.Trim.Length = 0 And objPhoneBookEntry.Number.Trim.Length = 0 Then
                                    Else
                                        gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                    End If
                                Next

                                Try
                                Catch
                                End Try

                                ' Pauses 2 ms per row, then checks the stop flag.
                                Thread.Sleep(2)
                                If gStopSynchronization = True Then
                                    Exit For
                                End If
                            Catch
                            End Try
                        Next
                        gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.Excel
                        If gStopSynchronization = True Then
                        Else
                        End If
                    Catch ex As Exception
                        log_add("FILE", "Excel-Error: " & ex.Message)
                    Finally
                        ' Closes the connection and disposes the adapter and data set whether the
                        ' loop finished, stopped or failed.
                        objExcelConnection.Close()
                        objExcelCommand.Dispose()
                        xlDataSet.Dispose()
                    End Try
                Catch ex As Exception
                    log_add("FILE", "Excel phonebook synch failed2: " & ex.Message)
                End Try


            Case AllPhoneBooks.enumDataSource.Access
                Dim bolResultOK As Boolean = False

                Dim intSQLRecNumber As Integer = 0

                Dim objMDBConnectString As String = ""
                Try
                    ' AccessGetConnectionString builds the OLE DB connection string from the
                    ' database file. The processing that follows matches the Excel branch.
                    objMDBConnectString = AccessGetConnectionString(gOLPhonebookWork.AccessFileName)
                    Dim objMDBConnection As New OleDbConnection(objMDBConnectString)
                    ' The table name is inserted without brackets, unlike the Excel sheet name
                    ' above.
                    Dim objMDBCommand As New OleDbDataAdapter("select * from " & gOLPhonebookWork.AccessTableName, objMDBConnection)
                    objMDBCommand.TableMappings.Add(gOLPhonebookWork.AccessTableName, gOLPhonebookWork.AccessTableName)

                    Dim xlDataSet As New DataSet
                    objMDBCommand.Fill(xlDataSet)

                    Dim WorkTable As DataTable = xlDataSet.Tables(0)
                    intSQLRecNumber = WorkTable.Rows.Count

                    Try
                        Dim pbox As Integer = 1
                        ' The row loop is the same as in the Excel branch; stored entries are
                        ' marked with DataSource Access.
                        For intAddressEntry = 0 To intSQLRecNumber - 1
                            Try

                                For pbox = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1
                                    objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                    Try
                                        Try
                                            If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                objPhoneBookEntry.Name = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldName1))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                objPhoneBookEntry.Name = CStr(objPhoneBookEntry.Name & " " & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldName2))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                objPhoneBookEntry.Name = CStr(objPhoneBookEntry.Name & " " & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldName3))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                objPhoneBookEntry.Address = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldAddress1))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                objPhoneBookEntry.Address = CStr(objPhoneBookEntry.Address & vbCrLf & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldAddress2))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                objPhoneBookEntry.Address = CStr(objPhoneBookEntry.Address & vbCrLf & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldAddress3))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                objPhoneBookEntry.Address = CStr(objPhoneBookEntry.Address & vbCrLf & WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldAddress4))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                objPhoneBookEntry.Email = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldEmail))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                objPhoneBookEntry.Company = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldCompany))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                objPhoneBookEntry.Latitude = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldLatitude))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                objPhoneBookEntry.Server = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldTSAPIServer))
                                            End If
                                        Catch
                                        End Try

                                        objPhoneBookEntry.Name = objPhoneBookEntry.Name.Replace(",", " ")
                                        objPhoneBookEntry.Email = objPhoneBookEntry.Email.Replace(",", " ")
                                        objPhoneBookEntry.Server = objPhoneBookEntry.Server.Replace(",", " ")
                                        Try
                                            Dim FPLEntry As AllPhoneBooks.clsFieldPhoneData
                                            FPLEntry = Nothing
                                            FPLEntry = gOLPhonebookWork.arrFieldPhoneList.Item(pbox)
                                            If FPLEntry.FieldName.Length > 0 Then
                                                objPhoneBookEntry.Number = CStr(WorkTable.Rows(intAddressEntry).Item(FPLEntry.FieldName))
                                                objPhoneBookEntry.Attribute = FPLEntry.Attribute
                                            End If
                                            objPhoneBookEntry.Number = objPhoneBookEntry.Number.Replace(",", " ")
                                        Catch
                                        End Try

                                        If objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Undefined Then
                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                            Try
                                                If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                End If
                                            Catch
                                            End Try
                                        End If

                                        Select Case objPhoneBookEntry.Attribute
                                            Case AllPhoneBooks.enumAttribute.Business, AllPhoneBooks.enumAttribute.Mobile, AllPhoneBooks.enumAttribute.Home, AllPhoneBooks.enumAttribute.Other
                                                If gOLPhonebookWork.CutTrunkAccessCode Then
                                                    objPhoneBookEntry.Number = prepare_cutaccesscode(objPhoneBookEntry.Number, False)
                                                End If
                                        End Select

                                        If objPhoneBookEntry.Server.Length = 0 Then
                                            Select Case objPhoneBookEntry.Attribute
                                                Case AllPhoneBooks.enumAttribute.Intern, AllPhoneBooks.enumAttribute.Parked
                                                    objPhoneBookEntry.Server = servernamevar
                                            End Select
                                        End If

                                        ' ID as in the other table sources: the ID column or the
                                        ' name, plus the attribute character.
                                        If gOLPhonebookWork.FieldID.Length > 0 Then
                                            objPhoneBookEntry.ID = CStr(WorkTable.Rows(intAddressEntry).Item(gOLPhonebookWork.FieldID))
                                        Else
                                            objPhoneBookEntry.ID = objPhoneBookEntry.Name
                                        End If
                                        objPhoneBookEntry.ID = objPhoneBookEntry.ID & objPhoneBookEntry.AttributeChar

                                        objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.Access
                                        objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                        objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                    Catch
                                    End Try

                                    ' Rows that give neither a name nor a number add no entry.
                                    If objPhoneBookEntry.Name.Trim.Length = 0 And objPhoneBookEntry.Number.Trim.Length = 0 Then
                                    Else
                                        gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                    End If
                                Next

                                Try
                                Catch
                                End Try

                                Thread.Sleep(2)
                                If gStopSynchronization = True Then
                                    Exit For
                                End If
                            Catch
                            End Try
                        Next
                        gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.Access
                        If gStopSynchronization = True Then
                        Else
                        End If
                    Catch ex As Exception
                        log_add("FILE", "Access-Error: " & ex.Message)
                    Finally
                        ' Releases connection, adapter and data set after a normal end, a stop or
                        ' an error.
                        objMDBConnection.Close()
                        objMDBCommand.Dispose()
                        xlDataSet.Dispose()
                    End Try


                Catch ex As Exception
                    log_add("FILE", "Access phonebook synch failed2: " & ex.Message)
                End Try


            Case AllPhoneBooks.enumDataSource.ODBC
                Dim objODBCCmd As OdbcCommand = Nothing
                Dim objODBCQuery As OdbcDataReader = Nothing

                Dim objOdbcConn As New System.Data.Odbc.OdbcConnection
                Dim bolResultOK As Boolean = False

                Dim sSelectString As String

                Dim intSQLRecNumber As Integer = 0

                Try
                    ' ODBCGetConnectionString combines the DSN name with user and password. What
                    ' follows mirrors the SQL Server branch.
                    Dim strODBCConnectString As String = ODBCGetConnectionString(gOLPhonebookWork.ODBCName, gOLPhonebookWork.ODBCUser, gOLPhonebookWork.ODBCPW)

                    objOdbcConn = New OdbcConnection(strODBCConnectString)
                    Try

                        ' Counting query as in the SQL branch. If the driver rejects it, the empty
                        ' Catch only leaves the count at 0.
                        sSelectString = "SELECT COUNT(1) as ""RecNumber"" FROM " & gOLPhonebookWork.ODBCTableName


                        objODBCCmd = New OdbcCommand(sSelectString, objOdbcConn)
                        objOdbcConn.Open()
                        objODBCCmd = New OdbcCommand(sSelectString, objOdbcConn)
                        objODBCQuery = objODBCCmd.ExecuteReader

                        Do While objODBCQuery.Read()
                            intSQLRecNumber = Trim(objODBCQuery("RecNumber"))
                            Exit Do
                        Loop

                    Catch
                    End Try

                    Try
                        If objODBCQuery.IsClosed = False Then
                            objODBCQuery.Close()
                        End If
                        If objOdbcConn.State <> ConnectionState.Closed Then
                            objOdbcConn.Close()
                        End If
                        objODBCCmd.Dispose()
                    Catch
                    End Try


                    sSelectString = "SELECT * FROM " & gOLPhonebookWork.ODBCTableName

                    objODBCCmd = New OdbcCommand(sSelectString, objOdbcConn)

                    Try
                        ' Reopens the same connection object for the data query. An OdbcException
                        ' here is logged with the DSN name, and the State test skips the rows.
                        objOdbcConn.Open()
                    Catch ex As OdbcException
                        log_add("FILE", "ODBC-connection to " & gOLPhonebookWork.ODBCName & " failed: " & ex.Message)
                    End Try


                    If objOdbcConn.State = ConnectionState.Open Then
                        objODBCCmd = New OdbcCommand(sSelectString, objOdbcConn)
                        Try
                            objODBCQuery = objODBCCmd.ExecuteReader
                        Catch
                        End Try
                        Dim pbox As Integer = 1
                        Try
                            intAddressEntry = 0

                            ' Handles each row and phone field as in the SQL branch. Entries are
                            ' added even when the number is empty.
                            Do While objODBCQuery.Read()
                                For pbox = 0 To gOLPhonebookWork.arrFieldPhoneList.Count - 1
                                    objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                    Try
                                        Try
                                            If gOLPhonebookWork.FieldName1.Length > 0 Then
                                                objPhoneBookEntry.Name = Trim(objODBCQuery(gOLPhonebookWork.FieldName1))
                                            End If
                                            If gOLPhonebookWork.FieldName2.Length > 0 Then
                                                objPhoneBookEntry.Name &= " " & Trim(objODBCQuery(gOLPhonebookWork.FieldName2))
                                            End If
                                            If gOLPhonebookWork.FieldName3.Length > 0 Then
                                                objPhoneBookEntry.Name &= " " & Trim(objODBCQuery(gOLPhonebookWork.FieldName3))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldAddress1.Length > 0 Then
                                                objPhoneBookEntry.Address = Trim(objODBCQuery(gOLPhonebookWork.FieldAddress1))
                                            End If
                                            If gOLPhonebookWork.FieldAddress2.Length > 0 Then
                                                objPhoneBookEntry.Address &= vbCrLf & Trim(objODBCQuery(gOLPhonebookWork.FieldAddress2))
                                            End If
                                            If gOLPhonebookWork.FieldAddress3.Length > 0 Then
                                                objPhoneBookEntry.Address &= vbCrLf & Trim(objODBCQuery(gOLPhonebookWork.FieldAddress3))
                                            End If
                                            If gOLPhonebookWork.FieldAddress4.Length > 0 Then
                                                objPhoneBookEntry.Address &= vbCrLf & Trim(objODBCQuery(gOLPhonebookWork.FieldAddress4))
                                            End If
                                        Catch
                                        End Try


                                        Try
                                            If gOLPhonebookWork.FieldEmail.Length > 0 Then
                                                objPhoneBookEntry.Email = Trim(objODBCQuery(gOLPhonebookWork.FieldEmail))
                                            End If
                                        Catch
                                        End Try
                                        Try
                                            If gOLPhonebookWork.FieldCompany.Length > 0 Then
                                                objPhoneBookEntry.Company = Trim(objODBCQuery(gOLPhonebookWork.FieldCompany))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldLatitude.Length > 0 Then
                                                objPhoneBookEntry.Latitude = Trim(objODBCQuery(gOLPhonebookWork.FieldLatitude))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            If gOLPhonebookWork.FieldTSAPIServer.Length > 0 Then
                                                objPhoneBookEntry.Server = Trim(objODBCQuery(gOLPhonebookWork.FieldTSAPIServer))
                                            End If
                                        Catch
                                        End Try

                                        Try
                                            objPhoneBookEntry.Name = objPhoneBookEntry.Name.Replace(",", " ")
                                            objPhoneBookEntry.Email = objPhoneBookEntry.Email.Replace(",", " ")
                                            objPhoneBookEntry.Server = objPhoneBookEntry.Server.Replace(",", " ")
                                        Catch
                                        End Try
                                        Try
                                            Dim FPLEntry As AllPhoneBooks.clsFieldPhoneData
                                            FPLEntry = Nothing
                                            FPLEntry = gOLPhonebookWork.arrFieldPhoneList.Item(pbox)
                                            If FPLEntry.FieldName.Length > 0 Then
                                                objPhoneBookEntry.Number = Trim(objODBCQuery(FPLEntry.FieldName))
                                                objPhoneBookEntry.Attribute = FPLEntry.Attribute
                                            End If
                                            objPhoneBookEntry.Number = objPhoneBookEntry.Number.Replace(",", " ")
                                        Catch
                                        End Try

                                        If objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Undefined Then
                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                            Try
                                                If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                End If
                                            Catch
                                            End Try
                                        End If

                                        Select Case objPhoneBookEntry.Attribute
                                            Case AllPhoneBooks.enumAttribute.Business, AllPhoneBooks.enumAttribute.Mobile, AllPhoneBooks.enumAttribute.Home, AllPhoneBooks.enumAttribute.Other
                                                If gOLPhonebookWork.CutTrunkAccessCode Then
                                                    objPhoneBookEntry.Number = prepare_cutaccesscode(objPhoneBookEntry.Number, False)
                                                End If
                                        End Select

                                        If objPhoneBookEntry.Server.Length = 0 Then
                                            Select Case objPhoneBookEntry.Attribute
                                                Case AllPhoneBooks.enumAttribute.Intern, AllPhoneBooks.enumAttribute.Parked
                                                    objPhoneBookEntry.Server = servernamevar
                                            End Select
                                        End If

                                        If gOLPhonebookWork.FieldID.Length > 0 Then
                                            objPhoneBookEntry.ID = Trim(objODBCQuery(gOLPhonebookWork.FieldID))
                                        Else
                                            objPhoneBookEntry.ID = objPhoneBookEntry.Name
                                        End If
                                        objPhoneBookEntry.ID = objPhoneBookEntry.ID & objPhoneBookEntry.AttributeChar

                                        objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.ODBC
                                        objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                        objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                    Catch
                                    End Try
                                    ' Appended outside the Try, so a partly built entry is still
                                    ' added.
                                    gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                Next
                                intAddressEntry += 1
                                Try
                                Catch
                                End Try
                                Thread.Sleep(2)
                                If gStopSynchronization = True Then
                                    Exit Do
                                End If
                            Loop
                            gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.ODBC
                            If gStopSynchronization = True Then
                            Else

                            End If
                        Catch ex As Exception
                            ' This handler catches every Exception, unlike the SqlException-only
                            ' handler of the SQL branch, so a loop failure is logged as
                            ' 'ODBC-Error' before Finally runs.
                            log_add("FILE", "ODBC-Error: " & ex.Message)
                        Finally
                            If objODBCQuery.IsClosed = False Then
                                objODBCQuery.Close()
                            End If
                            objODBCCmd.Dispose()
                            If objOdbcConn.State <> ConnectionState.Closed Then
                                objOdbcConn.Close()
                            End If
                            objOdbcConn.Dispose()
                        End Try
                    End If

                Catch ex As Exception
                    log_add("FILE", "ODBC phonebook synch failed2: " & ex.Message)
                End Try

            Case AllPhoneBooks.enumDataSource.MSExchange
                Dim mstrExchangeUser As String = ""
                Dim mstrExchangeDomain As String = ""
                Dim strPhoneField As String = ""
                Dim strDisplayName As String = ""
                Dim strCompanyName As String = ""
                Dim strMailAddress As String = ""
                Dim strSourceText As String = ""
                Dim strHomePhone As String = ""
                Dim strOfficePhone As String = ""
                Dim strMobilePhone As String = ""
                Dim strURL As String = ""
                Dim strURLBase As String = ""
                Dim mobjADODBConnection As ADODB.Connection = Nothing
                Dim mobjADODBRecordset As ADODB.Recordset = Nothing
                Dim lngFolderCount As Long

                Dim strSource As String
                Dim strFolderType As String
                Dim strSQLQuery As String

                Try
                    Dim c1() As String = Split(gOLPhonebookWork.MSExchangeUser, "\")

                    mstrExchangeUser = c1(c1.GetUpperBound(0))
                    If c1.GetUpperBound(0) > 0 Then
                        mstrExchangeDomain = c1(0)
                    End If

                    Try
                        ' Method 0 reads the folder through ADO with an OLE DB provider and an
                        ' http(s) URL. Method 1 uses Exchange Web Services. Any other value reads
                        ' nothing.
                        Select Case gOLPhonebookWork.MSExchangeMethod
                            Case 0
                                strSQLQuery = ""
                                strFolderType = ""
                                strSource = "MSDAIPP.DSO"
                                mobjADODBConnection = New ADODB.Connection
                                mobjADODBRecordset = New ADODB.Recordset

                                '/* Determine and store a base location for our query */
                                If gOLPhonebookWork.MSExchangeSSL = True Then
                                    strURLBase = "https://"
                                Else
                                    strURLBase = "http://"
                                End If
                                strURLBase = strURLBase & gOLPhonebookWork.MSExchangeServer & "/"

                                If gOLPhonebookWork.MSExchangeFolderType = 0 Then
                                    strFolderType = "Exchange/" & mstrExchangeUser
                                Else
                                    strFolderType = "Public"
                                End If

                                strURLBase = strURLBase & strFolderType & "/"

                                '/* Guess the appropriate data source if necessary */
                                If gOLPhonebookWork.MSExchangeDataSource.Length = 0 Then
                                    ' An empty data source setting is written back into
                                    ' gOLPhonebookWork as MSDAIPP.DSO, so the setting is filled on
                                    ' later runs that use the same object.
                                    gOLPhonebookWork.MSExchangeDataSource = "MSDAIPP.DSO"
                                End If
                                strSource = gOLPhonebookWork.MSExchangeDataSource

                                '/* Connect to ADO */
                                mobjADODBConnection.Provider = strSource

                                '/* Build the query */
                                strURL = strURLBase & gOLPhonebookWork.MSExchangeFolderName

                                '/* Open the connection */
                                mobjADODBConnection.Open(strURL, gOLPhonebookWork.MSExchangeUser, gOLPhonebookWork.MSExchangePW, 0)
                                strURL = strURLBase & gOLPhonebookWork.MSExchangeFolderName

                                ' 'shallow traversal' returns only the items directly in the
                                ' folder, not those in subfolders.
                                strSQLQuery = "Select *"
                                strSQLQuery = strSQLQuery & " FROM SCOPE ('shallow traversal of """ & strURL & """ ')"

                                '/* Execute the query */
                                mobjADODBRecordset.Open(strSQLQuery, mobjADODBConnection)

                                ' MoveFirst on an empty result throws. The exception leaves
                                ' through the outer handler, which logs the URL base and URL.
                                mobjADODBRecordset.MoveFirst()
                                Try
                                    ' RecordCount can fail, or be -1 when ADO cannot determine it.
                                    ' The value is only kept in lngFolderCount.
                                    lngFolderCount = mobjADODBRecordset.RecordCount
                                Catch ex As Exception
                                End Try

                                intAddressEntry = 0

                                Do While Not mobjADODBRecordset.EOF
                                    strPhoneField = ""
                                    strDisplayName = ""
                                    strMailAddress = ""
                                    strSourceText = ""
                                    strCompanyName = ""

                                    Try
                                        Try
                                            ' 'fileas' serves as the display name. A missing
                                            ' property makes .value throw and the name becomes
                                            ' empty, which skips this record's numbers below.
                                            strDisplayName = CStr(mobjADODBRecordset.Fields("urn:schemas:contacts:fileas").value.ToString)
                                            strDisplayName = strDisplayName.Replace(",", " ")
                                        Catch
                                            strDisplayName = ""
                                        End Try
                                        Try
                                            strMailAddress = CStr(mobjADODBRecordset.Fields("urn:schemas:contacts:email1").value.ToString)
                                            strMailAddress = strMailAddress.Replace(",", " ")
                                            ' Double quotes are removed from the mail address as
                                            ' well as commas.
                                            strMailAddress = strMailAddress.Replace(CStr(Chr(34)), "")

                                        Catch
                                            strMailAddress = ""
                                        End Try
                                        Try
                                            strSourceText = CStr(mobjADODBRecordset.Fields("urn:schemas:contacts:workaddress").value.ToString)
                                            strSourceText = strSourceText.Replace(",", " ")
                                            ' LF is removed and CR becomes a space, so 'Street 1'
                                            ' CRLF 'Town' becomes 'Street 1 Town'.
                                            strSourceText = strSourceText.Replace(CStr(Chr(10)), "")
                                            strSourceText = strSourceText.Replace(CStr(Chr(13)), " ")
                                        Catch
                                            strSourceText = ""
                                        End Try

                                        Try
                                            strCompanyName = CStr(mobjADODBRecordset.Fields("urn:schemas:contacts:o").value.ToString)
                                            strCompanyName = strCompanyName.Replace(",", " ")
                                            strCompanyName = strCompanyName.Replace(CStr(Chr(10)), "")
                                            strCompanyName = strCompanyName.Replace(CStr(Chr(13)), " ")
                                        Catch
                                            strCompanyName = ""
                                        End Try

                                        If strDisplayName.Length > 0 Then

                                            ' Tries five phone properties per contact (two
                                            ' business, one mobile, two home), and each non-empty
                                            ' one becomes its own entry.
                                            For intCounter = 1 To 5

                                                Try
                                                    objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                                    objPhoneBookEntry.Name = strDisplayName
                                                    objPhoneBookEntry.Email = strMailAddress
                                                    objPhoneBookEntry.Address = strSourceText
                                                    objPhoneBookEntry.Company = strCompanyName

                                                    Select Case intCounter
                                                        Case 1
                                                            strPhoneField = "urn:schemas:contacts:telephoneNumber"
                                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                                        Case 2
                                                            strPhoneField = "urn:schemas:contacts:telephonenumber2"
                                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                                        Case 3
                                                            strPhoneField = "urn:schemas:contacts:mobile"
                                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Mobile
                                                        Case 4
                                                            strPhoneField = "urn:schemas:contacts:homePhone"
                                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Home
                                                        Case 5
                                                            strPhoneField = "urn:schemas:contacts:homephone2"
                                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Home
                                                    End Select

                                                    Try
                                                        ' A missing property is ignored; the length test
                                                        ' below decides whether an entry is made.
                                                        objPhoneBookEntry.Number = CStr(mobjADODBRecordset.Fields(strPhoneField).value.ToString)
                                                    Catch

                                                    End Try
                                                    If objPhoneBookEntry.Number.Length > 0 Then
                                                        objPhoneBookEntry.Number = objPhoneBookEntry.Number.Replace(",", " ")
                                                        Try
                                                            ' The short-number rule overrides the mapped
                                                            ' attribute: with intMaxDigitInternalNumber = 4, a
                                                            ' 3-digit mobile number becomes Intern. No server is
                                                            ' assigned in this branch.
                                                            If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                                objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                            End If
                                                        Catch
                                                        End Try
                                                        ' The ID is the display name plus the attribute
                                                        ' character, so the two business numbers of one
                                                        ' contact get the same ID.
                                                        objPhoneBookEntry.ID = strDisplayName & objPhoneBookEntry.AttributeChar

                                                        objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.MSExchange
                                                        objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                                        objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                                        gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                                    End If
                                                Catch
                                                End Try
                                            Next
                                        End If
                                    Catch
                                    End Try
                                    intAddressEntry += 1
                                    Try
                                        If lngFolderCount < 0 Then
                                        Else
                                        End If
                                    Catch
                                    End Try

                                    ' The stop flag is checked before MoveNext, so the current
                                    ' record is complete when the loop ends.
                                    If gStopSynchronization = True Then
                                        Exit Do
                                    End If
                                    mobjADODBRecordset.MoveNext()
                                Loop

                            Case 1
                                ' Method 1 creates an EWS client for the Exchange 2007 SP1 schema.
                                ' The ItemView asks for up to 99,999 items in a single FindItems
                                ' call, and items beyond that count are not read.
                                Dim EWS As New Microsoft.Exchange.WebServices.Data.ExchangeService(Microsoft.Exchange.WebServices.Data.ExchangeVersion.Exchange2007_SP1)
                                Dim view As Microsoft.Exchange.WebServices.Data.ItemView = New Microsoft.Exchange.WebServices.Data.ItemView(99999)
                                Dim eaWork As Microsoft.Exchange.WebServices.Data.PhysicalAddressEntry = Nothing
                                Dim eaEmail As Microsoft.Exchange.WebServices.Data.EmailAddress = Nothing
                                Dim aryPhoneNumbers As New ArrayList
                                Dim objPBentry As AllPhoneBooks.strucPhonebookData


                                ' Credentials use the user and domain split from MSExchangeUser
                                ' above.
                                EWS.Credentials = New Microsoft.Exchange.WebServices.Data.WebCredentials(mstrExchangeUser, gOLPhonebookWork.MSExchangePW, mstrExchangeDomain)

                                ' Specify the connection URL for the Exchange Web Service.
                                If gOLPhonebookWork.MSExchangeSSL = True Then
                                    strURLBase = "https://"
                                Else
                                    strURLBase = "http://"
                                End If
                                strURLBase = strURLBase & gOLPhonebookWork.MSExchangeServer & "/EWS/Exchange.asmx"

                                EWS.Url = New Uri(strURLBase)

                                view.Traversal = Microsoft.Exchange.WebServices.Data.ItemTraversal.Shallow

                                ' The folder is addressed by the id string in MSExchangeFolderID,
                                ' not by its name.
                                Dim AddressBook As Microsoft.Exchange.WebServices.Data.FindItemsResults(Of Microsoft.Exchange.WebServices.Data.Item) = EWS.FindItems(New Microsoft.Exchange.WebServices.Data.FolderId(gOLPhonebookWork.MSExchangeFolderID), view)

                                ' Each item is converted to Contact inside the inner Try. An
                                ' item of another type in the folder throws there and is
                                ' skipped.
                                For Each objEWSItem As Microsoft.Exchange.WebServices.Data.Item In AddressBook.Items
                                    Try
                                        Dim objEWSContact As Microsoft.Exchange.WebServices.Data.Contact = DirectCast(objEWSItem, Microsoft.Exchange.WebServices.Data.Contact)
                                        strDisplayName = ""
                                        strMailAddress = ""
                                        strSourceText = ""
                                        strOfficePhone = ""
                                        strCompanyName = ""
                                        ' Per-contact buffers and the number list are reset before
                                        ' each contact, so nothing carries over between contacts.
                                        aryPhoneNumbers.Clear()
                                        Try
                                            strDisplayName = objEWSContact.DisplayName
                                            strDisplayName = strDisplayName.Replace(",", " ")
                                        Catch
                                            strDisplayName = ""
                                        End Try
                                        Try
                                            If objEWSContact.CompanyName IsNot Nothing Then
                                                strCompanyName = objEWSContact.CompanyName
                                                strCompanyName = strCompanyName.Replace(",", " ")
                                            End If
                                        Catch
                                            strCompanyName = ""
                                        End Try
                                        Try
                                            ' Only EmailAddress1 is used; other addresses of the
                                            ' contact are ignored.
                                            If objEWSContact.EmailAddresses.TryGetValue(Microsoft.Exchange.WebServices.Data.EmailAddressKey.EmailAddress1, eaEmail) Then
                                                strMailAddress = eaEmail.Address
                                                strMailAddress = strMailAddress.Replace(",", " ")
                                                strMailAddress = strMailAddress.Replace(CStr(Chr(34)), "")
                                            End If
                                        Catch
                                            strMailAddress = ""
                                        End Try


                                        Try
                                            If objEWSContact.PhysicalAddresses.TryGetValue(Microsoft.Exchange.WebServices.Data.PhysicalAddressKey.Business, eaWork) Then
                                                ' The business address becomes street, postal code
                                                ' and city separated by spaces, e.g. 'Main St 1
                                                ' 12345 Town'.
                                                strSourceText = eaWork.Street & " " & eaWork.PostalCode & " " & eaWork.City
                                                strSourceText = strSourceText.Replace(",", " ")
                                                strSourceText = strSourceText.Replace(CStr(Chr(10)), "")
                                                strSourceText = strSourceText.Replace(CStr(Chr(13)), " ")

                                            End If
                                        Catch
                                            strSourceText = ""
                                        End Try


                                        ' TryGetValue adds a number only when the contact has that
                                        ' key. The collected list keeps the order business,
                                        ' business 2, home, home 2, mobile.
                                        If objEWSContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.BusinessPhone, strOfficePhone) Then
                                            objPBentry = New AllPhoneBooks.strucPhonebookData
                                            objPBentry.Attribute = AllPhoneBooks.enumAttribute.Business
                                            objPBentry.Number = strOfficePhone
                                            aryPhoneNumbers.Add(objPBentry)
                                        End If
                                        If objEWSContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.BusinessPhone2, strOfficePhone) Then
                                            objPBentry = New AllPhoneBooks.strucPhonebookData
                                            objPBentry.Attribute = AllPhoneBooks.enumAttribute.Business
                                            objPBentry.Number = strOfficePhone
                                            aryPhoneNumbers.Add(objPBentry)
                                        End If

                                        If objEWSContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.HomePhone, strHomePhone) Then
                                            objPBentry = New AllPhoneBooks.strucPhonebookData
                                            objPBentry.Attribute = AllPhoneBooks.enumAttribute.Home
                                            objPBentry.Number = strHomePhone
                                            aryPhoneNumbers.Add(objPBentry)
                                        End If
                                        If objEWSContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.HomePhone2, strHomePhone) Then
                                            objPBentry = New AllPhoneBooks.strucPhonebookData
                                            objPBentry.Attribute = AllPhoneBooks.enumAttribute.Home
                                            objPBentry.Number = strHomePhone
                                            aryPhoneNumbers.Add(objPBentry)
                                        End If

                                        If objEWSContact.PhoneNumbers.TryGetValue(Microsoft.Exchange.WebServices.Data.PhoneNumberKey.MobilePhone, strMobilePhone) Then
                                            objPBentry = New AllPhoneBooks.strucPhonebookData
                                            objPBentry.Attribute = AllPhoneBooks.enumAttribute.Mobile
                                            objPBentry.Number = strMobilePhone
                                            aryPhoneNumbers.Add(objPBentry)
                                        End If

                                        ' Each collected number becomes a full entry that shares
                                        ' the contact's name, e-mail, address and company.
                                        For Each objPBentry In aryPhoneNumbers
                                            Try
                                                objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                                ' The list item goes through clsGeneral.ObjectCopy,
                                                ' and the contact-wide fields are set on the result.
                                                ' The entry made on the line above is replaced by
                                                ' that result.
                                                objPhoneBookEntry = clsGeneral.ObjectCopy(objPBentry)
                                                objPhoneBookEntry.Number = objPhoneBookEntry.Number.Replace(",", " ")
                                                objPhoneBookEntry.Name = strDisplayName
                                                objPhoneBookEntry.Email = strMailAddress
                                                objPhoneBookEntry.Address = strSourceText
                                                objPhoneBookEntry.Company = strCompanyName
                                                Try
                                                    ' Short non-empty numbers become Intern regardless
                                                    ' of their key; as in method 0, no server is set.
                                                    If objPhoneBookEntry.Number.Length > 0 Then
                                                        If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                        End If
                                                    End If
                                                Catch
                                                End Try

                                                objPhoneBookEntry.ID = strDisplayName & objPhoneBookEntry.AttributeChar

                                                objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.MSExchange
                                                objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                                objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                                gOLPhonebookWork.Data.Add(objPhoneBookEntry)

                                            Catch
                                            End Try
                                        Next

                                    Catch
                                    End Try

                                Next
                        End Select
                        gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.MSExchange
                        If gStopSynchronization = True Then
                        Else
                        End If
                    Catch ex As SqlException
                        ' Only SqlException is caught at this level. ADO and EWS errors pass
                        ' through Finally to the outer handler below.
                        log_add("FILE", "MSExchange-Error: " & ex.Message)
                    Finally
                        ' The recordset and connection exist only for method 0, and each is closed
                        ' in its own Try.
                        Try
                            If mobjADODBRecordset IsNot Nothing Then
                                mobjADODBRecordset.Close()
                            End If
                        Catch
                        End Try
                        Try
                            If mobjADODBConnection IsNot Nothing Then
                                mobjADODBConnection.Close()
                            End If
                        Catch
                        End Try
                    End Try
                Catch ex As Exception
                    ' The log line includes the URL base and URL. For method 1, strURL stays
                    ' empty.
                    log_add("FILE", "MSExchange phonebook synch failed: URLBase=" & strURLBase & ", sURL=" & strURL & "   Exception:" & ex.Message & " ")
                End Try


            Case AllPhoneBooks.enumDataSource.Google

                Dim objService As Google.GData.Contacts.ContactsService = Nothing
                Dim strDisplayName As String = ""
                Dim strMailAddress As String = ""
                Dim strSourceText As String = ""
                Dim strLocation As String = ""
                Dim intRecordCount As Integer

                Try
                    Try
                        log_add("FILE", "Google Contacts-Info: GoogleGetPhonebook has been entered")

                        objService = New Google.GData.Contacts.ContactsService("Contact Infomation")
                        ' Signs in with the book's Google user and password.
                        objService.setUserCredentials(gOLPhonebookWork.GoogleUser, gOLPhonebookWork.GooglePW)

                        ' Instantiate a Query object.
                        Dim query As New Google.GData.Contacts.ContactsQuery(Google.GData.Contacts.ContactsQuery.CreateContactsUri("default"))

                        ' 'max-results=99999' is appended to the query parameters, so the contacts
                        ' are requested as a single feed.
                        query.ExtraParameters &= "max-results=99999"

                        ' Retrieve the contacts by calling the Query() method on the service.
                        Dim objEntryFeed As Google.GData.Contacts.ContactsFeed = objService.Query(query)
                        Try
                            intRecordCount = objEntryFeed.Entries.Count
                        Catch
                        End Try

                        Dim objEntry As Google.GData.Contacts.ContactEntry
                        For Each objEntry In objEntryFeed.Entries
                            Try
                                strDisplayName = ""
                                strMailAddress = ""
                                strSourceText = ""
                                strLocation = ""

                                Try
                                    strDisplayName = objEntry.Title.Text
                                    strDisplayName = strDisplayName.Replace(",", " ")
                                Catch
                                End Try
                                Try
                                    ' Only the first e-mail and the first postal address of a
                                    ' contact are used.
                                    If objEntry.Emails.Count > 0 Then
                                        strMailAddress = objEntry.Emails.Item(0).Address
                                        strMailAddress = strMailAddress.Replace(",", " ")
                                        strMailAddress = strMailAddress.Replace(CStr(Chr(34)), "")
                                    End If
                                Catch
                                End Try


                                Try
                                    If objEntry.PostalAddresses.Count > 0 Then
                                        strSourceText = objEntry.PostalAddresses.Item(0).FormattedAddress
                                        strSourceText = strSourceText.Replace(",", " ")
                                        ' Here both LF and CR become spaces, so a CRLF turns into
                                        ' two spaces. The Exchange branch removes LF instead.
                                        strSourceText = strSourceText.Replace(CStr(Chr(10)), " ")
                                        strSourceText = strSourceText.Replace(CStr(Chr(13)), " ")
                                    End If
                                Catch
                                End Try


                                Dim objEntryNumber As Google.GData.Extensions.PhoneNumber
                                ' Each phone number of the contact becomes its own entry.
                                For Each objEntryNumber In objEntry.Phonenumbers
                                    Try
                                        objPhoneBookEntry = New AllPhoneBooks.strucPhonebookData
                                        objPhoneBookEntry.Name = strDisplayName
                                        objPhoneBookEntry.Email = strMailAddress
                                        objPhoneBookEntry.Address = strSourceText
                                        objPhoneBookEntry.Number = objEntryNumber.Value.Replace(",", " ")

                                        Try
                                            ' The attribute is decided per number: Home when the
                                            ' number is flagged as home, then Mobile when its rel
                                            ' contains '#mobile' (checked second, so it wins),
                                            ' otherwise Business, or Intern when the number is
                                            ' short.
                                            objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Undefined

                                            If objEntryNumber.Home = True Then
                                                objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Home
                                            End If
                                            If objEntryNumber.Rel.Contains("#mobile") Then
                                                objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Mobile
                                            End If

                                            If objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Undefined Then
                                                objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Business
                                                If objPhoneBookEntry.Number.Length <= intMaxDigitInternalNumber Then
                                                    objPhoneBookEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
                                                End If
                                            End If
                                        Catch
                                        End Try
                                        ' The ID is the title plus the attribute character, so two
                                        ' numbers of the same kind share one ID.
                                        objPhoneBookEntry.ID = strDisplayName & objPhoneBookEntry.AttributeChar

                                        objPhoneBookEntry.DataSource = AllPhoneBooks.enumDataSource.Google
                                        objPhoneBookEntry.PhoneBookGUID = gOLPhonebookWork.GUID
                                        objPhoneBookEntry.DataWebSource = gOLPhonebookWork.Name
                                        gOLPhonebookWork.Data.Add(objPhoneBookEntry)
                                    Catch
                                    End Try
                                Next
                                intAddressEntry += 1
                            Catch
                            End Try
                        Next
                        ' DataSource is set only when the feed was read. On failure the outer
                        ' handler logs the user and the message instead.
                        gOLPhonebookWork.DataSource = AllPhoneBooks.enumDataSource.Google
                    Finally
                        Try

                        Catch

                        End Try

                    End Try
                Catch ex As Exception
                    log_add("FILE", "Google Contacts phonebook synch failed: User=" & gOLPhonebookWork.GoogleUser & ", Exception:" & ex.Message & " ")
                    Try
                    Catch
                    End Try
                End Try

        End Select
        Try
            Dim objPhoneBook As New AllPhoneBooks.strucPhonebook

            ' Looks up the stored book by the work GUID and gives it the collected entries. This
            ' also runs after a stop, so a partly read list is stored.
            objPhoneBook = Books.GetBookByGUID(gOLPhonebookWork.GUID)
            objPhoneBook.Data = gOLPhonebookWork.Data
            ' The load is marked finished before the write, so the written book carries the flag.
            objPhoneBook.OutlookAsychLoadFinshed = True
            Books.WriteBook("", objPhoneBook)
            ' Logs the book name, source and record count, e.g. 'Book X(SQL) was loaded: 300
            ' records'.
            log_add("FILE", "Book " & objPhoneBook.Name & "(" & objPhoneBook.DataSource.ToString & ") was loaded: " & objPhoneBook.Data.Count & " records")

        Catch ex As Exception
            Try
                log_add("FILE", "Book " & gOLPhonebookWork.Name & ": Error while creating new asynch book in BackgroundWorker: " & ex.Message)
            Catch
            End Try
        End Try

        Try
            ' Starts Books.TimerStartNextAsynchLoad with a 100 ms interval after the write, so its
            ' first tick comes after this book was stored. A failure to start it is ignored.
            Books.TimerStartNextAsynchLoad.Interval = 100

            Books.TimerStartNextAsynchLoad.Start()
        Catch ex1 As Exception

        End Try
    End Sub

End Module
