' Starts an HTTP listener and serves connections one at a time on a single background thread. Main
' binds a TcpListener to every local interface on the given port and hands it to an HTTPSession.
' That session's ProcessThread loops, accepting sockets and passing each one to a new clsWebClient
' through StartProcess.
Imports System.Net.Sockets
Imports System.Net


Public Class clsWebServer
    Public Sub Main(ByVal IPport As Integer)
        Try
            Dim hostAddress As IPAddress
            Dim strHostName As String
            Dim tcpListener As TcpListener

            strHostName = Net.Dns.GetHostName()
            ' Used only in the log message; the listener itself binds to IPAddress.Any.
            hostAddress = Net.IPAddress.Parse("0.0.0.0")
            tcpListener = New System.Net.Sockets.TcpListener(System.Net.IPAddress.Any, IPport)
            tcpListener.Start()
            Try

                log_add("TCP", "Web Server started at: " & hostAddress.ToString & ":" & IPport)
            Catch
            End Try

            Dim newSession As New HTTPSession(tcpListener)

            Dim thrAccept As System.Threading.Thread
            thrAccept = New System.Threading.Thread(AddressOf newSession.ProcessThread)

            thrAccept.Start()
        Catch ex As Exception
            log_add("TCP", "Web Server start failed on port " & IPport & "  :" & ex.Message)
        End Try
    End Sub

End Class
Public Class HTTPSession

    Private tcpListener As System.Net.Sockets.TcpListener
    Private clientSocket As System.Net.Sockets.Socket
    ''' <summary>
    ''' Replaced by a fresh instance for every accepted connection.
    ''' </summary>
    Dim WebClient As New clsWebClient

    Public Sub New(ByVal tcpListener As TcpListener)
        Me.tcpListener = tcpListener
    End Sub

    Public Sub ProcessThread()
        Dim boolForever As Boolean = False
        ' The loop has no exit: each failed accept or request is caught and logged, and the thread
        ' goes back to waiting for the next client.
        Do

            Try
                'set up a session and start servicing requests
                WebClient = New clsWebClient
                WebClient.boolRequestinProgress = True
                WebClient.clientSocket = tcpListener.AcceptSocket() 'Block until a client connects
                WebClient.StartProcess()

                Dim oldtimer As Double
                oldtimer = Timer
                ' Runs only when boolForever is True. It polls every 10 ms until the client clears
                ' boolRequestinProgress and gives up after 5 seconds. Timer counts seconds since
                ' midnight, so a negative difference is also treated as a timeout.
                While boolForever And WebClient.boolRequestinProgress
                    If Timer - oldtimer > 5 Or Timer - oldtimer < 0 Then
                        log_add("TCP", "HTTP: timeout while processing a thread, exit now anyway (waited 5 sec)")
                        Exit While
                    End If
                    System.Threading.Thread.Sleep(10)
                End While
                WebClient.boolRequestinProgress = False
                log_add("TCP", "HTTP: Process duration= " & Timer - oldtimer)
            Catch ex As Exception
                ' Closes the accepted socket so that a failed request does not leave the
                ' connection open.
                If WebClient IsNot Nothing AndAlso WebClient.clientSocket IsNot Nothing Then WebClient.clientSocket.Close()
                log_add("TCP", "HTTP: request processing failed  :" & ex.Message)
            End Try
        Loop
    End Sub

End Class
