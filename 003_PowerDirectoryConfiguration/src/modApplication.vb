Imports System.IO
Imports System.Net
Imports System.Security.Principal
Imports System.ServiceProcess
Imports PowerDirectoryConfiguration.AllPhoneBooks
Imports PowerDirectoryConfiguration.AllPhoneBooks.clsPhonebook
Imports Microsoft.Win32


Partial Public Module modApplication
    Public ApplicationName As String
    Public gStartupInProgress As Boolean
    Public PasswordStatus As PasswordForm.enumPWTyp
    Public protocolvar As enumProtocol
    Public devicevar As String
    Public gDevice As clsStrucDevice
    Public sc As ServiceController
    Public LanguageHasChanged As Boolean
    Public objLogAdd_Delegate As PropertiesForm.Log_Add_Delegate
    Public colProfiles As Collection
    Public firsttimerun As Boolean
    Public gPassword_User_OK As Boolean
    Public gPassword_Superuser_OK As Boolean
    Public garrListAreaCode As ArrayList
    Public garrListAreaCodeDomains As ArrayList
    Public ShutdownInProgress As Boolean
    Public garrACDgroups() As String
    Public garrACDgroupLogOn() As String
    Public gcolBuddyGroups As Collection
    Public Comm_TAPI_Correlation As Collection
    Public Comm_TSAPI_Correlation As Collection
    Public AlertingAvailableCounter As Integer
    Public BSInvokeID As Integer
    Public WaitForBSInvokeID As Integer
    Public WaitForBSInvokeIDOK As Boolean
    Public isTAPICallInProgress As Boolean
    Public NotifyIconMainState As Integer
    Public NotifyIconMainIcon() As Icon
    Public gResultPhoneData As AllPhoneBooks.strucPhonebookData
    Public Declare Function lineAddProvider Lib "TAPI32.DLL" (ByVal strProviderName As String, ByVal hwnd As Int32, ByRef pOption As Int32) As Int32
#Region " Win32 Declares "

    Private Declare Function SendMessageLong Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function SendMessageLV Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As LVITEM) As Integer
    Private Const LVS_EX_SUBITEMIMAGES As Integer = 2
    Private Const LVIF_IMAGE As Integer = 2

#End Region

#Region " Win32 Structures "
    Public settingsreadfinished As Boolean
    Public strINIcontent As String
    Public Const PI As Double = 3.14159265358979
    'Ton-Konstanten
    Private Const SRATE As Integer = 44100 ' Abtastrate
    Private Const Länge As Double = 5.5 '  44100 * 5.5 * 8 = 1940400bit = 242550 Bytes
    ' ============================== Variable ====================================
    Private Frequenz As Double
    Private Volume As Integer
    Private BUF1 As buf '/* Buffer erzeugen */

    Public garrTSAPIServerList() As String
    Public garrTSAPIDevcieList() As String
    Public ConnectionInitializeInProgress As Boolean

    Public donotring As Boolean
    Public PhoneNewComboSelections() As String
    Public PickUpDevice As strucDeviceServer
    ''' <summary>
    ''' Fills the combo with one "Name        +Code" entry per subkey of the telephony country list
    ''' in the machine registry. A registry error ends the loop silently and keeps whatever entries
    ''' were already added. GetCountryList is used only when nothing was added. When no country code
    ''' is stored in the settings, the entry matching the current region is written to
    ''' strCountryCodeName. The combo's own selection is never changed here.
    ''' </summary>
    Public Sub FillCountryCode(ByRef myCombo As ComboBox)
        Dim colRegionNames(), strTmp, strSelectedValue As String
        Dim rkCounties As Microsoft.Win32.RegistryKey = Nothing
        Dim rkIndividualCountry As Microsoft.Win32.RegistryKey
        Dim country As System.Globalization.RegionInfo
        Dim exc As Exception
        Try
            myCombo.Items.Clear()
            ' The key is opened read-only. If it does not exist, rkCounties stays Nothing, the
            ' next line throws into the empty Catch, and the fallback list below takes over.
            rkCounties = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Telephony\Country List", False)
            colRegionNames = rkCounties.GetSubKeyNames
            For Each strSubKey As String In colRegionNames
                rkIndividualCountry = rkCounties.OpenSubKey(strSubKey)
                ' For example, a subkey with Name "Germany" and CountryCode 49 becomes "Germany
                ' +49". The eight spaces separate the name from the dialling code.
                strTmp = rkIndividualCountry.GetValue("Name") & "        " & "+" & rkIndividualCountry.GetValue("CountryCode")
                myCombo.Items.Add(strTmp)
                rkIndividualCountry.Close()
            Next
            rkCounties.Close()
        Catch
        End Try
        ' The fallback applies only to an empty combo, so a partly read registry list is kept as
        ' it is.
        If myCombo.Items.Count = 0 Then myCombo.Items.AddRange(GetCountryList.ToArray)
        Try
            strTmp = ""
            ' This close sits in its own Try because rkCounties is Nothing when the opening
            ' failed.
            rkCounties.Close()
            rkCounties = Nothing
        Catch
        End Try
        Try
            ' The region lookup runs only when no country code is stored, so a configured code
            ' leaves strCountryCodeName untouched.
            If SettingsBS.strCountryCode.Trim.Length = 0 Then
                country = System.Globalization.RegionInfo.CurrentRegion
                If country.DisplayName.Length > 0 Then
                    For Each strSelectedValue In myCombo.Items
                        ' This is a substring match and the first hit wins. For example, the
                        ' region name "Germany" matches "Germany        +49".
                        If strSelectedValue.Contains(country.DisplayName) Then
                            SettingsBS.strCountryCodeName = strSelectedValue
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region
    Public strBSServerReceivedName As String
    Public BSServerNotAllowed As Boolean
    Public BSServerAlreadyLoggedOn As Boolean
    Public ToolStripComeFrom As String
    Public MainWindow As MainForm
    Public SplashWindow As Splash
    Public TraceWindow As TraceForm
    Public PropertiesWindow As PropertiesForm
    Public PropertiesFieldsAddWindow As PropertiesFieldsAddForm
    Public LoginProxyWindow As Object
    Public CountriesWindow As CountriesForm
    Public MSExchangeFolderWindow As MSExchangeFolderForm
    Public PhonebookSelectMode As Boolean
    Public ExportParamWindow As ExportParamForm
    Public GoogleKeyWindow As GoogleKeyForm
    Public NumberingPlanWindow As NumberingPlanForm
    Public SettingsBS As clsStructINISettings
    Public appPathData As String
    Public AddInFilePath As String
    Public WinDir As String
    Public WinSystem32Dir As String
    Public colSMS As Collection
    Public colDevices As Collection
    Public TSAPIs As Collection
    Public appPath As String
    Public colClientCommand As Collection
    Public colClientXRef As Collection
    Public colClientXRefSaved As Collection
    Public colTSAPIRetrialTable As Collection
    Public TSAPIRetryPeriodvar As Integer
    Public TSAPIRetryCountervar As Integer
    Public Books As AllPhoneBooks
    Public Departments As AllDepartments
    Public colPhonebooksToBeInitialize As Collection
    Public gOLPhonebookWork As AllPhoneBooks.strucPhonebook
    Public gForwardPhoneData As AllPhoneBooks.strucPhonebookData
    Public gForwardTargetPhoneData As AllPhoneBooks.strucPhonebookData
    Public gInfoPhoneData As AllPhoneBooks.strucPhonebookData
    Public colPopupAlertingCallWindow As Collection
    Public PinvarTemp As String
    Public gDTMFstring As String
    Public strResponseKey As String
    ''' <summary>
    ''' Reads the DragFullWindows value under the current user's Control Panel\Desktop key. Only the
    ''' exact string "1" returns True. A missing key or value, or any registry error, gives False,
    ''' because the default is "0" or the value is Nothing.
    ''' </summary>
    Public Function GetRegistry_DragFullWindows() As Boolean
        Dim regkey As Microsoft.Win32.RegistryKey
        Dim strDragFullWindows As String = "0"
        Try
            regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel" & "\" & "Desktop", False)
            strDragFullWindows = regkey.GetValue("DragFullWindows")
            regkey.Close()
        Catch
        End Try
        Return strDragFullWindows = "1"
    End Function

    ''' <summary>
    ''' Must run after appPath is set and before any INI file is read, because those reads build
    ''' their paths from appPathData. Each step has its own Try, so one failure does not stop the
    ''' steps after it.
    ''' </summary>
    Public Sub InitializeVariables()
        Dim i As Integer
        Dim Temp As Boolean
        Dim tmpstr As String = ""
        Try
            ' The trailing backslash is added so that appPathData becomes appPath plus the Data
            ' subfolder. If appPath is Nothing, both assignments are skipped.
            If Not appPath.EndsWith("\") Then appPath &= "\"
            appPathData = appPath & "Data\"
        Catch
        End Try
        Try
            Dim strIniFileCustomBS As String
            strIniFileCustomBS = appPathData & "RAClient.ini"
            ' RAClient.ini in the data folder is removed at every start. File.Delete does nothing
            ' when the file is absent, and other failures, such as a locked file, are swallowed.
            File.Delete(strIniFileCustomBS)
        Catch
        End Try
        Try
            ' AddInFilePath and WinSystem32Dir both resolve to the same Windows system folder.
            AddInFilePath = Environment.GetFolderPath(Environment.SpecialFolder.System)
        Catch
        End Try
        Try
            WinDir = Environment.GetEnvironmentVariable("SystemRoot")
        Catch
        End Try
        Try
            WinSystem32Dir = Environment.GetFolderPath(Environment.SpecialFolder.System)
        Catch
        End Try
        ' These fonts are created once and shared through MyFonts. Sizes run from 7 points for the
        ' smallest to 30 points for the keyboard font.
        MyFonts.FontSmall = New Font("Arial Unicode MS", 9, FontStyle.Regular)
        MyFonts.FontSmallest = New Font("Arial Unicode MS", 7, FontStyle.Regular)
        MyFonts.FontNormal = New Font("Arial Unicode MS", 10, FontStyle.Regular)
        MyFonts.FontBig = New Font("Arial Unicode MS", 11, FontStyle.Regular)
        MyFonts.FontSmallItalic = New Font("Arial Unicode MS", 8, FontStyle.Italic)
        MyFonts.FontSmallUnderline = New Font("Arial Unicode MS", 8, FontStyle.Underline)
        MyFonts.FontNormalItalic = New Font("Arial Unicode MS", 10, FontStyle.Italic)
        MyFonts.FontBigItalic = New Font("Arial Unicode MS", 11, FontStyle.Italic)
        MyFonts.FontSmallBold = New Font("Arial Unicode MS", 8, FontStyle.Bold)
        MyFonts.FontNormalBold = New Font("Arial Unicode MS", 10, FontStyle.Bold)
        MyFonts.FontBigBold = New Font("Arial Unicode MS", 11, FontStyle.Bold)
        MyFonts.FontKeyboard = New Font("Arial Unicode MS", 30, FontStyle.Bold)

        Try
            ' Fills slots 0 to 7. If the array was never dimensioned or has fewer slots, the first
            ' write out of range throws, and the remaining slots are skipped without notice.
            For i = 0 To 7
                garrACDgroups(i) = ""
            Next
        Catch
        End Try
        Try
            ' Every slot gets format "0". The Complete string joins format and text as "format -
            ' text", so a blank slot reads "0 - empty".
            For i = 0 To 7
                SettingsBS.strFixedInfo(i) = ""
                SettingsBS.strFixedInfoFormat(i) = "0"
                SettingsBS.strFixedInfoComplete(i) = "0 - empty"
            Next
            Temp = False ' Set to true in case of will / function is used
            If Temp Then
                SettingsBS.strFixedInfo(0) = "Time of return"
                SettingsBS.strFixedInfoFormat(0) = "1"
                SettingsBS.strFixedInfoComplete(0) = "1 - Time of return"
                SettingsBS.strFixedInfo(1) = "Date of return"
                SettingsBS.strFixedInfoFormat(1) = "0"
                SettingsBS.strFixedInfoComplete(1) = "0 - Date of return"
                SettingsBS.strFixedInfo(2) = "Lunch"
                SettingsBS.strFixedInfoFormat(2) = "1"
                SettingsBS.strFixedInfoComplete(2) = "1 - Lunch"
                SettingsBS.strFixedInfo(3) = "Meeting"
                SettingsBS.strFixedInfoFormat(3) = "1"
                SettingsBS.strFixedInfoComplete(3) = "1 - Meeting"
                SettingsBS.strFixedInfo(4) = "Vacation"
                SettingsBS.strFixedInfoFormat(4) = "0"
                SettingsBS.strFixedInfoComplete(4) = "0 - Vacation"
                SettingsBS.strFixedInfo(5) = "Illness"
                SettingsBS.strFixedInfoFormat(5) = "0"
                SettingsBS.strFixedInfoComplete(5) = "0 - Illness"
                SettingsBS.strFixedInfo(6) = ""
                SettingsBS.strFixedInfoFormat(6) = "0"
                SettingsBS.strFixedInfoComplete(6) = "0 - "
            End If
        Catch
        End Try

    End Sub
    Public gStopSynchronization As Boolean

    ''' <summary>
    ''' Startup runs in this order: set the startup flags, initialise paths and fonts, load
    ''' resources, create the trace form, read the local INI, then read the master INI. After the
    ''' administrator check, the main form is shown and MainApplication2 finishes initialisation.
    ''' </summary>
    Public Sub MainApplication()
        Dim FirstTime As Boolean = False
        gStartupInProgress = True
        gStartUp = True
        Try
            Splash.TopMost = False
        Catch
        End Try
        Try
            ' Errors during this pause are ignored so that startup always continues.
            clsGeneral.WaitEvents(300)
        Catch
        End Try
        InitializeVariables()
        read_resource()
        TraceWindow = New TraceForm
        TraceWindow.WindowState = FormWindowState.Normal
        TraceWindow.FormBorderStyle = FormBorderStyle.None
        Try
            ' Local settings are read first. read_ini_BS_master then calls read_ini_BS with True
            ' on the downloaded file, so master values are applied after the local ones.
            read_ini_BS("PowerDirectory.ini", False)
        Catch
        End Try
        Try
            read_ini_BS_master("PowerDirectory_Master.ini")
        Catch
        End Try
        Try
            ' If the current principal cannot be cast to WindowsPrincipal, the Catch skips the
            ' whole administrator check.
            Dim identity As WindowsPrincipal = System.Threading.Thread.CurrentPrincipal
            If Not identity.IsInRole(WindowsBuiltInRole.Administrator) Then
                ' The message combines resource text 1536 in the configured language with fixed
                ' English guidance. End then terminates the whole process at once, and no later
                ' startup step runs.
                MsgBox(arrRes(SettingsBS.resvar, 1536) & vbCrLf & vbCrLf & _
                 "   - Logon as a user with administrator's rights" & vbCrLf & _
                 "   - Switch off the UAC (User Account Control) or" & vbCrLf & _
                 "      set the Properties(tab Compatibility) of PowerDirectoryConfiguration.exe to 'Run this program as an administrator'", MsgBoxStyle.Critical, ApplicationName)
                End
            End If
        Catch
        End Try
        MainWindow = New MainForm
        MainWindow.Left = -10000 ' so this form can't be seen easily
        MainWindow.MaximumSize = clsGeneral.ScreenAllWorkingAreaSize() ' Otherwise the Windows main form when maximized will overlap the Windows taskbar

        ' The form must exist and be shown before MainApplication2, which initialises its
        ' controls.
        MainWindow.Show()
        MainApplication2()

    End Sub

    Sub MainApplication2()
        ' resvar 99 means no language has been chosen yet. The default language is substituted
        ' before the form's controls are initiated, so they load texts for a real language, and
        ' firsttimerun records this case.
        If SettingsBS.resvar = 99 Then
            firsttimerun = True
            SettingsBS.resvar = clsGeneral.LanguageDefault()
        End If
        MainWindow.Initiate_AllControlsOnThisForm()
        MainWindow.Initiate_MainForm()
        Try
            Splash.TopMost = False
            Splash.SmoothVisibility.ChangeVisibilty(Splash, clsSmoothVisibility.enumVisibility.Hidden, clsSmoothVisibility.enumHiddenMode.Hide)
        Catch
        End Try

        Try
            If SettingsBS.TraceOn Then
                Dim strTmp(4) As String
                strTmp(0) = "Trace recording to file is enabled." & vbCrLf
                strTmp(1) = appPathData
                strTmp(2) = "PowerDirectoryClientLog.txt has "
                ' The trace file size returned here is joined into the message as text.
                strTmp(3) = TraceWindow.GetTraceFileSize
                strTmp(4) = "." & vbCrLf & "Do you want to continue recording?"
                ' Only No turns tracing off. Yes and Cancel both keep recording. The trace form's
                ' checkbox is then updated to match the setting.
                If MsgBox(strTmp(0) & strTmp(1) & strTmp(2) & strTmp(3) & strTmp(4), MsgBoxStyle.YesNoCancel, Nothing) = MsgBoxResult.No Then
                    SettingsBS.TraceOn = False
                    TraceWindow.chkTraceFile.Checked = SettingsBS.TraceOn
                End If
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Splits a pipe-delimited status into time|book|record. All three labels are cleared first, so
    ''' missing parts stay blank. For example, "12:00|Main|150" shows time "12:00", book "Main" and
    ''' record "150", while "12:00" alone sets only the time. The second field goes to the book
    ''' label and the third to the record label.
    ''' </summary>
    Public Sub SetSynchStatus(ByVal RAStatus As String)
        Dim tmpstr() As String
        Try
            MainWindow.StatuslblTimeValue.Text = ""
            MainWindow.StatuslblRecordValue.Text = ""
            MainWindow.StatuslblBookValue.Text = ""
            tmpstr = Split(RAStatus, "|")
            If UBound(tmpstr) >= 0 Then MainWindow.StatuslblTimeValue.Text = tmpstr(0)
            If UBound(tmpstr) >= 1 Then MainWindow.StatuslblBookValue.Text = tmpstr(1)
            If UBound(tmpstr) >= 2 Then MainWindow.StatuslblRecordValue.Text = tmpstr(2)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Resolves the target path, sets proxy credentials if a proxy user is configured, and
    ''' downloads the master INI text. The text is saved over the local file and then parsed with
    ''' read_ini_BS in master mode, but only when the download returned something. The outcome is
    ''' logged under "FILE".
    ''' </summary>
    Public Sub read_ini_BS_master(Optional ByVal strFileName As String = "PowerDirectory_Master.ini")
        Dim tmpPath As String
        Dim strContent As String = ""
        Dim strFullPath As String = ""
        Dim fsW As StreamWriter
        Try
            ' A name without a backslash is placed in appPathData. Any name containing a backslash
            ' is used as a full path unchanged.
            If InStr(strFileName, "\") = 0 Then
                strFullPath = appPathData & strFileName
            Else
                strFullPath = strFileName
            End If
        Catch
        End Try
        Try
            ' Without a proxy user, gCredentialsProxy keeps whatever value it already had.
            If SettingsBS.ProxyUser.Length > 0 Then
                ' Set the credentials
                gCredentialsProxy = New NetworkCredential(SettingsBS.ProxyUser, SettingsBS.ProxyPassword)
            End If
        Catch
        End Try
        Try
            strContent = getURLContent("http://www.downloads.example/apps/RemoteAgent/Online/PowerDirectory/Update/PowerDirectoryMasterINI.txt", gCredentialsProxy)
            ' StreamWriter overwrites any existing file at this path.
            fsW = New StreamWriter(strFullPath)
            fsW.Write(strContent)
            fsW.Flush()
            fsW.Close()
        Catch
        End Try
        Try
            ' A failed download leaves strContent as "", so the log reports an empty file and the
            ' settings are not re-read.
            If strContent.Length > 0 Then

                read_ini_BS(strFullPath, True)
                log_add("FILE", "PowerDirectory_Master.ini read successfully.")
            Else
                log_add("FILE", "PowerDirectory_Master.ini was empty")
            End If
        Catch
        End Try
    End Sub
    Public Event Column_was_clicked As Column_was_clickedEventHandler
    Public sortColumn As Integer
    Public objMainApplication_Delegate As MainApplication_Delegate
    Public WithEvents VoiceRecording_Timer As Timer
    Public VoiceRecCount As Integer
    Public WithEvents RingPlay_Timer As Timer
    Public gLastPlayedRingFile As String
    Public g_VideoReceiveOrigSize As Size
    Public g_VideoSendOrigSize As Size
    Public WithEvents AutoStart_Timer As Timer
End Module
