' Holds the state, native bindings and numeric codes of a TSAPI client. Declare statements expose
' the csta32.dll stream, call-control, monitoring, forwarding, agent, routing and escape
' functions, plus server enumeration from enumse32.dll. Each csta32 function takes the stream
' handle as ACShandle_t; acsOpenStream is the one that receives it ByRef, and the private
' dwACSHandle has the same Integer type and is exposed as text by the ACShandle property. Integer
' constants give event class and type codes, forwarding types and licence message pairs.
' Collections, buffers, timers and threads hold per-line, monitor and invoke-ID state for the
' class's members. Two String properties read and set the monitor retry settings.
Imports System.Web.Mail.SmtpMail 'vbcodeadded 25-12-08
Imports System.Timers 'vbcodeadded 30-4-09
Imports System.Web.HttpUtility
Imports Microsoft.Exchange.WebServices.Data
Partial Public Class clsTSAPI
    ''' <summary>
    ''' colTAPILines is a Microsoft.VisualBasic.Collection: its indexes start at 1, string keys
    ''' compare case-insensitively, and Add with a key already present throws, so check Contains
    ''' before adding a keyed item.
    ''' </summary>
    Public colTAPILines As New Collection

    Public ServerType As String = "TSAPI"
    ''' <summary>
    ''' A single bit, 2^24 (16777216), which lies above every value that fits in 24 bits.
    ''' </summary>
    Public Const HOLD_SPECIAL As Integer = &H1000000

    Dim WithEvents mytimerTAPIPollForwardStatus As New MyTimer 'vbcodeadded 5-3-09
    ''' <summary>
    ''' Neither thread field here has an initializer, so both stay Nothing until a Thread is
    ''' assigned to them.
    ''' </summary>
    Dim threadTAPIPollForwardStatus As System.Threading.Thread  'vbcodeadded 16-1-09, 4-3-09
    ''' <summary>
    ''' ArrayList has no locking of its own, so any use of it from more than one of the threads
    ''' declared in this class needs outside synchronization such as SyncLock.
    ''' </summary>
    Dim arrTAPIEvent As New ArrayList 'vbcodeadded 30-12-08
    Dim threadTAPIDataReceived As System.Threading.Thread  'vbcodeadded 16-1-09


    ''' <summary>
    ''' Starts as 3000 NUL characters rather than empty, so it has its full length from
    ''' construction; the private-data buffer below likewise starts as 1000 spaces.
    ''' </summary>
    Dim strPrimeBuffer As String = New String(Chr(0), 3000) 'vbcodeadded 30-12-08
    Dim strPrimeBufferPrivate As String = New String(Chr(32), 1000) 'vbcodeadded 30-12-08
    'vbcodeadded 23-2-09 begin
    Dim strPrimeBufferCompare As String
    ''' <summary>
    ''' The two Compare strings have no initializer and start as Nothing; VB's = operator treats
    ''' Nothing as equal to "", but calling a String member on them throws until they are assigned.
    ''' </summary>
    Dim strPrimeBufferPrivateCompare As String
    Public MyIPAddress As String = "" 'vbcodeadded 16-3-09
    'vbcodeadded 23-2-09 end
    Dim WithEvents testtimer As New MyTimer
    Dim WithEvents startallmonitors_timer As New MyTimer
    Dim WithEvents MonitorLightClear_timer As New MyTimer

    'add timerReadBuffer 27-3-2013
    Dim WithEvents timerReadBuffer As New System.Timers.Timer
    Dim WithEvents timerReadBuffer_watchdog As New MyTimer

    ''' <summary>
    ''' The Thread object is built during field initialization with ReadBuffer as its entry point
    ''' but is not started here; a Thread can be started only once, so a second Start throws
    ''' ThreadStateException.
    ''' </summary>
    Public thread_ReadBuffer As New System.Threading.Thread(AddressOf ReadBuffer)
    Dim prev As Integer
    Dim strCommandLast As String

    Public SystemPBX As String = "BP" 'vbcodeadded 2-8-10
    Public TSAPIStartTime As String = "" 'vbcodeadded 0106-11

    'vbcodeadded 21-3-09 begin
    Public colMonXTable As New Collection
    Public colInvokeIDTable As New Collection
    'vbcodeadded 5-3-09 begin
    Public WithEvents mytimerMonitorRetrial As New MyTimer
    'vbcodeadded 2-8-10 begin
    Public colMonRetrialTable As New Microsoft.VisualBasic.Collection
    Public colUMTextReqTable As New Microsoft.VisualBasic.Collection 'vbcodeadded 2-8-10

    Public arrListPhonebook As New ArrayList 'vbcodeadded 12-3-2013

    Public BPLicense As structBPLicense
    Public BPVersion As structBPVersion
    ''' <summary>
    ''' System.Timers.Timer starts disabled and raises Elapsed on thread-pool threads, so handlers
    ''' run off the caller's thread and can overlap if one takes longer than the interval.
    ''' </summary>
    Dim WithEvents MDELicenseKeepAlive_Timer As New System.Timers.Timer 'vbcodeadded 27-10-2013, removed 21-6-2017
    ''' <summary>
    ''' Collection is a reference type, so every handler receives the same instance the raiser
    ''' passes, and changes one handler makes are seen by later handlers and by the raiser.
    ''' </summary>
    Public Event ObjectArrayEvent(ByVal ObjectCollection As Microsoft.VisualBasic.Collection)
    Dim m_Client As Object 'vbcodeadded 22-12-2014

    ''' <summary>
    ''' VB array bounds are inclusive, giving 201 slots (0 to 200); each slot is Nothing until a New
    ''' ArrayList is assigned to it.
    ''' </summary>
    Public arrListJournal(200) As ArrayList  'added 18-10-2017

    ''vbcodeadded 16-1-09 begin
    Public arrListJournals As New Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' These two private defaults (30 and 1000) are reached from outside the class only through the
    ''' MonitorRetrialPeriod and MonitorRetrialCounter properties.
    ''' </summary>
    Dim MonitorRetryPeriod As Integer = 30
    Dim MonitorRetrycounter As Integer = 1000

    Private intBufferReadSleep As Integer = 300

    Public getBufferFromDLL_isbusy As Boolean
    'vbcodeadded 4-2-10
    Public getBufferFromDLL_count As Long
    Public getBufferFromDLL_countExit As Long
    'vbcodeadded 27-9-11
    Public getBufferAnalyse_count As Long
    Public getBufferUnsolicited_count As Long
    Public getBufferFromDLL_countExitConsecutive As Long
    'vbcodeadded 14-10-09
    Public getBufferFromDLL_check As Long

    'vbcodeadded 16-1-09 begin
    Public threadDeflectCallID As Long
    Public ACDGroupInfo As Object = New Object  'vbcodeadded 25-11-2014


    Dim WithEvents mytimer_SQLread As New MyTimer


    Dim strPrimeBufferLast As String
    Dim strPrimeBufferPrivateLast As String

    Public waitInvokeIDOK As Boolean  'vbcodeadded 20-08-2021
    Public waitInvokeID As Long  'vbcodeadded 20-08-2021

    Public ResponseErr As TSAPIError


#Region "TSAPI Functions"

    'vbcodeadded 19-2-09 begin
    Public Const TIMEDOUT As Long = 999999


    'vbcodeadded 23-10-07 begin
    Public strServer As String


    ''' <summary>
    ''' Only these two mode values are defined, 0 and 1.
    ''' </summary>
    Public Const TS_ASYNC As Integer = 0
    Public Const TS_SYNC As Integer = 1


    Public devicevar As String

    Public msgres As Short
    Public webdialervar As Short

    ''' <summary>
    ''' Defaults to 0 until assigned; its Integer type matches acsOpenStream's ByRef ACShandle_t, so
    ''' it can be passed directly to receive the handle.
    ''' </summary>
    Private dwACSHandle As Integer
    Private strServerNameFull As String 'vbcodeadded 30-4-09

    Public strBMSServerIPAddress As String 'vbcodeadded 2-8-10

    ''' <summary>
    ''' ACShandle_t is ByRef, so the native function writes the new stream handle into the caller's
    ''' variable; the other arguments go in by value, and the Short queue sizes cap at 32767.
    ''' Declare without Unicode or Auto marshals String arguments as ANSI.
    ''' </summary>
    Declare Function acsOpenStream Lib "csta32.dll" (ByRef ACShandle_t As Integer, ByVal InvokeIDType_t As Integer, ByVal InvokeID_t As Integer, ByVal StreamType_t As Integer, ByVal ServerID_t As String, ByVal LoginID_t As String, ByVal Passwd_t As String, ByVal Appname_t As String, ByVal Level_t As Integer, ByVal Version_t As String, ByVal sendQSize_t As Short, ByVal sendExtraBufs_t As Short, ByVal recvQSize_t As Short, ByVal recvExtraBufs_t As Short, ByVal privatedata_t As IntPtr) As Integer
    ''' <summary>
    ''' Private data is declared as IntPtr, String or Long depending on the function; the argument
    ''' must match the declared type, and Long is 64-bit in VB.NET, so editing a declaration changes
    ''' what is passed to the native code.
    ''' </summary>
    Declare Function acsAbortStream Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal privatedatavar As IntPtr) As Integer
    Declare Function acsCloseStream Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal privatedatavar As Long) As Integer

    Declare Function cstaMakeCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal calling_t As String, ByVal called_t As String, ByVal privatedatavar As String) As Integer
    ''' <summary>
    ''' Call identifiers are Byte arrays in these declarations but String in cstaClearCall,
    ''' cstaAnswerCall, cstaPickupCall and cstaDeflectCall, so the same identifier must be shaped to
    ''' suit whichever function is called.
    ''' </summary>
    Declare Function cstaConsultationCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal callID_t() As Byte, ByVal called_t As String, ByVal privatedatavar As String) As Integer
    Declare Function cstaTransferCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal callID1_t() As Byte, ByVal p3() As Byte, ByVal privatedatavar As String) As Integer
    Declare Function cstaConferenceCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal callID1_t() As Byte, ByVal callID2_t() As Byte, ByVal privatedatavar As String) As Integer
    Declare Function cstaClearCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal callID_t As String, ByVal privatedatavar As Long) As Integer
    Declare Function cstaClearConnection Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal callID_t() As Byte, ByVal privatedatavar As String) As Integer
    Declare Function cstaHoldCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal callID_t() As Byte, ByVal reservation_t As Short, ByVal privatedatavar As String) As Integer
    Declare Function cstaRetrieveCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal callID_t() As Byte, ByVal privatedatavar As String) As Integer
    Declare Function cstaAnswerCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal callID_t As String, ByVal privatedatavar As Long) As Integer

    Declare Function cstaCallCompletion Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal featutetyp_t As Short, ByVal callID_t() As Byte, ByVal privatedatavar As String) As Integer

    ''' <summary>
    ''' eventbufsize_t and numevents_t are ByRef so the native side can write back into them; both
    ''' are Short, limiting the values they carry to 32767.
    ''' </summary>
    Declare Function acsGetEventPoll Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal eventbuf_t As String, ByRef eventbufsize_t As Short, ByVal privatedatavar As String, ByRef numevents_t As Short) As Integer

    Declare Function cstaMonitorDevice Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal filter_t As String, ByVal privatedatavar As IntPtr) As Integer
    ''' <summary>
    ''' Same native entry point as cstaMonitorDevice, declared a second time so the private data can
    ''' be passed as a String instead of an IntPtr. Pick the name that matches the private-data form
    ''' being sent.
    ''' </summary>
    Declare Function cstaMonitorDevicePrivate Lib "csta32.dll" Alias "cstaMonitorDevice" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal filter_t As String, ByVal privatedatavar As String) As Integer
    Declare Function cstaMonitorStop Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal moncrossref_t As Integer, ByVal privatedatavar As Long) As Integer

    Declare Function cstaPickupCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal connectID_t As String, ByVal device_t As String, ByVal privatedatavar As Long) As Integer
    Declare Function cstaSetMsgWaitingInd Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal messages_t As Short, ByVal privatedatavar As Long) As Integer
    Declare Function cstaSnapshotDeviceReq Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal privatedatavar As Long) As Integer
    Declare Function cstaDeflectCall Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal CALLID As String, ByVal defltarget_t As String, ByVal privatedatavar As Long) As Integer

    Declare Function cstaQueryForwarding Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal privatedatavar As Long) As Integer
    ''' <summary>
    ''' forwardingtype_t and forwardingON_t are Integer, the same type as the FWD_ constants
    ''' declared in this class.
    ''' </summary>
    Declare Function cstaSetForwarding Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal forwardingtype_t As Integer, ByVal forwardingON_t As Integer, ByVal destination_t As String, ByVal privatedatavar As Long) As Integer


    Declare Function cstaQueryAgentState Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal privatedatavar As Long) As Integer
    Declare Function cstaSetAgentState Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal agentmode_t As Short, ByVal agentID_t As String, ByVal agentgroup_t As String, ByVal password_t As String, ByVal privatedatavar As Long) As Integer
    Declare Function cstaQueryDoNotDisturb Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal privatedatavar As Long) As Integer
    Declare Function cstaSetDoNotDisturb Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal messages_t As Short, ByVal privatedatavar As Long) As Integer

    Declare Function cstaRouteRegisterReq Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal device_t As String, ByVal privatedatavar As Long) As Integer

    Declare Function cstaEscapeService Lib "csta32.dll" (ByVal ACShandle_t As Integer, ByVal InvokeID_t As Integer, ByVal privatedatavar As String) As Integer

    ''' <summary>
    ''' A Sub, so it returns no status; its only argument is a String passed by value.
    ''' </summary>
    Declare Sub enumserver Lib "enumse32.dll" (ByVal enumserv_t As String)
    Declare Function getlpstr Lib "enumse32.dll" (ByVal lpString1 As String) As Integer

#End Region


    'vbcodeadded 21-12-08
    'vbcodeadded 23-10-07
    Public Const EventClassPos As Integer = 5
    Public Const EventTypePos As Integer = 7
    Public Const add32 As Integer = 2
    Public devindex As Integer
    Public Const EVENTMESSAGE As Integer = 4 'vbcodeadded 14-9-09
    Public Const CONFEVENT As Integer = 5
    Public Const SYSEVENT As Integer = 6
    Public Const SYSSTATEVENT As Integer = 106

    Public Const OPENSTREAMCONFEVENT As Integer = 2
    Public Const ROUTEGROUP As Integer = 3
    Public Const ROUTEREQUESTEVENT As Integer = 130 'vbcodeadded 15-1-09

    Public Const ACS_UNIVERSALFAILURE As Integer = 7 'vbcodeadded 18-12-08   
    Public Const CSTA_UNIVERSALFAILURE As Integer = 53 'vbcodeadded 20-12-08

    Public Const MAKECALLCONFEVENT As Integer = 24 'vbcodeadded 18-11-09
    Public Const CONSULTATIONCALLCONFEVENT As Integer = 14 'vbcodeadded 5-5-10
    Public Const MONITORCONFEVENT As Integer = 114 'vbcodeadded 30-12-09 highest priotity, igot it before MAKECALLCONFEVENT 
    Public Const SNAPSHOTCONFEVENT As Integer = 123
    Public Const PICKUPEVENT As Integer = 18 'vbcodeadded 30-12-08
    Public Const FORWARDINGUPDATES As Integer = 70 'vbcodeadded 09-08-2107
    Public Const MESSAGEWAITING As Integer = 71 'vbcodeadded 09-08-2107
    Public Const DIVERTEDEVENT As Integer = 58 'vbcodeadded 23-6-09
    Public Const FORWARDINGCONFEVENT As Integer = 32 'vbcodeadded 5-2-09
    Public Const CSTA_SET_FWD_CONF As Integer = 48 'vbcodeadded 12-3-2013
    Public Const AGENTSTATECONFEVENT As Integer = 34 'vbcodeadded 5-2-09
    Public Const DONOTDISTURBCONFEVENT As Integer = 30 'vbcodeadded 11-2-2013

    'vbcodeadded 23-10-07 end
    Public Const CLEARCONNECTIONCONFEVENT As Integer = 10  'vbcodeadded 12-4-2015

    'vbcodeadded 28-8-08 begin -- >>
    Public Const DELIVEREDEVENT As Integer = 57
    Public Const ESTABLISHEDEVENT As Integer = 59
    Public Const CONNECTIONCLEAREDEVENT As Integer = 56
    Public Const INITIATEDCONNECTION As Integer = 66 'vbcodeadded 25-3-09, 5-3-09
    Public Const ORIGINATEDEVENT As Integer = 63 'vbcodeadded 12-11-09
    Public Const HELDEVENT As Integer = 61 'vbcodeadded 25-3-09, 5-3-09
    Public Const RETRIEVEDEVENT As Integer = 65 'vbcodeadded 25-3-09, 16-4-09
    Public Const TRANSFEREDEVENT As Integer = 67 'vbcodeadded 25-3-09
    Public Const FAILEDEVENT As Integer = 60 'vbcodeadded 25-3-09
    Public Const CONFERENCEEVENT As Integer = 55 'vbcodeadded 20-9-09
    Public Const NETWORKREACHEDEVENT As Integer = 62 'vbcodeadded 25-3-09

    Public Const MONITORSTOPCONFEVENT As Integer = 118 'vbcodeadded 16-1-09
    ''' <summary>
    ''' Declared Long unlike its neighbours, so expressions comparing an Integer against it widen to
    ''' Long.
    ''' </summary>
    Public Const MONITORSTOPEVENT As Long = 119 'vbcodeadded 16-1-09
    Public Const LOGGEDOFFEVENT As Integer = 73
    Public Const LOGGEDONEVENT As Integer = 72
    Public Const NOTREADYEVENT As Integer = 74
    Public Const READYEVENT As Integer = 75
    Public Const WORKNOTREADYEVENT As Integer = 76
    Public Const WORKREADYEVENT As Integer = 77

    Public Const DEFLECTIONCONFEVENT As Integer = 16 'vbcodeadded 16-1-09
    'vbcodeadded 28-8-08 end -- >>

    Public Const FWD_IMMEDIATE As Integer = 1 'vbcodeadded 30-12-08
    Public Const FWD_BUSY As Integer = 2 'vbcodeadded 30-12-08
    Public Const FWD_NO_ANS As Integer = 3 'vbcodeadded 30-12-08
    ''' <summary>
    ''' The sequence continues at 4 to 7, giving FWD_ constants 1 through 7 with no gaps.
    ''' </summary>
    Public Const FWD_BUSY_INT As Integer = 4 'vbcodeadded 23-3-09
    Public Const FWD_BUSY_EXT As Integer = 5 'vbcodeadded 23-3-09
    Public Const FWD_NO_ANS_INT As Integer = 6 'vbcodeadded 23-3-09
    Public Const FWD_NO_ANS_EXT As Integer = 7 'vbcodeadded 23-3-09


    ''' <summary>
    ''' Licence messages come in pairs where each request code is odd and its response is one
    ''' higher: 13/14, 15/16 and 17/18.
    ''' </summary>
    Public Const P_LIC_GET_REQ As Integer = 13
    Public Const P_LIC_GET_RSP As Integer = 14

    Public Const P_LIC_KA_REQ As Integer = 15 'vbcodeadded 27-10-2013
    Public Const P_LIC_KA_RSP As Integer = 16 'vbcodeadded 27-10-2013

    Public Const P_LIC_REL_REQ As Integer = 17 'vbcodeadded 09-08-2107
    Public Const P_LIC_REL_RSP As Integer = 18 'vbcodeadded 09-08-2107

    ''' <summary>
    ''' Three Short values, 0 to 2; monitorlight below is also Short, so it can hold any of them
    ''' without conversion.
    ''' </summary>
    Public Const NOCHANGE As Short = 0
    Public Const RED As Short = 1
    Public Const BLACK As Short = 2

    'change monitor  25-8-09
    Public monitorlight As Short
    ''' <summary>
    ''' Inclusive bounds make this 301 x 3 x 6 = 5418 Integers, all zero at construction; an index
    ''' past any bound throws IndexOutOfRangeException.
    ''' </summary>
    Public PHONE_STATEX(300, 2, 5) As Integer  'vbcodeadded 3-4-09

    Public line_no As Short


    '<<<<<<<<<<<<<<<<<<<<<<<<<<<< Start FCChat

    Public Const ID As Short = 0
    ''' <summary>
    ''' ID through CONNECTIONSTATE take the values 0 to 4 in declaration order.
    ''' </summary>
    Public Const CALLID As Short = 1
    Public Const BUTTONSTATE As Short = 2
    Public Const IAMTHECALLER As Short = 3
    Public Const CONNECTIONSTATE As Short = 4
    Public last_held_CallID As Integer  '20071217 FCChat
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<< Stop FCChat
    'not used anymore 31-12-2012
    Public find_free_line As Short

    'OBSOLETE 21-7-2013
    Public logname As String
    Public logactivevar As Short
    Public STATE1 As Object
    Public STATE2 As Short

    'not used anymore 31-12-2012
    Public not_loaded As Short

    Public ring_device As String
    Public systemtimevar As Short
    Public calling_number As String

    Public pickup_animation_device As Short
    Public pickup_animation_yes As Short

    Public update_linenumber As Object  'changed from Integer 19-8-08

    Public activeLine As Short 'make bigger  10-7-10

    Public pick_up_now As Short 'vbcodeadded 25-5-09
    Public pick_up_ID_string As String  'vbcodeadded 25-5-09

    Public pickupID As Integer  'vbcodeadded 6-1-2018  20071217 FCChat
    Public pickupcallID As Integer  'vbcodeadded 6-1-2018   20071217 FCChat
    Public pickupnow As Short
    Public globalpickupdevice As String
    Public ispickedup As Short

    Private Call_ID_def As Call_ID_struct

    Public autoclientvar As Short

    Public numevents As Short 'vbcodeadded 23-10-07

    Public openstreamOK As Short  'vbcodeadded 26-11-07

    Public WaitforInvokeID As Integer  'vbcodeadded 23-10-07
    Public InvokeID As Integer  'vbcodeadded 23-10-07

    'moved from class_tapi
    Public AppName As String = "                     "
    ''' <summary>
    ''' AppName and version start as 21 spaces rather than empty, as do primeventbuf and
    ''' primereceiveprivate further down.
    ''' </summary>
    Public version As String = "                     "
    ''' <summary>
    ''' These queue sizes have the same Short types as acsOpenStream's queue parameters and default
    ''' to 0 because they have no initializer.
    ''' </summary>
    Public sendQSize As Short
    Public sendExtraBufs As Short
    Public recvQsize As Short
    Public recvExtraBufs As Short

    ''' <summary>
    ''' Inclusive bounds give 256, 16 and 256 entries; every entry is Nothing until filled, and an
    ''' index beyond the bound throws IndexOutOfRangeException.
    ''' </summary>
    Public ACSerror(255) As String
    Public ACSreturn(15) As String
    Private Universalerror(255) As String

    'vbcodeadded 30-12-08
    Public eventbuf As String
    Public receiveprivate As String

    Public pointer1 As Integer  'vbcodeadded 30-12-08

    'vbcodeadded 30-12-08
    Public primeventbuf As String = "                     "
    Public primereceiveprivate As String = "                     "

    'vbcodeadded 30-12-08
    Private InvokeIDType As Integer = 1
    ''' <summary>
    ''' InvokeIDType and Streamtype both default to 1, while level has no initializer and stays 0;
    ''' they share names with acsOpenStream's InvokeIDType_t, StreamType_t and Level_t parameters.
    ''' </summary>
    Private Streamtype As Integer = 1
    Private level As Integer

    'vbcodeadded 30-12-08
    Public Event ReceivedData(ByVal indatastring As String)
#Region " TSAPI structures and enumerations "


#End Region

    ''' <summary>
    ''' Returns strServer unchanged, so it is Nothing until that field is assigned; ServerNameFull
    ''' works the same way on strServerNameFull.
    ''' </summary>
    Public ReadOnly Property ServerName() As String
        Get
            Return strServer
        End Get
    End Property

    Public ReadOnly Property ServerNameFull() As String
        Get
            Return strServerNameFull
        End Get
    End Property

    ''' <summary>
    ''' CStr of the Integer handle: a handle of 12 reads as "12", and before any handle is stored it
    ''' reads as "0".
    ''' </summary>
    Public ReadOnly Property ACShandle() As String
        Get
            Return CStr(dwACSHandle)
        End Get
    End Property

    ''' <summary>
    ''' The setter converts with CInt, so "45" stores 45, a fractional string such as "2.5" rounds
    ''' half to even and stores 2, and non-numeric or empty text throws InvalidCastException and
    ''' leaves the old value.
    ''' </summary>
    Public Property MonitorRetrialPeriod() As String
        Get
            Return CStr(MonitorRetryPeriod)
        End Get
        Set(ByVal value As String)
            MonitorRetryPeriod = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Same conversion rules as MonitorRetrialPeriod: the getter returns "1000" until set, and the
    ''' setter throws on text CInt cannot parse.
    ''' </summary>
    Public Property MonitorRetrialCounter() As String
        Get
            Return CStr(MonitorRetrycounter)
        End Get
        Set(ByVal value As String)
            MonitorRetrycounter = CInt(value)
        End Set
    End Property

End Class
