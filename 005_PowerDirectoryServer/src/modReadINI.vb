''' <summary>
''' Reads Data\PowerDirectory.ini, the file the configuration tool writes (write_ini): the
''' settings into SettingsBS, each "Phonebook=" block of [Phonebook] as a book into
''' colPhonebooksToBeInitialize, the [Department] lines into Departments and [Add-In] UserDevice
''' into gArrUserDevice.
''' </summary>
Public Module modReadINI

    ''' <summary>
    ''' A name without "\" is taken from the Data folder. The main file (isMaster False) replaces
    ''' the books, departments and users read before; the master file (isMaster True) adds its own.
    ''' Keys the file does not hold keep their values.
    ''' </summary>
    Public Sub read_ini_BS(ByVal strFileName As String, ByVal isMaster As Boolean)
        Dim strPath As String = strFileName
        Dim strSection As String = ""
        Dim strLine As String
        Dim strKey, strValue As String
        Dim pos As Integer
        Dim Book As AllPhoneBooks.strucPhonebook = Nothing

        If InStr(strFileName, "\") = 0 Then strPath = appPathData & strFileName
        If Not File.Exists(strPath) Then
            log_add("FILE", "Settings file " & strPath & " not found.")
            Exit Sub
        End If

        If Not isMaster Then
            colPhonebooksToBeInitialize.Clear()
            Departments.arrDepartments.Clear()
            gArrUserDevice.Clear()
        End If

        Using reader As New StreamReader(strPath, True)
            strLine = reader.ReadLine
            While strLine IsNot Nothing
                strLine = strLine.Trim
                If strLine.StartsWith("[") AndAlso strLine.EndsWith("]") Then
                    strSection = strLine.Substring(1, strLine.Length - 2).Trim.ToUpper
                    Book = Nothing
                Else
                    pos = strLine.IndexOf("="c)
                    If pos > 0 Then
                        strKey = strLine.Substring(0, pos).Trim
                        strValue = strLine.Substring(pos + 1).Trim
                        Try
                            If strSection = "PHONEBOOK" AndAlso strKey.Equals("Phonebook", StringComparison.OrdinalIgnoreCase) Then
                                Book = New AllPhoneBooks.strucPhonebook
                                Book.Name = strValue
                                colPhonebooksToBeInitialize.Add(Book)
                            ElseIf strSection = "PHONEBOOK" AndAlso strKey.StartsWith("_") Then
                                If Book IsNot Nothing Then SetBookValue(Book, strKey.Substring(1), strValue)
                            ElseIf strSection = "DEPARTMENT" AndAlso strKey.Equals("Department", StringComparison.OrdinalIgnoreCase) Then
                                AddDepartment(strValue)
                            Else
                                SetSettingsValue(strSection, strKey, strValue)
                            End If
                        Catch ex As Exception
                            log_add("FILE", "Settings file " & strPath & ": the value of " & strKey & " is invalid: " & strValue)
                        End Try
                    End If
                End If
                strLine = reader.ReadLine
            End While
        End Using
        log_add("FILE", "Settings file " & strPath & " read: " & colPhonebooksToBeInitialize.Count & " phonebooks, " & Departments.arrDepartments.Count & " departments.")
    End Sub

    Private Function isYes(ByVal strValue As String) As Boolean
        Select Case strValue.ToLower
            Case "yes", "true", "1", "-1" : Return True
        End Select
        Return False
    End Function

    Private Function toInt(ByVal strValue As String) As Integer
        Return CInt(Val(strValue))
    End Function

    ''' <summary>
    ''' The stored text is a 14-character timestamp (15 for the password) and the value, encoded
    ''' by clsGeneral.encrypt.
    ''' </summary>
    Private Function decryptStamped(ByVal strValue As String, ByVal StampLength As Integer) As String
        Dim strPlain As String = clsGeneral.decrypt(strValue)
        If strPlain.Length < StampLength Then Return ""
        Return strPlain.Substring(StampLength)
    End Function

    Private Sub SetSettingsValue(ByVal strSection As String, ByVal strKey As String, ByVal v As String)
        With SettingsBS
            Select Case strSection & "|" & strKey.ToUpper
                Case "LICENSE|LICENSECODE" : .strLicenseCode = v
                Case "LICENSE|LICENSETYPE" : .LicenseType = toInt(v)
                Case "LICENSE|LICENSEURL" : .LicenseURL = v
                Case "LICENSE|LICENSEFILE" : .LicenseFile = v
                Case "SECURITY|DEVICELIST" : .strDeviceList = v
                Case "SECURITY|IPADDRESSESALLOWED" : .strIPAddressesAllowed = v
                Case "SECURITY|MAXRESULTENTRIES" : .intWebListLimit = toInt(v)
                Case "SECURITY|SUBMITMETHOD" : .strSubmitMethod = v
                Case "LANGUAGE|LANGUAGE" : .resvar = toInt(v)
                Case "SYSTEM|CACHEMAX" : .CacheMax = toInt(v)
                Case "SYSTEM|SYSTEMCHECKTIMERSEC" : .SystemCheckTimerSec = toInt(v)
                Case "SYSTEM|SYNCHRONIZEDSTATUS" : .RAStatus = v
                Case "NUMBERPLAN|LINEACCESS" : .strLineAccess = v
                Case "NUMBERPLAN|PREDIGITSINTERNATIONAL" : .strPredigitsInternational = v
                Case "NUMBERPLAN|PREDIGITSNATIONAL" : .strPredigitsNational = v
                Case "NUMBERPLAN|AREACODE" : .strAreaCode = v
                Case "NUMBERPLAN|AREACODEALTERNATIVE" : .strAreaCodeAlternative = v
                Case "NUMBERPLAN|COUNTRYCODE" : .strCountryCode = v
                Case "NUMBERPLAN|COUNTRYCODENAME" : .strCountryCodeName = v
                Case "NUMBERPLAN|OWNPUBLIC" : .strOwnPublic = v
                Case "NUMBERPLAN|MAXDIGITINTERNALNUMBER" : .intMaxDigitInternalNumber = toInt(v)
                Case "NUMBERPLAN|CUTACCESSCODE" : .boolCutAccessCode = isYes(v)
                Case "NUMBERPLAN|MAKEFULLNUMBER" : .boolMakeFullNumber = isYes(v)
                Case "NUMBERPLAN|COLP" : .boolCOLP = isYes(v)
                Case "NUMBERPLAN|COLPCUTACCESSCODE" : .boolCOLPCutAccessCode = isYes(v)
                Case "NUMBERPLAN|COLPCUTACCESSCODEDELIVERED" : .boolCOLPCutAccessCodeDelivered = isYes(v)
                Case "NUMBERPLAN|PAUSEINTERVAL" : .pauseintervalvar = toInt(v)
                Case "NUMBERPLAN|EMERGENCYLIST" : .EmergencyListvar = v
                Case "NUMBERPLAN|VANITYNUMBER" : .Vanityvar = v
                Case "ENVIRONMENT|WEBSERVER" : .WebServer = isYes(v)
                Case "ENVIRONMENT|WEBSERVERPORT" : .WebServerPort = toInt(v)
                Case "ENVIRONMENT|WEBSERVERPUBLICIP" : .WebServerPublicIP = v
                Case "SIP|SIPSERVER" : .boolSIPServer = isYes(v)
                Case "SIP|SIPREGISTRAR" : .SIPRegistrar = v
                Case "SIP|SIPPORTREGISTRAR" : .SIPPortRegistrar = v
                Case "SIP|SIPMYREGISTRAR" : .SIPMyRegistrar = v
                Case "SIP|SIPMYPORTREGISTRAR" : .SIPMyPortRegistrar = toInt(v)
                Case "SIP|SIPPASSWORD" : .SIPPassword = v
                Case "PHONEBOOK|AUTOREFRESH" : .AutoRefresh = isYes(v)
                Case "PHONEBOOK|AUTOREFRESHPERIOD" : .AutoRefreshPeriod = CType(toInt(v), enumRefreshPeriod)
                Case "PHONEBOOK|NAMESEARCHMETHOD" : .NameSearchMethod = toInt(v)
                Case "PHONEBOOK|PHONEBOOKPRIVATE" : .phonebook1var = v
                Case "PHONEBOOK|PHONEBOOKCOMMON" : .phonebook2var = v
                Case "PHONEBOOK|SYNCHPRIVATE" : .BookPrivateSynchvar = isYes(v)
                Case "PHONEBOOK|SYNCHCOMMON" : .BookCommonSynchvar = isYes(v)
                Case "PHONEBOOK|SYNCHRECORDSMAX" : .BookSynchRecordsMax = toInt(v)
                Case "PHONEBOOK|BPINTERNGETALLBOOKS" : .BPInternGetAllBooks = isYes(v)
                Case "PHONEBOOK|PHONEBOOKAUTOADDVAR" : .PhonebookAutoAddvar = v
                Case "PHONEBOOK|PHONEBOOKSVISIBILITY" : .PhoneBooksVisibilityvar = v
                Case "PHONEBOOK|LOOKUPSUBSTRING" : .LookupSubstringvar = isYes(v)
                Case "PHONEBOOK|LOOKUPSUBSTRINGDIGITS" : .LookupSubstringDigits = toInt(v)
                Case "PHONEBOOK|INTWEBLOOKUP" : .IntWebLookup = isYes(v)
                Case "PHONEBOOK|INTWEBLOOKUPBOOK" : .IntWebLookupBook = v
                Case "PHONEBOOK|INTWEBTIMEOUT" : .IntWebTimeOut = toInt(v)
                Case "LDAP|LDAP" : .boolLDAPServer = isYes(v)
                Case "LDAP|LDAPSERVERPORT" : .dwLDAPServerPort = toInt(v)
                Case "LDAP|LDAPSEPARATERECORDS" : .LDAPSeparateRecords = isYes(v)
                Case "LDAP|LDAPADDEMPTYPHONEATTRIBUTE" : .LDAPAddEmptyPhoneAttribute = isYes(v)
                Case "EXPORT|EXPORTFILE" : .boolExportFileServer = isYes(v)
                Case "EXPORT|EXPORTFILENAME" : .ExportFileName = v
                Case "EXPORT|EXPORTFILETYPE" : .ExportFileType = v
                Case "EXPORT|EXPORTFIELDS" : .ExportFields = v
                Case "EXPORT|EXPORTSEPARATOR" : .ExportSeparator = v
                Case "EXPORT|EXPORTQUOTES" : .ExportQuotes = isYes(v)
                Case "INTERNET|PROXYURL" : .strProxyURL = v
                Case "INTERNET|PROXYUSER" : .ProxyUser = decryptStamped(v, 14)
                Case "INTERNET|PROXYPASSWORD" : .ProxyPassword = decryptStamped(v, 15)
                Case "INTERNET|URLMAP" : .URLMap = v
                Case "INTERNET|URLHELP" : .URLHelp = v
                Case "INTERNET|MAPROUTESTARTADDRESS" : .MapRouteStartAddress = v
                Case "INTERNET|MAPROUTESEARCHMETHOD" : .MapRouteSearchMethod = v
                Case "INTERNET|MAPROUTESTARTTARGET" : .StartTarget = v
                Case "INTERNET|GOOGLEKEY" : .GoogleKey = v
                Case "INTERNET|UNITSYSTEM" : .UnitSystem = v
                Case "ADD-IN|DIALMETHOD" : .DialMethod = CType(toInt(v), clsStructINISettings.enumDialMethod)
                Case "ADD-IN|DIALPARAMS" : .DialParams = v
                Case "ADD-IN|PBXSERVER" : .PBXServer = v
                Case "ADD-IN|USERDEVICE"
                    .UserDevice = v
                    ' "user,device||user,device"
                    For Each strEntry As String In v.Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
                        Dim arrPart() As String = strEntry.Split(","c)
                        If arrPart.Length >= 2 Then
                            Dim oUser As New clsUserDevice
                            oUser.User = arrPart(0).Trim
                            oUser.Device = arrPart(1).Trim
                            gArrUserDevice.Add(oUser)
                        End If
                    Next
            End Select
        End With
    End Sub

    Private Sub SetBookValue(ByVal b As AllPhoneBooks.strucPhonebook, ByVal strKey As String, ByVal v As String)
        Select Case strKey.ToUpper
            Case "ACTIVE" : b.Active = isYes(v)
            Case "SOURCETYPE" : b.DataSource = CType(toInt(v), AllPhoneBooks.enumDataSource)
            Case "DEPARTMENT" : b.Department = v
            Case "SPEECH" : b.Speech = isYes(v)
            Case "COMMONBOOK" : b.CommonBook = isYes(v)
            Case "SYNCHATSTARTUP" : b.SynchAtStartup = isYes(v)
            Case "COLUMNSORDER" : b.ColumnsOrder = v
            Case "COLUMNSWIDTH" : b.ColumnsWidth = v
            Case "FILENAME" : b.FileName = v
            Case "FILERECORDDESCRIPTION" : b.FileRecordDescription = isYes(v)
            Case "FIELDNAME1" : b.FieldName1 = v
            Case "FIELDNAME2" : b.FieldName2 = v
            Case "FIELDNAME3" : b.FieldName3 = v
            Case "FIELDADDRESS1" : b.FieldAddress1 = v
            Case "FIELDADDRESS2" : b.FieldAddress2 = v
            Case "FIELDADDRESS3" : b.FieldAddress3 = v
            Case "FIELDADDRESS4" : b.FieldAddress4 = v
            Case "FIELDEMAIL" : b.FieldEmail = v
            Case "FIELDCOMPANY" : b.FieldCompany = v
            Case "FIELDLATITUDE" : b.FieldLatitude = v
            Case "FIELDTSAPISERVER" : b.FieldTSAPIServer = v
            Case "FIELDID" : b.FieldID = v
            Case "FIELDPHONE"
                ' "column||attribute,column||attribute": one phone column each, the attribute as
                ' the number of AllPhoneBooks.enumAttribute (or a description, then Undefined).
                b.FieldPhone = v
                b.arrFieldPhoneList.Clear()
                For Each strItem As String In v.Split(","c)
                    If strItem.Trim.Length > 0 Then
                        Dim arrPart() As String = Split(strItem, "||")
                        Dim oField As New AllPhoneBooks.clsFieldPhoneData
                        oField.FieldName = arrPart(0).Trim
                        If arrPart.Length > 1 AndAlso IsNumeric(arrPart(1)) Then oField.Attribute = CType(toInt(arrPart(1)), AllPhoneBooks.enumAttribute)
                        b.arrFieldPhoneList.Add(oField)
                    End If
                Next
            Case "CUTTRUNKACCESSCODE" : b.CutTrunkAccessCode = isYes(v)
            Case "URL" : b.URL = v
            Case "URLSEARCH" : b.URLSearch = v
            Case "URLSEARCHNAME" : b.URLSearchName = v
            Case "AUTOLINK" : b.AutoLink = isYes(v)
            Case "AUTOLINKPARAM" : b.AutoLinkParam = v
            Case "ACDLOGGEDON" : b.ACDLoggedOn = isYes(v)
            Case "OUTLOOKFOLDERID" : b.OutlookFolderID = v
            Case "OUTLOOKFOLDERNAME" : b.OutlookFolderName = v
            Case "POPUP" : b.PopUp = isYes(v)
            Case "LOTUSNOTESFOLDERNAME" : b.LotusNotesFolderName = v
            Case "LOTUSNOTESUSER" : b.LotusNotesUser = v
            Case "LOTUSNOTESPW" : b.LotusNotesPW = v
            Case "LOTUSNOTESSERVER" : b.LotusNotesServer = v
            Case "DAVIDFOLDERNAME" : b.DavidFolderName = v
            Case "SQLSERVERNAME" : b.SQLServerName = v
            Case "SQLDATABASE" : b.SQLDatabase = v
            Case "SQLTABLE" : b.SQLTable = v
            Case "SQLUSER" : b.SQLUser = v
            Case "SQLPW" : b.SQLPW = v
            Case "LDAPSERVERNAME" : b.LDAPServerName = v
            Case "LDAPDN" : b.LDAPDN = v
            Case "LDAPPORT" : b.LDAPPort = toInt(v)
            Case "LDAPFILTER" : b.LDAPFilter = v
            Case "LDAPUSER" : b.LDAPUser = v
            Case "LDAPPW" : b.LDAPPW = v
            Case "LDAPSIZELIMIT" : b.LDAPSizeLimit = toInt(v)
            Case "LDAPPAGESIZE" : b.LDAPPageSize = toInt(v)
            Case "EXCELFILENAME" : b.ExcelFileName = v
            Case "EXCELSHEETNAME" : b.ExcelSheetName = v
            Case "ACCESSFILENAME" : b.AccessFileName = v
            Case "ACCESSTABLE" : b.AccessTableName = v
            Case "ODBCNAME" : b.ODBCName = v
            Case "ODBCTABLE" : b.ODBCTableName = v
            Case "ODBCUSER" : b.ODBCUser = v
            Case "ODBCPW" : b.ODBCPW = v
            Case "MSEXCHANGESERVER" : b.MSExchangeServer = v
            Case "MSEXCHANGEUSER" : b.MSExchangeUser = v
            Case "MSEXCHANGEPW" : b.MSExchangePW = v
            Case "MSEXCHANGEFOLDER" : b.MSExchangeFolderName = v
            Case "MSEXCHANGEDATASOURCE" : b.MSExchangeDataSource = v
            Case "MSEXCHANGEFOLDERTYPE" : b.MSExchangeFolderType = toInt(v)
            Case "MSEXCHANGEMETHOD" : b.MSExchangeMethod = toInt(v)
            Case "MSEXCHANGESSL" : b.MSExchangeSSL = isYes(v)
            Case "MSEXCHANGEFOLDERID" : b.MSExchangeFolderID = v
            Case "GOOGLEUSER" : b.GoogleUser = v
            Case "GOOGLEPW" : b.GooglePW = v
        End Select
    End Sub

    ''' <summary>
    ''' One [Department] line as AllDepartments.Create_INIString writes it: ID||Name||UseNumberPlan
    ''' ||SMSMobile||OwnPublic||MaxDigitInternalNumber||LineAccess||PredigitsInternational||
    ''' PredigitsNational||AreaCode||AreaCodeAlternative||CountryCode||CountryCodeName||
    ''' CutAccessCode||MakeFullNumber. A department without its own plan takes the default one.
    ''' </summary>
    Private Sub AddDepartment(ByVal strValue As String)
        Dim f() As String = Split(strValue, "||")
        If f.Length < 2 Then Exit Sub
        Dim dep As New clsDepartment
        dep.ListID = toInt(f(0))
        dep.Name = f(1)
        dep.FullName = dep.ListID & "  " & dep.Name
        If f.Length > 2 Then dep.useNumberPlan = isYes(f(2))
        If dep.useNumberPlan AndAlso f.Length >= 15 Then
            With dep.NumberPlan
                .strSMSMobile = f(3)
                .strOwnPublic = f(4)
                .intMaxDigitInternalNumber = toInt(f(5))
                .strLineAccess = f(6)
                .strPredigitsInternational = f(7)
                .strPredigitsNational = f(8)
                .strAreaCode = f(9)
                .strAreaCodeAlternative = f(10)
                .strCountryCode = f(11)
                .strCountryCodeName = f(12)
                .boolCutAccessCode = isYes(f(13))
                .boolMakeFullNumber = isYes(f(14))
            End With
        Else
            dep.LoadNumberPlanFromDefault()
        End If
        Departments.arrDepartments.Add(dep)
    End Sub

End Module
