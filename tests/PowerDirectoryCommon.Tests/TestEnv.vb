''' <summary>
''' Test surroundings: a loopback HTTP server standing in for the Power Directory Server (and its
''' UDP lookup answer on 127.0.0.1:2631), a private config folder for PDAddIn.ini and
''' BACKSTAGE.TXT.
''' </summary>
Public Class LoopbackServer
    Implements IDisposable
    Private ReadOnly mListener As TcpListener
    Private mUdp As UdpClient
    Public ReadOnly Requests As New List(Of String)
    Public Answer As Func(Of String, String) = Function(p) "OK"
    Public ReadOnly Port As Integer

    Public Sub New()
        mListener = New TcpListener(IPAddress.Loopback, 0)
        mListener.Start()
        Port = CType(mListener.LocalEndpoint, IPEndPoint).Port
        Call New Thread(AddressOf AcceptLoop) With {.IsBackground = True}.Start()
    End Sub

    Public ReadOnly Property Address As String
        Get
            Return "127.0.0.1:" & Port
        End Get
    End Property

    Private Sub AcceptLoop()
        Try
            Do
                Using c As TcpClient = mListener.AcceptTcpClient()
                    Dim s As NetworkStream = c.GetStream()
                    Dim reader As New StreamReader(s, Encoding.ASCII)
                    Dim path As String = reader.ReadLine().Split(" "c)(1)
                    Do While Not String.IsNullOrEmpty(reader.ReadLine()) : Loop
                    Dim body() As Byte = Encoding.UTF8.GetBytes(Answer(path))
                    Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    s.Write(head, 0, head.Length)
                    s.Write(body, 0, body.Length)
                    SyncLock Requests : Requests.Add(path) : End SyncLock
                End Using
            Loop
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Answers LOOKUPPDSERVER on 127.0.0.1:2631 as the server does: "LOOKUPPDSERVER,port".
    ''' </summary>
    Public Sub AnswerLookup()
        ' Another test run may hold the port for a moment.
        Dim until As Date = Now.AddSeconds(20)
        Do
            Try
                mUdp = New UdpClient(New IPEndPoint(IPAddress.Loopback, 2631))
                Exit Do
            Catch ex As SocketException When Now < until
                Thread.Sleep(200)
            End Try
        Loop
        Call New Thread(Sub()
                            Try
                                Do
                                    Dim from As New IPEndPoint(IPAddress.Any, 0)
                                    Dim text As String = Encoding.UTF8.GetString(mUdp.Receive(from))
                                    SyncLock Requests : Requests.Add("UDP " & text) : End SyncLock
                                    Dim reply() As Byte = Encoding.UTF8.GetBytes("LOOKUPPDSERVER," & Port)
                                    If text = "LOOKUPPDSERVER" Then mUdp.Send(reply, reply.Length, from)
                                Loop
                            Catch
                            End Try
                        End Sub) With {.IsBackground = True}.Start()
    End Sub

    ''' <summary>
    ''' The first request starting with prefix, waiting up to seconds while the UI keeps running;
    ''' Nothing if none came.
    ''' </summary>
    Public Function WaitFor(ByVal prefix As String, Optional ByVal seconds As Integer = 10) As String
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            SyncLock Requests
                For Each r As String In Requests
                    If r.StartsWith(prefix) Then Return r
                Next
            End SyncLock
            If Now > until Then Return Nothing
            TestEnv.Pump(50)
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Stop()
        If mUdp IsNot Nothing Then mUdp.Close()
    End Sub
End Class

Public Module TestEnv
    Public ReadOnly ConfigDir As String = Path.Combine(Path.GetTempPath(), "pdtests-" & Process.GetCurrentProcess().Id)
    Public ReadOnly IniFile As String = Path.Combine(ConfigDir, "Power Directory Client", "PDAddIn.ini")

    Sub New()
        ' %APPDATA% is $XDG_CONFIG_HOME under Mono.
        Directory.CreateDirectory(Path.GetDirectoryName(IniFile))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ConfigDir)
    End Sub

    ''' <summary>
    ''' Fresh settings of PDCommon, read from a new PDAddIn.ini in the test folder.
    ''' </summary>
    Public Sub Reset()
        WriteIni()
        modOLAddIn.SettingsINI = New clsSettingsINI
        modOLAddIn.ServerSettingsINI = New clsServerSettingsINI
        modOLAddIn.InitializeVariables()
        modResourceAddIn.read_resource()
    End Sub

    ''' <summary>
    ''' Writes PDAddIn.ini; the server lookup always goes to 127.0.0.1.
    ''' </summary>
    Public Sub WriteIni(ByVal ParamArray lines() As String)
        File.WriteAllText(IniFile, String.Join(vbCrLf, lines) & vbCrLf & "DetectServerAddress=127.0.0.1" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Lets the forms of this thread run for ms milliseconds.
    ''' </summary>
    Public Sub Pump(ByVal ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Now < until
    End Sub

    ''' <summary>
    ''' Runs action when the first form of type T is open (within 10 s), while the caller waits in
    ''' a modal dialog.
    ''' </summary>
    Public Sub WhenOpen(Of T As Form)(ByVal action As Action(Of T))
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        Dim started As Date = Now
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is T AndAlso f.Visible Then
                                           timer.Stop()
                                           action(CType(f, T))
                                           Return
                                       End If
                                   Next
                                   If (Now - started).TotalSeconds > 10 Then timer.Stop()
                               End Sub
        timer.Start()
    End Sub
End Module
