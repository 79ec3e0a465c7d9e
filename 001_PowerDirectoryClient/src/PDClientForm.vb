' Runs as a hidden tray application that takes text selected in whichever window is in front and
' passes it to a late-bound object, PDCommon, to dial it or search for it. On load it first checks
' whether the same user already runs a process of this name; if so, it starts PDOpenSetup.exe and
' ends. Otherwise it reads a string table from a resource file, picks a language row, labels the
' tray menu, starts PDCommon, reads its settings and registers the dial and search hotkeys from
' them. A half-second timer keeps remembering the last titled foreground window, and opening the
' tray menu freezes that handle so the menu commands can refocus it. Both commands copy the
' selection by sending Ctrl+C and then reading the clipboard.
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading
Imports MCLHotkey

Public Class PDClientForm

    ''' <summary>
    ''' The tray menu and its items are filled and labelled in Load, and their Click handlers are
    ''' wired through WithEvents.
    ''' </summary>
    Friend WithEvents ContextMenuSystemTray As New ContextMenu
    Friend WithEvents Tray_Exit As New MenuItem
    Friend WithEvents Tray_Settings As New MenuItem
    Friend WithEvents Tray_Search As New MenuItem
    Friend WithEvents Tray_Dial As New MenuItem
    ''' <summary>
    ''' The form hides itself on load, so this icon and its menu are the only visible surface;
    ''' FormClosed disposes it.
    ''' </summary>
    Friend WithEvents NotifyIconMain As New System.Windows.Forms.NotifyIcon
    ''' <summary>
    ''' SecondTimer is given a 500 ms interval in Load and records the foreground window on each
    ''' tick. TooltipRefreshTimer only clears ToolTipVisible when it ticks.
    ''' </summary>
    Friend WithEvents SecondTimer As New System.Windows.Forms.Timer
    Friend WithEvents TooltipRefreshTimer As New System.Windows.Forms.Timer
    Private ToolTipVisible As Boolean = False


    ''' <summary>
    ''' Hotkey1 triggers the dial path and Hotkey4 the search path; Start_Hotkeys sets their keys
    ''' from the parsed settings.
    ''' </summary>
    Friend WithEvents Hotkey1 As New MCLHotkey.SystemWideHotkeyComponent
    Friend WithEvents Hotkey2 As New MCLHotkey.SystemWideHotkeyComponent
    Friend WithEvents Hotkey4 As New MCLHotkey.SystemWideHotkeyComponent

    ''' <summary>
    ''' End stops the process at once, so the icon is disposed first; a failure while disposing is
    ''' ignored so End still runs.
    ''' </summary>
    Private Sub PDClientForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            NotifyIconMain.Dispose()
        Catch
        End Try
        End
    End Sub

    ''' <summary>
    ''' The order of steps matters: appPath must be set before the instance check and read_resource
    ''' use it, arrRes and res before the menu texts, and the settings before Start_Hotkeys.
    ''' </summary>
    Private Sub PDClientForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False
        Try
            appPath = System.AppDomain.CurrentDomain.BaseDirectory
            ' A base directory without a closing backslash gets one, so that file names can be
            ' appended directly.
            If Microsoft.VisualBasic.Right(appPath, 1) <> "\" Then
                appPath &= "\"
            End If
        Catch
        End Try
        Try
            ' A second process of the same name for the same user hands control to PDOpenSetup.exe
            ' in the same folder, without waiting for it, and this one ends before any tray setup.
            If Me.IsMyProcessWithSameNameUserRunning = True Then
                Shell(appPath & "PDOpenSetup.exe", AppWinStyle.MinimizedFocus, False)
                End
            End If
        Catch
        End Try

        read_resource()
        Try
            res = LanguageDefault()
        Catch
        End Try

        ' Items appear top to bottom in array order, and each "-" caption becomes a separator.
        Me.ContextMenuSystemTray.MenuItems.AddRange(New MenuItem() {Tray_Dial, Tray_Search, New MenuItem("-"), Tray_Settings, New MenuItem("-"), Tray_Exit})
        Try

            Tray_Settings.Name = "Tray_Settings"
            ' Each text is column N of row res in arrRes; with res 1, for example, the settings
            ' item shows row 1, column 21 plus "...". These lookups share one Try with the icon
            ' setup, so an exception here skips making the icon visible.
            Tray_Settings.Text = arrRes(res, 21) & "..."
            Tray_Exit.Name = "Tray_exit"
            Tray_Exit.Text = arrRes(res, 100)
            Tray_Dial.Name = "Tray_dial"
            Tray_Dial.Text = arrRes(res, 1)
            Tray_Search.Name = "Tray_search"
            Tray_Search.Text = arrRes(res, 3)

            NotifyIconMain.ContextMenu = Me.ContextMenuSystemTray
            NotifyIconMain.Icon = Me.Icon
            NotifyIconMain.Visible = True

        Catch
        End Try

        Me.SecondTimer.Interval = 500
        Me.SecondTimer.Start()

        Initialize_PDCommon()
        GetSettings_PDCommon()
        Start_Hotkeys()


    End Sub

    ''' <summary>
    ''' Fetches the settings text from PDCommon, keeps it in gSettings and parses it into the hotkey
    ''' variables; errors are shown to the user and not rethrown.
    ''' </summary>
    Private Sub GetSettings_PDCommon()
        Try
            gSettings = PDCommon.GetSettings()
            Assign_SettingsVariables(gSettings)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the late-bound object through CreateObject only on the first call, but calls Startup
    ''' on every call.
    ''' </summary>
    Private Sub Initialize_PDCommon()
        Try
            If PDCommon Is Nothing Then
                PDCommon = CreateObject("PowerDirectoryCommon.PDCommon")
            End If
            PDCommon.Startup()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Close runs FormClosed, which disposes the icon and ends the process.
    ''' </summary>
    Private Sub Tray_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tray_Exit.Click
        Me.Close()
        End
    End Sub

    Private Sub Tray_Settings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tray_Settings.Click
        Me.Cursor = Cursors.WaitCursor

        ' The wait window is created once and reused on later clicks.
        If WaitWindow Is Nothing Then WaitWindow = New WaitForm
        WaitWindow.Visible = True
        ' DoEvents lets the wait window paint before PDCommon.setup blocks the UI thread.
        Application.DoEvents()

        Try
            PDCommon.setup()
            WaitWindow.Visible = False
        Catch ex As Exception
            WaitWindow.Visible = False
            MsgBox(ex.Message)
        End Try

        ' Settings are reloaded and hotkeys reapplied even when setup threw, so any changes it
        ' saved take effect without a restart.
        GetSettings_PDCommon()
        Start_Hotkeys()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub NotifyIconMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIconMain.MouseDown
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Calls NotifyIcon's non-public ShowContextMenu through reflection, so a left
                ' click opens the same menu as a right click; if the method cannot be found, the
                ' exception is swallowed.
                Dim mi As Reflection.MethodInfo = GetType(NotifyIcon).GetMethod("ShowContextMenu", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                mi.Invoke(NotifyIconMain, Nothing)
            End If
        Catch
        End Try
    End Sub
    Private Sub NotifyIconMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIconMain.MouseMove

    End Sub

    Private Sub NotifyIconMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIconMain.MouseUp
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Parses "KEY=value" lines into the hotkey and version variables. Unknown keys, comments and
    ''' malformed lines are skipped without error.
    ''' </summary>
    Private Sub Assign_SettingsVariables(ByVal strSettings As String)
        Dim strArray() As String
        Dim A As Integer
        Dim strLine As String = ""

        Try
            ' Lines are split on CR only; the LF left at the start of the next piece is removed by
            ' Trim.
            strArray = strSettings.Split(ControlChars.Cr)
            For Each strLine In strArray
                strLine = strLine.Trim
                Try
                    ' VB's Or does not short-circuit, so both Substring calls always run: empty
                    ' lines and lines under three characters throw, the inner Catch takes them,
                    ' and they are skipped like comments.
                    If strLine.Substring(0, 1) = ";" Or strLine.Substring(0, 3).ToUpper = "REM" Or strLine.Length = 0 Then
                        'Fall by bang to "Next string"
                    Else
                        ' A is the 1-based position of the first "=", so the key includes it.
                        ' Example: "HotkeyShift=1" gives A 12, key "HOTKEYSHIFT=" and value "1".
                        A = InStr(strLine, "=")   '<----- Assign settings variables: 
                        Try
                            ' Without "=", A is 0 and the key is empty, so no Case matches. Spaces
                            ' before "=" also prevent a match.
                            Select Case strLine.Substring(0, A).ToUpper()
                                Case "SERVERVERSION="
                                    ServerVersion = Microsoft.VisualBasic.Right(strLine, Len(strLine) - A)
                                Case "HOTKEY="
                                    hotkeycodevar = Microsoft.VisualBasic.Right(strLine, Len(strLine) - A)
                                Case "HOTKEYSHIFT="
                                    ' Val returns 0 for non-numeric text, so a bad value reads as
                                    ' 0, not as an error.
                                    hotkeyshiftvar = Val(Microsoft.VisualBasic.Right(strLine, Len(strLine) - A))
                                Case "HOTKEYCLEAR="
                                    hotkeycodeclearvar = Microsoft.VisualBasic.Right(strLine, Len(strLine) - A)
                                Case "HOTKEYSHIFTCLEAR="
                                    hotkeyshiftclearvar = Val(Microsoft.VisualBasic.Right(strLine, Len(strLine) - A))
                                Case "HOTKEYSEARCH="
                                    hotkeycodesearchvar = Microsoft.VisualBasic.Right(strLine, Len(strLine) - A)
                                Case "HOTKEYSHIFTSEARCH="
                                    hotkeyshiftsearchvar = Val(Microsoft.VisualBasic.Right(strLine, Len(strLine) - A))
                            End Select
                        Catch
                        End Try
                    End If

                Catch ex As Exception
                    'No operation otherwise error here
                End Try
            Next strLine

        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Applies the dial and search key codes to Hotkey1 and Hotkey4 with Alt and Shift off and
    ''' Control taken from the shift setting. An empty code leaves that hotkey as it was.
    ''' </summary>
    Public Sub Start_Hotkeys()
        Try
            ' If hotkeycodevar is Nothing, .Length throws and the Catch exits, so the search
            ' hotkey is not set either.
            If hotkeycodevar.Length > 0 Then
                Me.Hotkey1.Altkey = False
                Me.Hotkey1.ShiftKey = False
                Me.Hotkey1.ControlKey = hotkeyshiftvar
                Me.Hotkey1.HotKey = ConvertToKeyValue(hotkeycodevar)
            End If


            If hotkeycodesearchvar.Length > 0 Then
                Me.Hotkey4.Altkey = False
                Me.Hotkey4.ShiftKey = False
                Me.Hotkey4.ControlKey = hotkeyshiftsearchvar
                Me.Hotkey4.HotKey = ConvertToKeyValue(hotkeycodesearchvar)
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Maps "F1" to "F12" in any letter case to Windows virtual-key codes &amp;H70 to &amp;H7B, one
    ''' apart; any other text yields 0.
    ''' </summary>
    Private Function ConvertToKeyValue(ByVal FunctionKeyString As String) As Integer
        Dim retvalue As Integer = 0
        Select Case UCase(FunctionKeyString)
            Case "F1"
                retvalue = &H70
            Case "F2"
                retvalue = &H71
            Case "F3"
                retvalue = &H72
            Case "F4"
                retvalue = &H73
            Case "F5"
                retvalue = &H74
            Case "F6"
                retvalue = &H75
            Case "F7"
                retvalue = &H76
            Case "F8"
                retvalue = &H77
            Case "F9"
                retvalue = &H78
            Case "F10"
                retvalue = &H79
            Case "F11"
                retvalue = &H7A
            Case "F12"
                retvalue = &H7B
        End Select
        Return retvalue
    End Function

    ''' <summary>
    ''' Copies the current selection of the foreground window and dials it, restoring the user's
    ''' clipboard afterwards.
    ''' </summary>
    Private Sub Hotkey1_HotkeyPressed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hotkey1.HotkeyPressed
        Dim oldClipboardText As String = ""
        Dim newClipboardText As String = ""
        Try

            oldClipboardText = Clipboard.GetText
            Try
                If oldClipboardText.Length > 0 Then
                    ' The clipboard is set to a single space, so text from before the hotkey is
                    ' not read back as the selection; if the copy then produces nothing new, that
                    ' space is what gets passed to DialImmediate.
                    Clipboard.SetText(" ")
                End If
            Catch
            End Try

            ' SendWait sends Ctrl+C to the window in front; DoEvents and the 200 ms pause give
            ' that window time to update the clipboard before it is read.
            SendKeys.SendWait("^c")
            Application.DoEvents()
            Thread.Sleep(200)
            newClipboardText = Clipboard.GetText

            If newClipboardText.Length > 0 Then
                PDCommon.DialImmediate(newClipboardText)
            End If

            Try
                ' Puts the original text back, including an empty string; a failure here is
                ' ignored so dialing is not reported as failed.
                Clipboard.SetText(oldClipboardText)
            Catch
            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the tray menu takes focus, so the window remembered when the menu opened is brought
    ''' back to the front before the same copy-and-dial path runs.
    ''' </summary>
    Private Sub Tray_Dial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tray_Dial.Click
        Try
            PDCommon.DeleteResultWindow()
            SetForegroundWindow(globhwndForeground2)
            BringWindowToTop(globhwndForeground2)

            ' The pause with message pumping lets the activation settle before Ctrl+C is sent.
            WaitEvents(100)
            Hotkey1_HotkeyPressed(sender, Nothing)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Pumps messages and sleeps 1 ms per iteration; the real wait is at least millisec
    ''' milliseconds and usually longer.
    ''' </summary>
    Private Sub WaitEvents(ByVal millisec As Integer)
        Try
            For i As Int64 = 1 To millisec
                Application.DoEvents()
                Thread.Sleep(1)
            Next
        Catch
        End Try
    End Sub

    Private Sub ContextMenuSystemTray_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuSystemTray.Popup
        ' Freezes the last titled foreground window at the moment the menu opens, so later timer
        ' ticks cannot replace the target of the Dial and Search items.
        globhwndForeground2 = globhwndForeground1
    End Sub

    ''' <summary>
    ''' Every 500 ms, records the foreground window if it has a title; untitled windows give a
    ''' length of 0 and leave the stored handle unchanged.
    ''' </summary>
    Private Sub SecondTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecondTimer.Tick
        Dim hwndForeGround As Integer
        Dim txtlength As Integer = 0
        Try
            hwndForeGround = GetForegroundWindow()
            Try
                ' Only zero versus non-zero matters, so the doubling does not change the test.
                txtlength = GetWindowTextLength(hwndForeGround) * 2
            Catch
            End Try
            If txtlength > 0 Then
                globhwndForeground1 = hwndForeGround
            End If
        Catch
        End Try

    End Sub
    Private Sub TooltipRefreshTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TooltipRefreshTimer.Tick
        ToolTipVisible = False
    End Sub
    ''' <summary>
    ''' Loads the string table in PDAddIn.rc from the application folder into arrRes, indexed by
    ''' language row and string number.
    ''' </summary>
    Public Sub read_resource()
        Dim i, col1 As Integer
        Dim strRead As String = ""
        Dim header As Boolean = False
        Dim followingline As Boolean = True
        Dim getout As Boolean
        Dim row As Integer
        Dim colst As Integer


        Dim strResFile As String = ""
        Try
            Dim strResFile2 As String = "PDAddIn.rc"
            strResFile = strResFile2
            ' The file name contains no backslash, so it is always prefixed with appPath.
            If InStr(strResFile, "\") = 0 Then
                strResFile = appPath & strResFile2
            Else
                strResFile = strResFile2
            End If
        Catch
        End Try

        Dim fs2 As StreamReader
        Try
            ' Passing True lets StreamReader detect the encoding from a byte-order mark.
            fs2 = New StreamReader(strResFile, True)
        Catch ex As Exception
            ' If the file cannot be opened, arrRes keeps whatever it held before.
            Exit Sub
        End Try
        For row = 0 To UBound(arrRes, 1)
            For colst = 0 To UBound(arrRes, 2)
                arrRes(row, colst) = ""
            Next colst
        Next row
        Do Until strRead Is Nothing
            getout = False
            Try
                strRead = ""
                strRead = fs2.ReadLine

                If strRead Is Nothing Then Exit Do
                strRead = strRead.Trim
                getout = False
                If strRead.Length = 0 Then getout = True
                If getout = False Then
                    Try
                        ' Lines starting with ";", "/" or "\" are comments.
                        If strRead.Substring(0, 1) = ";" Or strRead.Substring(0, 1) = "/" Or strRead.Substring(0, 1) = "\" Then
                            getout = True
                        End If
                    Catch
                    End Try
                    Try
                        ' Lines under three characters throw here and again at the data parse, so
                        ' they end up ignored.
                        If strRead.Substring(0, 3).ToUpper = "REM" Then getout = True
                    Catch
                    End Try
                End If
                If Not getout Then
                    Select Case strRead.ToUpper
                        ' Block markers carry no data.
                        Case "BEGIN", "STRINGTABLE DISCARDABLE"
                            getout = True
                        Case "END"
                            getout = True
                            ' header reflects the row digit of the most recent data line. If that
                            ' was row 0, rows 1 to 9 get a copy of row 0 as defaults, and later
                            ' lines for those rows overwrite them column by column.
                            If header = True Then
                                For row = 1 To 9
                                    For colst = 0 To UBound(arrRes, 2)
                                        arrRes(row, colst) = arrRes(0, colst)
                                    Next colst
                                Next row
                            End If

                    End Select
                End If
                ' This runs on every line, using i from the last data line parsed, before the
                ' current line is parsed.
                If i = 0 Then
                    header = True
                Else
                    header = False
                End If
                If Not getout Then
                    ' Data format: the first character is the row, the next four are the column,
                    ' and the text starts at index 6. Example: 20100 "Quit" stores Quit in
                    ' arrRes(2, 100). Short or out-of-range lines throw and are skipped by the
                    ' Catch.
                    i = Val(strRead.Substring(0, 1))
                    col1 = Val(strRead.Substring(1, 4))

                    arrRes(i, col1) = Replace(strRead.Substring(6).Trim, Chr(34), "")
                End If
            Catch
            End Try

        Loop
        Try
            fs2.Close()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Chooses the arrRes language row from the keyboard layout id of the current culture, for
    ''' example 1031 gives 1 and 1036 gives 2; any failure or unlisted id gives 0.
    ''' </summary>
    Private Function LanguageDefault() As Integer
        Dim myCultureinfo As System.Globalization.CultureInfo = Nothing
        Dim regioninfo As System.Globalization.RegionInfo = Nothing
        Dim LangNumber As Integer = 0
        Try
            myCultureinfo = System.Globalization.CultureInfo.CurrentCulture
            Dim ci As Integer = myCultureinfo.KeyboardLayoutId
            ' Language for Panel_Setup
            Select Case ci
                Case 1029, 1051  'Czech 1029
                    LangNumber = 0 'Czech
                Case 1050  'Croation 1050
                    LangNumber = 0 'Czech
                Case 1029   'czech
                    LangNumber = 0 'Czech
                Case 1030   'danish
                    LangNumber = 0 'Czech
                Case 1043, 2067   'dutch
                    LangNumber = 0 'Czech
                Case 1061   'estonian
                    LangNumber = 0 'Czech
                Case 1035  'finnish
                    LangNumber = 0 'Czech
                Case 1036, 2060, 3084, 4108, 5132, 6156    'French
                    LangNumber = 2 'French
                Case 1031, 2055, 3079, 4103, 5127    'German
                    LangNumber = 1 'German
                Case 1034, 2058, 3082, 4106, 5130, 6154, 7178, 8202, 9226, 10250, 11274, 12298, 13322, 14346, 15370, 16394, 17418, 18442, 19466, 20490    'Spanish
                    LangNumber = 4
                Case 1053, 2077   'swedish
                    LangNumber = 3 'Swedish
                Case 1040, 2064   'italian
                    LangNumber = 5
                Case 1046, 2070   'portuguese
                    LangNumber = 0 'Czech
                Case 1038  'hungarian
                    LangNumber = 6 'hungarian
                Case 1029   'Czech repulic
                    LangNumber = 0 'Czech
                Case 1060   'Slovenian
                    LangNumber = 7 'Slovenian
                Case Else
                    LangNumber = 0 'Czech
            End Select
        Catch
        End Try
        Return LangNumber
    End Function
    ''' <summary>
    ''' Returns another process with the same name whose main module path equals this assembly's
    ''' location, or Nothing if there is none.
    ''' </summary>
    Public Function checkInstance() As Process
        Dim currentProcess As Process = Process.GetCurrentProcess()
        Dim processes() As Process = _
          Process.GetProcessesByName(currentProcess.ProcessName)
        For Each singleProcess As Process In processes
            If singleProcess.Id <> currentProcess.Id Then
                If Assembly.GetExecutingAssembly().Location = _
                  singleProcess.MainModule.FileName Then
                    Return singleProcess
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses WMI to terminate other processes whose executable name and owner match this one,
    ''' skipping its own id. Despite the method name, the code requires the owner to equal the
    ''' current user.
    ''' </summary>
    Public Shared Sub ProcessKillAllOtherWithSameNameButDifferenetUser(Optional ByVal showmessagebox As Boolean = False)
        Dim theProc As Process = Nothing
        Dim myUser As String = ""
        Dim myProcName As String = ""
        Dim myProcId As Integer = 0
        Dim ArrData() As String
        Dim KilledAtLeastOneOtherProcess As Boolean
        Dim PARAMS(0) As String
        Dim searcher As New System.Management.ManagementClass("Win32_Process")
        Dim item As System.Management.ManagementObject
        Dim itsid As System.Diagnostics.Process = Nothing
        Dim PID As Integer
        Dim Processname As String
        Dim itsUser As String
        Dim nRET As Integer
        Try
            Try
                ' Only the part after the last backslash is kept, so the domain prefix is dropped
                ' before comparing with the WMI owner.
                ArrData = Split(My.User.Name, "\")
                myUser = ArrData(ArrData.Length - 1)
                theProc = Process.GetCurrentProcess
                myProcName = theProc.ProcessName
                ' WMI's Description holds the executable file name, so ".exe" is appended before
                ' comparing.
                If Not myProcName.EndsWith(".exe") Then myProcName &= ".exe"
                myProcId = theProc.Id
            Catch
            End Try

            If theProc Is Nothing Then
                Exit Sub
            End If
            ' The loop makes one pass only: both paths at its end leave it.
            Do While True
                KilledAtLeastOneOtherProcess = False
                For Each item In searcher.GetInstances()
                    Try
                        PID = Convert.ToInt32(item("ProcessID"))
                        Processname = item("Description").ToString
                        ' GetOwner returns 0 on success and writes the user name, without domain,
                        ' into PARAMS(0); otherwise "none" never matches a real user.
                        If Convert.ToInt32(item.InvokeMethod("GetOwner", PARAMS)) = 0 Then
                            itsUser = PARAMS(0)
                        Else
                            itsUser = "none"
                        End If

                        Try
                            If Processname = myProcName AndAlso itsUser = myUser Then
                                'equal Processname,user and process id'
                                If PID = myProcId Then
                                    Continue For
                                Else
                                    ' The question is asked at most once; any answer except Yes
                                    ' leaves without terminating anything.
                                    If showmessagebox Then
                                        If MsgBox("Another Power Directory Client process are running. Do you want to kill them?", MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
                                            showmessagebox = False
                                        Else
                                            Exit Do
                                        End If
                                    End If
                                    showmessagebox = False
                                    ' The WMI return code is kept in nRET but not checked; the
                                    ' process is counted as killed regardless.
                                    nRET = Convert.ToInt32(item.InvokeMethod("Terminate", Nothing))
                                    KilledAtLeastOneOtherProcess = True
                                End If
                            End If
                        Catch

                        End Try
                    Catch
                    End Try
                Next
                If KilledAtLeastOneOtherProcess = False Then
                    Exit Do
                End If
                Exit Do
            Loop
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Same WMI matching as the kill routine, but it returns True at the first other process with
    ''' the same name and owner. Any failure returns False, so startup continues.
    ''' </summary>
    Public Function IsMyProcessWithSameNameUserRunning() As Boolean

        Dim theProc As Process = Nothing
        Dim myUser As String = ""
        Dim myProcName As String = ""
        Dim myProcId As Integer = 0
        Dim ArrData() As String
        Dim PARAMS(0) As String
        Dim searcher As New System.Management.ManagementClass("Win32_Process")
        Dim item As System.Management.ManagementObject
        Dim itsid As System.Diagnostics.Process = Nothing
        Dim PID As Integer
        Dim Processname As String
        Dim itsUser As String
        Try
            Try
                ArrData = Split(My.User.Name, "\")
                myUser = ArrData(ArrData.Length - 1)
                theProc = Process.GetCurrentProcess
                myProcName = theProc.ProcessName
                If Not myProcName.EndsWith(".exe") Then myProcName &= ".exe"
                myProcId = theProc.Id
            Catch
            End Try

            If theProc Is Nothing Then
                Return False
            End If

            For Each item In searcher.GetInstances()
                Try
                    PID = Convert.ToInt32(item("ProcessID"))
                    Processname = item("Description").ToString
                    If Convert.ToInt32(item.InvokeMethod("GetOwner", PARAMS)) = 0 Then
                        itsUser = PARAMS(0)
                    Else
                        itsUser = "none"
                    End If

                    Try
                        If Processname = myProcName AndAlso itsUser = myUser Then
                            'equal Processname,user and process id'
                            If PID = myProcId Then
                                Continue For
                            Else
                                Return True
                            End If
                        End If
                    Catch
                    End Try
                Catch
                End Try
            Next
        Catch

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same refocus sequence as the Dial item, followed by the search path.
    ''' </summary>
    Private Sub Tray_Search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tray_Search.Click
        Try
            PDCommon.DeleteResultWindow()
            SetForegroundWindow(globhwndForeground2)
            BringWindowToTop(globhwndForeground2)

            WaitEvents(100)
            Hotkey4_HotkeyPressed(sender, Nothing)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selection and passes it to SearchNameOrNumber. Unlike the dial path, the
    ''' clipboard is neither cleared first nor restored, so the copied text stays on it. If no copy
    ''' happens, the earlier clipboard text is searched.
    ''' </summary>
    Private Sub Hotkey4_HotkeyPressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hotkey4.HotkeyPressed
        Dim oldClipboardText As String = ""
        Dim newClipboardText As String = ""
        Try

            oldClipboardText = Clipboard.GetText
            ' The pause here is 100 ms, shorter than the 200 ms used on the dial path.
            SendKeys.SendWait("^c")
            Application.DoEvents()
            Thread.Sleep(100)
            newClipboardText = Clipboard.GetText

            If newClipboardText.Length > 0 Then
                PDCommon.SearchNameOrNumber(newClipboardText)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub Hotkey2_HotkeyPressed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hotkey2.HotkeyPressed

    End Sub
End Class
