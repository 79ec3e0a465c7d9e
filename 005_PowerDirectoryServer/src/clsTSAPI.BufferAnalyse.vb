' Decodes one TSAPI event buffer and turns it into state changes on monitored devices and text
' reports sent through TestCallback. The event type byte of the strBuffer parameter first decides
' whether the buffer is an ACS or CSTA universal failure. Otherwise the class byte at position 5
' and the type byte at position 7 of the shared eventbuf field select a confirmation, a system
' status event or an unsolicited call event. Confirmations are matched to their request through
' colInvokeIDTable, and unsolicited events are matched to a device through colMonXTable, so a
' monitor has to be confirmed before its call events can be mapped. Call events update the
' device's PhoneStates array, where line n is reported under key 27 + n, and each report pairs
' comma-separated text with the shared strCallEstData record.
Imports Microsoft.VisualBasic
Imports System.Math
Imports System
Imports System.IO
Imports System.Object
Imports System.Management
Imports System.Collections
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Convert
Imports System.Text.RegularExpressions

Partial Public Class clsTSAPI

    ''' <summary>
    ''' Processes one buffer and returns nothing; results leave through TestCallback calls, log_add
    ''' entries and shared state such as waitInvokeIDOK, openstreamOK, SystemPBX, activeLine, the
    ''' monitor tables and the PhoneStates of device objects. strBufferPrivate is read once for its
    ''' private-data type and is then reused as the outgoing message text; because it is ByVal, the
    ''' caller's string is not changed. Exceptions raised inside the main Try that no branch handler
    ''' catches end in the outer Catch, which only logs them.
    ''' </summary>
    Sub BufferAnalyse(ByVal strBuffer As String, ByVal strBufferPrivate As String)
        Dim intZiffer As Integer
        ' One strucCallData record is filled step by step and passed to every TestCallback in this
        ' call; a field set for an earlier report stays in it unless a later step overwrites it,
        ' so each report also carries whatever the current branch did not reset.
        Dim strCallEstData As strucCallData
        Dim lngProt As Integer
        Dim indexConnection As Integer
        Dim indexMonitor As Integer
        Dim Z1 As Integer
        Dim X1 As Integer
        Dim X As Integer
        Dim strCaller As String
        Dim i3 As Integer
        Dim i4 As Integer
        Dim i5 As Short
        Dim intBuffer As Integer
        Dim OKEY7 As Boolean
        Dim indexEvent As Integer
        Dim USDF As Short
        Dim objMonX As clsMonXTable
        Dim objStream As clsStreamTable
        Dim strXRef As String
        Dim objDevice As clsStrucDevice
        Dim update As clsStrucDevice
        Dim intSnapCallState As Short
        Dim valCallID As Object
        Dim intErrorEvent As Integer
        Dim strBuf_Private As String
        Dim indexBuf_Private As Integer
        Dim strBufCallID As String
        Dim indexCall As Integer
        Dim strBufCaller As String
        Dim strBufDevice As String
        Dim strSnaptmp As String
        Dim MaxBufferLen As Integer
        Dim forwardState As Short
        Dim strTemp As String
        Dim connectionnumber As Integer

        Dim strInternal As String
        Dim strExternal As String

        Dim strConnectionID As Integer
        Dim strConnectingDevice As String
        Dim strCalledDevice As String
        Dim strDiverting As Integer
        Dim strLastRedirecting As String
        Dim btnState As Integer

        Dim objACD As clsACDQueue
        Dim objMonACD As clsMonACDX
        Dim strr As String
        Dim objPickupInfo As clsPickupX

        Dim dim_int As Integer

        Dim objInvokeID_Destination As clsInvokeIDTable
        Dim strErrorDescription As String
        Dim strCallerLine As String = ""
        Dim strCallerLineTrim As String
        Dim strCallerLinelong As String = ""
        Dim strCalled As String
        Dim caller As String
        Dim calleddev As String
        Dim inject_snapstart As Integer
        Dim receive_call_id As Integer
        Dim receive_moncrossref As Integer
        Dim ZW As Integer
        Dim headerlength As Integer
        Dim eventwaitconsulcallconf As Integer
        Dim activeButton As Short
        Dim intBuffer_public As Integer
        Dim intBufferPrivate As Integer

        connectionnumber = 0
        indexCall = 0
        intSnapCallState = 0
        strCallEstData = New strucCallData
        objStream = Nothing
        OKEY7 = False
        Dim eventbufprivate As String = ""
        ' Starts as "-999" and is replaced by the invoke ID in the confirmation path and by the
        ' monitor cross-ref ID in the monitor confirmation.
        Dim strCallID As String = "-999"
        Dim an As String = ""
        objDevice = Nothing
        Dim strSwitch As String
        ' Guards the single-pass event loop: it stays 0 unless the unsolicited-event setup
        ' completes and sets it to -1, and the loop exits as soon as it reads 0.
        Dim indexMonX As Short = 0
        intErrorEvent = 0
        valCallID = Nothing
        btnState = 0
        intBuffer = 0
        Dim forwardingOn As Boolean
        Dim lngIsPrivate As Integer
        indexEvent = 0

        Dim strtemp2 As String = ""

        strBufCaller = ""
        strBufCallID = ""
        strBufDevice = ""
        update = Nothing
        intBuffer = 0
        Dim value As Object
        Dim value1 As Object
        strBuf_Private = ""
        Dim monitorCallsVia As String
        Dim blnMDEOK As Boolean
        Dim lngenduserlen As Integer
        Dim enterprisemode As Boolean

        Dim Noreturn As Boolean
        MaxBufferLen = 0
        Dim tmpDev As String
        Dim stru1 As String
        Dim strMisc1 As String
        Dim tmpDisplay As String

        Dim ftUTCMonitorStartTime As String
        Dim xRefID As Integer

        ' Holds one string per call entry cut out of a snapshot confirmation; the last four
        ' characters of each entry carry that call's ID.
        Dim byteBuffer2() As String

        Dim statement As String
        Dim statement0 As String
        Dim statement1 As String
        Dim stmp As String

        Dim Denon As Boolean


        ' With debug_time on, logs the seconds elapsed since jetzt_getBufferfromDLL; the same
        ' pattern marks the later stages of the analysis.
        If debug_time Then log_add("TSAPI", ServerName & " BufferAnalyse lasted  BufferAnalyse begin  " & (Timer - jetzt_getBufferfromDLL) & " sec")

        Try


            ' The counter wraps: when the increment makes it 1000001 it is set back to 0, so it
            ' cannot overflow an Integer.
            getBufferAnalyse_count = getBufferAnalyse_count + 1
            If getBufferAnalyse_count > 1000000 Then
                getBufferAnalyse_count = 0
            End If


            ' strServer becomes strComputer, which the status reports append to the device after
            ' "$$", e.g. "4711$$SRV1".
            strCallEstData.strComputer = strServer

            strInternal = ""
            strConnectingDevice = ""
            strDiverting = 9999999
            strtemp = ""

            devicevar = "6072"
            devindex = 0

            ' Mid is 1-based, so this is the seventh character of the parameter, the event type
            ' that the outer Select tests for the two failure types. A buffer shorter than seven
            ' characters makes Asc fail on an empty string, and the outer Catch logs it.
            intBuffer = Asc(Mid(strBuffer, 7, 1))
            intBuffer_public = Asc(Mid(eventbuf, 7, 1))
            strConnectionID = 0

            'dwbInvokeID as word from tsapi, from version 3.10.6.19 on converted in TheBuffer as ASN.1 Integer
            'but then WaitforInvokeID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 2))) is not appropriate

            If Asc(Mid(eventbuf, 5, 1)) = 5 Then
                ' For class 5, the four bytes from position 9 are reversed by Mirror and converted
                ' by string2dec into the invoke ID of the answered request. Storing it in
                ' dwInvokeIDTSAPI and setting boolSolicitedEvent marks the record as a reply;
                ' later steps reuse the same number to look up the request and to compare it with
                ' waitInvokeID.
                strConnectionID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4)))
                strCallEstData.dwInvokeIDTSAPI = strConnectionID
                strCallEstData.boolSolicitedEvent = True
            End If

            If debug_time Then log_add("TSAPI", ServerName & " BufferAnalyse lasted before Private Data " & (Timer - jetzt_getBufferfromDLL) & " sec")


            ' Private data is examined only when the trimmed private buffer has content; an empty
            ' one skips the whole block, including the name lookup.
            If Len(clsGeneral.Mytrim(strBufferPrivate)) > 0 Then
                intBufferPrivate = Asc(Mid(strBufferPrivate, 7, 1))
                ' The private buffer's own seventh character picks the private event type. Of the
                ' listed cases only SNAPSHOTCONFEVENT does any work; the rest fall through with no
                ' action.
                Select Case Asc(Mid(strBufferPrivate, 7, 1))
                    Case 1

                        'CLEAR_CONNECTION_REQ

                    Case 14

                        'RETRIEVE_CALL_REQ

                    Case 16

                        'DEFLECT_CALL_REQ

                    Case 18

                        'GROUP_PICKUP_REQ

                    Case INITIATEDCONNECTION

                    Case 68

                        'CONFERENCECALL_REQ

                    Case LOGGEDONEVENT

                    Case 82

                        'MONITORDEVICE_REQ

                    Case 95

                        'GET_ADDRESSDEVICE_CONF

                    Case 96

                        'OPEN_STREAM_CONF

                    Case 101

                        'CLEAR_CONNECTION_CONF

                    Case 110

                        'deviceheldcallcon

                    Case 115

                        'transfercallcon

                    Case 122

                        'CONFER_ CALL_CONF

                        '-----------------------------------------------
                    Case SNAPSHOTCONFEVENT

                        strExternal = ""
                        ' These start as empty strings so that the log line and displayname.Length
                        ' below work even when parsing fails early; Length on Nothing would throw.
                        Dim displayname As String = ""
                        Dim name2 As String = ""
                        strSwitch = ""

                        Try
                            ' The parsed text is taken from the receiveprivate field, not from the
                            ' strBufferPrivate parameter. The first 38 characters are dropped and
                            ' the rest is read as fixed fields: 12 characters of internal device,
                            ' then 4 characters of switch ID, then the external number with the
                            ' length given by MAKECALLCONFEVENT.
                            receiveprivate = Mid(receiveprivate, 39)

                            ' For example, if the remainder starts with "4711" padded to 12
                            ' characters, Mytrim yields strInternal "4711", and the switch ID is
                            ' the next four characters, 13 to 16.
                            strInternal = clsGeneral.Mytrim(Mid(receiveprivate, 1, 12))

                            strSwitch = Mid(receiveprivate, 13, 4)
                            strExternal = clsGeneral.Mytrim(Mid(receiveprivate, 17, MAKECALLCONFEVENT))

                            ' Only a device known to getDevice for this server gets a name; an
                            ' unknown device skips the lookup but still produces the log entry
                            ' below.
                            objDevice = getDevice(strInternal, ServerName)

                            If Not objDevice Is Nothing Then

                                Dim succForName As Boolean
                                Dim colName As New ArrayList
                                Dim objDirectoryname As AllPhoneBooks.strucPhonebookData

                                ' FindName returns the phone book matches for the external number,
                                ' and only the first entry is used. With no match, colName(0)
                                ' throws, the empty Catch swallows the error, and displayname
                                ' stays "", so no name is stored.
                                colName = FindName(strExternal, True)

                                Try
                                    displayname = ""

                                    objDirectoryname = CType(colName(0), AllPhoneBooks.strucPhonebookData)
                                    displayname = objDirectoryname.Name

                                Catch
                                End Try

                                If displayname.Length > 0 Then

                                    ' Before SetDirectoryname stores the name for the device and
                                    ' switch ID, it is passed through AdaptCharacter with mode 0.
                                    name2 = clsGeneral.AdaptCharacter(displayname, 0)

                                    connectionnumber = SetDirectoryname(strInternal, strSwitch, name2)

                                End If


                            End If

                        Catch ex As Exception

                            ' The inner Try keeps a failing log call from throwing out of this
                            ' Catch handler.
                            Try
                                log_add("TSAPI", "Alpha Tag request error: Device=" & strInternal & " " & ex.Message & " " & ex.StackTrace)
                            Catch
                            End Try

                        End Try


                        ' Logged for each SNAPSHOTCONFEVENT private event, whether or not a name
                        ' was found. The ID shown is the four switch characters reversed with
                        ' StrReverse and converted by string2dec.
                        log_add("TSAPI", "Alpha Tag request: Device=" & strInternal & ", Caller=" & strExternal & ", ID=" & clsGeneral.string2dec(StrReverse(strSwitch)) & " --->Name=" & displayname)

                    Case 129

                End Select

            End If 'ENDE statebuf

            If debug_time Then log_add("TSAPI", ServerName & " BufferAnalyse lasted after Private Data " & (Timer - jetzt_getBufferfromDLL) & " sec")

            Select intBuffer

                ' Type 7 of the parameter buffer is handled as an ACS universal failure, as the
                ' log text says; the error code is the two bytes at position 9, reversed and
                ' decoded.
                Case 7


                    Try

                        indexEvent = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 2)))
                        USDF = 0
                        If indexEvent >= 1000 Then USDF = 920
                        strErrorDescription = ""

                        ' strErrorDescription is still empty at this point, so the log shows only
                        ' the number.
                        log_add("TSAPI", ServerName & " ACSUniversal Error " & indexEvent & ": " & strErrorDescription)

                        Select indexEvent

                            ' Codes 12 and 13 are only logged. Any other code resets the
                            ' connection: TSAPI_retrial is given the current handle first, and
                            ' only then is dwACSHandle set to 0, so swapping these two steps would
                            ' pass 0 to the retry.
                            Case 12, 13

                            Case Else

                                log_add("TSAPI", "TSAPI-object of " & ServerName & " has been reset. ACSHandle=0")

                                TSAPI_retrial(ServerName, dwACSHandle)
                                dwACSHandle = 0

                        End Select

                    Catch ex As Exception

                        log_add("TSAPI", "Exception in BufferAnalyse/ACS_UNIVERSALFAILURE: " & ex.Message & "  " & ex.StackTrace)
                    End Try


                    Return

                ' A CSTA universal failure carries the invoke ID of the failed request in the four
                ' bytes at position 9 and the error code in the two bytes at position 13.
                Case CSTA_UNIVERSALFAILURE

                    Try

                        ' Debug.WriteLine output appears only in debug builds.
                        Debug.WriteLine(WaitforInvokeID & "-----" & clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4))))

                        If WaitforInvokeID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4))) Then

                        End If

                        indexEvent = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 13, 2)))

                        strConnectionID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4)))

                        ' A pending deflect is tracked by its invoke ID in threadDeflectCallID;
                        ' when that request fails, the marker is cleared to 0.
                        If strConnectionID = threadDeflectCallID Then
                            threadDeflectCallID = 0
                        End If

                        ' The invoke ID, as a string key, finds the record holding the command
                        ' name and device of the failed request. If no record exists, either the
                        ' lookup or the read of strDevice throws, and the Catch of this branch
                        ' logs it without making a callback.
                        objInvokeID_Destination = CType(colInvokeIDTable(CType(strConnectionID, String)), clsInvokeIDTable)

                        ' A record with an empty device ends processing silently, with no log
                        ' entry and no callback.
                        If objInvokeID_Destination.strDevice = "" Then
                            Return
                        Else
                            strCallEstData.strDevice = objInvokeID_Destination.strDevice
                        End If

                        strTemp = objInvokeID_Destination.strCommand


                        ' Only a failed cstaMonitorDevice leads to a monitor retry; a failure of
                        ' any other command is only logged and reported.
                        Select Case strTemp

                            Case "cstaMonitorDevice"
                                ' The retry rules go by the upper-cased device name. INFO, LIGHTS
                                ' and DIRECTORY are retried unless SystemPBX is "MDE"; N160, N163
                                ' and N164 are retried only when it is "MDE"; any other device is
                                ' retried in both cases. For example, a failed monitor on "n163"
                                ' while SystemPBX is "" is not retried, but one on "4711" is.
                                strTemp = UCase(objInvokeID_Destination.strDevice)

                                Select Case strTemp

                                    Case "INFO", "LIGHTS", "DIRECTORY"

                                        OKEY7 = True

                                    Case Else

                                        OKEY7 = False

                                End Select

                                If OKEY7 = True Then

                                    'Es wäre zu schön, wenn es ginge, dann noch oft probieren
                                    Select Case SystemPBX

                                        Case "MDE"

                                        Case Else

                                            monitor_retrial(objInvokeID_Destination.strDevice)
                                    End Select

                                Else

                                    Select Case strTemp

                                        Case "N160", "N163", "N164"

                                            OKEY7 = True
                                        Case Else
                                            OKEY7 = False
                                    End Select

                                    If OKEY7 = True Then
                                        Select Case SystemPBX
                                            Case "MDE"

                                                monitor_retrial(objInvokeID_Destination.strDevice)

                                            Case Else

                                        End Select
                                    Else
                                        monitor_retrial(objInvokeID_Destination.strDevice)
                                    End If

                                End If

                            Case Else
                        End Select

                        ' Universalerror turns the numeric code into text, which is used only in
                        ' the log line.
                        strErrorDescription = Universalerror(indexEvent)

                        log_add("TSAPI", "Universal Error " & indexEvent & " " & objInvokeID_Destination.strCommand & " " & strCallEstData.strDevice & "/" & ServerName & ": " & strErrorDescription)

                        ' The report text is "UNIVERSALFAILURE," followed by the invoke ID, e.g.
                        ' "UNIVERSALFAILURE,42"; the error code itself goes in intUniversialError,
                        ' and the message type field marks the failure.
                        strBufferPrivate = "UNIVERSALFAILURE," & strConnectionID
                        strCallEstData.intUniversialError = indexEvent
                        strCallEstData.strMessageType = "UNIVERSALFAILURE"
                        ' objDevice is still Nothing here, because this branch never looks up a
                        ' device object.
                        TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                        ' waitInvokeIDOK is set for a failure as well as for a success, so it
                        ' signals that an answer arrived, not that the request worked.
                        If strConnectionID = waitInvokeID Then
                            waitInvokeIDOK = True
                        End If

                    Catch ex As Exception

                        log_add("TSAPI", "Exception in BufferAnalyse/CSTA_UNIVERSALFAILURE: " & ex.Message & "  " & ex.StackTrace)
                    End Try

                    Return
                ' Covers all other event types. strConnectionID is non-zero here only when the
                ' class byte was 5, because only that case set it at the start.
                Case Else

                    If debug_time Then log_add("TSAPI", ServerName & " BufferAnalyse lasted after Universial Failure " & (Timer - jetzt_getBufferfromDLL) & " sec")

                    If strConnectionID = waitInvokeID Then
                        waitInvokeIDOK = True
                    End If

                    If debug_time Then log_add("TSAPI", ServerName & " BufferAnalyse lasted before Confevent " & (Timer - jetzt_getBufferfromDLL) & " sec")

                    ' Dispatches on the class byte at position 5 of eventbuf. Judging by what each
                    ' branch does, 2 answers the stream opening, 5 confirms a request, 6 carries
                    ' system status and 4 carries unsolicited call events; any other class does
                    ' nothing.
                    Select Case Asc(Mid(eventbuf, 5, 1))

                        ' Class 2 carries an invoke ID in the four bytes at position 9, like a
                        ' confirmation. The branch marks the stream as open, releases a matching
                        ' wait, and stops.
                        Case 2

                            strConnectionID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4)))

                            If strConnectionID = waitInvokeID Then
                                waitInvokeIDOK = True
                            End If

                            openstreamOK = True 'MonitorID

                            Return

                        Case 5

                            ' strCallID holds the invoke ID only until a branch replaces it; the
                            ' monitor confirmation overwrites it with the cross-ref ID.
                            strConnectionID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4)))
                            strCallID = strConnectionID

                            ' This is the same table lookup as in the failure path: the request
                            ' record gives the device the confirmation belongs to, and an empty
                            ' device ends processing.
                            objInvokeID_Destination = CType(colInvokeIDTable(CType(strConnectionID, String)), clsInvokeIDTable)

                            If objInvokeID_Destination.strDevice = "" Then
                                Return
                            Else
                                strCallerLine = objInvokeID_Destination.strDevice
                            End If

                            ' getDevice may not know the device. A branch that then touches
                            ' objDevice throws inside its own Try, and the error is only logged.
                            objDevice = getDevice(strCallerLine, ServerName)

                            'SNAPSHOTDEVCON_CONF 

                            headerlength = Asc(Mid(eventbuf, 7, 1))

                            ' The type byte at position 7 selects which request is being
                            ' confirmed.
                            Select Case Asc(Mid(eventbuf, 7, 1))


                                Case MONITORCONFEVENT

                                    Try

                                        ' The monitor cross-ref ID is the four bytes at position
                                        ' 13. add_moncrossref records it for the device, and
                                        ' get_moncrossref reads it back when a snapshot or a
                                        ' monitor stop needs it.
                                        connectionnumber = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 13, 4)))

                                        strCallID = connectionnumber
                                        add_moncrossref(strCallID, strCallerLine)

                                        strCallEstData.strDevice = strCallerLine
                                        strCallEstData.dwXRef = Val(strCallID)

                                        Try
                                            ' A confirmed monitor no longer needs a retry, so its
                                            ' colMonRetrialTable entry is removed; any error from
                                            ' Remove, such as a missing key, is ignored.
                                            colMonRetrialTable.Remove(strCallerLine)
                                        Catch

                                        End Try

                                        objDevice.isMSU = False 'blnMDEOK


                                        ' For example, device "4711" with cross-ref 17 gives the
                                        ' text "MONITORDEVICECONFIRM,4711,17".
                                        strBufferPrivate = "MONITORDEVICECONFIRM," & strCallerLine & "," & strCallID
                                        TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                        ' Confirming a monitor on N160, in any letter case,
                                        ' switches the shared SystemPBX to "MDE". That changes
                                        ' later retry decisions and the snapshot report format for
                                        ' every device.
                                        Select Case UCase(strCallerLine)

                                            Case "N160"

                                                SystemPBX = "MDE"

                                        End Select


                                        If UCase(strCallerLine) = "INFO" Then

                                            Return

                                        End If

                                        If UCase(strCallerLine) = "CIL" Then

                                            Return

                                        End If

                                    Catch ex As Exception
                                        log_add("TSAPI", "Exception in BufferAnalyse/MONITORCONFEVENT" & ex.Message & "  " & ex.StackTrace)
                                    End Try

                                    Return

                                ' The device's cross-ref ID comes from get_moncrossref, and its
                                ' colMonXTable entry is removed, so unsolicited events carrying
                                ' that ID can no longer be mapped. The device's registration, call
                                ' state and forward state are then reset, with the forward state
                                ' set back to "00000"; if getDevice returns Nothing, these writes
                                ' throw and are only logged.
                                Case MONITORSTOPCONFEVENT

                                    Try

                                        If UCase(strCallerLine) = "CIL" Then

                                        End If

                                        connectionnumber = get_moncrossref(strCallerLine)

                                        log_add("TSAPI", "Monitor of device " & strCallerLine & " has been stopped")

                                        Try
                                            colMonXTable.Remove(CType(connectionnumber, String))
                                        Catch

                                        End Try

                                        objDevice = getDevice(strCallerLine, ServerName)
                                        objDevice.isUMRegistered = False
                                        objDevice.isCallStateValid = False
                                        objDevice.strSimpleCallState = ""
                                        objDevice.isForwardStateValid = 0
                                        objDevice.strForwardTarget = ""
                                        objDevice.strForwardState = "00000"

                                    Catch ex As Exception

                                        log_add("TSAPI", "Exception in BufferAnalyse/MONITORSTOPCONFEVENT: " & ex.Message & "  " & ex.StackTrace)

                                    End Try

                                    Return

                                Case SNAPSHOTCONFEVENT

                                    'SNAPSHOTCONFEVENT
                                    ReDim byteBuffer2(0)

                                    Try

                                        MaxBufferLen = 21
                                        strCallEstData.strDevice = strCallerLine
                                        strCallerLineTrim = Trim(strCallerLine)
                                        ' getnewconnectionstart, given 21 and the parameter
                                        ' buffer, returns where the call list starts. A result of
                                        ' 0 is treated as no list, a result of exactly 21 as a
                                        ' single fixed entry, and any other value as a list of
                                        ' entries, each followed by the device name and ten NUL
                                        ' characters.
                                        inject_snapstart = getnewconnectionstart(MaxBufferLen, strBuffer)

                                        Select Case inject_snapstart

                                            Case 0

                                                strCallEstData.strCallState = "1"
                                                intSnapCallState = 99
                                                objDevice.PhoneStates(0).ButtonState = 0
                                                objDevice.PhoneStates(0).ConnectionState = 0

                                            Case Else

                                                ' An offset equal to MaxBufferLen is treated as one
                                                ' fixed entry. Only the four characters at the
                                                ' offset are taken, and only if they are not blank
                                                ' after trimming, so this path reports at most one
                                                ' call.
                                                If inject_snapstart = MaxBufferLen Then

                                                    log_add("TSAPI", ServerName & " Treat SnapShot as ApplicationLink")

                                                    If clsGeneral.Mytrim(Mid(strBuffer, inject_snapstart, 4)).Length > 0 Then
                                                        'returns only the first confirmation device
                                                        byteBuffer2(0) = Mid(strBuffer, inject_snapstart, 4)
                                                    End If

                                                Else

                                                    Dim intRepeat As Integer

                                                    stmp = ""
                                                    stmp = Mid(strBuffer, inject_snapstart)

                                                    ' Entries are separated by the trimmed device name
                                                    ' followed by ten NUL characters. Example with
                                                    ' device "4711": for stmp = "AAAA" + "4711" + ten
                                                    ' NULs + "BBBB" + "4711" + ten NULs + "CC", the loop
                                                    ' stores "AAAA" and "BBBB" as entries 0 and 1. Each
                                                    ' time it cuts off the 4 + 10 characters after the
                                                    ' match, and the trailing "CC" has no separator and
                                                    ' is dropped.
                                                    Dim strSearch As String = strCallerLineTrim & New String(Chr(0), 10)

                                                    intRepeat = InStr(stmp, strSearch)
                                                    ' indexCall starts at -1, so the first match fills
                                                    ' element 0, which the ReDim created; later matches
                                                    ' grow the array with ReDim Preserve. With no
                                                    ' separator at all, byteBuffer2 keeps its single
                                                    ' empty element.
                                                    indexCall = -1

                                                    Do While intRepeat > 0

                                                        indexCall = indexCall + 1

                                                        If indexCall >= 1 Then
                                                            ReDim Preserve byteBuffer2(indexCall)
                                                        End If
                                                        byteBuffer2(indexCall) = Mid(stmp, 1, intRepeat - 1)

                                                        stmp = Mid(stmp, intRepeat + Len(strCallerLineTrim) + 10)
                                                        intRepeat = InStr(stmp, strSearch)

                                                    Loop

                                                End If

                                                'check each encounter in the call buffer for a switch and call status
                                                For indexCall = 0 To UBound(byteBuffer2)

                                                    Debug.WriteLine(Len(byteBuffer2(indexCall)) & " .... " & clsGeneral.string2hex(byteBuffer2(indexCall)))

                                                    ' An entry's call ID is its last four characters,
                                                    ' reversed with StrReverse and decoded by
                                                    ' string2dec.
                                                    intSnapCallState = clsGeneral.string2dec(StrReverse(Microsoft.VisualBasic.Right(byteBuffer2(indexCall), 4)))

                                                    'frist position empty, so no active call at position
                                                    If inject_snapstart = MaxBufferLen And intSnapCallState = 0 Then
                                                        ' On the fixed-entry path, a call ID of 0 means
                                                        ' there is no call. The offset is set to 0 so that
                                                        ' the idle block below runs, here with call state
                                                        ' "0" and call ID 0 instead of the "1" and 99 used
                                                        ' when there is no list.
                                                        inject_snapstart = 0
                                                        strCallEstData.strCallState = "0"
                                                        Exit For

                                                    End If

                                                    ' A listed entry that holds a call is reported as
                                                    ' call state "9".
                                                    strCallEstData.strCallState = "9"

                                                    Try
                                                        ' Entry n is written to PhoneStates(n). If there are
                                                        ' more entries than lines, the write throws and the
                                                        ' empty Catch ignores it, but the reports below are
                                                        ' still sent.
                                                        objDevice.PhoneStates(indexCall).ButtonState = 1
                                                        objDevice.PhoneStates(indexCall).ConnectionState = 3
                                                        objDevice.PhoneStates(indexCall).CallID = intSnapCallState
                                                        objDevice.PhoneStates(indexCall).strCallState = strCallEstData.strCallState
                                                    Catch

                                                    End Try


                                                    ' Keys start at 27 for entry 0, so the third entry
                                                    ' is reported under key 29.
                                                    strCallEstData.strKey = indexCall + 27
                                                    strCallEstData.strDevice = strCallerLineTrim


                                                    ' The SNAPSHOTCONFIRM text is built for every
                                                    ' entry, with that entry's key and call ID.
                                                    strBufferPrivate = "SNAPSHOTCONFIRM," & strCallerLineTrim & "$$" & strCallEstData.strComputer & "," & strCallerLinelong & "," & strCallEstData.strCallState & ",0," & strCallEstData.strKey & ",0," & intSnapCallState & ",,"

                                                    ' strCallerLinelong stays "" in this branch, so the
                                                    ' caller field of the text is empty. For example,
                                                    ' device "4711" on computer "SRV1" with call 123 as
                                                    ' entry 1 gives
                                                    ' "SNAPSHOTCONFIRM,4711$$SRV1,,9,0,28,0,123,,".
                                                    log_add("TSAPI", strBufferPrivate)
                                                    TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                    ' The same data is then sent again as an unsolicited
                                                    ' status update: the invoke ID is cleared, the
                                                    ' cross-ref is looked up with get_moncrossref and
                                                    ' converted with Val, the forwarding fields are
                                                    ' emptied, and boolSolicitedEvent is set to False.
                                                    strCallEstData.strCallID = intSnapCallState
                                                    strCallEstData.dwInvokeIDTSAPI = 0
                                                    strCallEstData.dwXRef = Val(get_moncrossref(strCallerLineTrim))
                                                    strCallEstData.strDevice = strCallerLineTrim
                                                    strCallEstData.strForwardingSettings = ""
                                                    strCallEstData.strForwardingTarget = ""


                                                    strCallEstData.strMessageType = "EVSTATUPD"
                                                    strCallEstData.boolSolicitedEvent = False

                                                    ' With SystemPBX "MDE", the update is sent as
                                                    ' EVSTATUPDMDEMONLIGHT with key 27 and call ID 0 for
                                                    ' every entry, so all entries report on the first
                                                    ' line. Otherwise each entry keeps its own key and
                                                    ' call ID.
                                                    If SystemPBX = "MDE" Then
                                                        strBufferPrivate = "EVSTATUPDMDEMONLIGHT," & strCallerLineTrim & "$$" & strCallEstData.strComputer & "," & strCallerLinelong & "," & strCallEstData.strCallState & ",0,27,0,0,,"
                                                    Else
                                                        strBufferPrivate = "EVSTATUPD," & strCallerLineTrim & "$$" & strCallEstData.strComputer & "," & strCallerLinelong & "," & strCallEstData.strCallState & ",0," & strCallEstData.strKey & ",0," & intSnapCallState & ",,"
                                                    End If


                                                    TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                    ' Only the first entry sets the device's summary
                                                    ' state in isCallStateValid, strSimpleCallState and
                                                    ' strSimpleCallID.
                                                    If indexCall = 0 Then
                                                        objDevice.isCallStateValid = True
                                                        objDevice.strSimpleCallState = strCallEstData.strCallState
                                                        objDevice.strSimpleCallID = intSnapCallState

                                                    End If

                                                Next

                                        End Select


                                        ' This also covers case 0 and the empty 21-offset case.
                                        ' The idle state is reported on the first line's key, 27.
                                        If inject_snapstart = 0 Then

                                            strCallEstData.strDevice = strCallerLineTrim
                                            ' The idle report uses key 27 and the call ID left in
                                            ' intSnapCallState: 99 when there was no call list, or
                                            ' 0 when the fixed entry was empty.
                                            strBufferPrivate = "SNAPSHOTCONFIRM," & strCallerLineTrim & "$$" & strCallEstData.strComputer & "," & strCallerLinelong & "," & strCallEstData.strCallState & ",0," & 27 & ",0," & intSnapCallState & ",,"
                                            log_add("TSAPI", strBufferPrivate)
                                            'send monitor state
                                            TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)
                                            strCallEstData.strCallID = intSnapCallState
                                            strCallEstData.dwInvokeIDTSAPI = 0
                                            strCallEstData.dwXRef = Val(get_moncrossref(strCallerLineTrim))
                                            strCallEstData.strDevice = strCallerLineTrim
                                            strCallEstData.strForwardingSettings = ""
                                            strCallEstData.strForwardingTarget = ""
                                            strCallEstData.strMessageType = "EVSTATUPD"
                                            strCallEstData.boolSolicitedEvent = False

                                            strBufferPrivate = "EVSTATUPD," & strCallerLineTrim & "$$" & strCallEstData.strComputer & "," & strCallerLinelong & "," & strCallEstData.strCallState & ",0," & 27 & ",0," & intSnapCallState & ",,"

                                            TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)
                                            ' After the idle update, the device's summary state is
                                            ' set from the idle values, just as the first entry
                                            ' does on the list path.
                                            objDevice.isCallStateValid = True
                                            objDevice.strSimpleCallState = strCallEstData.strCallState
                                            objDevice.strSimpleCallID = intSnapCallState


                                        End If

                                    Catch ex As Exception

                                        log_add("TSAPI", "Exception in BufferAnalyse/SNAPSHOTCONFEVENT: " & ex.Message & "  " & ex.StackTrace)
                                    End Try

                                    Return

                                Case MAKECALLCONFEVENT

                                    'MAKECALLCONFEVENT

                                    Try

                                        For line_no = 0 To UBound(objDevice.PhoneStates)

                                            If objDevice.PhoneStates(line_no).ID = strConnectionID Then
                                                Exit For
                                            End If

                                        Next

                                        If line_no > UBound(objDevice.PhoneStates) Then

                                            Return
                                        End If

                                        ' The new call ID, the four bytes at position 13, is
                                        ' stored on the matching line, so that later unsolicited
                                        ' events, which carry call IDs, find this line.
                                        objDevice.PhoneStates(line_no).CallID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 13, 4)))

                                    Catch ex As Exception

                                        log_add("TSAPI", "Exception in BufferAnalyse/MAKECALLCONFEVENT: " & ex.Message & "  " & ex.StackTrace)
                                    End Try

                                    Return

                                    'CONSULATIONCALLCONFEVENT
                                Case 14

                                    Try

                                        ' The match works as for the make-call confirmation,
                                        ' against the invoke ID re-read from position 9; the
                                        ' matching line gets the call ID from position 13.
                                        strConnectionID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4)))

                                        For line_no = 0 To UBound(objDevice.PhoneStates)

                                            If objDevice.PhoneStates(line_no).ID = strConnectionID Then
                                                Exit For
                                            End If

                                        Next

                                        If line_no > UBound(objDevice.PhoneStates) Then

                                            Return
                                        End If

                                        objDevice.PhoneStates(line_no).CallID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 13, 4)))

                                        eventwaitconsulcallconf = 9999

                                    Catch ex As Exception

                                        log_add("TSAPI", "Exception in BufferAnalyse/CONSULTATIONCALLCONFEVENT: " & ex.Message & "  " & ex.StackTrace)
                                    End Try

                                    Return

                                    'PICKUPEVENT

                                Case 18

                                    Try

                                        ' The target is the first line in ConnectionState 6, the
                                        ' state set when a connection fails; if no line is in that
                                        ' state, the branch returns.
                                        For line_no = 0 To UBound(objDevice.PhoneStates)

                                            'searches the line in state 6, otherwise strConnectionID is not found
                                            If objDevice.PhoneStates(line_no).ConnectionState = 6 Then
                                                Exit For
                                            End If
                                        Next

                                        If line_no > UBound(objDevice.PhoneStates) Then

                                            Return
                                        End If

                                        ' The line gets pickupcallID, is marked connected
                                        ' (ConnectionState 3, call state "9") with IamTheCaller 1,
                                        ' and takes the invoke ID as its ID. pickupcallID is then
                                        ' set to -9999 and ispickedup to True, which makes the
                                        ' next delivered event keep the IamTheCaller value set
                                        ' here.
                                        objDevice.PhoneStates(line_no).CallID = pickupcallID
                                        objDevice.PhoneStates(line_no).IamTheCaller = 1

                                        objDevice.PhoneStates(line_no).ConnectionState = 3
                                        objDevice.PhoneStates(line_no).ID = strConnectionID
                                        objDevice.PhoneStates(line_no).strCallState = "9"
                                        pickupcallID = -9999
                                        ispickedup = True

                                    Catch ex As Exception

                                        log_add("TSAPI", "Exception in BufferAnalyse/PICKUPEVENT: " & ex.Message & "  " & ex.StackTrace)
                                    End Try

                                    Return

                                Case CSTA_SET_FWD_CONF

                                    'SET_FWD_CONF


                                Case 16

                                    'DEFLECTEVENT


                                Case FORWARDINGCONFEVENT

                                    'FORWARDINGCONFEVENT


                                Case AGENTSTATECONFEVENT

                                    'EVENT_AGENTSTATECONFEVENT

                                Case Else

                                    ' Any other confirmation type only produces debug output.
                                    Try

                                        Debug.WriteLine(WaitforInvokeID & "-----" & clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4))))


                                        If WaitforInvokeID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4))) Then


                                        End If


                                    Catch ex As Exception

                                        log_add("TSAPI", "Exception in BufferAnalyse/case ELSE: " & ex.Message & "  " & ex.StackTrace)
                                    End Try


                            End Select

                            ' Confirmations that did not return earlier end here, so the listed
                            ' types without code (forwarding, deflect, agent state) are accepted
                            ' and ignored.
                            Return

                        ' Class 6 is acted on only for SYSSTATEVENT, and the status is the single
                        ' byte at position 9. Status 1, logged as SS_ENABLED, restarts the
                        ' monitors by starting startallmonitors_timer with an interval of 10.
                        ' Statuses 0, 2 and 4 are only logged, and any other value is ignored.
                        Case 6

                            'From "EVENTSYSTEM" to "EVENTCALLSUPERVISION"
                            If Asc(Mid(eventbuf, 7, 1)) = SYSSTATEVENT Then

                                Select Case Asc(Mid(eventbuf, 9, 1))
                                    Case 0
                                        log_add("TSAPI", ServerName & " SysEvent SS_INITIALIZING")
                                    Case 1

                                        log_add("TSAPI", ServerName & " SysEvent SS_ENABLED")

                                        startallmonitors_timer.Interval = 10
                                        startallmonitors_timer.Enabled = True
                                        startallmonitors_timer.StartTimer()

                                    Case 2
                                        log_add("TSAPI", ServerName & " SysEvent SS_NORMAL")
                                    Case 4
                                        log_add("TSAPI", ServerName & " SysEvent SS_DISABLED")
                                End Select

                            End If

                            ' Exit Select leaves the class Select; control then reaches the case0
                            ' label and the end of the method.
                            Exit Select

                        ' Class 4 carries unsolicited call events. The four bytes at position 9
                        ' are the monitor cross-ref ID, which colMonXTable maps to the monitored
                        ' device, and the four bytes at position 13 are the call ID.
                        Case 4

                            'When a groupsubs monitor is defined be aware of Line_no = UBound(objDevice.PhoneStates)
                            '
                            '----------------
                            If debug_time Then log_add("TSAPI", ServerName & " BufferAnalyse lasted Eventmessage entered  " & (Timer - jetzt_getBufferfromDLL) & " sec")

                            Try

                                ' Wraps in the same way as getBufferAnalyse_count.
                                getBufferUnsolicited_count = getBufferUnsolicited_count + 1
                                If getBufferUnsolicited_count > 1000000 Then
                                    getBufferUnsolicited_count = 0
                                End If

                                ' If the cross-ref lookup fails before the device is read, this
                                ' text is what the final exception log shows as the extension.
                                strCallerLine = "xxxxx"

                                xRefID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 9, 4)))

                                strCallEstData.boolSolicitedEvent = False

                                strCallEstData.strMessageType = "EVSTATUPD"
                                strCallEstData.dwXRef = xRefID
                                strCallEstData.strLastCallState = ""

                                ' An unknown cross-ref makes either this lookup or the read of
                                ' strDevice throw. The Catch logs the error and indexMonX stays 0,
                                ' so the event loop below exits at once and the event is dropped.
                                objMonX = CType(colMonXTable(CType(strCallEstData.dwXRef, String)), clsMonXTable)

                                strCallerLine = objMonX.strDevice
                                strCallEstData.strDevice = strCallerLine

                                ' An entry with no device ends processing.
                                If Len(strCallEstData.strDevice) <= 0 Then

                                    Return
                                End If

                                objDevice = getDevice(strCallEstData.strDevice, ServerName)

                                ' Setting -1 lets the loop below make its single pass.
                                indexMonX = -1

                            Catch ex As Exception

                                log_add("TSAPI", "Exception in BufferAnalyse/EVENTMESSAGE Base: " & ex.Message & "  " & ex.StackTrace)
                            End Try

                            '------------
                            If debug_time Then log_add("TSAPI", ServerName & " BufferAnalyse lasted fefore do while true  " & (Timer - jetzt_getBufferfromDLL) & " sec")

                            ' The Do loop runs at most once: its first step exits when indexMonX
                            ' is 0 and otherwise sets it to 0, and the body ends with Exit Do. The
                            ' loop lets branches leave early with Exit Do, which lands at case0.
                            Do While True

                                Try
                                    ' '------------------------------------------------
                                    If indexMonX = 0 Then
                                        Exit Do
                                    End If

                                    indexMonX = 0
                                    ' Both variables get the call ID from position 13;
                                    ' receive_call_id is the one used by the line search and the
                                    ' reports.
                                    ZW = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 13, 4)))
                                    receive_call_id = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 13, 4)))

                                    ' Finds the line that carries this call ID. With no match,
                                    ' line_no ends at UBound + 1, and each branch below then
                                    ' claims a free line, jumps to case0 or exits, depending on
                                    ' the event.
                                    For line_no = 0 To UBound(objDevice.PhoneStates)
                                        If objDevice.PhoneStates(line_no).CallID = receive_call_id Then
                                            Exit For
                                        End If
                                    Next

                                    'alter Code for direct ringing verification becomes obsolete by monitoring line lines
                                    If line_no <= UBound(objDevice.PhoneStates) Then
                                        If objDevice.PhoneStates(line_no).ConnectionState = 2 Then

                                            strCallEstData.strLastCallState = "14"
                                        End If

                                    Else

                                        'if the line is not mapped due to group subscription greater than 15, take the standard line
                                        If objDevice.PhoneStates(0).ConnectionState = 2 Then

                                            strCallEstData.strLastCallState = "14"
                                        End If

                                    End If

                                Catch ex As Exception
                                    log_add("TSAPI", "Exception in BufferAnalyse/EVENTMESSAGE Base2: " & ex.Message & "  " & ex.StackTrace)
                                End Try
                                '-----------------------------------------------------------
                                Select Case Asc(Mid(eventbuf, 7, 1)) - CONFERENCEEVENT

                                    ' Offset 64 ends the device's monitor. The cross-ref entry is
                                    ' removed from colMonXTable, monitor_retrial is called for the
                                    ' device, and processing stops.
                                    Case 64

                                        Try

                                            log_add("TSAPI", "Monitor of device " & strCallerLine & "/" & ServerName & " has been stopped")

                                            Try
                                                colMonXTable.Remove(CType(strCallEstData.dwXRef, String))
                                            Catch

                                            End Try

                                            monitor_retrial(strCallerLine)

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/MONITORSTOPEVENT: " & ex.Message & "  " & ex.StackTrace)

                                        End Try

                                        Return

                                    Case 11

                                        'Initiated

                                        Try

                                            If line_no > 2 Then

                                                For line_no = 0 To UBound(objDevice.PhoneStates)

                                                    If objDevice.PhoneStates(line_no).CallID = 0 Then
                                                        Exit For
                                                    End If

                                                Next

                                                If line_no > UBound(objDevice.PhoneStates) Then

                                                    Exit Do
                                                End If

                                                objDevice.PhoneStates(line_no).CallID = receive_call_id
                                            End If


                                            ' btnState is the four bytes at position 89. A value
                                            ' of 4 only sets the line to ConnectionState 2 and
                                            ' ButtonState 3, with no report; any other value sets
                                            ' ConnectionState 1 and sends call state "2".
                                            btnState = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 89, 4)))
                                            '1=Initiating from PBX to device: ringing
                                            '3=Initiating via device to PBX

                                            If btnState = 4 Then

                                                objDevice.PhoneStates(line_no).ButtonState = 3

                                                objDevice.PhoneStates(line_no).ConnectionState = 2

                                                objDevice.PhoneStates(line_no).IamTheCaller = 1
                                            Else

                                                objDevice.PhoneStates(line_no).ButtonState = 1

                                                objDevice.PhoneStates(line_no).ConnectionState = 1

                                                objDevice.PhoneStates(line_no).IamTheCaller = 1

                                                strCallEstData.strDevice = strCallerLine
                                                strCallEstData.strCaller = strCallerLinelong
                                                strCallEstData.strCallState = "2"
                                                strCallEstData.strCallSubState = "0"
                                                strCallEstData.strKey = 27 + line_no
                                                strCallEstData.strCallID = CType(receive_call_id, String)

                                                strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strCallerLinelong & ",2,0," & line_no + 27 & ",0," & receive_call_id & ",,"

                                                TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                            End If

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/INITIATED: " & ex.Message & "  " & ex.StackTrace)
                                        End Try

                                        '-----------------------------------
                                    Case 8
                                        'ringing (transmission via trunk) or caller disconnected from internal DND

                                        Exit Do

                                        '-------------------------------
                                    Case 1, 3


                                        ' Offsets 1 and 3 share this branch. A second Select, on
                                        ' the type minus CONNECTIONCLEAREDEVENT, decides in OKEY7
                                        ' whether the line is cleared.
                                        Try

                                            OKEY7 = False

                                            If line_no > 2 Then
                                            End If

                                            Select Case Asc(Mid(eventbuf, 7, 1)) - CONNECTIONCLEAREDEVENT


                                                ' At difference 2, the line is cleared only when the
                                                ' device field at position 157, of length
                                                ' DONOTDISTURBCONFEVENT, names a device other than
                                                ' this line. At difference 0, it is cleared only
                                                ' when the two bytes at 157 decode to 0.
                                                Case 2
                                                    'PARTYCHANGED
                                                    strCaller = clsGeneral.Mytrim(Mid(eventbuf, 157, DONOTDISTURBCONFEVENT))

                                                    If strCaller <> strCallerLine Then
                                                        OKEY7 = True
                                                    End If

                                                Case 0
                                                    'CLEARED active
                                                    If clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 157, 2))) = 0 Then
                                                        OKEY7 = True
                                                    End If

                                            End Select

                                            If Not objDevice Is Nothing Then

                                                ' On each of these events, when a device object
                                                ' exists, lines holding a call ID of 100000000 or
                                                ' more are reset to idle without any report,
                                                ' whatever call the event concerns.
                                                For ZW = 0 To UBound(objDevice.PhoneStates)

                                                    If objDevice.PhoneStates(ZW).CallID >= 100000000 Then
                                                        objDevice.PhoneStates(ZW).ButtonState = 0
                                                        objDevice.PhoneStates(ZW).ConnectionState = 0
                                                        objDevice.PhoneStates(ZW).IamTheCaller = 0
                                                        objDevice.PhoneStates(ZW).CallID = 0
                                                        objDevice.PhoneStates(ZW).ID = 0
                                                    End If

                                                Next

                                            End If

                                            objDevice.MonitorFailedCouter = 0

                                            ' A call that is on no line ends the event here, even
                                            ' when OKEY7 is set.
                                            If line_no > UBound(objDevice.PhoneStates) Then
                                                If SystemPBX = "MDE" And False Then
                                                    line_no = 0
                                                Else
                                                    Exit Do
                                                End If
                                            End If

                                            If OKEY7 = True Then

                                                objDevice.PhoneStates(line_no).ButtonState = 0
                                                objDevice.PhoneStates(line_no).ConnectionState = 0
                                                objDevice.PhoneStates(line_no).IamTheCaller = 0
                                                objDevice.PhoneStates(line_no).CallID = 0
                                                objDevice.PhoneStates(line_no).ID = 0

                                                strCallEstData.strDevice = strCallerLine
                                                strCallEstData.strCaller = ""
                                                strCallEstData.strCallState = "1"
                                                strCallEstData.strCallSubState = "0"
                                                strCallEstData.strKey = 27 + line_no
                                                strCallEstData.strCallID = CType(receive_call_id, String)
                                                strCallEstData.strCallerLong = ""
                                                objDevice.PhoneStates(line_no).CallData = Nothing

                                                strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,1,0," & line_no + 27 & ",0," & receive_call_id & ",,"
                                                TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)


                                                objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                                clearCallData(strCallEstData, objDevice.PhoneStates(line_no))
                                                strtemp = ""

                                            End If

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/CONNECTIONCLEARED: " & ex.Message & "  " & ex.StackTrace)
                                        End Try


                                    Case 4

                                        'Connection established

                                        Try

                                            ' An established call that is not yet on a line takes
                                            ' the first line with CallID 0; if no line is free,
                                            ' the event is dropped.
                                            If line_no > UBound(objDevice.PhoneStates) Then
                                                For line_no = 0 To UBound(objDevice.PhoneStates)

                                                    If objDevice.PhoneStates(line_no).CallID = 0 Then
                                                        Exit For
                                                    End If

                                                Next

                                                If line_no > UBound(objDevice.PhoneStates) Then

                                                    Exit Do
                                                End If

                                                objDevice.PhoneStates(line_no).CallID = receive_call_id
                                            End If

                                            objDevice.PhoneStates(line_no).ButtonState = 1


                                            ' The field at position 301 is taken as the
                                            ' redirection text and sent in the last-redirection
                                            ' field.
                                            strtemp = clsGeneral.Mytrim(Mid(eventbuf, 301, DONOTDISTURBCONFEVENT))

                                            ' If the party at position 85 is another device, that
                                            ' party is shown as the caller; if it is this line,
                                            ' the party at position 157 is shown instead.
                                            If clsGeneral.Mytrim(Mid(eventbuf, 85, DONOTDISTURBCONFEVENT)) <> strCallerLine Then

                                                strCaller = clsGeneral.Mytrim(Mid(eventbuf, 85, DONOTDISTURBCONFEVENT))

                                                ' For an outgoing call (IamTheCaller 1) with more
                                                ' digits than intMaxDigitInternalNumber, a leading
                                                ' strLineAccess prefix is replaced by "%". For
                                                ' example, with line access "0" and a maximum of 4
                                                ' digits, "0891234" becomes "%891234".
                                                If objDevice.PhoneStates(line_no).IamTheCaller = 1 And Len(strCaller) > objDevice.Settings.intMaxDigitInternalNumber Then

                                                    If Left(strCaller, Len(objDevice.Settings.strLineAccess)) = objDevice.Settings.strLineAccess And True Then

                                                        strCaller = "%" & Right(strCaller, Len(strCaller) - Len(objDevice.Settings.strLineAccess))

                                                    End If
                                                End If

                                            Else
                                                strCaller = clsGeneral.Mytrim(Mid(eventbuf, 157, DONOTDISTURBCONFEVENT))
                                            End If

                                            strCallEstData.strDevice = strCallerLine
                                            strCallEstData.strCaller = strCaller
                                            strCallEstData.strCallState = "9"
                                            strCallEstData.strCallSubState = "0"
                                            strCallEstData.strKey = 27 + line_no
                                            strCallEstData.strCallID = CType(receive_call_id, String)
                                            strCallEstData.strCallerLong = strCaller


                                            strCallEstData.strLastRedirection = strtemp

                                            ' The line keeps this record as its CallData before
                                            ' the report is sent.
                                            objDevice.PhoneStates(line_no).CallData = strCallEstData
                                            strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strCaller & ",9,0," & line_no + 27 & ",0," & receive_call_id & "," & strtemp & "," & strCaller

                                            TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                            ' activeLine becomes this line; the conference branch
                                            ' reads it later.
                                            activeLine = line_no

                                            objDevice.PhoneStates(line_no).ConnectionState = 3

                                            objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/ESTABLISHED: " & ex.Message & "  " & ex.StackTrace)
                                        End Try
                                    Case 6

                                        'HELD

                                        Try

                                            If line_no > 2 Then

                                                GoTo case0

                                            End If
                                            ' A held line gets ButtonState 2, ConnectionState 4
                                            ' (the state the transfer branch looks for when no
                                            ' line is connected) and call state "11".
                                            ' last_held_CallID keeps this call ID in shared state.
                                            objDevice.PhoneStates(line_no).ButtonState = 2

                                            objDevice.PhoneStates(line_no).ConnectionState = 4

                                            objDevice.PhoneStates(line_no).strCallState = "11"

                                            last_held_CallID = receive_call_id

                                            strCallEstData.strDevice = strCallerLine
                                            strCallEstData.strCaller = ""
                                            strCallEstData.strCallState = "11"
                                            strCallEstData.strCallSubState = "0"
                                            strCallEstData.strKey = 27 + line_no
                                            strCallEstData.strCallID = CType(receive_call_id, String)
                                            strCallEstData.strCallerLong = ""
                                            strCallEstData.strLastRedirection = ""

                                            strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,11,0," & line_no + 27 & ",0," & receive_call_id & ",,"

                                            TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/HELDEVENT: " & ex.Message & "  " & ex.StackTrace)
                                        End Try
                                    Case 10
                                        'RETRIEVED

                                        Try

                                            ' Retrieved reverses held: the line gets ButtonState
                                            ' 1, ConnectionState 3 and call state "9", and becomes
                                            ' activeLine.
                                            If line_no > 2 Then
                                                GoTo case0
                                            End If

                                            objDevice.PhoneStates(line_no).ButtonState = 1
                                            objDevice.PhoneStates(line_no).ConnectionState = 3
                                            objDevice.PhoneStates(line_no).strCallState = "9"
                                            activeLine = line_no

                                            strCallEstData.strDevice = strCallerLine
                                            strCallEstData.strCaller = ""
                                            strCallEstData.strCallState = "9"
                                            strCallEstData.strCallSubState = "0"
                                            strCallEstData.strKey = 27 + line_no
                                            strCallEstData.strCallID = CType(receive_call_id, String)
                                            strCallEstData.strCallerLong = ""
                                            strCallEstData.strLastRedirection = ""

                                            strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,9,0," & line_no + 27 & ",0," & receive_call_id & ",,"

                                            TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/RETRIEVED: " & ex.Message & "  " & ex.StackTrace)
                                        End Try
                                    Case 12

                                        Try

                                            If line_no > 2 Then

                                            End If

                                            ' btnState is the single byte at position 309.
                                            btnState = Asc(Mid(eventbuf, 309, 1))

                                            If clsGeneral.Mytrim(Mid(eventbuf, 157, DONOTDISTURBCONFEVENT)) = strCallerLine And btnState = 0 Then
                                                'SSA had no assistance to fast unplug the extension from the group

                                                For ZW = 1 To 2
                                                    objDevice.PhoneStates(line_no).ButtonState = 0
                                                    objDevice.PhoneStates(line_no).ConnectionState = 0
                                                    objDevice.PhoneStates(line_no).IamTheCaller = 0
                                                    objDevice.PhoneStates(line_no).CallID = 0
                                                    objDevice.PhoneStates(line_no).strCallState = "3"
                                                    '
                                                    strCallEstData.strDevice = strCallerLine
                                                    strCallEstData.strCaller = ""
                                                    strCallEstData.strCallState = "1"
                                                    strCallEstData.strCallSubState = "0"
                                                    strCallEstData.strKey = 27 + line_no
                                                    strCallEstData.strCallID = CType(receive_call_id, String)
                                                    strCallEstData.strCallerLong = ""
                                                    strCallEstData.strLastRedirection = ""
                                                    strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,1,0," & line_no + 27 & ",0," & receive_call_id & ",,"
                                                    TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)
                                                    clearCallData(strCallEstData, objDevice.PhoneStates(line_no))

                                                    receive_call_id = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 85, 4)))

                                                    For line_no = 0 To UBound(objDevice.PhoneStates)
                                                        If objDevice.PhoneStates(line_no).CallID = receive_call_id Then
                                                            Exit For
                                                        End If
                                                    Next

                                                    If line_no > UBound(objDevice.PhoneStates) Then

                                                        Exit For

                                                    End If
                                                Next

                                            Else

                                                ' Otherwise the other party's data starts at the
                                                ' offset that getnewconnectionstart returns for 317;
                                                ' an offset of 0 ends the event in either
                                                ' sub-branch.
                                                MaxBufferLen = 317
                                                inject_snapstart = getnewconnectionstart(MaxBufferLen, strBuffer)

                                                If line_no > UBound(objDevice.PhoneStates) And Not btnState = 6 Then
                                                    log_add("TSAPI", "******TRANSFER: " & objDevice.Device & " special for Tandem --------------------------")

                                                    If inject_snapstart = 0 Then
                                                        Return
                                                    End If

                                                    ' The connecting device is read 4 characters after
                                                    ' the offset. If that device is this line, the other
                                                    ' party is read at offset + 148 (90 characters) and
                                                    ' its call ID at offset + 144; otherwise the call ID
                                                    ' is the four bytes at the offset. For example,
                                                    ' offset 400 gives the device at 404, or else the
                                                    ' alternative device at 548 and the call ID at 544.
                                                    strConnectingDevice = clsGeneral.Mytrim(Mid(eventbuf, inject_snapstart + 4, DONOTDISTURBCONFEVENT))

                                                    If strConnectingDevice = strCallerLine Then

                                                        strConnectingDevice = clsGeneral.Mytrim(Mid(eventbuf, inject_snapstart + 142 + 6, 90))

                                                        strCallEstData.strCallID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, inject_snapstart + 138 + 6, 4)))

                                                    Else
                                                        strCallEstData.strCallID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, inject_snapstart, 4)))
                                                    End If

                                                    line_no = 0
                                                    '
                                                    objDevice.PhoneStates(line_no).CallID = Val(strCallEstData.strCallID)

                                                    Select Case btnState
                                                        Case 3

                                                            objDevice.PhoneStates(line_no).ConnectionState = 3
                                                            objDevice.PhoneStates(line_no).ButtonState = 1
                                                            strCallEstData.strCallState = "9"
                                                            objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                                        Case 2

                                                            objDevice.PhoneStates(line_no).ConnectionState = 2
                                                            objDevice.PhoneStates(line_no).ButtonState = 3
                                                            strCallEstData.strCallState = "14"
                                                            objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                                    End Select
                                                    strCallEstData.strDevice = strCallerLine
                                                    strCallEstData.strCaller = strConnectingDevice
                                                    strCallEstData.strCallSubState = "0"
                                                    strCallEstData.strKey = 27 + line_no
                                                    strCallEstData.strCallerLong = ""
                                                    strCallEstData.strLastRedirection = ""

                                                    ' For example, connecting device "5000" with call
                                                    ' 777 gives
                                                    ' "EVSTATUPD,4711$$SRV1,5000,9,0,27,0,777,,5000".
                                                    strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strConnectingDevice & "," & strCallEstData.strCallState & ",0," & strCallEstData.strKey & ",0," & strCallEstData.strCallID & ",," & strConnectingDevice
                                                    TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)


                                                Else

                                                    'TRANSFERRED

                                                    If inject_snapstart = 0 Then
                                                        Return
                                                    End If

                                                    ' The device and call ID are extracted as above, but
                                                    ' the call ID goes onto the event's own line.
                                                    strConnectingDevice = clsGeneral.Mytrim(Mid(eventbuf, inject_snapstart + 4, DONOTDISTURBCONFEVENT))

                                                    If strConnectingDevice = strCallerLine Then

                                                        strConnectingDevice = clsGeneral.Mytrim(Mid(eventbuf, inject_snapstart + 142 + 6, 90))

                                                        objDevice.PhoneStates(line_no).CallID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, inject_snapstart + 138 + 6, 4)))

                                                    Else

                                                        objDevice.PhoneStates(line_no).CallID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, inject_snapstart, 4)))

                                                    End If

                                                    ' A line in ConnectionState 2 first reports the old
                                                    ' call as cleared, with boolClearedButTransferCall
                                                    ' True for that one callback only. It then reports
                                                    ' the new call ID in call state "14" with the
                                                    ' connecting device, and records that device as
                                                    ' LastCaller.
                                                    If objDevice.PhoneStates(line_no).ConnectionState = 2 Then

                                                        If line_no > UBound(objDevice.PhoneStates) Then
                                                            GoTo case0
                                                        End If

                                                        strCallEstData.strDevice = strCallerLine

                                                        strCallEstData.strCaller = ""
                                                        strCallEstData.strCallState = "1"
                                                        strCallEstData.strCallSubState = "0"

                                                        strCallEstData.strKey = 27 + line_no
                                                        strCallEstData.strCallID = CType(receive_call_id, String)
                                                        strCallEstData.strCallerLong = ""
                                                        strCallEstData.strLastRedirection = ""

                                                        strCallEstData.strMisc1 = ""

                                                        strCallEstData.boolClearedButTransferCall = True


                                                        strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,1,0," & line_no + 27 & ",0," & receive_call_id & ",,"

                                                        TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                        activeLine = line_no

                                                        strCallEstData.boolClearedButTransferCall = False

                                                        strCallEstData.strDevice = strCallerLine
                                                        strCallEstData.strCaller = strConnectingDevice
                                                        strCallEstData.strCallState = "14"
                                                        strCallEstData.strCallSubState = "0"

                                                        strCallEstData.strKey = 27 + line_no
                                                        strCallEstData.strCallID = CType(objDevice.PhoneStates(line_no).CallID, String)
                                                        strCallEstData.strCallerLong = strConnectingDevice
                                                        strCallEstData.strLastRedirection = ""

                                                        ' strTemp is the same local as strtemp, because
                                                        ' Visual Basic names ignore case. On this path it
                                                        ' still holds the "" set at the start, so the misc
                                                        ' field is empty.
                                                        strCallEstData.strMisc1 = strTemp

                                                        strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strConnectingDevice & ",14,0," & line_no + 27 & ",0," & strCallEstData.strCallID & ",," & strConnectingDevice & ",," & strTemp

                                                        TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)


                                                        objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState
                                                        objDevice.PhoneStates(line_no).LastCaller = strConnectingDevice

                                                    Else

                                                        For line_no = 0 To UBound(objDevice.PhoneStates)

                                                            If objDevice.PhoneStates(line_no).ConnectionState = 3 Then
                                                                Exit For
                                                            End If

                                                        Next

                                                        If line_no <= UBound(objDevice.PhoneStates) Then

                                                            strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strConnectingDevice & ",9,0," & line_no + 27 & ",0," & CType(objDevice.PhoneStates(line_no).CallID, String) & ",," & strConnectingDevice

                                                            TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                        Else

                                                            For line_no = 0 To 2

                                                                If objDevice.PhoneStates(line_no).ConnectionState = 4 Then
                                                                    Exit For
                                                                End If
                                                            Next

                                                            If line_no > 2 Then

                                                                GoTo case0
                                                            End If

                                                            objDevice.PhoneStates(line_no).ButtonState = 1
                                                            objDevice.PhoneStates(line_no).ConnectionState = 3
                                                            activeLine = line_no

                                                            strCallEstData.strDevice = strCallerLine
                                                            strCallEstData.strCaller = strConnectingDevice
                                                            strCallEstData.strCallState = "9"
                                                            strCallEstData.strCallSubState = "0"

                                                            strCallEstData.strKey = 27 + line_no
                                                            strCallEstData.strCallID = CType(objDevice.PhoneStates(line_no).CallID, String)
                                                            strCallEstData.strCallerLong = strConnectingDevice
                                                            strCallEstData.strLastRedirection = ""

                                                            strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strConnectingDevice & ",9,0," & line_no + 27 & ",0," & objDevice.PhoneStates(line_no).CallID & ",," & strConnectingDevice

                                                            TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                            objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                                        End If

                                                        ' The line's CallData is dropped, and a fixed
                                                        ' sequence of reports follows on this line: cleared
                                                        ' ("1") for the event's call ID, then "5" with the
                                                        ' new call ID, then "9" twice, and finally "19" with
                                                        ' sub-state 2. The first two texts go out with
                                                        ' strCallEstData as earlier steps left it; the
                                                        ' record is refreshed just before the first "9".
                                                        objDevice.PhoneStates(line_no).CallData = Nothing

                                                        strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,1,0," & line_no + 27 & ",0," & receive_call_id & ",,"

                                                        TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                        activeLine = line_no

                                                        strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strConnectingDevice & ",5,0," & line_no + 27 & ",0," & objDevice.PhoneStates(line_no).CallID & ",," & strConnectingDevice & ",," & strTemp


                                                        TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)
                                                        strCallEstData.strDevice = strCallerLine
                                                        strCallEstData.strCaller = strConnectingDevice
                                                        strCallEstData.strCallState = "9"
                                                        strCallEstData.strCallSubState = "0"

                                                        strCallEstData.strKey = 27 + line_no
                                                        strCallEstData.strCallID = CType(objDevice.PhoneStates(line_no).CallID, String)
                                                        strCallEstData.strCallerLong = strConnectingDevice
                                                        strCallEstData.strLastRedirection = ""

                                                        strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strConnectingDevice & ",9,0," & line_no + 27 & ",0," & objDevice.PhoneStates(line_no).CallID & ",," & strConnectingDevice

                                                        TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                        objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                                        ' The record is reset to "9"/"0", and the identical
                                                        ' text is sent a second time before the "19" report.
                                                        strCallEstData.strCallState = "9"
                                                        strCallEstData.strCallSubState = "0"

                                                        strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strConnectingDevice & ",9,0," & line_no + 27 & ",0," & objDevice.PhoneStates(line_no).CallID & ",," & strConnectingDevice

                                                        TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                        '19 2 Warten + Verbindung abschliessen

                                                        strCallEstData.strCallState = "19"
                                                        strCallEstData.strCallSubState = "2"

                                                        strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strConnectingDevice & ",19,2," & line_no + 27 & ",0," & objDevice.PhoneStates(line_no).CallID & ",," & strConnectingDevice

                                                        TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                        objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                                    End If

                                                End If
                                            End If

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/TRASNFERRED: " & ex.Message & "  " & ex.StackTrace)

                                        End Try

                                        '-----------------
                                    Case 0

                                        Try

                                            ' An offset of 0 from getnewconnectionstart for 317
                                            ' ends the event.
                                            MaxBufferLen = 317
                                            inject_snapstart = getnewconnectionstart(MaxBufferLen, strBuffer)

                                            If inject_snapstart = 0 Then
                                                Return
                                            End If

                                            If clsGeneral.Mytrim(Mid(eventbuf, 157, DONOTDISTURBCONFEVENT)) = strCallerLine Then

                                                activeLine = line_no

                                                strCallerLine = clsGeneral.Mytrim(Mid(eventbuf, 89, DONOTDISTURBCONFEVENT))

                                                receive_call_id = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 13, 4)))

                                                objDevice.PhoneStates(line_no).ButtonState = 0
                                                objDevice.PhoneStates(line_no).ConnectionState = 0
                                                objDevice.PhoneStates(line_no).IamTheCaller = 0

                                                objDevice.PhoneStates(line_no).CallID = 0
                                                objDevice.PhoneStates(line_no).strCallState = "0"

                                                strCallEstData.strDevice = strCallerLine
                                                strCallEstData.strCaller = ""
                                                strCallEstData.strCallState = "1"
                                                strCallEstData.strCallSubState = "0"

                                                strCallEstData.strKey = 27 + line_no
                                                strCallEstData.strCallID = CType(receive_call_id, String)
                                                strCallEstData.strCallerLong = ""
                                                strCallEstData.strLastRedirection = ""

                                                strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,1,0," & line_no + 27 & ",0," & receive_call_id & ",,"

                                                TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)


                                                objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                                clearCallData(strCallEstData, objDevice.PhoneStates(line_no))

                                                strCallerLine = clsGeneral.Mytrim(Mid(eventbuf, 89, DONOTDISTURBCONFEVENT))

                                                receive_call_id = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 85, 4)))

                                                ' If the call ID at 85 is on no line, no cleared
                                                ' message is sent for it.
                                                For line_no = 0 To UBound(objDevice.PhoneStates)
                                                    If objDevice.PhoneStates(line_no).CallID = receive_call_id Then
                                                        Exit For
                                                    End If
                                                Next

                                                If line_no <= UBound(objDevice.PhoneStates) Then

                                                    Try
                                                        objDevice.PhoneStates(line_no).ButtonState = 0
                                                        objDevice.PhoneStates(line_no).ConnectionState = 0
                                                        objDevice.PhoneStates(line_no).IamTheCaller = 0
                                                        objDevice.PhoneStates(line_no).CallID = 0
                                                        objDevice.PhoneStates(line_no).strCallState = "0"
                                                    Catch

                                                    End Try

                                                    strCallEstData.strDevice = strCallerLine
                                                    strCallEstData.strCaller = ""
                                                    strCallEstData.strCallState = "1"
                                                    strCallEstData.strCallSubState = "0"

                                                    strCallEstData.strKey = 27 + line_no
                                                    strCallEstData.strCallID = CType(receive_call_id, String)
                                                    strCallEstData.strCallerLong = ""
                                                    strCallEstData.strLastRedirection = ""

                                                    strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,1,0," & line_no + 27 & ",0," & receive_call_id & ",,"

                                                    TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                    objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                                End If

                                                strCallerLine = clsGeneral.Mytrim(Mid(eventbuf, 89, DONOTDISTURBCONFEVENT))

                                                receive_call_id = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, inject_snapstart, 4)))

                                                objDevice.PhoneStates(activeLine).ButtonState = 1
                                                objDevice.PhoneStates(activeLine).ConnectionState = 3
                                                objDevice.PhoneStates(activeLine).IamTheCaller = 1
                                                objDevice.PhoneStates(activeLine).CallID = receive_call_id
                                                objDevice.PhoneStates(activeLine).strCallState = "9"

                                                strCallEstData.strDevice = strCallerLine
                                                strCallEstData.strCaller = ""
                                                strCallEstData.strCallState = "9"
                                                strCallEstData.strCallSubState = "0"

                                                strCallEstData.strKey = 27 + activeLine
                                                strCallEstData.strCallID = CType(receive_call_id, String)
                                                strCallEstData.strCallerLong = ""
                                                strCallEstData.strLastRedirection = ""

                                                strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,9,0," & activeLine + 27 & ",0," & receive_call_id & ",,"

                                                TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                objDevice.PhoneStates(activeLine).strCallState = strCallEstData.strCallState


                                            Else

                                                If line_no > 2 Then

                                                    ' The device at 89 is read as trimmed text, as in
                                                    ' the branch above.
                                                    strCallerLine = clsGeneral.Mytrim(Mid(eventbuf, 89, DONOTDISTURBCONFEVENT))

                                                    receive_call_id = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, 85, 4)))

                                                    For line_no = 0 To UBound(objDevice.PhoneStates)
                                                        If objDevice.PhoneStates(line_no).CallID = receive_call_id Then
                                                            Exit For
                                                        End If
                                                    Next

                                                    If line_no > UBound(objDevice.PhoneStates) Then
                                                        GoTo case0

                                                    End If

                                                End If

                                                ' That line becomes connected with the call ID read
                                                ' at the offset. The first text reports call state
                                                ' "1" for receive_call_id, and the second reports
                                                ' "9" for the new ID.
                                                objDevice.PhoneStates(line_no).ButtonState = 1
                                                objDevice.PhoneStates(line_no).ConnectionState = 3
                                                objDevice.PhoneStates(line_no).IamTheCaller = 0

                                                objDevice.PhoneStates(line_no).CallID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, inject_snapstart, 4)))
                                                activeLine = line_no

                                                strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,1,0," & line_no + 27 & ",0," & receive_call_id & ",,"

                                                TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState
                                                strCallEstData.strDevice = strCallerLine
                                                strCallEstData.strCaller = ""
                                                strCallEstData.strCallState = "9"
                                                strCallEstData.strCallSubState = "0"
                                                strCallEstData.strKey = 27 + line_no
                                                strCallEstData.strCallID = clsGeneral.string2dec(clsGeneral.Mirror(Mid(eventbuf, inject_snapstart, 4)))
                                                strCallEstData.strCallerLong = ""
                                                strCallEstData.strLastRedirection = ""

                                                strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,9,0," & line_no + 27 & ",0," & CType(strCallEstData.strCallID, String) & ",,"

                                                TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                            End If

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/CONFERENCED: " & ex.Message & "  " & ex.StackTrace)

                                        End Try

                                        '-----------------
                                    Case 2

                                        'Delivered /NOHUNTING


                                        Try

                                            ' A delivered call that is not yet on a line takes the
                                            ' first line with CallID 0; if no line is free, the
                                            ' event is dropped.
                                            If line_no > UBound(objDevice.PhoneStates) Then

                                                For line_no = 0 To UBound(objDevice.PhoneStates)

                                                    If objDevice.PhoneStates(line_no).CallID = 0 Then
                                                        Exit For
                                                    End If

                                                Next

                                                If line_no > UBound(objDevice.PhoneStates) Then

                                                    Exit Do
                                                End If
                                            End If

                                            objDevice.PhoneStates(line_no).CallID = receive_call_id

                                            'delivering to device, but direct ringing and block ring for dnd
                                            activeButton = CType(objDevice.PhoneStates(line_no).ConnectionState, Short)

                                            ' Unless a pickup confirmation has just set
                                            ' ispickedup, IamTheCaller is decided here: 0 when the
                                            ' device at position 85 is this line, 1 otherwise.
                                            ' ispickedup is then cleared, so a pickup affects only
                                            ' one delivered event.
                                            If ispickedup = 0 Then
                                                If clsGeneral.Mytrim(Mid(eventbuf, 85, DONOTDISTURBCONFEVENT)) = strCallerLine Then
                                                    objDevice.PhoneStates(line_no).IamTheCaller = 0
                                                Else
                                                    objDevice.PhoneStates(line_no).IamTheCaller = 1
                                                End If
                                            End If

                                            ispickedup = 0

                                            '80000000 Pick up / Execute Transfer
                                            strLastRedirecting = clsGeneral.Mytrim(Mid(eventbuf, 301, DONOTDISTURBCONFEVENT))
                                            ' valCallID is Nothing, and concatenating Nothing
                                            ' yields just the string, so strCalled is the trimmed
                                            ' device at position 229. A redirection field from
                                            ' position 301 that equals this line is blanked.
                                            strCalled = valCallID & clsGeneral.Mytrim(Mid(eventbuf, 229, DONOTDISTURBCONFEVENT))

                                            'warum am redirection = calling device einstellen - oder wer am DND aufgelegt haette
                                            If strLastRedirecting = strCallerLine Then strLastRedirecting = ""

                                            ' With IamTheCaller 1, the line gets ConnectionState 1
                                            ' and reports call state "8" with the party at
                                            ' position 85 as caller. With IamTheCaller 0, it gets
                                            ' ConnectionState 2 and reports "14" with the party at
                                            ' position 157 as caller.
                                            If objDevice.PhoneStates(line_no).IamTheCaller = 1 Then

                                                objDevice.PhoneStates(line_no).ButtonState = 1

                                                'ringing (transmission via trunk)
                                                objDevice.PhoneStates(line_no).ConnectionState = 1


                                                'Call from caller to SIP - phone.

                                                strCaller = clsGeneral.Mytrim(Mid(eventbuf, 85, DONOTDISTURBCONFEVENT))

                                                If Len(strCaller) > objDevice.Settings.intMaxDigitInternalNumber Then
                                                    If Left(strCaller, Len(objDevice.Settings.strLineAccess)) = objDevice.Settings.strLineAccess And False Then

                                                        strCaller = "%" & Right(strCaller, Len(strCaller) - Len(objDevice.Settings.strLineAccess))

                                                    End If

                                                End If

                                                ' A called number identical to the caller is blanked
                                                ' so that it is not shown twice.
                                                If strCalled = strCaller Then strCalled = ""

                                                strCallEstData.strDevice = strCallerLine
                                                strCallEstData.strCaller = strCaller
                                                strCallEstData.strCallState = "8"
                                                strCallEstData.strCallSubState = "0"

                                                strCallEstData.strKey = 27 + line_no
                                                strCallEstData.strCallID = CType(receive_call_id, String)
                                                strCallEstData.strCallerLong = strCaller
                                                strCallEstData.strLastRedirection = strLastRedirecting
                                                strCallEstData.strCalled = strCalled

                                                objDevice.PhoneStates(line_no).ConnectionState = 1

                                                objDevice.PhoneStates(line_no).CallData = strCallEstData

                                                objDevice.PhoneStates(line_no).CallID = receive_call_id

                                                strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strCaller & ",8,0," & line_no + 27 & ",0," & receive_call_id & "," & strLastRedirecting & "," & strCaller & ",,," & strCalled

                                                TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                            Else

                                                objDevice.PhoneStates(line_no).ButtonState = 3

                                                'ringing (transmission via trunk)
                                                objDevice.PhoneStates(line_no).ConnectionState = 2

                                                strCaller = clsGeneral.Mytrim(Mid(eventbuf, 157, DONOTDISTURBCONFEVENT))

                                                objDevice.PhoneStates(line_no).LastCaller = strCaller
                                                objDevice.PhoneStates(line_no).CallID = receive_call_id


                                                strCallEstData.strDevice = strCallerLine
                                                strCallEstData.strCaller = strCaller
                                                strCallEstData.strCallState = "14"
                                                strCallEstData.strCallSubState = "0"

                                                strCallEstData.strKey = 27 + line_no
                                                strCallEstData.strCallID = CType(receive_call_id, String)
                                                strCallEstData.strCallerLong = strCaller
                                                strCallEstData.strLastRedirection = strLastRedirecting
                                                strCallEstData.strCalled = strCalled

                                                ' As in the transfer path, strTemp still holds ""
                                                ' here, so the misc field and the misc slot of the
                                                ' text are empty.
                                                strCallEstData.strMisc1 = strTemp


                                                objDevice.PhoneStates(line_no).CallData = strCallEstData


                                                strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & strCaller & ",14,0," & line_no + 27 & ",0," & receive_call_id & "," & strLastRedirecting & "," & strCaller & ",," & strTemp & "," & strCalled

                                                TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                                objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                            End If


                                            strtemp = ""


                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/DELIVERED: " & ex.Message & "  " & ex.StackTrace)
                                        End Try
                                        '------------
                                    Case 5

                                        'Connection failed /BUSY
                                        Try

                                            If line_no > 2 Then
                                                GoTo case0
                                            End If

                                            objDevice.PhoneStates(line_no).ButtonState = 1
                                            objDevice.PhoneStates(line_no).ConnectionState = 6
                                            ' The party shown is the device at position 157 when
                                            ' that field is present, otherwise the one at position
                                            ' 85. This line itself is blanked, and a long number
                                            ' that starts with the line access prefix gets "%", as
                                            ' for established calls, but here without the
                                            ' outgoing-call condition.
                                            caller = clsGeneral.Mytrim(Mid(eventbuf, 85, DONOTDISTURBCONFEVENT))

                                            calleddev = clsGeneral.Mytrim(Mid(eventbuf, 157, DONOTDISTURBCONFEVENT))

                                            If Len(calleddev) > 0 Then
                                                caller = calleddev
                                            End If

                                            If caller = strCallerLine Then

                                                caller = ""
                                            ElseIf Len(caller) > objDevice.Settings.intMaxDigitInternalNumber Then

                                                If Left(caller, Len(objDevice.Settings.strLineAccess)) = objDevice.Settings.strLineAccess Then
                                                    caller = "%" + Right(caller, Len(caller) - Len(objDevice.Settings.strLineAccess))
                                                End If

                                            End If

                                            strCallEstData.strDevice = strCallerLine
                                            strCallEstData.strCaller = caller
                                            strCallEstData.strCallState = "6"
                                            strCallEstData.strCallSubState = "0"
                                            strCallEstData.strKey = 27 + line_no
                                            strCallEstData.strCallID = CType(receive_call_id, String)
                                            strCallEstData.strCallerLong = caller
                                            strCallEstData.strLastRedirection = ""

                                            ' For example,
                                            ' "EVSTATUPD,4711$$SRV1,%891234,6,0,27,0,345,,%891234".
                                            strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & "," & caller & ",6,0," & line_no + 27 & ",0," & receive_call_id & ",," & caller

                                            TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)

                                            objDevice.PhoneStates(line_no).strCallState = strCallEstData.strCallState

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/FAILED: " & ex.Message & "  " & ex.StackTrace)
                                        End Try

                                        '------------
                                    Case 7
                                        'Network reached

                                        Try

                                            If line_no > 2 Then

                                                GoTo case0
                                            End If

                                            objDevice.PhoneStates(line_no).ButtonState = 1
                                            objDevice.PhoneStates(line_no).ConnectionState = 3

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/NETWORKREACHED: " & ex.Message & "  " & ex.StackTrace)
                                        End Try

                                        '-----------------              
                                    Case 15
                                        Try

                                            ' A forwarding update is reported only when the byte
                                            ' at position 85 is 0. USDF becomes 1 when the byte at
                                            ' position 89 is non-zero, else 0, and is sent as the
                                            ' sub-state of call state "100" on key 27.
                                            If Asc(Mid(eventbuf, 85, 1)) = 0 Then
                                                If Asc(Mid(eventbuf, 89, 1)) > 0 Then
                                                    USDF = 1
                                                Else
                                                    USDF = 0
                                                End If

                                                ' On MDE, updates for N164 are reported for the
                                                ' device at position 17 instead.
                                                If SystemPBX = "MDE" AndAlso UCase(strCallerLine) = "N164" Then

                                                    strCallerLine = clsGeneral.Mytrim(Mid(eventbuf, 17, DONOTDISTURBCONFEVENT))

                                                End If

                                                objDevice.isForwardStateValid = 0
                                                strCallEstData.strCallState = "100"

                                                ' For example, with forwarding flagged on:
                                                ' "EVSTATUPD,4711$$SRV1,,100,1,27,0,,,".
                                                strBufferPrivate = "EVSTATUPD," & strCallerLine & "$$" & strCallEstData.strComputer & ",,100," & USDF & ",27,0,,,"

                                                TestCallback(dwACSHandle, strBufferPrivate, strCallEstData, objDevice)
                                            End If

                                            ' isForwardStateValid is reset whether or not a report
                                            ' was sent.
                                            objDevice.isForwardStateValid = 0

                                        Catch ex As Exception

                                            log_add("TSAPI", "Exception in BufferAnalyse/FORWARDINGUPDATE: " & ex.Message & "  " & ex.StackTrace)
                                        End Try


                                        '-----------------
                                    Case 18
                                        'Process

                                    Case 17
                                        'BusyDetected

                                    Case 16
                                        'EvmtETReachable

                                End Select

                                ' Every branch that reaches this point leaves the single-pass loop
                                ' here.
                                Exit Do

                            Loop

' This label is the target of the GoTo jumps, which leave the loop and both Selects at once and
' skip any remaining steps and reports for the event.
case0:

                    End Select
            End Select

        Catch ex As Exception

            ' Last-resort log for anything thrown outside the branch handlers, naming the line
            ' device known at that point.
            Try
                log_add("TSAPI", "BufferAnalyse Exception: extension= " & strCallerLine & "  receive_moncrossref=" & receive_moncrossref & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try

    End Sub


End Class
