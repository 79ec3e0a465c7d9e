''' <summary>
''' The phonebook sources, each loaded as the server loads a queued book: AddAllOutlookBooksAsynchStart
''' connects and starts OutlookAddressListBackGroundWorker, which fills the book. Outlook, CDO, Notes,
''' David, Exchange and Google are the stand-ins in stubs/ reading files written here; LDAP and ODBC
''' need services.sh (slapd on 127.0.0.1:3899, PostgreSQL through the DSN PowerDirectoryTest).
''' </summary>
<Collection("PowerDirectoryServer")>
Public Class SourceTests

    Private Shared ReadOnly DataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")

    Public Sub New()
        InitializeVariables()
        SettingsBS.intMaxDigitInternalNumber = 4
        SettingsBS.strLineAccess = "0"
        servernamevar = "PBX1"
    End Sub

    Private Shared Function WriteData(ByVal name As String, ByVal text As String) As String
        Dim file As String = Path.Combine(DataDir, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    ''' <summary>
    ''' Loads one book as Main does: read_ini_BS reads its "Phonebook=" block (the "_Key=value" lines
    ''' given), ReloadAllPhonebooks starts the background load; waits for the worker. Gives the book
    ''' and its entries as "Name|Number|Attribute|ID".
    ''' </summary>
    Private Shared Function Load(ByVal source As AllPhoneBooks.enumDataSource, ByVal keys As String, ByRef b As AllPhoneBooks.strucPhonebook) As List(Of String)
        WaitForLoads()
        WriteData("SourceTests.ini", "[Phonebook]" & vbCrLf & "Phonebook=Test" & vbCrLf & "_Active=yes" & vbCrLf &
                  "_SourceType=" & CInt(source) & vbCrLf & keys.Replace(vbLf, vbCrLf) & vbCrLf)
        read_ini_BS("SourceTests.ini", False)
        b = CType(colPhonebooksToBeInitialize(1), AllPhoneBooks.strucPhonebook)
        Books.ReloadAllPhonebooks(True)
        If thread_AsynchPhonebooks.ThreadState <> Threading.ThreadState.Unstarted Then
            Assert.True(thread_AsynchPhonebooks.Join(30000))
        End If
        Books.TimerStartNextAsynchLoad.Stop()
        Dim result As New List(Of String)
        For Each e As AllPhoneBooks.strucPhonebookData In b.Data
            result.Add(e.Name & "|" & e.Number & "|" & e.Attribute.ToString & "|" & e.ID)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Waits until no load that an earlier test started runs or is due (the next-load timer).
    ''' </summary>
    Private Shared Sub WaitForLoads()
        Dim quiet As Integer = 0
        Dim deadline As Date = Now.AddSeconds(30)
        While quiet < 2 AndAlso Now < deadline
            Books.TimerStartNextAsynchLoad.Stop()
            Dim t As Threading.Thread = thread_AsynchPhonebooks
            If t IsNot Nothing AndAlso t.IsAlive Then
                t.Join(1000)
                quiet = 0
            Else
                quiet += 1
            End If
            Threading.Thread.Sleep(150)
        End While
    End Sub

    Private Shared Function Entry(ByVal b As AllPhoneBooks.strucPhonebook, ByVal number As String) As AllPhoneBooks.strucPhonebookData
        For Each e As AllPhoneBooks.strucPhonebookData In b.Data
            If e.Number = number Then Return e
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub OutlookContacts_FolderItemsGiveOneEntryPerNumber()
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Dim folder As String = WriteData("Outlook\Contacts.csv",
            "FullName,CompanyName,Email1Address,BusinessAddress,BusinessTelephoneNumber,HomeTelephoneNumber,MobileTelephoneNumber" & vbLf &
            """Lou, Ma"",Ma Co,lou@example.org,Street 4,030123,,1111" & vbLf)
        Assert.Equal({"Lou  Ma|030123|Business|" & folder & "#1B", "Lou  Ma|1111|Intern|" & folder & "#1M"},
                     Load(AllPhoneBooks.enumDataSource.OutlookContacts, "_OutlookFolderID=" & folder, b))
        Assert.True(b.OutlookAsychLoadFinshed)
        Assert.Equal("PBX1", Entry(b, "1111").Server)
        Assert.Equal("Ma Co", Entry(b, "030123").Company)

        ' An unknown folder id starts no load.
        gobjOutlookFolder = Nothing
        Assert.Empty(Load(AllPhoneBooks.enumDataSource.OutlookContacts, "_OutlookFolderID=" & Path.Combine(DataDir, "Missing.csv"), b))
        Assert.False(b.OutlookAsychLoadFinshed)
    End Sub

    <Fact>
    Public Sub OutlookAddressList_OnlyTheNamedListIsRead()
        Const header As String = "805371935,268370178,805503006,973668383,973602847,974913567" & vbLf
        WriteData("AddressLists\Global.csv", header & """Doe, John"",X17,jd@example.org,030111,1234,0170222" & vbLf)
        WriteData("AddressLists\Other.csv", header & "Eve,E1,,030999,," & vbLf)
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Dim entries As List(Of String) = Load(AllPhoneBooks.enumDataSource.OutlookAdressList, "_OutlookFolderName=Global", b)
        Assert.Equal({"Doe  John|030111|Home|X17H", "Doe  John|1234|Intern|X17B", "Doe  John|0170222|Mobile|X17M"}, entries)
        Assert.Equal("jd@example.org", Entry(b, "1234").Email)
        Assert.Equal("PBX1", Entry(b, "1234").Server)
    End Sub

    <Fact>
    Public Sub File_HeaderNamesAreFoundTrimmedAndAnOpenQuoteEndsAtTheSeparator()
        WriteData("Spaced.csv", "Phone, Name" & vbLf & "030123,Una Lee" & vbLf)
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Assert.StartsWith("Una Lee|030123|Business|", Assert.Single(Load(AllPhoneBooks.enumDataSource.File, "_FileName=Spaced.csv" & vbLf & "_FileRecordDescription=yes" & vbLf &
                     "_FieldName1=Name" & vbLf & "_FieldPhone=Phone||2", b)))
        Assert.Equal({"ab", "c"}, Books.GetArrayFromSeparatedString("""ab,c", ",").Cast(Of String))
    End Sub

    <Fact>
    Public Sub LotusNotes_PeopleViewDocumentsWithAName()
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Dim db As String = WriteData("names.csv",
            "FirstName,MiddleInitial,LastName,MailAddress,PhoneNumber,OfficePhoneNumber,CellPhoneNumber" & vbLf &
            "Frank,T,Ng,frank@example.org,030333,,0170444" & vbLf &
            ",,,nobody@example.org,030000,," & vbLf &
            ",,Doe,,,5678," & vbLf)
        Assert.Equal({"Frank T Ng|030333|Home|Frank T NgH", "Frank T Ng|0170444|Mobile|Frank T NgM", " Doe|5678|Intern| DoeB"},
                     Load(AllPhoneBooks.enumDataSource.LotusNotesContacts, "_LotusNotesFolderName=" & db & vbLf & "_LotusNotesUser=frank" & vbLf & "_LotusNotesPW=pw", b))
        Assert.Equal("frank@example.org", Entry(b, "0170444").Email)
    End Sub

    <Fact>
    Public Sub David_EmptyFolderNameReadsThePersonalArchive()
        WriteData("DavidArchive106.csv", "DisplayName,EMail,PhonePrivate,PhoneOffice,PhoneMobile" & vbLf &
                  "Gina Roe,gina@example.org,030555,,0170666" & vbLf)
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Assert.Equal({"Gina Roe|030555|Home|Gina RoeH", "Gina Roe|0170666|Mobile|Gina RoeM"},
                     Load(AllPhoneBooks.enumDataSource.DavidContacts, "_DavidFolderName=", b))
        Assert.Equal("gina@example.org", Entry(b, "030555").Email)
    End Sub

    <Fact>
    Public Sub MSExchangeWebDAV_ContactFieldsOfTheUsersFolder()
        WriteData("Exchange\jdoe\Contacts.csv",
            "urn:schemas:contacts:fileas,urn:schemas:contacts:email1,urn:schemas:contacts:workaddress,urn:schemas:contacts:o," &
            "urn:schemas:contacts:telephoneNumber,urn:schemas:contacts:telephonenumber2,urn:schemas:contacts:mobile,urn:schemas:contacts:homePhone,urn:schemas:contacts:homephone2" & vbLf &
            """Hill, Ann"",""""""Ann"""" <ann@example.org>"",""Main St 1" & vbCrLf & "Berlin"",Hill AG,030777,,0170777,4567," & vbLf)
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Assert.Equal({"Hill  Ann|030777|Business|Hill  AnnB", "Hill  Ann|0170777|Mobile|Hill  AnnM", "Hill  Ann|4567|Intern|Hill  Ann"},
                     Load(AllPhoneBooks.enumDataSource.MSExchange, "_MSExchangeServer=127.0.0.1" & vbLf & "_MSExchangeUser=corp\jdoe" & vbLf & "_MSExchangeFolder=Contacts", b))
        Dim e As AllPhoneBooks.strucPhonebookData = Entry(b, "030777")
        Assert.Equal("Ann <ann@example.org>", e.Email)
        Assert.Equal("Main St 1 Berlin", e.Address)
        Assert.Equal("Hill AG", e.Company)

        ' An empty public folder fails at MoveFirst: the book is still written, with no entries.
        WriteData("Public\Empty.csv", "urn:schemas:contacts:fileas" & vbLf)
        Assert.Empty(Load(AllPhoneBooks.enumDataSource.MSExchange, "_MSExchangeServer=127.0.0.1" & vbLf & "_MSExchangeFolderType=1" & vbLf & "_MSExchangeFolder=Empty", b))
        Assert.True(b.OutlookAsychLoadFinshed)
    End Sub

    <Fact>
    Public Sub MSExchangeEWS_PhoneKeysInOrder()
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Dim folder As String = WriteData("EWS\Contacts.csv",
            "DisplayName,CompanyName,EmailAddress1,Business.Street,Business.PostalCode,Business.City,BusinessPhone,BusinessPhone2,HomePhone,HomePhone2,MobilePhone" & vbLf &
            """Ivo, Lang"",""Lang, GmbH"",ivo@example.org,Main St 2,10115,Berlin,030888,,2222,,0170888" & vbLf)
        Assert.Equal({"Ivo  Lang|030888|Business|Ivo  LangB", "Ivo  Lang|2222|Intern|Ivo  Lang", "Ivo  Lang|0170888|Mobile|Ivo  LangM"},
                     Load(AllPhoneBooks.enumDataSource.MSExchange, "_MSExchangeMethod=1" & vbLf & "_MSExchangeServer=127.0.0.1" & vbLf &
                          "_MSExchangeUser=corp\jdoe" & vbLf & "_MSExchangeFolderID=" & folder, b))
        Dim e As AllPhoneBooks.strucPhonebookData = Entry(b, "2222")
        Assert.Equal("Main St 2 10115 Berlin", e.Address)
        Assert.Equal("Lang  GmbH", e.Company)
        Assert.Equal("ivo@example.org", e.Email)
    End Sub

    <Fact>
    Public Sub Google_PhoneRelGivesTheAttribute()
        WriteData("GoogleContacts\kim@example.org.csv", "Title,Email,PostalAddress,home,mobile,work" & vbLf &
                  "Kim Park,kim@example.org,""Road 3" & vbLf & "Seoul"",030999,0170999,3333" & vbLf)
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Assert.Equal({"Kim Park|030999|Home|Kim ParkH", "Kim Park|0170999|Mobile|Kim ParkM", "Kim Park|3333|Intern|Kim Park"},
                     Load(AllPhoneBooks.enumDataSource.Google, "_GoogleUser=kim@example.org" & vbLf & "_GooglePW=pw", b))
        Assert.Equal("Road 3 Seoul", Entry(b, "3333").Address)
    End Sub

    ''' <summary>
    ''' LDAP through slapd: the _FieldPhone attributes are requested, each number takes its item's
    ''' attribute, and an item without one gives Business, or Intern with the local server when short.
    ''' </summary>
    <Fact>
    Public Sub LDAP_SearchesTheDirectoryWithTheFieldMapping()
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Dim entries As List(Of String) = Load(AllPhoneBooks.enumDataSource.LDAP,
            "_LDAPServerName=127.0.0.1" & vbLf & "_LDAPPort=3899" & vbLf & "_LDAPDN=ou=people,dc=powerdirectory,dc=test" & vbLf &
            "_FieldName1=cn" & vbLf & "_FieldEmail=mail" & vbLf & "_FieldCompany=o" & vbLf & "_FieldID=employeeNumber" & vbLf &
            "_FieldPhone=telephoneNumber||0,mobile||3", b)
        entries.Sort(StringComparer.Ordinal)
        Assert.Equal({"Anna Smith|01701234567|Mobile|1001M", "Anna Smith|0301234567|Business|1001B", "Bob Jones|2345|Intern|1002", "Bob Jones||Mobile|1002M"}, entries)
        Assert.Equal("Smith Ltd", Entry(b, "0301234567").Company)
        Assert.Equal("PBX1", Entry(b, "2345").Server)
    End Sub

    ''' <summary>
    ''' ODBC through PostgreSQL, and the trunk access code: cut only when the book asks, and never
    ''' from Intern numbers.
    ''' </summary>
    <Theory>
    <InlineData("yes", "0301234567", "1719876543")>
    <InlineData("no", "00301234567", "01719876543")>
    Public Sub ODBC_ReadsTheTableWithThePhoneFieldRules(ByVal cut As String, ByVal office As String, ByVal mobile As String)
        Dim b As AllPhoneBooks.strucPhonebook = Nothing
        Dim entries As List(Of String) = Load(AllPhoneBooks.enumDataSource.ODBC,
            "_ODBCName=PowerDirectoryTest" & vbLf & "_ODBCUser=pdtest" & vbLf & "_ODBCPW=pdtest" & vbLf & "_ODBCTable=contacts" & vbLf &
            "_FieldName1=firstname" & vbLf & "_FieldName2=lastname" & vbLf & "_FieldCompany=company" & vbLf & "_FieldAddress1=street" & vbLf &
            "_FieldAddress2=city" & vbLf & "_FieldID=id" & vbLf & "_FieldPhone=office||0,mobile||3" & vbLf & "_CutTrunkAccessCode=" & cut, b)
        entries.Sort(StringComparer.Ordinal)
        Assert.Equal({"Carl Miller|" & office & "|Business|1B", "Carl Miller|" & mobile & "|Mobile|1M", "Dora Lee|3456|Intern|2", "Dora Lee||Mobile|2M"}, entries)
        Assert.Equal("PBX1", Entry(b, "3456").Server)
        Assert.Equal("", Entry(b, "3456").Company)
        Assert.Equal("Main St 1" & vbCrLf & "Berlin", Entry(b, office).Address)
    End Sub

End Class
