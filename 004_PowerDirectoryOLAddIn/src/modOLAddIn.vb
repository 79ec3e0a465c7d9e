Imports System.IO
Imports TAPI3Lib
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Security
Imports System.Net
Imports System.Net.Cache
Imports System.Reflection

''' <summary>
''' Shared state and helper routines for the Outlook ribbon add-in. Settings come from a local INI
''' file and from the directory server. Phone numbers are found in Outlook items, normalised and
''' dialled by one of several methods, and directory searches are sent over HTTP. Ribbon entry
''' points such as ClickSearch, ClickList, ClickDial and ClickProfile read SettingsINI,
''' ServerSettingsINI and gFeature, and report status through ErrorDisplay, which sets LabelText,
''' LabelPic and isError for the ribbon to read back. A server address is found by a UDP broadcast
''' whose replies arrive in UDP1_DataArrival, and appointment data is handed to an external process
''' through a text file. InitializeVariables must run before Read_INI or Write_INI,
''' GetServerSettings needs SettingsINI.Server to be set, and many routines swallow exceptions and
''' fall back to empty or default results.
''' </summary>
Module modOLAddIn

    Public objOutlook As Microsoft.Office.Interop.Outlook.Application

    Public gapAppointment As Microsoft.Office.Interop.Outlook.AppointmentItem

    ''' <summary>
    ''' Shared form instances. ClickList and ClickSearch replace ListNumbersWindow and
    ''' SearchResultWindow with new forms on each use, and routines that fill or notify these forms
    ''' either test them for Nothing or wrap the access in Try.
    ''' </summary>
    Public OLAddInWindow As OLAddInForm
    Public ListNumbersWindow As ListNumbersForm
    Public SetupWindow As SetupForm
    Public SearchResultWindow As SearchResultForm
    Public BrowserWindow As BrowserForm
    Public SMSWindow As SMSForm

    ''' <summary>
    ''' ErrorDisplay invalidates the message label and button through this interface. If it is not
    ''' yet set, that call fails inside ErrorDisplay's Try, so only the shared fields change.
    ''' </summary>
    Public gobjRibbon As Microsoft.Office.Core.IRibbonUI

    ''' <summary>
    ''' Picture, text and flag that the ribbon's message controls read back. ErrorDisplay rewrites
    ''' all three, and the picture starts out as the map resource image.
    ''' </summary>
    Public LabelPic As stdole.IPictureDisp = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.map)
    Public LabelText As String = ""
    Public isError As Boolean = False
    ''' <summary>
    ''' Feature bitmask granted by the server in GetServerSettings. CheckAddInLicense refuses
    ''' searches until a response sets the addinbasic bit.
    ''' </summary>
    Public gFeature As Integer = 0

    ''' <summary>
    ''' TAPI 3 objects: gTAPI is created once by TAPIInstanciate, and gAddress is picked by name in
    ''' TAPIInitialize.
    ''' </summary>
    Public gTAPI As TAPI
    Public gAddress As ITAddress
    Public gCallControl As ITBasicCallControl2
    Private Const MediaAudio = 8
    Private Const MediaModem = 16
    Private Const MediaFax = 32
    Private Const MediaVideo = 32768

    Public arrConfigCount As Long

    ''' <summary>
    ''' Text typed into the ribbon search box; ClickSearch uses it when called with Type 1.
    ''' </summary>
    Public SearchStringRibbon As String = ""

    ''' <summary>
    ''' Filled by InitializeVariables. appPath and appPathData always end with a backslash, while
    ''' AddInFilePath and WinSystem32Dir hold the system folder exactly as returned.
    ''' </summary>
    Public appPath As String

    Public appPathData As String

    Public AddInFilePath As String

    Public WinDir As String

    Public WinSystem32Dir As String

    Public Const PRODUCTNAME = "Power Directory Add-In"

    ''' <summary>
    ''' Declared with upper bounds, so it holds 1001 rows of 3 strings each.
    ''' </summary>
    Public arrConfig(1000, 2) As String

    Public goapInsp As Microsoft.Office.Interop.Outlook.Inspector

    ''' <summary>
    ''' Local client settings, loaded by Read_INI and saved by Write_INI. GetServerSettings fills
    ''' the dial fields only where they are still empty or NONE.
    ''' </summary>
    Public SettingsINI As New clsSettingsINI

    ''' <summary>
    ''' Dialling rules received from the server in GetServerSettings and used by prepare_number.
    ''' </summary>
    Public ServerSettingsINI As New clsServerSettingsINI

    ' The Winsock Object
    Public WithEvents UDP1 As New clsUDP


    ''' <summary>
    ''' Returns as soon as the request is sent. Replies arrive asynchronously in UDP1_DataArrival,
    ''' which fills the server setting and the setup form's list.
    ''' </summary>
    Public Sub DetectServer()
        'Baue einen Client auf und schicke eine Nachricht an den Server im Subnet um die IP Adresse eines Servers zu erfahren
        Dim objSocket As Sockets.Socket
        Dim myBuf() As Byte 'Ein-/Ausgabepuffer als Byte-Array
        Dim myString As String 'Hilfsstring zum Umwandeln des Puffers in Zeichenfolge
        Dim intLP As Integer 'Hilfsvariable
        Dim intBytesReceived As Integer 'empfangene Bytes

        Try
            ' Clears results of an earlier detection. The Try absorbs the case where the setup
            ' form has not been created.
            SetupWindow.cboServer.Items.Clear()
        Catch : End Try

        Try
            UDP1.UDP_Send(If(SettingsINI.DetectServerAddress.Length > 0, SettingsINI.DetectServerAddress, "255.255.255.255"), 2631, "LOOKUPPDSERVER")
        Catch : End Try

    End Sub

    ''' <summary>
    ''' True when at least one process with the fixed name is running. GetProcessesByName returns an
    ''' empty array rather than Nothing when none match, and any exception gives False.
    ''' </summary>
    Public Function isBackStageRunning() As Boolean

        Try
            Dim objProcess() As Process

            ' Liste der geöffneten Prozesse abrufen
            objProcess = Process.GetProcessesByName("BackStage Platinum")
            ' wenn Aufnahmeprozess läuft
            If objProcess Is Nothing OrElse objProcess.Length <= 0 Then
            Else
                Return True
            End If
        Catch : End Try

        Return False

    End Function


    ''' <summary>
    ''' Normalises the number with prepare_number, then dials through the method stored in
    ''' SettingsINI.DialMethod. The default argument is the literal text "Nothing", which the
    ''' hot-key branch uses as the mark of a call without a number. Exceptions from the HTTP, shell
    ''' or TAPI paths are shown in a message box.
    ''' </summary>
    Public Sub ClickDial(Optional ByVal strNumber As String = "Nothing")

        Dim url As String
        Dim pagehtml() As Byte
        Dim NumberForDial As String = ""

        Try
            ' If prepare_number throws, NumberForDial stays empty and dialling still goes ahead.
            NumberForDial = prepare_number(strNumber)
        Catch : End Try

        Try
            Select Case CInt(SettingsINI.DialMethod)
                Case SetupForm.enumDialMethod.VBS
                    Dim objHTTP As New Net.WebClient
                    ' DialParams is a URL template, and each placeholder word is replaced in turn.
                    ' For example, "?to=PHONENUMBER&dev=DEVICE" with number 0891234 and device 21
                    ' becomes "?to=0891234&dev=21". Any HTTP error from the GET reaches the outer
                    ' Catch.
                    url = SettingsINI.DialParams


                    url = url.Replace("PHONENUMBER", NumberForDial)
                    url = url.Replace("DEVICE", SettingsINI.Device)
                    url = url.Replace("PBXSERVER", SettingsINI.PBXServer)

                    pagehtml = objHTTP.DownloadData(url)

                Case SetupForm.enumDialMethod.CallBack
                    Dim objHTTP As New Net.WebClient
                    ' Callback request over HTTPS to PBXServer, with the prepared number as the
                    ' called party and Device as dir.
                    url = "https://" & SettingsINI.PBXServer & "/mts/callback?called=" & NumberForDial & "&dir=" & SettingsINI.Device

                    pagehtml = objHTTP.DownloadData(url)


                Case SetupForm.enumDialMethod.HotKey


                    Try

                        ' The hot-key method hands its work to the external program through
                        ' WriteToBackStageFile, so that process must be running; otherwise a
                        ' resource message box is shown. Without an explicit number, the token
                        ' REQHOTKEYDIAL,X is written in place of a prepared number.
                        If isBackStageRunning() Then
                            If strNumber = "Nothing" Then
                                NumberForDial = "REQHOTKEYDIAL,X"
                            End If
                            WriteToBackStageFile(NumberForDial)
                        Else
                            Dim len As Integer
                            len = MsgBox(arrRes(res, 62), MsgBoxStyle.OkOnly, PRODUCTNAME)

                        End If

                    Catch ex As Exception
                        Try
                            MsgBox(ex.Message)
                        Catch : End Try
                    End Try


                Case SetupForm.enumDialMethod.TEL
                    ' The tel and wtai schemes go to the shell, so the application registered for
                    ' the scheme places the call. When no handler is registered, Process.Start
                    ' throws and the outer message box shows the error.
                    url = "tel://" & NumberForDial
                    Process.Start(url)
                Case SetupForm.enumDialMethod.WTAITEL
                    url = "wtai://" & NumberForDial
                    Process.Start(url)

                Case SetupForm.enumDialMethod.TAPI
                    ' Routes through TAPIDialAssisted rather than through gTAPI and gAddress.
                    TAPIDialAssisted(NumberForDial)

                Case SetupForm.enumDialMethod.LXF
                    Dim objHTTP As New Net.WebClient
                    ' Plain HTTP GET to the directory server's DIAL command, with Device and the
                    ' prepared number as Target.
                    url = "http://" & SettingsINI.Server & "/?Command=DIAL&Device=" & SettingsINI.Device & "&Target=" & NumberForDial
                    pagehtml = objHTTP.DownloadData(url)

            End Select


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Copies the foreground window's selection by sending Ctrl+C, waits 100 ms, and returns the
    ''' clipboard text, or Nothing when that text is blank. If the copy produces nothing, the
    ''' clipboard keeps its earlier content, and that content is returned.
    ''' </summary>
    Public Function HotkeyPressed() As String

        Dim ClipboardText As String = ""
        Dim ClipboardText2 As String = ""

        Try

            ClipboardText = Clipboard.GetText()
            If True Then
                SendKeys.SendWait("^c")
            Else
            End If
            ' The fixed 100 ms pause is the only wait for the application that receives Ctrl+C; a
            ' slower application leaves the previous clipboard text in place.
            Threading.Thread.Sleep(100)
            ClipboardText2 = Clipboard.GetText()


            If ClipboardText2.Length > 0 Then
            End If

        Catch : End Try

        Try
            ' White space alone counts as no selection, and ClickSearch then searches with
            ' Nothing.
            If ClipboardText2.Trim.Length = 0 Then
                Return Nothing
            End If

        Catch : End Try

        Return ClipboardText2

    End Function


    ''' <summary>
    ''' Turns the appointment open in the ribbon's inspector into a comma-separated CREATENEWPROFILE
    ''' message for the external program, and tags the item after handing the message over. Because
    ''' of On Error Resume Next, a failing step is skipped and its field stays empty instead of
    ''' aborting the routine.
    ''' </summary>
    Public Sub ClickProfile(ByVal control As Microsoft.Office.Core.IRibbonControl)
        On Error Resume Next

        Dim Msg As String = ""
        Dim sFMT As String = ""
        Dim sDatumVon As String = ""
        Dim sDatumBis As String = ""
        Dim sZeitVon As String = ""
        Dim sZeitBis As String = ""
        Dim strRecurrent As String = ""
        Dim strRecurrPattern As String = ""
        Dim strPatternNoEnddate As String = ""
        Dim objInsp As Microsoft.Office.Interop.Outlook.Inspector
        Dim objNew As Microsoft.Office.Interop.Outlook.AppointmentItem
        Dim rP As Microsoft.Office.Interop.Outlook.RecurrencePattern

        ' The ribbon context is used as an inspector; if its current item is not an appointment,
        ' the routine ends.
        objInsp = control.Context

        Select Case objInsp.CurrentItem.Class
            Case Microsoft.Office.Interop.Outlook.OlObjectClass.olAppointment
                objNew = objInsp.CurrentItem
            Case Else
                Exit Sub
        End Select

        ' Saving first gives a new item an EntryID to send and stores unsaved edits, so the dates
        ' sent match the item.
        objNew.Save()

        If objNew.AllDayEvent = True Then
            sFMT = "1"
        Else
            sFMT = "0"
        End If

        If objNew.IsRecurring = True Then
            strRecurrent = "1"

            rP = objNew.GetRecurrencePattern

            If Not rP Is Nothing Then
                ' RecurrPattern contains a valid RecurrencePattern object.
                strRecurrent = "1"

                strRecurrPattern = ""
                ' Each weekday bit set in the mask appends its digit in fixed order, Monday 0
                ' through Sunday 6. For example, a pattern on Monday and Wednesday gives "02".
                If rP.DayOfWeekMask And Microsoft.Office.Interop.Outlook.OlDaysOfWeek.olMonday Then
                    strRecurrPattern += "0"
                End If

                If rP.DayOfWeekMask And Microsoft.Office.Interop.Outlook.OlDaysOfWeek.olTuesday Then
                    strRecurrPattern += "1"
                End If

                If rP.DayOfWeekMask And Microsoft.Office.Interop.Outlook.OlDaysOfWeek.olWednesday Then
                    strRecurrPattern += "2"
                End If

                If rP.DayOfWeekMask And Microsoft.Office.Interop.Outlook.OlDaysOfWeek.olThursday Then
                    strRecurrPattern += "3"
                End If

                If rP.DayOfWeekMask And Microsoft.Office.Interop.Outlook.OlDaysOfWeek.olFriday Then
                    strRecurrPattern += "4"
                End If

                If rP.DayOfWeekMask And Microsoft.Office.Interop.Outlook.OlDaysOfWeek.olSaturday Then
                    strRecurrPattern += "5"
                End If

                If rP.DayOfWeekMask And Microsoft.Office.Interop.Outlook.OlDaysOfWeek.olSunday Then
                    strRecurrPattern += "6"
                End If
                If rP.NoEndDate = True Then
                    strPatternNoEnddate = "1"
                Else
                    strPatternNoEnddate = "0"
                End If

                ' Dates are written as four-digit year, month and day, and times as hour and
                ' minute, each part zero-padded; month 3, day 5 and time 9:05 become 03, 05 and
                ' 0905. Recurring items take these values from the pattern.
                sDatumVon = rP.PatternStartDate.Year.ToString().PadLeft(4, "0") & rP.PatternStartDate.Month.ToString().PadLeft(2, "0") & rP.PatternStartDate.Day.ToString().PadLeft(2, "0")
                sDatumBis = rP.PatternEndDate.Year.ToString().PadLeft(4, "0") & rP.PatternEndDate.Month.ToString().PadLeft(2, "0") & rP.PatternEndDate.Day.ToString().PadLeft(2, "0")
                sZeitVon = rP.StartTime.Hour.ToString().PadLeft(2, "0") & rP.StartTime.Minute.ToString().PadLeft(2, "0")
                sZeitBis = rP.EndTime.Hour.ToString().PadLeft(2, "0") & rP.EndTime.Minute.ToString().PadLeft(2, "0")

            Else
                ' RecurrPattern doesn't have a valid RecurrencePattern object, orissue with appointment.
                strRecurrent = "0"
            End If
        Else
            strRecurrent = "0"
            sDatumVon = objNew.Start.Year.ToString().PadLeft(4, "0") & objNew.Start.Month.ToString().PadLeft(2, "0") & objNew.Start.Day.ToString().PadLeft(2, "0")
            sDatumBis = objNew.End.Year.ToString().PadLeft(4, "0") & objNew.End.Month.ToString().PadLeft(2, "0") & objNew.End.Day.ToString().PadLeft(2, "0")

            sZeitVon = objNew.Start.Hour.ToString().PadLeft(2, "0") & objNew.Start.Minute.ToString().PadLeft(2, "0")
            sZeitBis = objNew.End.Hour.ToString().PadLeft(2, "0") & objNew.End.Minute.ToString().PadLeft(2, "0")
            ' A single appointment is sent as non-recurring, covering all seven weekdays, with no
            ' open end.
            strRecurrPattern = "0123456"

            strPatternNoEnddate = "0"
        End If

        ' Fixed field order: subject, start date, end date, start time, end time, all-day flag,
        ' upper-cased EntryID, recurring flag, weekday digits, no-end flag. Commas in the subject
        ' become semicolons, so a comma split of the message keeps eleven fields.
        Msg = "CREATENEWPROFILE," & Replace(objNew.Subject, ",", ";") & "," & sDatumVon & "," & sDatumBis & "," & sZeitVon & "," & sZeitBis & "," & sFMT & "," & UCase(objNew.EntryID) & "," & strRecurrent & "," & strRecurrPattern & "," & strPatternNoEnddate


        If isBackStageRunning() Then
            WriteToBackStageFile(Msg)
            ' The BillingInformation marker is set and saved only when the process was found
            ' running, so the tag stays with the appointment.
            objNew.BillingInformation = "BACKSTAGEPROFILECREATED"
            objNew.Save()
        Else
            MsgBox(arrRes(res, 60), MsgBoxStyle.OkOnly, PRODUCTNAME)
        End If

    End Sub

    ''' <summary>
    ''' Runs a directory search on the hot-key selection (Type 0) or the ribbon text (Type 1); any
    ''' other Type searches with Nothing. Requires the addinbasic licence bit, shows an info message
    ''' while the server is queried, and opens a fresh result form when there are hits.
    ''' </summary>
    Public Sub ClickSearch(ByVal control As Microsoft.Office.Core.IRibbonControl, ByVal Type As Integer)
        Dim objInsp As Microsoft.Office.Interop.Outlook.Inspector = Nothing
        Dim oList As List(Of strucPhonebookData)
        Dim strSearchString As String = Nothing


        If Not CheckAddInLicense() Then
            Exit Sub
        End If

        ' Wait=True pumps messages for at least 81 ms, so the ribbon shows the info text before
        ' the blocking HTTP request.
        ErrorDisplay(True, arrRes(res, 67), enumError.INFO, True)

        Select Case Type
            Case 0
                strSearchString = HotkeyPressed()
            Case 1
                strSearchString = SearchStringRibbon
        End Select

        oList = SearchNameOrNumber(strSearchString)
        Try

            If oList.Count > 0 Then
                objInsp = TryCast(control.Context, Microsoft.Office.Interop.Outlook.Inspector)

                SearchResultWindow = Nothing
                SearchResultWindow = New SearchResultForm
                SearchResultWindow.oList = oList
                SearchResultWindow.FillList()
                ' The form is first shown off-screen so it never appears at its default spot, then
                ' moved to the bottom-right of the working area. CorrectWindowsPosition then pulls
                ' it back until its right and bottom edges touch that corner.
                SearchResultWindow.Location = New System.Drawing.Point(-1000, -1000)
                SearchResultWindow.Show()
                SearchResultWindow.Location = New System.Drawing.Point(My.Computer.Screen.WorkingArea.Width, My.Computer.Screen.WorkingArea.Height)
                CorrectWindowsPosition(SearchResultWindow)
                ' The info message is cleared only on success; with no hits, a resource message
                ' replaces it.
                ErrorDisplay(False, "", enumError.INFO)

            Else
                ErrorDisplay(True, arrRes(res, 63), enumError.INFO)
            End If
        Catch : End Try
    End Sub


    ''' <summary>
    ''' Builds a fresh number list for the item in the inspector that invoked the ribbon, enabling
    ''' dialling only when numbers were found. Every failure inside is swallowed.
    ''' </summary>
    Public Sub ClickList(ByVal control As Microsoft.Office.Core.IRibbonControl)

        Dim myPoint As System.Drawing.Point
        Dim myItem As Microsoft.Office.Interop.Outlook.ContactItem
        Dim objInsp As Microsoft.Office.Interop.Outlook.Inspector

        Try

            objInsp = control.Context

            Try
                ' Only one number list exists at a time: the old form is closed and a new one
                ' built.
                If Not ListNumbersWindow Is Nothing Then ListNumbersWindow.Close()
            Catch : End Try
            ListNumbersWindow = Nothing
            ListNumbersWindow = New ListNumbersForm
            ' Centres the form horizontally over the inspector, 20 pixels below its top. An
            ' inspector at Left 100 with Width 800 and a 300-pixel-wide form give X = 100 + 400 -
            ' 150 = 350; the Double result is converted to Integer for the Point.
            myPoint = New System.Drawing.Point((objInsp.Left + (objInsp.Width / 2)) - (ListNumbersWindow.Width / 2), objInsp.Top + 20)
            ListNumbersWindow.Location = myPoint
            CorrectWindowsPosition(ListNumbersWindow)
            Try
                ' Contacts supply their stored phone fields; mail, appointment and task bodies are
                ' scanned as text; notes and any other class leave the list empty.
                Select Case objInsp.CurrentItem.Class
                    Case Microsoft.Office.Interop.Outlook.OlObjectClass.olContact
                        myItem = objInsp.CurrentItem
                        analyse_for_telnumber_contacts(myItem)
                    Case Microsoft.Office.Interop.Outlook.OlObjectClass.olMail, Microsoft.Office.Interop.Outlook.OlObjectClass.olAppointment, Microsoft.Office.Interop.Outlook.OlObjectClass.olTask
                        analyse_for_telnumber(objInsp.CurrentItem.Body)
                    Case Microsoft.Office.Interop.Outlook.OlObjectClass.olNote

                End Select
            Catch : End Try

            ListNumbersWindow.Show()
            ListNumbersWindow.DataGridView1_Sorted(Nothing, Nothing)

            ' The Dial and SMS buttons are enabled only when at least one row exists.
            If ListNumbersWindow.DataGridView1.Rows.Count > 0 Then
                ListNumbersWindow.cmdDial.Enabled = True
                ListNumbersWindow.cmdSMS.Enabled = True
            Else
                ListNumbersWindow.cmdDial.Enabled = False
                ListNumbersWindow.cmdSMS.Enabled = False
            End If

            If ListNumbersWindow.DataGridView1.SelectedRows.Count < 1 Then
            End If

        Catch : End Try

    End Sub

    ''' <summary>
    ''' SecurityElement.Escape replaces &amp;, &lt;, &gt;, quote and apostrophe with XML entities,
    ''' so A&amp;B becomes A&amp;amp;B. If it throws, the text is returned unchanged.
    ''' </summary>
    Public Function FormatXML(ByVal strText As String) As String
        Try
            Return SecurityElement.Escape(strText)
        Catch : End Try
        Return strText
    End Function


    ''' <summary>
    ''' Scans text line by line for runs of dialable characters, and passes each candidate with more
    ''' than four such characters to add_phone_to_list for filtering and storage. A number may start
    ''' only after a space, tab or colon. Inside a number, spaces, tabs, brackets, dashes, slashes,
    ''' backslashes and colons may separate the digits. strLastCharStep holds the last non-dialable
    ''' character seen; strStartDialpos counts other characters since it was last reset.
    ''' </summary>
    Public Sub analyse_for_telnumber(ByVal mytext As String)
        Dim strStartDialpos As Long
        Dim endDialpos As Integer
        Dim myNumberMaybe As String
        Dim startDigit As Integer
        Dim myDigit As String

        Dim myLastChar As String
        Dim arrZeile() As String
        Dim A As Integer
        Dim N As Integer
        Dim myChar As String
        Dim Wrk As String
        Dim strLastCharStep As String

        Try

            If Not ListNumbersWindow Is Nothing Then
                ' Rows from an earlier scan are removed, so the list reflects only this text.
                ListNumbersWindow.DataGridView1.Rows.Clear()
            End If

            ' Lines are split on CR LF only, so a body using bare LF is scanned as one long line.
            arrZeile = Split(mytext, vbNewLine)
            For A = 0 To UBound(arrZeile)
                'Telnummern holen die mit "+" beginnen
                myNumberMaybe = ""
                ' Each line begins as if preceded by a space, so a number at the very start of a
                ' line is accepted.
                strLastCharStep = " "
                startDigit = 0
                endDialpos = 0
                For N = 1 To Len(arrZeile(A))
                    myChar = Mid(arrZeile(A), N, 1)
                    Select Case myChar
                        Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "*", "#", "+"
                            ' A plus sign inside an open number ends that number just before the
                            ' plus and resets the state. For example, "+49 89 1234+43 1 5678"
                            ' yields the two candidates "+49 89 1234" and "+43 1 5678".
                            If startDigit > 0 And myChar = "+" Then
                                endDialpos = N - strStartDialpos
                                If Len(myNumberMaybe) > 4 Then
                                    'end of number indicated by followup "+"
                                    Call add_phone_to_list(Mid(arrZeile(A), startDigit, endDialpos - startDigit))
                                End If
                                endDialpos = 0
                                myNumberMaybe = ""
                                strStartDialpos = 0
                                startDigit = 0
                            End If

                            ' Inside a number, a digit continues it only if the last non-dialable
                            ' character was a permitted separator; after a letter, dot or similar
                            ' character, the number ends at this position.
                            If startDigit > 0 Then
                                'Trennzeichen von Telnumber bestimmen 
                                Select Case strLastCharStep
                                    Case vbTab, " ", "(", ")", "[", "]", "{", "}", "-", "/", "\", ":"
                                        myNumberMaybe = myNumberMaybe & Mid(arrZeile(A), N, 1)
                                        'Telnummer kann auch noch weitergehen
                                        strStartDialpos = 0
                                    Case Else
                                        'Telnummer muss bei diesem Trennzeichen aufhören
                                        startDigit = 0
                                        endDialpos = N
                                End Select
                            Else
                                'Anfang der Telnummer bestimmen
                                Select Case strLastCharStep
                                    ' Outside a number, a digit starts one only after a space,
                                    ' colon or tab, so digits joined to letters, as in AB12345,
                                    ' are never taken.
                                    Case " ", ":", vbTab
                                        myNumberMaybe = Mid(arrZeile(A), N, 1)
                                        startDigit = N
                                        strStartDialpos = 0
                                End Select
                            End If
                        Case " ", vbTab
                            strLastCharStep = Mid(arrZeile(A), N, 1)
                        ' Comma and semicolon always end the current number; the text before them
                        ' is passed on when it held more than four dialable characters.
                        Case ",", ";" 'semicolon could be part of line !!!!
                            endDialpos = N - strStartDialpos
                            If Len(myNumberMaybe) > 4 Then
                                'end of number indicated by followup ","
                                Call add_phone_to_list(Mid(arrZeile(A), startDigit, endDialpos - startDigit))
                            End If
                            endDialpos = 0
                            myNumberMaybe = ""
                            strStartDialpos = 0
                            startDigit = 0
                            'get next strLastCharStep
                            strStartDialpos = strStartDialpos + 1
                            strLastCharStep = Mid(arrZeile(A), N, 1)
                        ' Any other character is counted and becomes the last separator, which
                        ' blocks both starting and continuing a number.
                        Case Else
                            strStartDialpos = strStartDialpos + 1
                            strLastCharStep = Mid(arrZeile(A), N, 1)
                    End Select
                    ' Three such characters in a row while a number is open end it at the first of
                    ' them. In "Tel 0891234...x", the dots end the number right after the 4.
                    If strStartDialpos > 2 Then
                        'pause longer than "..."
                        If startDigit > 0 Then
                            endDialpos = N - strStartDialpos + 1
                        End If
                    End If
                    ' A candidate runs from startDigit up to the character before endDialpos, and
                    ' the state is then cleared for the next number.
                    If endDialpos > 0 Then
                        If Len(myNumberMaybe) > 4 Then
                            'Mögliche Telnummer
                            Call add_phone_to_list(Mid(arrZeile(A), startDigit, endDialpos - startDigit))
                        End If
                        endDialpos = 0
                        myNumberMaybe = ""
                        strStartDialpos = 0
                        startDigit = 0
                    End If
                Next N
                ' After the loop, N is one past the last character. A number that runs to the end
                ' of the line therefore takes the rest of the line, as in "Tel: 089 123", which
                ' yields "089 123".
                If startDigit > 0 Then endDialpos = N
                If endDialpos > 0 Then
                    If Len(myNumberMaybe) > 4 Then
                        'Mögliche Telnummer
                        Call add_phone_to_list(Mid(arrZeile(A), startDigit, endDialpos - startDigit))
                    End If
                    endDialpos = 0
                    myNumberMaybe = ""
                    strStartDialpos = 0
                    startDigit = 0
                End If
            Next A

        Catch : End Try

        Try

            If Not ListNumbersWindow Is Nothing Then
                ' Pre-selects the first row; with no rows, the index fails and the error is
                ' ignored.
                ListNumbersWindow.DataGridView1.Rows.Item(0).Selected = True
            End If

        Catch : End Try

    End Sub

    ''' <summary>
    ''' Rejects candidates that look like dates, times, ranges or prose, and adds the rest to the
    ''' number list with a fixed resource label. Because of On Error Resume Next, a failing step is
    ''' skipped and the checks go on.
    ''' </summary>
    Public Sub add_phone_to_list(ByVal strphone As String)
        On Error Resume Next

        Dim myChar As String
        Dim LenDial As Long
        Dim PosoffirstDigit As Long
        Dim PosOfFirstNonDigit As Long
        Dim MaybeNumber As String
        Dim DigitAnteil As Double
        Dim LenWholeNumber As Long
        Dim DigitsInRow As Long
        Dim SumofNonDigits As Long
        Dim SumofDigits As Long
        Dim strPhonenumberMaybe As String
        Dim arrPhonenumberMaybe() As String
        Dim SearchStringProceeded As Long
        Dim Maxlength As Long
        Dim N As Integer
        Dim myValue As String

        strPhonenumberMaybe = Trim(strphone)

        ' Candidates of five characters or fewer after trimming are dropped, such as "12345".
        If (Len(strPhonenumberMaybe) <= 5) Then Exit Sub

        'allowed to search for things like "01.07.2002"

        'AUSSERDEM DEN WERT IN EINZELWERTE AUFTEILEN  
        'UND DENEN EINEN SCORE GEBEN 
        arrPhonenumberMaybe = Split(strPhonenumberMaybe)
        ' Each space-separated part is tested against date and time shapes: 8 to 10 characters
        ' with a dash or slash after the first position (nn/nn/nnnn), 4 or 5 characters with a
        ' colon or dash (nn:nn), or 7 or 8 characters with a colon (nn:nn:nn). Any such part, or
        ' an AM or PM ending, discards the whole candidate.
        For SearchStringProceeded = 0 To UBound(arrPhonenumberMaybe)
            arrPhonenumberMaybe(SearchStringProceeded) = Trim(arrPhonenumberMaybe(SearchStringProceeded))
            If (Len(arrPhonenumberMaybe(SearchStringProceeded)) >= 8 And Len(arrPhonenumberMaybe(SearchStringProceeded)) <= 10) Then
                If InStr(arrPhonenumberMaybe(SearchStringProceeded), "-") > 1 Or InStr(arrPhonenumberMaybe(SearchStringProceeded), "/") > 1 Then
                    Exit Sub
                End If
            End If
            If Len(arrPhonenumberMaybe(SearchStringProceeded)) = 4 Or Len(arrPhonenumberMaybe(SearchStringProceeded)) = 5 Then
                'IF COLON OR "-" IN STRING THEN NO NUMBER
                If InStr(arrPhonenumberMaybe(SearchStringProceeded), ":") > 0 Or InStr(arrPhonenumberMaybe(SearchStringProceeded), "-") > 0 Then
                    Exit Sub
                End If
            End If
            If Len(arrPhonenumberMaybe(SearchStringProceeded)) = 7 Or Len(arrPhonenumberMaybe(SearchStringProceeded)) = 8 Then
                'IF COLON IN STRING THEN NO NUMBER
                If InStr(arrPhonenumberMaybe(SearchStringProceeded), ":") > 0 Then
                    Exit Sub
                End If
            End If
            If UCase(Right$((strPhonenumberMaybe), 2)) = "AM" Or UCase(Right$((strPhonenumberMaybe), 2)) = "PM" Then
                Exit Sub
            End If
        Next SearchStringProceeded

        'we have a  aphone like 0111-1111/22222
        If countchars(strPhonenumberMaybe, ".") >= 2 Then Exit Sub

        ' Candidates with two or more dots were rejected just above. A leading plus raises the
        ' allowed number of dashes, colons and slashes from two to three: 089-12-34-56 is dropped,
        ' while +49-89-12-34 is kept.
        If Left(strPhonenumberMaybe, 1) = "+" Then
            Maxlength = 4 '  or more
        Else
            Maxlength = 3 '  or more
        End If

        If countchars(strPhonenumberMaybe, "-") + countchars(strPhonenumberMaybe, ":") + countchars(strPhonenumberMaybe, "/") >= Maxlength Then
            Exit Sub
        End If


        ' A last character with code 65 or above is cut off once. Digits, plus, dash, slash and
        ' round brackets have lower codes and stay.
        If Asc(Right(strPhonenumberMaybe, 1)) < 65 Then
        Else
            strPhonenumberMaybe = Left(strPhonenumberMaybe, Len(strPhonenumberMaybe) - 1)
        End If
        MaybeNumber = False
        PosOfFirstNonDigit = 0
        SumofDigits = 0
        SumofNonDigits = 0
        DigitsInRow = 0

        ' Despite their names, SumofNonDigits counts dialable characters other than space, and
        ' SumofDigits counts spaces plus all other characters. DigitsInRow records the longest run
        ' of characters outside the dialable set.
        For N = 1 To Len(strPhonenumberMaybe)

            Select Case Mid(strPhonenumberMaybe, N, 1)

                Case " ", "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "*", "#", "+", "(", ")", "[", "]", "{", "}", "-", "/", "\"
                    MaybeNumber = False
                    PosOfFirstNonDigit = 0
                Case Else
                    MaybeNumber = True
            End Select

            Select Case Mid(strPhonenumberMaybe, N, 1)

                Case " ", "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "*", "#", "+", "(", ")", "[", "]", "{", "}", "-", "/", "\"
                    If (Mid(strPhonenumberMaybe, N, 1)) <> " " Then
                        SumofNonDigits += 1
                    Else
                        SumofDigits += 1
                    End If
                Case Else
                    SumofDigits += 1
            End Select
            If (MaybeNumber = True) Then
                PosOfFirstNonDigit += 1
                If (DigitsInRow < PosOfFirstNonDigit) Then
                    DigitsInRow = PosOfFirstNonDigit
                End If
            End If
        Next N
        'anteil digits
        DigitAnteil = SumofNonDigits / SumofDigits
        'in prozent
        DigitAnteil = DigitAnteil * Len(strPhonenumberMaybe)
        ' Score = dialable / other × length, and it must reach 16. "089 123" gives 6 / 1 × 7 = 42
        ' and passes, while "Room 12345" gives 5 / 5 × 10 = 10 and is dropped. With no other
        ' characters, the Double division gives infinity, which passes.
        If (DigitAnteil < 16) Then Exit Sub
        ' A run of three or more non-dialable characters marks prose. "Tel 0891234567" passes the
        ' score with 10 / 4 × 14 = 35, but the three letters reject it.
        If (DigitsInRow >= 3) Then Exit Sub
        ' Strings made only of stars, or only of hashes, are not numbers.
        If countchars(strPhonenumberMaybe, "*") = Len(strPhonenumberMaybe) Then Exit Sub
        If countchars(strPhonenumberMaybe, "#") = Len(strPhonenumberMaybe) Then Exit Sub


        myChar = Right$(strPhonenumberMaybe, 1)

        ' A candidate that does not end in a digit, star, hash or P loses one more trailing
        ' character, so "0891234)" becomes "0891234".
        Select Case myChar
            Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "*", "#", "P", "p"

            Case Else
                If Len(strPhonenumberMaybe) > 1 Then
                    'Telnummer um ein Zeichen kürzen
                    strPhonenumberMaybe = Left(strPhonenumberMaybe, Len(strPhonenumberMaybe) - 1)
                End If
        End Select

        If Not ListNumbersWindow Is Nothing Then
            ListNumbersWindow.AddToDatagGrid(strPhonenumberMaybe, arrRes(res, 50))
        End If

    End Sub

    ''' <summary>
    ''' Fills the number list from the contact's stored fields in fixed order: two business numbers,
    ''' mobile and car numbers (only when not blank), two home numbers, then the other number. Each
    ''' entry gets a resource label for its kind. On Error Resume Next skips any failing step,
    ''' including the case where ListNumbersWindow is Nothing.
    ''' </summary>
    Public Sub analyse_for_telnumber_contacts(ByVal contItem As Microsoft.Office.Interop.Outlook.ContactItem)
        On Error Resume Next

        Dim mobileFound As Integer

        ListNumbersWindow.DataGridView1.Rows.Clear()

        ListNumbersWindow.AddToDatagGrid(contItem.BusinessTelephoneNumber, arrRes(res, 46))

        ListNumbersWindow.AddToDatagGrid(contItem.Business2TelephoneNumber, arrRes(res, 46))

        If Trim(contItem.MobileTelephoneNumber) <> "" Then
            ListNumbersWindow.AddToDatagGrid(contItem.MobileTelephoneNumber, arrRes(res, 47))
            mobileFound = -1
        End If
        If Trim(contItem.CarTelephoneNumber) <> "" Then
            ListNumbersWindow.AddToDatagGrid(contItem.CarTelephoneNumber, arrRes(res, 47))
            mobileFound = -1
        End If

        ListNumbersWindow.AddToDatagGrid(contItem.HomeTelephoneNumber, arrRes(res, 48))

        ListNumbersWindow.AddToDatagGrid(contItem.Home2TelephoneNumber, arrRes(res, 48))

        ListNumbersWindow.AddToDatagGrid(contItem.OtherTelephoneNumber, arrRes(res, 49))


        ListNumbersWindow.DataGridView1.Rows.Item(0).Selected = True


    End Sub

    ''' <summary>
    ''' Rewrites PDAddIn.ini in appPathData from scratch, using the key names Read_INI recognises,
    ''' so saving and loading keeps every listed setting. DetectServerAddress is written only when
    ''' set. appPathData must already be set, and any I/O error is swallowed without notice.
    ''' </summary>
    Public Sub Write_INI()
        Try
            Dim StreamWriter As New StreamWriter(appPathData & "PDAddIn.ini")
            StreamWriter.WriteLine("Device=" & SettingsINI.Device)
            StreamWriter.WriteLine("Server=" & SettingsINI.Server)
            StreamWriter.WriteLine("DialMethod=" & CInt(SettingsINI.DialMethod))
            StreamWriter.WriteLine("DialParams=" & SettingsINI.DialParams)
            StreamWriter.WriteLine("PBXServer=" & SettingsINI.PBXServer)
            StreamWriter.WriteLine("Hotkey=" & SettingsINI.hotkeycodevar)
            StreamWriter.WriteLine("HotkeyShift=" & SettingsINI.hotkeyshiftvar)
            StreamWriter.WriteLine("HotkeyClear=" & SettingsINI.hotkeycodeclearvar)
            StreamWriter.WriteLine("HotkeyShiftClear=" & SettingsINI.hotkeyshiftclearvar)
            StreamWriter.WriteLine("HotkeySearch=" & SettingsINI.hotkeycodesearchvar)
            StreamWriter.WriteLine("HotkeyShiftSearch=" & SettingsINI.hotkeyshiftsearchvar)
            If SettingsINI.DetectServerAddress.Length > 0 Then StreamWriter.WriteLine("DetectServerAddress=" & SettingsINI.DetectServerAddress)
            StreamWriter.Close()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Parses key=value lines from the given text or, when none is given, from PDAddIn.ini, and
    ''' copies known keys into SettingsINI. Keys match without regard to case, and the value is
    ''' everything after the first equals sign: "server=pd01:8080" sets Server to "pd01:8080".
    ''' Unknown keys are ignored, and Val turns non-numeric values into 0.
    ''' </summary>
    Public Sub Read_INI(Optional ByVal strSettings As String = Nothing)

        Dim math() As String
        Dim mid As Integer
        Dim SplitText As String

        Try
            Dim STreamReader As StreamReader = Nothing
            Dim strZeile As String
            Dim newName As String
            Dim newValue As String = ""

            strZeile = ""
            Try
                If strSettings Is Nothing Then
                    STreamReader = New StreamReader(appPathData & "PDAddIn.ini")
                    strSettings = STreamReader.ReadToEnd()
                    STreamReader.Close()
                End If
            Catch : End Try
            ' Both CR LF and bare LF line endings are accepted.
            math = Split(Replace(strSettings, vbCrLf, vbLf), vbLf)
            For Each SplitText In math
                strZeile = SplitText
                strZeile = strZeile.Trim

                Try
                    ' Lines starting with a semicolon or REM are comments. Since Or evaluates
                    ' every operand, empty lines and lines of one or two characters throw on
                    ' Substring and are skipped by the per-line Catch.
                    If (strZeile.Substring(0, 1) = ";") Or (strZeile.Substring(0, 3).ToUpper = "REM" Or strZeile.Length = 0) Then
                        'Kommentar
                    Else
                        ' InStr is 1-based, so mid is the key's length including its equals sign.
                        ' Without an equals sign, mid is 0, the key is empty and no case matches.
                        mid = InStr(strZeile, "=")
                        Select Case strZeile.Substring(0, mid).ToUpper
                            Case "DEVICE="
                                SettingsINI.Device = Right(strZeile, strZeile.Length - mid)
                            Case "SERVER="
                                SettingsINI.Server = Right(strZeile, strZeile.Length - mid)
                            Case "DIALMETHOD="
                                SettingsINI.DialMethod = Val(Right(strZeile, strZeile.Length - mid))
                            Case "DIALPARAMS="
                                SettingsINI.DialParams = Right(strZeile, strZeile.Length - mid)
                            Case "PBXSERVER="
                                SettingsINI.PBXServer = Right(strZeile, strZeile.Length - mid)
                            Case "HOTKEY="
                                SettingsINI.hotkeycodevar = Right(strZeile, Len(strZeile) - mid)
                            Case "HOTKEYSHIFT="
                                SettingsINI.hotkeyshiftvar = Val(Right(strZeile, Len(strZeile) - mid))
                            Case "HOTKEYCLEAR="
                                SettingsINI.hotkeycodeclearvar = Right(strZeile, Len(strZeile) - mid)
                            Case "HOTKEYSHIFTCLEAR="
                                SettingsINI.hotkeyshiftclearvar = Val(Right(strZeile, Len(strZeile) - mid))
                            Case "HOTKEYSEARCH="
                                SettingsINI.hotkeycodesearchvar = Right(strZeile, Len(strZeile) - mid)
                            Case "HOTKEYSHIFTSEARCH="
                                SettingsINI.hotkeyshiftsearchvar = Val(Right(strZeile, Len(strZeile) - mid))
                            Case "DETECTSERVERADDRESS="
                                SettingsINI.DetectServerAddress = Right(strZeile, strZeile.Length - mid)
                        End Select
                    End If
                Catch ex As Exception
                End Try
            Next
            STreamReader.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hands one message to the external program by overwriting a fixed text file in the roaming
    ''' application-data folder with that single line, so only the latest message is kept.
    ''' Encoding.UTF8 writes a byte-order mark first. If the file cannot be written, it retries up
    ''' to ten times with 100 ms pauses, about one second in all, and then gives up silently.
    ''' </summary>
    Public Sub WriteToBackStageFile(ByVal textline As String)

        Dim myFilename As String = ""
        Dim myBackupFilename As String = ""
        Dim errorLevel As Integer
        Dim errCnt As Integer = 0
        Dim fs As StreamWriter

        myFilename = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If myFilename.EndsWith("\") = False Then myFilename = myFilename + "\"
        myFilename = myFilename & "BACKSTAGE.TXT"

        For errorLevel = 1 To 10
            errCnt = 0
            Try
                fs = New StreamWriter(myFilename, False, System.Text.Encoding.UTF8)
                fs.WriteLine(textline)
                fs.Flush()
                fs.Close()
            Catch ex As Exception
                errCnt = errCnt + 1
                Threading.Thread.Sleep(100)
            End Try
            If errCnt = 0 Then Exit For
        Next
    End Sub


    ''' <summary>
    ''' Escapes LF, CR and comma into bracketed tokens, so free text fits in one field of a
    ''' comma-separated message. For example, "a,b" followed by CR LF becomes
    ''' "a[cOMMa]b[vBCr][vBLf]". prepareFromSend restores the text, provided it did not already
    ''' contain these tokens.
    ''' </summary>
    Public Function prepareToSend(ByVal mystring As String) As String
        Dim myString2 As String

        myString2 = mystring
        myString2 = Replace(myString2, vbLf, "[vBLf]")
        myString2 = Replace(myString2, vbCr, "[vBCr]")
        prepareToSend = Replace(myString2, ",", "[cOMMa]")

    End Function


    ''' <summary>
    ''' Turns the tokens written by prepareToSend back into LF, CR and comma. The order does not
    ''' matter, because the tokens do not overlap.
    ''' </summary>
    Public Function prepareFromSend(ByVal mystring As String) As String
        Dim myString2 As String

        myString2 = mystring
        myString2 = Replace(myString2, "[vBLf]", vbLf)
        myString2 = Replace(myString2, "[vBCr]", vbCr)
        prepareFromSend = Replace(myString2, "[cOMMa]", ",")

    End Function


    ''' <summary>
    ''' Removes every character with code below 32, such as tab, CR and LF, anywhere in the text,
    ''' then trims spaces at both ends. " 0 89", tab, "12 " becomes "0 8912".
    ''' </summary>
    Public Function Mytrim(ByVal zeichen As String) As String

        Dim mZeichen As String
        Dim mZeichen_Temp As String
        Dim A As Integer

        mZeichen = ""
        For A = 1 To Len(zeichen) Step 1
            mZeichen_Temp = Mid(zeichen, A, 1)
            If Asc(mZeichen_Temp) >= 32 Then
                mZeichen = mZeichen & mZeichen_Temp
            End If
        Next A
        Mytrim = Trim(mZeichen)

    End Function

    ''' <summary>
    ''' Resolves the add-in's folders; it must run before Read_INI or Write_INI, which build the INI
    ''' path from appPathData. Each lookup has its own Try, so one failure leaves the others set.
    ''' </summary>
    Public Sub InitializeVariables()

        Try
            appPath = AppDomain.CurrentDomain.BaseDirectory
            If Microsoft.VisualBasic.Right(appPath, 1) <> "\" Then appPath &= "\"
        Catch
        End Try

        Try
            ' The data folder is a fixed subfolder of the user's roaming application data and is
            ' not created here.
            appPathData = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\Power Directory Client\"
            If Microsoft.VisualBasic.Right(appPathData, 1) <> "\" Then appPathData &= "\"
        Catch
        End Try

        Try
            AddInFilePath = Environment.GetFolderPath(System.Environment.SpecialFolder.System)
        Catch
        End Try

        Try
            WinDir = Environment.GetEnvironmentVariable("SystemRoot")
            If Microsoft.VisualBasic.Right(WinDir, 1) <> "\" Then WinDir &= "\"
        Catch
        End Try

        Try
            WinSystem32Dir = Environment.GetFolderPath(System.Environment.SpecialFolder.System)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Steps through strbase by the length of xchar and compares aligned slices. For the
    ''' one-character strings used in this module, this is a plain count: countchars("1.2.3", ".") =
    ''' 2.
    ''' </summary>
    Public Function countchars(ByVal strbase As String,
            ByVal xchar As String) As Long
        ' count string in string

        Dim chars As Long
        Dim positionofstring As Long
        chars = 0
        For positionofstring = 1 To Len(strbase) Step Len(xchar)
            If Mid(strbase, positionofstring, Len(xchar)) = xchar Then
                chars = chars + 1
            End If
        Next positionofstring

        Return chars
    End Function


    ''' <summary>
    ''' Returns the executing assembly's file version as major.minor.build.private, such as
    ''' 2.1.0.15.
    ''' </summary>
    Public Function Version() As String
        Dim objVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo([Assembly].GetExecutingAssembly.Location)

        Return objVersion.FileMajorPart & "." & objVersion.FileMinorPart & "." & objVersion.FileBuildPart & "." & objVersion.FilePrivatePart
    End Function

    ''' <summary>
    ''' Handles replies to DetectServer. A first field of LOOKUPPDSERVER names a directory server,
    ''' whose address is the reverse-DNS name, or the bare IP text when the lookup fails, plus an
    ''' optional port from the second field. A reply "LOOKUPPDSERVER,8080" gives host:8080, while
    ''' port 80 or an empty port is left off.
    ''' </summary>
    Private Sub UDP1_DataArrival(ByVal Data As String, ByVal IPAddr As System.Net.IPAddress) Handles UDP1.DataArrival
        Dim arrData() As String
        Dim strTelNr As String
        Dim objIPHostEntry As IPHostEntry = New IPHostEntry

        Try

            arrData = Split(Data, ",")

            Try

            Catch : End Try

            If arrData(0) = "LOOKUPPDSERVER" Then
                ' Server sucht nach einem PD Server

                Try
                    objIPHostEntry = Dns.GetHostEntry(IPAddr)
                Catch : End Try

                ' When GetHostEntry throws, objIPHostEntry is still the empty entry created above,
                ' whose HostName is Nothing, so the IP text is used.
                If objIPHostEntry.HostName Is Nothing Then
                    strTelNr = IPAddr.ToString
                Else
                    strTelNr = objIPHostEntry.HostName
                End If


                If arrData.Length > 1 Then
                    If arrData(1).Length > 0 And arrData(1) <> "80" Then
                        strTelNr = strTelNr & ":" & arrData(1)
                    End If
                End If

                ' An existing server setting is never overwritten, so with none configured the
                ' first reply wins; Write_INI still runs for every reply.
                If SettingsINI.Server.Length = 0 Then SettingsINI.Server = strTelNr

                Write_INI()

                Dim objParam() As Object = New Object() {strTelNr}

                If Not SetupWindow Is Nothing Then
                    ' Invoke runs the setup form's delegate on the form's own thread and waits for
                    ' it, so the form's controls are touched only on that thread.
                    SetupWindow.Invoke(SetupWindow.objServerDetection_Delegate, objParam(0))
                End If

            End If

            If arrData(0) = "LOOKUPRASERVER" Then
                ' Server sucht nach einem RA Server


            End If

        Catch : End Try
    End Sub


    ''' <summary>
    ''' Shrinks the form to fit the working area, then moves it inside, using the working area's
    ''' width and height as right and bottom bounds and 0 as left and top bounds. A 400 × 300 form
    ''' at 1800, 900 on a 1920 × 1040 working area moves to 1520, 740.
    ''' </summary>
    Public Sub CorrectWindowsPosition(ByVal myForm As System.Windows.Forms.Form)

        Try
            If myForm.Width > My.Computer.Screen.WorkingArea.Width Then
                myForm.Width = My.Computer.Screen.WorkingArea.Width
            End If

            If myForm.Height > My.Computer.Screen.WorkingArea.Height Then
                myForm.Height = My.Computer.Screen.WorkingArea.Height
            End If

            If myForm.Left + myForm.Width > My.Computer.Screen.WorkingArea.Width Then
                myForm.Left = My.Computer.Screen.WorkingArea.Width - myForm.Width
            End If

            If myForm.Top + myForm.Height > My.Computer.Screen.WorkingArea.Height Then
                myForm.Top = My.Computer.Screen.WorkingArea.Height - myForm.Height
            End If

            If myForm.Left < 0 Then myForm.Left = 0

            If myForm.Top < 0 Then myForm.Top = 0


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Publishes a status for the ribbon. Text, flag and icon go into LabelText, isError and
    ''' LabelPic, and invalidating lbMessage and btMessage makes Office call their callbacks again.
    ''' WARN and HEAVYERROR share the warning icon, INFO uses the information icon and NONE removes
    ''' the picture. With Wait set, it pumps messages 81 times with 1 ms sleeps so the ribbon can
    ''' repaint before a blocking call.
    ''' </summary>
    Public Sub ErrorDisplay(ByVal OnOff As Boolean, ByVal errText As String, ByVal errType As enumError, Optional ByVal Wait As Boolean = False)

        Dim n As Integer
        Try
            isError = OnOff
            LabelText = errText
            Select Case errType
                Case enumError.NONE
                    LabelPic = Nothing
                Case enumError.WARN
                    LabelPic = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.warning)
                Case enumError.INFO
                    LabelPic = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.information)
                Case enumError.HEAVYERROR

                    LabelPic = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.warning)

            End Select
            gobjRibbon.InvalidateControl("lbMessage")
            gobjRibbon.InvalidateControl("btMessage")
            If Wait = True Then
                For n = 0 To 80
                    Threading.Thread.Sleep(1)
                    System.Windows.Forms.Application.DoEvents()
                Next
            End If

        Catch : End Try
    End Sub


    ''' <summary>
    ''' Queries the server's Search.xml with the URL-encoded search text and builds one entry per
    ''' Item element under the xml root, matching child names without regard to case. Only items
    ''' with a non-empty Name are kept. A network failure or unreadable reply gives an empty list,
    ''' and an Error element's text is shown as a heavy error once parsing ends.
    ''' </summary>
    Public Function SearchNameOrNumber(ByVal strNameorNumber As String) As List(Of strucPhonebookData)
        Dim PhonebookDataCollection As New List(Of strucPhonebookData)
        Dim myXMLString As String = ""
        Dim strFirma As String = ""
        Dim PhonebookData As strucPhonebookData
        Dim entryErrorNode As XmlNode
        Dim entryNode As XmlNode
        Dim subChildNode As XmlNode
        Dim strError As String = ""
        Dim myValue As String
        Dim strAttribute As String
        Dim errMessage As Exception

        Try

            myXMLString = ""
            Dim xmlDoc As New XmlDocument
            Dim URL As String
            Dim rowfromdb As Object

            URL = String.Format("http://" & SettingsINI.Server & "/Addin/XML/Search.xml?SearchFor=" & System.Web.HttpUtility.UrlEncode(strNameorNumber))

            myXMLString = getURLContent(URL)
            Try
                ' Clearing XmlResolver stops the parser from fetching external DTDs or entities
                ' named in the reply.
                xmlDoc.XmlResolver = Nothing
                xmlDoc.LoadXml(myXMLString)
            Catch : End Try

            ' Eigenen Verzeichniseinträge finden

            For Each entryErrorNode In xmlDoc.ChildNodes
                ' The root element must be named xml, in any letter case, for items to be read.
                ' The XML declaration node has the same name but has no children.
                Select Case entryErrorNode.Name.ToUpper
                    Case "XML".ToUpper
                        For Each entryNode In entryErrorNode.ChildNodes
                            Select Case entryNode.Name.ToUpper
                                Case "Error".ToUpper
                                    strError = entryNode.InnerText
                                Case "Item".ToUpper
                                    PhonebookData = New strucPhonebookData
                                    For Each subChildNode In entryNode.ChildNodes
                                        rowfromdb = subChildNode
                                        Try
                                            Select Case rowfromdb.Name.ToUpper
                                                Case "Name".ToUpper
                                                    PhonebookData.Name = rowfromdb.InnerText
                                                Case "Number".ToUpper
                                                    PhonebookData.Number = rowfromdb.InnerText
                                                Case "NumberToDial".ToUpper
                                                    PhonebookData.NumberToDial = rowfromdb.InnerText
                                                Case "Address".ToUpper
                                                    PhonebookData.Address = rowfromdb.InnerText
                                                Case "Email".ToUpper
                                                    PhonebookData.Email = rowfromdb.InnerText
                                                Case "Attribute".ToUpper
                                                    ' Val turns non-numeric attribute text into 0.
                                                    PhonebookData.Attribute = Val(rowfromdb.InnerText)
                                                Case "AttributeName".ToUpper
                                                    PhonebookData.AttributeName = rowfromdb.InnerText
                                                Case "Company".ToUpper
                                                    PhonebookData.Company = rowfromdb.InnerText
                                                Case "DataWebSource".ToUpper
                                                    PhonebookData.DataWebSource = rowfromdb.InnerText
                                            End Select
                                        Catch : End Try
                                    Next
                                    If PhonebookData.Name.Length > 0 Then PhonebookDataCollection.Add(PhonebookData)
                            End Select
                        Next
                End Select
            Next
        Catch ex As Exception
            errMessage = ex
        End Try

        If strError.Length > 0 Then ErrorDisplay(True, strError, enumError.HEAVYERROR)

        Return PhonebookDataCollection

    End Function

    ''' <summary>
    ''' With no server configured, broadcasts a lookup and keeps the message loop running for up to
    ''' 5 seconds. It stops as soon as UDP1_DataArrival stores a server, and otherwise leaves the
    ''' setting empty.
    ''' </summary>
    Public Sub ServerConfigurationCheck()
        Try
            Dim myTimer As System.Diagnostics.Stopwatch
            If SettingsINI.Server.Length = 0 Then
                DetectServer()
                myTimer = System.Diagnostics.Stopwatch.StartNew()
                Do While SettingsINI.Server.Length = 0 And myTimer.Elapsed.TotalSeconds < 5
                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(1)
                Loop
            End If
        Catch : End Try
    End Sub

    ''' <summary>
    ''' Returns False and shows a heavy error unless gFeature has the addinbasic bit; only an
    ''' exception inside the check falls through to True.
    ''' </summary>
    Public Function CheckAddInLicense() As Boolean
        Try
            If (gFeature And enumFeature.addinbasic) = enumFeature.addinbasic Then
            Else
                ErrorDisplay(True, arrRes(res, 64), enumError.HEAVYERROR)
                Return False
            End If
        Catch : End Try
        Return True
    End Function

    ''' <summary>
    ''' Lists the names of all of gTAPI's addresses. If TAPIInstanciate has not created gTAPI, the
    ''' first access throws before the combo is cleared, leaving its items unchanged.
    ''' </summary>
    Public Sub TAPIFillCombo(ByRef cbo As ComboBox)
        Try
            Dim adds As ITCollection
            adds = gTAPI.Addresses
            cbo.Items.Clear()
            Dim addr As ITAddress
            For Each addr In adds
                cbo.Items.Add(addr.AddressName)
            Next
        Catch : End Try
    End Sub

    ''' <summary>
    ''' Shuts TAPI down but leaves gTAPI assigned, so a later TAPIInstanciate does not create a new
    ''' object.
    ''' </summary>
    Public Sub TAPIShutDown()
        Try
            If Not gTAPI Is Nothing Then
                gTAPI.Shutdown()
            End If

        Catch : End Try
    End Sub

    ''' <summary>
    ''' Creates and initialises the TAPI object once. gTAPI is assigned only after Initialize
    ''' succeeds, so a failure leaves it Nothing.
    ''' </summary>
    Public Sub TAPIInstanciate()
        Try
            If gTAPI Is Nothing Then
                Dim t As New TAPI3Lib.TAPIClass
                t.Initialize()
                gTAPI = t
                t = Nothing
            Else
            End If


        Catch : End Try

    End Sub

    ''' <summary>
    ''' Picks the address whose name equals strAddress exactly and reports the result in message
    ''' boxes. When no name matches, gAddress keeps any earlier selection.
    ''' </summary>
    Public Sub TAPIInitialize(ByVal strAddress As String)
        Try

            Dim addresses As ITCollection
            Dim address As ITAddress

            Try
                addresses = gTAPI.Addresses

                For Each address In addresses

                    If address.AddressName = strAddress Then
                        gAddress = address
                        MsgBox("we have selected this address: " + gAddress.AddressName)
                        Exit For
                    End If
                Next
            Catch ex As Exception
                MsgBox("Error occured:" + vbCrLf + ex.Message, MsgBoxStyle.Critical, "VBCITY.VBTAPI")
            End Try
            If Not gAddress Is Nothing Then
                MsgBox(gAddress.AddressName + " selected")
            Else
                MsgBox("nothing selected")
            End If

        Catch : End Try

    End Sub

    ''' <summary>
    ''' Places the call through tapiRequestMakeCall, with the product name as the application name
    ''' and Nothing for the remaining two arguments.
    ''' </summary>
    Public Sub TAPIDialAssisted(ByVal strNumber As String)
        Try
            tapiRequestMakeCall(strNumber, PRODUCTNAME, Nothing, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Dials the same way as TAPIDialAssisted, but reports errors in a critical message box.
    ''' </summary>
    Public Sub TAPIDial(ByVal strNumber As String)
        Dim msp As TAPI3Lib.ITMediaSupport
        Try
            msp = gAddress
            tapiRequestMakeCall(strNumber, PRODUCTNAME, Nothing, Nothing)

        Catch ex As Exception
            MsgBox("Error occured:" & vbCrLf &
        ex.Message, MsgBoxStyle.Critical, "VBCITY.VBTAPI")
        End Try

    End Sub

    ''' <summary>
    ''' Requests Settings.xml from the configured server, sending clsGeneral.leRA3 of a fresh random
    ''' number together with My.User.Name. The reply is accepted only when clsGeneral.ldRA3 of
    ''' LicenseConfirmation equals that number plus one; sending 4711 requires 4712. The reply also
    ''' sets gFeature, Device and ServerVersion, and its Settings text fills ServerSettingsINI. A
    ''' missing server, empty reply, missing addinbasic bit or failed confirmation each show a heavy
    ''' error and stop.
    ''' </summary>
    Public Sub GetServerSettings()
        Dim strUrl As String

        Dim strXMLData As String = ""
        Dim myXMLFullContent As String = ""
        Dim CheckResult As String = ""
        Dim content As String = ""
        Dim myValue As String
        Dim LicenseFeat As String = ""
        Dim FirstPart As String = ""
        Dim newPassword As String = ""
        Dim myRandomString As String = ""
        Dim entryNode As XmlNode
        Dim entryErrorNode As XmlNode


        If SettingsINI.Server.Length > 0 Then
            ' Clearing gFeature first keeps features from an earlier call from surviving a failed
            ' request.
            gFeature = 0

            Dim objXMLDoc As XmlDocument
            Dim strPath As String
            Dim errMessage As Exception
            Dim subChildNode As XmlNode

            Dim credNetwork As System.Net.NetworkCredential
            Dim password As String


            Try
                Dim myRandom As New Random
                ' Next(100000) yields 0 to 99999, and the value is kept as text for the later
                ' comparison.
                myRandomString = myRandom.Next(100000)
                newPassword = clsGeneral.leRA3(myRandomString, clsGeneral.RandomStringGenerator(5, True))

                myXMLFullContent = ""

                objXMLDoc = New XmlDocument

                strPath = String.Format("http://" & SettingsINI.Server & "/General/XML/Settings.xml?Product=ADDIN&LicenseFeed=" & newPassword & "&UserName=" & My.User.Name)

                myXMLFullContent = getURLContent(strPath)
                Try
                    objXMLDoc.XmlResolver = Nothing
                    objXMLDoc.LoadXml(myXMLFullContent)
                Catch : End Try

                For Each entryErrorNode In objXMLDoc.ChildNodes
                    Select Case entryErrorNode.Name.ToUpper
                        Case "XML".ToUpper
                            For Each entryNode In entryErrorNode.ChildNodes
                                Try
                                    Select Case entryNode.Name.ToUpper
                                        Case "Error".ToUpper
                                            content = entryNode.InnerText
                                        Case "LicenseConfirmation".ToUpper
                                            LicenseFeat = entryNode.InnerText
                                        Case "LicenseFeature".ToUpper
                                            ' Val turns the element text into the feature bitmask;
                                            ' non-numeric text gives 0.
                                            gFeature = Val(entryNode.InnerText)
                                        Case "Settings".ToUpper
                                            CheckResult = entryNode.InnerText
                                        Case "Device".ToUpper
                                            SettingsINI.Device = entryNode.InnerText
                                        Case "ServerVersion".ToUpper
                                            SettingsINI.ServerVersion = entryNode.InnerText
                                    End Select
                                Catch : End Try
                            Next
                    End Select
                Next
            Catch ex As Exception
                errMessage = ex
            End Try
            CheckResult = prepareStringToControlChars(CheckResult)
            ' getURLContent returns an empty string on every error, so an empty body means the
            ' request failed.
            If myXMLFullContent.Length = 0 Then
                ErrorDisplay(True, arrRes(res, 65), enumError.HEAVYERROR)
                Exit Sub
            End If

            If (gFeature And enumFeature.addinbasic) = enumFeature.addinbasic Then
            Else
                ErrorDisplay(True, arrRes(res, 64), enumError.HEAVYERROR)
                Exit Sub
            End If

            ' Clears any earlier message once the licence bit is present.
            ErrorDisplay(False, "", enumError.NONE)

            If LicenseFeat.Length > 0 Then
                FirstPart = clsGeneral.ldRA3(LicenseFeat, 5)
            Else
                FirstPart = "0"
            End If
            ' Without a LicenseConfirmation element, FirstPart is "0", and 0 - 1 = -1 never equals
            ' a random number of 0 or more, so the reply is rejected with the server's Error text.
            If (Val(FirstPart) - 1) <> Val(myRandomString) Then
                ErrorDisplay(True, content, enumError.HEAVYERROR)
                Exit Sub
            End If

            Try
                ' Settings lines are split on CR only; Trim removes any leftover LF. Comment and
                ' key=value handling follow the same rules as Read_INI.
                Dim SplitChars() As Char = {vbCr}
                Dim strArray() As String = CheckResult.Split(SplitChars)
                Dim SplitText As String
                Dim CharPos As Integer
                Dim strZeile As String
                Dim newName As String
                Dim newValue As String = ""

                For Each SplitText In strArray
                    Try
                        SplitText = SplitText.Trim
                        If SplitText.Length > 0 Then
                            If (SplitText.Substring(0, 1) = ";") Or (SplitText.Substring(0, 3).ToUpper = "REM") Or (SplitText.Length = 0) Then
                                ' Zeile ist unbrauchbar
                            Else

                                CharPos = InStr(SplitText, "=")

                                ' Name Bestimmen
                                Select Case SplitText.Substring(0, CharPos).ToUpper
                                    Case "LINEACCESS="
                                        ServerSettingsINI.strLineAccess = Right(SplitText, Len(SplitText) - CharPos)
                                    Case "MAXDIGITINTERNALNUMBER="
                                        ServerSettingsINI.intMaxDigitInternalNumber = Val(Right(SplitText, Len(SplitText) - CharPos))
                                    Case "OWNPUBLIC="
                                        ServerSettingsINI.strOwnPublic = Right(SplitText, Len(SplitText) - CharPos)
                                    Case "PREDIGITSINTERNATIONAL="
                                        ServerSettingsINI.strPredigitsInternational = Right(SplitText, Len(SplitText) - CharPos)
                                    Case "PREDIGITSNATIONAL="
                                        ServerSettingsINI.strPredigitsNational = Right(SplitText, Len(SplitText) - CharPos)
                                    Case "AREACODE="
                                        ServerSettingsINI.strAreaCode = Right(SplitText, Len(SplitText) - CharPos)
                                    Case "AREACODEALTERNATIVE="
                                        ServerSettingsINI.strAreaCodeAlternative = Right(SplitText, Len(SplitText) - CharPos)
                                    Case "COUNTRYCODE="
                                        ServerSettingsINI.strCountryCode = Right(SplitText, Len(SplitText) - CharPos)
                                        ' Diese Parameter kommen vom PD Server
                                    Case "DIALMETHOD="

                                        ' The server's dial method, dial parameters and PBX host
                                        ' apply only while the local setting is NONE or empty, so
                                        ' values from the local INI take precedence.
                                        If SettingsINI.DialMethod = SetupForm.enumDialMethod.NONE Then
                                            SettingsINI.DialMethod = Val(Right(SplitText, SplitText.Length - CharPos))
                                        End If

                                    Case "DIALPARAMS="
                                        If SettingsINI.DialParams.Length = 0 Then
                                            SettingsINI.DialParams = Right(SplitText, SplitText.Length - CharPos)
                                        End If

                                    Case "PBXSERVER="
                                        If SettingsINI.PBXServer.Length = 0 Then
                                            SettingsINI.PBXServer = Right(SplitText, SplitText.Length - CharPos)
                                        End If
                                End Select
                            End If
                        End If
                    Catch : End Try
                Next
            Catch ex As Exception
            End Try

        Else
            ' Nothing is requested without a server address; ServerConfigurationCheck can fill it
            ' in beforehand.
            ErrorDisplay(True, arrRes(res, 66), enumError.HEAVYERROR)
            Exit Sub
        End If


    End Sub


    ''' <summary>
    ''' Performs an uncached GET with a 10-second timeout and returns the body as text, or an empty
    ''' string on any failure, which callers treat as no answer. The optional Credentials argument
    ''' is filled with the request's proxy credentials.
    ''' </summary>
    Public Function getURLContent(ByVal URL As String, Optional ByRef Credentials As System.Net.NetworkCredential = Nothing) As String

        Dim urlRequest As System.Net.HttpWebRequest = Nothing
        Dim urlResponse As System.Net.HttpWebResponse = Nothing
        Dim strStream As System.IO.StreamReader = Nothing
        Dim content As String = ""
        Dim encoding As String = ""
        Dim tmp As String = ""
        Dim ReAttempt As Boolean = False


        Try
            urlRequest = System.Net.WebRequest.Create(URL)

            ' NoCacheNoStore makes every lookup reach the server and keeps replies out of the
            ' local cache.
            urlRequest.CachePolicy = New RequestCachePolicy(RequestCacheLevel.NoCacheNoStore)

            urlRequest.Timeout = 10000
            urlRequest.UserAgent = "User-Agent: Mozilla/4.0 (compatible; MSIE 8.0; Windows NT 5.1; Trident/4.0; .NET CLR 1.1.4322; .NET CLR 2.0.50727; .NET CLR 3.0.04506.30; .NET CLR 3.0.4506.2152; .NET CLR 3.5.30729)"
            urlRequest.Method = "GET"

            Try
                Credentials = urlRequest.Proxy.Credentials
            Catch : End Try

            Try
                urlResponse = urlRequest.GetResponse
            Catch ex As Exception
                ' And binds tighter than Or, and ReAttempt is False here. A second GetResponse is
                ' therefore tried only when the exception's type name contains Security; every
                ' other error returns the empty string.
                If ReAttempt = True And ex.Message.Contains("(407)") = True Or ex.GetType().ToString.Contains("Security") Then
                    'proxy authentication failure, reattempt incase of auto login popup
                    Try
                        urlResponse = urlRequest.GetResponse
                    Catch ex2 As Exception
                        urlRequest = Nothing
                        Return content
                    End Try
                Else
                    urlRequest = Nothing
                    Return content
                End If
            End Try
            strStream = New IO.StreamReader(urlResponse.GetResponseStream)
            ' StreamReader honours a byte-order mark and otherwise reads UTF-8.
            content = strStream.ReadToEnd

        Catch ex As Exception
        End Try

        Try
        Catch ex As Exception
        End Try

        Try
            ' Closing is wrapped on its own, so a missing stream or response after a failure does
            ' not throw out of the function.
            strStream.Close()
            urlResponse.Close()
        Catch : End Try

        Return content

    End Function
    ''' <summary>
    ''' Turns a stored or typed number into the string to dial, using the rules in
    ''' ServerSettingsINI. It strips formatting, removes the own international and area prefixes,
    ''' strips the own public number, and otherwise prepends the line-access code. The number's kind
    ''' decides whether these public rules apply at all, and on an exception the number as processed
    ''' so far is returned.
    ''' </summary>
    Public Function prepare_number(ByVal PhoneNumber As String, Optional ByVal PhoneData As strucPhonebookData = Nothing) As String
        Dim im_oeffentlichen_erfassbar As Boolean
        Dim DieseOrtskennung As String
        Dim TempTelNr As String
        Dim HatOrtskennung As Boolean
        Dim hilf As Integer
        Dim AttributeTypeOld As Integer = enumAttribute.Undefined
        Dim myNumber As String = ""
        ' myNumber = Line Access + Changenumber (international Zugang raus, Landesvorwahl raus, Ortskennung raus) 
        Try

            If PhoneData Is Nothing Then
                myNumber = PhoneNumber
            Else
                myNumber = PhoneData.Number
                AttributeTypeOld = PhoneData.Attribute
            End If

            ' Empty input returns an empty string at once.
            If myNumber.Length < 1 Then Return ""

            ' Wrapping both the list and the number in commas forces a whole-entry match: list
            ' 110,112 matches 112 but not 11. Listed numbers are treated as business numbers and
            ' dialled publicly.
            If InStr("," & ServerSettingsINI.EmergencyListvar & ",", "," & myNumber & ",") > 0 Then AttributeTypeOld = enumAttribute.Business


            Try
                ' A leading @ marks an internal number and a leading % a business number. The @
                ' test runs before spaces are trimmed, the % test after.
                If myNumber.Substring(0, 1) = "@" Then AttributeTypeOld = enumAttribute.Intern
            Catch : End Try

            If InStr(myNumber, " ") > 0 Then
                myNumber = clsGeneral.PhoneNumberTrim(myNumber)
            End If

            Try
                If myNumber.Substring(0, 1) = "%" Then AttributeTypeOld = enumAttribute.Business
            Catch : End Try


            Dim FinishedHandle As Boolean = False

            Select Case AttributeTypeOld
                ' Mobile, fax and private numbers are only reduced to dialable characters. When
                ' classed as a telephone number, they are returned without prefix handling or line
                ' access.
                Case enumAttribute.Mobile, enumAttribute.Fax, enumAttribute.Privat, enumAttribute.PrivatMobile
                    If Not PhoneData Is Nothing Then
                    End If
                    im_oeffentlichen_erfassbar = False
                    myNumber = prepare_DeleteAllNonDigits(myNumber)
                Case enumAttribute.Undefined, enumAttribute.Business, enumAttribute.BusinessDirectNumber, enumAttribute.BusinessZhermittNumber
                    im_oeffentlichen_erfassbar = True
                    myNumber = prepare_DeleteAllNonDigits(myNumber)
                Case enumAttribute.Intern

                    myNumber = prepare_DeleteAllNonDigits(myNumber)

                    ' An internal number longer than intMaxDigitInternalNumber digits follows the
                    ' public rules. With a limit of 4, @123 comes back as 123, while @0891234 is
                    ' processed as a public number.
                    If myNumber.Length > ServerSettingsINI.intMaxDigitInternalNumber Then
                        im_oeffentlichen_erfassbar = True
                    Else
                        im_oeffentlichen_erfassbar = False
                    End If
            End Select

            '---------------- nach ersten Zeichen suchen

            Select Case clsGeneral.getAddresstype(myNumber)
                Case clsGeneral.enumAddressType.Intranet
                ' Intranet and Internet address types are returned without further change.
                Case clsGeneral.enumAddressType.Internet
                Case clsGeneral.enumAddressType.TelNr, clsGeneral.enumAddressType.Fax

                    If im_oeffentlichen_erfassbar = False Then
                        ' Intern gewählte Nummer (kürzer als 4 Stellen)
                        Return myNumber
                    End If

                    ' lösche Leerzeichen aus Telefonnummer
                    myNumber = clsGeneral.PhoneNumberTrim(myNumber)

                    ' Wenn die Nummer mit einem "+" beginnt, dann Core Prefixes (Landesvorwahl) ersetzen
                    Try
                        Select Case myNumber.Substring(0, 1)
                            Case "+"
                                ' The leading plus becomes the international prefix; Replace
                                ' affects every plus in the number.
                                myNumber = myNumber.Replace("+", ServerSettingsINI.strPredigitsInternational)
                            Case "*", "#"
                                myNumber = myNumber.Replace("+", ServerSettingsINI.strCountryCode)
                        End Select
                    Catch : End Try

                    ' wo rde Vorwahl für dsas eigene Land in der Telnr gesucht; Also den Luxus weglässt nur wenn wenn von Ausserhalb
                    ' Wenn mit Luxus beginnt, dann entfernen wir Luxus
                    TempTelNr = myNumber
                    HatOrtskennung = False
                    ' Example with international prefix 00, country code 49, area code 89, line
                    ' access 0 and own public number 1234, taking +498912345678 as a telephone
                    ' number that PhoneNumberTrim leaves as it is. It becomes 00498912345678,
                    ' loses 0049 and then 89, leaving 12345678, and since that starts with 1234
                    ' the result is 5678. Without the own-number match, the result would be
                    ' 012345678.
                    DieseOrtskennung = ServerSettingsINI.strPredigitsInternational & ServerSettingsINI.strCountryCode


                    Try
                        If DieseOrtskennung.Length > 0 AndAlso Left(TempTelNr, Len(DieseOrtskennung)) = DieseOrtskennung Then
                            TempTelNr = Right(TempTelNr, Len(TempTelNr) - Len(DieseOrtskennung))
                            HatOrtskennung = True
                        End If
                    Catch : End Try


                    If HatOrtskennung = True Then

                        If Len(ServerSettingsINI.strAreaCode) > 0 AndAlso Left(TempTelNr, Len(ServerSettingsINI.strAreaCode)) = ServerSettingsINI.strAreaCode Then
                            ' Ortskennung weqnn extern und Ortskennung 2kop!!! 
                            TempTelNr = Right(TempTelNr, Len(TempTelNr) - Len(ServerSettingsINI.strAreaCode))
                            hilf = -1
                        ElseIf Len(ServerSettingsINI.strAreaCodeAlternative) > 0 AndAlso Left(TempTelNr, Len(ServerSettingsINI.strAreaCodeAlternative)) = ServerSettingsINI.strAreaCodeAlternative Then
                            ' alternative auch erlhn
                            TempTelNr = Right(TempTelNr, Len(TempTelNr) - Len(ServerSettingsINI.strAreaCodeAlternative))
                            hilf = -1
                        Else
                            ' A number in the own country but another area gets the national
                            ' prefix back: with the settings above, 0049301234 becomes 0301234.
                            ' hilf is set here only when no area codes are configured.
                            If Len(ServerSettingsINI.strAreaCode) = 0 And Len(ServerSettingsINI.strAreaCodeAlternative) = 0 Then hilf = -1
                            TempTelNr = ServerSettingsINI.strPredigitsNational & TempTelNr
                        End If
                    Else
                        ' vor ortskennung hat er kein Luxus und keine vorwdigits geschnitten
                        DieseOrtskennung = ServerSettingsINI.strPredigitsNational & ServerSettingsINI.strAreaCode
                        ' A national number in the own area loses the national prefix and the area
                        ' code, so 0891234 with prefix 0 and area 89 becomes 1234. With no area
                        ' code configured, a prefix match only marks the number as local.
                        If Left(TempTelNr, Len(DieseOrtskennung)) = DieseOrtskennung Then
                            If Len(ServerSettingsINI.strAreaCode) > 0 Then
                                TempTelNr = Right(TempTelNr, Len(TempTelNr) - Len(DieseOrtskennung))
                                hilf = -1
                                ' Ortskennung default eingested
                            Else
                                hilf = -1
                            End If
                        Else
                            ' vor ortskennung hat er kein Luxus und keine vorwdigits geschnitten
                            If Len(ServerSettingsINI.strAreaCodeAlternative) > 0 Then
                                DieseOrtskennung = ServerSettingsINI.strPredigitsNational & ServerSettingsINI.strAreaCodeAlternative
                                If DieseOrtskennung.Length > 0 AndAlso Left(TempTelNr, Len(DieseOrtskennung)) = DieseOrtskennung Then
                                    TempTelNr = Right(TempTelNr, Len(TempTelNr) - Len(DieseOrtskennung))
                                    hilf = -1
                                    ' Ortskennung alternative eingested
                                End If
                            End If
                        End If
                    End If


                    ' Only after an area code was removed, or found to be absent, is the own
                    ' public number stripped. An external call into the own exchange thus becomes
                    ' an extension dialled without line access.
                    If hilf = -1 Then
                        ' hier angekommen haben wir vorwahl weggeschnitten (no luxus und no landeskennunug)
                        If Len(ServerSettingsINI.strOwnPublic) > 0 Then
                            If Left(TempTelNr, Len(ServerSettingsINI.strOwnPublic)) = ServerSettingsINI.strOwnPublic Then
                                ' oeffentlich gew?hlt und es wurde mit Zentralennummer bgonne, nur oeffentliche dabei
                                TempTelNr = Right(TempTelNr, Len(TempTelNr) - Len(ServerSettingsINI.strOwnPublic))
                                FinishedHandle = True
                            End If
                        End If
                    End If
                    If FinishedHandle = False Then
                        ' Verarbeite neue Nummer
                        myNumber = ServerSettingsINI.strLineAccess & TempTelNr
                    Else
                        ' Verarbeite neue Nummer
                        myNumber = TempTelNr
                    End If
            End Select
            Return myNumber
        Catch ex As Exception
            Return myNumber
        End Try
    End Function


    ''' <summary>
    ''' Keeps only digits, star, hash and plus, in their original order, so "+49 (89) 123-45"
    ''' becomes "+498912345". An empty or fully filtered input gives an empty string.
    ''' </summary>
    Public Function prepare_DeleteAllNonDigits(ByVal strNumber As String) As String
        Dim strWork As String = ""
        Dim mylist As New ArrayList
        Dim myWork As String = ""

        Try
            For Each strWork In strNumber
                Select Case strWork
                    Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "*", "#", "+"
                        mylist.Add(strWork)
                    Case Else
                        ' Do Nothing
                End Select
            Next

            myWork = Join(mylist.ToArray, "")
            If myWork Is Nothing Then
                Return ""
            Else
                Return myWork
            End If

        Catch
            Return ""
        End Try
    End Function


End Module
