' Holds the process-wide state of the directory server (settings, license, phonebooks, timers,
' sockets and collections) and runs its startup and shutdown. Main resets paths and defaults,
' reads the INI files into SettingsBS, builds LicenseRA from those settings and ends the process
' if the license fails. It then starts the UDP reply thread and the optional SIP, phonebook, LDAP,
' HTTP and TSAPI parts in a fixed order. At the end Main registers MainEnd on ProcessExit, and
' MainEnd writes a dump and the phonebook cache. log_add and log_add_dump shape log items and pass
' each one to addLog.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.Net.Sockets
Imports System.Web
Imports ADODB
Imports Microsoft.Exchange.WebServices.Data 'the EWS API
Imports Google.GData.Client
Imports Google.GData.Extensions
Imports Google.Contacts

Partial Public Module modApplication

    Public ApplicationName As String = "Power Directory Server"
    Public oSIPProxy As clsSIPProxy

    Public gPatternDate As String = "yyyy-MM-dd HH:mm:ss"
    Public gArrUserDevice As New ArrayList
    Public gStartupInProgress As Boolean = True
	Public protocolvar As enumProtocol
	Public devicevar As String
	Public gDevice As New clsStrucDevice

    Public thread_AsynchPhonebooks As Threading.Thread 'thread to load the SQL Phonebooks in the background

    Public WithEvents TimerAutoRefreshPhonebook As New System.Timers.Timer
    Public CountMinute As Integer
    Public WithEvents timer_LicenseSend As System.Timers.Timer

    Public LicenseRA As New clsLicenseRA 'Main License object

	'TCP reporting stuff:
    Public strHistory As String

	'HTML Server variables:
    Public LDAPServer As clsLDAPServer
    Public WebServer As clsWebServer
    Public WebGUID As String 'unique GUID for this machine

    'UDPTrace stuff:
    Public TraceStreamWriter As StreamWriter
    Public TraceUDPClient As IPEndPoint
    Public TraceCounter As Long

    ''' <summary>
    ''' The socket is bound to UDP port 2631 while the module's fields are initialized, before Main
    ''' runs, so a port that is already in use fails there and not inside any Try block in Main.
    ''' </summary>
    Public receivingUdpClient As New System.Net.Sockets.UdpClient(2631)
    ''' <summary>
    ''' The thread is only created here and is started in Main after the license checks have passed.
    ''' </summary>
    Public UDPReplyThread As New Threading.Thread(AddressOf UDPReply) 'UDP Thread

    'Personal profile stuff:
    Public colProfiles As New Collection

    Public firsttimerun As Boolean = False

    Public gPassword_User_OK As Boolean = False 'True after user-related changes are enabled
    Public gPassword_Superuser_OK As Boolean = False 'True after superuser changes are enabled

    Public garrListAreaCode As New ArrayList
    Public garrListAreaCodeDomains As New ArrayList

    'TAPI monitoring stuff:
    Public MonitorRetryPeriodvar As Integer = 30
    Public MonitorRetryCountervar As Integer = 1000

    Public TSAPIRetryPeriodvar As Integer = 30
    Public TSAPIRetryCountervar As Integer = 20
    Public JournalMaxEntriesvar As Integer
    Public CILEnabledvar As Integer

    Public gEventToClient_Starttime As Double
    Public jetzt_getBufferfromDLL As Double

    Public debug_time As Boolean = False

    Public ShutdownInProgress As Boolean = False

    'ACD variables:
    Public garrACDgroups(7) As String
    Public garrACDgroupLogOn(7) As String

    'Buddy list:
    Public gcolBuddyGroups As New Collection

    Public Comm_TAPI_Correlation As New Collection 'Comm_CorrelationValue / Comm_CallControlStruct
    Public Comm_TSAPI_Correlation As New Collection 'Comm_CorrelationValue / Comm_CallControlStruct

    Public AlertingAvailableCounter As Integer
    Public BSInvokeID As Integer
    Public WaitForBSInvokeID As Integer
    Public WaitForBSInvokeIDOK As Boolean

    Public isTAPICallInProgress As Boolean = False

    Public NotifyIconMainState As Integer = 0
	
    Public gResultPhoneData As New AllPhoneBooks.strucPhonebookData

    Public Event Column_was_clicked As Column_was_clickedEventHandler
    Public sortColumn As Integer

    Public ToolStripComeFrom As String

    Public PhonebookSelectMode As Boolean = False

    Public SettingsBS As New clsStructINISettings

    Public appPathData As String '+Data
    Public AddInFilePath As String
    Public WinDir As String
    Public WinSystem32Dir As String 'system32 (might be different from Winsystem32Dir !)

    Public colSMS As New Collection 'SMS in queue - clsSMSItem
    Public colDevices As New Collection 'Monitoring devices - cls50PhoneMonitor

    Public TSAPIs As New Collection

    ''' <summary>
    ''' BaseDirectory may or may not end in a backslash, so InitializeVariables appends one before
    ''' it builds appPathData from this value.
    ''' </summary>
    Public appPath As String = System.AppDomain.CurrentDomain.BaseDirectory 'Application path

    Public colClientCommand As New Collection '=> struct: Correlation/Status/Now
    Public colClientXRef As New Collection '=> Correlation/ClientCorrelation
    Public colClientXRefSaved As New Collection '=> Correlation/ClientCorrelation

    'SMC
    Public colTSAPIRetrialTable As New Collection '=> struc_RetrialTSAPI
    Public WithEvents mytimerTSAPIRetrial As New MyTimer

    Public Books As New AllPhoneBooks 'All Phonebooks
    Public Departments As New AllDepartments

	Public colPhonebooksToBeInitialize As New Collection

    Public gOLPhonebookWork As AllPhoneBooks.strucPhonebook

    Public gStopSynchronization As Boolean = False ' True if a synchronization should be stopped

    Public gForwardPhoneData As AllPhoneBooks.strucPhonebookData
    Public gForwardTargetPhoneData As AllPhoneBooks.strucPhonebookData
    Public gInfoPhoneData As AllPhoneBooks.strucPhonebookData

    Public colPopupAlertingCallWindow As New Collection '=> frm50AlertingCall
	
	Public PinvarTemp As String = ""

    'DTMF playback:
    Public gDTMFstring As String = ""

    'BS message:
    Public strResponseKey As String = ""

    'BS file monitor
    Public strBSServerReceivedName As String = ""
    Public BSServerNotAllowed As Boolean = False
    Public BSServerAlreadyLoggedOn As Boolean = False
    Public settingsreadfinished As Boolean = False
    Public strINIcontent As String = ""

    Public garrTSAPIServerList() As String
    Public garrTSAPIDevcieList() As String

    Public ConnectionInitializeInProgress As Boolean = False

    Public donotring As Boolean = False

    ''' <summary>
    ''' The upper bound is inclusive, so this array holds eleven entries, indexed 0 to 10.
    ''' </summary>
    Public PhoneNewComboSelections(10) As String

    Public PickUpDevice As New strucDeviceServer

    Public Const PI As Double = 3.14159265358979
    Private Const SRATE As Integer = 44100
    Private Const Länge As Double = 5.5
    Private Frequenz As Double = 500
    Private Volume As Integer = -10

    Private BUF1 As buf

    Private Const LVS_EX_SUBITEMIMAGES As Integer = &H2
    Private Const LVIF_IMAGE As Integer = &H2

    ''' <summary>
    ''' Both declarations use the same user32 SendMessageA entry point and differ only in lParam:
    ''' here it is a plain integer, while SendMessageLV passes an LVITEM structure by reference.
    ''' </summary>
    Private Declare Function SendMessageLong _
                Lib "user32" Alias "SendMessageA" _
        (ByVal hwnd As Integer, _
         ByVal wMsg As Integer, _
         ByVal wParam As Integer, _
         ByVal lParam As Integer) As Integer

    Private Declare Function SendMessageLV _
                Lib "user32" Alias "SendMessageA" _
        (ByVal hwnd As Integer, _
         ByVal wMsg As Integer, _
         ByVal wParam As Integer, _
         ByRef lParam As LVITEM) As Integer


    ''' <summary>
    ''' A "DUMPALL" type writes a framed block and ignores strText. Any other type is upper-cased,
    ''' so "file" is logged as "FILE", and goes out as one item. All exceptions are swallowed, so
    ''' logging never fails the caller.
    ''' </summary>
    Public Sub log_add(ByVal strType As String, ByVal strText As String)
        Dim objLogitem As New struclogItem
        Try

            Select Case UCase(strType)
                Case "DUMPALL"
                    objLogitem.Text = "*************** Dump Begin ******************"
                    ' The same item is reused and changed between addLog calls, so the begin
                    ' banner and the blank line keep the item's default Type, and only the third
                    ' call carries Type "DUMP".
                    addLog(objLogitem)
                    objLogitem.Text = " "
                    addLog(objLogitem)

                    objLogitem.Type = "DUMP"
                    addLog(objLogitem)

                    Try
                        objLogitem.Text = "*************** Dump End ******************"
                        addLog(objLogitem)
                    Catch
                    End Try
                Case Else
                    objLogitem.Type = UCase(strType)
                    objLogitem.Text = strText
                    addLog(objLogitem)
            End Select
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Every line goes out as Type "DUMP". With n entries in arr and m daily IP addresses the block
    ''' has 8+n+m lines, so 3 entries and 2 addresses give 13. Any exception, such as an unset
    ''' oSIPProxy, ends the block silently without the end banner.
    ''' </summary>
    Public Sub log_add_dump(ByVal arr As ArrayList)
        Dim i As Integer
        Dim objLogItem As New modApplication.struclogItem
        objLogItem.Type = "DUMP"
        Try

            objLogItem.Text = "*************** Dump Begin ******************"
            addLog(objLogItem)

            objLogItem.Text = "No. of SIP Devices = " & oSIPProxy.SIPDevices.Count
            addLog(objLogItem)

            objLogItem.Text = "No. of registered SIP Devices = " & oSIPProxy.System_GetRegisteredDevices
            addLog(objLogItem)

            objLogItem.Text = ""
            addLog(objLogItem)

            For i = 0 To arr.Count - 1
                objLogItem.Text = arr(i)
                addLog(objLogItem)
            Next i

            objLogItem.Text = ""
            addLog(objLogItem)

            objLogItem.Text = "No. of IP-address HTTP/LDAP accesses today = " & LicenseRA.arrIPAccessedDaily.Count
            addLog(objLogItem)

            ' These are the addresses that LicenseRA has recorded for HTTP/LDAP access today,
            ' printed one per line after their count.
            For i = 0 To LicenseRA.arrIPAccessedDaily.Count - 1
                objLogItem.Text = LicenseRA.arrIPAccessedDaily(i)
                addLog(objLogItem)
            Next i

            objLogItem.Text = ""
            addLog(objLogItem)

            objLogItem.Text = "*************** Dump End ******************"
            addLog(objLogItem)

        Catch
        End Try
    End Sub



    ''' <summary>
    ''' Returns True only when the value reads exactly "1". If the key cannot be opened, objreg
    ''' stays Nothing, GetValue throws and is caught, and the result is False. A missing value gives
    ''' Nothing, which also compares unequal to "1".
    ''' </summary>
    Public Function GetRegistry_DragFullWindows() As Boolean
        GetRegistry_DragFullWindows = False
        Dim strKeyval As String = "0"
        Dim objreg As Microsoft.Win32.RegistryKey
        Try
            objreg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", False)
            strKeyval = objreg.GetValue("DragFullWindows")

        Catch
            'do nothing
        Finally
            ' The key is closed in Finally so that it is released even when GetValue throws.
            If objreg IsNot Nothing Then objreg.Close()
        End Try
        Return (strKeyval = "1")
    End Function


    ''' <summary>
    ''' Main calls this before any INI file is read, so the values set here are the baseline that
    ''' the settings are loaded over. Each step has its own Try so that one failure does not skip
    ''' the rest.
    ''' </summary>
    Public Sub InitializeVariables()
        Dim i As Integer
        Dim strInitial As String = ""

        Try
            ' For example, "C:\App" becomes "C:\App\" and appPathData becomes "C:\App\Data\".
            If Not (appPath.EndsWith("\")) Then
                appPath = appPath & "\"
            End If
            appPathData = appPath & "Data\"

        Catch
            'do nothing
        End Try

        Try
            ' RAClient.ini in the data folder is removed on every start. File.Delete does not
            ' throw when the file is absent.
            File.Delete(appPathData & "RAClient.ini")
        Catch
        End Try

        Try
            ' AddInFilePath and WinSystem32Dir are both taken from the same System special folder.
            AddInFilePath = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
        Catch
        End Try

        Try
            WinDir = System.Environment.GetEnvironmentVariable("SystemRoot")
        Catch
        End Try

        Try
            WinSystem32Dir = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
        Catch
        End Try

        Try

            For i = 0 To 7
                garrACDgroups(i) = ""
            Next

        Catch
            'do nothing
        End Try

        Try
            For i = 0 To 7
                ' Every fixed-info slot 0 to 7 starts blank. The complete text pairs format and
                ' label as "format - label", so the empty default reads "0 - empty".
                SettingsBS.strFixedInfo(i) = ""
                SettingsBS.strFixedInfoFormat(i) = "0"
                SettingsBS.strFixedInfoComplete(i) = "0 - empty"
            Next i

            If False Then
                'Default entries:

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
            'do nothing
        End Try

    End Sub

	''' <summary>
	''' Runs from the ProcessExit handler that Main registers last. Each step has its own Try so
	''' that a failure in the SIP cleanup or the dump still lets the phonebook cache be saved.
	''' </summary>
	Public Sub MainEnd()

        Try
            oSIPProxy.System_DeviceDeleteAllRegisterTimeOut()
        Catch
        End Try


        Try
            Dim arr As ArrayList = oSIPProxy.DumpCreateArray
            ' The dump file is written only when the proxy returned at least one line.
            If arr.Count > 0 Then oSIPProxy.DumpWrite(arr)
        Catch
        End Try

        'Very simple phonebook cache
        Try
            ' Timer is VB's seconds-since-midnight counter, so the logged difference is the save
            ' time in seconds.
            Dim t As Double = Timer
            Try

                write_Cache("CacheOK.sys", arrCacheOK)
                write_Cache("CacheNOK.sys", arrCacheNOK)
                log_add("FILE", "Cache saved within " & (Timer - t) & " sec. CacheOK=" & arrCacheOK.Count & " CacheNOK=" & arrCacheNOK.Count)
            Catch
            End Try
        Catch
        End Try


    End Sub

    ''' <summary>
    ''' The order matters: paths first, then INI settings, because the license code and the feature
    ''' switches come from SettingsBS, and only then the license object and the services that depend
    ''' on it.
    ''' </summary>
    Public Sub Main()
        Dim license_AlreadyrunOnce As Boolean = False
        Dim licenseOK As Boolean = False
        Dim licenseOnlineOK As Boolean
        gStartupInProgress = True

        ' Existing comment notes this flag drives the screen and TAPI management routines, and it
        ' is set before any of them run.
        modStartUp.gStartUp = True 'calls all screen and TAPI mgmt routines
        '... preparing the program (registry keys, code, paths, variables)
        InitializeVariables()

        'first read the ini-file for the license code:

        Try
            read_ini_BS("PowerDirectory.ini", False)
        Catch
            'nothing
        End Try

        Try
            read_ini_BS_master("PowerDirectory_Master.ini")
        Catch
            'nothing
        End Try


        ' Resources are read here and again after the phonebooks are reloaded further down.
        modResourceServer.read_resource()

        clsGeneral.OS_Version()

        Try
            'Create Licensing Object and load the data from settings INI
            LicenseRA.AddFromString(SettingsBS.strDeviceList, SettingsBS.strLicenseCode)


            Try
                log_add("INTERN", "License code: " & SettingsBS.strLicenseCode)
                log_add("INTERN", "Footprint: " & LicenseRA.Footprint)
                log_add("INTERN", "License valid: " & LicenseRA.RALicensesOption.isValid)
                log_add("INTERN", "Licensed users: " & LicenseRA.LicenseTotalOriginal)
                log_add("INTERN", "Licensed users valid: " & LicenseRA.LicenseTotal)
                log_add("INTERN", "Licensed users running: " & LicenseRA.LicensedDevices.Count)
                log_add("INTERN", "Licensed feature code: " & LicenseRA.RALicensesOption.Feature)
                If LicenseRA.RALicensesOption.hasValidationDate Then
                    log_add("INTERN", "License valid until: " & LicenseRA.RALicensesOption.ValidationDate.ToShortDateString)
                End If

                licenseOK = LicenseRA.LicenseCheck

                ' End stops the process at once. It is not an exception, so the surrounding Catch
                ' blocks do not intercept it.
                If licenseOK = False Then End
            Catch ex As Exception
                'do nothing
            End Try

        Catch ex As Exception

        End Try

        Try
            ' The process ends if the license is invalid, or if it carries an expiry date that is
            ' no longer valid. Or and And are not short-circuit, so every property is evaluated.
            If (LicenseRA.RALicensesOption.isValid = False) Or ((LicenseRA.RALicensesOption.hasValidationDate = True) And (LicenseRA.RALicensesOption.isDateValid = False)) Then
                End
            End If
        Catch

        End Try


        Try
            timer_LicenseSend = New Timers.Timer()
            ' 24 × 60 × 60 × 1000 = 86,400,000 ms, one day.
            timer_LicenseSend.Interval = 24 * 60 * 60 * 1000   'send license once a day
            timer_LicenseSend.Start()
            licenseOnlineOK = LicenseCheckOnline()
        Catch
            'no op
        End Try


        ' UDP 2631: server lookup (LOOKUPPDSERVER), trace and RELOADBOOKS requests.
        UDPReplyThread.Start()

        ' The SIP UDP side starts only when the settings enable the SIP server.
        If SettingsBS.boolSIPServer = True Then SIPUDPInitiate()

        Start_OtherParameters()

       
        Books.ReloadAllPhonebooks(True)

        modResourceServer.read_resource()


        Try
            'Activate if the option is given:
            If SettingsBS.AutoRefresh = True Then
                ' The timer ticks every 60,000 ms, and CountMinute restarts at zero on each
                ' startup.
                TimerAutoRefreshPhonebook.Interval = 60 * 1000  'msec=60s = every minute
                CountMinute = 0
                TimerAutoRefreshPhonebook.Start()
                log_add("FILE", "Autorefresh timer for phonebooks started: value=" & SettingsBS.AutoRefreshPeriod.ToString)
            Else
                TimerAutoRefreshPhonebook.Stop()
            End If

        Catch

        End Try

        ' Applied after the phonebooks have loaded, so only later web requests use the configured
        ' proxy.
        SetDefaultWebProxy(SettingsBS.strProxyURL)

        ' ------- Load VB modules -------
        LoadVBCode()

        Try
            ' Only construction happens here. A failure is logged under "TCP" and startup goes on
            ' without LDAP.
            If SettingsBS.boolLDAPServer = True Then
                LDAPServer = New clsLDAPServer
                log_add("TCP", "LDAP Server starting...")
            End If
        Catch ex As Exception
            log_add("TCP", "Cannot start LDAPserver: " & ex.Message)
        End Try

        Try
            If SettingsBS.WebServer = True Then
                WebServer = New clsWebServer
                WebServer.Main(SettingsBS.WebServerPort)
            End If
        Catch ex As Exception
            log_add("TCP", "Cannot start HTTP-server: " & ex.Message)
        End Try

        ' TSAPI monitors for the current active device
        Try
            ' TSAPI monitoring starts only when the dial method is TSAPI and PBXServer is not
            ' blank or whitespace.
            If SettingsBS.DialMethod = clsStructINISettings.enumDialMethod.TSAPI Then
                If SettingsBS.PBXServer.Trim.Length > 0 Then
                    Try
                        ' The period is in seconds. The default of 30 gives 30,000 ms, and a
                        ' period of 0 is replaced by 1000 s, giving 1,000,000 ms.
                        If TSAPIRetryPeriodvar = 0 Then TSAPIRetryPeriodvar = 1000
                        mytimerTSAPIRetrial.Interval = 1000 * TSAPIRetryPeriodvar
                        mytimerTSAPIRetrial.Enabled = True
                        mytimerTSAPIRetrial.StartTimer()
                    Catch
                        'nothing todo
                    End Try

                    ' This has its own outer Try, so the monitors are still started even when the
                    ' retry timer setup failed.
                    start_MonitorAll("")
                Else
                    log_add("TSAPI", "TSAPI Monitors are not started because the PBXServer was not configured.")
                End If
            End If

        Catch
            ' do nothing
        End Try

        ' The handler is added only after every startup step, so a process ended earlier by the
        ' license checks exits without running MainEnd.
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub(sender, e) MainEnd()
        gStartupInProgress = False
    End Sub

    ''' <summary>
    ''' Set default proxy web service
    ''' </summary>
    ''' <param name="strProxy"></param>
    ''' <remarks></remarks>
    Public Sub SetDefaultWebProxy(ByVal strProxy As String)
        ' Sets the process-wide default proxy used by WebRequest. A strProxy of Nothing makes
        ' StartsWith throw, and the outer Catch then leaves the current default unchanged.
        Try
            'Set the Web Proxy
            Dim wp As New System.Net.WebProxy
            Dim transfer_uri As Uri
            Dim strurl As String


            If strProxy.StartsWith("http://", System.StringComparison.OrdinalIgnoreCase) OrElse strProxy.StartsWith("https://", System.StringComparison.OrdinalIgnoreCase) Then

                strurl = strProxy
            Else
                strurl = "http://" & strProxy
            End If

            Try
                transfer_uri = New Uri(strurl)
                wp.Address = transfer_uri
                System.Net.WebRequest.DefaultWebProxy = wp
            Catch

            End Try

        Catch
            ' do nothing
        End Try
    End Sub

End Module
