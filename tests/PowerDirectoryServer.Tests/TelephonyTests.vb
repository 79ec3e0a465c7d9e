''' <summary>
''' The TSAPI link (clsTSAPI, modApplication's monitor and retrial code) against the csta32.dll
''' stand-in (stubs/native/csta32.c), which plays the telephone system. Each test uses its own
''' server name, so the streams of the tests stay apart.
''' </summary>
<Collection("PowerDirectoryServer")>
Public Class TelephonyTests

    Declare Function stubServerDown Lib "libcsta32.so" (ByVal server As String, ByVal down As Integer) As Integer
    Declare Function stubFailNext Lib "libcsta32.so" (ByVal errorCode As Integer) As Integer
    Declare Function stubAlphaTagRequest Lib "libcsta32.so" (ByVal server As String, ByVal device As String, ByVal id As Integer, ByVal caller As String) As Integer
    Declare Function stubTakeLog Lib "libcsta32.so" (ByVal buf As String, ByVal size As Integer) As Integer

    Public Sub New()
        WebTestData.Load()
    End Sub

    ''' <summary>
    ''' The requests the stand-in got since the last call, one per line.
    ''' </summary>
    Private Shared Function TakeLog() As String
        Dim buf As String = New String(" "c, 8192)
        Dim n As Integer = stubTakeLog(buf, 8192)
        Return buf.Substring(0, n)
    End Function

    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim t As Date = Now.AddSeconds(5)
        Do Until condition() OrElse Now > t
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' The monitors as Main starts them: server and user devices from the settings.
    ''' </summary>
    Private Shared Function StartMonitors(ByVal server As String, ParamArray devices() As String) As clsTSAPI
        SettingsBS.PBXServer = server
        gArrUserDevice.Clear()
        For Each d As String In devices
            Dim u As New clsUserDevice
            u.User = "user" & d
            u.Device = d
            gArrUserDevice.Add(u)
        Next
        TakeLog()
        start_MonitorAll("")
        Return getTSAPIfromServer(server)
    End Function

    Private Shared Sub RetrialTick()
        GetType(modApplication).GetMethod("mytimerTSAPIRetrial_Elapsed", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub

    <Fact>
    Public Sub StartMonitorAll_OpensStreamAndMonitorsDirectoryAndUserDevices()
        Dim ts As clsTSAPI = StartMonitors("tsmon", "201", "202")
        Dim log As String = TakeLog()
        Assert.Contains("acsOpenStream tsmon TS1-2", log)
        Assert.Contains("cstaMonitorDevice directory", log)
        Assert.Contains("cstaMonitorDevice 202", log)
        Assert.True(Val(ts.ACShandle) > 0)
        ' the monitor confirmations map the cross-reference ids to the devices
        Assert.True(ts.isMonitored("directory") And ts.isMonitored("201") And ts.isMonitored("202"))
        Assert.Equal("202", getDevice("202", "tsmon").Device)
    End Sub

    <Fact>
    Public Sub AlphaTag_NameOfTheCallerIsSentBackToThePBX()
        Dim ts As clsTSAPI = StartMonitors("tstag", "201")
        Assert.Equal(0, stubAlphaTagRequest("tstag", "201", 51400, "0891234"))
        Dim found As Func(Of Boolean) = Function() ts.colInvokeIDTable.Cast(Of clsInvokeIDTable).Any(Function(t) t.strDevice = "201" AndAlso t.strCommand = "cstaEscapeService-DirectoryNameInformation - John Smith")
        WaitFor(found)
        Assert.True(found())
        Assert.Contains("cstaEscapeService type=123", TakeLog())
    End Sub

    <Fact>
    Public Sub RepeatedEvent_IsAnalysedOnlyOnce()
        Dim ts As clsTSAPI = StartMonitors("tsrepeat", "201")
        For Each id As Integer In {5, 5, 6}
            stubAlphaTagRequest("tsrepeat", "201", id, "0891234")
        Next
        Dim log As String = ""
        Dim answers As Func(Of Integer) = Function()
                                              log &= TakeLog()
                                              Return log.Split({"cstaEscapeService type=123"}, StringSplitOptions.None).Length - 1
                                          End Function
        WaitFor(Function() answers() >= 2)
        Threading.Thread.Sleep(300)
        Assert.Equal(2, answers())
    End Sub

    <Fact>
    Public Sub EstablishedCall_OnTheFourthLine_StaysOnItsLine()
        Dim ts As clsTSAPI = StartMonitors("tsline", "201")
        Dim dev As clsStrucDevice = getDevice("201", "tsline")
        For i As Integer = 0 To 3
            dev.PhoneStates(i).CallID = 41 + i
        Next
        Dim le As Func(Of Integer, String) = Function(n) ChrW(n And 255) & ChrW((n >> 8) And 255) & ChrW((n >> 16) And 255) & ChrW((n >> 24) And 255)
        ' an unsolicited (class 4) established event of call 44 on the monitor of 201
        ts.eventbuf = le(0) & ChrW(4) & ChrW(0) & ChrW(clsTSAPI.ESTABLISHEDEVENT) & ChrW(0) & le(CInt(ts.get_moncrossref("201"))) & le(44) & New String(ChrW(0), 300)
        ts.BufferAnalyse(ts.eventbuf, "")
        Assert.Equal(1, dev.PhoneStates.Count(Function(p) p.CallID = 44))
    End Sub

    <Fact>
    Public Sub DialNow_MakesTheCallFromTheDevice()
        Dim ts As clsTSAPI = StartMonitors("tsdial", "201")
        ts.Dial_now("201", "0891234")
        Assert.Contains("cstaMakeCall 201 0891234", TakeLog())
    End Sub

    <Fact>
    Public Sub CallControl_EveryRequestReachesThePBX()
        Dim ts As clsTSAPI = StartMonitors("tscc", "201")
        ' Requests whose private data is Nothing come back from Mono's marshaller with a
        ' NullReferenceException after the native call; the functions take it and return 0.
        ts.MakeCall("201", "0891234") : ts.ConsultationCall("201", "0895555", 5) : ts.TransferCall("201", 5, 6)
        ts.ConferenceCall("201", 5, 6) : ts.HoldRetrieve("201", 5, 0) : ts.HoldRetrieve("201", 5, 1) : ts.CompleteCall("201", 5, 1)
        ts.ClearCall("201", 5) : ts.DeflectCall("201", "0895555", "5") : ts.ForwardingQuery("201") : ts.ForwardingDevice("201", "0895555", 1, 1)
        ts.SnapshotDevice("201") : ts.QueryAgentState("201", True)
        Dim log As String = TakeLog()
        For Each s As String In {"cstaMakeCall 201 0891234", "cstaConsultationCall 0895555 call=5", "cstaTransferCall call=5", "cstaConferenceCall call=5",
                                 "cstaHoldCall call=5", "cstaRetrieveCall call=5", "cstaCallCompletion call=5", "cstaClearConnection call=5",
                                 "cstaDeflectCall 0895555 call=5", "cstaQueryForwarding 201", "cstaSetForwarding 201 0895555", "cstaSnapshotDeviceReq 201", "cstaQueryAgentState 201"}
            Assert.Contains(s, log)
        Next
    End Sub

    <Fact>
    Public Sub ServerDown_StaysOnTheRetrialListAndIsMonitoredOnceItAnswers()
        TSAPIRetryCountervar = 3
        stubServerDown("tsretry", 1)
        Try
            Assert.Null(StartMonitors("tsretry", "301"))
            Dim entry As clsTSAPIRetrialTable = CType(colTSAPIRetrialTable("tsretry"), clsTSAPIRetrialTable)
            Assert.Equal(3, entry.intTSAPIRetrialCounter)
            ' a pass that fails again puts the server back on the list with the full count
            RetrialTick()
            Assert.Equal(3, entry.intTSAPIRetrialCounter)
            stubServerDown("tsretry", 0)
            RetrialTick()
            Assert.False(colTSAPIRetrialTable.Contains("tsretry"))
            Assert.True(getTSAPIfromServer("tsretry").isMonitored("301"))
        Finally
            stubServerDown("tsretry", 0)
        End Try
    End Sub

    <Fact>
    Public Sub RetrialEntry_WithNoRetriesLeftIsDroppedUntried()
        TSAPIRetryCountervar = 0
        stubServerDown("tsgone", 1)
        Try
            StartMonitors("tsgone")
            TakeLog()
            RetrialTick()
            Assert.False(colTSAPIRetrialTable.Contains("tsgone"))
            Assert.DoesNotContain("acsOpenStream", TakeLog())
        Finally
            stubServerDown("tsgone", 0)
        End Try
    End Sub

    <Fact>
    Public Sub RefusedMonitor_IsRetriedByTheMonitorRetrialTimer()
        Dim ts As clsTSAPI = StartMonitors("tsmonretry", "401")
        stubFailNext(12)
        ts.MonitorDevice("402")
        Assert.False(ts.isMonitored("402"))
        Assert.True(ts.colMonRetrialTable.Contains("402"))
        GetType(clsTSAPI).GetMethod("mytimerMonitorRetrial_Elapsed", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ts, Nothing)
        Assert.True(ts.isMonitored("402"))
        Assert.False(ts.colMonRetrialTable.Contains("402"))
    End Sub

End Class
