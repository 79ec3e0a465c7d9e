Imports System.Net
Imports System.IO
Imports System.Net.Sockets
Imports System.Xml
Imports System.Text
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Collections.Generic

''' <summary>
''' Shared state and helpers for a directory-and-dial client: settings objects, a UDP helper, a
''' license feature mask and the single open result window all live here and are used across calls.
''' InitializeVariables must run first, because Read_INI and Write_INI build the INI path from
''' appPathData. Server discovery sends a UDP lookup, and UDP1_DataArrival stores the responding
''' host as the server and persists it. GetServerSettings then fetches XML from that server, checks
''' a challenge round-trip and the feature bit, and applies the dialing rules. Dialing runs
''' ClickDial → HasMoreNumbers (may open a chooser through DisplayResult) → prepare_number → the
''' method selected by SettingsINI.DialMethod. Almost every step swallows exceptions and falls back
''' to empty strings or the values already held.
''' </summary>
Friend Module modOLAddIn
    ''' <summary>
    ''' Used as the message box title and as the application name handed to tapiRequestMakeCall.
    ''' </summary>
    Public Const PRODUCTNAME As String = "PowerDirectoryCommon"

    Public isError As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so that replies to the lookup datagram sent by DetectServer reach
    ''' UDP1_DataArrival.
    ''' </summary>
    Public WithEvents UDP1 As New clsUDP
    ''' <summary>
    ''' Bit mask filled from the LicenseFeature element; GetServerSettings resets it to 0 before
    ''' each request. Only bit value 2 is tested, e.g. 3 passes (3 And 2 = 2) and 1 fails.
    ''' </summary>
    Public gFeature As Integer = 0 'INIT NOT AS 1. => getServerSettings
    Public ServerWasConfigured As Boolean = False
    Public arrConfig(1000, 2) As String
    Public arrConfigCount As Long
    ''' <summary>
    ''' Raw text of the whole INI file, captured at the start of Read_INI.
    ''' </summary>
    Public gSettings As String = ""
    Public SearchStringRibbon As String = "" 'needed for Ribbon Menu

    ''' <summary>
    ''' Per-user client settings, loaded by Read_INI, saved by Write_INI and partly overwritten by
    ''' GetServerSettings.
    ''' </summary>
    Public SettingsINI As New clsSettingsINI
    ''' <summary>
    ''' Dialing rules sent by the server (line access, prefixes, area and country codes, own public
    ''' number), read by prepare_number; Write_INI does not persist them.
    ''' </summary>
    Public ServerSettingsINI As New clsServerSettingsINI
    ''' <summary>
    ''' When set, server detection results are passed to this form through Invoke.
    ''' </summary>
    Public SetupWindow As SetupForm
    ''' <summary>
    ''' At most one result window exists at a time: DisplayResult closes and disposes the previous
    ''' one before creating a new one.
    ''' </summary>
    Public SearchResultWindow As SearchResultForm


    ''' <summary>
    ''' Set by InitializeVariables; appPath, appPathData and WinDir always end with a backslash so
    ''' file names can be appended directly.
    ''' </summary>
    Public appPath, appPathData, AddInFilePath, WinDir, WinSystem32Dir As String
    ''' <summary>
    ''' Fire-and-forget: the reply arrives later through UDP1_DataArrival, so returning from here
    ''' does not mean a server was found; ServerConfigurationCheck polls for the result.
    ''' </summary>
    Public Sub DetectServer()
        Try

        Catch
        End Try


        Try
            ' Sends to port 2631 of the configured detection address, or of a fixed fallback
            ' address when none is set; send failures are ignored.
            UDP1.UDP_Send(If(SettingsINI.DetectServerAddress.Length > 0, SettingsINI.DetectServerAddress, "192.168.200.41"), 2631, "LOOKUPPDSERVER")
        Catch : End Try


    End Sub


    ''' <summary>
    ''' Clamps a form to the screen working area: the size is reduced first, then the form is
    ''' shifted left or up so its right and bottom edges fit, then negative coordinates are set to
    ''' 0. Only the area's width and height are compared, so the area is treated as starting at 0,0.
    ''' Example: area 1920x1080, form 800 wide at Left 1500 → 2300 &gt; 1920 → Left = 1120.
    ''' Shrinking first guarantees that the shift cannot push Left below zero.
    ''' </summary>
    Public Sub CorrectWindowsPosition(ByVal myForm As System.Windows.Forms.Form)
        Try
            If myForm.Width > My.Computer.Screen.WorkingArea.Width Then myForm.Width = My.Computer.Screen.WorkingArea.Width
            If myForm.Height > My.Computer.Screen.WorkingArea.Height Then myForm.Height = My.Computer.Screen.WorkingArea.Height
            If (myForm.Left + myForm.Width) > My.Computer.Screen.WorkingArea.Width Then myForm.Left = My.Computer.Screen.WorkingArea.Width - myForm.Width
            If (myForm.Top + myForm.Height) > My.Computer.Screen.WorkingArea.Height Then myForm.Top = My.Computer.Screen.WorkingArea.Height - myForm.Height
            If myForm.Left < 0 Then myForm.Left = 0
            If myForm.Top < 0 Then myForm.Top = 0
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' True when at least one process with the fixed name exists; any error while listing processes
    ''' gives False.
    ''' </summary>
    Public Function isBackStageRunning() As Boolean
        Try
            If Process.GetProcessesByName("BackStage Platinum").Length > 0 Then Return True
        Catch : End Try
        Return False
    End Function
    ''' <summary>
    ''' Returns True only when it has taken over the dial: the input is split at CR, the first line
    ''' is used as the header, and each later line of the form label:number becomes a candidate.
    ''' With two or more candidates it builds the XML shape that DisplayResult parses and opens the
    ''' chooser, so ClickDial stops. With zero or one candidate it returns False and the whole
    ''' string is dialed. Example: "Smith\rOffice:123\rMobile:456" → 2 items → chooser headed
    ''' "Smith".
    ''' </summary>
    Private Function HasMoreNumbers(ByVal strNumber As String) As Boolean
        HasMoreNumbers = False
        Try
            Dim objItems As New ArrayList
            Dim myCount As Integer = 0
            Dim OneLine As String
            Dim strLine() As String
            Dim strLines() As String
            Dim objPhoneBookData As strucPhonebookData
            Dim objResult As New System.Text.StringBuilder
            Dim myLine, myName, myNumber As String
            myName = ""
            myNumber = ""

            strLines = strNumber.Split(Chr(13))
            myName = strLines(0)
            For Each OneLine In strLines
                myCount += 1
                If myCount > 1 Then
                    ' Only lines containing exactly one colon give an upper bound of 1; lines with
                    ' none or with several are skipped.
                    strLine = OneLine.Split(":")

                    If strLine.GetUpperBound(0) = 1 Then
                        myNumber = strLine(1)
                        If myNumber.Length / clsGeneral.CountDigits(myNumber) > 0.8 Then
                            objPhoneBookData = New strucPhonebookData
                            objPhoneBookData.Name = strLine(0)
                            objPhoneBookData.Number = myNumber
                            objItems.Add(objPhoneBookData)
                        End If
                    End If
                End If
            Next OneLine

            Select Case objItems.Count
                Case 0
                Case 1

                Case Else
                    HasMoreNumbers = True
                    ' The element names match those DisplayResult reads, and the same number is
                    ' written into both NUMBER and NUMBERTODIAL.
                    objResult.Append("<XML>")
                    For Each objPhoneBookData In objItems
                        objResult.Append("<ITEM>")
                        objResult.Append("<NAME>" & objPhoneBookData.Name & "</NAME>")
                        objResult.Append("<NUMBER>" & objPhoneBookData.Number & "</NUMBER>")
                        objResult.Append("<NUMBERTODIAL>" & objPhoneBookData.Number & "</NUMBERTODIAL>")
                        objResult.Append("</ITEM>")
                    Next
                    objResult.Append("</XML>")
                    myLine = objResult.ToString
                    ' The point (-1, -1) asks DisplayResult to place the window at the
                    ' bottom-right corner of the working area.
                    DisplayResult(myLine, New System.Drawing.Point(-1, -1), enumDisplayStyle.SMALL, "", myName)
            End Select
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Refreshes SettingsINI, parses the XML root element and its Item children into
    ''' strucPhonebookData entries, replaces any open result window and shows the new one. Unknown
    ''' elements are ignored. Malformed XML leaves the document empty, so the list is empty but a
    ''' window is still shown.
    ''' </summary>
    Public Sub DisplayResult(ByVal strXMLContacts As String, ByVal WindowPos As System.Drawing.Point, ByVal DisplayStyle As enumDisplayStyle, ByVal SearchedFor As String, ByVal Header As String)
        Dim oList As New List(Of strucPhonebookData)
        Dim oItem As strucPhonebookData
        Dim error_str As String = ""
        ' Reloads SettingsINI from disk so the window is built with the settings currently on
        ' file.
        Read_INI()
        Try

            Dim myXmlDoc As New XmlDocument
            Try
                myXmlDoc.LoadXml(strXMLContacts)
            Catch : End Try
            Try
                Dim objNode As XmlNode
                For Each objNode In myXmlDoc.ChildNodes
                    ' Names are compared upper-cased, so <xml>, <Item> and <NAME> all match
                    ' regardless of case.
                    Select Case objNode.Name.ToUpper()
                        Case "XML".ToUpper
                            Dim objsubNode As XmlNode
                            For Each objsubNode In objNode.ChildNodes
                                Select Case objsubNode.Name.ToUpper
                                    Case "Error".ToUpper
                                        error_str = objsubNode.InnerText
                                    Case "Item".ToUpper
                                        oItem = New strucPhonebookData
                                        Dim oSubNode As Object
                                        For Each oSubNode In objsubNode.ChildNodes
                                            Try
                                                Select Case oSubNode.Name.ToUpper
                                                    Case "Name".ToUpper
                                                        oItem.Name = oSubNode.InnerText
                                                    Case "Number".ToUpper
                                                        oItem.Number = oSubNode.InnerText
                                                    Case "NumberToDial".ToUpper
                                                        oItem.NumberToDial = oSubNode.InnerText
                                                    Case "Address".ToUpper
                                                        oItem.Address = oSubNode.InnerText
                                                    Case "Email".ToUpper
                                                        oItem.Email = oSubNode.InnerText
                                                    Case "Attribute".ToUpper
                                                        ' Val reads the leading numeric part of the text;
                                                        ' non-numeric text yields 0.
                                                        oItem.Attribute = Val(oSubNode.InnerText)
                                                    Case "AttributeName".ToUpper
                                                        oItem.AttributeName = oSubNode.InnerText
                                                    Case "Company".ToUpper
                                                        oItem.Company = oSubNode.InnerText
                                                    Case "DataWebSource".ToUpper
                                                        oItem.DataWebSource = oSubNode.InnerText
                                                End Select
                                            Catch
                                            End Try
                                        Next
                                        ' Entries with an empty Name are dropped, so an item
                                        ' carrying only a number never reaches the window.
                                        If oItem.Name.Length > 0 Then oList.Add(oItem)
                                End Select
                            Next
                    End Select
                Next objNode
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try

        'kill window, if open
        Try
            ' Close followed by Dispose releases the old window before its reference is replaced.
            If Not SearchResultWindow Is Nothing Then
                SearchResultWindow.Close()
                SearchResultWindow.Dispose()
            End If
        Catch : End Try

        Try

            SearchResultWindow = Nothing
            SearchResultWindow = New SearchResultForm


            SearchResultWindow.SearchedFor = SearchedFor
            SearchResultWindow.Header = Header
            SearchResultWindow.DisplayStyle = DisplayStyle
            SearchResultWindow.oList = oList
            SearchResultWindow.FillList()


            ' The form is shown off-screen first, so it exists with its final size before it is
            ' moved into place.
            SearchResultWindow.Location = New Point(-500, -500)
            SearchResultWindow.Show()
            SearchResultWindow.BringToFront()
            SearchResultWindow.TopMost = False
            ' (-1, -1) means bottom-right: the location is first set to the working area's full
            ' size, then CorrectWindowsPosition pulls it back so the edges touch. Example: area
            ' 1920x1080, form 400x300 → ends at 1520,780.
            If WindowPos.X = -1 And WindowPos.Y = -1 Then
                SearchResultWindow.Location = New Point(My.Computer.Screen.WorkingArea.Width, My.Computer.Screen.WorkingArea.Height)
            Else
                SearchResultWindow.Location = WindowPos
            End If
            CorrectWindowsPosition(SearchResultWindow)
            ' Clears the selection so no row starts out selected.
            SearchResultWindow.DataGridView1.ClearSelection()

        Catch : End Try
    End Sub
    ''' <summary>
    ''' The default text "Nothing" is a sentinel; for the CALLVIABACKSTAGE method it is replaced by
    ''' a command string when it comes through prepare_number unchanged.
    ''' </summary>
    Public Sub ClickDial(Optional ByVal strNumber As String = "Nothing")
        ' When several numbers were found, the chooser window now handles the choice, and nothing
        ' is dialed here.
        If HasMoreNumbers(strNumber) Then
            Exit Sub
        End If
        Dim myNumber As String = ""
        Try
            ' If preparation throws, myNumber stays "" and the dial proceeds with an empty number.
            myNumber = prepare_number(strNumber)
        Catch : End Try
        Try
            Select Case SettingsINI.DialMethod
                Case PDCommon.enumDialMethod.WEBREQUEST
                    Dim myWebclient As New WebClient
                    Dim myURL As String = SettingsINI.DialParams
                    myURL = myURL.Replace("PHONENUMBER", myNumber)
                    myURL = myURL.Replace("DEVICE", SettingsINI.Device)
                    myURL = myURL.Replace("PBXSERVER", SettingsINI.PBXServer)
                    ' The response body is downloaded and discarded; only the request matters.
                    ' Network errors fall to the outer Catch and are shown in a message box.
                    Dim mystream As Byte() = myWebclient.DownloadData(myURL)
                Case PDCommon.enumDialMethod.POWERDIRECTORY
                    Dim myWebclient As New WebClient
                    ' Callback request over HTTPS to PBXServer, with the prepared number as called
                    ' and Device as dir.
                    Dim myURL As String = "https://" & SettingsINI.PBXServer & "/mts/callback?called=" & myNumber & "&dir=" & SettingsINI.Device
                    Dim mystream As Byte() = myWebclient.DownloadData(myURL)
                ' Writes the number to the shared text file only while the named process runs;
                ' otherwise localized message 62 is shown.
                Case PDCommon.enumDialMethod.CALLVIABACKSTAGE
                    Try
                        If isBackStageRunning() Then
                            If myNumber = "Nothing" Then myNumber = "REQHOTKEYDIAL,X" 'Just to bring Backstage to front
                            WriteToBackStageFile(myNumber)
                        Else
                            MsgBox(arrRes(res, 62), MsgBoxStyle.OkOnly, PRODUCTNAME)
                        End If
                    Catch ex As Exception
                        Try : MsgBox(ex.Message) : Catch : End Try
                    End Try
                ' TEL and WTAI pass a URI to the shell, which opens whichever handler is
                ' registered for that scheme.
                Case PDCommon.enumDialMethod.TEL
                    Dim myURL As String = "tel://" & myNumber
                    System.Diagnostics.Process.Start(myURL)
                Case PDCommon.enumDialMethod.WTAI
                    Dim myURL As String = "wtai://" & myNumber
                    System.Diagnostics.Process.Start(myURL)
                Case PDCommon.enumDialMethod.TAPI
                    TAPIDialAssisted(myNumber)
                Case PDCommon.enumDialMethod.REMOTEDIAL
                    Dim myWebclient As New WebClient
                    ' Plain HTTP GET to the configured server, asking it to dial Target from
                    ' Device.
                    Dim myURL As String = "http://" & SettingsINI.Server & "/?Command=DIAL&Device=" & SettingsINI.Device & "&Target=" & myNumber
                    Dim mystream As Byte() = myWebclient.DownloadData(myURL)


            End Select
        Catch ex As Exception : MsgBox(ex.Message) : End Try

    End Sub
    ''' <summary>
    ''' Escapes &lt;, &gt;, &amp;, quotes and apostrophes for use inside XML text; if escaping
    ''' throws, the input comes back unchanged.
    ''' </summary>
    Public Function FormatXML(ByVal strText As String) As String
        Try
            Return System.Security.SecurityElement.Escape(strText)
        Catch
            Return strText
        End Try
    End Function

    ''' <summary>
    ''' Overwrites PDAddIn.ini in appPathData with one key=value line per setting, in a fixed order.
    ''' The keys match those Read_INI recognizes, so the values round-trip, but any comment lines in
    ''' the file are lost. DialMethod is written as the enum's numeric value. Any error, such as a
    ''' missing folder, silently drops the write.
    ''' </summary>
    Public Sub Write_INI()
        Try
            Dim myINI As StreamWriter = New StreamWriter(appPathData & "PDAddIn.ini")

            myINI.WriteLine("Device=" & SettingsINI.Device)
            myINI.WriteLine("Server=" & SettingsINI.Server)
            myINI.WriteLine("DialMethod=" & SettingsINI.DialMethod)
            myINI.WriteLine("DialParams=" & SettingsINI.DialParams)
            myINI.WriteLine("PBXServer=" & SettingsINI.PBXServer)
            myINI.WriteLine("Hotkey=" & SettingsINI.hotkeycodevar)
            myINI.WriteLine("HotkeyShift=" & SettingsINI.hotkeyshiftvar)
            myINI.WriteLine("HotkeyClear=" & SettingsINI.hotkeycodeclearvar)
            myINI.WriteLine("HotkeyShiftClear=" & SettingsINI.hotkeyshiftclearvar)
            myINI.WriteLine("HotkeySearch=" & SettingsINI.hotkeycodesearchvar)
            myINI.WriteLine("HotkeyShiftSearch=" & SettingsINI.hotkeyshiftsearchvar)
            myINI.WriteLine("DetectServerAddress=" & SettingsINI.DetectServerAddress)

            myINI.Close()


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Each line is trimmed. Lines starting with ";" or "REM" are skipped. The key is the text up
    ''' to and including the first "=", upper-cased, and the value is everything after it. Example:
    ''' "Server=pd01:8080" → Pos 7, key "SERVER=", value "pd01:8080". Lines without "=" give an
    ''' empty key and match nothing. Empty lines and lines shorter than three characters throw on
    ''' Substring and are skipped by the inner Catch.
    ''' </summary>
    Public Sub Read_INI()
        Try
            Dim Pos As Integer
            Dim strText As String = ""
            Try
                Dim myINI = New StreamReader(appPathData & "PDAddIn.ini")
                ' The whole file is kept as raw text in gSettings before it is parsed.
                gSettings = myINI.ReadToEnd()
                myINI.Close()
            Catch : End Try

            ' If the file is missing, this constructor throws and the outer Catch ends the read
            ' with SettingsINI unchanged.
            Dim myINI2 = New StreamReader(appPathData & "PDAddIn.ini")

            While Not myINI2.EndOfStream
                strText = myINI2.ReadLine()
                strText = strText.Trim

                Try
                    If strText.Substring(0, 1) = ";" Or strText.Substring(0, 3).ToUpper = "REM" Or strText.Length = 0 Then
                        ' ignore line
                    Else
                        Pos = InStr(strText, "=")
                        Select Case strText.Substring(0, Pos).ToUpper
                            Case "DEVICE="
                                SettingsINI.Device = Right(strText, strText.Length - Pos)
                            Case "SERVER="
                                SettingsINI.Server = Right(strText, strText.Length - Pos)
                            Case "DIALMETHOD="
                                ' Val turns a non-numeric value into 0.
                                SettingsINI.DialMethod = Val(Right(strText, strText.Length - Pos))
                            Case "DIALPARAMS="
                                SettingsINI.DialParams = Right(strText, strText.Length - Pos)
                            Case "PBXSERVER="
                                SettingsINI.PBXServer = Right(strText, strText.Length - Pos)
                            Case "HOTKEY="
                                SettingsINI.hotkeycodevar = Right(strText, Len(strText) - Pos)
                            Case "HOTKEYSHIFT="
                                SettingsINI.hotkeyshiftvar = Val(Right(strText, Len(strText) - Pos))
                            Case "HOTKEYCLEAR="
                                SettingsINI.hotkeycodeclearvar = Right(strText, Len(strText) - Pos)
                            Case "HOTKEYSHIFTCLEAR="
                                SettingsINI.hotkeyshiftclearvar = Val(Right(strText, Len(strText) - Pos))
                            Case "HOTKEYSEARCH="
                                SettingsINI.hotkeycodesearchvar = Right(strText, Len(strText) - Pos)
                            Case "HOTKEYSHIFTSEARCH="
                                SettingsINI.hotkeyshiftsearchvar = Val(Right(strText, Len(strText) - Pos))
                            Case "DETECTSERVERADDRESS="
                                SettingsINI.DetectServerAddress = Right(strText, Len(strText) - Pos)
                        End Select
                    End If
                Catch ex As Exception
                End Try
            End While

            myINI2.Close()

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites BACKSTAGE.TXT in the roaming AppData folder with the single line, in UTF-8;
    ''' Encoding.UTF8 also writes a byte-order mark. Up to 10 attempts are made 100 ms apart, for
    ''' example while another process holds the file. After about one second it gives up silently.
    ''' </summary>
    Public Sub WriteToBackStageFile(ByVal textline As String)
        Dim myBSFile As String = ""
        Dim counter As Integer = 0
        Dim retry As Integer
        myBSFile = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If myBSFile.EndsWith("\") = False Then myBSFile += "\"
        myBSFile += "BACKSTAGE.TXT"
        For retry = 1 To 10
            ' Reset on every attempt; it stays 0 only when the write succeeded, which ends the
            ' loop.
            counter = 0
            Try
                Dim objStream As StreamWriter
                objStream = New StreamWriter(myBSFile, False, System.Text.Encoding.UTF8)
                objStream.WriteLine(textline)
                objStream.Flush()
                objStream.Close()
            Catch
                counter = counter + 1
                Thread.Sleep(100)
            End Try
            If counter = 0 Then Exit For
        Next retry
    End Sub

    ''' <summary>
    ''' Replaces LF, CR and comma with bracketed tokens so a value fits in one field of one line;
    ''' prepareFromSend reverses this. Example: "a,b" &amp; CR &amp; LF → LF first, then CR, then
    ''' the comma → "a[cOMMa]b[vBCr][vBLf]".
    ''' </summary>
    Public Function prepareToSend(ByVal mystring As String) As String
        Dim result As String = mystring

        result = Replace(result, vbLf, "[vBLf]")
        result = Replace(result, vbCr, "[vBCr]")
        result = Replace(result, ",", "[cOMMa]")
        'sonst gibt es probleme mit CSV
        Return result
    End Function

    ''' <summary>
    ''' Restores the characters encoded by prepareToSend, using the same three tokens.
    ''' </summary>
    Public Function prepareFromSend(ByVal mystring As String) As String
        Dim result As String = mystring
        result = Replace(result, "[vBLf]", vbLf)
        result = Replace(result, "[vBCr]", vbCr)
        result = Replace(result, "[cOMMa]", ",")
        'sonst gibt es probleme mit CSV
        Return result
    End Function

    ''' <summary>
    ''' Removes every character whose code is below 32 (tab, CR, LF and other control characters)
    ''' wherever it appears, then trims spaces. Example: "  Ab" &amp; Tab &amp; "c" &amp; CrLf &amp;
    ''' " " → "  Abc " → "Abc". Empty input gives "".
    ''' </summary>
    Public Function Mytrim(ByVal zeichen As String) As String
        Dim neuzeichen As String
        Dim newstring As String = ""

        For p As Integer = 1 To Len(zeichen)
            neuzeichen = Mid(zeichen, p, 1)
            If Asc(neuzeichen) >= 32 Then newstring = newstring & neuzeichen
        Next p
        Return Trim(newstring)
    End Function
    ''' <summary>
    ''' Must run before Read_INI and Write_INI. Each path sits in its own Try, so one failure leaves
    ''' the other values set.
    ''' </summary>
    Public Sub InitializeVariables()
        ' res is the language index used by arrRes lookups for the localized messages.
        res = clsGeneral.LanguageDefault
        Dim path As String
        Try
            ' appPath is the folder of the assembly that contains PDCommon.
            path = System.Reflection.Assembly.GetAssembly(GetType(PDCommon)).Location
            appPath = System.IO.Path.GetDirectoryName(path)
            If Right(appPath, 1) <> "\" Then appPath = appPath & "\"
        Catch : End Try

        Try
            ' The data folder is a fixed subfolder of the roaming AppData folder, created when it
            ' does not exist.
            appPathData = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Power Directory Client\"
            If Right(appPathData, 1) <> "\" Then appPathData = appPathData & "\"
            If Not Directory.Exists(appPathData) Then Directory.CreateDirectory(appPathData)
        Catch : End Try

        Try
            ' AddInFilePath and WinSystem32Dir both hold the system folder, without a trailing
            ' backslash added.
            AddInFilePath = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
        Catch : End Try

        Try
            ' WinDir comes from the SystemRoot environment variable, with a backslash appended.
            WinDir = System.Environment.GetEnvironmentVariable("SystemRoot")
            If Right(WinDir, 1) <> "\" Then WinDir = WinDir & "\"
        Catch : End Try

        Try
            WinSystem32Dir = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
        Catch : End Try
    End Sub

    ''' <summary>
    ''' Steps through strbase in strides of Len(xchar), because the loop variable is advanced by
    ''' Len(xchar) - 1 on top of Next. For a one-character xchar every position is checked, e.g.
    ''' "a,b,c" with "," → 2.
    ''' </summary>
    Public Function countchars(ByVal strbase As String, ByVal xchar As String) As Long
        countchars = 0
        For p As Long = 1 To Len(strbase)
            If Mid(strbase, CInt(p), Len(xchar)) = xchar Then countchars += 1
            p = p + Len(xchar) - 1
        Next p
    End Function
    Public Function Version() As String
        Dim assemblyInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' Builds major.minor.build.private from the file version of the executing assembly.
        Version = assemblyInfo.FileMajorPart & "." & assemblyInfo.FileMinorPart & "." & assemblyInfo.FileBuildPart & "." & assemblyInfo.FilePrivatePart
    End Function

    ''' <summary>
    ''' Handles replies to DetectServer. The reply is split at commas; a first word of
    ''' LOOKUPPDSERVER means a server answered. The sender's name comes from reverse DNS; if the
    ''' lookup fails, HostName stays Nothing and the IP text is used. An optional second word is a
    ''' port, appended unless it is empty or "80". Example: reply "LOOKUPPDSERVER,8080" from a host
    ''' resolving to pd01 → "pd01:8080".
    ''' </summary>
    Private Sub UDP1_DataArrival(ByVal Data As String, ByVal IPAddr As System.Net.IPAddress) Handles UDP1.DataArrival
        Try
            Dim words() As String = Split(Data, ",")
            Dim hostname As String
            Dim myHost As New System.Net.IPHostEntry
            Try

            Catch : End Try
            If words(0) = "LOOKUPPDSERVER" Then
                Try
                    myHost = Dns.GetHostEntry(IPAddr)
                Catch : End Try
                If myHost.HostName Is Nothing Then
                    hostname = IPAddr.ToString
                Else
                    hostname = myHost.HostName
                End If

                If words.Length > 1 Then
                    If words(1).Length > 0 And words(1) <> "80" Then
                        hostname = hostname & ":" & words(1)
                    End If
                End If

                ' A detected server is taken only when none is configured, but the INI is
                ' rewritten in either case.
                If SettingsINI.Server.Length = 0 Then
                    SettingsINI.Server = hostname
                End If
                Write_INI()


                Dim arglist(0) As Object
                arglist(0) = hostname

                ' Invoke runs the form's delegate on the thread that owns the form, passing the
                ' host name as its single argument.
                If Not SetupWindow Is Nothing Then
                    SetupWindow.Invoke(SetupWindow.objServerDetection_Delegate,
                            New Object() {arglist(0)})
                End If
            End If
            If words(0) = "LOOKUPRASERVER" Then


            End If

        Catch
        End Try
    End Sub



    ''' <summary>
    ''' Sends an HTTP GET to the configured server's search page with the term URL-encoded, then
    ''' parses the same XML shape as DisplayResult. A network failure gives "" from getURLContent,
    ''' LoadXml fails silently and an empty list is returned. An Error element sent by the server is
    ''' passed to ErrorDisplay.
    ''' </summary>
    Public Function SearchNameOrNumber(ByVal strNameorNumber As String) As List(Of strucPhonebookData)

        Dim xmlContent As String = ""
        Dim error_str As String = ""
        Dim oList As New List(Of strucPhonebookData)
        Dim oItem As strucPhonebookData
        Try
            xmlContent = ""
            Dim myXmlDoc As New XmlDocument
            ' UrlEncode keeps spaces, "&" and "+" in the search term from breaking the query
            ' string.
            Dim myURL As String = String.Format("http://" & SettingsINI.Server & "/Addin/XML/Search.xml?SearchFor=" & HttpUtility.UrlEncode(strNameorNumber))
            xmlContent = getURLContent(myURL)
            Try
                myXmlDoc.LoadXml(xmlContent)
            Catch : End Try
            Try
                Dim objNode As XmlNode
                For Each objNode In myXmlDoc.ChildNodes
                    Select Case objNode.Name.ToUpper()
                        Case "XML".ToUpper
                            Dim objsubNode As XmlNode
                            For Each objsubNode In objNode.ChildNodes
                                Select Case objsubNode.Name.ToUpper
                                    Case "Error".ToUpper
                                        error_str = objsubNode.InnerText
                                    Case "Item".ToUpper
                                        oItem = New strucPhonebookData
                                        Dim oSubNode As Object
                                        For Each oSubNode In objsubNode.ChildNodes
                                            Try
                                                Select Case oSubNode.Name.ToUpper
                                                    Case "Name".ToUpper
                                                        oItem.Name = oSubNode.InnerText
                                                    Case "Number".ToUpper
                                                        oItem.Number = oSubNode.InnerText
                                                    Case "NumberToDial".ToUpper
                                                        oItem.NumberToDial = oSubNode.InnerText
                                                    Case "Address".ToUpper
                                                        oItem.Address = oSubNode.InnerText
                                                    Case "Email".ToUpper
                                                        oItem.Email = oSubNode.InnerText
                                                    Case "Attribute".ToUpper
                                                        oItem.Attribute = Val(oSubNode.InnerText)
                                                    Case "AttributeName".ToUpper
                                                        oItem.AttributeName = oSubNode.InnerText
                                                    Case "Company".ToUpper
                                                        oItem.Company = oSubNode.InnerText
                                                    Case "DataWebSource".ToUpper
                                                        oItem.DataWebSource = oSubNode.InnerText
                                                End Select
                                            Catch
                                            End Try
                                        Next
                                        If oItem.Name.Length > 0 Then oList.Add(oItem)
                                End Select
                            Next
                    End Select
                Next objNode
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try

        If error_str.Length > 0 Then
            ErrorDisplay(True, error_str, enumError.HEAVYERROR, False)
        End If
        Return oList
    End Function
    ''' <summary>
    ''' With no server configured, it sends the lookup and then blocks for up to 5 seconds, polling
    ''' every millisecond until UDP1_DataArrival fills Server. It returns either way, so callers
    ''' must check Server again.
    ''' </summary>
    Public Sub ServerConfigurationCheck()
        Try
            If SettingsINI.Server.Length = 0 Then
                DetectServer()
                Dim s = System.Diagnostics.Stopwatch.StartNew()
                While SettingsINI.Server.Length = 0 And s.Elapsed.TotalSeconds < 5

                    Threading.Thread.Sleep(1)
                End While
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' gFeature starts at 0 and is set only by GetServerSettings, so this returns False, with
    ''' localized message 64, until a settings request with bit 2 has succeeded.
    ''' </summary>
    Public Function CheckAddInLicense() As Boolean

        Try
            If (gFeature And 2) <> 2 Then
                ErrorDisplay(True, arrRes(res, 64), enumError.HEAVYERROR, False)
                Return False
            End If
        Catch : End Try
        Return True
    End Function
    ''' <summary>
    ''' Hands the number to tapiRequestMakeCall together with the product name; any exception is
    ''' shown in a message box.
    ''' </summary>
    Public Sub TAPIDialAssisted(ByVal strNumber As String)
        Try
            tapiRequestMakeCall(strNumber, PRODUCTNAME, Nothing, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Requires a configured server, otherwise localized message 66 is shown. A random challenge is
    ''' encoded with clsGeneral.leRA3 and sent with Product and UserName. The reply's elements fill
    ''' the feature mask, Device, ServerVersion and a settings block. Checks run in this order:
    ''' empty response (message 65), missing feature bit 2 (message 64), then the decoded
    ''' confirmation must equal challenge + 1. Only when all three pass are the settings lines
    ''' applied and the INI written.
    ''' </summary>
    Public Sub GetServerSettings(ByVal DoNotOverWriteSettings As Boolean)
        If SettingsINI.Server.Length > 0 Then
            gFeature = 0
            Dim strtext As String
            Dim myRandom As Random
            Dim result As String = ""
            Dim result_Confirmation, result_Settings, result_error As String
            Dim uustring, leRA3result As String
            Dim strSettings As String = ""
            Dim strDevice As String = ""

            Dim myDialMethod As PDCommon.enumDialMethod = PDCommon.enumDialMethod.NONE
            result_error = ""
            result_Settings = ""
            result_Confirmation = ""
            Try
                strtext = ""
                myRandom = New Random
                ' Challenge between 0 and 99999, e.g. 4711; the server's LicenseConfirmation must
                ' decode through clsGeneral.ldRA3 to 4712.
                uustring = myRandom.Next(100000)
                leRA3result = clsGeneral.leRA3(uustring, clsGeneral.RandomStringGenerator(5, True))
                result = ""
                Dim objXMLdoc As New XmlDocument

                Dim strURL = String.Format("http://" & SettingsINI.Server & "/General/XML/Settings.xml?Product=ADDIN" _
                    & "&LicenseFeed=" & leRA3result _
                    & "&UserName=" & My.User.Name)

                result = getURLContent(strURL)

                Try
                    objXMLdoc.LoadXml(result)
                Catch : End Try
                Try
                    Dim objNode As XmlNode
                    For Each objNode In objXMLdoc.ChildNodes
                        Select Case objNode.Name.ToUpper()
                            Case "XML".ToUpper
                                Dim objsubNode As XmlNode
                                For Each objsubNode In objNode.ChildNodes
                                    Try
                                        Select Case objsubNode.Name.ToUpper
                                            Case "Error".ToUpper
                                                result_error = objsubNode.InnerText
                                            Case "LicenseConfirmation".ToUpper
                                                result_Confirmation = objsubNode.InnerText
                                            Case "LicenseFeature".ToUpper
                                                gFeature = Val(objsubNode.InnerText)
                                            Case "Settings".ToUpper
                                                result_Settings = objsubNode.InnerText
                                                strSettings = result_Settings
                                            Case "Device".ToUpper
                                                strDevice = objsubNode.InnerText
                                                ' The server's Device value replaces the local one
                                                ' only when it is non-empty.
                                                If strDevice.Length > 0 Then
                                                    SettingsINI.Device = strDevice
                                                End If
                                                strDevice = ""
                                            Case "ServerVersion".ToUpper
                                                SettingsINI.ServerVersion = objsubNode.InnerText
                                        End Select
                                    Catch
                                    End Try
                                Next
                        End Select
                    Next objNode
                Catch : End Try

            Catch ex As Exception

            End Try
            strSettings = modDefinitions.prepareStringToControlChars(strSettings)


            SettingsINI.Device = modDefinitions.prepareStringToControlChars(SettingsINI.Device)

            ' An empty response means the request failed; gFeature has already been reset to 0 at
            ' this point.
            If result.Length = 0 Then
                ErrorDisplay(True, arrRes(res, 65), enumError.HEAVYERROR, False)
                Exit Sub
            End If

            If (gFeature And 2) <> 2 Then
                ErrorDisplay(True, arrRes(res, 64), enumError.HEAVYERROR, False)
                Exit Sub
            Else
                ' Clears any previous error display once the feature bit is present.
                ErrorDisplay(False, "", enumError.NONE, False)
            End If

            If result_Confirmation.Length > 0 Then
                result_Confirmation = clsGeneral.ldRA3(result_Confirmation, 5)
            Else
                ' A missing confirmation becomes "0": 0 - 1 = -1 can never equal a challenge of 0
                ' or more, so the check fails.
                result_Confirmation = "0"
            End If

            If Val(result_Confirmation) - 1 <> Val(uustring) Then


                ErrorDisplay(True, result_error, enumError.HEAVYERROR, False)
                Exit Sub
            End If

            Try
                ' Settings lines use the same format as the INI file: key=value, with ";" or "REM"
                ' marking comments.
                Dim arrSettings() As String = strSettings.Split(Chr(13))
                For Each tmpMyString In arrSettings
                    Dim TagOffset As Integer

                    Dim strTempFeed As String = tmpMyString

                    Try
                        strTempFeed = strTempFeed.Trim

                        If strTempFeed.Length > 0 Then
                            ' Lines of one or two characters that do not start with ";" throw on
                            ' Substring(0, 3) and are skipped by the Catch.
                            If strTempFeed.Substring(0, 1) = ";" Or strTempFeed.Substring(0, 3).ToUpper = "REM" Or strTempFeed.Length = 0 Then
                                'Just leave it or no more usable line or a comment
                            Else

                                TagOffset = InStr(strTempFeed, "=")

                                Select Case strTempFeed.Substring(0, TagOffset).ToUpper
                                    Case "LINEACCESS="
                                        ServerSettingsINI.strLineAccess = Right(strTempFeed, Len(strTempFeed) - TagOffset)
                                    Case "MAXDIGITINTERNALNUMBER="
                                        ServerSettingsINI.intMaxDigitInternalNumber = Val(Right(strTempFeed, Len(strTempFeed) - TagOffset))
                                    Case "OWNPUBLIC="
                                        ServerSettingsINI.strOwnPublic = Right(strTempFeed, Len(strTempFeed) - TagOffset)
                                    Case "PREDIGITSINTERNATIONAL="
                                        ServerSettingsINI.strPredigitsInternational = Right(strTempFeed, Len(strTempFeed) - TagOffset)
                                    Case "PREDIGITSNATIONAL="
                                        ServerSettingsINI.strPredigitsNational = Right(strTempFeed, Len(strTempFeed) - TagOffset)
                                    Case "AREACODE="
                                        ServerSettingsINI.strAreaCode = Right(strTempFeed, Len(strTempFeed) - TagOffset)
                                    Case "AREACODEALTERNATIVE="
                                        ServerSettingsINI.strAreaCodeAlternative = Right(strTempFeed, Len(strTempFeed) - TagOffset)
                                    Case "COUNTRYCODE="
                                        ServerSettingsINI.strCountryCode = Right(strTempFeed, Len(strTempFeed) - TagOffset)
                                    Case "DIALMETHOD="

                                        Try
                                            ' Val of unparsable text gives 0; NONE leaves the
                                            ' client's dial method as it is.
                                            myDialMethod = Val(Right(strTempFeed, strTempFeed.Length - TagOffset))
                                        Catch : End Try
                                        If myDialMethod <> PDCommon.enumDialMethod.NONE Then SettingsINI.DialMethod = myDialMethod

                                End Select
                                ' DIALPARAMS and PBXSERVER take effect only after a DIALMETHOD
                                ' line with a value other than NONE has appeared earlier in the
                                ' block; a PBXSERVER line placed before it is ignored.
                                If myDialMethod <> PDCommon.enumDialMethod.NONE Then
                                    Select Case strTempFeed.Substring(0, TagOffset).ToUpper
                                        Case "DIALPARAMS="
                                            SettingsINI.DialParams = Right(strTempFeed, strTempFeed.Length - TagOffset)
                                        Case "PBXSERVER="
                                            SettingsINI.PBXServer = Right(strTempFeed, strTempFeed.Length - TagOffset)
                                    End Select
                                End If
                            End If
                        End If
                    Catch : End Try
                Next
                ' Persists the merged client settings, including Device and any dial settings from
                ' the server; ServerSettingsINI is not written.
                Write_INI()
            Catch ex As Exception

            End Try
        Else
            ErrorDisplay(True, arrRes(res, 66), enumError.HEAVYERROR, False)
        End If
    End Sub
    Public Sub ErrorDisplay(ByVal OnOff As Boolean, ByVal errText As String, ByVal errType As enumError, Optional ByVal Wait As Boolean = False)
    End Sub

    ''' <summary>
    ''' Sends a GET with no caching and a 10-second timeout, and returns the body, or "" on any
    ''' failure. HttpWebRequest.GetResponse throws for error status codes, so those also give "".
    ''' Credentials receives the proxy's credentials by reference.
    ''' </summary>
    Public Function getURLContent(ByVal URL As String, Optional ByRef Credentials As NetworkCredential = Nothing) As String
        Dim tryWithUsernameAndPasswordAfterProxy407 As Boolean = False

        Dim objWebRequest As HttpWebRequest = Nothing
        Dim objWebResponse As HttpWebResponse = Nothing
        Dim objStreamReader As StreamReader = Nothing

        Dim ResultString As String = ""
        Dim ws_Error As String = ""
        Dim hResultString As String = ""
        Try
            objWebRequest = CType(System.Net.WebRequest.Create(URL), System.Net.HttpWebRequest)
            objWebRequest.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            objWebRequest.Timeout = 10000
            objWebRequest.UserAgent = "User-Agent: Mozilla/4.0 (compatible; MSIE 8.0; Windows NT 5.1; Trident/4.0; .NET CLR 1.1.4322; .NET CLR 2.0.50727; .NET CLR 3.0.04506.30; .NET CLR 3.0.4506.2152; .NET CLR 3.5.30729)"
            objWebRequest.Method = "GET"
            Try
                Credentials = objWebRequest.Proxy.Credentials
            Catch : End Try

            Try 'request
                objWebResponse = CType(objWebRequest.GetResponse(), System.Net.HttpWebResponse)
            Catch ex2 As Exception
                ' Because the flag is False here, a second attempt on the same request object
                ' happens only when the exception's type name contains "Security".
                If (tryWithUsernameAndPasswordAfterProxy407 And ex2.Message.Contains("(407)")) Or
                ex2.GetType.ToString.Contains("Security") Then
                    Try 'request
                        objWebResponse = CType(objWebRequest.GetResponse(), System.Net.HttpWebResponse)
                    Catch ex3 As Exception
                        objWebRequest = Nothing
                        Return ResultString

                    End Try
                Else
                    objWebRequest = Nothing
                    Return ResultString
                End If
            End Try


            objStreamReader = New StreamReader(objWebResponse.GetResponseStream())
            ResultString = objStreamReader.ReadToEnd()
        Catch

        End Try

        Try

        Catch ex As Exception

        End Try
        ' If the request failed, these objects are Nothing and the resulting exception is
        ' swallowed.
        Try
            objStreamReader.Close()
            objWebResponse.Close()
        Catch
        End Try
        Return ResultString

    End Function

    ''' <summary>
    ''' Turns a stored number into a dial string using ServerSettingsINI. Markers pick an attribute:
    ''' an entry of the emergency list or a leading "%" gives Business, and a leading "@" gives
    ''' Intern. The attribute decides whether non-digits are stripped and whether the number counts
    ''' as external (OwnSiteNumber). For Class4 and Class5 address types, external numbers are
    ''' reduced to a local form and prefixed with line access. Without PhoneData and without a
    ''' marker, the attribute stays Undefined and those numbers come back unchanged.
    ''' </summary>
    Public Function prepare_number(ByVal PhoneNumber As String, Optional ByVal PhoneData As strucPhonebookData = Nothing) As String
        Dim attribute As enumAttribute = enumAttribute.Undefined
        Dim OwnSiteNumber, PersonalCurrentPos As Boolean
        Dim strTempString, IntNumberBegin As String
        Dim PersonalType As Integer
        Dim DoNormalise As Boolean
        Dim strNumber As String = ""
        Try
            If PhoneData Is Nothing Then
                strNumber = PhoneNumber
            Else
                strNumber = PhoneData.Number
                attribute = PhoneData.Attribute
            End If
            ' if the phone is empty exits function
            If strNumber.Length < 1 Then
                prepare_number = ""
                Exit Function
            End If
            ' Both sides are wrapped in commas so only whole entries match, e.g. list "100,200" →
            ' ",100,200,", which contains ",100," but not ",10,".
            If InStr("," & ServerSettingsINI.EmergencyListvar & ",", "," & strNumber & ",") > 0 Then attribute = enumAttribute.Business

            Try
                If strNumber.Substring(0, 1) = "@" Then attribute = enumAttribute.Intern
            Catch : End Try
            ' Only numbers that contain a space pass through clsGeneral.PhoneNumberTrim at this
            ' point.
            If InStr(strNumber, Chr(32)) > 0 Then
                strNumber = clsGeneral.PhoneNumberTrim(strNumber)
            End If
            Try
                If strNumber.Substring(0, 1) = "%" Then attribute = enumAttribute.Business
            Catch : End Try

            Select Case attribute
                Case enumAttribute.EmergencyCall, enumAttribute.SpezialDienst
                    OwnSiteNumber = False
                    strNumber = prepare_DeleteAllNonDigits(strNumber)
                Case enumAttribute.FixedNet, enumAttribute.MobilNet, enumAttribute.Business, enumAttribute.Fax
                    OwnSiteNumber = True
                    strNumber = prepare_DeleteAllNonDigits(strNumber)
                Case enumAttribute.Intern
                    strNumber = prepare_DeleteAllNonDigits(strNumber)
                    ' Internal numbers longer than intMaxDigitInternalNumber are treated as
                    ' external, e.g. with 4: "@1234" → "1234" is returned as is, while "@012345"
                    ' has 6 digits and is normalized.
                    If strNumber.Length > ServerSettingsINI.intMaxDigitInternalNumber Then
                        OwnSiteNumber = True
                    Else
                        OwnSiteNumber = False
                    End If
            End Select
            ' E-mail and VoIP address types match empty cases and come back unchanged through the
            ' final Return.
            Select Case clsGeneral.getAddresstype(strNumber)
                Case clsGeneral.enumAddressType.EMailAdress
                Case clsGeneral.enumAddressType.VoIPAddress
                Case clsGeneral.enumAddressType.Class4, clsGeneral.enumAddressType.Class5
                    If Not OwnSiteNumber Then Return strNumber
                    strNumber = clsGeneral.PhoneNumberTrim(strNumber)
                    Try
                        Select Case strNumber.Substring(0, 1)
                            Case "+" ' First character ?
                                strNumber = strNumber.Replace("+", ServerSettingsINI.strPredigitsInternational)
                            Case "*", "#" ' First character ?
                                strNumber = strNumber.Replace("+", ServerSettingsINI.strCountryCode)
                        End Select
                    Catch : End Try

                    'Here is the main analysis starting for intern if the number is from our format
                    strTempString = strNumber
                    DoNormalise = False
                    ' Example settings: international "00", country "12", national "0", area "34",
                    ' own public "567", line access "9". "+1234567890" → "001234567890" → strip
                    ' "0012" → "34567890" → strip area "34" → "567890" → strip "567" → own
                    ' extension "890".
                    IntNumberBegin = ServerSettingsINI.strPredigitsInternational + ServerSettingsINI.strCountryCode

                    Try ' Analyse Internatational Numbers !!!
                        If IntNumberBegin.Length > 0 Then
                            If Left(strTempString, Len(IntNumberBegin)) = IntNumberBegin Then
                                strTempString = Right(strTempString, Len(strTempString) - Len(IntNumberBegin))
                                DoNormalise = True
                            End If
                        End If
                    Catch : End Try

                    If DoNormalise Then
                        If Len(ServerSettingsINI.strAreaCode) > 0 AndAlso Left(strTempString, Len(ServerSettingsINI.strAreaCode)) = ServerSettingsINI.strAreaCode Then
                            strTempString = Right(strTempString, Len(strTempString) - Len(ServerSettingsINI.strAreaCode))
                            PersonalType = -1
                        ElseIf Len(ServerSettingsINI.strAreaCodeAlternative) > 0 AndAlso Left(strTempString, Len(ServerSettingsINI.strAreaCodeAlternative)) = ServerSettingsINI.strAreaCodeAlternative Then
                            strTempString = Right(strTempString, Len(strTempString) - Len(ServerSettingsINI.strAreaCodeAlternative))
                            PersonalType = -1
                        Else
                            ' A number outside the own area gets the national prefix. PersonalType
                            ' stays unset unless no area codes are configured at all; e.g.
                            ' "+1256781234" → "56781234" → "056781234" → line access gives
                            ' "9056781234".
                            If Len(ServerSettingsINI.strAreaCode) = 0 And Len(ServerSettingsINI.strAreaCodeAlternative) = 0 Then PersonalType = -1
                            strTempString = ServerSettingsINI.strPredigitsNational + strTempString
                        End If
                    Else
                        ' For numbers without an international prefix, national prefix plus area
                        ' code marks a local number. When the area code is empty, a number that
                        ' merely starts with the national prefix is marked local without being
                        ' stripped.
                        IntNumberBegin = ServerSettingsINI.strPredigitsNational + ServerSettingsINI.strAreaCode
                        If Left(strTempString, Len(IntNumberBegin)) = IntNumberBegin Then
                            If Len(ServerSettingsINI.strAreaCode) > 0 Then
                                strTempString = Right(strTempString, Len(strTempString) - Len(IntNumberBegin))
                                PersonalType = -1
                            Else
                                PersonalType = -1
                            End If
                        ElseIf Len(ServerSettingsINI.strAreaCodeAlternative) > 0 Then
                            IntNumberBegin = ServerSettingsINI.strPredigitsNational + ServerSettingsINI.strAreaCodeAlternative
                            If IntNumberBegin.Length > 0 AndAlso Left(strTempString, Len(IntNumberBegin)) = IntNumberBegin Then
                                strTempString = Right(strTempString, Len(strTempString) - Len(IntNumberBegin))
                                PersonalType = -1
                            End If
                        End If
                    End If
                    ' Only local numbers are checked for the own public number; stripping it
                    ' leaves the internal extension.
                    If PersonalType = -1 Then
                        If Len(ServerSettingsINI.strOwnPublic) > 0 AndAlso Left(strTempString, Len(ServerSettingsINI.strOwnPublic)) = ServerSettingsINI.strOwnPublic Then
                            strTempString = Right(strTempString, Len(strTempString) - Len(ServerSettingsINI.strOwnPublic))
                            PersonalCurrentPos = True
                        End If
                    End If

                    ' Every number not recognized as an own extension gets the line access prefix.
                    If Not PersonalCurrentPos Then
                        strNumber = ServerSettingsINI.strLineAccess + strTempString
                    Else
                        strNumber = strTempString
                    End If
            End Select
        Catch : End Try
        ' If any step throws, the number is returned as far as it had been processed.
        Return strNumber

    End Function
    ''' <summary>
    ''' Keeps the digits, "*", "#" and "+" in their original order and drops everything else, e.g.
    ''' "+1 (234) 56-7" → "+1234567". Empty input gives "".
    ''' </summary>
    Public Function prepare_DeleteAllNonDigits(ByVal strNumber As String) As String
        Dim specChar As String = ""
        Dim digitArray As New ArrayList
        Dim result As String = ""
        Try
            For tI As Integer = 0 To strNumber.Length - 1
                specChar = strNumber(tI)
                Select Case specChar
                    Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "*", "#", "+"
                        '"+" Are only for the normailsiation while we need all neccessory digit for internal use
                        digitArray.Add(specChar)
                    Case Else
                End Select
            Next
            result = Join(digitArray.ToArray, "")
            If result Is Nothing Then
                prepare_DeleteAllNonDigits = ""
            Else
                prepare_DeleteAllNonDigits = result
            End If
        Catch
            prepare_DeleteAllNonDigits = ""
        End Try
    End Function
    ''' <summary>
    ''' CRLF is first turned into CR, so both CRLF and CR separate lines, e.g. "A" &amp; CrLf &amp;
    ''' "B" → "A". Text that uses LF alone is returned whole, and Nothing is returned unchanged
    ''' through the Catch.
    ''' </summary>
    Public Function TakeFirstLine(ByVal strMultiLine As String) As String
        Dim tempString As String = strMultiLine
        Dim lineArr As String()
        Try
            strMultiLine = strMultiLine.Replace(vbCrLf, vbCr)
            lineArr = Split(strMultiLine, vbCr)
            tempString = lineArr(0)
        Catch
        End Try
        Return tempString
    End Function


End Module
