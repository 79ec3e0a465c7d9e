' Runs the timer handlers and the TSAPI connection and device-monitoring helpers, all sharing
' module state: the device collection colDevices keyed "DEVICE/SERVER", the open connections in
' TSAPIs, the server retrial table colTSAPIRetrialTable and the minute counter CountMinute.
' start_MonitorAll rebuilds colDevices from the user devices and calls start_MonitorSingle for
' each one. start_MonitorSingle gets a connection from start_TSAPISingle, which reuses or opens a
' stream, and then registers the device through addDevice. A stream that fails to open puts its
' server on the retrial table through TSAPI_retrial. The retrial timer later counts that entry
' down, retries the stream and, once it opens, restarts all monitoring.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System
Imports System.Management
Imports System.Runtime.InteropServices.Marshal
Imports System.Diagnostics
Imports System.Collections.Generic
Imports System.Data.SqlClient



Partial Public Module modApplication


#Region "Variables"



    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''




#End Region

#Region "Classes"


#End Region

#Region "Timer Events"


    ''' <summary>
    ''' Runs the online license check each time timer_LicenseSend elapses; the Boolean result stays
    ''' in a local, so the handler's only effect is what LicenseCheckOnline does itself.
    ''' </summary>
    Private Sub timer_LicenseSend_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles timer_LicenseSend.Elapsed

        Dim LicOk As Boolean = LicenseCheckOnline()

    End Sub

    ''' <summary>
    ''' Counts timer ticks in CountMinute (one tick per minute, per the comment below) and reloads
    ''' every phonebook once the count passes the threshold for SettingsBS.AutoRefreshPeriod; any
    ''' period not listed leaves ReloadBooks False, so only the alive message is logged.
    ''' </summary>
    Private Sub TimerAutoRefreshPhonebook_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerAutoRefreshPhonebook.Elapsed

        Dim ReloadBooks As Boolean
        Dim Period As enumRefreshPeriod

        Try
            ' CountMinute is shared module state and keeps growing until a reload resets it to 0.
            CountMinute = CountMinute + 1 '' 1 minute increased


            ' Thresholds are minutes, such as 1440 = 24 * 60 and 10080 = 7 * 1440; the test is
            ' strict, so Every10Min reloads on the 11th tick after a reset, while Immediately
            ' reloads on every tick.
            Select Case SettingsBS.AutoRefreshPeriod

                Case enumRefreshPeriod.Immediately
                    ReloadBooks = True
                Case enumRefreshPeriod.Every10Min
                    If CountMinute > 10 Then ReloadBooks = True
                Case enumRefreshPeriod.Every30Min
                    If CountMinute > 30 Then ReloadBooks = True
                Case enumRefreshPeriod.EveryHour
                    If CountMinute > 60 Then ReloadBooks = True
                Case enumRefreshPeriod.Every2Hours
                    If CountMinute > 120 Then ReloadBooks = True
                Case enumRefreshPeriod.Every4Hours
                    If CountMinute > 240 Then ReloadBooks = True
                Case enumRefreshPeriod.Every8Hours
                    If CountMinute > 480 Then ReloadBooks = True
                Case enumRefreshPeriod.Every12Hours
                    If CountMinute > 720 Then ReloadBooks = True
                Case enumRefreshPeriod.EveryDay
                    If CountMinute > 1440 Then ReloadBooks = True
                Case enumRefreshPeriod.Every2Days
                    If CountMinute > 2880 Then ReloadBooks = True
                Case enumRefreshPeriod.Every3Days
                    If CountMinute > 4320 Then ReloadBooks = True
                Case enumRefreshPeriod.Every4Days
                    If CountMinute > 5760 Then ReloadBooks = True
                Case enumRefreshPeriod.EveryWeek
                    If CountMinute > 10080 Then ReloadBooks = True
                Case enumRefreshPeriod.Every2Weeks
                    If CountMinute > 20160 Then ReloadBooks = True
                Case enumRefreshPeriod.Every30Days
                    If CountMinute > 43200 Then ReloadBooks = True


            End Select

            If ReloadBooks Then

                log_add("FILE", "Autorefresh timer for phonebooks fired: value=" & SettingsBS.AutoRefreshPeriod.ToString & "   -----> Reload phonebooks")
                ' The counter is reset before the reload is tried, so a reload that throws still
                ' starts a fresh period instead of being retried on the next tick.
                CountMinute = 0
                Try
                    Books.ReloadAllPhonebooks(False)
                Catch ex As Exception
                    ' The reload error is logged here; the outer empty Catch swallows every other
                    ' exception so nothing escapes the timer thread.
                    log_add("FILE", "Autorefresh of phonebooks failed: " & ex.Message)
                End Try


            Else
                log_add("FILE", "Autorefresh timer for phonebooks is alive: value=" & SettingsBS.AutoRefreshPeriod.ToString)

            End If


        Catch
        End Try

    End Sub

#End Region

#Region "Trace"

    Public Sub TraceAccessWriteToFile(ByVal strText As String)

        Dim intRet As Integer

        Dim strSubDirectory As String = ""
    End Sub


#End Region

#Region "TSAPI Functions"

    ''' <summary>
    ''' Puts a server on colTSAPIRetrialTable so that mytimerTSAPIRetrial retries its stream. If an
    ''' entry with the same strComputer already exists, only its counter is reset to
    ''' TSAPIRetryCountervar and its time to Timer, which is seconds since midnight; that entry
    ''' keeps its old intLastACDHandle.
    ''' </summary>
    Public Sub TSAPI_retrial(ByVal strComputer As String, Optional ByVal intLastACDHandle As Integer = 0)
        ''- set the server on the retrial list

        ''- check if server is already on retrial list
        Dim item As clsTSAPIRetrialTable
        item = Nothing
        Dim found As Integer
        found = 0
        found = 0
        For Each item In colTSAPIRetrialTable
            If item.strComputer = strComputer Then
                ' -1 is VB's numeric True; Exit For leaves item pointing at the matching entry,
                ' which the branch below updates in place.
                found = -1
                Exit For
            End If
        Next

        If found = -1 Then
            ''- only reset the retrial counter and the time
            item.intTSAPIRetrialCounter = TSAPIRetryCountervar
            item.dblLastTSAPIRetrialTime = Timer
        Else
            ''-  New item in table
            item = New clsTSAPIRetrialTable
            item.intTSAPIRetrialCounter = TSAPIRetryCountervar
            item.strComputer = strComputer
            item.dblLastTSAPIRetrialTime = Timer
            item.intLastACDHandle = intLastACDHandle
            ' The entry is keyed by the computer name; Collection.Add throws on a key that already
            ' exists.
            colTSAPIRetrialTable.Add(item, strComputer)
        End If


        log_add("TSAPI", "Server " & item.strComputer & " set on TSAPI-retrial list.")

    End Sub

    ''' <summary>
    ''' Looks up a device by the key "DEVICE/COMPUTER" after upper-casing both parts, so ("2001",
    ''' "pbx1") searches for "2001/PBX1". For the computer "TAPI" it falls back to a scan for a
    ''' TAPI-type entry. It returns Nothing when the collection is empty, cannot be read, or holds
    ''' no match.
    ''' </summary>
    Public Function getDevice(ByVal strDevice As String, ByVal strComputer As String) As clsStrucDevice
        ''- this function returns the device object in the devices collection colDevices(). If there is no object -> empty object
        Dim item As clsStrucDevice
        Dim KeyToSearch As String

        Dim myval As Object
        Dim lcount As Long
        Dim myitem As clsStrucDevice
        Dim i As Integer


        item = Nothing
        lcount = 0

        Try
            ' addDevice stores keys without upper-casing; the key lookups below still find them
            ' because VB Collection key matching ignores case.
            strComputer = UCase(strComputer)
            strDevice = UCase(strDevice)

        Catch
        End Try

        myitem = Nothing

        Try
            '' Is anything in the collection?
            '' check if you can read a value
            lcount = colDevices.Count

        Catch

            ' If colDevices cannot even be counted, the function leaves at once and returns
            ' Nothing.
            log_add("INTERN", " colcount = " & lcount)
            Exit Function
        End Try


        If lcount = 0 Then
            log_add("INTERN", "colcount is null    colcount=" & lcount & "   i=" & i & "   device=" & strDevice & "   computer=" & strComputer)
        Else

            Try
                Try
                    KeyToSearch = strDevice & "/" & strComputer
                    ' Indexing a Collection with a missing key throws; the empty Catch turns that
                    ' into "not found" and leaves item Nothing.
                    item = colDevices(KeyToSearch)

                Catch
                    '' no item with this key found
                End Try

                If Not item Is Nothing Then
                    '' nothing to do
                Else

                    Try

                        If strComputer = "TAPI" Then

                            Try
                                KeyToSearch = strDevice & "/TAPI"
                                item = colDevices(KeyToSearch)

                            Catch
                                '' no item with this key found
                            End Try

                            If Not item Is Nothing Then
                            Else
                                '' default value

                                For Each item In colDevices
                                    ' The fallback scan returns the first TAPI-type entry whose
                                    ' Device equals the upper-cased name, whatever its TAPI line.
                                    If item.Device = strDevice AndAlso item.ServerType = "TAPI" Then
                                        myitem = item
                                        Return myitem
                                    End If
                                Next
                                ' When nothing matches, For Each leaves item on the last element,
                                ' so it must be cleared to report "not found".
                                item = Nothing

                            End If
                        Else
                            '' default value
                        End If

                    Catch


                    End Try

                End If

            Catch ex As Exception
                Try
                    item = Nothing
                    log_add("INTERN", "itmdevice is empty. colcount= " & lcount & "   device=" & strDevice & "   computer=" & strComputer & "   Exception:" & ex.Message)
                Catch
                End Try
            End Try
            myitem = item '' return value of function

        End If

        Return myitem
    End Function


    ''' <summary>
    ''' Returns the first connection in TSAPIs whose ServerName starts with strServer, ignoring
    ''' case, so a short host name matches a full name that begins with it. Connections named
    ''' exactly "TAPI" that come before the match are remembered as a fallback. Without a prefix
    ''' match, that fallback is returned if any TAPI-type device in colDevices has a TAPILine equal
    ''' to strServer, ignoring case; otherwise the result is Nothing.
    ''' </summary>
    Public Function getTSAPIfromServer(ByVal strServer As String) As clsTSAPI
        ''- this function returns the TSAPI object of the server in the collection TSAPIs(). If there is no object -> Nothing
        Dim item As clsTSAPI
        Dim itemAlt As clsTSAPI
        Dim i, icount As Integer
        Dim TSAPIfound As Boolean
        TSAPIfound = False


        getTSAPIfromServer = Nothing
        itemAlt = Nothing

        Try
            icount = TSAPIs.Count
            For i = 1 To icount
                item = TSAPIs(i)
                Try
                    ' Left returns the whole name when strServer is longer, so "pbx10" never
                    ' matches a server named "pbx1"; an empty strServer matches the first
                    ' connection.
                    If UCase(Left(item.ServerName, strServer.Length)) = UCase(strServer) Then '' short name vs full name
                        getTSAPIfromServer = item
                        TSAPIfound = True
                        Exit For
                    End If

                    '' save TAPI as alternative
                    If item.ServerName = "TAPI" Then itemAlt = item

                Catch


                End Try
            Next

            If Not TSAPIfound And Not itemAlt Is Nothing Then
                ''- Check if there is a TAPI Object with equal devicename
                Dim itmDevice As clsStrucDevice
                Dim strServerType As String


                ' The scan does not stop at a hit; any number of matching devices give the same
                ' fallback result.
                For Each itmDevice In colDevices
                    strServerType = itmDevice.ServerType
                    If strServerType = "TAPI" Then

                        If itmDevice.TAPILine.ToUpper = strServer.ToUpper Then
                            getTSAPIfromServer = itemAlt
                        End If

                    End If
                Next

            End If

        Catch ex As Exception

            Try
                log_add("TSAPI", "Error in getTSAPIfromServer: " & ex.Message)
            Catch
            End Try

        End Try

    End Function

    ''' <summary>
    ''' Monitors the "directory" device on SettingsBS.PBXServer, then clears colDevices and rebuilds
    ''' it from gArrUserDevice, starting a monitor for each user device with a 50 ms pause between
    ''' devices.
    ''' </summary>
    Public Sub start_MonitorAll(Optional ByVal strComputer As String = "")
        Dim i As Integer
        Dim GeneratedPhoneNumber As String
        Dim itmUserObject As clsUserObject
        Dim item As clsStrucDevice
        Dim itemUserDevice As clsUserDevice
        Dim itemUserObject As clsUserObject



        '' monitor normal users
        Try
            If 1 = 1 Then
                start_MonitorSingle("directory", SettingsBS.PBXServer)
            End If
        Catch

        End Try

        '' monitor AD users
        Try
            '' Clear device collection -> new
            colDevices.Clear()

            ' Each device has its own Try, so one failing device does not stop the rest of the
            ' loop.
            For Each itemUserDevice In gArrUserDevice
                Try

                    item = New clsStrucDevice
                    item.Device = itemUserDevice.Device
                    ' The key built here matches the one addDevice builds for non-TAPI devices, so
                    ' addDevice finds this entry later and does not add it a second time.
                    item.TSAPIComputer = clsGeneral.OnlyServer(SettingsBS.PBXServer)
                    item.TSAPIComputerFull = SettingsBS.PBXServer

                    Try
                        ' A duplicate device number makes Add throw; the first entry is kept and
                        ' the device is still monitored below.
                        colDevices.Add(item, item.Device & "/" & item.TSAPIComputer)
                    Catch
                    End Try


                    start_MonitorSingle(itemUserDevice.Device, SettingsBS.PBXServer)
                    Threading.Thread.Sleep(50) '' wait to prevent an overload for the client
                Catch
                End Try
            Next itemUserDevice
        Catch
        End Try

    End Sub


    ''' <summary>
    ''' Starts monitoring one device and returns the monitor ID from MonitorDevice, or 0 when there
    ''' is no connection, the device is "ALLOWED", or an error occurs. The server type comes from an
    ''' existing colDevices entry and defaults to "TSAPI"; the TAPI branch opens no connection and
    ''' so returns 0.
    ''' </summary>
    Public Function start_MonitorSingle(ByVal strDevice As String, ByVal strComputer As String) As Integer
        ''- /M strcomputer strdevice
        Dim MonitorID As Integer
        Dim tmp As Integer
        Dim strComputerMain As String

        Dim itemTSAPI As clsTSAPI
        Dim itemTSAPIMainServer As clsTSAPI
        Dim item As clsStrucDevice
        Dim colcount As Integer
        Dim strServertype As String
        Dim strTAPILine As String


        item = Nothing
        strServertype = "TSAPI"

        itemTSAPI = Nothing

        MonitorID = 0

        Try
            item = getDevice(strDevice, strComputer)
        Catch
        End Try

        If Not item Is Nothing Then
            strServertype = item.ServerType
        End If

        Try
            Select Case strServertype
                Case "TAPI"
                    ''- not implemented yet
                Case Else


                    ' start_TSAPISingle either reuses a connection already in TSAPIs or opens a
                    ' new stream, putting the server on the retrial list when that fails.
                    itemTSAPI = start_TSAPISingle(strComputer)

            End Select

            ' An Integer function that leaves without assigning its result returns 0.
            If itemTSAPI Is Nothing Then
                '' no connection available
                ''- TSAPI retrial already started
                Exit Function

            End If

            ' "ALLOWED" only makes sure the connection exists; no device is monitored or
            ' registered for it, whatever its case.
            If UCase(strDevice) = "ALLOWED" Then
                Exit Function
            End If

        Catch ex As Exception
            Try
                log_add("INTERN", "Error in start_Monitorsingle-Section1: " & ex.Message)
            Catch
            End Try
        End Try

        Try

            Select Case strServertype
                Case "TAPI"

                Case Else


                    Try
                        ' addDevice shares this Try with MonitorDevice, so a device is registered
                        ' only when MonitorDevice did not throw.
                        MonitorID = itemTSAPI.MonitorDevice(strDevice, False, False)
                        addDevice(strDevice, strComputer)
                    Catch ex As Exception
                        Try
                            log_add("INTERN", "Error in start_Monitorsingle-Section2: " & ex.Message)
                        Catch
                        End Try
                    End Try

                    Try
                    Catch ex As Exception
                        Try
                            log_add("INTERN", "Error in start_Monitorsingle-Section3: " & ex.Message)
                        Catch
                        End Try
                    End Try

                    Try

                    Catch ex As Exception
                        Try
                            log_add("INTERN", "Error in start_Monitorsingle-Section4: " & ex.Message)
                        Catch
                        End Try
                    End Try

            End Select

        Catch
        End Try


        start_MonitorSingle = MonitorID

    End Function


    ''' <summary>
    ''' Returns a connection for strServer, reusing an entry of TSAPIs whose ServerName is equal to
    ''' it, or opening a new stream. A new stream counts as open only when ACShandle parses to a
    ''' number above 0; otherwise the server goes on the retrial list and Nothing is returned. A
    ''' blank or whitespace name, or any exception, also returns Nothing.
    ''' </summary>
    Public Function start_TSAPISingle(ByVal strServer As String) As clsTSAPI
        Dim NewTSAPI As clsTSAPI
        Dim tmpExists As Boolean
        Dim tmpExists2 As Boolean
        Dim tmpTSAPI As clsTSAPI
        Dim i As Integer
        Dim returnvalue As clsTSAPI

        Dim itemTSAPI As clsTSAPI
        Dim StreamOpen As Boolean
        itemTSAPI = Nothing

        start_TSAPISingle = Nothing
        NewTSAPI = Nothing
        returnvalue = Nothing

        Try


            '' check if serverstring is empty
            If Len(Trim(strServer)) = 0 Then
                log_add("TSAPI", "Someone has tried to connect to TSAPI-server with empty name")
                Exit Function


            End If

            tmpExists = False

            tmpExists2 = True

            SyncLock TSAPIs


                ' Searching backwards means the match nearest the end of TSAPIs wins; the lock
                ' covers only this search.
                For i = TSAPIs.Count To 1 Step -1
                    NewTSAPI = TSAPIs.Item(i)
                    If NewTSAPI.ServerName = strServer Then
                        tmpExists = True
                        Exit For
                    End If
                Next



            End SyncLock

            tmpExists2 = Not tmpExists

            If tmpExists2 Then

                '' start TSAPI Server
                NewTSAPI = New clsTSAPI


                ' Each new connection starts with the module-wide monitor retrial counter and
                ' period.
                NewTSAPI.MonitorRetrialCounter = MonitorRetryCountervar
                NewTSAPI.MonitorRetrialPeriod = MonitorRetryPeriodvar

                NewTSAPI.OpenStream(strServer, "", "")


                ''- Added this 08-06-2010. Normally there is no object in TSAPIs(). But it seems that when
                ''  the sharing violation errors occur -> the stream is there but NOT the object. So a deadlock.

                StreamOpen = False

                ' Is compares references, so this finds only this very instance; adding it only
                ' when absent keeps TSAPIs free of a second reference to it.
                For Each itemTSAPI In TSAPIs
                    If itemTSAPI Is NewTSAPI Then
                        StreamOpen = True
                    End If

                Next

                If Not StreamOpen Then



                    SyncLock TSAPIs
                        TSAPIs.Add(NewTSAPI)


                    End SyncLock

                End If


                ' Val reads leading digits, so a handle such as "12" passes, while a non-numeric
                ' handle gives 0 and counts as failure.
                If Val(NewTSAPI.ACShandle) > 0 Then
                    ''TSAPI-server works. Everything is OK
                Else

                    ''- TSAPI-error add to retrial list

                    TSAPI_retrial(strServer)
                    log_add("TSAPI", "OpenStream failed on " & strServer & " due to ACShandle=" & NewTSAPI.ACShandle)

                    ''- Added 25-02-2010 : normally there could be an ACClibrary -> reinitialize due to ACShandle=0
                    log_add("TSAPI", "Server " & strServer & "  set on the TSAPI retrial list")
                    ''- End add 25-02-2010  .........................................


                    NewTSAPI = Nothing
                End If

            End If
            ' A reused connection is returned without checking its ACShandle.
            returnvalue = NewTSAPI


        Catch ex As Exception
            Try
                log_add("TSAPI", "Exception in start_TSAPISingle: " & "strServer=" & strServer & "    " & ex.Message & " " & ex.StackTrace)
            Catch
            End Try
        End Try


        start_TSAPISingle = returnvalue
    End Function

    ''' <summary>
    ''' Registers a device in colDevices unless an entry with the same Device and TSAPIComputer
    ''' exists. A TAPI device is keyed "device/TAPILine"; any other is keyed "device/short server
    ''' name" from clsGeneral.OnlyServer. The device name "ALLOWED", matched exactly, is never
    ''' added.
    ''' </summary>
    Public Sub addDevice(ByVal strDevice As String, ByVal strComputer As String, Optional ByVal boolIsBLF As Boolean = False, Optional ByVal strServerType As String = "TSAPI", Optional ByVal strTAPILine As String = "", Optional ByVal AdditionaClientParams As Object = Nothing)
        ''- check if devices exists and calls addNewDevice to add it to the collection

        Dim found As Boolean
        Dim icount As Integer
        Dim i As Integer
        Dim itempBase As DictionaryEntry
        Dim itmDevice As clsStrucDevice
        Dim itmDevice_TAPI As clsStrucDevice
        Dim strDevice_TAPI As String = ""
        Dim strKey As String = ""
        Dim strComputer_TAPI As String

        itempBase = Nothing

        strComputer_TAPI = ""
        itmDevice = Nothing
        itmDevice_TAPI = New clsStrucDevice
        Dim PhoneExists As Boolean = False

        Try

            Select Case strServerType

                Case "TAPI"
                    strComputer_TAPI = strTAPILine
                    strDevice_TAPI = strDevice & "/" & strTAPILine

                Case Else

                    Try
                        strComputer_TAPI = clsGeneral.OnlyServer(strComputer)
                        strDevice_TAPI = strDevice & "/" & strComputer_TAPI

                    Catch ex As Exception
                        Try
                            log_add("INTERN", "The device " & strDevice_TAPI & " (" & strComputer & ") " & "could not be added to device/computer list in the beginning. Exception=" & ex.Message)
                        Catch
                        End Try
                    End Try

            End Select

            found = False
            icount = colDevices.Count
            ' This is a linear scan on the Device and TSAPIComputer fields rather than a key
            ' lookup, and it compares strDevice as given, without upper-casing.
            For i = 1 To icount

                Try
                    itmDevice = colDevices.Item(i)

                Catch

                End Try

                If Not itmDevice Is Nothing Then
                    ''- Check basic criteria : device name and computer
                    If itmDevice.Device = strDevice Then
                        If itmDevice.TSAPIComputer = strComputer_TAPI Then
                            found = True
                            Exit For
                        End If
                    End If
                End If
            Next

            '' 1. Add to main devices collection
            If Not found And Not strDevice = "ALLOWED" Then

                Try

                    ' A TAPI device uses its line for both computer fields; any other type keeps
                    ' the short server name as TSAPIComputer and the name as given as
                    ' TSAPIComputerFull.
                    itmDevice = New clsStrucDevice
                    itmDevice.Device = strDevice
                    itmDevice.ServerType = strServerType

                    Select Case itmDevice.ServerType
                        Case "TAPI"
                            itmDevice.TAPILine = strTAPILine
                            itmDevice.TSAPIComputer = strTAPILine
                            itmDevice.TSAPIComputerFull = strTAPILine
                        Case Else
                            itmDevice.TSAPIComputer = strComputer_TAPI
                            itmDevice.TSAPIComputerFull = strComputer
                    End Select
                    itmDevice.isBLF = boolIsBLF

                    ' UBound is inclusive, so every PhoneStates slot from 0 to the last is set to
                    ' the idle values: call state "0" and zero IDs and flags.
                    For i = 0 To UBound(itmDevice.PhoneStates)
                        itmDevice.PhoneStates(i).strCallState = "0"
                        itmDevice.PhoneStates(i).CallID = 0
                        itmDevice.PhoneStates(i).ConnectionState = 0
                        itmDevice.PhoneStates(i).IamTheCaller = 0
                    Next

                    SyncLock colDevices
                        ' If the key already exists, Add throws; the Catch below logs it and the
                        ' entry already in the collection stays.
                        colDevices.Add(itmDevice, strDevice_TAPI)
                    End SyncLock

                Catch ex As Exception
                    Try
                        log_add("INTERN", "The device " & strDevice_TAPI & " could not be added colDevices. Exception=" & ex.Message)
                    Catch
                    End Try
                End Try

                Try


                    Select Case UCase(strDevice)

                        Case "ALLOWED", "INFO"


                        Case "DIRECTORY"

                        Case Else


                    End Select

                Catch ex As Exception
                    Try
                        log_add("INTERN", "The device " & strDevice_TAPI & " could not read one of its data file in procedure addDevice. Exception=" & ex.Message & "   Stack:" & ex.StackTrace)
                    Catch
                    End Try
                End Try

            End If

        Catch ex As Exception
            Try
                log_add("INTERN", "The device " & strDevice_TAPI & " could not be added to main device collection. Exception=" & ex.Message)
            Catch
            End Try
        End Try

    End Sub


    ''' <summary>
    ''' Walks colTSAPIRetrialTable from the end so that Remove(i) never shifts an entry not yet
    ''' visited. An entry whose counter is 0 is dropped; any other is decremented and its stream
    ''' retried. A retry that opens the stream restarts all monitoring and removes the entry.
    ''' Without resets, a counter of 3 gives three attempts and removal on the fourth tick.
    ''' </summary>
    Private Sub mytimerTSAPIRetrial_Elapsed() Handles mytimerTSAPIRetrial.Elapsed
        ''- this function is executed every 60 seconds new.

        Dim i As Integer
        Dim found As Integer
        Dim item As clsTSAPI
        Dim item_UserPBXrights As clsUserPBXrights
        Dim itemTSAPIRetrial As New clsTSAPIRetrialTable

        SyncLock colTSAPIRetrialTable
            Try
                log_add("TSAPI", "TSAPIRetrial Procedure started")

                For i = colTSAPIRetrialTable.Count To 1 Step -1
                    ' Collection indexes start at 1, which matches the loop bounds.
                    itemTSAPIRetrial = colTSAPIRetrialTable(i)

                    If itemTSAPIRetrial.intTSAPIRetrialCounter = 0 Then
                        log_add("TSAPI", "Server " & itemTSAPIRetrial.strComputer & " Monitor retrial stopped.")
                        colTSAPIRetrialTable.Remove(i)

                    Else


                        itemTSAPIRetrial.intTSAPIRetrialCounter = itemTSAPIRetrial.intTSAPIRetrialCounter - 1

                        ' A failed retry that opens a new stream calls TSAPI_retrial, which finds
                        ' this entry and resets its counter to TSAPIRetryCountervar.
                        item = start_TSAPISingle(itemTSAPIRetrial.strComputer)

                        Try

                            ' When start_TSAPISingle returns Nothing, reading ACShandle throws;
                            ' the empty Catch keeps the entry for the next tick.
                            If Val(item.ACShandle) > 0 Then
                                ''- TSAPI-server works.
                                '' start! the monitor processes
                                start_MonitorAll(itemTSAPIRetrial.strComputer)
                                colTSAPIRetrialTable.Remove(i)


                            End If
                        Catch ex As Exception
                        End Try

                    End If
                Next i

                log_add("TSAPI", "TSAPIRetrial Procedure exited")

            Catch ex As Exception
                Try
                    log_add("TSAPI", "TSAPIRetrial Exception " & ex.Message & " " & ex.StackTrace)
                Catch
                End Try
            End Try
        End SyncLock
    End Sub


#End Region

#Region "Searching Enum"

    ''' <summary>
    ''' Each alias has the same number as its partner, so WILDCARD_LEFT is 1 and WILDCARD_RIGHT is
    ''' 2, and a Select Case on either name takes the same branch.
    ''' </summary>
    Public Enum enumCompareType
        EXACT = 0
        WILDCARD_END = 1
        WILDCARD_BEGIN = 2
        WILDCARD_BOTH = 3
        WILDCARD_BEGIN_ALLWORDS = 4
        WEBSEARCH_ONLY = 99
        ' The names FindNumber uses for the same values:
        WILDCARD_OFF = EXACT
        WILDCARD_LEFT = WILDCARD_END
        WILDCARD_RIGHT = WILDCARD_BEGIN
        WILDCARD_BOTH_SPLITTED = WILDCARD_BEGIN_ALLWORDS
    End Enum


#End Region


End Module
