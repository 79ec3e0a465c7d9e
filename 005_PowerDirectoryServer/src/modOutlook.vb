''' <summary>
''' Connects the server to the Outlook program (contact folders) and to CDO (address lists). Both
''' are COM servers reached by late binding through their ProgIds; the sessions stay open in the
''' g* globals until OutlookDisconnectAll.
''' </summary>
Public Module modOutlook

    Public Enum enumOLIntegration
        ALL
    End Enum

    Public Enum enumOLAction
        MakeBackup = 1
    End Enum

    Public gobjOutlookApp As Object = Nothing
    Public gobjNameSpace As Object = Nothing
    Public gobjOutlookFolder As Object = Nothing
    Public gCDOSession As Object = Nothing

    ''' <summary>
    ''' Opens the Outlook program and its MAPI namespace. With bolReuse an open namespace is kept.
    ''' On failure both globals are Nothing and the error is logged.
    ''' </summary>
    Public Sub OutlookConnect(ByVal bolReuse As Boolean, ByVal Integration As enumOLIntegration)
        If bolReuse AndAlso gobjNameSpace IsNot Nothing Then Exit Sub
        Try
            gobjOutlookApp = CreateObject("Outlook.Application")
            gobjNameSpace = gobjOutlookApp.GetNamespace("MAPI")
        Catch ex As Exception
            gobjOutlookApp = Nothing
            gobjNameSpace = Nothing
            log_add("OUTLOOK", "Outlook connect failed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Logs on to a CDO session once; gCDOSession stays Nothing when that fails.
    ''' </summary>
    Public Sub OutlookConnectCDO()
        If gCDOSession IsNot Nothing Then Exit Sub
        Try
            gCDOSession = CreateObject("MAPI.Session")
            gCDOSession.Logon("", "", False, True)
        Catch ex As Exception
            gCDOSession = Nothing
            log_add("OUTLOOK", "CDO logon failed: " & ex.Message)
        End Try
    End Sub

    Public Sub OutlookDisconnectAll()
        Try
            If gCDOSession IsNot Nothing Then gCDOSession.Logoff()
        Catch
        End Try
        gCDOSession = Nothing
        gobjOutlookFolder = Nothing
        gobjNameSpace = Nothing
        gobjOutlookApp = Nothing
    End Sub

    ''' <summary>
    ''' Walks the contact items of an Outlook folder. MakeBackup adds one entry per non-empty home,
    ''' business and mobile number to the book's Data, with the item's EntryID plus the attribute
    ''' letter as ID, as the address list path does. Other items are passed over.
    ''' </summary>
    Public Sub WalkAlltemsMakeBackup(ByVal objFolder As Object, ByVal Action As enumOLAction, ByVal Book As AllPhoneBooks.strucPhonebook)
        If Action <> enumOLAction.MakeBackup Then Exit Sub
        For Each objItem As Object In objFolder.Items
            Try
                If objItem.Class = 40 Then 'olContact
                    Dim strName As String = CStr(objItem.FullName).Replace(",", " ")
                    OutlookAddNumber(Book, objItem, strName, objItem.HomeTelephoneNumber, AllPhoneBooks.enumAttribute.Home)
                    OutlookAddNumber(Book, objItem, strName, objItem.BusinessTelephoneNumber, AllPhoneBooks.enumAttribute.Business)
                    OutlookAddNumber(Book, objItem, strName, objItem.MobileTelephoneNumber, AllPhoneBooks.enumAttribute.Mobile)
                End If
            Catch ex As Exception
                log_add("OUTLOOK", "Outlook contact could not be read: " & ex.Message)
            End Try
            If gStopSynchronization Then Exit For
        Next
    End Sub

    Private Sub OutlookAddNumber(ByVal Book As AllPhoneBooks.strucPhonebook, ByVal objItem As Object, ByVal strName As String, ByVal strNumber As String, ByVal Attribute As AllPhoneBooks.enumAttribute)
        If strNumber Is Nothing OrElse strNumber.Length = 0 Then Exit Sub
        Dim objEntry As New AllPhoneBooks.strucPhonebookData
        objEntry.Name = strName
        objEntry.Number = strNumber.Replace(",", " ")
        objEntry.Email = CStr(objItem.Email1Address).Replace(",", " ")
        objEntry.Company = CStr(objItem.CompanyName).Replace(",", " ")
        objEntry.Address = CStr(objItem.BusinessAddress).Replace(",", " ")
        objEntry.Attribute = Attribute
        objEntry.ID = objItem.EntryID & objEntry.AttributeChar
        If objEntry.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
            objEntry.Attribute = AllPhoneBooks.enumAttribute.Intern
            objEntry.Server = servernamevar
        End If
        objEntry.DataSource = AllPhoneBooks.enumDataSource.OutlookContacts
        objEntry.PhoneBookGUID = Book.GUID
        objEntry.DataWebSource = Book.Name
        Book.Data.Add(objEntry)
    End Sub

End Module
