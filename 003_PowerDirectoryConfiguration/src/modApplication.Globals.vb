Partial Public Module modApplication

    Public Delegate Sub MainApplication_Delegate()

    ''' <summary>
    ''' The server name the shared source code reads; this program keeps it in SettingsBS.
    ''' </summary>
    Public ReadOnly Property servernamevar As String
        Get
            Return SettingsBS.servernamevar
        End Get
    End Property

    ''' <summary>
    ''' [Add-In] UserDevice as read_ini_BS splits it: one clsUserDevice per "user,device".
    ''' </summary>
    Public gArrUserDevice As New ArrayList

    ''' <summary>
    ''' Saved value = combo index - 1 (NONE..TSAPI, as the add-in reads DialMethod). The other names
    ''' only select which parameter boxes ComposeParams enables.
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
        CUSTOM = 7
        OUTLOOKSQUARE = 8
        DIALER = 9
        HTTPS = 10
        SKYPE = 11
        WEB = 12
    End Enum

    ''' <summary>
    ''' Sets the globals the program reads and nothing else assigns: the program folder, the
    ''' settings, books and departments, the lists, the service, the auto-start timer and the
    ''' hand-over from the splash to MainApplication.
    ''' </summary>
    Public Sub InitializeGlobals(ByVal strAppPath As String, ByVal strApplicationName As String)
        appPath = strAppPath
        ApplicationName = strApplicationName
        SettingsBS = New clsStructINISettings
        Books = New AllPhoneBooks
        Departments = New AllDepartments
        colPhonebooksToBeInitialize = New Collection
        garrListAreaCode = New ArrayList
        garrListAreaCodeDomains = New ArrayList
        ReDim garrACDgroups(7)
        sc = New ServiceController
        AutoStart_Timer = New Timer
        objMainApplication_Delegate = AddressOf MainApplication
    End Sub

    ''' <summary>
    ''' Adds a line to the trace list (time first when TraceTimes is set, only the last
    ''' TraceScrollLines lines kept when that is above 0) and, when TraceOn is set, to
    ''' Data\PowerDirectoryLog.txt.
    ''' </summary>
    Public Sub log_add(ByVal strType As String, ByVal strText As String)
        Dim strLine As String = UCase(strType) & ": " & strText
        Try
            If SettingsBS.TraceTimes Then strLine = Format(Now, "yy-MM-dd HH:mm:ss") & " " & strLine
        Catch
        End Try
        Try
            With TraceWindow
                If .InvokeRequired Then
                    .BeginInvoke(New TraceForm.Log_Add_Delegate(AddressOf log_add), New Object() {strType, strText})
                    Exit Sub
                End If
                .lstTrace.Items.Add(strLine)
                If SettingsBS.TraceScrollLines > 0 Then
                    While .lstTrace.Items.Count > SettingsBS.TraceScrollLines
                        .lstTrace.Items.RemoveAt(0)
                    End While
                End If
                .ScrollBottom()
                If SettingsBS.TraceOn Then
                    If .oStreamWriter Is Nothing Then .oStreamWriter = New StreamWriter(appPathData & "PowerDirectoryLog.txt", True)
                    .oStreamWriter.WriteLine(Format(Now, "yy-MM-dd HH:mm:ss") & " " & UCase(strType) & ": " & strText)
                    .oStreamWriter.Flush()
                End If
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The help page's [LANGUAGE]: the two-letter code of the chosen language row.
    ''' </summary>
    Public Function getLanguageString() As String
        Dim arrLang() As String = {"en", "de", "fr", "sv", "es", "it", "hu", "sl"}
        If SettingsBS.resvar >= 0 And SettingsBS.resvar <= 7 Then Return arrLang(SettingsBS.resvar)
        Return "en"
    End Function

    ''' <summary>
    ''' The flag of a country code: Flags\<code>.png beside the program, else a blank image.
    ''' </summary>
    Public Function getFlag(ByVal strCode As String) As Image
        Try
            Dim strFile As String = Path.Combine(Path.Combine(appPath, "Flags"), strCode.ToLower & ".png")
            If File.Exists(strFile) Then Return Image.FromFile(strFile)
        Catch
        End Try
        Return New Bitmap(16, 11)
    End Function

    ''' <summary>
    ''' The shared licence class asks this for a client's address. The configuration program
    ''' serves no clients and holds no licensed count (no code validates), so none is admitted.
    ''' </summary>
    Public Function isIPallowedyyyyy(ByVal IPtoCheck As System.Net.IPAddress) As Boolean
        Return False
    End Function

    Public Sub OpenPropertiesWindow()
        Try
            If PropertiesWindow Is Nothing OrElse PropertiesWindow.IsDisposed Then PropertiesWindow = New PropertiesForm
            PropertiesWindow.Visible = True
            PropertiesWindow.BringToFront()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Connects the trace link to the server (TRACESTART), as the trace page's Connect button does,
    ''' until the server has answered; then the timer stops.
    ''' </summary>
    Private Sub AutoStart_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AutoStart_Timer.Tick
        Try
            If TraceWindow.boolUDPDatareceived Then
                AutoStart_Timer.Stop()
            Else
                TraceWindow.cmdConnect_Click(AutoStart_Timer, EventArgs.Empty)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This machine's country list, in place of Windows' Telephony Country List: the country of
    ''' each locale definition (LC_ADDRESS country_ab2) with its calling code (LC_TELEPHONE
    ''' int_prefix, following "copy"), as "Name        +CC", sorted by name.
    ''' </summary>
    Public Function GetCountryList(Optional ByVal strLocalesPath As String = "/usr/share/i18n/locales") As ArrayList
        Dim colPrefix As New Hashtable
        Dim colCountry As New Hashtable
        Dim arrList As New ArrayList
        Try
            For Each strFile As String In Directory.GetFiles(strLocalesPath)
                Dim strSection As String = ""
                For Each strLine As String In File.ReadAllLines(strFile)
                    Dim strWords() As String = strLine.Trim.Split(New Char() {" "c, ControlChars.Tab}, 2, StringSplitOptions.RemoveEmptyEntries)
                    If strWords.Length = 0 Then Continue For
                    If strWords(0).StartsWith("LC_") Then strSection = strWords(0)
                    If strWords.Length < 2 Then Continue For
                    Dim strValue As String = strWords(1).Trim.Trim(""""c)
                    Dim strName As String = Path.GetFileName(strFile)
                    If strSection = "LC_ADDRESS" And strWords(0) = "country_ab2" Then colCountry(strName) = strValue
                    If strSection = "LC_TELEPHONE" And (strWords(0) = "int_prefix" Or strWords(0) = "copy") Then
                        colPrefix(strName) = IIf(strWords(0) = "copy", "@" & strValue, strValue)
                    End If
                Next
            Next
            Dim colSeen As New Hashtable
            For Each strName As String In colCountry.Keys
                Dim strPrefix As String = CStr(colPrefix(strName))
                Dim i As Integer = 0
                While strPrefix IsNot Nothing AndAlso strPrefix.StartsWith("@") And i < 5
                    strPrefix = CStr(colPrefix(strPrefix.Substring(1)))
                    i += 1
                End While
                Dim strAB2 As String = CStr(colCountry(strName))
                If strPrefix Is Nothing OrElse strPrefix.Length = 0 OrElse strPrefix.StartsWith("@") OrElse colSeen.ContainsKey(strAB2) Then Continue For
                colSeen(strAB2) = True
                Dim strCountry As String = strAB2
                Try
                    strCountry = New System.Globalization.RegionInfo(strAB2).EnglishName
                Catch
                End Try
                arrList.Add(strCountry & "        " & "+" & strPrefix)
            Next
        Catch
        End Try
        arrList.Sort()
        Return arrList
    End Function

End Module

''' <summary>
''' The client's password dialog is not part of this program; its password kinds remain.
''' </summary>
Public Class PasswordForm
    Public Enum enumPWTyp
        User = 0
        Superuser = 1
    End Enum
End Class

''' <summary>
''' The client's user profile; this program only declares a variable of it.
''' </summary>
Public Class clsStrucProfile
    Public Name As String = ""
End Class
