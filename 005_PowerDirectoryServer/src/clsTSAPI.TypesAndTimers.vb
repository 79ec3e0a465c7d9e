' Holds the data structures for call, phone-line, license and version state, plus the background
' routines of the TSAPI client. The constructor fills the Universalerror table so numeric
' universal failure codes can be turned into names. Timer handlers do the background work: one
' loops on getBufferFromDLL until dwACSHandle drops to 0, one counts down per-device monitor
' retries and re-requests monitoring, and one empties colMonXTable before calling
' start_MonitorAll. clearCallData resets a line's state between calls, and Dial_now starts a new
' call or a consultation call depending on whether the device already has a call.
Option Explicit On 

Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Data
Imports System.Timers
Imports System.Data.Odbc
Imports System.Collections.ObjectModel
Imports System.Web.Mail
Partial Public Class clsTSAPI

    ''' <summary>
    ''' Identifies a call and the device it rang on, with a type code kept alongside.
    ''' </summary>
    Public Structure Call_ID_struct
        Dim Call_ID As Integer
        Dim ring_device As String
        Dim Call_ID_type As Short
    End Structure
    ''' <summary>
    ''' Pairs the universal failure code with the private-data error of a failed TSAPI request; the
    ''' universal code can be looked up in Universalerror.
    ''' </summary>
    Public Structure TSAPIError
        Dim UniversialFailure As Long
        Dim PrivateDataError As Long
    End Structure
    Public Structure strucTextInfo
        Dim strText As String
        Dim intType As Integer
        '1=Text
        '2=Nummer
        '3=Δ
        '4=Sound
        '5=Pause
    End Structure

    Public Structure strucBMSPhonebook
        Dim strName As String
        Dim strPhone As String
    End Structure
    ''' <summary>
    ''' Carries one call event for a device: parties, call id, states, and the invoke and
    ''' cross-reference ids of the request that caused it.
    ''' </summary>
    Public Structure strucCallData
        Dim strMessageType As String

        Dim strDevice As String
        Dim strCaller As String
        Dim strLastCaller As String
        Dim strName As String
        Dim strCalled As String ' = strName with new version (v1.0.5.0)
        Dim strLastRedirection As String
        Dim strCallID As String
        Dim strCallState As String
        Dim strCallSubState As String
        Dim strKey As String
        Dim strACDGroup As String
        Dim strMisc1 As String
        Dim strMisc2 As String
        Dim strCallerLong As String
        Dim strComputer As String
        Dim dwInvokeIDTSAPI As Long
        Dim dwXRef As Long
        ''' <summary>
        ''' Set when the event answers a request made by this client rather than arriving
        ''' unprompted.
        ''' </summary>
        Dim boolSolicitedEvent As Boolean
        Dim strLastCallState As String
        Dim intUniversialError As Integer
        Dim strForwardingSettings As String
        Dim strForwardingTarget As String
        Dim boolClearedButTransferCall As Boolean
    End Structure
    ''' <summary>
    ''' Per-line state of a device, one entry per element of a device's PhoneStates array; Dial_now
    ''' reads CallID and ConnectionState from it to find an existing call.
    ''' </summary>
    Public Structure structPhoneStates
        Dim ButtonState As Integer
        Dim CallID As Integer
        Dim CallIDRelated As Integer
        Dim ID As Integer
        Dim IamTheCaller As Integer
        Dim ConnectionState As Integer
        Dim LastCaller As String
        Dim strCallState As String
        Dim TAPICall As Object
        ''' <summary>
        ''' Nested copy of the line's call data; clearCallData overwrites it as a whole.
        ''' </summary>
        Dim CallData As strucCallData '27.03.2006
    End Structure
    Public Structure structBPLicense
        Dim intNumberOfLicenses As Integer
        Dim intNumberOfFreeLicenses As Integer
        Dim intNumberOfLocalUsedLicenses As Integer
        Dim intReason As Integer
        Dim strReasonText As String
    End Structure
    Public Structure structBPVersion
        Dim intBPMajorVersion As Integer
        Dim intBLMajorVersion As Integer
        Dim intBLMinorVersion As Integer
        Dim intBLServicePack As Integer
        Dim intBLBuildNumber As Integer
    End Structure


    ''' <summary>
    ''' Each assignment stores the name for one universal error code at the index equal to that
    ''' code. Indices not set here, such as 21, 30 and 39, are left as they are, so a lookup by code
    ''' must allow for an empty slot.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Universal error codes for TSAPI
        Universalerror(0) = "GENERIC_UNSPECIFIED"
        Universalerror(1) = "GENERIC_OPERATION"
        Universalerror(2) = "REQUEST_INCOMPATIBLE_WITH_OBJECT"
        Universalerror(3) = "VALUE_OUT_OF_RANGE"
        Universalerror(4) = "OBJECT_NOT_KNOWN"
        Universalerror(5) = "INVALID_CALLING_DEVICE"
        Universalerror(6) = "INVALID_CALLED_DEVICE"
        Universalerror(7) = "INVALID_FORWARDING_DESTINATION"
        Universalerror(8) = "PRIVILEGE_VIOLATION_ON_SPECIFIED_DEVICE"
        Universalerror(9) = "PRIVILEGE_VIOLATION_ON_CALLED_DEVICE"
        Universalerror(10) = "PRIVILEGE_VIOLATION_ON_CALLING_DEVICE"
        Universalerror(11) = "INVALID_CSTA_CALL_IDENTIFIER"
        Universalerror(12) = "INVALID_CSTA_DEVICE_IDENTIFIER"
        Universalerror(13) = "INVALID_CSTA_CONNECTION_IDENTIFIER"
        Universalerror(14) = "INVALID_DESTINATION"
        Universalerror(15) = "INVALID_FEATURE"
        Universalerror(16) = "INVALID_ALLOCATION_STATE"
        Universalerror(17) = "INVALID_CROSS_REF_ID"
        Universalerror(18) = "INVALID_OBJECT_TYPE"
        Universalerror(19) = "SECURITY_VIOLATION"
        Universalerror(20) = "GENERIC_STATE_INCOMPATIBILITY"
        Universalerror(22) = "INVALID_OBJECT_STATE"
        Universalerror(23) = "INVALID_CONNECTION_ID_FOR_ACTIVE_CALL"
        Universalerror(24) = "NO_ACTIVE_CALL"
        Universalerror(25) = "NO_HELD_CALL"
        Universalerror(26) = "NO_CALL_TO_CLEAR"
        Universalerror(27) = "NO_CONNECTION_TO_CLEAR"
        Universalerror(28) = "NO_CALL_TO_ANSWER"
        Universalerror(29) = "NO_CALL_TO_COMPLETE"
        Universalerror(31) = "GENERIC_SYSTEM_RESOURCE_AVAILABILITY"
        Universalerror(32) = "SERVICE_BUSY"
        Universalerror(33) = "RESOURCE_BUSY"
        Universalerror(34) = "RESOURCE_OUT_OF_SERVICE"
        Universalerror(35) = "NETWORK_BUSY"
        Universalerror(36) = "NETWORK_OUT_OF_SERVICE"
        Universalerror(37) = "OVERALL_MONITOR_LIMIT_EXCEEDED"
        Universalerror(38) = "CONFERENCE_MEMBER_LIMIT_EXCEEDED"
        Universalerror(41) = "GENERIC_SUBSCRIBED_RESOURCE_AVAILABILITY"
        Universalerror(42) = "OBJECT_MONITOR_LIMIT_EXCEEDED"
        Universalerror(43) = "EXTERNAL_TRUNK_LIMIT_EXCEEDED"
        Universalerror(44) = "OUTSTANDING_REQUEST_LIMIT_EXCEEDED"
        Universalerror(51) = "GENERIC_PERFORMANCE_MANAGEMENT"
        Universalerror(52) = "PERFORMANCE_LIMIT_EXCEEDED"
        Universalerror(60) = "UNSPECIFIED_SECURITY_ERROR"
        Universalerror(61) = "SEQUENCE_NUMBER_VIOLATED"
        Universalerror(62) = "TIME_STAMP_VIOLATED"
        Universalerror(63) = "PAC_VIOLATED"
        Universalerror(64) = "SEAL_VIOLATED"
        Universalerror(70) = "GENERIC_UNSPECIFIED_REJECTION"
        Universalerror(71) = "GENERIC_OPERATION_REJECTION"
        Universalerror(72) = "DUPLICATE_INVOCATION_REJECTION"
        Universalerror(73) = "UNRECOGNIZED_OPERATION_REJECTION"
        Universalerror(74) = "MISTYPED_ARGUMENT_REJECTION"
        Universalerror(75) = "RESOURCE_LIMITATION_REJECTION"
        Universalerror(76) = "ACS_HANDLE_TERMINATION_REJECTION"
        Universalerror(77) = "SERVICE_TERMINATION_REJECTION"
        Universalerror(78) = "REQUEST_TIMEOUT_REJECTION"
        Universalerror(79) = "REQUESTS_ON_DEVICE_EXCEEDED_REJECTION"
        Universalerror(80) = "UNRECOGNIZED_APDU_REJECTION"
        Universalerror(81) = "MISTYPED_APDU_REJECTION"
        Universalerror(82) = "BADLY_STRUCTURED_APDU_REJECTION"
        Universalerror(83) = "INITIATOR_RELEASING_REJECTION"
        Universalerror(84) = "UNRECOGNIZED_LINKEDID_REJECTION"
        Universalerror(85) = "LINKED_RESPONSE_UNEXPECTED_REJECTION"
        Universalerror(86) = "UNEXPECTED_CHILD_OPERATION_REJECTION"
        Universalerror(87) = "MISTYPED_RESULT_REJECTION"
        Universalerror(88) = "UNRECOGNIZED_ERROR_REJECTION"
        Universalerror(89) = "UNEXPECTED_ERROR_REJECTION"
        Universalerror(90) = "MISTYPED_PARAMETER_REJECTION"
        Universalerror(100) = "NON_STANDARD"
    End Sub

    ''' <summary>
    ''' Stops its own timer first so the polling loop below runs once, on this elapsed thread,
    ''' rather than being re-entered on every tick.
    ''' </summary>
    Private Sub timerReadBuffer_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles timerReadBuffer.Elapsed
        Me.timerReadBuffer.Stop()
        Me.timerReadBuffer.Enabled = False
        ' The watchdog is armed with a 2000 ms interval before the loop starts.
        Me.timerReadBuffer_watchdog.Interval = 2000
        Me.timerReadBuffer_watchdog.Enabled = True
        Me.timerReadBuffer_watchdog.StartTimer()
        ' Polls the DLL buffer every 50 ms for as long as the ACS handle is open; the loop ends
        ' only when dwACSHandle becomes 0.
        Do Until Me.dwACSHandle = 0
            ' The busy flag is true exactly while getBufferFromDLL runs, and is cleared even when
            ' that call throws because the exception is caught inside the loop.
            Me.getBufferFromDLL_isbusy = True
            Try
                getBufferFromDLL()
            Catch ex As Exception
                ' The inner Try keeps a failing log_add from ending the polling loop.
                Try
                    log_add("TSAPI", "Execption in timerReadBuffer " & ex.Message & " " & ex.StackTrace)
                Catch

                End Try
            End Try
            Me.getBufferFromDLL_isbusy = False
            Thread.Sleep(50)
        Loop
        log_add("TSAPI", "timerReadBuffer exited")
    End Sub
    ''' <summary>
    ''' Runs on each tick of the retrial timer and works through colMonRetrialTable, a 1-based
    ''' Collection.
    ''' </summary>
    Private Sub mytimerMonitorRetrial_Elapsed() Handles mytimerMonitorRetrial.Elapsed
        Dim n As Integer
        Dim tempMonRetrialTable As clsMonRetrialTable = New clsMonRetrialTable
        Try
            log_add("TSAPI", Me.ServerName & " MonitorRetrial Procedure started")
            ' With no open ACS handle, retries cannot succeed, so every pending entry is dropped.
            If Me.dwACSHandle = 0 Then
                Try
                    ' Removal runs from the highest index down, because removing item n shifts
                    ' later items to lower indices and an ascending loop would skip entries.
                    For n = colMonRetrialTable.Count To 1 Step -1
                        colMonRetrialTable.Remove(n)
                    Next
                Catch
                    log_add("TSAPI", tempMonRetrialTable.strComputer & "  dwACSHandle=0 --> monitor retrial list could not be cleared")
                End Try
            Else
                For n = colMonRetrialTable.Count To 1 Step -1
                    tempMonRetrialTable = colMonRetrialTable.Item(n)
                    Try
                        ' Each tick uses up one retry. For example, an entry with counter 2
                        ' triggers MonitorDevice on two ticks (2 to 1, then 1 to 0) and is removed
                        ' on the third tick.
                        If tempMonRetrialTable.intMonitorRetrialCounter = 0 Then
                            log_add("TSAPI", "Device " & tempMonRetrialTable.strDevice & "/" & tempMonRetrialTable.strComputer & " Monitor retrial stopped.")
                            colMonRetrialTable.Remove(n)
                        Else
                            tempMonRetrialTable.intMonitorRetrialCounter = tempMonRetrialTable.intMonitorRetrialCounter - 1
                            ' Monitoring is requested through the instance found for the entry's
                            ' computer name, which need not be Me.
                            Dim tapi As clsTSAPI = getTSAPIfromServer(tempMonRetrialTable.strComputer)
                            tapi.MonitorDevice(tempMonRetrialTable.strDevice, False, False)
                        End If
                    Catch tempexception As Exception
                        Try
                            log_add("TSAPI", tempMonRetrialTable.strComputer & "  Error while stepping throu monitor retrial list: " & tempexception.Message)
                        Catch
                        End Try
                    End Try
                Next
            End If
            log_add("TSAPI", Me.ServerName & " MonitorRetrial Procedure exited")
        Catch tempexception As Exception
            Try
                log_add("TSAPI", "MonitorRetrial Exception: " & tempexception.Message & " " & tempexception.StackTrace)
            Catch

            End Try
        End Try

    End Sub
    Private Sub timerReadBuffer_watchdog_Elapsed() Handles timerReadBuffer_watchdog.Elapsed

    End Sub

    ''' <summary>
    ''' Stops the timer so it fires once, then rebuilds monitoring for this server from scratch.
    ''' </summary>
    Private Sub startallmonitors_timer_Elapsed() Handles startallmonitors_timer.Elapsed
        Dim n As Integer
        Dim o As Object
        Try
            Me.startallmonitors_timer.StopTimer()
            Me.startallmonitors_timer.Enabled = False
            ' Empties colMonXTable back to front; a failed Item read is ignored and the entry is
            ' still removed, so the table is empty before start_MonitorAll runs.
            For n = Me.colMonXTable.Count To 1 Step -1
                Try
                    o = Me.colMonXTable.Item(n)
                Catch

                End Try
                Me.colMonXTable.Remove(n)
            Next
            start_MonitorAll(Me.ServerName)
        Catch ex As Exception
            Try
                log_add("TSAPI", Me.ServerName & " startallmonitors Exception: " & ex.Message & " " & ex.StackTrace)
            Catch

            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Both arguments are ByRef, so the caller's structures are reset in place. Fields not named
    ''' here, such as strDevice and strName, keep their values.
    ''' </summary>
    Private Sub clearCallData(ByRef oCallData As strucCallData, ByRef oPhoneState As structPhoneStates)
        Try
            oPhoneState.ButtonState = 0
            oPhoneState.ConnectionState = 0
            oPhoneState.IamTheCaller = 0
            oPhoneState.CallID = 0
            oPhoneState.ID = 0
            oPhoneState.ID = 0
            oPhoneState.CallIDRelated = 0
            oPhoneState.LastCaller = ""
            ' The line's call state resets to "0", while the call data below resets to "-1".
            oPhoneState.strCallState = "0"
            oPhoneState.TAPICall = Nothing
            oPhoneState.CallData.strCalled = ""

            oCallData.strComputer = Me.ServerName
            oCallData.strCallState = "-1"
            oCallData.strCaller = ""
            oCallData.strCallSubState = "0"
            ' The key and call id values are set together as the idle signalling for a transfer
            ' target.
            oCallData.strKey = "27" 'Eingehende Gesprächssignalisierung für Transferziel
            oCallData.strCallID = "0" 'Eingehende Gesprächssignalisierung für Transferziel
            oCallData.strCallerLong = ""
            ' Structures are value types, so this stores a copy of the reset call data in the
            ' phone state, replacing the strCalled value set above with oCallData.strCalled.
            oPhoneState.CallData = oCallData
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Starts a new call from strDevice, or a consultation call if the device already has a call in
    ''' progress. Nothing is returned: failures are logged and swallowed.
    ''' </summary>
    Public Sub Dial_now(ByVal strDevice As String, ByVal dial_number_now As String, Optional ByVal PhoneData As PowerDirectoryServer.AllPhoneBooks.strucPhonebookData = Nothing)
        Dim tempCalled As String
        Dim tempDevice As String
        Dim ACSstuff = New String(Chr(0), 32)
        Dim tempSlave1 As String = New String(Chr(0), 4)
        Dim tempSlave2 As String = New String(Chr(0), 2)
        Dim tempDaten As String = ""
        Dim i As Integer
        Dim strPrivateData As String = Nothing
        Dim lngCallID As Integer = 0
        Dim tempClass As clsStrucDevice
        Dim objResult As Object
        Dim key As String

        Try
            tempCalled = dial_number_now
            key = ""
            tempClass = getDevice(strDevice, Me.ServerName)
            tempDevice = tempClass.Device
            ' Starts monitoring of the device first if it is not yet monitored.
            If isMonitored(tempClass.Device) = False Then
                start_MonitorSingle(tempClass.Device, Me.ServerName)
            End If
            ' Takes the first line whose CallID is positive and whose ConnectionState is 3 or 4;
            ' that call id decides between a consultation call and a new call.
            For i = 0 To UBound(tempClass.PhoneStates)
                If tempClass.PhoneStates(i).CallID > 0 And (tempClass.PhoneStates(i).ConnectionState = 3 Or tempClass.PhoneStates(i).ConnectionState = 4) Then
                    lngCallID = tempClass.PhoneStates(i).CallID
                    Exit For
                End If
            Next
            objResult = 0
            If lngCallID = 0 Then
                ' This private-data branch is used only when gDevice.isMSU is set and the first
                ' character of SettingsBS.MSUControlSlavevar is "1"; both sides of And are always
                ' evaluated.
                If gDevice.isMSU And Mid(SettingsBS.MSUControlSlavevar, 1, 1) = "1" Then
                    tempDaten = ""
                    ' The header is 32 characters: 8 bytes from the hex string padded with 24
                    ' nulls, matching the length of the initial ACSstuff.
                    ACSstuff = clsGeneral.hex2string("2B 0C 02 89 3D 2A 81 04") & New String(Chr(0), 24)
                    tempSlave1 = clsGeneral.hex2string("30 82 00 11")
                    ' Payload body: 16 nulls and Chr(1), 17 characters, then prefixed below by the
                    ' 4 bytes of tempSlave1 to make 21.
                    tempDaten = New String(Chr(0), 12) & New String(Chr(0), 4) & Chr(1)
                    tempDaten = tempSlave1 & tempDaten
                    ' The length field holds the first two characters of dec2longstring applied to
                    ' the payload length, here Len = 21.
                    tempSlave2 = Left(clsGeneral.dec2longstring(Len(tempDaten)), 2)
                    ' The final private data is header, length field, then payload: 32 + 2 + 21 =
                    ' 55 characters.
                    tempDaten = ACSstuff & tempSlave2 & tempDaten
                    objResult = cstaMakeCall(ACShandle, Me.InvokeID, tempDevice, dial_number_now, tempDaten)
                    ' add_ID records the request result against the device together with a label
                    ' naming the request type.
                    add_ID(objResult, tempDevice, "cstaMakeCall Slave", "")
                Else
                    objResult = cstaMakeCall(ACShandle, Me.InvokeID, tempDevice, dial_number_now, strPrivateData)
                    add_ID(objResult, tempDevice, "cstaMakeCall", "")
                End If
            Else
                strPrivateData = Nothing
                ' The existing call is consulted via the connection id built from that call id and
                ' the device.
                objResult = cstaConsultationCall(ACShandle, InvokeID, getConnID(lngCallID, tempClass.Device), dial_number_now, strPrivateData)
                add_ID(objResult, tempDevice, "cstaConsultationCall", "")
            End If
            log_add("TSAPI", "TSAPI Dialed from Device=" & strDevice & "  to=" & dial_number_now)
        Catch ex As Exception
            log_add("TSAPI", "Exception in Dial_now. Device=" & strDevice & "  Target=" & dial_number_now & "    " & ex.Message)
        End Try
    End Sub
End Class
