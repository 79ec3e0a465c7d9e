''' <summary>
''' The HTTP server (clsWebClient). The licence refuses every address (isIPallowed), so the tests
''' call the request execution that follows that check, the way ProcessRequest calls it.
''' </summary>
<Collection("PowerDirectoryServer")>
Public Class WebServerTests

    Public Sub New()
        WebTestData.Load()
    End Sub

    Private Shared Function Run(ByVal name As String, ParamArray args() As Object) As Object
        Dim wc As New clsWebClient
        Return GetType(clsWebClient).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wc, args)
    End Function

    Private Shared Function Xml(ByVal request As String) As String
        Return CStr(Run("RequestExecuteXML", request, "GET"))
    End Function

    Private Shared Function Page(ByVal request As String) As String
        Return CStr(Run("RequestExecute", request, "GET"))
    End Function

    <Fact>
    Public Sub AastraSearch_InputScreenThenMenuThenNotFound()
        Assert.Contains("<AastraIPPhoneInputScreen", Xml("Aastra/XML/Search.xml"))
        Dim menu As String = Xml("Aastra/XML/Search.xml?SearchFor=Smith")
        Assert.Contains("<AastraIPPhoneTextMenu", menu)
        Assert.Contains("<Prompt>John Smith  +49 89 1234</Prompt><URI>Dial:", menu)
        Assert.Contains("<AastraIPPhoneFormattedTextScreen", Xml("Aastra/XML/Search.xml?SearchFor=Nobody"))
    End Sub

    <Fact>
    Public Sub AastraIncomingAndOnhook()
        Dim incoming As String = Xml("Aastra/XML/SearchIncoming.xml?SearchFor=%2B49891234")
        Assert.Contains("<Line Align=""left"">John Smith</Line>", incoming)
        Assert.Equal("NORESULT", Xml("Aastra/XML/SearchIncoming.xml?SearchFor=%2B49899999"))
        Assert.Contains("2:05</Line>", Xml("Aastra/XML/Onhook.xml?Duration=125"))
        Assert.Contains("1:01:01</Line>", Xml("Aastra/XML/Onhook.xml?Duration=3661"))
    End Sub

    <Fact>
    Public Sub CiscoSearch_InputThenMenu()
        Assert.Contains("<CiscoIPPhoneInput>", Xml("Cisco/XML/Search.xml"))
        Dim menu As String = Xml("Cisco/XML/Search.xml?SearchFor=Smith")
        Assert.Contains("<MenuItem><Name>John Smith  +49 89 1234</Name><URL>Dial:", menu)
        Dim incoming As New System.Xml.XmlDocument
        incoming.LoadXml(Xml("Cisco/XML/SearchIncoming.xml?SearchFor=%2B49891235"))
        Assert.Equal("Mary Smith  +49 89 1235", incoming.SelectSingleNode("/CiscoIPPhoneMenu/MenuItem/Name").InnerText)
    End Sub

    <Fact>
    Public Sub AastraWml_ListAndDetail()
        Dim list As String = Xml("Aastra/WML/Search.wml?SearchFor=Smith")
        Assert.Contains("<a href=""wtai://wp/mc;", list)
        Assert.Contains("<setvar name=""cname"" value=""John Smith""/>", list)
        Assert.Contains("<postfield name=""caddress"" value=""$caddress""/>", list)
        Dim detail As String = Xml("Aastra/WML/Search.wml?Command=detail&cName=John Smith&cNumber=+49891234&cEmail=js@example.com")
        Assert.Contains("<card id=""carddetail"" title=""John Smith"">", detail)
        Assert.Contains("js@example.com", detail)
        Dim smithers As New System.Xml.XmlDocument
        smithers.LoadXml(Xml("Aastra/WML/Search.wml?SearchFor=Smithers"))
        Assert.Equal("Smithers & Sons <Ltd>", smithers.SelectSingleNode("//setvar[@name='cname']/@value").Value)
    End Sub

    <Fact>
    Public Sub XmlEscaping_InNamesOfTheResult()
        Assert.Contains("<Name>Smithers &amp; Sons &lt;Ltd&gt;  +49 89 1236</Name>", Xml("Cisco/XML/Search.xml?SearchFor=Smithers"))
        Assert.Equal("a&amp;b&lt;c&gt;d&quot;e&apos;f", clsGeneral.FormatForXML("a&b<c>d""e'f"))
    End Sub

    <Fact>
    Public Sub DepartmentSegment_IsCutFromThePathAndFiltersTheBooks()
        Assert.Contains("/Aastra/XML/1/Search.xml</URL>", Xml("Aastra/XML/Sales/Search.xml"))
        Dim menu As String = Xml("Aastra/XML/Sales/Search.xml?SearchFor=Smith")
        Assert.Contains("Sam Smith", menu)
        Assert.DoesNotContain("John Smith", menu)
        Assert.Contains("Sam Smith", Xml("Aastra/XML/1/Search.xml?SearchFor=Smith"))
        ' Only the department segment is cut, not the same letters later in the path.
        Dim url As String = "Aastra/XML/Sales/SalesTeam/Search.xml"
        Assert.Equal("Sales", Departments.GetDepartmentByURL(url).Name)
        Assert.Equal("Aastra/XML/SalesTeam/Search.xml", url)
    End Sub

    <Fact>
    Public Sub SettingsXml_CarriesTheIniAndTheUsersDevice()
        Dim reply As String = Xml("General/XML/Settings.xml?UserName=alice")
        Assert.Contains("<Device>2001</Device>", reply)
        Dim settings As String = reply.Substring(reply.IndexOf("<Settings>"))
        settings = settings.Substring(0, settings.IndexOf("</Settings>"))
        Assert.Contains("[vBLf][Environment]", settings)
        Assert.Contains("WebServer=yes", settings)
        Assert.DoesNotContain(vbLf, settings)
    End Sub

    <Fact>
    Public Sub LicensedCommands_AnswerTheirLicenceError()
        Dim licenceText As String = clsGeneral.FormatForXML(arrRes(SettingsBS.resvar, 1921))
        Assert.Contains("<Error>" & licenceText & "</Error>", Xml("Addin/XML/Search.xml?SearchFor=Smith"))
        Assert.Contains("<Error>" & licenceText & "</Error>", Xml("General/XML/Settings.xml?Product=ADDIN&UserName=alice"))
        Assert.Contains(arrRes(SettingsBS.resvar, 1921), Page("?Command=Map&SearchFor=Smith"))
        Assert.Equal("", Page("?Command=Dial&Device=2001&Target=+49891234"))
    End Sub

    <Fact>
    Public Sub HomePage_LinksTheSearchPage()
        Dim home As String = Page("Command=Logon")
        Assert.Contains("/?Command=Search"">Searchpage", home)
        Assert.Contains("href='/Web/PD_General.css'", home)
    End Sub

    <Fact>
    Public Sub SearchPage_PagesTenLinesAndUsesTheStyle()
        Dim first As String = Page("?Command=Search&SearchFor=Person&Style=Mobile")
        Assert.Contains("href='/Web/PD_Mobile.css'", first)
        Assert.Contains("Person 01", first)
        Assert.Contains("Person 10", first)
        Assert.DoesNotContain("Person 11", first)
        Assert.Contains("value='Person&#39;s'", Page("?Command=Search&SearchFor=Person's"))
        Dim second As String = Page("?Command=Search&SearchFor=Person&Content=SEARCH&SubmitAction=DataChunk&SubmitParam=2")
        Assert.Contains("Person 11", second)
        Assert.Contains("Person 20", second)
        Assert.DoesNotContain("Person 10<", second)
        Assert.DoesNotContain("Person 21", second)
        Dim last As String = Page("?Command=Search&SearchFor=Person&Content=SEARCH&SubmitAction=DataChunkGreater&DataChunk=2")
        Assert.Contains("Person 25", last)
        Assert.DoesNotContain("Person 20", last)
        ' the form posted (SubmitMethod=POST): path and body joined with "&"
        Dim posted As String = CStr(Run("RequestExecute", "Command=Search&SearchFor=Person&Content=SEARCH&SubmitAction=DataChunk&SubmitParam=3&", "POST"))
        Assert.Contains("Person 21", posted)
        Assert.DoesNotContain("Person 20", posted)
    End Sub

    <Fact>
    Public Sub WebFiles_AreServedFromTheProgramFolderOnly()
        Dim css As Byte() = CType(Run("RequestExecuteFile", "Web/PD_General.css"), Byte())
        Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(appPath, "Web", "PD_General.css")), css)
        Assert.Null(Run("RequestExecuteFile", "../Web/PD_General.css"))
    End Sub

    <Fact>
    Public Sub MapAndRoute_FillTheTemplatesWhenTheMapServicesFail()
        Dim wp As New clsWebParam
        wp.sCommand = "Map"
        wp.sSearch = "Smith"
        Dim map As String = CStr(Run("RequestRoute", wp))
        Assert.Contains("address: ""1 Main Street, Springfield""", map)
        Assert.Contains("google.maps.MapTypeId.ROADMAP", map)
        Assert.DoesNotContain("%[", map)
        wp = New clsWebParam
        wp.sCommand = "Map"
        wp.sAddress = "Jones & Co, 5 Elm Row"
        wp.sMapType = "satellite"
        map = CStr(Run("RequestRoute", wp))
        Assert.Contains("address: ""Jones &amp; Co, 5 Elm Row""", map)
        Assert.Contains("google.maps.MapTypeId.SATELLITE", map)
        wp.sMapType = "street"
        Assert.Contains("google.maps.MapTypeId.ROADMAP", CStr(Run("RequestRoute", wp)))

        SettingsBS.MapRouteStartAddress = "2 High Street||3 Low Road"
        wp = New clsWebParam
        wp.sCommand = "Route"
        wp.sAddress = "4 Target Lane"
        Dim route As String = CStr(Run("RequestRoute", wp))
        Assert.Contains("JavaScript:showRoute('2 High Street'", route)
        Assert.Contains("JavaScript:showRoute('3 Low Road'", route)
        Assert.DoesNotContain("%[", route)
    End Sub

    <Fact>
    Public Sub GoogleUrlSigner_SignsPathAndQueryWithTheKey()
        Assert.Equal("https://maps.googleapis.com/maps/api/geocode/json?address=New+York&client=clientID&signature=chaRF2hTJKOScPr-RQCEhZbSzIE=",
                     SignUrl.GoogleUrlSigner.Sign("https://maps.googleapis.com/maps/api/geocode/json?address=New+York&client=clientID", "vNIXE0xscrmjlyV-12Nj_BvUPaw="))
        Assert.Equal("http://maps.google.com/x?a=1", SignUrl.GoogleUrlSigner.Sign("http://maps.google.com/x?a=1", ""))
    End Sub

    ''' <summary>
    ''' Sends a GET through a socket on 127.0.0.1 to the accept loop of the web server and returns
    ''' the whole reply.
    ''' </summary>
    Private Shared Function HttpGet(ByVal path As String) As String
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim session As New HTTPSession(listener)
        Dim t As New Threading.Thread(AddressOf session.ProcessThread)
        t.IsBackground = True
        t.Start()
        Using client As New TcpClient("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port)
            client.ReceiveTimeout = 10000
            Dim request As Byte() = Text.Encoding.ASCII.GetBytes("GET " & path & " HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & vbCrLf)
            client.GetStream.Write(request, 0, request.Length)
            Return New IO.StreamReader(client.GetStream).ReadToEnd
        End Using
    End Function

    <Fact>
    Public Sub Socket_RequestIsRefusedWith403()
        Assert.StartsWith("HTTP/1.1 403 Forbidden", HttpGet("/Aastra/XML/Search.xml?SearchFor=Smith"))
    End Sub

    <Fact>
    Public Sub Socket_AdmittedAddressGetsTheSearchResult()
        ' the licence's list of the addresses admitted today, set for this test only
        LicenseRA.arrIPAccessedDaily.Add("127.0.0.1")
        Try
            Dim reply As String = HttpGet("/Cisco/XML/Search.xml?SearchFor=Mary%20Smith")
            Dim body As String = reply.Substring(reply.IndexOf(vbCrLf & vbCrLf) + 4)
            Assert.StartsWith("HTTP/1.0 200 OK" & vbCrLf, reply)
            Assert.Contains("Content-Type: text/xml", reply)
            Assert.Contains("Content-Length: " & Text.Encoding.UTF8.GetByteCount(body) & vbCrLf, reply)
            Assert.Contains("<MenuItem><Name>Mary Smith  +49 89 1235</Name>", body)
            ' an encoded "&" stays in the search term
            Assert.Contains("<postfield name=""SearchFor"" value=""Smithers &amp; Sons""/>", HttpGet("/Aastra/WML/Search.wml?SearchFor=Smithers%20%26%20Sons"))
        Finally
            LicenseRA.arrIPAccessedDaily.Remove("127.0.0.1")
        End Try
    End Sub

End Class
