''' <summary>
''' One test per command, clicked through the host example's ribbon as Outlook clicks it. The
''' licensed commands are tried behind the licence check: the test itself sets the licence state
''' the check reads (gFeature), which the product only takes from the server.
''' </summary>
<Collection("host")>
Public Class AddInTests
    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        F = fixture
        F.WriteIni()
        F.UI(Sub() Read_INI())
        F.Requested()
    End Sub

    Private Sub Licensed()
        gFeature = enumFeature.addinbasic
    End Sub

    Private ReadOnly Property Explorer As ExplorerWindow
        Get
            Return F.App.Explorer
        End Get
    End Property

    <Fact>
    Public Sub Ribbon_EachWindowGetsItsCommandsLabelsAndImages()
        F.UI(Sub()
                 Dim contact = F.App.Open(DemoItem(F.App, "contact"))
                 Dim appointment = F.App.Open(DemoItem(F.App, "appointment"))
                 Assert.Equal("Dial", Explorer.ControlText("btDial"))
                 Assert.Equal("Numbers", contact.ControlText("btList"))
                 Assert.NotNull(contact.ControlImage("btDial"))
                 Assert.False(Explorer.ControlShown("btRoute"))
                 Assert.True(contact.ControlShown("btRoute"))
                 Assert.True(contact.ControlShown("btLatitude"))
                 Assert.False(appointment.ControlShown("btProfile"))
                 contact.Close()
                 appointment.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ServerSettings_RefusedLicence_LocksEveryLicensedCommand()
        F.WriteIni("DialMethod=2")
        F.UI(Sub()
                 Read_INI()
                 GetServerSettings()
             End Sub)
        Dim asked = F.Requested()
        Assert.Single(asked)
        Assert.StartsWith("/General/XML/Settings.xml?Product=ADDIN&LicenseFeed=", asked(0))
        Assert.Equal(0, gFeature)
        Assert.Equal("No licence for the add-in.", Explorer.ControlText("lbMessage"))
        Assert.NotNull(Explorer.ControlImage("btMessage"))

        Dim shown = F.Dialogs(Sub()
                                  Dim contact = F.App.Open(DemoItem(F.App, "contact"))
                                  Dim appointment = F.App.Open(DemoItem(F.App, "appointment"))
                                  Clipboard.SetText("089 1234567")
                                  Explorer.SetText("MyEditBox", "Miller")
                                  For Each id In {"btDial", "btSearch2", "btSearch"}
                                      Explorer.Press(id)
                                  Next
                                  For Each id In {"btList", "btRoute", "btLatitude"}
                                      contact.Press(id)
                                  Next
                                  appointment.Press("btProfile")
                                  Assert.Equal("No licence for the add-in.", contact.ControlText("lbMessage"))
                                  contact.Close()
                                  appointment.Close()
                              End Sub)
        Assert.Empty(shown)
        Assert.Empty(F.Requested())
        Assert.False(IO.File.Exists(F.BackStageFile))
    End Sub

    <Fact>
    Public Sub Dial_SelectedText_AsksTheServerToDial()
        Licensed()
        F.UI(Sub()
                 Clipboard.SetText("089 / 123 45-67")
                 Explorer.Press("btDial")
             End Sub)
        Assert.Equal({"/?Command=DIAL&Device=4711&Target=0891234567"}, F.Requested())
    End Sub

    <Fact>
    Public Sub Search_ShowsTheResults_WhichDialAndBecomeContacts()
        Licensed()
        F.SearchReply = "<xml><Item><Name>Miller, Anna</Name><Number>089 1234567</Number><NumberToDial>0891234567</NumberToDial>" &
                        "<Address>Main Street 1</Address><Email>anna@example.com</Email><DataWebSource>Staff</DataWebSource></Item>" &
                        "<Item><Number>999</Number></Item></xml>"
        F.UI(Sub()
                 Explorer.SetText("MyEditBox", "Miller & Co")
                 Explorer.Press("btSearch")
                 Dim grid = SearchResultWindow.DataGridView1
                 Assert.Equal(1, grid.Rows.Count)
                 Assert.Equal("Miller, Anna", grid.Rows(0).Cells(0).Value)
                 Assert.Equal("", Explorer.ControlText("lbMessage"))
                 ' the phone link dials the number
                 grid.GetType.GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                     Invoke(grid, {New DataGridViewCellEventArgs(1, 0)})
             End Sub)
        Assert.Equal({"/Addin/XML/Search.xml?SearchFor=Miller+%26+Co", "/?Command=DIAL&Device=4711&Target=0891234567"}, F.Requested())


        F.UI(Sub()
                 Explorer.Press("btSearch")
                 SearchResultWindow.DataGridView1.Rows(0).Selected = True
                 SearchResultWindow.cmdAdd.PerformClick()
                 Dim added As ContactItem = F.App.ActiveInspector().CurrentItem
                 Assert.Equal("Miller, Anna", added.FullName)
                 Assert.Equal("089 1234567", added.BusinessTelephoneNumber)
                 Assert.Equal("Main Street 1", added.BusinessAddress)
                 Assert.Equal("anna@example.com", added.Email1Address)
                 CType(F.App.ActiveInspector(), Form).Close()

                 F.SearchReply = "<xml></xml>"
                 Explorer.Press("btSearch")
                 Assert.Equal("Nothing found.", Explorer.ControlText("lbMessage"))
             End Sub)
    End Sub

    <Fact>
    Public Sub Numbers_ListsTheNumbersOfTheOpenItem_ToDialOrText()
        Licensed()
        F.UI(Sub()
                 Dim contact = F.App.Open(DemoItem(F.App, "contact"))
                 contact.Press("btList")
                 Dim rows = ListNumbersWindow.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & "|" & r.Cells(1).Value)
                 Assert.Equal({"+49 89 1234567|Business", "+49 171 2345678|Mobile"}, rows)
                 ListNumbersWindow.cmdDial.PerformClick()
                 contact.Close()

                 Dim mail = F.App.Open(New MailItem With {.Body = "Meeting on 01.07.2002 at 10:30" & vbNewLine & "Call me: 089 7654321, or +49 171 2345678" & vbNewLine & "Anna"})
                 mail.Press("btList")
                 rows = ListNumbersWindow.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & "|" & r.Cells(1).Value)
                 Assert.Equal({"089 7654321|Found in text", "+49 171 2345678|Found in text"}, rows)
                 ListNumbersWindow.DataGridView1.Rows(1).Selected = True
                 ListNumbersWindow.cmdSMS.PerformClick()
                 Assert.Equal("+49 171 2345678", SMSWindow.txtNumber.Text)
                 SMSWindow.Close()
                 mail.Close()
             End Sub)
        Assert.Equal({"/?Command=DIAL&Device=4711&Target=49891234567"}, F.Requested())
    End Sub

    <Fact>
    Public Sub RouteAndPosition_OpenTheServersMapForTheContact()
        Licensed()
        Dim shown = F.Dialogs(Sub()
                                  Dim contact = F.App.Open(DemoItem(F.App, "contact"))
                                  contact.Press("btRoute")
                                  contact.Press("btLatitude")
                                  contact.Close()
                              End Sub)
        Dim title = "Anna Miller Example Ltd          Main Street 1  80331 Munich"
        Assert.Equal({title, title}, shown)
    End Sub

    <Fact>
    Public Sub Profile_WritesTheAppointmentForTheRecorder()
        Licensed()
        F.WriteIni("DialMethod=2")
        F.UI(Sub() Read_INI())
        Dim appointment As InspectorWindow = Nothing
        Dim shown = F.Dialogs(Sub()
                                  appointment = F.App.Open(DemoItem(F.App, "appointment"))
                                  Assert.True(appointment.ControlShown("btProfile"))
                                  appointment.Press("btProfile")
                              End Sub)
        Assert.Contains("BackStage is not running: no profile was created.", shown)
        Assert.False(IO.File.Exists(F.BackStageFile))

        F.BackStageRunning(True)
        Try
            F.UI(Sub() appointment.Press("btProfile"))
        Finally
            F.BackStageRunning(False)
        End Try
        Dim item As AppointmentItem = appointment.CurrentItem
        Assert.Equal("CREATENEWPROFILE,Project review,20261216,20261216,0930,1015,0," & item.EntryID & ",0,0123456,0",
                     IO.File.ReadAllText(F.BackStageFile).Trim)
        Assert.Equal("BACKSTAGEPROFILECREATED", item.BillingInformation)
        F.UI(Sub() appointment.Close())
        IO.File.Delete(F.BackStageFile)
    End Sub

    <Fact>
    Public Sub Setup_LauncherStartsTheSetupProgramFromTheAddInsFolder()
        F.UI(Sub() Explorer.Press("Launcher1"))
        Dim setup As String() = Nothing
        For Each procDir In IO.Directory.GetDirectories("/proc").Where(Function(d) IO.Path.GetFileName(d).All(AddressOf Char.IsDigit))
            Try
                Dim args = IO.File.ReadAllText(IO.Path.Combine(procDir, "cmdline")).Split(ChrW(0))
                If args.Any(Function(a) a.EndsWith("PDOpenSetup.exe")) Then
                    setup = args
                    Process.GetProcessById(CInt(IO.Path.GetFileName(procDir))).Kill()
                End If
            Catch ex As IO.IOException
            End Try
        Next
        Assert.NotNull(setup)
        Assert.Contains("Setup", setup)
        Assert.StartsWith(AppDomain.CurrentDomain.BaseDirectory, setup.First(Function(a) a.EndsWith("PDOpenSetup.exe")))
    End Sub

    <Fact>
    Public Sub OpenAppointment_IsTrackedByTheAddInWindow()
        F.UI(Sub()
                 Dim appointment = F.App.Open(DemoItem(F.App, "appointment"))
                 Assert.Same(appointment.CurrentItem, gapAppointment)
                 Assert.Same(appointment, goapInsp)
                 appointment.Close()
             End Sub)
        Assert.Equal(0, res)
    End Sub

    <Fact>
    Public Sub DetectServer_TakesTheServerThatAnswersOnLoopback()
        F.WriteIni("Server=")
        F.UI(Sub() Read_INI())
        ' the server's port; another part's test may hold it for a moment
        Dim responder As Net.Sockets.UdpClient = Nothing
        For attempt = 1 To 50
            Try
                responder = New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 2631))
                Exit For
            Catch ex As Net.Sockets.SocketException When attempt < 50
                Threading.Thread.Sleep(200)
            End Try
        Next
        Using responder
            responder.Client.ReceiveTimeout = 5000
            F.UI(Sub() DetectServer())
            Dim from As New Net.IPEndPoint(Net.IPAddress.Any, 0)
            Assert.Equal("LOOKUPPDSERVER", Text.Encoding.UTF8.GetString(responder.Receive(from)))
            Dim reply = Text.Encoding.UTF8.GetBytes("LOOKUPPDSERVER,18080")
            responder.Send(reply, reply.Length, from)
        End Using
        ' the answer arrives on the socket's thread, which sets the server and then writes the file
        Dim until = Now.AddSeconds(5)
        Dim ini As String = ""
        Do While Not (SettingsINI.Server <> "" AndAlso ini.Contains("Server=" & SettingsINI.Server) AndAlso ini.Contains("DetectServerAddress")) AndAlso Now < until
            Threading.Thread.Sleep(50)
            Try
                ini = IO.File.ReadAllText(F.IniFile)
            Catch ex As IO.IOException
            End Try
        Loop
        Assert.EndsWith(":18080", SettingsINI.Server)
        Assert.Contains("Server=" & SettingsINI.Server, ini)
        Assert.Contains("DetectServerAddress=127.0.0.1", ini)
    End Sub
End Class
