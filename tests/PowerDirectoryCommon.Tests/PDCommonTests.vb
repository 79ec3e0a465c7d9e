<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The public calls of PDCommon, each against a loopback stand-in of the server.
''' </summary>
Public Class PDCommonJobs
    Implements IDisposable

    Private ReadOnly srv As New LoopbackServer
    Private ReadOnly pdc As New PDCommon

    Public Sub New()
        Reset()
        srv.Answer = Function(p) If(p.Contains("Nobody"), "<xml></xml>", "<xml><Item><Name>Meier, Anna</Name><Number>+49 89 1234</Number><Email>anna@example.org</Email></Item><Item><Name>Meier, Bernd</Name><Number>0895678</Number></Item></xml>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        pdc.DeleteResultWindow()
        srv.Dispose()
    End Sub

    <Fact>
    Public Sub StartUp_FindsTheServerByUdpAndAsksItsSettings()
        srv.AnswerLookup()
        srv.Answer = Function(p) "<xml><LicenseFeature>255</LicenseFeature><ServerVersion>5.1</ServerVersion><Settings>DialMethod=0</Settings></xml>"
        WriteIni("Device=4711", "DialMethod=-1")
        pdc.StartUp()
        Assert.Equal("UDP LOOKUPPDSERVER", srv.WaitFor("UDP"))
        Assert.StartsWith("/General/XML/Settings.xml?Product=ADDIN&LicenseFeed=&UserName=", srv.WaitFor("/General"))
        Assert.Equal("localhost:" & srv.Port, modOLAddIn.SettingsINI.Server)
        Assert.Contains("Server=localhost:" & srv.Port, File.ReadAllText(IniFile))
        Assert.Equal("5.1", modOLAddIn.SettingsINI.ServerVersion)
        ' The licence confirmation can not be checked here, so the server's settings stay unused.
        Assert.Equal(-1, modOLAddIn.SettingsINI.DialMethod)
        Assert.Equal("Search", modResourceAddIn.arrRes(modDefinitions.res, 3))
    End Sub

    <Fact>
    Public Sub Dial_RunsStartUpAndSendsTheDialCommand()
        WriteIni("Server=" & srv.Address, "Device=4711", "DialMethod=6")
        pdc.Dial("0891234")
        Assert.NotNull(srv.WaitFor("/General/XML/Settings.xml"))
        Assert.Equal("/?Command=DIAL&Device=4711&Target=0891234", srv.WaitFor("/?Command"))
    End Sub

    <Fact>
    Public Sub DialImmediate_FillsTheUrlTemplate()
        WriteIni("Server=" & srv.Address, "Device=4711", "DialMethod=0", "DialParams=http://PBXSERVER/dial?from=DEVICE&to=PHONENUMBER", "PBXServer=" & srv.Address)
        pdc.DialImmediate("0891234")
        Assert.Equal("/dial?from=4711&to=0891234", srv.WaitFor("/dial"))
    End Sub

    <Fact>
    Public Sub DialImmediate_WritesTheBackStageFileWhileBackStageRuns()
        Dim exe As String = Path.Combine(ConfigDir, "BackStage Platinum")
        File.Copy("/bin/sleep", exe, True)
        Dim backstage As Process = Process.Start(exe, "30")
        Try
            WriteIni("Server=" & srv.Address, "DialMethod=2")
            pdc.DialImmediate("0891234")
            Assert.Equal("0891234", File.ReadAllText(Path.Combine(ConfigDir, "BACKSTAGE.TXT")).Trim())
        Finally
            backstage.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub DialImmediate_AsksTapiToMakeTheCall()
        Dim log As String = Path.Combine(ConfigDir, "tapi.log")
        Environment.SetEnvironmentVariable("TAPI32_STUB_LOG", log)
        WriteIni("Server=" & srv.Address, "DialMethod=5")
        pdc.DialImmediate("0891234")
        Assert.Equal("0891234" & vbTab & "PowerDirectoryCommon", File.ReadAllText(log).Trim())
    End Sub

    <Fact>
    Public Sub DialImmediate_SeveralNumbersOpenTheChooserInsteadOfDialing()
        WriteIni("Server=" & srv.Address, "Device=4711", "DialMethod=6")
        pdc.DialImmediate("Meier, Anna" & vbCr & "Office:0891234" & vbCr & "Mobile:01701234")
        Dim w As SearchResultForm = modOLAddIn.SearchResultWindow
        Assert.True(w.Visible)
        Assert.Equal("Meier, Anna", w.Text)
        Assert.Equal(2, w.DataGridView1.Rows.Count)
        Assert.Equal("01701234", w.DataGridView1.Rows(1).Cells(1).Value)
        Pump(300)
        Assert.Empty(srv.Requests)
    End Sub

    <Fact>
    Public Sub Setup_OkWritesTheIni()
        srv.AnswerLookup()
        WriteIni("Server=" & srv.Address, "DialMethod=-1")
        Dim found As String = Nothing
        WhenOpen(Of SetupForm)(Sub(f)
                                   srv.WaitFor("UDP", 5)
                                   Pump(500)
                                   found = String.Join(",", f.cboServer.Items.Cast(Of Object))
                                   f.cboDialMethod.SelectedIndex = 6
                                   f.txtDevice.Text = "4711"
                                   f.cboHotkeyDial.SelectedItem = "F9"
                                   f.OK_Button.PerformClick()
                               End Sub)
        pdc.SetupPos(New Point(10, 20))
        Assert.Contains("localhost:" & srv.Port, found)
        Dim ini As String = File.ReadAllText(IniFile)
        Assert.Contains("DialMethod=6", ini)
        Assert.Contains("Device=4711", ini)
        Assert.Contains("Hotkey=F9" & vbCrLf & "HotkeyShift=0", ini.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
        Assert.Equal(New Point(10, 20), modOLAddIn.SetupWindow.Location)
    End Sub

    <Fact>
    Public Sub GetSettings_GivesTheHotkeysAndGetSettingsAllTheIni()
        WriteIni("Server=" & srv.Address, "Hotkey=F7", "HotkeyShift=0", "HotkeySearch=F8", "HotkeyShiftSearch=2")
        Assert.Equal("ServerVersion=" & vbCrLf & "Hotkey=F7" & vbCrLf & "HotkeyShift=0" & vbCrLf & "HotkeyClear=F4" & vbCrLf & "HotkeyShiftClear=2" & vbCrLf & "HotkeySearch=F8" & vbCrLf & "HotkeyShiftSearch=2", pdc.GetSettings())
        Assert.Equal(File.ReadAllText(IniFile), pdc.GetSettingsAll())
    End Sub

    <Fact>
    Public Sub SearchNameOrNumberXML_AsksForTheFirstLineAndGivesTheReply()
        WriteIni("Server=" & srv.Address)
        Dim xml As String = pdc.SearchNameOrNumberXML("Meier & Co" & vbCrLf & "second line")
        Assert.Equal("/Addin/XML/Search.xml?SearchFor=Meier+%26+Co", srv.WaitFor("/Addin"))
        Assert.StartsWith("<xml><Item><Name>Meier, Anna", xml)
    End Sub

    <Fact>
    Public Sub SearchNameOrNumber_NumberClickDialsTheNumberToDial()
        srv.Answer = Function(p) "<xml><Item><Name>Meier, Anna</Name><Number>+49 89 1234</Number><NumberToDial>0891234</NumberToDial></Item></xml>"
        WriteIni("Server=" & srv.Address, "Device=4711", "DialMethod=6")
        pdc.SearchNameOrNumber("Meier")
        ClickCell(modOLAddIn.SearchResultWindow, 0, 1)
        Assert.Equal("/?Command=DIAL&Device=4711&Target=0891234", srv.WaitFor("/?Command"))
    End Sub

    <Fact>
    Public Sub SearchNameOrNumber_ShowsRows_NumberClickDials_MailClickOpensMail()
        WriteIni("Server=" & srv.Address, "Device=4711", "DialMethod=6")
        pdc.SearchNameOrNumber("Meier")
        Dim w As SearchResultForm = modOLAddIn.SearchResultWindow
        Assert.True(w.Visible)
        Assert.Equal(2, w.DataGridView1.Rows.Count)
        Assert.Equal("Meier, Anna", w.DataGridView1.Rows(0).Cells(0).Value)
        ClickCell(w, 0, 1)
        Assert.Equal("/?Command=DIAL&Device=4711&Target=+49891234", srv.WaitFor("/?Command"))

        pdc.SearchNameOrNumberPos("Meier", New Point(30, 40))
        w = modOLAddIn.SearchResultWindow
        Assert.Equal(New Point(30, 40), w.Location)
        ' The mail link closes the list and hands "mailto:" to the shell, which Mono 6.8 can not
        ' start (Win32Exception) although xdg-open is there.
        Try
            ClickCell(w, 0, 2)
        Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is ComponentModel.Win32Exception
        End Try
        Assert.False(w.Visible)
    End Sub

    <Fact>
    Public Sub SearchNameOrNumber_NothingFoundShowsANoticeThatFades()
        WriteIni("Server=" & srv.Address)
        pdc.SearchNameOrNumber("Nobody")
        Dim w As SearchResultForm = modOLAddIn.SearchResultWindow
        Assert.Equal("   Nothing found.", w.DataGridView1.Rows(1).Cells(0).Value)
        Dim until As Date = Now.AddSeconds(10)
        Do While Not w.IsDisposed AndAlso w.Visible AndAlso Now < until : Pump(50) : Loop
        Assert.False(w.Visible)
    End Sub

    <Fact>
    Public Sub DeleteResultWindow_ClosesTheResultWindow()
        WriteIni("Server=" & srv.Address)
        pdc.SearchNameOrNumber("Meier")
        Dim w As SearchResultForm = modOLAddIn.SearchResultWindow
        pdc.DeleteResultWindow()
        Assert.True(w.IsDisposed)
    End Sub

    Private Shared Sub ClickCell(ByVal w As SearchResultForm, ByVal row As Integer, ByVal col As Integer)
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(w.DataGridView1, {New DataGridViewCellEventArgs(col, row)})
    End Sub
End Class
