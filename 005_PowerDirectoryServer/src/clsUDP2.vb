' Sends and receives UDP datagrams through one shared UdpClient field, and hashes strings with
' MD5. UDP_Send resolves the host, sends from UDP_Client, then makes sure a background thread runs
' GetUDPData so replies to that socket are picked up. UDP_Listen instead rebinds UDP_Client to a
' fixed port and starts its own receive thread. Both threads read whichever UdpClient the field
' holds at each Receive and report through the DataArrival and Sock_Error events, so handlers run
' on those worker threads. CloseSock aborts both threads and closes and clears the sockets.
Imports System.Net
Imports System.Net.Sockets
Imports System.Security
Imports System.Text

Public Class clsUDP2
    ''' <summary>
    ''' Shared by sending and receiving: it is created unbound and gets a local port from the first
    ''' Send, and UDP_Listen replaces it with a client bound to a chosen port.
    ''' </summary>
    Dim UDP_Client As New UdpClient
    Dim UDP_Server_Port As Integer
    ''' <summary>
    ''' thdUdpClient is started by UDP_Send and thdUdp by UDP_Listen; both run GetUDPData.
    ''' </summary>
    Dim thdUdpClient As Threading.Thread
    Dim thdUdp As Threading.Thread


    Dim UDP_Server As UdpClient
    Public Event DataArrival(ByVal Data As String, ByVal IPAddr As System.Net.IPAddress)
    Public Event Sock_Error(ByVal Description As String)

    Public Sub UDP_Send(ByVal Host As String, ByVal Port As Integer, ByVal Data As String)
        Dim ipep As IPEndPoint
        Dim ipa As IPAddress
        Dim send_buffer As [Byte]()

        Try
            ipep = Nothing
            ipa = Nothing
            Try
                If System.Net.IPAddress.TryParse(Host, ipa) = False Then
                    ipa = System.Net.Dns.GetHostEntry(Host).AddressList(0)
                End If
            Catch

            End Try


            Try
                ipep = New IPEndPoint(ipa, Port)
            Catch

            End Try


            send_buffer = Encoding.UTF8.GetBytes(Data)
            UDP_Client.Send(send_buffer, send_buffer.Length, ipep)

            ' A new receive thread starts only when none exists or the existing one is not
            ' Running, Background or WaitSleepJoin, so repeated sends share one reply listener.
            If thdUdpClient Is Nothing = False Then
                If thdUdpClient.ThreadState = Threading.ThreadState.Running Or thdUdpClient.ThreadState = Threading.ThreadState.Background = True Or thdUdpClient.ThreadState = Threading.ThreadState.WaitSleepJoin = True Then

                Else
                    thdUdpClient = New Threading.Thread(AddressOf GetUDPData)
                    thdUdpClient.Start()
                End If
            Else
                thdUdpClient = New Threading.Thread(AddressOf GetUDPData)
                thdUdpClient.Start()
            End If
        Catch ex As Exception
            RaiseEvent Sock_Error(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Works like the string overload but sends the bytes as given, without UTF-8 encoding.
    ''' </summary>
    Public Sub UDP_Send(ByVal Host As String, ByVal Port As Integer, ByVal Data() As Byte)
        Dim ipep As IPEndPoint = Nothing
        Dim ipa As IPAddress = Nothing
        Try
            If System.Net.IPAddress.TryParse(Host, ipa) = False Then
                ipa = System.Net.Dns.GetHostEntry(Host).AddressList(0)
            End If
        Catch

        End Try

        Try
            ipep = New IPEndPoint(ipa, Port)
        Catch
        End Try

        Try
            Dim send_buffer() As Byte = Data
            UDP_Client.Send(send_buffer, send_buffer.Length, ipep)


            If thdUdpClient Is Nothing = False Then
                If thdUdpClient.ThreadState = Threading.ThreadState.Running Or thdUdpClient.ThreadState = Threading.ThreadState.Background = True Or thdUdpClient.ThreadState = Threading.ThreadState.WaitSleepJoin = True Then

                Else
                    thdUdpClient = New Threading.Thread(AddressOf GetUDPData)
                    thdUdpClient.Start()
                End If
            Else
                thdUdpClient = New Threading.Thread(AddressOf GetUDPData)
                thdUdpClient.Start()
            End If
        Catch ex As Exception
            RaiseEvent Sock_Error(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the current client and aborts any earlier listen thread before binding to Port, since
    ''' two UdpClients cannot normally share the port. Failures such as a port already in use are
    ''' raised as Sock_Error.
    ''' </summary>
    Public Function UDP_Listen(ByVal Port As Integer) As Boolean
        Try
            If UDP_Client Is Nothing = False Then
                UDP_Client.Close()
            End If
            If thdUdp Is Nothing = False Then
                thdUdp.Abort()
            End If
            UDP_Client = New UdpClient(Port)


            thdUdp = New Threading.Thread(AddressOf GetUDPData)
            thdUdp.Start()

        Catch ex As Exception
            RaiseEvent Sock_Error(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Blocks on Receive, which overwrites RemoteIpEndPoint with each sender's address. Each
    ''' datagram is decoded as UTF-8 and passed to DataArrival before the "CloseMe" check, so
    ''' handlers also see that message. Exceptions are reported through Sock_Error and the loop
    ''' continues.
    ''' </summary>
    Private Sub GetUDPData()
        Dim receive_byte_array() As Byte
        Dim RemoteIpEndPoint As New IPEndPoint(IPAddress.Any, 0)
        Dim txtData As String = ""
        While (1)
            Try
                receive_byte_array = UDP_Client.Receive(RemoteIpEndPoint)

                txtData = System.Text.Encoding.UTF8.GetString(receive_byte_array)
                RaiseEvent DataArrival(txtData, RemoteIpEndPoint.Address)
                If txtData = "CloseMe" Then
                    Exit While
                End If
                Threading.Thread.Sleep(0)
            Catch ex As Exception
                RaiseEvent Sock_Error(ex.ToString)
            End Try
        End While

    End Sub

    ''' <summary>
    ''' Each step has its own Try so that one failure does not stop the later cleanup; the fields
    ''' are cleared last.
    ''' </summary>
    Public Sub CloseSock()

        Try
            If thdUdpClient Is Nothing = False Then
                thdUdpClient.Abort()
            End If
        Catch

        End Try
        Try
            If thdUdp Is Nothing = False Then
                thdUdp.Abort()
            End If
        Catch

        End Try

        Try
            If UDP_Server Is Nothing = False Then
                UDP_Server.Close()
            End If

        Catch ex As Exception

        End Try

        Try
            If UDP_Client Is Nothing = False Then
                UDP_Client.Close()
            End If
        Catch ex As Exception

        End Try


        Try
            UDP_Server = Nothing
            UDP_Client = Nothing
        Catch
        End Try

    End Sub

    Private Function isIPAddress(ByVal IPorHost As String) As Boolean
        Try
            Dim sSplit() As String
            Dim i As Integer
            Dim count_point As Integer
            sSplit = Split(IPorHost.Trim, ".")

            If UBound(sSplit) <> 3 Then
                isIPAddress = False
                Exit Function
            End If
            For i = 0 To UBound(sSplit)
                If Val(sSplit(i)) = 0 Then count_point = count_point + 1
                If Val(sSplit(i)) > 255 Then
                    isIPAddress = False
                    Exit Function
                End If
            Next i
            If count_point >= 4 Then
                isIPAddress = False
                Exit Function
            End If
            isIPAddress = True
        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Because the text is hashed as UTF-16, the result differs from an MD5 of its UTF-8 bytes; the
    ''' 16-byte hash becomes a 24-character Base64 string.
    ''' </summary>
    Public Function GenerateHash(ByVal SourceText As String) As String
        'Create an encoding object to ensure the encoding standard for the source text
        Dim Ue As New UnicodeEncoding()
        'Retrieve a byte array based on the source text
        Dim ByteSourceText As Byte() = Ue.GetBytes(SourceText)
        'Instantiate an MD5 Provider object
        Dim Md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
        'Compute the hash value from the source
        Dim ByteHash As Byte() = Md5.ComputeHash(ByteSourceText)
        'And convert it to String format for return
        Return Convert.ToBase64String(ByteHash)
    End Function

    ''' <summary>
    ''' ISO-8859-1 is the default, so each character up to U+00FF maps to exactly one byte.
    ''' </summary>
    Public Function ComputeMD5(ByVal str As String) As String
        Return ComputeMD5(str, Encoding.GetEncoding("iso-8859-1"))
    End Function

    Public Function ComputeMD5(ByVal str As String, ByVal encoding As Encoding) As String
        ' The string is hashed in the given encoding, so text with non-ASCII characters hashes
        ' differently under UTF-8 and ISO-8859-1.
        Dim value As Byte() = encoding.GetBytes(str)
        Dim md5Crypto As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim hash As Byte() = md5Crypto.ComputeHash(value)
        ' With a single-byte encoding such as ISO-8859-1, each of the 16 hash bytes becomes one
        ' character, giving a 16-character string; other encodings fall back to ISO-8859-1.
        If encoding.IsSingleByte Then
            Return encoding.GetString(hash)
        End If
        Return System.Text.Encoding.GetEncoding("iso-8859-1").GetString(hash)
    End Function

End Class
