' Builds TSAPI requests for clsTSAPI, sends them over an ACS stream and tracks their replies.
' OpenStream opens the stream, then starts a timer and a ReadBuffer thread that polls
' getBufferFromDLL until dwACSHandle becomes zero. The license, version and directory-name
' requests each build a payload from a seven-byte hex header padded with 25 NULs, a two-character
' length field, and an invoke prefix plus data. Each request is sent with cstaEscapeService, and
' the returned ID goes through add_ID so a later reply can be matched to it. Shared collections
' hold invoke IDs, monitor cross-references and devices waiting for a monitor retrial.
Imports System.Threading
Partial Public Class clsTSAPI


    Public Function BPLicenseRequest(ByVal LicenseID As Integer) As Integer
        Dim hexLicensID, hexLicensType As String
        Dim returnvalue As Integer
        Dim message_Renamed As String = New String(ControlChars.NullChar, 32)
        Dim TempInvokeID As String = New String(ControlChars.NullChar, 4)
        Try
            ' The BPLicense fields are reset to zero counts, reason 9999 and "not executed" before
            ' sending, so a caller can tell whether a reply updated them after WaitForResponse.
            BPLicense.intNumberOfLicenses = 0
            BPLicense.intNumberOfFreeLicenses = 0
            BPLicense.intReason = 9999
            BPLicense.strReasonText = "not executed"
            hexLicensID = ""
            message_Renamed = clsGeneral.hex2string("2B 0C 02 89 3D 2A 73") + New String(ControlChars.NullChar, 25)
            TempInvokeID = clsGeneral.hex2string("30 82 00 01")
            ' The payload is the four-character invoke prefix followed by a single character for
            ' the license ID, which is 5 characters in total. Chr throws for an ID outside its
            ' range; the Catch logs it and the function returns 0.
            hexLicensID = Chr(LicenseID)
            hexLicensID = TempInvokeID + hexLicensID
            ' The length field holds the first two characters of dec2longstring for the payload
            ' length. It is computed after the prefix is attached, so for a license request it
            ' covers all 5 characters.
            hexLicensType = Left(clsGeneral.dec2longstring(Len(hexLicensID)), 2)
            hexLicensID = message_Renamed + hexLicensType + hexLicensID
            returnvalue = cstaEscapeService(ACShandle, InvokeID, hexLicensID)
            ' Registers the returned ID with this object's devicevar so the reply handler can find
            ' which request it answers.
            add_ID(returnvalue, Me.devicevar, "cstaEscapeService-LicenseRequest")
        Catch ex As Exception
            modApplication.log_add("TSAPI", "Exception in BPLicenseRequest: " & ex.Message & " " & ex.StackTrace)
        End Try
        ' The result is set before waiting, and WaitForResponse runs even after an exception. In
        ' that case it waits on ID 0.
        BPLicenseRequest = returnvalue
        WaitForResponse(returnvalue, 5)
    End Function
    'CstaEscapeService can be used to invoke the following services (TSAP release 4.1)
    Public Function TSAPIVersionInformation() As Integer
        ' Function : Gets the TSAPI version information
        Dim tempdata, TempLength As String
        Dim returnvalue As Integer
        Dim message As String = New String(ControlChars.NullChar, 32)
        Dim TempInvokeID As String = New String(ControlChars.NullChar, 4)
        tempdata = ""
        message = clsGeneral.hex2string("2B 0C 02 89 3D 2A 6E") + New String(ControlChars.NullChar, 25)
        ' The version request's payload is only this two-byte prefix, so its length field is built
        ' from a length of 2.
        TempInvokeID = clsGeneral.hex2string("05 00")
        tempdata = TempInvokeID
        TempLength = Left(clsGeneral.dec2longstring(Len(tempdata)), 2)
        tempdata = message + TempLength + tempdata
        returnvalue = cstaEscapeService(ACShandle, InvokeID, tempdata)
        TSAPIVersionInformation = returnvalue
        add_ID(returnvalue, Me.devicevar, "cstaEscapeService-ReqFunction - VersionInformation")
        WaitForResponse(returnvalue, 5)
    End Function
    ''' <summary>
    ''' Runs on thread_ReadBuffer, which OpenStream starts. The loop continues while dwACSHandle is
    ''' non-zero and sleeps intBufferReadSleep between polls, so the thread ends only when the
    ''' handle is cleared.
    ''' </summary>
    Public Sub ReadBuffer()
        'This thread:
        'a.Gets the buffer when there is data
        'b.adds it to a collection and signals that there is data once
        'there is a collection allocate a new thread to handle this
        Try
            'check if buffer thread is working until TSAPI server is disconnected
            Try
                ' Starts a 5-second watchdog timer before polling begins. Failures here are
                ' swallowed so that polling still starts.
                timerReadBuffer_watchdog.Interval = 5000
                timerReadBuffer_watchdog.Enabled = True
                timerReadBuffer_watchdog.StartTimer()
            Catch
            End Try

            gEventToClient_Starttime = DateAndTime.Timer

            While Not dwACSHandle = 0

                ' The busy flag stays True while getBufferFromDLL runs. It is reset only on a
                ' normal return, so it remains True after an exception.
                getBufferFromDLL_isbusy = True
                getBufferFromDLL_countExitConsecutive = 0

                Try
                    Dim intexit As Integer
                    intexit = getBufferFromDLL()
                    getBufferFromDLL_isbusy = False

                Catch ex As Exception

                    Try
                        modApplication.log_add("TSAPI", "Execption in ReadBuffer " & ex.Message & " " & ex.StackTrace)
                    Catch
                    End Try

                End Try

                System.Threading.Thread.Sleep(intBufferReadSleep)
            End While
            ' Reached only after the handle becomes zero. The watchdog is then stopped so that it
            ' no longer fires for a stream that has ended.
            modApplication.log_add("TSAPI", Me.ServerName & "  ReadBuffer exited loop")
            Try
                timerReadBuffer_watchdog.Enabled = False
                timerReadBuffer_watchdog.StopTimer()
            Catch
            End Try
            modApplication.log_add("TSAPI", Me.ServerName & "  ReadBuffer exited")
        Catch ex As Exception
            Try
                modApplication.log_add("TSAPI", Me.ServerName & "  ReadBuffer exception:" & ex.Message)
            Catch
            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Message codes other than 89 and 96, and error codes not listed below, give an empty string.
    ''' For example, (89, 202) gives "Invalid PIN code" and (50, 202) gives "".
    ''' </summary>
    Public Function errorGetString(ByVal messcode As Long, ByVal errcode As Long) As String
        Dim strError As String = ""
        Select Case messcode
            Case 89, 96
                Select Case errcode
                    Case 110
                        strError = "Feature not licensed"
                    Case 111
                        strError = "Maximum number of users exceeded"
                    Case 200
                        strError = "Invalid directory number"
                    Case 201
                        strError = "Extension number is not monitored"
                    Case 202
                        strError = "Invalid PIN code"
                    Case 203
                        strError = "Voice mail resources not available"
                    Case 204
                        strError = "Internal congestion"
                    Case 205
                        strError = "PIN change required"
                    Case 206
                        strError = "Function not supported in this SW version"
                    Case 207
                        strError = "Wrong function"
                    Case 208
                        strError = "Busy processing previous request"
                    Case 209
                        strError = "Invalid command"
                    Case 210
                        strError = "command received in invalid state"
                    Case 211
                        strError = "Insufficient rights to execute function"
                    Case 212
                        strError = "Invalid reference number"
                    Case 213
                        strError = "Invalid storage unit ID"
                    Case 214
                        strError = "Wrong process"
                End Select
        End Select
        Return strError
    End Function

    Public Sub CallDataAnalyse(ByVal dwHandle As Long, ByVal strCommand As String, ByVal CallData As strucCallData, ByVal oDevice As clsStrucDevice)
    End Sub

    ''' <summary>
    ''' Returns the ID from cstaEscapeService converted to Integer, or 0 if building the payload or
    ''' the conversion fails.
    ''' </summary>
    Public Function SetDirectoryname(ByVal strDevice As String, ByVal strID As String, ByVal strName As String) As Integer
        Dim TempInvokeID As String
        Dim returnvalue As Integer
        Dim tempdata, TempLength As String
        Dim message As String = New String(ControlChars.NullChar, 32)
        TempInvokeID = New String(ControlChars.NullChar, 4)
        tempdata = ""
        TempLength = ""
        Dim ret_t As Long
        Try
            tempdata = ""
            message = clsGeneral.hex2string("2B 0C 02 89 3D 2A 7B") + New String(ControlChars.NullChar, 25)
            TempInvokeID = clsGeneral.hex2string("30 82 01 04")
            tempdata &= strID
            ' The name is padded with NULs to a fixed 256 characters after the ID, so the payload
            ' is 4 + Len(strID) + 256 characters. A name longer than 256 gives a negative count,
            ' which throws, and the function returns 0 without sending.
            tempdata = tempdata & strName & New String(ControlChars.NullChar, 256 - Len(strName))
            tempdata = TempInvokeID & tempdata
            TempLength = Left(clsGeneral.dec2longstring(Len(tempdata)), 2)
            tempdata = message & TempLength & tempdata
            ' Sets the shared InvokeID field, which later requests on this object also use.
            InvokeID = 6
        Catch ex As Exception
            Try
                modApplication.log_add("TSAPI", "Alpha Tag request: SetDirectoryName exception " & ex.Message & ex.StackTrace)
            Catch
            End Try
            Return returnvalue
        End Try
        Try
            ret_t = cstaEscapeService(ACShandle, InvokeID, tempdata)
        Catch ex As Exception
            Try
                modApplication.log_add("TSAPI", "Alpha Tag request: cstaEscapeService exception " & ex.Message & ex.StackTrace)
            Catch
            End Try
        End Try
        Try
            returnvalue = CInt(ret_t)
        Catch ex As Exception
            Try
                modApplication.log_add("TSAPI", "Alpha Tag request: SetDirectoryname=x failed " & ex.Message & ex.StackTrace)
            Catch
            End Try
        End Try
        Try
            ' Registers the ID under the given strDevice, not devicevar, and the command text
            ' includes the name for logging.
            add_ID(ret_t, strDevice, "cstaEscapeService-DirectoryNameInformation - " & strName)
        Catch ex As Exception
            Try
                modApplication.log_add("TSAPI", "Alpha Tag request: SetDirectorynam add_ID failed " & ex.Message & ex.StackTrace)
            Catch
            End Try
        End Try
        Return returnvalue
    End Function

    Public Sub TestCallback(ByVal dwHandle As Long, ByVal strCommand As String, ByVal CallData As strucCallData, ByVal oDevice As clsStrucDevice)
    End Sub

    '***********************************************************
    Public Sub OpenStream(Optional ByVal gotstrServerNameFull As String = "", _
                           Optional ByVal strUserName As String = "", _
                           Optional ByVal strPassword As String = "")
        ' Only opens a stream when ACShandle is zero, so calling this again while a stream exists
        ' does nothing.
        If ACShandle = 0 Then
            'start tsapi
            Dim strTsapiAppname, strTsapiVersion As String
            Dim nullserver As String = "                "
            Dim ret_t As Long
            Dim strServerNametemp, strServerNameFulltemp As String
            Dim data As String = "                                   "

            TSAPIStartTime = "20990101000000"
            InvokeID = 9999
            InvokeIDType = 1 'Unsolicited Event Reports, InvokeID should be 0
            Streamtype = 1 'Private Stream Types
            level = 0
            'get next invokeid
            InvokeID = 1
            strServerNameFull = gotstrServerNameFull
            ' When no "!" is present, the suffix "!2555" is added. For example, "srv1" becomes
            ' "srv1!2555".
            If InStr(strServerNameFull, "!") <= 0 Then
                strServerNameFull = strServerNameFull & "!2555"
            End If
            strServerNametemp = clsGeneral.OnlyServer(strServerNameFull)
            ' The strings passed to acsOpenStream are NUL-terminated because the native call
            ' expects C strings.
            strServerNameFulltemp = strServerNameFull & ControlChars.NullChar
            strPassword = strPassword & ControlChars.NullChar
            strUserName = strUserName & ControlChars.NullChar
            strTsapiAppname = "RA" & ControlChars.NullChar
            strTsapiVersion = "TS1-2" & ControlChars.NullChar

            sendQSize = 0
            recvQsize = 0
            sendExtraBufs = 0
            recvExtraBufs = 0
            ret_t = 0
            ' From here on, errors do not throw. Failure is detected through ret_t and Err.Number,
            ' which is why Err is cleared before each open.
            On Error Resume Next
            Err.Clear()
            ret_t = acsOpenStream(dwACSHandle, InvokeIDType, InvokeID, Streamtype, strServerNameFulltemp, strUserName, strPassword, strTsapiAppname, level, strTsapiVersion, sendQSize, sendExtraBufs, recvQsize, recvExtraBufs, 0)
            ' On -3, the last handle recorded in colTSAPIRetrialTable for this server is aborted,
            ' and the open is retried once. The server name match ignores case, and only the first
            ' match is used.
            If ret_t = -3 Then
                '-3 ACSA INVALID HANDLE:ACS handle is already in use; the application should abort the stream
                '21-7-2011
                Dim objTSAPIRetrialTable As clsTSAPIRetrialTable
                For Each objTSAPIRetrialTable In colTSAPIRetrialTable
                    If UCase(objTSAPIRetrialTable.strComputer) = UCase(strServerNametemp) Then
                        ret_t = acsAbortStream(objTSAPIRetrialTable.intLastACDHandle, 0)
                        Exit For
                    End If
                Next
                Err.Clear()
                ret_t = acsOpenStream(dwACSHandle, InvokeIDType, InvokeID, Streamtype, strServerNameFulltemp, strUserName, strPassword, strTsapiAppname, level, strTsapiVersion, sendQSize, sendExtraBufs, recvQsize, recvExtraBufs, 0)
            End If
            ' Either a negative return or a raised error counts as failure. In that case
            ' TSAPIStartTime keeps its earlier value and no reader thread is started.
            If ret_t < 0 Or Err.Number <> 0 Then
                modApplication.log_add("TSAPI", "acsOpensStream failed on " & strServerNameFull & ", return=" & ret_t)
            Else
                ' MonitorRetryPeriod is in seconds. For example, 30 gives a 30000 ms retrial
                ' interval.
                mytimerMonitorRetrial.Interval = 1000 * MonitorRetryPeriod
                mytimerMonitorRetrial.Enabled = True
                mytimerMonitorRetrial.StartTimer()
                ' Any earlier reader thread is aborted before a new one is started, so only one
                ' ReadBuffer loop polls the stream.
                thread_ReadBuffer.Abort()
                thread_ReadBuffer = New Thread(AddressOf ReadBuffer)
                thread_ReadBuffer.Start()
                WaitForResponse(ret_t, 5)
                strServer = strServerNametemp
                TSAPIStartTime = Format(Now, "yyyyMMddHHmmss")
            End If
        End If
    End Sub


    Public Sub add_moncrossref(ByVal moncrossref As String, ByVal device As String)
        Dim oTable As New clsMonXTable

        oTable.strDevice = device
        oTable.strMonXRef = moncrossref

        Try
            ' Entries are keyed by cross-reference, so adding a duplicate cross-reference throws
            ' and is only logged. The earlier device mapping is kept.
            colMonXTable.Add(oTable, moncrossref)
        Catch ex As Exception
            Try
                modApplication.log_add("TSAPI", "Exception in add_moncrossref: " & ex.Message & "   " & ex.StackTrace)
            Catch
            End Try

        End Try
    End Sub
    ''' <summary>
    ''' Returns True as soon as any phone state has a non-zero CallID. A device with no states, or
    ''' one that throws while being enumerated, gives False.
    ''' </summary>
    Public Function hasPhoneStatesWithCallIDs(odevice As clsStrucDevice) As Boolean
        Try
            For Each oPhoneState In odevice.PhoneStates
                If oPhoneState.CallID <> 0 Then
                    Return True
                End If
            Next
        Catch
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Linear search by device that returns the first matching cross-reference, or "" when the
    ''' device has none.
    ''' </summary>
    Public Function get_moncrossref(ByVal strDevice As String) As String

        Dim oTable As New clsMonXTable
        get_moncrossref = ""

        For Each oTable In colMonXTable
            If oTable.strDevice = strDevice Then
                get_moncrossref = oTable.strMonXRef
                Exit For
            End If
        Next
    End Function
    Public Sub monitor_retrial(ByVal strDevice As String)
        Dim a As Integer
        Dim oTable As New clsMonRetrialTable

        Try
            a = 0
            For Each oTable In colMonRetrialTable
                ' A device counts as already queued only if both the device and this server match.
                If (oTable.strDevice = strDevice) And (oTable.strComputer = Me.ServerName) Then
                    a = -1
                    Exit For
                End If
            Next
        Catch
        End Try

        Try
            'Wel toevoegen als telefoon geblocked is
            If a = 0 Then
                oTable = New clsMonRetrialTable
                oTable.intMonitorRetrialCounter = MonitorRetryCountervar
                oTable.strDevice = strDevice
                oTable.strComputer = Me.ServerName
                ' Entries are keyed by device alone, so the same device queued from another server
                ' makes Add throw. The exception is swallowed silently and the log line is
                ' skipped.
                colMonRetrialTable.Add(oTable, strDevice)
                modApplication.log_add("TSAPI", "Device " & oTable.strDevice & "/" & oTable.strComputer & " set to Monitor retrial list.")
            End If
        Catch
        End Try

        Try
            'na plaatsing in lijst set device status naar geen UM
            Dim myDevice As clsStrucDevice
            ' Runs whether or not the device was added, so isUMRegistered is always cleared when
            ' getDevice succeeds.
            myDevice = getDevice(strDevice, Me.ServerName)
            myDevice.isUMRegistered = False
        Catch
        End Try
    End Sub

    Private Function getConnID(ByVal CallID As Integer, _
                               ByVal Device As String) As Byte()

        getConnID = Nothing
        ' The buffer has FORWARDINGUPDATES bytes. The call ID fills bytes 0 to 3 in the machine's
        ' byte order, and the device text starts at byte 4.
        Dim oConnID(FORWARDINGUPDATES - 1) As Byte

        Try

            'calling conection identifier
            BitConverter.GetBytes(CallID).CopyTo(oConnID, 0)

            'ascii 0
            'The device parameter must be followed by '\0' if the length of the device string does not fill up the ConnectionID field
            System.Text.Encoding.ASCII.GetBytes(Device.PadRight(INITIATEDCONNECTION, ControlChars.NullChar)).CopyTo(oConnID, 4)

        Catch
        End Try

        ' If the padded device does not fit in the buffer, CopyTo throws and is swallowed. The
        ' buffer is then returned with only the call ID filled in.
        Return oConnID

    End Function

    Public Sub add_ID(ByVal ID As String, _
                      ByVal device As String, _
                      ByVal command As String, _
                      Optional ByVal strRegisteredDevice As String = "")

        'add this optional parameter as there were a lot off changes to make if it was referenced by device which contains a '\0' which would lead to a runtime error
        Dim objInvokeIDTable As New clsInvokeIDTable
        Try

            objInvokeIDTable.strDevice = device
            objInvokeIDTable.strInvokeID = ID
            objInvokeIDTable.strCommand = command

            objInvokeIDTable.strRegisteredDevice = strRegisteredDevice

            ' The invoke ID is the collection key. Integer or Long IDs are converted to strings
            ' here, and a repeated ID throws and is logged.
            colInvokeIDTable.Add(objInvokeIDTable, ID)
        Catch ex As Exception
            Try
                modApplication.log_add("TSAPI", "Exception in add_ID: " & ex.Message & "   " & ex.StackTrace)
            Catch
            End Try

        End Try

        Try
            ' When the table grows beyond 2000 entries, the oldest entry (position 1, since VB
            ' Collections are 1-based) is dropped, which keeps it at 2000.
            If colInvokeIDTable.Count > 2000 Then
                colInvokeIDTable.Remove(1)
            End If
        Catch
        End Try
    End Sub

    Private Function getnewconnectionstart(ByVal start As Long, ByVal primeventbuf As String) As Long
        'search the next character other than Chr(0) from start, return 0 if not found

        getnewconnectionstart = 0
        Try
            ' If StringContainsDifferent finds nothing but NUL in the CLEARCONNECTIONCONFEVENT
            ' characters from position 21, the result is 21 and no scan is done.
            If Not clsGeneral.StringContainsDifferent(ControlChars.NullChar, Mid(primeventbuf, 21, CLEARCONNECTIONCONFEVENT)) Then
                getnewconnectionstart = 21
            End If
        Catch
        End Try

        Try
            If Not getnewconnectionstart = 21 Then
                getnewconnectionstart = 0
                ' Otherwise the scan looks for the first non-NUL character from start up to the
                ' next-to-last position, using Mid's 1-based positions. For example, with start 25
                ' and the first non-NUL at 30, the result is 30.
                For searchindexhuidigitem As Long = start To Len(primeventbuf) - 1
                    If Not Mid(primeventbuf, searchindexhuidigitem, 1) = ControlChars.NullChar Then
                        getnewconnectionstart = searchindexhuidigitem
                        Exit For
                    End If
                Next
            End If
            ' A result of 1310 or 1311 is pulled back to 1309. All other results pass through
            ' unchanged.
            If getnewconnectionstart > 1309 And getnewconnectionstart < 1312 Then
                getnewconnectionstart = 1309
            End If
        Catch
        End Try
    End Function
End Class
