Imports PowerDirectoryConfiguration.modApplication
Module modStartUp
    Public UpgradeMode As Boolean
    Public gStartUp As Boolean = False
    Public UpdateThread As Threading.Thread
    Public WithEvents Update_Timer As New Timer
    Public Sub Start_AutoStartConnection()
        Try
            ' The first tick comes 4 seconds (4000 ms) after the timer starts. It runs only while
            ' SettingsBS.webdialervar is True, and any error leaves the timer as it was.
            AutoStart_Timer.Interval = 4000
            Select Case SettingsBS.webdialervar
                Case True
                    AutoStart_Timer.Enabled = True
                    AutoStart_Timer.Start()
                Case False
                    AutoStart_Timer.Stop()
                    AutoStart_Timer.Enabled = False
            End Select

        Catch ex As Exception

        End Try
    End Sub

    Public Sub Start_LoadAsychPhonebooks()
        Books.AddAllOutlookBooksAsynchStart(gStartUp)
    End Sub
    'MultiThreaded Load appears to be unreliable - just run in chronological order
    'after some debuggin it appears that the outlook function Items. is *not* thread safe.
    'Options:
    ' 1) keep in single threaded model and slow book load
    ' 2) load everything multithreaded except for outlook and any problems get added on second pass
    Public Sub Start_LoadAllPhonebooks()
        Dim stPhonebook As New AllPhoneBooks.strucPhonebook
        ' The list is cleared first so that a repeated call does not add each book twice.
        Books.colPhonebooks.Clear()

        Try
            ' Books are added one at a time on the calling thread, in collection order. An
            ' exception ends the loop, and books already added stay loaded.
            For Each stPhonebook In colPhonebooksToBeInitialize
                Books.AddBook(stPhonebook)
                Select Case stPhonebook.DataSource
                    Case AllPhoneBooks.enumDataSource.GoogleCallerID, AllPhoneBooks.enumDataSource.GoogleContactsCalendar, AllPhoneBooks.enumDataSource.iPhone, AllPhoneBooks.enumDataSource.LDAP, AllPhoneBooks.enumDataSource.LDAPWBAuth, AllPhoneBooks.enumDataSource.LocalTemplate, AllPhoneBooks.enumDataSource.SugarCRM, AllPhoneBooks.enumDataSource.SFDC, AllPhoneBooks.enumDataSource.vCard, AllPhoneBooks.enumDataSource.vCardBatch
                        If stPhonebook.Active = True Then
                        End If
                    Case Else

                        If stPhonebook.Active = True Then
                            'MultiThreadedloading seems to corrupt it 
                        End If
                End Select


            Next
        Catch

        End Try

    End Sub

    Public Sub Start_OtherParameters()
        Try
            ' This has its own Try so a failure here does not stop read_areacode from running.
            sc.ServiceName = "Power Directory Server"
        Catch ex As Exception

        End Try
        Try
            read_areacode()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Every string field starts empty and Restart starts at 0, so unset fields are never Nothing.
    ''' </summary>
    Public Class clsWebUpdateFile

        Public FileName As String = ""
        Public FileVersion As String = ""
        Public FileDate As Date = Nothing
        Public FilePath As String = ""
        Public MinServerName As String = ""
        Public Restart As Integer = 0
    End Class

    Public Sub Start_GUISplitterbars()
        'Journal Parameters
        Try

            modGUI.GUI_SplitState.Journal_Split2Panel1 = False
            modGUI.GUI_SplitState.Journal_Split2Panel2 = True
            ' Default splitter distances are Journal 260, Buddy 30 and Phonebook 240. If an
            ' exception occurs, the later fields keep their previous values.
            modGUI.GUI_SplitState.Journal_SplitPanelDistance = 260

            'Buddy Window Parameters
            modGUI.GUI_SplitState.Buddy_Split2Panel1 = False
            modGUI.GUI_SplitState.Buddy_Split2Panel2 = False
            modGUI.GUI_SplitState.Buddy_SplitPanelDistance = 30

            'Phonebook Window Parameters
            modGUI.GUI_SplitState.Phonebook_Split2Panel1 = False
            modGUI.GUI_SplitState.Phonebook_Split2Panel2 = False
            modGUI.GUI_SplitState.Phonebook_SplitPanelDistance = 240
        Catch ex As Exception

        End Try
    End Sub
    Public Sub Start_GUIGetSizeAndPositionOfWindows()
        'We run the GUI build using the IDE with an empty window just so we have something to debug
        'However we don't actually want it displayed so
        'before we start we hide it
        Try
            ' The main window is hidden before the properties window is shown.
            MainWindow.Visible = False
            ' An existing PropertiesWindow is reused, so repeated calls do not open a second form.
            If PropertiesWindow Is Nothing Then
                PropertiesWindow = New PropertiesForm
            End If
            PropertiesWindow.Show()
        Catch ex As Exception

        End Try
    End Sub


End Module
