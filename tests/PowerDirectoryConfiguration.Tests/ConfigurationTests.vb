''' <summary>
''' The configuration program's jobs, through its forms as its start joins them, then the rules
''' they rest on.
''' </summary>
Public Class ConfigurationTests

    <Fact>
    Public Sub Start_ShowsPropertiesWithItsPagesAndTexts()
        Dim tags As String = UI(Function() String.Join(",", Window.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) CStr(n.Tag))))
        Assert.Equal("SERVICE,LICENSE,FEATURE,NUMBERINGPLAN,PHONEBOOK,SECURITY,TRACE,LANGUAGE,HELP,ABOUT", tags)
        Assert.True(UI(Function() Window.Visible))
        Assert.True(WaitUntil(Function() Not PowerDirectoryConfiguration.My.MyProject.Forms.Splash.Visible))
        Assert.Equal("Connect", UI(Function() TraceWindow.cmdConnect.Text))
        Assert.Equal("&OK", UI(Function() Window.OK_Button.Text))
        Assert.Equal(4000, UI(Function() AutoStart_Timer.Interval))
    End Sub

    <Fact>
    Public Sub Settings_FillThePagesAndOkWritesWhatTheServerReads()
        UI(Sub()
               With Window()
                   Assert.Equal("8081", .Config_txtPort.Text)
                   Assert.Equal("3890", .Config_txtLDAPServerPort.Text)
                   Assert.Equal("89", .Numberingplan_txtArea.Text)
                   Assert.Equal("export.csv", .Config_txtExportFile.Text)
                   Assert.Equal(New Object() {"201", "202"}, .lstDevice.Items.Cast(Of Object).ToArray)
                   Assert.Contains("10.0.0.1 - 10.0.0.9", .lstIPAddresses.Items.Cast(Of String).ToList)
                   Assert.Equal(4, .Feature_cboDialMethod.SelectedIndex)
                   .Config_txtPort.Text = "8090"
                   .Numberingplan_txtArea.Text = "30"
                   .Feature_cboDialMethod.SelectedIndex = 7
                   SettingsBS.ProxyUser = "proxyuser"
                   SettingsBS.ProxyPassword = "secret"
                   .OK_Button.PerformClick()
               End With
           End Sub)
        Dim saved As clsStructINISettings = SettingsBS
        ' Another test may have saved other departments into the same file: the ones shown come back.
        Dim shown As String() = Departments.arrDepartments.Cast(Of clsDepartment).Select(Function(d) d.FullName).ToArray
        Try
            UI(Sub()
                   SettingsBS = New clsStructINISettings
                   read_ini_BS("PowerDirectory.ini", False)
               End Sub)
            Assert.Equal(8090, SettingsBS.WebServerPort)
            Assert.Equal(3890, SettingsBS.dwLDAPServerPort)
            Assert.True(SettingsBS.WebServer)
            Assert.Equal("30", SettingsBS.strAreaCode)
            Assert.Equal("201,202", SettingsBS.strDeviceList)
            Assert.Equal("10.0.0.1 - 10.0.0.9,127.0.0.1", SettingsBS.strIPAddressesAllowed)
            Assert.Equal(6, CInt(SettingsBS.DialMethod))
            Assert.Equal("alice,201||bob,202", SettingsBS.UserDevice)
            Assert.Equal("proxyuser", SettingsBS.ProxyUser)
            Assert.Equal("secret", SettingsBS.ProxyPassword)
            Assert.NotEmpty(shown)
            Assert.Equal(shown, Departments.arrDepartments.Cast(Of clsDepartment).Select(Function(d) d.FullName).ToArray)
        Finally
            SettingsBS = saved
        End Try
        ' An empty port box keeps the port, and the other pages are still saved.
        UI(Sub()
               Window.Config_txtPort.Text = ""
               Window.Numberingplan_txtArea.Text = "40"
               Window.OK_Button.PerformClick()
           End Sub)
        Assert.Equal(8090, SettingsBS.WebServerPort)
        Assert.Equal("40", SettingsBS.strAreaCode)
    End Sub

    <Fact>
    Public Sub ServicePage_ShowsTheServerAsItAnswersTheLookup()
        ShowPage("SERVICE")
        Using server As New FakeServer
            UI(Sub() sc.ServerEndPoint = server.EndPoint)
            Assert.True(WaitUntil(Function() Window.Service_cmdStop.Enabled And Not Window.Service_cmdStart.Enabled And Window.Config_pnlONOFF.BackColor = Drawing.Color.Green))
            server.AnswerLookup = False
            Assert.True(WaitUntil(Function() Window.Service_cmdStart.Enabled And Not Window.Service_cmdStop.Enabled And Window.Config_pnlONOFF.BackColor = Drawing.Color.Red))
            Dim errorText As String = UI(Function()
                                             sc.ServerProgram = Path.Combine(Dir, "missing.exe")
                                             Window.Service_cmdStart.PerformClick()
                                             Return Window.Service_lblError.Text
                                         End Function)
            Assert.Contains("missing.exe", errorText)
        End Using
    End Sub

    <Fact>
    Public Sub TracePage_ConnectsShowsServerLinesDumpsAndDisconnects()
        ShowPage("TRACE")
        Using server As New FakeServer
            UI(Sub()
                   If TraceWindow.boolUDPDatareceived Then TraceWindow.cmdConnect.PerformClick()
                   TraceWindow.intIPPort = server.EndPoint.Port
                   TraceWindow.cmdConnect.PerformClick()
               End Sub)
            Assert.True(server.WaitFor("TRACESTART"))
            server.Send("TRACEDATA,26-12-15 10:00:00 1,UDP,TRACESTART requested by 127.0.0.1")
            Assert.True(WaitUntil(Function() TraceWindow.cmdConnect.Text = "Disconnect" And TraceWindow.cmdDump.Enabled))
            server.Send("TRACEDATA,26-12-15 10:00:01 2,SIP,line[cOMMa] with comma")
            server.Send("TRACEDATA,broken")
            Assert.True(WaitUntil(Function() TraceWindow.lstTrace.Items.Cast(Of String).Any(Function(s) s.EndsWith("SIP: SERVER: line, with comma"))))
            Assert.Contains(UI(Function() TraceWindow.lstTrace.Items.Cast(Of String).ToList), Function(s) s.EndsWith("UDP: SERVER: TRACESTART requested by 127.0.0.1"))
            UI(Sub() TraceWindow.cmdDump.PerformClick())
            Assert.True(server.WaitFor("TRACEDUMP"))
            UI(Sub() TraceWindow.cmdConnect.PerformClick())
            Assert.True(server.WaitFor("TRACESTOP"))
            Assert.True(WaitUntil(Function() TraceWindow.cmdConnect.Text = "Connect" And Not TraceWindow.cmdDump.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub AutoStart_ConnectsTheTraceOnlyWhenTheGateIsOpen()
        ShowPage("TRACE")
        Using server As New FakeServer
            UI(Sub()
                   If TraceWindow.boolUDPDatareceived Then TraceWindow.cmdConnect.PerformClick()
                   TraceWindow.intIPPort = server.EndPoint.Port
                   SettingsBS.webdialervar = False
                   Start_AutoStartConnection()
               End Sub)
            Assert.False(UI(Function() AutoStart_Timer.Enabled))
            UI(Sub()
                   SettingsBS.webdialervar = True
                   Start_AutoStartConnection()
               End Sub)
            Assert.True(server.WaitFor("TRACESTART", 15))
            server.Send("TRACEDATA,t,UDP,TRACESTART requested by 127.0.0.1")
            Assert.True(WaitUntil(Function() Not AutoStart_Timer.Enabled, 15))
            UI(Sub()
                   SettingsBS.webdialervar = False
                   TraceWindow.cmdConnect.PerformClick()
               End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub LicencePage_RefusesEveryCodeAndKeepsFeaturesLocked()
        ShowPage("LICENSE")
        UI(Sub()
               With Window()
                   .License_txtCode.Text = "ACME-COMPANY-0001-2345-6789-ABCD"
                   Assert.Equal("NOK", .TreeView1.Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = "LICENSE").ImageKey)
                   Assert.Equal("0", .License_lblTotalData.Text)
                   Assert.All(.Tab_Feature.Controls.Cast(Of Control), Sub(c) Assert.False(c.Enabled))
                   Assert.All(.Tab_AddIn.Controls.Cast(Of Control), Sub(c) Assert.False(c.Enabled))
                   Assert.False(.License_grLicenseConfirm.Enabled)
               End With
           End Sub)
    End Sub

    <Fact>
    Public Sub FeaturesPage_GoogleKeyFormSavesTheKeyOnClose()
        ShowPage("FEATURE")
        ' Tries begin behind the licence check: the tabs are opened as a licence with maps would.
        UI(Sub()
               Window.SetFeatureGUI(EnumFeature.MAPS Or EnumFeature.ADDIN)
               Window.FeatureMaps_cmdGoogleKey.PerformClick()
               Assert.Equal("KEY1", GoogleKeyWindow.txtGoogleKey.Text)
               GoogleKeyWindow.txtGoogleKey.Text = " KEY2 "
               GoogleKeyWindow.Close()
               Window.SetFeatureGUI(EnumFeature.NONE)
           End Sub)
        Assert.Equal("KEY2", SettingsBS.GoogleKey)
    End Sub

    <Fact>
    Public Sub NumberingPlanPage_CountriesComeFromThisMachineAndGiveTheCode()
        ShowPage("NUMBERINGPLAN")
        UI(Sub()
               With Window()
                   Dim germany As String = .Numberingplan_cboCountry.Items.Cast(Of String).First(Function(s) s.StartsWith("Germany "))
                   Assert.Equal("Germany        +49", germany)
                   .Numberingplan_cboCountry.Text = .Numberingplan_cboCountry.Items.Cast(Of String).First(Function(s) s.StartsWith("Austria "))
                   Assert.Equal("43", SettingsBS.strCountryCode)
                   .Numberingplan_cboCountry.Text = ""
                   Assert.Equal("43", SettingsBS.strCountryCode)
               End With
           End Sub)
    End Sub

    <Fact>
    Public Sub SecurityPage_AddsDeviceRangesAndIPRanges()
        ShowPage("SECURITY")
        UI(Sub()
               With Window()
                   .txtDevicefrom.Text = "300" : .txtDeviceto.Text = "303"
                   .cmdDeviceAdd.PerformClick()
                   .txtDevicefrom.Text = "1" : .txtDeviceto.Text = "20000"
                   .cmdDeviceAdd.PerformClick()
                   .txtDevicefrom.Text = "500" : .txtDeviceto.Text = "400"
                   .cmdDeviceAdd.PerformClick()
                   Assert.Equal(New Object() {"201", "202", "300", "301", "302", "303"}, .lstDevice.Items.Cast(Of Object).ToArray)
                   .Security_Tab.SelectedTab = .Security_TabPage2
                   .txtIPfrom.Text = "192.0.2.1" : .txtIPto.Text = "192.0.2.20"
                   .cmdIPAddressAdd.PerformClick()
                   Assert.Contains("192.0.2.1 - 192.0.2.20", .lstIPAddresses.Items.Cast(Of String).ToList)
                   .txtIPto.Text = "192.0.2.x"
                   Assert.False(.cmdIPAddressAdd.Enabled)
                   .lstIPAddresses.SelectedItem = "192.0.2.1 - 192.0.2.20"
                   .cmdIPAddressRemove.PerformClick()
                   .Security_Tab.SelectedTab = .Security_TabPage1
                   .lstDevice.ClearSelected()
                   For i As Integer = 2 To 5 : .lstDevice.SetSelected(i, True) : Next
                   .cmdDeviceRemove.PerformClick()
                   Assert.Equal(New Object() {"201", "202"}, .lstDevice.Items.Cast(Of Object).ToArray)
               End With
           End Sub)
    End Sub

    <Fact>
    Public Sub LanguagePage_SwitchingReloadsTheTexts()
        ShowPage("LANGUAGE")
        UI(Sub()
               With Window()
                   arrRes(1, 1820) = "stale"
                   .Language_Rad1.Checked = True
                   Assert.Equal(1, SettingsBS.resvar)
                   Assert.Equal("Connect", arrRes(1, 1820))
                   .Language_Rad0.Checked = True
                   Assert.Equal(0, SettingsBS.resvar)
               End With
           End Sub)
    End Sub

    <Fact>
    Public Sub Rules_ADepartmentWithItsOwnPlanComesBackFromTheIni()
        Dim dep As New clsDepartment With {.ListID = 12, .Name = "Support", .FullName = "12  Support", .useNumberPlan = True}
        dep.NumberPlan.strAreaCode = "30"
        dep.NumberPlan.strCountryCodeName = "Germany        +49"
        dep.NumberPlan.boolMakeFullNumber = True
        Dim all As New AllDepartments
        all.arrDepartments.Add(dep)
        Dim other As New clsDepartment With {.ListID = 13, .Name = "Sales", .FullName = "13  Sales"}
        all.arrDepartments.Add(other)
        UI(Sub()
               File.WriteAllText(Path.Combine(Dir, "Data", "dep.ini"), "[Department]" & vbCrLf & all.Create_INIString & vbCrLf, Encoding.Unicode)
               read_ini_BS("dep.ini", False)
           End Sub)
        Dim back As clsDepartment = Departments.arrDepartments(0)
        Assert.Equal("12  Support", back.FullName)
        Assert.True(back.useNumberPlan)
        Assert.Equal("30", back.NumberPlan.strAreaCode)
        Assert.Equal("Germany        +49", back.NumberPlan.strCountryCodeName)
        Assert.True(back.NumberPlan.boolMakeFullNumber)
        Assert.False(Departments.arrDepartments(1).useNumberPlan)
    End Sub

    <Fact>
    Public Sub ServicePage_ANewProxyAsksItsLoginAndOkKeepsBoth()
        ShowPage("SERVICE")
        UIPost(Sub()
                   With Window()
                       .phonebook_txtProxy.Text = "127.0.0.1:3128"
                       .phonebook_txtProxy.Modified = True
                       GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(.phonebook_txtProxy, {EventArgs.Empty})
                   End With
               End Sub)
        Assert.True(WaitUntil(Function() LoginProxyWindow IsNot Nothing AndAlso LoginProxyWindow.Visible))
        UI(Sub()
               With CType(LoginProxyWindow, LoginFormProxy)
                   .UsernameTextBox.Text = "puser"
                   .PasswordTextBox.Text = "ppass"
                   .OK.PerformClick()
               End With
           End Sub)
        Assert.True(WaitUntil(Function() Not LoginProxyWindow.Visible))
        UI(Sub() Window.OK_Button.PerformClick())
        Assert.Equal("http://127.0.0.1:3128/", CType(Net.WebRequest.DefaultWebProxy, Net.WebProxy).Address.ToString)
        Dim saved As clsStructINISettings = SettingsBS
        Try
            UI(Sub()
                   SettingsBS = New clsStructINISettings
                   read_ini_BS("PowerDirectory.ini", False)
               End Sub)
            Assert.Equal("127.0.0.1:3128", SettingsBS.strProxyURL)
            Assert.Equal("puser", SettingsBS.ProxyUser)
            Assert.Equal("ppass", SettingsBS.ProxyPassword)
        Finally
            SettingsBS = saved
            UI(Sub() Window.phonebook_txtProxy.Text = "")
        End Try
    End Sub

End Class
