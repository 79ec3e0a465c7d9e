''' <summary>
''' SIP proxy between the phones and the SIP registrar of the telephone system. The phones send
''' their requests to this server's registrar address (strIPMyselfClient:strPortMyselfClient, ini
''' [SIP] SIPMyRegistrar/SIPMyPortRegistrar); the proxy hands them on from
''' strIPMyselfServer:strPortMyselfServer to the registrar (strIPRegistrar:strPortRegistrar) and
''' returns the answers the way their Via headers point (stateless, RFC 3261 16.11). Requests of the
''' registrar go to the device their address names. It keeps the devices that register
''' (SIPDevices), drops those whose registration ran out, and dumps them to Data\SIPDevices.dump,
''' read back at the next start.
''' </summary>
Public Class clsSIPProxy

    Public strIPRegistrar As String = ""
    Public strPortRegistrar As String = "5060"
    Public strIPMyselfClient As String = ""
    Public strPortMyselfClient As String = "5060"
    Public strIPMyselfServer As String = ""
    Public strPortMyselfServer As String = "4444"

    ''' <summary>
    ''' Devices that registered, by device (the user of the To address), as clsSIPDevice.
    ''' </summary>
    Public SIPDevices As New Hashtable

    Public Class clsSIPDevice
        Public Device As String = ""
        Public Contact As IPEndPoint 'where the phone sends from
        Public Expires As Integer = 3600 'seconds
        Public RegisterTime As Date
        Public isRegistered As Boolean 'the registrar accepted the registration (200)
    End Class

    Private udpPhones As UdpClient
    Private udpRegistrar As UdpClient
    Private Const DumpFileName As String = "SIPDevices.dump"

    Public Sub Start()
        udpPhones = New UdpClient(New IPEndPoint(getAddress(strIPMyselfClient), CInt(strPortMyselfClient)))
        udpRegistrar = New UdpClient(New IPEndPoint(getAddress(strIPMyselfServer), CInt(strPortMyselfServer)))
        For Each udp As UdpClient In New UdpClient() {udpPhones, udpRegistrar}
            udp.Client.ReceiveTimeout = 1000
            Dim t As New Threading.Thread(AddressOf Receive)
            t.IsBackground = True
            t.Start(udp)
        Next
        log_add("SIP", "SIP proxy listens on " & strIPMyselfClient & ":" & strPortMyselfClient & ", registrar " & strIPRegistrar & ":" & strPortRegistrar)
    End Sub

    ''' <summary>
    ''' Number of the devices the registrar accepted.
    ''' </summary>
    Public Function System_GetRegisteredDevices() As Integer
        Dim n As Integer = 0
        SyncLock SIPDevices
            For Each d As clsSIPDevice In SIPDevices.Values
                If d.isRegistered Then n += 1
            Next
        End SyncLock
        Return n
    End Function

    ''' <summary>
    ''' Drops every device whose registration is older than its Expires.
    ''' </summary>
    Public Sub System_DeviceDeleteAllRegisterTimeOut()
        SyncLock SIPDevices
            For Each d As clsSIPDevice In New ArrayList(SIPDevices.Values)
                If d.RegisterTime.AddSeconds(d.Expires) < Now Then
                    SIPDevices.Remove(d.Device)
                    log_add("SIP", "Registration of " & d.Device & " timed out")
                End If
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' One line per device: "device,ip:port,expires,yyyy-MM-dd HH:mm:ss,registered|unconfirmed".
    ''' </summary>
    Public Function DumpCreateArray() As ArrayList
        Dim arr As New ArrayList
        SyncLock SIPDevices
            For Each d As clsSIPDevice In SIPDevices.Values
                arr.Add(d.Device & "," & d.Contact.ToString & "," & d.Expires & "," & d.RegisterTime.ToString("yyyy-MM-dd HH:mm:ss") & "," & If(d.isRegistered, "registered", "unconfirmed"))
            Next
        End SyncLock
        Return arr
    End Function

    Public Sub DumpWrite(ByVal arr As ArrayList)
        IO.File.WriteAllLines(appPathData & DumpFileName, CType(arr.ToArray(GetType(String)), String()))
    End Sub

    ''' <summary>
    ''' Takes back the dumped devices whose registration still runs.
    ''' </summary>
    Public Sub DumpRead()
        If Not IO.File.Exists(appPathData & DumpFileName) Then Return
        For Each strLine As String In IO.File.ReadAllLines(appPathData & DumpFileName)
            Try
                Dim f() As String = strLine.Split(","c)
                Dim d As New clsSIPDevice
                d.Device = f(0)
                d.Contact = New IPEndPoint(IPAddress.Parse(f(1).Substring(0, f(1).LastIndexOf(":"c))), CInt(f(1).Substring(f(1).LastIndexOf(":"c) + 1)))
                d.Expires = CInt(f(2))
                d.RegisterTime = Date.ParseExact(f(3), "yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                d.isRegistered = (f(4) = "registered")
                If d.RegisterTime.AddSeconds(d.Expires) >= Now Then SIPDevices(d.Device) = d
            Catch
            End Try
        Next
        log_add("SIP", SIPDevices.Count & " SIP devices read from " & DumpFileName)
    End Sub

    ''' <summary>
    ''' The address of a host name or IP address; no name means every address of this machine.
    ''' </summary>
    Private Shared Function getAddress(ByVal strHost As String) As IPAddress
        Dim ip As IPAddress = Nothing
        If strHost = "" Then Return IPAddress.Any
        If IPAddress.TryParse(strHost, ip) Then Return ip
        Return Dns.GetHostAddresses(strHost)(0)
    End Function

    Private Sub Receive(ByVal udpObject As Object)
        Dim udp As UdpClient = CType(udpObject, UdpClient)
        Do
            Dim ep As New IPEndPoint(IPAddress.Any, 0)
            Try
                Dim msg As String = System.Text.Encoding.UTF8.GetString(udp.Receive(ep))
                If udp Is udpPhones Then FromPhone(msg, ep) Else FromRegistrar(msg)
            Catch ex As SocketException
                If ex.SocketErrorCode <> SocketError.TimedOut AndAlso ex.SocketErrorCode <> SocketError.ConnectionReset Then Exit Do
            Catch ex As Threading.ThreadAbortException
                Exit Do
            Catch ex As Exception
                log_add("SIP", "Exception in SIP proxy: " & ex.Message)
            End Try
            System_DeviceDeleteAllRegisterTimeOut()
        Loop
    End Sub

    Private Sub FromPhone(ByVal msg As String, ByVal ep As IPEndPoint)
        Dim lines As New List(Of String)(msg.Split(New String() {vbCrLf}, StringSplitOptions.None))
        If lines(0).StartsWith("SIP/2.0") Then
            SendOnByVia(udpRegistrar, lines) 'answer of a phone to a request of the registrar
            Return
        End If
        Dim i As Integer = findHeader(lines, "Via", "v")
        If i > 0 Then lines(i) &= ";received=" & ep.Address.ToString & ";rport=" & ep.Port
        If lines(0).StartsWith("REGISTER ") Then
            Dim strDevice As String = getUser(lines(findHeader(lines, "To", "t")))
            Dim intExpires As Integer = getExpires(lines, 3600)
            SyncLock SIPDevices
                If intExpires = 0 Then
                    SIPDevices.Remove(strDevice)
                Else
                    Dim d As clsSIPDevice = If(CType(SIPDevices(strDevice), clsSIPDevice), New clsSIPDevice)
                    d.Device = strDevice
                    d.Contact = ep
                    d.Expires = intExpires
                    d.RegisterTime = Now
                    SIPDevices(strDevice) = d
                End If
            End SyncLock
            log_add("SIP", "REGISTER " & strDevice & " from " & ep.ToString & " expires=" & intExpires)
        End If
        If strIPRegistrar = "" Then Return 'no registrar to hand it on to
        lines.Insert(1, "Via: SIP/2.0/UDP " & strIPMyselfServer & ":" & strPortMyselfServer & ";branch=z9hG4bK" & Guid.NewGuid.ToString("N"))
        Send(udpRegistrar, lines, New IPEndPoint(getAddress(strIPRegistrar), CInt(strPortRegistrar)))
    End Sub

    Private Sub FromRegistrar(ByVal msg As String)
        Dim lines As New List(Of String)(msg.Split(New String() {vbCrLf}, StringSplitOptions.None))
        If lines(0).StartsWith("SIP/2.0") Then
            Dim i As Integer = findHeader(lines, "CSeq", "")
            If lines(0).StartsWith("SIP/2.0 200") AndAlso i > 0 AndAlso lines(i).ToUpper.EndsWith("REGISTER") Then
                SyncLock SIPDevices
                    Dim d As clsSIPDevice = CType(SIPDevices(getUser(lines(findHeader(lines, "To", "t")))), clsSIPDevice)
                    If d IsNot Nothing Then
                        d.isRegistered = True
                        d.Expires = getExpires(lines, d.Expires)
                    End If
                End SyncLock
            End If
            SendOnByVia(udpPhones, lines)
            Return
        End If
        'a request for a phone: its device is the user of the request address
        Dim dev As clsSIPDevice
        SyncLock SIPDevices
            dev = CType(SIPDevices(getUser(lines(0))), clsSIPDevice)
        End SyncLock
        If dev Is Nothing Then Return
        lines.Insert(1, "Via: SIP/2.0/UDP " & strIPMyselfClient & ":" & strPortMyselfClient & ";branch=z9hG4bK" & Guid.NewGuid.ToString("N"))
        Send(udpPhones, lines, dev.Contact)
    End Sub

    ''' <summary>
    ''' Takes off the proxy's own (top) Via and sends the answer to the address of the next one
    ''' (its received/rport, else its host:port).
    ''' </summary>
    Private Sub SendOnByVia(ByVal udp As UdpClient, ByVal lines As List(Of String))
        Dim i As Integer = findHeader(lines, "Via", "v")
        If i < 0 Then Return
        lines.RemoveAt(i)
        i = findHeader(lines, "Via", "v")
        If i < 0 Then Return
        Dim via As String = lines(i).Substring(lines(i).IndexOf(":"c) + 1).Trim
        Dim parts() As String = via.Split(";"c)
        Dim hostport() As String = parts(0).Split(" "c)(1).Split(":"c)
        Dim strHost As String = hostport(0)
        Dim intPort As Integer = If(hostport.Length > 1, CInt(hostport(1)), 5060)
        For Each p As String In parts
            If p.StartsWith("received=") Then strHost = p.Substring(9)
            If p.StartsWith("rport=") Then intPort = CInt(p.Substring(6))
        Next
        Send(udp, lines, New IPEndPoint(getAddress(strHost), intPort))
    End Sub

    Private Sub Send(ByVal udp As UdpClient, ByVal lines As List(Of String), ByVal ep As IPEndPoint)
        Dim b() As Byte = System.Text.Encoding.UTF8.GetBytes(String.Join(vbCrLf, lines))
        udp.Send(b, b.Length, ep)
    End Sub

    ''' <summary>
    ''' Index of the first header line of that name (or compact form), -1 when there is none.
    ''' </summary>
    Private Shared Function findHeader(ByVal lines As List(Of String), ByVal strName As String, ByVal strCompact As String) As Integer
        For i As Integer = 1 To lines.Count - 1
            If lines(i) = "" Then Exit For
            Dim strHeader As String = lines(i).Split(":"c)(0).Trim
            If String.Equals(strHeader, strName, StringComparison.OrdinalIgnoreCase) OrElse (strCompact <> "" AndAlso strHeader = strCompact) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The user of the first sip: address in the line: "To: &lt;sip:201@pbx&gt;" gives "201".
    ''' </summary>
    Private Shared Function getUser(ByVal strLine As String) As String
        Dim i As Integer = strLine.IndexOf("sip:", StringComparison.OrdinalIgnoreCase)
        If i < 0 Then Return ""
        Dim s As String = strLine.Substring(i + 4)
        Dim j As Integer = s.IndexOfAny(New Char() {"@"c, ">"c, ";"c, " "c})
        Return If(j >= 0, s.Substring(0, j), s)
    End Function

    ''' <summary>
    ''' The expires parameter of the Contact, else the Expires header, else intDefault (seconds).
    ''' </summary>
    Private Shared Function getExpires(ByVal lines As List(Of String), ByVal intDefault As Integer) As Integer
        Dim i As Integer = findHeader(lines, "Contact", "m")
        If i > 0 AndAlso lines(i).ToLower.Contains(";expires=") Then
            Return CInt(Val(lines(i).Substring(lines(i).ToLower.IndexOf(";expires=") + 9)))
        End If
        i = findHeader(lines, "Expires", "")
        If i > 0 Then Return CInt(Val(lines(i).Substring(lines(i).IndexOf(":"c) + 1)))
        Return intDefault
    End Function

End Class
