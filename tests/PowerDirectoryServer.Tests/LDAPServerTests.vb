''' <summary>
''' The LDAP server: BER coding, the filter walk of a search request, and the operations through a
''' socket on 127.0.0.1, where the licence refuses bind (50) and search (no reply).
''' </summary>
<Collection("PowerDirectoryServer")>
Public Class LDAPServerTests

    Public Sub New()
        WebTestData.Load()
    End Sub

    Private Shared Function Str(ByVal tag As Integer, ByVal s As String) As BERelement
        Return New BERelement(tag, s)
    End Function

    Private Shared Function Node(ByVal tag As Integer, ParamArray items() As BERelement) As BERelement
        Dim e As New BERelement(tag)
        For Each i As BERelement In items
            e.AddItem(i)
        Next
        Return e
    End Function

    Private Shared Function Eq(ByVal attr As String, ByVal value As String) As BERelement
        Return Node(163, Str(4, attr), Str(4, value))
    End Function

    Private Shared Function Substr(ByVal attr As String, ByVal part As Integer, ByVal value As String) As BERelement
        Return Node(164, Str(4, attr), Node(48, Str(part, value)))
    End Function

    Private Shared Function SearchRequest(ByVal filter As BERelement, Optional ByVal base As String = "ou=Staff", Optional ByVal scope As Integer = 2) As Byte()
        Return Node(48, New BERelement(2, 5), Node(99, Str(4, base), New BERelement(10, scope), New BERelement(10, 0),
                    New BERelement(2, 0), New BERelement(2, 0), New BERelement(1, 0), filter, Node(48))).GetEncodedPacket()
    End Function

    ''' <summary>
    ''' The filter walk of clsLDAPServer.RequestExecute (search): the decoded request as Serialize
    ''' text, its first filter node with the nodes under it, then FilterProcess.
    ''' </summary>
    Private Shared Function Match(ByVal filter As BERelement, ByVal record As AllPhoneBooks.strucPhonebookData, ByVal info As clsLDAPServer.clsLDAPInfo) As String
        Dim server As clsLDAPServer = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(clsLDAPServer)), clsLDAPServer)
        Dim items As New ArrayList
        For Each line As String In BERelement.DecodePacket(SearchRequest(filter)).Serialize(0).Split(vbCr)
            Dim item As New clsLDAPServer.clsLDAPItem
            item.ReadLine(line)
            items.Add(item)
        Next
        For n As Integer = 0 To items.Count - 1
            Dim item As clsLDAPServer.clsLDAPItem = CType(items(n), clsLDAPServer.clsLDAPItem)
            If item.Type = "135" OrElse (Val(item.Type) >= 160 AndAlso Val(item.Type) <= 165) Then
                Dim filterItems As New ArrayList
                filterItems.Add(item)
                filterItems.AddRange(server.getLDAPUnderThisLevel(items, item.Level, n))
                Return server.FilterProcess(filterItems, record, info)
            End If
        Next
        Return "none"
    End Function

    <Fact>
    Public Sub Ber_EncodeDecodeRoundTrip()
        Dim msg As BERelement = Node(48, New BERelement(2, 300))
        Dim resp As New BERelement(97)
        msg.AddItem(resp, "BindResponse")
        msg.Item("BindResponse").AddItem(New BERelement(10, 50))
        msg.Item("BindResponse").AddItem(Str(4, New String("x"c, 300)))
        msg.Item("BindResponse").AddItem(New BERelement(2, -129))
        Dim bytes As Byte() = msg.GetEncodedPacket()
        Assert.Equal(New Byte() {&H30, &H82, &H1, &H3F, &H2, &H2, &H1, &H2C, &H61, &H82, &H1, &H37, &HA, &H1, &H32, &H4, &H82, &H1, &H2C}, bytes.Take(19).ToArray())
        Assert.Equal(New Byte() {&H2, &H2, &HFF, &H7F}, bytes.Skip(bytes.Length - 4).ToArray())

        Dim buffer(1024) As Byte
        Array.Copy(bytes, buffer, bytes.Length)
        buffer(bytes.Length) = &H30
        Dim back As BERelement = BERelement.DecodePacket(buffer)
        Assert.Equal(300, back(1).GetInteger())
        Assert.Equal(97, back(2).Type)
        Assert.Equal(50, back(2)(1).GetInteger())
        Assert.Equal(300, back(2)(2).GetString().Length)
        Assert.Equal(-129, back(2)(3).GetInteger())
        Assert.Equal(bytes, back.GetEncodedPacket())
    End Sub

    <Fact>
    Public Sub Ber_SerializeGivesTheLinesThatTheLDAPItemReads()
        Dim items As New List(Of clsLDAPServer.clsLDAPItem)
        For Each line As String In BERelement.DecodePacket(SearchRequest(Substr("cn", 128, "Jo Sm"))).Serialize(0).Split(vbCr)
            Dim item As New clsLDAPServer.clsLDAPItem
            item.ReadLine(line)
            items.Add(item)
        Next
        Assert.Equal({"48", "2", "99", "4", "10", "10", "2", "2", "1", "164", "4", "48", "128", "48"}, items.Take(14).Select(Function(i) i.Type).ToArray())
        Assert.Equal({0, 1, 1, 2, 2, 2, 2, 2, 2, 2, 3, 3, 4, 2}, items.Take(14).Select(Function(i) i.Level).ToArray())
        Assert.Equal("5", items(1).Value)
        Assert.Equal("ou=Staff", items(3).Value)
        Assert.Equal("Jo Sm", items(12).Value)
    End Sub

    <Fact>
    Public Sub Filter_EqualityAndSubstrings()
        Dim john As AllPhoneBooks.strucPhonebookData = WebTestData.Entry("John Smith", "0891234", "js@example.com", "1 Main Street", "ACME")
        Dim info As New clsLDAPServer.clsLDAPInfo
        Assert.Equal("1", Match(Eq("cn", "john smith"), john, info))
        Assert.Equal("john smith", info.LDAPNameValue)
        Assert.Equal("0", Match(Eq("cn", "John"), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("1", Match(Substr("cn", 128, "Jo"), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("0", Match(Substr("cn", 128, "Smith"), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("1", Match(Substr("sn", 130, "Smith"), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("0", Match(Substr("sn", 130, "John"), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("1", Match(Substr("mail", 129, "@EXAMPLE."), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("1", Match(Eq("company", "acme"), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("1", Match(Substr("postalAddress", 128, "1 Main"), john, New clsLDAPServer.clsLDAPInfo))
    End Sub

    <Fact>
    Public Sub Filter_AndOrPresentAndNumberAttributes()
        Dim john As AllPhoneBooks.strucPhonebookData = WebTestData.Entry("John Smith", "0891234", "js@example.com")
        Assert.Equal("1", Match(Node(160, Substr("cn", 128, "Jo"), Eq("mail", "js@example.com")), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("0", Match(Node(160, Substr("cn", 128, "Jo"), Eq("mail", "x@example.com")), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("1", Match(Node(161, Eq("cn", "Nobody"), Substr("cn", 130, "Smith")), john, New clsLDAPServer.clsLDAPInfo))
        Assert.Equal("0", Match(Node(161, Eq("cn", "Nobody"), Eq("mail", "x")), john, New clsLDAPServer.clsLDAPInfo))

        Dim info As New clsLDAPServer.clsLDAPInfo
        Assert.Equal("1", Match(Str(135, "objectClass"), john, info))
        Assert.True(info.ObjectClassQuery)

        info = New clsLDAPServer.clsLDAPInfo
        Assert.Equal("0", Match(Node(161, Eq("telephoneNumber", "0891234"), Eq("mobile", "0170")), john, info))
        Assert.Equal("0891234", info.LDAPTelephoneNumberValue)
    End Sub

    ''' <summary>
    ''' Reads the replies up to the one whose operation has the tag lastOp; TCP may join or split
    ''' the messages, so each is cut off by the length of its own encoding.
    ''' </summary>
    Private Shared Function Receive(ByVal stream As NetworkStream, ByVal lastOp As Integer) As List(Of BERelement)
        Dim replies As New List(Of BERelement)
        Dim data As New List(Of Byte)
        Dim buffer(4095) As Byte
        Do
            Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
            Assert.True(count > 0)
            data.AddRange(buffer.Take(count))
            Do While data.Count > 0
                Dim msg As BERelement
                Try
                    msg = BERelement.DecodePacket(data.ToArray)
                Catch
                    Exit Do
                End Try
                replies.Add(msg)
                data.RemoveRange(0, msg.GetEncodedPacket().Length)
            Loop
        Loop Until replies.Count > 0 AndAlso replies.Last()(2).Type = lastOp
        Return replies
    End Function

    ''' <summary>
    ''' Starts the server as Main does (New clsLDAPServer on SettingsBS.dwLDAPServerPort, here a free
    ''' port) and connects to it on 127.0.0.1.
    ''' </summary>
    Private Shared Function StartAndConnect() As TcpClient
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        SettingsBS.dwLDAPServerPort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim server As New clsLDAPServer
        CType(GetType(clsLDAPServer).GetField("mobjThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(server), Threading.Thread).IsBackground = True
        For attempt As Integer = 1 To 50
            Try
                Dim client As New TcpClient("127.0.0.1", SettingsBS.dwLDAPServerPort)
                client.GetStream.ReadTimeout = 10000
                Return client
            Catch
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return Nothing
    End Function

    Private Shared Sub Send(ByVal stream As NetworkStream, ByVal message As Byte())
        stream.Write(message, 0, message.Length)
    End Sub

    Private Shared ReadOnly BindRequest As Byte() = Node(48, New BERelement(2, 1), Node(96, New BERelement(2, 3), Str(4, "cn=admin"), Str(128, "secret"))).GetEncodedPacket()

    <Fact>
    Public Sub Socket_BindRefusedSearchUnansweredAbandonAnswered()
        Using client As TcpClient = StartAndConnect()
            Dim stream As NetworkStream = client.GetStream
            Send(stream, BindRequest)
            Dim reply As BERelement = Receive(stream, 97)(0)
            Assert.Equal(1, reply(1).GetInteger())
            Assert.Equal(50, reply(2)(1).GetInteger())
            Assert.StartsWith("Either IP-address is not allowed", reply(2)(3).GetString())

            Send(stream, SearchRequest(Str(135, "objectClass")))
            Threading.Thread.Sleep(500)
            Assert.False(stream.DataAvailable)

            Send(stream, Node(48, New BERelement(2, 7), New BERelement(80, 5)).GetEncodedPacket())
            reply = Receive(stream, 98)(0)
            Assert.Equal(7, reply(1).GetInteger())
        End Using
    End Sub

    ''' <summary>"name=value" of the n-th attribute of a SearchResultEntry message.</summary>
    Private Shared Function Attr(ByVal entry As BERelement, ByVal n As Integer) As String
        Return entry(2)(2)(n)(1).GetString() & "=" & entry(2)(2)(n)(2)(1).GetString()
    End Function

    <Fact>
    Public Sub Socket_AdmittedAddressIsBoundAndSearched()
        ' the licence's list of the addresses admitted today, set for this test only
        LicenseRA.arrIPAccessedDaily.Add("127.0.0.1")
        Try
            Using client As TcpClient = StartAndConnect()
                Dim stream As NetworkStream = client.GetStream
                Send(stream, BindRequest)
                Assert.Equal(0, Receive(stream, 97)(0)(2)(1).GetInteger())

                ' subtree of the book Staff: an entry per record (SalesBook's Sam Smith not), then done
                Send(stream, SearchRequest(Substr("cn", 130, "smith")))
                Dim replies As List(Of BERelement) = Receive(stream, 101)
                Assert.Equal({100, 100, 101}, replies.Select(Function(r) r(2).Type).ToArray())
                Assert.Equal("CN=John Smith,OU=Staff", replies(0)(2)(1).GetString())
                Assert.Equal({"CN=John Smith", "DN=CN=John Smith, OU=Staff", "telephoneNumber=+49 89 1234", "company=ACME",
                              "mail=js@example.com", "postalAddress=1 Main Street, Springfield", "ou=Staff"},
                             Enumerable.Range(1, 7).Select(Function(n) Attr(replies(0), n)).ToArray())
                Assert.Equal("CN=Mary Smith,OU=Staff", replies(1)(2)(1).GetString())
                Assert.Equal(0, replies(2)(2)(1).GetInteger())
                Assert.Equal("ou=Staff", replies(2)(2)(2).GetString())

                ' one level under the base: the books, then done with the base
                Send(stream, SearchRequest(Str(135, "objectClass"), "dc=PowerDirectory", 1))
                replies = Receive(stream, 101)
                Assert.Equal({"ou=Staff", "ou=SalesBook", "dc=PowerDirectory"}, replies.Select(Function(r) r(2)(If(r(2).Type = 100, 1, 2)).GetString()).ToArray())
                Assert.Equal("objectClass=phoneBook", Attr(replies(0), 1))

                ' the base itself
                Send(stream, SearchRequest(Str(135, "objectClass"), "dc=PowerDirectory", 0))
                replies = Receive(stream, 101)
                Assert.Equal({"dc=PowerDirectory", "objectClass=PowerDirectory"}, {replies(0)(2)(1).GetString(), Attr(replies(0), 1)})
            End Using
        Finally
            LicenseRA.arrIPAccessedDaily.Remove("127.0.0.1")
        End Try
    End Sub

End Class
