''' <summary>
''' The program under test, started once as its splash starts it: a folder with PD.rc and
''' Data\PowerDirectory.ini, the globals of the start, and MainApplication on a UI thread whose
''' message loop keeps running. A loopback UDP peer plays the server's side of port 2631.
''' </summary>
Public Module Env
    Public Dir As String
    Private mUI As Control
    Private ReadOnly mLock As New Object

    Public Const IniText As String =
        "[License]" & vbCrLf & "LicenseCode=" & vbCrLf & "LicenseType=0" & vbCrLf &
        "[Security]" & vbCrLf & "DeviceList=201,202" & vbCrLf & "IPAddressesAllowed=127.0.0.1,10.0.0.1 - 10.0.0.9" & vbCrLf & "SubmitMethod=POST" & vbCrLf &
        "[Language]" & vbCrLf & "Language=0" & vbCrLf &
        "[Numberplan]" & vbCrLf & "LineAccess=0" & vbCrLf & "AreaCode=89" & vbCrLf & "CountryCode=49" & vbCrLf & "MaxDigitInternalNumber=4" & vbCrLf & "EmergencyList=110,112" & vbCrLf &
        "[Environment]" & vbCrLf & "WebServer=yes" & vbCrLf & "WebServerPort=8081" & vbCrLf &
        "[SIP]" & vbCrLf & "SIPMyRegistrar=127.0.0.1" & vbCrLf & "SIPPortRegistrar=5060" & vbCrLf & "SIPMyPortRegistrar=5062" & vbCrLf &
        "[Department]" & vbCrLf & "Department=7||Sales||no" & vbCrLf &
        "[LDAP]" & vbCrLf & "LDAP=yes" & vbCrLf & "LDAPServerPort=3890" & vbCrLf &
        "[EXPORT]" & vbCrLf & "ExportFile=yes" & vbCrLf & "ExportFileName=export.csv" & vbCrLf & "ExportFileType=CSV" & vbCrLf & "ExportFields=NAME,PHONE" & vbCrLf & "ExportSeparator=TAB" & vbCrLf &
        "[Internet]" & vbCrLf & "GoogleKey=KEY1" & vbCrLf & "MapRouteSearchMethod=101" & vbCrLf & "UnitSystem=MI" & vbCrLf &
        "[Add-In]" & vbCrLf & "DialMethod=3" & vbCrLf & "PBXServer=pbx.local" & vbCrLf & "UserDevice=alice,201||bob,202" & vbCrLf

    Public Sub Start()
        SyncLock mLock
            If mUI IsNot Nothing Then Exit Sub
            Dir = Path.Combine(Path.GetTempPath, "pdcfg_" & Guid.NewGuid.ToString("N"))
            Directory.CreateDirectory(Path.Combine(Dir, "Data"))
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PD.rc"), Path.Combine(Dir, "PD.rc"))
            File.WriteAllText(Path.Combine(Dir, "Data", "PowerDirectory.ini"), IniText, Encoding.Unicode)
            Dim ready As New ManualResetEvent(False)
            Dim ui As Control = Nothing
            Dim t As New Thread(Sub()
                                    ui = New Control
                                    ui.CreateControl()
                                    Dim h As IntPtr = ui.Handle
                                    InitializeGlobals(Dir, "PowerDirectory Configuration")
                                    Try
                                        objMainApplication_Delegate.Invoke()
                                    Finally
                                        ready.Set()
                                    End Try
                                    Application.Run()
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Start()
            ready.WaitOne(120000)
            mUI = ui
        End SyncLock
    End Sub

    ''' <summary>Runs the code on the program's UI thread.</summary>
    Public Sub UI(ByVal a As Action)
        Start()
        mUI.Invoke(a)
    End Sub

    ''' <summary>Starts the code on the UI thread without waiting (a click that opens a modal dialog).</summary>
    Public Sub UIPost(ByVal a As Action)
        Start()
        mUI.BeginInvoke(a)
    End Sub

    Public Function UI(Of T)(ByVal f As Func(Of T)) As T
        Start()
        Return CType(mUI.Invoke(f), T)
    End Function

    ''' <summary>Waits (the UI running) until the condition holds on the UI thread.</summary>
    Public Function WaitUntil(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            If UI(cond) Then Return True
            If Now > until Then Return False
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>Shows the page of the tree node with this tag, as a click on it does.</summary>
    Public Function ShowPage(ByVal strTag As String) As PropertiesForm
        UI(Sub() Window.TreeView1.SelectedNode = Window.TreeView1.Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = strTag))
        Return PropertiesWindow
    End Function

    Public Function Window() As PropertiesForm
        Start()
        Return PropertiesWindow
    End Function
End Module

''' <summary>
''' The server's side of UDP on a loopback port of its own: what it receives, and what it sends
''' back to the last sender.
''' </summary>
Public Class FakeServer
    Implements IDisposable
    Private ReadOnly mUdp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
    Public ReadOnly Received As New List(Of String)
    Public LastSender As IPEndPoint
    Public AnswerLookup As Boolean = True

    Public Sub New()
        Call New Thread(Sub()
                            Try
                                Do
                                    Dim from As New IPEndPoint(IPAddress.Any, 0)
                                    Dim text As String = Encoding.UTF8.GetString(mUdp.Receive(from))
                                    SyncLock Received
                                        Received.Add(text)
                                        LastSender = from
                                    End SyncLock
                                    If text.StartsWith("LOOKUPPDSERVER") And AnswerLookup Then Send(text & ",8081", from)
                                Loop
                            Catch
                            End Try
                        End Sub) With {.IsBackground = True}.Start()
    End Sub

    Public ReadOnly Property EndPoint As IPEndPoint
        Get
            Return CType(mUdp.Client.LocalEndPoint, IPEndPoint)
        End Get
    End Property

    Public Sub Send(ByVal text As String, Optional ByVal target As IPEndPoint = Nothing)
        Dim b() As Byte = Encoding.UTF8.GetBytes(text)
        mUdp.Send(b, b.Length, If(target, LastSender))
    End Sub

    Public Function WaitFor(ByVal text As String, Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            SyncLock Received
                If Received.Contains(text) Then Return True
            End SyncLock
            If Now > until Then Return False
            Thread.Sleep(50)
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mUdp.Close()
    End Sub
End Class
