''' <summary>
''' Runs the host example (stubs/OutlookHost) on one UI thread, as Outlook runs the add-in, with the
''' add-in's data folder in a temporary folder and a loopback stand-in for the directory server.
''' The stand-in server answers as the real one does without a licence: LicenseFeature 0.
''' </summary>
Public Class HostFixture
    Implements IDisposable

    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "pdaddin-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Port As Integer
    Public ReadOnly Requests As New List(Of String)
    Public SearchReply As String = "<xml></xml>"
    Public App As OutlookApplication
    Private ReadOnly listener As New HttpListener
    Private ReadOnly uiThread As Thread
    Private backStage As Process

    Public Sub New()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        listener.Start()
        listener.BeginGetContext(AddressOf Answer, Nothing)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder)
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "Power Directory Client"))
        WriteIni()
        Dim ready As New ManualResetEvent(False)
        Dim failure As Exception = Nothing
        uiThread = New Thread(Sub()
                            Try
                                App = modHost.Start()
                            Catch ex As Exception
                                failure = ex
                            End Try
                            ready.Set()
                            Application.Run()
                        End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.WaitOne(60000)
        If failure IsNot Nothing Then Throw failure
    End Sub

    Public ReadOnly Property IniFile As String
        Get
            Return IO.Path.Combine(Folder, "Power Directory Client", "PDAddIn.ini")
        End Get
    End Property

    Public ReadOnly Property BackStageFile As String
        Get
            Return IO.Path.Combine(Folder, "BACKSTAGE.TXT")
        End Get
    End Property

    ''' <summary>Writes PDAddIn.ini: the loopback server, device 4711, TSAPI, plus the given lines.</summary>
    Public Sub WriteIni(ParamArray lines() As String)
        IO.File.WriteAllText(IniFile, String.Join(vbCrLf, {"Server=127.0.0.1:" & Port, "DetectServerAddress=127.0.0.1", "Device=4711",
                                                           "DialMethod=6", "DialParams=", "PBXServer="}.Concat(lines)) & vbCrLf)
    End Sub

    ''' <summary>Runs the code on the UI thread, as Outlook calls the add-in.</summary>
    Public Sub UI(ByVal action As Action)
        App.Explorer.Invoke(action)
    End Sub

    ''' <summary>
    ''' Runs the code on the UI thread and closes every modal window it opens (message boxes, the
    ''' browser window); returns their captions and texts.
    ''' </summary>
    Public Function Dialogs(ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        UI(Sub()
               Dim closer As New Windows.Forms.Timer With {.Interval = 150}
               AddHandler closer.Tick, Sub()
                                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                               If Not f.Modal Then Continue For
                                               seen.Add(f.Text)
                                               For Each fi In f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly)
                                                   If fi.FieldType Is GetType(String) AndAlso fi.GetValue(f) IsNot Nothing Then seen.Add(CStr(fi.GetValue(f)))
                                               Next
                                               f.Close()
                                           Next
                                       End Sub
               closer.Start()
               Try
                   action()
               Finally
                   closer.Dispose()
               End Try
           End Sub)
        Return seen
    End Function

    Public Function Requested() As List(Of String)
        SyncLock Requests
            Dim copy As New List(Of String)(Requests)
            Requests.Clear()
            Return copy
        End SyncLock
    End Function

    ''' <summary>Starts or ends a process named like the recorder the add-in looks for.</summary>
    Public Sub BackStageRunning(ByVal running As Boolean)
        If running AndAlso backStage Is Nothing Then
            Dim exe As String = IO.Path.Combine(Folder, "BackStage Platinum")
            IO.File.Copy("/bin/sleep", exe, True)
            Process.Start("chmod", "+x """ & exe & """").WaitForExit()
            backStage = Process.Start(New ProcessStartInfo(exe, "60") With {.UseShellExecute = False})
            Thread.Sleep(200)
        ElseIf Not running AndAlso backStage IsNot Nothing Then
            backStage.Kill()
            backStage.WaitForExit()
            backStage = Nothing
        End If
    End Sub

    Private Sub Answer(ByVal ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = listener.EndGetContext(ar)
            listener.BeginGetContext(AddressOf Answer, Nothing)
        Catch
            Return
        End Try
        Dim url As String = ctx.Request.RawUrl
        SyncLock Requests
            Requests.Add(url)
        End SyncLock
        Dim body As String = "OK"
        If url.StartsWith("/General/XML/Settings.xml") Then
            body = "<xml><LicenseFeature>0</LicenseFeature><Error>No licence</Error></xml>"
        ElseIf url.StartsWith("/Addin/XML/Search.xml") Then
            body = SearchReply
        End If
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(body)
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        BackStageRunning(False)
        Try
            UI(Sub()
                   App.AddIn.Shutdown()
                   Application.ExitThread()
               End Sub)
        Catch
        End Try
        listener.Close()
        Try
            IO.Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class

<CollectionDefinition("host")>
Public Class HostCollection
    Implements ICollectionFixture(Of HostFixture)
End Class
