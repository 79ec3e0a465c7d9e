' Startup and shutdown helpers for the application module. Two loaders fill the shared lists
' garrListAreaCode and garrListAreaCodeDomains from text files, looking first in appPath and then
' in appPathData. getCountryCodeFromDomain reads the second list and loads it on first use.
' write_ini writes the SettingsBS values, the device list from PropertiesWindow and the section
' text from Books and Departments into PowerDirectory.ini. ShutDown and RestartApplication call
' OutlookDisconnectAll, start a new process from the running assembly and then stop this one with
' End. SetDefaultWebProxy changes the process-wide web proxy, and AvoidWindowOutsideTheScreen
' moves a form back inside the working area.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.ServiceProcess
Imports System.Text
Imports System.Net
Imports ADODB

Partial Public Module modApplication



    ''' <summary>
    ''' Reloads garrListAreaCode from AREACODE.TXT, one area code per line with an optional name.
    ''' For example, "030,Berlin" gives AreaCode "030" and Name "Berlin", and "030" alone leaves
    ''' Name unset. Every failure is swallowed, so callers only see the list size change.
    ''' </summary>
    Public Sub read_areacode()
        Dim dumAreaCode As clsAreaCode = New clsAreaCode()
        Dim strSplit() As String
        Dim delimiter As String
        Dim strLine As String = ""

        Try

            Dim FileName As String = appPath & "AREACODE.TXT"

            ' The copy in appPath wins over the one in appPathData. If neither exists, the sub
            ' returns before Clear, so the previous list stays as it was.
            If Not File.Exists(FileName) Then
                FileName = appPathData & "AREACODE.TXT"
                If Not File.Exists(FileName) Then
                    Exit Sub
                End If
            End If

            Dim sRead As StreamReader
            Try
                ' The final True lets a byte order mark override Encoding.Default, so both ANSI
                ' and Unicode files are read correctly.
                sRead = New StreamReader(FileName, System.Text.Encoding.Default, True)
            Catch ex As Exception
                Exit Sub
            End Try
            strLine = ""

            ' Clearing happens only after the file has opened, so a file that cannot be opened
            ' also keeps the old entries.
            garrListAreaCode.Clear()

            Do While Not (strLine Is Nothing)

                strLine = sRead.ReadLine

                If strLine Is Nothing Then Exit Do

                strLine = Trim(strLine)     ' remove spaces, if any.
                delimiter = " "

                ' A space is the default separator, but any comma on the line takes over.
                ' "030,Berlin Mitte" therefore splits into "030" and "Berlin Mitte".
                If InStr(strLine, " ") <> 0 Then
                    delimiter = " "
                End If

                If InStr(strLine, ",") <> 0 Then
                    delimiter = ","
                End If

                ' Lines starting with ";", lines whose first three letters are REM in any case,
                ' and blank lines are skipped.
                If Left$(strLine, 1) = ";" Or (UCase(Left$(strLine, 3)) = "REM") Or Len(Trim(strLine)) = 0 Then
                    ' Line is remarked out or empty with ; or REM
                    ' Do nothing
                Else
                    ' The try is per line, so one bad line is dropped without stopping the rest of
                    ' the file.
                    Try
                        strSplit = Split(strLine, delimiter)

                        dumAreaCode = New clsAreaCode

                        dumAreaCode.AreaCode = strSplit(0)
                        If UBound(strSplit) > 0 Then
                            dumAreaCode.Name = strSplit(1)
                        End If

                        garrListAreaCode.Add(dumAreaCode)
                    Catch
                    End Try
                End If
            Loop

            ' The log entry reports how many entries the list holds after the read.
            sRead.Close()

            log_add("FILE", "Reading " & FileName & " succeeded. " & garrListAreaCode.Count & " areacodes read.")

            sRead.Dispose()
        Catch
        End Try
    End Sub


    Public Function getCountryCodeFromDomain(ByVal strURL As String) As clsNumberPlan
        Try
            If strURL Is Nothing Then Return Nothing
            strURL = strURL.Trim.ToUpper
            If strURL.Length = 0 Then Return Nothing
            ' Only the scheme text is removed. Splitting on "/" then keeps just the host part
            ' before any path.
            strURL = strURL.Replace("HTTP://", "")
            strURL = strURL.Replace("HTTPS://", "")
            Dim arrString() As String
            arrString = Split(strURL, "/")
            strURL = arrString(0).ToUpper

            ' Loads the list lazily. If CC_TLD.TXT is missing, the list stays empty and the read
            ' is attempted again on every call.
            If garrListAreaCodeDomains.Count = 0 Then read_CountryCodesAndTopLevelDomains()
            If garrListAreaCodeDomains.Count > 0 Then
                For Each myNumberplan As clsNumberPlan In garrListAreaCodeDomains
                    Dim tDomain As String = myNumberplan.TopLevelDomain.ToUpper
                    If InStr(tDomain, ".") = 0 Then tDomain = "." & tDomain
                    If strURL.EndsWith(tDomain, StringComparison.OrdinalIgnoreCase) Then Return myNumberplan
                Next
            End If
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reloads garrListAreaCodeDomains from CC_TLD.TXT. The fields are Name, TopLevelDomain,
    ''' CountryCode and PredigitsNational, in that order; for example, "Austria,at,43,0" fills all
    ''' four.
    ''' </summary>
    Public Sub read_CountryCodesAndTopLevelDomains()
        Dim strSplit() As String
        Dim delimiter As String
        Dim strLine As String = ""

        Try

            Dim FileName As String = appPath & "CC_TLD.TXT"

            If Not File.Exists(FileName) Then
                FileName = appPathData & "CC_TLD.TXT"
                If Not File.Exists(FileName) Then
                    Exit Sub
                End If
            End If

            Dim sRead As StreamReader
            Try
                sRead = New StreamReader(FileName, System.Text.Encoding.Default, True)
            Catch ex As Exception
                Exit Sub
            End Try
            strLine = ""

            ' As in read_areacode, the old list is cleared only once the file is open.
            garrListAreaCodeDomains.Clear()

            Do While Not (strLine Is Nothing)

                strLine = sRead.ReadLine

                If strLine Is Nothing Then Exit Do

                strLine = Trim(strLine)     ' remove spaces, if any.
                ' The comma is the default separator, but any semicolon on the line takes
                ' precedence.
                delimiter = ","

                If InStr(strLine, ",") <> 0 Then
                    delimiter = ","
                End If

                If InStr(strLine, ";") <> 0 Then
                    delimiter = ";"
                End If

                If Left$(strLine, 1) = ";" Or (UCase(Left$(strLine, 3)) = "REM") Or Len(Trim(strLine)) = 0 Then
                    ' Line is remarked out or empty with ; or REM
                    ' Do nothing
                Else
                    Try
                        strSplit = Split(strLine, delimiter)

                        Dim tNumberplan As New clsNumberPlan

                        ' Placeholders stay in place for fields the line does not supply. A line
                        ' with only a name keeps TopLevelDomain "xxx", CountryCode "xxx" and
                        ' PredigitsNational "0".
                        tNumberplan.PredigitsNational = "0"
                        tNumberplan.CountryCode = "xxx"
                        tNumberplan.Name = "xxx"
                        tNumberplan.TopLevelDomain = "xxx"

                        tNumberplan.Name = strSplit(0)
                        If UBound(strSplit) > 0 Then
                            tNumberplan.TopLevelDomain = strSplit(1)
                        End If
                        If UBound(strSplit) > 1 Then
                            tNumberplan.CountryCode = strSplit(2)
                        End If
                        If UBound(strSplit) > 2 Then
                            tNumberplan.PredigitsNational = strSplit(3)
                        End If

                        garrListAreaCodeDomains.Add(tNumberplan)
                    Catch
                    End Try
                End If
            Loop

            sRead.Close()

            log_add("FILE", "Reading " & FileName & " succeeded. " & garrListAreaCodeDomains.Count & " areacodes and domains read.")

            sRead.Dispose()
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Asks the user whether to restart after a lost server connection. Only a Yes answer calls
    ''' ShutDown; otherwise nothing happens.
    ''' </summary>
    Public Sub ShutDownMessagebox()
        Try
            If MsgBox("Connection to BackStage Server has been interrupted. You must restart BackStage Platinum to reconnect." & vbNewLine & "Restart now?", _
                       MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, Nothing) = MsgBoxResult.Yes Then
                ShutDown()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Stops background work and releases resources, launches a fresh instance of the executable,
    ''' then ends this process. Each step has its own try, so a failure in one step does not skip
    ''' the later ones.
    ''' </summary>
    Public Sub ShutDown()
        Try
            Try

                Try
                    ' Cancelling only asks the worker to stop. The sleep and WaitEvents below give
                    ' it time before the process ends.
                    MainWindow.OutlookAddressListBackGroundWorker.CancelAsync()
                Catch
                End Try

                ' release all potential outlook objects
                modOutlook.OutlookDisconnectAll()

                Try
                    ' Closing the trace writer flushes any buffered trace text before End stops
                    ' the process.
                    TraceWindow.oStreamWriter.Close()
                    TraceWindow.oStreamWriter = Nothing
                Catch
                End Try
                Try
                    Thread.Sleep(1000)
                Catch
                End Try
                Try

                Catch
                End Try

                WaitEvents(300)
                Cursor.Current = Cursors.Default
                Try
                    Dim intTaskID As Integer
                    ' Shell starts the new instance without waiting for it. For a short time both
                    ' processes run until End below stops this one.
                    intTaskID = Shell(System.Reflection.Assembly.GetExecutingAssembly.Location, AppWinStyle.NormalFocus)
                Catch
                End Try
                Try
                    MainWindow.Dispose()
                Catch
                End Try
                End

            Catch
            End Try
            End
        Catch ex As Exception
            MsgBox("No connection to BackStage Server. Therefore the setting for this device were not deleted on the BackStage Server.")
        End Try
    End Sub


    ''' <summary>
    ''' Overwrites PowerDirectory.ini in appPathData with the current SettingsBS values, section by
    ''' section. Each value is written as Key=Value, and yesno is used for the Boolean settings.
    ''' </summary>
    Public Sub write_ini(Optional ByVal DoNotWriteBootINI As Boolean = False)
        'save the default configuration file
        '
        Dim BootINIfilename As String = ""
        Dim BootINI As StreamReader
        Dim BootINI_old As StreamWriter
        Dim strBOOTINI As String = ""
        Dim strVersion As String = ""

        Try

            BootINIfilename = appPathData & "PowerDirectory.ini"

            ' False means the file is replaced rather than appended to. The file is written as
            ' UTF-16.
            BootINI_old = New StreamWriter(BootINIfilename, False, System.Text.Encoding.Unicode)
            strVersion = My.Application.Info.Version.ToString
            With BootINI_old
                .AutoFlush = False
                .WriteLine("      Power Directory  INI-File    Date: " & Now)
                .WriteLine(" ")
                .WriteLine("[License]")
                .WriteLine("LicenseCode=" & SettingsBS.strLicenseCode)
                .WriteLine("LicenseType=" & SettingsBS.LicenseType)
                .WriteLine("LicenseURL=" & SettingsBS.LicenseURL)
                .WriteLine("LicenseFile=" & SettingsBS.LicenseFile)
                .WriteLine(" ")
                .WriteLine("[Security]")
                Try
                    ' Refreshes strDeviceList from the items in PropertiesWindow.lstDevice, joined
                    ' with commas. An empty list gives a zero-length array and an empty string. If
                    ' the copy fails, the catch keeps the previous strDeviceList.
                    Dim mydata(PropertiesWindow.lstDevice.Items.Count - 1) As String
                    PropertiesWindow.lstDevice.Items.CopyTo(mydata, 0)
                    SettingsBS.strDeviceList = Join(mydata, ",")
                Catch
                End Try

                .WriteLine("DeviceList=" & SettingsBS.strDeviceList)

                .WriteLine("IPAddressesAllowed=" & SettingsBS.strIPAddressesAllowed)
                .WriteLine("MaxResultEntries=" & SettingsBS.intWebListLimit)
                .WriteLine("SubmitMethod=" & SettingsBS.strSubmitMethod)

                .WriteLine(" ")
                .WriteLine("[Language]")
                .WriteLine("Language=" & SettingsBS.resvar)
                .WriteLine(" ")
                .WriteLine("[System]")
                .WriteLine("CacheMax=" & SettingsBS.CacheMax)
                .WriteLine("SystemCheckTimerSec=" & SettingsBS.SystemCheckTimerSec)
                .WriteLine("SynchronizedStatus=" & SettingsBS.RAStatus)

                .WriteLine(" ")
                .WriteLine("[Numberplan]")
                .WriteLine("LineAccess=" & SettingsBS.strLineAccess)
                .WriteLine("PredigitsInternational=" & SettingsBS.strPredigitsInternational)
                .WriteLine("PredigitsNational=" & SettingsBS.strPredigitsNational)
                .WriteLine("AreaCode=" & SettingsBS.strAreaCode)
                .WriteLine("AreaCodeAlternative=" & SettingsBS.strAreaCodeAlternative)
                .WriteLine("CountryCode=" & SettingsBS.strCountryCode)
                .WriteLine("CountryCodeName=" & SettingsBS.strCountryCodeName)
                .WriteLine("OwnPublic=" & SettingsBS.strOwnPublic)
                .WriteLine("MaxDigitInternalNumber=" & SettingsBS.intMaxDigitInternalNumber)
                .WriteLine("CutAccessCode=" & yesno(SettingsBS.boolCutAccessCode))
                .WriteLine("MakeFullNumber=" & yesno(SettingsBS.boolMakeFullNumber))
                .WriteLine("COLP=" & yesno(SettingsBS.boolCOLP))
                .WriteLine("COLPCutAccessCode=" & yesno(SettingsBS.boolCOLPCutAccessCode))
                .WriteLine("COLPCutAccessCodeDelivered=" & yesno(SettingsBS.boolCOLPCutAccessCodeDelivered))

                .WriteLine("PauseInterval=" & SettingsBS.pauseintervalvar)
                .WriteLine("EmergencyList=" & SettingsBS.EmergencyListvar)
                .WriteLine("VanityNumber=" & SettingsBS.Vanityvar)

                .WriteLine(" ")
                .WriteLine("[Environment]")
                .WriteLine("WebServer=" & yesno(SettingsBS.WebServer))
                .WriteLine("WebServerPort=" & SettingsBS.WebServerPort)
                .WriteLine("WebServerPublicIP=" & SettingsBS.WebServerPublicIP)

                .WriteLine(" ")
                .WriteLine("[SIP]")
                .WriteLine("SIPServer=" & yesno(SettingsBS.boolSIPServer))
                .WriteLine("SIPRegistrar=" & SettingsBS.SIPRegistrar)
                .WriteLine("SIPPortRegistrar=" & SettingsBS.SIPPortRegistrar)
                .WriteLine("SIPMyRegistrar=" & SettingsBS.SIPMyRegistrar)
                .WriteLine("SIPMyPortRegistrar=" & SettingsBS.SIPMyPortRegistrar)
                .WriteLine("SIPPassword=" & SettingsBS.SIPPassword)

                .WriteLine(" ")
                .WriteLine("[Phonebook]")
                .WriteLine("AutoRefresh=" & yesno(SettingsBS.AutoRefresh))
                .WriteLine("AutoRefreshPeriod=" & SettingsBS.AutoRefreshPeriod)
                .WriteLine("NameSearchMethod=" & SettingsBS.NameSearchMethod)
                .WriteLine("PhonebookPrivate=" & SettingsBS.phonebook1var)
                .WriteLine("PhonebookCommon=" & SettingsBS.phonebook2var)
                .WriteLine("SynchPrivate=" & yesno(SettingsBS.BookPrivateSynchvar))
                .WriteLine("SynchCommon=" & yesno(SettingsBS.BookCommonSynchvar))
                .WriteLine("SynchRecordsMax=" & SettingsBS.BookSynchRecordsMax)
                .WriteLine("BPInternGetAllBooks=" & yesno(SettingsBS.BPInternGetAllBooks))
                .WriteLine("PhonebookAutoAddvar=" & UCase(SettingsBS.PhonebookAutoAddvar))
                .WriteLine("PhoneBooksVisibility=" & SettingsBS.PhoneBooksVisibilityvar)

                .WriteLine("LookupSubstring=" & yesno(SettingsBS.LookupSubstringvar))
                .WriteLine("LookupSubstringDigits=" & SettingsBS.LookupSubstringDigits)

                .WriteLine("IntWebLookup=" & yesno(SettingsBS.IntWebLookup))
                .WriteLine("IntWebLookupBook=" & SettingsBS.IntWebLookupBook)
                .WriteLine("IntWebTimeOut=" & SettingsBS.IntWebTimeOut)

                ' Books.Create_INIString supplies its own lines, which end up inside the
                ' [Phonebook] section.
                .WriteLine(Books.Create_INIString)

                .WriteLine(" ")
                .WriteLine("[Department]")
                .WriteLine(Departments.Create_INIString)

                .WriteLine(" ")
                .WriteLine("[LDAP]")
                .WriteLine("LDAP=" & yesno(SettingsBS.boolLDAPServer))
                .WriteLine("LDAPServerPort=" & SettingsBS.dwLDAPServerPort)
                .WriteLine("LDAPSeparateRecords=" & yesno(SettingsBS.LDAPSeparateRecords))
                .WriteLine("LDAPAddEmptyPhoneAttribute=" & yesno(SettingsBS.LDAPAddEmptyPhoneAttribute))
                .WriteLine(" ")
                .WriteLine("[EXPORT]")
                .WriteLine("ExportFile=" & yesno(SettingsBS.boolExportFileServer))
                .WriteLine("ExportFileName=" & SettingsBS.ExportFileName)
                .WriteLine("ExportFileType=" & SettingsBS.ExportFileType)
                .WriteLine("ExportFields=" & SettingsBS.ExportFields)
                .WriteLine("ExportSeparator=" & SettingsBS.ExportSeparator)
                .WriteLine("ExportQuotes=" & yesno(SettingsBS.ExportQuotes))
                .WriteLine(" ")
                .WriteLine("[Internet]")
                .WriteLine("ProxyURL=" & SettingsBS.strProxyURL)
                ' The current time, formatted as text, is put in front of the proxy credentials
                ' before encrypt is applied. The stored value therefore differs on each save.
                .WriteLine("ProxyUser=" & encrypt(Format(Now, "yyyymmddhhmmss") & SettingsBS.ProxyUser))
                .WriteLine("ProxyPassword=" & encrypt(Format(Now, "yyyymmddhhmmss ") & SettingsBS.ProxyPassword))
                .WriteLine("UrlMap=" & SettingsBS.URLMap)
                .WriteLine("UrlHelp=" & SettingsBS.URLHelp)
                .WriteLine("MapRouteStartAddress=" & SettingsBS.MapRouteStartAddress)
                .WriteLine("MapRouteSearchMethod=" & SettingsBS.MapRouteSearchMethod)
                .WriteLine("MapRouteStartTarget=" & SettingsBS.StartTarget)
                .WriteLine("GoogleKey=" & SettingsBS.GoogleKey)
                .WriteLine("UnitSystem=" & SettingsBS.UnitSystem)

                .WriteLine(" ")
                .WriteLine("[Add-In]")
                .WriteLine("DialMethod=" & SettingsBS.DialMethod)
                .WriteLine("DialParams=" & SettingsBS.DialParams)
                .WriteLine("PBXServer=" & SettingsBS.PBXServer)
                .WriteLine("UserDevice=" & SettingsBS.UserDevice)
                ' AutoFlush is off, so this Flush and the Close after it are what write the
                ' buffered lines to disk.
                .Flush()
                .Close()
            End With
        Catch
        End Try

        Try
            Try
                BootINI = New StreamReader(BootINIfilename, True)
                strBOOTINI = BootINI.ReadToEnd()
                BootINI.Dispose()
            Catch
            End Try

            Try

            Catch

            End Try

        Catch

        End Try

    End Sub

    Public Sub SetDefaultWebProxy(ByVal strProxy As String)
        Try
            Dim defaultProxy As WebProxy = New WebProxy()
            Dim myProxyUri As Uri
            Dim tProxy As String
            If strProxy.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse strProxy.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                tProxy = strProxy
            Else
                tProxy = "http://" & strProxy
            End If
            Try
                If tProxy = "http://" Then
                    WebRequest.DefaultWebProxy = Nothing
                Else
                    ' A string that is not a valid URI throws here, and the catch leaves the
                    ' previous default proxy in place. A null strProxy fails earlier, at
                    ' StartsWith.
                    myProxyUri = New Uri(tProxy)
                    defaultProxy.Address = myProxyUri
                    WebRequest.DefaultWebProxy = defaultProxy
                End If
            Catch

            End Try
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Hides the main window, releases the Outlook connections, starts a new instance of the
    ''' executable and ends this process. Unlike ShutDown, it does not cancel the background worker
    ''' or close the trace writer.
    ''' </summary>
    Public Sub RestartApplication()
        Try
            MainWindow.Hide()
            modOutlook.OutlookDisconnectAll()
        Catch
        End Try
        Try
            Dim myTimer As System.Diagnostics.Stopwatch
            ' The loop pumps messages for about 0.2 s so the hide and the Outlook release are
            ' processed before relaunch.
            myTimer = System.Diagnostics.Stopwatch.StartNew()
            While myTimer.Elapsed.TotalSeconds < 0.2
                Application.DoEvents()
                Thread.Sleep(10)
            End While
        Catch
        End Try
        Try
            Dim i As Integer
            i = Shell(System.Reflection.Assembly.GetExecutingAssembly.Location, AppWinStyle.NormalFocus)
        Catch
        End Try
        Try
            ' Disposing the window before End releases its resources while this process is still
            ' running.
            MainWindow.Dispose()
        Catch
        End Try
        End
    End Sub

    ''' <summary>
    ''' Moves a form left or up so its right and bottom edges stay within ScreenAllWorkingAreaSize.
    ''' For example, with a width of 1920, Left 1800 and Width 400 gives a new Left of 1520. Left or
    ''' top values below zero are not corrected.
    ''' </summary>
    Public Sub AvoidWindowOutsideTheScreen(ByRef frm As Form)
        Try
            If (frm.Left + frm.Width) > ScreenAllWorkingAreaSize.Width Then
                frm.Left = ScreenAllWorkingAreaSize.Width - frm.Width
            End If
            If (frm.Top + frm.Height) > ScreenAllWorkingAreaSize.Height Then
                frm.Top = ScreenAllWorkingAreaSize.Height - frm.Height
            End If
        Catch
        End Try
    End Sub

End Module
