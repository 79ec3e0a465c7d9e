''' <summary>
''' The server core, beginning behind the licence gate: the start steps Main runs after it, the
''' UDP service, the phonebook load chain, export and lookup, then the rules
''' they rest on (ini, number plan, name match, cache and export formats).
''' </summary>
<Collection("PowerDirectoryServer")>
Public Class ServerCoreTests
    Implements IDisposable

    Private Shared ReadOnly DataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")

    ''' <summary>
    ''' The other tests start from the default settings and no books.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        SettingsBS = New clsStructINISettings
        Books.colPhonebooks.Clear()
        colPhonebooksToBeInitialize.Clear()
        Departments.arrDepartments.Clear()
        gArrUserDevice.Clear()
    End Sub

    ''' <summary>
    ''' The steps of Main after the licence gate that set up the settings and the books.
    ''' </summary>
    Private Shared Sub StartBehindGate()
        InitializeVariables()
        read_ini_BS("PowerDirectory.ini", False)
        modResourceServer.read_resource()
        Start_OtherParameters()
        Books.ReloadAllPhonebooks(True)
    End Sub

    Private Shared Function WriteData(ByVal name As String, ByVal text As String) As String
        Dim file As String = Path.Combine(DataDir, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    Private Shared Function Entries(ByVal book As AllPhoneBooks.strucPhonebook) As List(Of String)
        Dim result As New List(Of String)
        For Each e As AllPhoneBooks.strucPhonebookData In book.Data
            result.Add(e.Name & "|" & e.Number & "|" & e.Attribute.ToString)
        Next
        Return result
    End Function

    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim sw As Stopwatch = Stopwatch.StartNew
        While Not condition() AndAlso sw.ElapsedMilliseconds < 20000
            Threading.Thread.Sleep(50)
        End While
        Assert.True(condition())
    End Sub

    <Fact>
    Public Sub Start_ReadsTheExampleIniLoadsTheBookAndExports()
        File.Delete(Path.Combine(DataDir, "Export.csv"))
        StartBehindGate()

        Assert.Equal(8080, SettingsBS.WebServerPort)
        Assert.True(SettingsBS.boolLDAPServer)
        Assert.Equal(enumRefreshPeriod.EveryHour, SettingsBS.AutoRefreshPeriod)
        Assert.Equal("bob", CType(gArrUserDevice(1), clsUserDevice).User)
        Assert.Equal("1  Sales", Departments.GetDepartmentByName("Sales").FullName)
        Assert.Equal("Internal", arrRes(0, 1084))

        Dim book As AllPhoneBooks.strucPhonebook = Books.colPhonebooks(1)
        Assert.Equal("Contacts", book.Name)
        Assert.Equal({"Alice Smith|+49 89 1234567|Business", "Alice Smith|+49 171 5550001|Mobile",
                      "Bob Miller|2002|Business", "Bob Miller|0171 5550002|Mobile",
                      "Carol Smithers|030 7654321|Business", "Carol Smithers||Mobile"}, Entries(book))
        Assert.Equal("Main Street 1 Munich", CType(book.Data(1), AllPhoneBooks.strucPhonebookData).Address)

        ' No background book: the export follows at once (CSV, ";" and quotes from the ini).
        Assert.Contains("""Bob Miller"";""2002"";""bob.miller@example.com"";""Example Ltd"";""2"";""""", File.ReadAllLines(Path.Combine(DataDir, "Export.csv")))
    End Sub

    <Fact>
    Public Sub Udp_AnswersLookupTracesAndReloadsTheBooks()
        StartBehindGate()
        ' The service socket moves from port 2631 to a free loopback port, so test runs of other
        ' programs on 2631 cannot take its datagrams.
        If (UDPReplyThread.ThreadState And Threading.ThreadState.Unstarted) <> 0 Then
            receivingUdpClient.Close()
            receivingUdpClient = New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            UDPReplyThread.IsBackground = True
            UDPReplyThread.Start()
        End If
        Using client As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            client.Client.ReceiveTimeout = 10000
            client.Connect(CType(receivingUdpClient.Client.LocalEndPoint, IPEndPoint))
            Dim send = Sub(msg As String)
                           Dim b As Byte() = System.Text.Encoding.UTF8.GetBytes(msg)
                           client.Send(b, b.Length)
                       End Sub
            Dim receive = Function() As String
                              Dim ep As New IPEndPoint(IPAddress.Any, 0)
                              Return System.Text.Encoding.UTF8.GetString(client.Receive(ep))
                          End Function

            send("LOOKUPPDSERVER,probe")
            Assert.Equal("LOOKUPPDSERVER,probe,8080", receive())

            ' Other threads may log too: each step waits for its own line.
            Dim receiveLine = Function(part As String) As String
                                  Dim l As String
                                  Do
                                      l = receive()
                                  Loop Until l.Contains(part)
                                  Return l
                              End Function

            send("TRACESTART")
            Assert.StartsWith("TRACEDATA,", receiveLine(",UDP,TRACESTART requested by 127.0.0.1"))
            log_add("test", "a,b" & vbCrLf & "c")
            Assert.EndsWith(",TEST,a[cOMMa]b[vBCr][vBLf]c", receiveLine(",TEST,"))

            Books.colPhonebooks.Clear()
            send("RELOADBOOKS")
            receiveLine("Book Contacts(File) was loaded from file: 6 records")
            Assert.Equal(1, Books.colPhonebooks.Count)

            send("TRACESTOP")
            WaitFor(Function() TraceUDPClient Is Nothing)
            log_add("test", "not sent")
            client.Client.ReceiveTimeout = 500
            Assert.Throws(Of SocketException)(Function() receiveLine("not sent"))
        End Using
    End Sub

    ''' <summary>
    ''' A background book (Google, through its stand-in) is loaded by the worker thread, written to
    ''' its cache, the timer chain then exports; the cache reads back; the refresh timer reloads.
    ''' </summary>
    <Fact>
    Public Sub Books_BackgroundChainWritesCacheExportsAndRefreshes()
        InitializeVariables()
        SettingsBS.intMaxDigitInternalNumber = 4
        SettingsBS.boolExportFileServer = True
        SettingsBS.ExportFileName = "Chain.xml"
        SettingsBS.ExportFileType = "XML"
        SettingsBS.ExportFields = "NAME,PHONE,ATTRIBUTE"
        Dim export As String = Path.Combine(DataDir, "Chain.xml")
        Dim cache As String = Path.Combine(DataDir, "chain@example.org.csv")
        File.Delete(export)
        File.Delete(cache)
        WriteData("GoogleContacts\chain@example.org.csv", "Title,Email,PostalAddress,home,mobile,work" & vbLf &
                  "Lee <Kim>,kim@example.org,""Road 3, Seoul"",030999,,3333" & vbLf)
        Dim book As New AllPhoneBooks.strucPhonebook
        book.Name = "Google"
        book.DataSource = AllPhoneBooks.enumDataSource.Google
        book.GoogleUser = "chain@example.org"
        colPhonebooksToBeInitialize.Clear()
        colPhonebooksToBeInitialize.Add(book)

        Books.ReloadAllPhonebooks(True)
        WaitFor(Function() File.Exists(export))
        Assert.Equal({"Lee <Kim>|030999|Home", "Lee <Kim>|3333|Intern"}, Entries(book))
        Dim xml As String = File.ReadAllText(export)
        Assert.Contains("<CONTACT>" & Environment.NewLine & "    <NAME>Lee &lt;Kim&gt;</NAME>" & Environment.NewLine &
                        "    <PHONE>030999</PHONE>" & Environment.NewLine & "    <ATTRIBUTE>1</ATTRIBUTE>", xml)
        Assert.EndsWith("</XML>" & Environment.NewLine, xml)

        ' The cache keeps name, number, attribute and the address (its comma made a space).
        book.Data.Clear()
        Assert.True(Books.ReadBook(book.GUID))
        Assert.Equal({"Lee <Kim>|030999|Home", "Lee <Kim>|3333|Intern"}, Entries(book))
        Assert.Equal("Road 3  Seoul", CType(book.Data(1), AllPhoneBooks.strucPhonebookData).Address)

        ' The refresh timer reloads the queued books from their source.
        WriteData("GoogleContacts\chain@example.org.csv", "Title,Email,PostalAddress,home,mobile,work" & vbLf & "Nam Oh,,,040111,," & vbLf)
        File.Delete(export)
        SettingsBS.AutoRefreshPeriod = enumRefreshPeriod.Immediately
        TimerAutoRefreshPhonebook.Interval = 100
        TimerAutoRefreshPhonebook.AutoReset = False
        TimerAutoRefreshPhonebook.Start()
        Try
            WaitFor(Function() File.Exists(export))
        Finally
            TimerAutoRefreshPhonebook.AutoReset = True
        End Try
        Assert.Equal({"Nam Oh|040111|Home"}, Entries(Books.colPhonebooks(1)))
    End Sub

    <Fact>
    Public Sub Lookup_FindNameAndFindNumberUseNumberPlanAndDepartment()
        StartBehindGate()
        ' International form, and (CutAccessCode: the line access "0" is cut) the national form
        ' behind the line access; without the line access the number is taken as a local one.
        Assert.Equal("Alice Smith", CType(FindName("+49891234567")(0), AllPhoneBooks.strucPhonebookData).Name)
        Assert.Empty(FindName("0891234567"))
        Assert.Equal("Alice Smith", CType(FindName("00891234567")(0), AllPhoneBooks.strucPhonebookData).Name)
        Assert.Equal("Bob Miller", CType(FindName("2002")(0), AllPhoneBooks.strucPhonebookData).Name)
        ' LookupSubstring: a trailing extension digit still finds the number.
        Assert.Equal("Carol Smithers", CType(FindName("0030765432199")(0), AllPhoneBooks.strucPhonebookData).Name)
        SettingsBS.LookupSubstringvar = False
        Assert.Empty(FindName("0030765432199"))

        Dim hits As ArrayList = FindNumber("smith", enumCompareType.WILDCARD_OFF)
        Assert.Equal(4, hits.Count)
        Dim sales As clsDepartment = Departments.GetDepartmentByName("Sales")
        Assert.Empty(FindNumber("alice smith", enumCompareType.WILDCARD_BOTH, sales))
        CType(Books.colPhonebooks(1), AllPhoneBooks.strucPhonebook).Department = sales.FullName
        Assert.Same(sales, CType(FindNumber("alice smith", enumCompareType.WILDCARD_BOTH, sales)(0), AllPhoneBooks.strucPhonebookData).Department)
    End Sub

    ''' <summary>
    ''' The ini as the configuration tool writes it (UTF-16): book keys with the _FieldPhone list, a
    ''' department without an own plan, users, and a master file adding a book.
    ''' </summary>
    <Fact>
    Public Sub ReadIni_ParsesWhatTheConfigurationToolWrites()
        InitializeVariables()
        Dim ini As String = String.Join(vbCrLf, {
            "      Power Directory  INI-File    Date: x", " ", "[Numberplan]", "AreaCode=30", "CountryCode=49",
            "[Phonebook]", "AutoRefresh=yes", "LookupSubstring=no", "Phonebook=Sql", "_Active=no", "_SourceType=8",
            "_FieldPhone=tel||2,mob||3,fax||Fax", "_SQLTable=t=1", "Phonebook=Two", "_Department=1  Sales",
            "[Department]", "Department=1||Sales||no",
            "[Add-In]", "DialMethod=6", "UserDevice=a,1||b"})
        File.WriteAllText(Path.Combine(DataDir, "Test.ini"), ini, System.Text.Encoding.Unicode)
        WriteData("Master.ini", "[Phonebook]" & vbLf & "Phonebook=Master" & vbLf)
        read_ini_BS("Test.ini", False)
        read_ini_BS(appPathData & "Master.ini", True)

        Assert.True(SettingsBS.AutoRefresh)
        Assert.False(SettingsBS.LookupSubstringvar)
        Assert.Equal(clsStructINISettings.enumDialMethod.TSAPI, SettingsBS.DialMethod)
        Assert.Equal(1, gArrUserDevice.Count)
        Assert.Equal(3, colPhonebooksToBeInitialize.Count)
        Dim sql As AllPhoneBooks.strucPhonebook = colPhonebooksToBeInitialize(1)
        Assert.False(sql.Active)
        Assert.Equal(AllPhoneBooks.enumDataSource.SQL, sql.DataSource)
        Assert.Equal("t=1", sql.SQLTable)
        Assert.Equal({"tel|Business", "mob|Mobile", "fax|Undefined"},
                     sql.arrFieldPhoneList.Cast(Of AllPhoneBooks.clsFieldPhoneData).Select(Function(f) f.FieldName & "|" & f.Attribute.ToString).ToArray)
        Assert.Equal("1  Sales", CType(colPhonebooksToBeInitialize(2), AllPhoneBooks.strucPhonebook).Department)
        Assert.Equal("30", Departments.GetDepartmentByName("Sales").NumberPlan.strAreaCode)
        Assert.Equal("Master", CType(colPhonebooksToBeInitialize(3), AllPhoneBooks.strucPhonebook).Name)
    End Sub

    Private Shared Function Plan() As clsDialNumberPlan
        Dim p As New clsDialNumberPlan
        p.strLineAccess = "0"
        p.strPredigitsInternational = "00"
        p.strPredigitsNational = "0"
        p.strAreaCode = "89"
        p.strCountryCode = "49"
        p.strOwnPublic = "123"
        p.intMaxDigitInternalNumber = 4
        Return p
    End Function

    <Theory>
    <InlineData("+49 89 5551234", "05551234")>
    <InlineData("+49 30 5551234", "0030 5551234")>
    <InlineData("+44 20 5551234", "000442 05551234")>
    <InlineData("+49 89 1234567", "4567")>
    <InlineData("2002", "2002")>
    Public Sub NumberPlan_PrepareNumberGivesTheDialString(ByVal number As String, ByVal expected As String)
        InitializeVariables()
        Dim data As New AllPhoneBooks.strucPhonebookData
        data.Number = number
        data.Attribute = If(number = "2002", AllPhoneBooks.enumAttribute.Intern, AllPhoneBooks.enumAttribute.Business)
        Assert.Equal(expected.Replace(" ", ""), prepare_number(number, data, Plan))
    End Sub

    <Theory>
    <InlineData("089 5551234", False, "+49895551234")>
    <InlineData("0049 89-555", False, "+4989555")>
    <InlineData("5551234", False, "+49895551234")>
    <InlineData("2002", False, "2002")>
    <InlineData("00895551234", True, "+49895551234")>
    <InlineData("%123", True, "123")>
    Public Sub NumberPlan_IncomingNumbersBecomeTheFullForm(ByVal number As String, ByVal cutAccess As Boolean, ByVal expected As String)
        Dim p As clsDialNumberPlan = Plan()
        p.boolMakeFullNumber = True
        Assert.Equal(expected, prepare_number_incoming(number, cutAccess, False, p))
    End Sub

    <Theory>
    <InlineData(enumCompareType.WILDCARD_BOTH, "ALICE SMITH", "Alice Smith")>
    <InlineData(enumCompareType.WILDCARD_OFF, "ice", "Alice Smith")>
    <InlineData(enumCompareType.WILDCARD_RIGHT, "smi", "Smithers Carol")>
    <InlineData(enumCompareType.WILDCARD_LEFT, "smith", "Alice Smith")>
    <InlineData(enumCompareType.WILDCARD_BOTH_SPLITTED, "smi", "Alice Smith,Smithers Carol")>
    Public Sub NameMatch_EachCompareTypeSelectsItsNames(ByVal compare As enumCompareType, ByVal search As String, ByVal expected As String)
        InitializeVariables()
        SettingsBS.IntWebLookup = False
        Dim book As New AllPhoneBooks.strucPhonebook
        For Each n As String In {"Alice Smith", "Smithers Carol", "Bob Blacksmithe"}
            Dim d As New AllPhoneBooks.strucPhonebookData
            d.Name = n
            book.Data.Add(d)
        Next
        Books.colPhonebooks.Clear()
        Books.colPhonebooks.Add(book)
        Dim names As New List(Of String)
        For Each d As AllPhoneBooks.strucPhonebookData In FindNumber(search, compare)
            names.Add(d.Name)
        Next
        Assert.Equal(expected, String.Join(",", names))
    End Sub

    <Fact>
    Public Sub Export_CsvTakesTheFieldOrderSeparatorAndCleansTheAddress()
        InitializeVariables()
        SettingsBS.boolExportFileServer = True
        SettingsBS.ExportFileName = "Fields.txt"
        SettingsBS.ExportFileType = "csv"
        SettingsBS.ExportFields = "PHONE,NAME,ADDRESS,UNKNOWN"
        SettingsBS.ExportSeparator = "TAB"
        SettingsBS.ExportQuotes = False
        Dim active As New AllPhoneBooks.strucPhonebook
        Dim d As New AllPhoneBooks.strucPhonebookData
        d.Name = "Ann"
        d.Number = "123"
        d.Address = "Road 1," & vbCrLf & "Town"
        active.Data.Add(d)
        Dim inactive As New AllPhoneBooks.strucPhonebook
        inactive.Active = False
        inactive.Data.Add(d)
        Books.colPhonebooks.Clear()
        Books.colPhonebooks.Add(active)
        Books.colPhonebooks.Add(inactive)
        Books.ExportToFile()
        Assert.Equal({"123" & vbTab & "Ann" & vbTab & "Road 1  Town" & vbTab}, File.ReadAllLines(Path.Combine(DataDir, "Fields.txt")))
    End Sub

End Class
