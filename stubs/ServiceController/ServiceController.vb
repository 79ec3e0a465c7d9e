' Stand-in for the Windows service control of the configuration program
' (System.ServiceProcess.ServiceController, which Mono does not implement), linked into
' 003_PowerDirectoryConfiguration. The "service" is the server program PowerDirectoryServer.exe
' beside the running program: Start runs it (through mono where the program runs on Mono), Stop
' ends the process this controller started, and Refresh asks the server for its status with
' LOOKUPPDSERVER on 127.0.0.1, UDP 2631, as the server answers that request.

Public Class ServiceController
    Public Property ServiceName As String = ""
    Public ServerProgram As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PowerDirectoryServer.exe")
    Public ServerEndPoint As New IPEndPoint(IPAddress.Loopback, 2631)

    Private mProcess As Process
    Private mStopRequested As Boolean
    Private mProbe As UdpClient
    Private mLastAnswer As DateTime = DateTime.MinValue
    Private mStatus As ServiceControllerStatus = ServiceControllerStatus.Stopped

    Public ReadOnly Property Status As ServiceControllerStatus
        Get
            Return mStatus
        End Get
    End Property

    Public Sub Start()
        If mStatus = ServiceControllerStatus.Running Then Throw New InvalidOperationException("Service " & ServiceName & " is already running.")
        If Not IO.File.Exists(ServerProgram) Then Throw New InvalidOperationException("Cannot start service " & ServiceName & ": " & ServerProgram & " not found.")
        Dim info As New ProcessStartInfo
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            info.FileName = "mono"
            info.Arguments = """" & ServerProgram & """"
        Else
            info.FileName = ServerProgram
        End If
        info.WorkingDirectory = IO.Path.GetDirectoryName(ServerProgram)
        info.UseShellExecute = False
        mStopRequested = False
        mProcess = Process.Start(info)
        mStatus = ServiceControllerStatus.StartPending
    End Sub

    Public Sub [Stop]()
        If mProcess Is Nothing OrElse mProcess.HasExited Then Throw New InvalidOperationException("Cannot stop service " & ServiceName & ": it was not started by this program.")
        mStopRequested = True
        mProcess.Kill()
        mStatus = ServiceControllerStatus.StopPending
    End Sub

    ''' <summary>
    ''' Takes the answers that arrived since the last call, sends the next LOOKUPPDSERVER and sets
    ''' Status: Running while the server answered within the last two seconds, StartPending or
    ''' StopPending while the started process is on its way, else Stopped.
    ''' </summary>
    Public Sub Refresh()
        If mProbe Is Nothing Then mProbe = New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
        Dim remote As New IPEndPoint(IPAddress.Any, 0)
        While mProbe.Available > 0
            Try
                If Text.Encoding.UTF8.GetString(mProbe.Receive(remote)).StartsWith("LOOKUPPDSERVER") Then mLastAnswer = DateTime.Now
            Catch
            End Try
        End While
        Try
            Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes("LOOKUPPDSERVER,STATUS")
            mProbe.Send(bytes, bytes.Length, ServerEndPoint)
        Catch
        End Try
        Dim isAlive As Boolean = mProcess IsNot Nothing AndAlso Not mProcess.HasExited
        If mStopRequested Then
            mStatus = If(isAlive, ServiceControllerStatus.StopPending, ServiceControllerStatus.Stopped)
            If Not isAlive Then mLastAnswer = DateTime.MinValue
        ElseIf (DateTime.Now - mLastAnswer).TotalSeconds < 2 Then
            mStatus = ServiceControllerStatus.Running
        ElseIf isAlive And mStatus <> ServiceControllerStatus.Running Then
            mStatus = ServiceControllerStatus.StartPending
        Else
            mStatus = ServiceControllerStatus.Stopped
        End If
    End Sub
End Class
