''' <summary>
''' The settings of Data\PowerDirectory.ini (the server's configuration, written by the
''' configuration tool and read by read_ini_BS). The comments name the section and key of each
''' member; members without one are not stored in the file.
''' </summary>
Public Class clsStructINISettings

    ''' <summary>
    ''' [Add-In] DialMethod: the values the configuration tool and the add-in store (NONE is
    ''' "no dialing"); the server's names for the same values follow.
    ''' </summary>
    Public Enum enumDialMethod
        NONE = -1
        FREE = 0
        MX_ONE = 1
        BACKSTAGE = 2
        TEL = 3
        WTAI = 4
        TAPI = 5
        TSAPI = 6
        WindowsMessanger = TAPI
        WindowsMessangerAlt1 = WTAI
        WindowsMessangerAlt2 = TEL
    End Enum

    '[License]
    Public strLicenseCode As String = ""
    Public LicenseType As Integer = 0
    Public LicenseURL As String = ""
    Public LicenseFile As String = ""
    '[Security] DeviceList, IPAddressesAllowed, MaxResultEntries, SubmitMethod
    Public strDeviceList As String = ""
    Public strIPAddressesAllowed As String = ""
    Public intWebListLimit As Integer = 100
    Public strSubmitMethod As String = "GET"
    '[Language] Language: row of the resource table
    Public resvar As Integer = 0
    '[System] CacheMax, SystemCheckTimerSec, SynchronizedStatus
    Public CacheMax As Integer = 10000
    Public SystemCheckTimerSec As Integer = 60
    Public RAStatus As String = ""
    '[Numberplan]
    Public strLineAccess As String = "0"
    Public strPredigitsInternational As String = "00"
    Public strPredigitsNational As String = "0"
    Public strAreaCode As String = ""
    Public strAreaCodeAlternative As String = ""
    Public strCountryCode As String = ""
    Public strCountryCodeName As String = ""
    Public strOwnPublic As String = ""
    Public intMaxDigitInternalNumber As Integer = 4
    Public boolCutAccessCode As Boolean = False
    Public boolMakeFullNumber As Boolean = False
    Public boolCOLP As Boolean = False
    Public boolCOLPCutAccessCode As Boolean = False
    Public boolCOLPCutAccessCodeDelivered As Boolean = False
    Public pauseintervalvar As Integer = 0
    Public EmergencyListvar As String = "110,112"
    Public Vanityvar As String = ""
    Public strSMSMobile As String = ""
    '[Environment] WebServer, WebServerPort, WebServerPublicIP
    Public WebServer As Boolean = False
    Public WebServerPort As Integer = 80
    Public WebServerPublicIP As String = ""
    '[SIP] SIPServer, SIPRegistrar, SIPPortRegistrar, SIPMyRegistrar, SIPMyPortRegistrar, SIPPassword
    Public boolSIPServer As Boolean = False
    Public SIPRegistrar As String = ""
    Public SIPPortRegistrar As String = "5060"
    Public SIPMyRegistrar As String = ""
    Public SIPMyPortRegistrar As Integer = 5060
    Public SIPPassword As String = ""
    '[Phonebook]
    Public AutoRefresh As Boolean = False
    Public AutoRefreshPeriod As enumRefreshPeriod = enumRefreshPeriod.EveryDay
    ''' <summary>NameSearchMethod: a value of modApplication.enumCompareType.</summary>
    Public NameSearchMethod As Integer = 3
    Public phonebook1var As String = ""
    Public phonebook2var As String = ""
    Public BookPrivateSynchvar As Boolean = False
    Public BookCommonSynchvar As Boolean = False
    Public BookSynchRecordsMax As Integer = 10000
    Public BPInternGetAllBooks As Boolean = False
    Public PhonebookAutoAddvar As String = ""
    Public PhoneBooksVisibilityvar As String = ""
    Public LookupSubstringvar As Boolean = False
    Public LookupSubstringDigits As Integer = 2
    Public IntWebLookup As Boolean = False
    Public IntWebLookupBook As String = ""
    Public IntWebTimeOut As Integer = 5
    '[LDAP] LDAP, LDAPServerPort, LDAPSeparateRecords, LDAPAddEmptyPhoneAttribute
    Public boolLDAPServer As Boolean = False
    Public dwLDAPServerPort As Integer = 389
    Public LDAPSeparateRecords As Boolean = True
    Public LDAPAddEmptyPhoneAttribute As Boolean = False
    '[EXPORT] ExportFile, ExportFileName, ExportFileType, ExportFields, ExportSeparator, ExportQuotes
    Public boolExportFileServer As Boolean = False
    Public ExportFileName As String = ""
    Public ExportFileType As String = "CSV"
    Public ExportFields As String = "NAME,PHONE"
    Public ExportSeparator As String = ","
    Public ExportQuotes As Boolean = False
    '[Internet] ProxyURL, ProxyUser, ProxyPassword (both stored encrypted), UrlMap, UrlHelp,
    'MapRouteStartAddress, MapRouteSearchMethod, MapRouteStartTarget, GoogleKey, UnitSystem
    Public strProxyURL As String = ""
    Public ProxyUser As String = ""
    Public ProxyPassword As String = ""
    Public URLMap As String = ""
    Public URLHelp As String = ""
    Public MapRouteStartAddress As String = ""
    ''' <summary>Three flags "0"/"1": route, route map, distance calculation.</summary>
    Public MapRouteSearchMethod As String = "100"
    Public StartTarget As String = "START"
    Public GoogleKey As String = ""
    Public UnitSystem As String = "KM"
    '[Add-In] DialMethod, DialParams, PBXServer, UserDevice ("user||device" list)
    Public DialMethod As enumDialMethod = enumDialMethod.NONE
    Public DialParams As String = ""
    Public PBXServer As String = ""
    Public UserDevice As String = ""

    'Not stored in the file
    Public servernamevar As String = System.Environment.MachineName
    Public MSUControlSlavevar As String = "0"
    Public strPBX As String = ""
    Public devicevar As String = ""
    Public blfpasswordvar As String = ""
    Public blfmasterpasswordvar As String = ""
    Public webdialervar As Boolean = False
    Public OLSychSleep As Integer = 0
    Public TraceOn As Boolean = False
    Public TraceTimes As Boolean = False
    Public TraceScrollLines As Integer = 0
    Public mainheightvar As Integer = 0
    Public mainleftvar As Integer = 0
    Public maintopvar As Integer = 0
    Public mainwidthvar As Integer = 0
    Public strFixedInfo(7) As String
    Public strFixedInfoFormat(7) As String
    Public strFixedInfoComplete(7) As String

    ''' <summary>
    ''' A copy of the settings (the arrays are shared with the original).
    ''' </summary>
    Public Function Clone() As clsStructINISettings
        Return CType(MemberwiseClone(), clsStructINISettings)
    End Function

End Class

''' <summary>
''' [Phonebook] AutoRefreshPeriod: how often the auto-refresh timer reloads the books.
''' </summary>
Public Enum enumRefreshPeriod
    Immediately
    Every10Min
    Every30Min
    EveryHour
    Every2Hours
    Every4Hours
    Every8Hours
    Every12Hours
    EveryDay
    Every2Days
    Every3Days
    Every4Days
    EveryWeek
    Every2Weeks
    Every30Days
End Enum
