''' <summary>
''' The SIP proxy (clsSIPProxy) as SIPUDPInitiate starts it, between a phone and a registrar
''' played by the test on loopback ports.
''' </summary>
<Collection("PowerDirectoryServer")>
Public Class SIPProxyTests

    Public Sub New()
        WebTestData.Load()
        IO.Directory.CreateDirectory(appPathData)
    End Sub

    Private Shared Function Receive(ByVal udp As UdpClient) As String
        Dim ep As New IPEndPoint(IPAddress.Any, 0)
        udp.Client.ReceiveTimeout = 5000
        Return Text.Encoding.UTF8.GetString(udp.Receive(ep))
    End Function

    <Fact>
    Public Sub Register_IsPassedToTheRegistrarAndTheDeviceIsKeptDumpedAndReadBack()
        Using registrar As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0)), phone As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            SettingsBS.SIPRegistrar = "127.0.0.1"
            SettingsBS.SIPPortRegistrar = CType(registrar.Client.LocalEndPoint, IPEndPoint).Port.ToString
            SettingsBS.SIPMyRegistrar = "127.0.0.1"
            SettingsBS.SIPMyPortRegistrar = 15160
            IO.File.Delete(appPathData & "SIPDevices.dump")
            SIPUDPInitiate()

            Dim phonePort As Integer = CType(phone.Client.LocalEndPoint, IPEndPoint).Port
            Dim register As String = "REGISTER sip:127.0.0.1 SIP/2.0" & vbCrLf & "Via: SIP/2.0/UDP 127.0.0.1:" & phonePort & ";branch=z9hG4bK1" & vbCrLf &
                "From: <sip:201@pbx>;tag=1" & vbCrLf & "To: <sip:201@pbx>" & vbCrLf & "Call-ID: c1" & vbCrLf & "CSeq: 1 REGISTER" & vbCrLf &
                "Contact: <sip:201@127.0.0.1:" & phonePort & ">" & vbCrLf & "Expires: 600" & vbCrLf & "Content-Length: 0" & vbCrLf & vbCrLf
            Dim b() As Byte = Text.Encoding.UTF8.GetBytes(register)
            phone.Send(b, b.Length, New IPEndPoint(IPAddress.Loopback, 15160))

            Dim forwarded As String = Receive(registrar)
            Assert.Contains("Via: SIP/2.0/UDP 127.0.0.1:4444;branch=", forwarded)
            Assert.Contains(";received=127.0.0.1;rport=" & phonePort, forwarded)
            Assert.Equal(1, oSIPProxy.SIPDevices.Count)
            Assert.Equal(0, oSIPProxy.System_GetRegisteredDevices)

            Dim reply As String = "SIP/2.0 200 OK" & vbCrLf & String.Join(vbCrLf, forwarded.Split({vbCrLf}, StringSplitOptions.None).Skip(1))
            b = Text.Encoding.UTF8.GetBytes(reply)
            registrar.Send(b, b.Length, New IPEndPoint(IPAddress.Loopback, 4444))
            Dim answer As String = Receive(phone)
            Assert.StartsWith("SIP/2.0 200 OK", answer)
            Assert.DoesNotContain(":4444", answer)
            Assert.Equal(1, oSIPProxy.System_GetRegisteredDevices)

            ' TRACEDUMP and MainEnd dump the devices; the next start reads them back
            Dim arr As ArrayList = oSIPProxy.DumpCreateArray
            Assert.StartsWith("201,127.0.0.1:" & phonePort & ",600,", CStr(arr(0)))
            oSIPProxy.DumpWrite(arr)
            Dim nextStart As New clsSIPProxy
            nextStart.DumpRead()
            Dim d As clsSIPProxy.clsSIPDevice = CType(nextStart.SIPDevices("201"), clsSIPProxy.clsSIPDevice)
            Assert.Equal(phonePort, d.Contact.Port)
            Assert.True(d.isRegistered)
        End Using
    End Sub

    <Fact>
    Public Sub ExpiredRegistration_IsDroppedAndNotReadBack()
        Dim proxy As New clsSIPProxy
        For Each dev As String In {"301", "302"}
            Dim d As New clsSIPProxy.clsSIPDevice
            d.Device = dev
            d.Contact = New IPEndPoint(IPAddress.Loopback, 5062)
            d.Expires = 60
            d.RegisterTime = If(dev = "301", Now.AddSeconds(-61), Now.AddSeconds(-59))
            proxy.SIPDevices(dev) = d
        Next
        proxy.DumpWrite(proxy.DumpCreateArray)
        proxy.System_DeviceDeleteAllRegisterTimeOut()
        Assert.Equal({"302"}, proxy.SIPDevices.Keys.Cast(Of String).ToArray)

        Dim nextStart As New clsSIPProxy
        nextStart.DumpRead()
        Assert.Equal({"302"}, nextStart.SIPDevices.Keys.Cast(Of String).ToArray)
    End Sub

End Class
