' Exposes phone-directory features to COM clients: dialing, a setup dialog, settings export, and
' name or number search. Most entry points first reread the INI settings through Read_INI. Dial
' and Setup instead run StartUp, which initialises variables, reads INI and resource strings,
' records whether a dial method is configured, and fetches server settings. A search sends an HTTP
' request to the configured server's Search.xml, passes the reply to DisplayResult, and leaves the
' shared SearchResultWindow for DeleteResultWindow to close. Nearly every member swallows
' exceptions, so a failure shows up as an empty string or no window.
Imports System.Uri
Imports System.Drawing
Imports System.Web

<ComClass(PDCommon.ClassId, PDCommon.InterfaceId, PDCommon.EventsId)> _
Public Class PDCommon
#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "460e099d-4de3-4415-a715-e042e5f977c7"
    Public Const InterfaceId As String = "f71c19fc-dcb7-4dca-ab22-9692ad4a0013"
    Public Const EventsId As String = "5cfcadc3-17cf-4173-9f89-9e9ec8d22ef4"
#End Region


    ''' <summary>
    ''' Dial runs the full StartUp first, while DialImmediate only rereads the INI and relies on an
    ''' earlier StartUp having set everything else.
    ''' </summary>
    Public Sub Dial(ByVal strPhone As String)
        StartUp()
        ClickDial(strPhone)
    End Sub

    Public Sub DialImmediate(ByVal strPhone As String)
        'Starts immediately when server is allready configured
        Read_INI()
        ClickDial(strPhone)
    End Sub

    Public Sub Setup()
        Try
            ' The point (-1, -1) is the value SetupPos treats as "center on the working area".
            SetupPos(New Point(-1, -1))
        Catch
        End Try
    End Sub

    Public Sub SetupPos(ByVal WindowPos As Point)
        Try
            StartUp()
            SetupWindow = New SetupForm

            If WindowPos.X = -1 And WindowPos.Y = -1 Then
                ' Example: with a 1920x1040 working area and a 400x300 form, the location is (760,
                ' 370).
                SetupWindow.Location = New Point((My.Computer.Screen.WorkingArea.Width / 2) - (SetupWindow.Width / 2), (My.Computer.Screen.WorkingArea.Height / 2) - (SetupWindow.Height / 2))
            Else
                SetupWindow.Location = WindowPos
            End If
            CorrectWindowsPosition(SetupWindow)
            ' ShowDialog blocks until the form closes, and any exception raised here is discarded.
            SetupWindow.ShowDialog()
        Catch
        End Try
    End Sub

    Public Function GetSettings() As String
        Dim strSettings As String = ""

        Call Read_INI()

        Try
            Dim SettingsList As New ArrayList()
            ' strSettings is assigned only after the list is complete, so a failure at any entry
            ' returns an empty string rather than a partial list of CRLF-separated key=value
            ' lines.
            SettingsList.Add("ServerVersion=" & SettingsINI.ServerVersion)
            SettingsList.Add("Hotkey=" & SettingsINI.hotkeycodevar)
            SettingsList.Add("HotkeyShift=" & CStr(SettingsINI.hotkeyshiftvar))
            SettingsList.Add("HotkeyClear=" & SettingsINI.hotkeycodeclearvar)
            SettingsList.Add("HotkeyShiftClear=" & CStr(SettingsINI.hotkeyshiftclearvar))
            SettingsList.Add("HotkeySearch=" & SettingsINI.hotkeycodesearchvar)
            SettingsList.Add("HotkeyShiftSearch=" & CStr(SettingsINI.hotkeyshiftsearchvar))
            strSettings = Join(SettingsList.ToArray(), vbCrLf)
        Catch ex As Exception
        End Try

        GetSettings = strSettings
    End Function

    Public Function GetSettingsAll() As String
        Call Read_INI()

        Return gSettings
    End Function


    ''' <summary>
    ''' The aliases share numbers with base members, for example REMOTEDIAL equals TSAPI (6); NONE
    ''' (-1) is what StartUp reads as "not configured".
    ''' </summary>
    Public Enum enumDialMethod
        NONE = -1
        FREE = 0
        MX_ONE = 1
        BACKSTAGE = 2
        TEL = 3
        WTAI = 4
        TAPI = 5
        TSAPI = 6
        WEBREQUEST = FREE
        POWERDIRECTORY = MX_ONE
        CALLVIABACKSTAGE = BACKSTAGE
        REMOTEDIAL = TSAPI
    End Enum

    Public Sub StartUp()
        Try
            Call InitializeVariables()
            Call Read_INI()

            Call read_resource()

            ' The flag is taken before ServerConfigurationCheck runs, and that earlier value is
            ' what GetServerSettings receives.
            If SettingsINI.DialMethod = enumDialMethod.NONE Then
                ServerWasConfigured = False
            Else
                ServerWasConfigured = True
            End If


            Call ServerConfigurationCheck()

            Call GetServerSettings(ServerWasConfigured)

        Catch ex As Exception
            ' Unlike the other members, StartUp reports errors to the user in a message box.
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Function SearchNameOrNumberXML(ByVal strNameOrNumber As String) As String
        Dim strResponse As String = ""
        Dim strUrl As String

        Read_INI()
        Try
            strNameOrNumber = TakeFirstLine(strNameOrNumber)

            ' HttpUtility.UrlEncode turns "Ann Lee" into "Ann+Lee"; only the first line of the
            ' input reaches the query.
            strUrl = String.Format("http://" & SettingsINI.Server & "/Addin/XML/Search.xml?SearchFor=" & HttpUtility.UrlEncode(strNameOrNumber))
            strResponse = getURLContent(strUrl, Nothing)
            SearchNameOrNumberXML = strResponse
        Catch
            ' Any failure, including a failed fetch, yields an empty string.
            SearchNameOrNumberXML = ""
        End Try
    End Function

    Public Sub SearchNameOrNumber(ByVal strNameOrNumber As String)
        Try
            SearchNameOrNumberPos(strNameOrNumber, New Point(-1, -1))
        Catch
        End Try
    End Sub

    Public Sub SearchNameOrNumberPos(ByVal strNameOrNumber As String, ByVal WindowPos As Point)
        Dim lstPbData As List(Of strucPhonebookData)
        Dim strResponse As String = ""


        lstPbData = New List(Of strucPhonebookData)
        Call Read_INI()
        Try

            strResponse = SearchNameOrNumberXML(strNameOrNumber)
            ' The original search text travels with the reply so the display can refer to it.
            DisplayResult(strResponse, WindowPos, enumDisplayStyle.NORMAL, strNameOrNumber, "")
        Catch
        End Try
    End Sub

    Public Sub DeleteResultWindow()
        Try
            ' Close and Dispose sit in separate Try blocks so Dispose is still attempted when
            ' Close throws; a Nothing window makes Close throw, and that exception is swallowed.
            SearchResultWindow.Close()
        Catch
        End Try
        Try
            If SearchResultWindow IsNot Nothing Then SearchResultWindow.Dispose()
        Catch
        End Try
    End Sub

End Class
