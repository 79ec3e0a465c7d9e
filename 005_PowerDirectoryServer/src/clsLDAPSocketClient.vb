' Wraps one accepted LDAP client connection. It reads raw bytes asynchronously into one fixed
' buffer, passes each chunk to handlers through LineReceived, and writes replies back through
' Send. The read loop starts only when BeginReceive is called. Each finished read starts the next
' one, until a zero-byte read or an exception raises Disconnected. Send combines a busy flag with
' a lock around the write, and drops the client after repeated busy waits or stream failures.
Imports System.Threading
Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.Text

Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Public Class clsLDAPSocketClient

    ' Events
    Public Event Connected(ByVal sender As clsLDAPSocketClient)
    Public Event Disconnected(ByVal sender As clsLDAPSocketClient)
    Public Event LineReceived(ByVal sender As clsLDAPSocketClient, ByVal recbytes As Byte())

    ' Members
    Public mobjClient As System.Net.Sockets.TcpClient
    Public Coding2Client As String

    ''' <summary>
    ''' Declared as (1024), so the array holds 1025 bytes, but each read fills at most 1024.
    ''' LineReceived gets the whole array without the count read, and the next read refills the same
    ''' array.
    ''' </summary>
    Private marData(1024) As Byte  ' byte-array for Network-Stream
    Private mobjText As New StringBuilder
    Private strData As String

    Private isBusy As Boolean
    Private isBusycounter As Integer
    Private ReadOnly sendLock As New Object

    Private streamhasfailed As Boolean = False
    Private streamhasfailedcounter As Integer

    Dim w As StreamWriter
    Private mgID As Guid = Guid.NewGuid
    Private PublicIP As String

    Sub New(ByVal client As System.Net.Sockets.TcpClient)

        mobjClient = client
        ' With linger on, Close waits up to 10 seconds for unsent data before the socket is
        ' released.
        mobjClient.LingerState = New LingerOption(True, 10)

        ' Start
        RaiseEvent Connected(Me)

    End Sub

    ''' <summary>
    ''' Starts reading; the server calls it once its handlers are attached, so no request is lost.
    ''' </summary>
    Public Sub BeginReceive()
        mobjClient.GetStream.BeginRead(marData, 0, 1024, AddressOf Me.DoStreamReceive, Nothing)
    End Sub

    ''' <summary>
    ''' Runs on an I/O completion thread. The next read is started only after the LineReceived
    ''' handlers return, so handlers run one at a time and finish before the buffer is refilled.
    ''' </summary>
    Private Sub DoStreamReceive(ByVal ar As IAsyncResult)
        Try
            Dim bytes As Integer
            SyncLock mobjClient.GetStream
                bytes = mobjClient.GetStream.EndRead(ar)
            End SyncLock

            ' A zero-byte read means the peer closed the connection, so no new read is started and
            ' the loop ends.
            If bytes < 1 Then
                RaiseEvent Disconnected(Me)
                Exit Sub
            End If

            RaiseEvent LineReceived(Me, marData)

            SyncLock mobjClient.GetStream
                mobjClient.GetStream.BeginRead(marData, 0, 1024, AddressOf Me.DoStreamReceive, Nothing)
            End SyncLock

        Catch ex As Exception
            ' Any exception, including one thrown by a LineReceived handler, ends the read loop
            ' with Disconnected. Errors from the handlers or from the log are swallowed.
            Try
                RaiseEvent Disconnected(Me)
                log_add("TCP", "Exception in DoStreamReceive: " & ex.Message & "  " & ex.StackTrace)
            Catch
            End Try
        End Try

    End Sub


    Public Sub Send(ByVal sendbytes As Byte())
        Dim i As Integer
        Dim WebConnect As System.Net.Sockets.NetworkStream = Nothing
        Try
            Try
                ' Waits up to six 5 ms sleeps. An early exit at i=3 logs 15 ms, while a full wait
                ' leaves i at 7 and logs 35 ms.
                If isBusy Then

                    For i = 1 To 6
                        Thread.Sleep(5)
                        If Not isBusy Then Exit For
                    Next i
                    ' Counts consecutive sends that still found the flag set after waiting. Any
                    ' send that finds the flag clear resets the count to zero.
                    If isBusy Then
                        Me.isBusycounter = Me.isBusycounter + 1
                    Else
                        Me.isBusycounter = 0
                    End If
                    isBusy = True
                    log_add("TCP", "LDAP Send is busy: Waiting " & i * 5 & " ms" & "   busyCount=" & isBusycounter)
                Else
                    Me.isBusycounter = 0
                End If
                ' On the fifth such send, the client is handed to OnDisconnected and the data is
                ' not written. isBusy stays True on this path.
                If isBusycounter >= 5 Then
                    log_add("TCP", "LDAP isBusycounter exceeded ----------> Client disconnect")
                    Try
                        LDAPServer.OnDisconnected(Me)
                    Catch
                    End Try
                    Exit Sub
                End If
            Catch
            End Try

            isBusy = True

            ' These markers are appended only when the shared history text is already non-empty.
            ' That text is included in the error log below.
            If Len(modApplication.strHistory) > 0 Then modApplication.strHistory &= "LDAP bSync"
            If Len(modApplication.strHistory) > 0 Then modApplication.strHistory &= " bStream"

            Try
                If Not mobjClient Is Nothing Then
                    WebConnect = mobjClient.GetStream
                End If
            Catch ex As Exception

            End Try

            Try
                ' After 21 consecutive failures the client is closed and set to Nothing. The write
                ' below then throws, and this is logged as a failed write.
                If WebConnect Is Nothing Then
                    streamhasfailed = True
                    streamhasfailedcounter += 1
                    log_add("TCP", "LDAP etStream failed " & streamhasfailedcounter & " times (max 20)")
                    If streamhasfailedcounter > 20 Then
                        log_add("TCP", "LDAP GetStream failed >20 times---> mobjClient closed")
                        mobjClient.Close()
                        mobjClient = Nothing
                    End If
                Else
                    streamhasfailed = False
                    streamhasfailedcounter = 0
                End If

            Catch
            End Try


            Try
                ' sendLock serializes the actual writes across threads. The isBusy flag is read
                ' and set without any lock.
                SyncLock sendLock
                    WebConnect.Write(sendbytes, 0, sendbytes.Length)
                    WebConnect.Flush()
                End SyncLock
            Catch
                log_add("TCP", "LDAP Stream write failed")
            End Try
        Catch ex As Exception
            Try
                log_add("TCP", "LDAP Error when sending Data to Client. Data: " & ex.Message & " strHistory=" & modApplication.strHistory)
            Catch
                Try
                    log_add("TCP", "LDAP Error when sending Data to Client. Data:  empty Exception!")
                Catch
                End Try
            End Try
        End Try
        isBusy = False

    End Sub
    '  Ende LDAPSocketClientSend

    Public ReadOnly Property PublicIPAddress As String
        Get


            ' PublicIP starts as Nothing, which VB treats as equal to String.Empty. The non-public
            ' Socket property is read through reflection, and only the text before the first colon
            ' of the endpoint is kept. A failure leaves the value empty, so the next call tries
            ' again.
            If PublicIP = String.Empty Then
                Try
                    Dim nsPublicAddressTCP As PropertyInfo = mobjClient.GetStream().GetType().GetProperty("Socket", BindingFlags.Instance Or BindingFlags.NonPublic)
                    If Not nsPublicAddressTCP Is Nothing Then PublicIP = nsPublicAddressTCP.GetValue(mobjClient.GetStream, Nothing).RemoteEndPoint.ToString.Split(":")(0)
                Catch ex As Exception
                    PublicIP = String.Empty
                End Try
            End If

            Return PublicIP
        End Get
    End Property

    ''' <summary>
    ''' The GUID is fixed when the instance is created, so it stays the same for the whole
    ''' connection.
    ''' </summary>
    Public ReadOnly Property ID As String
        Get
            Return Me.mgID.ToString
        End Get
    End Property

End Class
