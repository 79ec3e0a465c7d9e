' Sends CSTA call-control, forwarding, snapshot, monitoring and agent-state requests for one
' telephony server connection, and polls that connection for incoming events. Each request method
' resolves numeric call IDs to connection IDs through getConnID where needed, sends one csta
' request on dwACSHandle or ACShandle with the shared InvokeID, and records the return value with
' add_ID under the device and request name. Exceptions are caught and logged with the device and
' ServerName, so callers get the raw return value, or 0 when nothing was sent. MonitorDevice and
' QueryAgentState reset InvokeID to 1 and can block in WaitForResponse, which watches the shared
' waitInvokeID and waitInvokeIDOK fields. getBufferFromDLL fetches one event per call, skips an
' event identical to the previous one, passes the rest to BufferAnalyse and sets
' intBufferReadSleep as the delay before the next poll.
Partial Public Class clsTSAPI

    ' check if device is already monitored
    Public Function isMonitored(ByVal strDevice As String) As Boolean
        ' The result stays False when colMonXTable is empty, and an exception thrown during the
        ' loop is swallowed, which keeps whatever value had been set by then.
        isMonitored = False
        Try
            Dim xT As clsMonXTable
            ' This is a linear scan, and the first entry whose strDevice equals the argument ends
            ' it.
            For Each xT In colMonXTable
                If xT.strDevice = strDevice Then
                    isMonitored = True
                    Exit For
                End If
            Next
        Catch
        End Try
    End Function

    ' Deflect Call
    ' Rufumleitung im Makelzustand
    Public Function DeflectCall(ByVal strDevice As String, ByVal strTarget As String, ByVal strCallID As String, Optional ByVal strLine As String = "") As Integer
        ' ret stays 0 when ServerType is "TAPI", because that branch is empty, and also when an
        ' exception is thrown before the request is sent.
        Dim ret As Integer = 0
        DeflectCall = 0
        Try
            Select Case ServerType
                Case "TAPI"
                Case Else
                    ' The buffer holds the call ID, built by dec2longstring from Val(strCallID),
                    ' followed by the device padded with NUL characters to 69. Val returns 0 for
                    ' text that is not numeric, so "abc" becomes call ID 0, and a value outside
                    ' the Integer range makes CInt throw, which the outer handler catches. For
                    ' example, device "4711" adds 4 characters plus 65 NULs.
                    Dim strBuffer2 As String = clsGeneral.dec2longstring(CInt(Val(strCallID))) & _
                        strDevice.PadRight(69, Chr(0))

                    Try
                        ' The whole buffer is logged as hex, and the inner Try keeps a logging
                        ' failure from stopping the request.
                        log_add("INTERN", "   CallID=" & clsGeneral.string2hex(strBuffer2))
                    Catch
                    End Try

                    ret = cstaDeflectCall(dwACSHandle, InvokeID, strBuffer2, strTarget, 0)
                    add_ID(ret, strDevice, "cstaDeflectCall", "")
            End Select
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in DeflectCall: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
        ' The result is whatever cstaDeflectCall returned, or 0 if it was never reached.
        DeflectCall = ret
    End Function

    ' ConsultationCall
    Public Function ConsultationCall(ByVal strDevice As String, ByVal strTarget As String, ByVal intCallIDHeld As Integer) As Integer
        Dim ret As Integer = 0
        Dim strCallingDeviceRet As String = Nothing
        Dim wrongDevice As Boolean
        wrongDevice = True
        ConsultationCall = 0
        Try
            If wrongDevice Then
                ' The held call's connection is looked up from its numeric ID and the device, and
                ' strTarget is the party that gets dialed. strCallingDeviceRet is passed as
                ' Nothing.
                ret = cstaConsultationCall(dwACSHandle, InvokeID, getConnID(intCallIDHeld, strDevice), strTarget, strCallingDeviceRet)
                add_ID(ret, strDevice, "cstaConsulationCall", "")
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in ConsulationCall: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
        ConsultationCall = ret
    End Function

    ' ConferenceCall
    Public Function ConferenceCall(ByVal strDevice As String, ByVal intCallIDHeld As Integer, ByVal intCallIDBusy As Integer) As Integer
        Dim ret As Integer = 0
        Dim strCallingDeviceRet As String = Nothing
        Dim wrongDevice As Boolean
        wrongDevice = True
        ConferenceCall = 0
        Try
            If wrongDevice Then
                ' Both connection IDs are resolved for the same device, the held one first and the
                ' active one second, and the request is sent on ACShandle.
                ret = cstaConferenceCall(ACShandle, InvokeID, getConnID(intCallIDHeld, strDevice), getConnID(intCallIDBusy, strDevice), Nothing)
                add_ID(ret, strDevice, "cstaConferenceCall", "")
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in ConferenceCall: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
        ConferenceCall = ret
    End Function

    ' TransferCall
    Public Function TransferCall(ByVal strDevice As String, ByVal intCallIDHeld As Integer, ByVal intCallIDBusy As Integer) As Integer
        Dim ret As Integer = 0
        Dim strCallingDeviceRet As String = Nothing
        Dim wrongDevice As Boolean
        wrongDevice = True
        TransferCall = 0
        Try
            If wrongDevice Then
                ' The held and active connections of strDevice are both resolved with getConnID
                ' before they are passed in that order, and the request is sent on ACShandle.
                ret = cstaTransferCall(ACShandle, InvokeID, getConnID(intCallIDHeld, strDevice), getConnID(intCallIDBusy, strDevice), Nothing)
                add_ID(ret, strDevice, "cstaTransferCall", "")
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in ConsulationCall: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
        TransferCall = ret
    End Function

    ' HoldRetrieve
    Public Function HoldRetrieve(ByVal strDevice As String, ByVal intCallID As Integer, Optional ByVal intHoldRetrieve As Integer = 0) As Integer
        Dim ret As Integer = 0
        Dim strCallingDeviceRet As String = Nothing
        Dim wrongDevice As Boolean
        wrongDevice = True
        HoldRetrieve = 0
        Try
            If wrongDevice Then
                ' A value of 0 holds the call and 1 retrieves it. Any other value sends nothing,
                ' so the function returns 0.
                Select Case intHoldRetrieve
                    Case 0
                        ret = cstaHoldCall(dwACSHandle, InvokeID, getConnID(intCallID, strDevice), 0, strCallingDeviceRet)
                        add_ID(ret, strDevice, "cstaHoldCall", "")
                    Case 1
                        ret = cstaRetrieveCall(dwACSHandle, InvokeID, getConnID(intCallID, strDevice), strCallingDeviceRet)
                        add_ID(ret, strDevice, "cstaRetrieveCall", "")
                End Select
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in HoldRetrieve: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
        HoldRetrieve = ret
    End Function

    ' Complete Call will make a call to the SCSPapi onle if all preconditions match
    Public Function CompleteCall(ByVal strDevice As String, ByVal intCallID As Integer, ByVal intCompleteType As Integer) As Integer
        Dim ret As Integer = 0
        Dim strCallingDeviceRet As String = Nothing
        Dim wrongDevice As Boolean
        wrongDevice = True
        CompleteCall = 0
        Try
            If wrongDevice Then
                ' intCompleteType is narrowed with CShort, so a value outside -32768 to 32767
                ' throws OverflowException. That exception is caught and logged, and the function
                ' returns 0.
                ret = cstaCallCompletion(dwACSHandle, InvokeID, CShort(intCompleteType), getConnID(intCallID, strDevice), strCallingDeviceRet)
                add_ID(ret, strDevice, "cstaCallCompletion  typ:" & intCompleteType, "")
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in ClearCall: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
        CompleteCall = ret
    End Function

    ' Calls will be hangup (disconnected) by clearing the connection
    Public Function ClearCall(ByVal strDevice As String, ByVal intCallID As Integer) As Integer
        Dim ret As Integer = 0
        Dim strCallingDeviceRet As String = Nothing
        Dim wrongDevice As Boolean
        wrongDevice = True
        ClearCall = 0
        Try
            If wrongDevice Then
                ' The connection is identified through getConnID from the call ID and the device,
                ' and clearing it is what hangs up the call.
                ret = cstaClearConnection(dwACSHandle, InvokeID, getConnID(intCallID, strDevice), strCallingDeviceRet)
                add_ID(ret, strDevice, "cstaClearConnection", "")
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in ClearCall: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
        ClearCall = ret
    End Function

    ' CreateoConnectionCall will make a call to the SCSPapi onle if all preconditions match
    Public Function MakeCall(ByVal strDevice As String, ByVal strTarget As String, Optional ByVal DialOnSlave As Boolean = False) As Integer
        Dim ret As Integer = 0
        ' This is a NUL-filled string whose length comes from the constant FORWARDINGCONFEVENT.
        ' Only the slave branch overwrites it and uses it.
        Dim strCallingDeviceRet As String = New String(Chr(0), FORWARDINGCONFEVENT)
        Dim strprivat1 As String = New String(Chr(0), 4)
        Dim strprivat2 As String = New String(Chr(0), 2)
        Dim strprivat3orig As String = ""
        Dim strBuildPrivData As String = Nothing
        Dim strprivat2s As String

        Dim wrongDevice As Boolean
        wrongDevice = True
        MakeCall = 0
        Try
            If wrongDevice Then
                ' Dial on Slave-Device
                ' we are implementing the ecma-methode, because Slave-Plattforms do not allow
                ' for the phantom extension the same CSTA-Commands as for normal devices
                If DialOnSlave Then
                    ' 82 - TServerApplication - CSTAMakeCallConfEvent
                    strprivat3orig = ""
                    ' The slave private data starts with a fixed byte prefix built by hex2string,
                    ' followed by MAKECALLCONFEVENT NUL characters.
                    strCallingDeviceRet = clsGeneral.hex2string("2B 0C 02 89 3D 2A 81 04") & New String(Chr(0), MAKECALLCONFEVENT)
                    strprivat1 = clsGeneral.hex2string("30 82 00 11")   ' ASN.1-Code aus Capture
                    ' The body is 12 NULs, then 4 NULs, then Chr(1), which makes 17 characters.
                    ' Once the 4-character header is prepended on the next line, the block is 21
                    ' characters long.
                    strprivat3orig = New String(Chr(0), 12) & New String(Chr(0), 4) & Chr(1)
                    strprivat3orig = strprivat1 & strprivat3orig
                    ' The block length, 4 + 12 + 4 + 1 = 21, is converted with dec2longstring, and
                    ' only its first two characters are kept as the length field.
                    strprivat2s = Left(clsGeneral.dec2longstring(Len(strprivat3orig)), 2)          ' Länge ermitteln
                    ' The final layout is the prefix and its NULs, then the 2-character length,
                    ' then the header, then the 17-character body.
                    strprivat3orig = strCallingDeviceRet & strprivat2s & strprivat3orig

                    ' This slave path sends on ACShandle, while the normal path below sends on
                    ' dwACSHandle.
                    ret = cstaMakeCall(ACShandle, InvokeID, strDevice, strTarget, strprivat3orig)
                    add_ID(ret, strDevice, "cstaMakeCall Slave", "")
                Else
                    ' strBuildPrivData is still Nothing at this point, so the normal path sends no
                    ' private data.
                    ret = cstaMakeCall(dwACSHandle, InvokeID, strDevice, strTarget, strBuildPrivData)
                    add_ID(ret, strDevice, "cstaMakeCall", "")
                End If
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in MakeCall: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
        MakeCall = ret
    End Function

    ' cstaForwardingQuery will make a call to the SCSPapi onle if all preconditions match
    Public Function ForwardingQuery(ByVal strDevice As String) As Integer
        Try
            ' A handle of 0 means there is no open stream, so 0 is returned without sending
            ' anything.
            If ACShandle = 0 Then
                ForwardingQuery = 0
            Else
                ForwardingQuery = cstaQueryForwarding(ACShandle, InvokeID, strDevice, 0)
                add_ID(ForwardingQuery, strDevice, "cstaForwardingQuery", "")
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in ForwardingQuery: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
    End Function

    Public Function SnapshotDevice(ByVal strDevice As String) As Integer
        Try
            ' This uses the same guard as ForwardingQuery: without a handle the function returns 0
            ' and nothing is sent.
            If ACShandle = 0 Then
                SnapshotDevice = 0
            Else
                SnapshotDevice = cstaSnapshotDeviceReq(ACShandle, InvokeID, strDevice, 0)
                add_ID(SnapshotDevice, strDevice, " cstaSnapshotDeviceReq", "")
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in SnapshotDevice: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
    End Function

    ' ForwardingDevice will make a call to the SCSPapi onle if all preconditions match
    Public Function ForwardingDevice(ByVal strDevice As String, ByVal strTarget As String, ByVal intForwardingType As Integer, ByVal intOnOff As Integer) As Integer
        Try
            Select Case ServerType
                Case "TAPI"
                Case Else
                    ' When the handle is 0 or ServerType is "TAPI", the return value is never
                    ' assigned, so the function returns the default 0.
                    If ACShandle > 0 Then
                        ' A target that is blank after trimming forces intOnOff to 0, so the
                        ' request switches forwarding off. The untrimmed target is still passed,
                        ' so "  " is sent as "  ".
                        If strTarget.Trim = "" Then
                            log_add("TSAPI", "Device " & strDevice & " requested diversion with empty target ---> turn off diversion.")
                            intOnOff = 0
                            ForwardingDevice = cstaSetForwarding(ACShandle, InvokeID, strDevice, intForwardingType, intOnOff, strTarget, 0)
                            add_ID(ForwardingDevice, strDevice, "cstaSetForwarding", "")
                        Else
                            ' When the forwarding type is 0 and the request is to switch off, the
                            ' target is emptied before sending.
                            If intForwardingType = 0 And intOnOff = 0 Then strTarget = ""
                            ForwardingDevice = cstaSetForwarding(ACShandle, InvokeID, strDevice, intForwardingType, intOnOff, strTarget, 0)
                            add_ID(ForwardingDevice, strDevice, "cstaSetForwarding", "")
                        End If
                    End If
            End Select
        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in ForwardingDevice: " & strDevice & "/" & ServerName & "  " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
    End Function

    ' ***********************************
    ' ***   MonitorDevice
    ' ***********************************
    ' BOOL-Variable intAsync setzen, wenn Funktion asynchron ist -> Return-Wert = Invoke-ID, nicht TSAPI-Error !!!
    Public Function MonitorDevice(ByVal strDevice As String, Optional ByVal intAsync As Boolean = False, Optional ByVal boolForceMonitor As Boolean = False) As Long
        ' This is a 9-character NUL buffer passed to cstaMonitorDevice.
        Dim newMon As String = New String(Chr(0), 9)
        Dim ret As Integer
        Dim mydevice As clsStrucDevice = Nothing
        ' InvokeID is reset before any check, so it happens even when the function returns -9999
        ' right after.
        InvokeID = 1 ' Sequenz rücksetzen

        If ACShandle = 0 Then
            ' -9999 is returned both when there is no stream and when the device is already
            ' monitored, so callers cannot tell those two cases apart.
            MonitorDevice = -9999
            Exit Function
        End If

        Try
            ' A failed lookup leaves mydevice as Nothing, and monitoring goes ahead anyway.
            mydevice = getDevice(strDevice, ServerName)
        Catch
        End Try
        ' boolForceMonitor skips the isMonitored check, which allows a device that is already
        ' monitored to be monitored again.
        If boolForceMonitor Or Not isMonitored(strDevice) Then
            If mydevice IsNot Nothing Then
                ' The device's call state is marked invalid before the new monitor request is
                ' sent.
                mydevice.isCallStateValid = False
            End If
            ret = cstaMonitorDevice(dwACSHandle, InvokeID, strDevice, newMon, 0)
            MonitorDevice = ret
            ' A negative return value is neither recorded nor waited on, and it is passed straight
            ' back to the caller.
            If ret >= 0 Then
                add_ID(ret, strDevice, "cstaMonitorDevice", "")
                If Not intAsync Then
                    ' In synchronous mode this blocks for up to 5 seconds while waiting on ret.
                    ' The function returns ret whether or not a response arrived.
                    WaitForResponse(ret, 5)
                End If
            End If

        Else
            Return -9999
        End If
    End Function

    ' wait for async response of function cstaMonitorDevice
    Public Sub WaitForResponse(ByVal mywaitInvokeID As Long, Optional ByVal waitSeconds As Integer = 5)
        ' The flag is cleared and the awaited ID is stored in shared fields. The loop below ends
        ' early only if waitInvokeIDOK turns True while this thread sleeps.
        waitInvokeIDOK = False
        waitInvokeID = mywaitInvokeID
        Dim mywatch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        log_add("TSAPI", ServerName & " WaitForResponse started for " & waitInvokeID & "(waitInvokeIDOK=" & waitInvokeIDOK & ")")
        ' The loop sleeps in 5 ms steps, so with 5 seconds it makes at most about 1000 passes. A
        ' waitSeconds of 0 or less skips the loop entirely and logs a timeout.
        While Not waitInvokeIDOK And mywatch.Elapsed.TotalSeconds < waitSeconds
            Threading.Thread.Sleep(5)
        End While
        If Not waitInvokeIDOK Then
            log_add("TSAPI", ServerName & " WaitforResponse time exceeded " & waitSeconds)
        Else
            log_add("TSAPI", ServerName & " WaitForResponse ended OK,  receivedID=" & waitInvokeID & "(waitInvokeIDOK=" & waitInvokeIDOK & " after " & mywatch.Elapsed.TotalSeconds & " sec )")
        End If
        ' The flag is left True on exit, whatever the outcome.
        waitInvokeIDOK = True
    End Sub

    ' m_AgentState monitoring for experts
    ' cstaQueryAgentState
    Public Function QueryAgentState(ByVal strDevice As String, Optional ByVal intAsync As Boolean = False) As Integer
        Dim ret As Integer
        Dim strBuildPrivData As String = Nothing
        InvokeID = 1 ' Sequenz rücksetzen. 
        ' InvokeID is reset to 1 and the query is sent on ACShandle with no private data. After
        ' that it follows the same synchronous and asynchronous handling as MonitorDevice.
        ret = cstaQueryAgentState(ACShandle, InvokeID, strDevice, strBuildPrivData)
        QueryAgentState = ret
        If ret >= 0 Then
            add_ID(ret, strDevice, "cstaQueryAgentState", "")
            If Not intAsync Then
                WaitForResponse(ret, 5)
            End If
        End If
    End Function

    ' Interne Funktion, ruft einen Event auf
    Private Function getBufferFromDLL() As Integer
        ' This stays 0 unless an event is actually passed to BufferAnalyse. Errors, empty polls
        ' and skipped duplicates all return 0.
        Dim bufCounter As Integer = 0

        Dim error_res As Long
        Dim bufferlengthmax As Short
        Try
            ' numevents is preset to 1, so if the poll throws, the next delay becomes 20 ms.
            numevents = 1
            ' The length is taken from strPrimeBuffer before it is reallocated below. After any
            ' earlier poll that length is 3000, which gives 3001.
            bufferlengthmax = Len(strPrimeBuffer) + 1

            If dwACSHandle <> 0 Then
                Try
                    ' events see acs.h und ctconf.h
                    strPrimeBuffer = New String(Chr(0), 3000)
                    strPrimeBufferPrivate = New String(" ", 1000)
                    error_res = acsGetEventPoll(dwACSHandle, strPrimeBuffer, bufferlengthmax, strPrimeBufferPrivate, numevents)

                Catch ex As Exception
                    Try
                        log_add("TSAPI", ServerName & "  Exception in area acsGetEventPoll " & ex.Message & " " & ex.StackTrace)
                    Catch
                    End Try
                End Try

                ' numevents, as updated by the poll, sets the delay used before the next poll.
                If numevents > 0 Then
                    ' there is still an event on the stack, fetch it directly (sleep=20ms)
                    intBufferReadSleep = 20
                Else
                    ' there is no event on the stack, sleep 100ms and look again
                    intBufferReadSleep = 100
                End If

                If numevents > 5 Then
                    ' sort of a warning in the log, if we have more than 5 events on the stack
                    log_add("TSAPI", ServerName & " Warning: received-events-queue grew up to: " & numevents)
                End If

                ' Codes -2 and -7 are logged, and -8 is ignored without a log entry. Any other
                ' value, including 0, is handled as a received event.
                Select Case error_res
                    ' s. acs.h 
                    Case -2
                        log_add("TSAPI", ServerName & " acsGetEventPoll ret=-2 wrong parameter syntax")
                    Case -7
                        log_add("TSAPI", ServerName & " acsGetEventPoll ret=-7  buffer too small")
                    Case -8
                    Case Else
                        Try
                            jetzt_getBufferfromDLL = Timer

                            ' RTrim removes only trailing spaces, not NULs, so a buffer of NULs
                            ' keeps its length of 3000. The test below therefore relies on its
                            ' second condition, which treats a leading block of
                            ' CLEARCONNECTIONCONFEVENT NULs as no event.
                            eventbuf = RTrim(strPrimeBuffer)
                            receiveprivate = strPrimeBufferPrivate

                            If Len(eventbuf) = 0 Or Left(eventbuf, CLEARCONNECTIONCONFEVENT) = New String(Chr(0), CLEARCONNECTIONCONFEVENT) Then
                                eventbuf = New String(" ", 100)
                            Else
                                ' Only the first 400 characters of each buffer are compared, so
                                ' two events that differ only beyond that point count as
                                ' duplicates.
                                If Len(strPrimeBuffer) > 400 Then
                                    strPrimeBufferCompare = Left(strPrimeBuffer, 400)
                                Else
                                    strPrimeBufferCompare = strPrimeBuffer
                                End If
                                If Len(strPrimeBufferPrivate) > 400 Then
                                    strPrimeBufferPrivateCompare = Left(strPrimeBufferPrivate, 400)
                                Else
                                    strPrimeBufferPrivateCompare = strPrimeBufferPrivate
                                End If

                                ' Only the previous poll's data is compared, so A, A skips the
                                ' second A, while A, B, A analyses all three.
                                If strPrimeBufferLast = strPrimeBufferCompare AndAlso strPrimeBufferPrivateLast = strPrimeBufferPrivateCompare Then
                                    ' Skip this event
                                    log_add("TSAPI", "getBufferFromDLL: Double Event received. Skip it. " & Len(strPrimeBuffer))
                                Else
                                    bufCounter = 1

                                    ' analyse event
                                    BufferAnalyse(strPrimeBuffer, strPrimeBufferPrivate)
                                End If
                                ' The stored copy is updated whether the event was analysed or
                                ' skipped. Empty polls do not update it, so a repeat that arrives
                                ' after an empty poll is still skipped.
                                strPrimeBufferLast = strPrimeBufferCompare
                                strPrimeBufferPrivateLast = strPrimeBufferPrivateCompare
                            End If

                        Catch ex As Exception
                            Try
                                log_add("TSAPI", ServerName & " Exception in area BufferAnalyse " & ex.Message & " " & ex.StackTrace)
                            Catch
                            End Try
                        End Try

                        Try
                            ' Timer counts seconds since midnight, so a measurement that spans
                            ' midnight gives a negative difference and logs nothing.
                            If Timer - jetzt_getBufferfromDLL > 0.1 Then
                                log_add("TSAPI", ServerName & " BufferAnalyse lasted " & Timer - jetzt_getBufferfromDLL & " sec")
                            End If
                        Catch ex As Exception
                            Try
                                log_add("TSAPI", ServerName & " Exception in getbufferFromDLL timer measurement " & ex.Message & " " & ex.StackTrace)
                            Catch
                            End Try
                        End Try
                End Select
            End If
        Catch ex As Exception
            Try
                log_add("TSAPI", ServerName & " Exception in getBufferfromDll " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try
        ' This returns 1 when an event was analysed and 0 otherwise.
        getBufferFromDLL = bufCounter
    End Function

End Class
