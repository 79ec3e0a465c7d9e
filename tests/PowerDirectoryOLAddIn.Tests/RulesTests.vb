''' <summary>
''' The rules the commands rest on: how each dial method dials, how a number is prepared for the
''' telephone system, and how PDAddIn.ini is read and written. Entered behind the licence check.
''' </summary>
<Collection("host")>
Public Class RulesTests
    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        F = fixture
        F.Requested()
    End Sub

    Private Function Dial(ByVal method As Integer, ParamArray lines() As String) As List(Of String)
        F.WriteIni({"DialMethod=" & method}.Concat(lines).ToArray)
        Return F.Dialogs(Sub()
                             Read_INI()
                             ClickDial("089 1234567")
                         End Sub)
    End Function

    <Fact>
    Public Sub DialMethods_EachMethodDialsItsOwnWay()
        ' free definable: the URL template with its variables filled in
        Assert.Equal(New String() {}, Dial(SetupForm.enumDialMethod.FREE, "DialParams=http://127.0.0.1:" & F.Port & "/dial?from=DEVICE&to=PHONENUMBER&pbx=PBXSERVER", "PBXServer=pbx1"))
        Assert.Equal({"/dial?from=4711&to=0891234567&pbx=pbx1"}, F.Requested())

        ' TSAPI: the Power Directory server dials for the device
        Assert.Equal(New String() {}, Dial(SetupForm.enumDialMethod.TSAPI))
        Assert.Equal({"/?Command=DIAL&Device=4711&Target=0891234567"}, F.Requested())

        ' TAPI: assisted telephony gets the number
        Dim tapiLog = IO.Path.Combine(F.Folder, "tapi.log")
        Environment.SetEnvironmentVariable("TAPI32_STUB_LOG", tapiLog)
        Assert.Equal(New String() {}, Dial(SetupForm.enumDialMethod.TAPI))
        Assert.Equal("0891234567" & vbTab & "Power Directory Add-In", IO.File.ReadAllText(tapiLog).Trim)

        ' BackStage: the number goes to the recorder's file, or a message says it is not running
        Assert.Equal({"BackStage is not running."}, Dial(SetupForm.enumDialMethod.BACKSTAGE).Where(Function(s) s.Contains("BackStage")))
        F.BackStageRunning(True)
        Try
            Assert.Equal(New String() {}, Dial(SetupForm.enumDialMethod.BACKSTAGE))
        Finally
            F.BackStageRunning(False)
        End Try
        Assert.Equal("0891234567", IO.File.ReadAllText(F.BackStageFile).Trim)
        IO.File.Delete(F.BackStageFile)

        ' tel:// has no handler: the error is shown; no method set: nothing happens
        Assert.NotEmpty(Dial(SetupForm.enumDialMethod.TEL))
        Assert.Equal(New String() {}, Dial(SetupForm.enumDialMethod.NONE))
        Assert.Empty(F.Requested())
    End Sub

    <Fact>
    Public Sub PrepareNumber_FollowsTheServersNumberingPlan()
        Dim saved = ServerSettingsINI
        ServerSettingsINI = New clsServerSettingsINI With {.strLineAccess = "0", .strPredigitsInternational = "00", .strPredigitsNational = "0",
            .strCountryCode = "49", .strAreaCode = "89", .strOwnPublic = "1234", .intMaxDigitInternalNumber = 4}
        Try
            Assert.Equal("567", prepare_number("+49 89 1234 567"))          ' own company: the extension
            Assert.Equal("07654321", prepare_number("089 765 4321"))        ' own area code dropped
            Assert.Equal("00301234567", prepare_number("+49 (30) 1234567"))  ' other area: national
            Assert.Equal("000442079460000", prepare_number("+44 20 7946 0000")) ' abroad: international
            Assert.Equal("123", prepare_number("@123"))                     ' internal
            Assert.Equal("01712345678", prepare_number(Nothing, New strucPhonebookData With {.Number = "0171 2345678", .Attribute = enumAttribute.Mobile}))
        Finally
            ServerSettingsINI = saved
        End Try
    End Sub

    <Fact>
    Public Sub Settings_AreReadAndWrittenAsPDAddInIni()
        F.UI(Sub()
                 Read_INI("; comment" & vbCrLf & "REM old=1" & vbCrLf & "server=pd.example:8080" & vbCrLf & "DIALMETHOD=3" & vbCrLf &
                          "DialParams=http://pbx/?a=b" & vbCrLf & "HotkeyShift=4")
                 Assert.Equal("pd.example:8080", SettingsINI.Server)
                 Assert.Equal(3, SettingsINI.DialMethod)
                 Assert.Equal("http://pbx/?a=b", SettingsINI.DialParams)
                 Assert.Equal(4, SettingsINI.hotkeyshiftvar)

                 Write_INI()
                 SettingsINI = New clsSettingsINI
                 Read_INI()
                 Assert.Equal("pd.example:8080", SettingsINI.Server)
                 Assert.Equal("4711", SettingsINI.Device)
                 Assert.Equal(3, SettingsINI.DialMethod)
                 Assert.Equal("http://pbx/?a=b", SettingsINI.DialParams)
                 Assert.Equal("127.0.0.1", SettingsINI.DetectServerAddress)

                 ' the COM library writes the same file with the platform's line ends
                 IO.File.WriteAllText(F.IniFile, "Server=lf.example" & vbLf & "Device=0815" & vbLf)
                 Read_INI()
                 Assert.Equal("lf.example", SettingsINI.Server)
                 Assert.Equal("0815", SettingsINI.Device)
             End Sub)
        F.WriteIni()
    End Sub

    <Fact>
    Public Sub ServerSettings_ServerDown_SaysSo()
        F.WriteIni("Server=127.0.0.1:1")
        F.UI(Sub()
                 Read_INI()
                 GetServerSettings()
             End Sub)
        Assert.Equal("The server does not answer.", F.App.Explorer.ControlText("lbMessage"))
        Assert.Equal(0, gFeature)
    End Sub
End Class
