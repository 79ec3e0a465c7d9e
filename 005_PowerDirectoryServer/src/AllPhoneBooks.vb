' Keeps the program's phone books in memory as strucPhonebook objects, each with a Collection of
' strucPhonebookData entries, and moves them to and from disk. WriteBook and ReadBook keep each
' book in a per-source CSV cache under appPathData, Create_INIString renders the book list as
' key=value settings text, and ExportToFile writes all active books into one CSV, XML or
' spreadsheet file. AddAllOutlookBooksAsynchStart hands one pending book at a time to a background
' thread through gOLPhonebookWork, and the timer handler calls it again for the next book; when
' none is left to start, the export runs.
Imports System.IO
Imports System.Data.OleDb
Imports System.Text

Public Class AllPhoneBooks

    ''' <summary>
    ''' Every book known to this instance, held in a 1-based VB Collection. GetBookByGUID and
    ''' AddBook use this field, while isBookTypeAvailable, GetResultBook, ReloadAllPhonebooks,
    ''' GetAllLatitudeUsers, Create_INIString and ExportToFile walk Books.colPhonebooks on the
    ''' shared Books object instead.
    ''' </summary>
    Public colPhonebooks As New Collection
    Public Expanded As Boolean
    Private DoubleClickFlag As Boolean
    Private searchinprogress As Integer = 0
    Public PhoneDataResult As AllPhoneBooks.strucPhonebookData
    Public LastSelectedPhonebook As AllPhoneBooks.strucPhonebook
    ''' <summary>
    ''' Declared WithEvents so that TimerStartNextAsynchLoad_Elapsed can handle its Elapsed event,
    ''' which restarts AddAllOutlookBooksAsynchStart for the next pending book. As a
    ''' System.Timers.Timer it raises Elapsed on a thread-pool thread, not on a UI thread.
    ''' </summary>
    Public WithEvents TimerStartNextAsynchLoad As New System.Timers.Timer

    Public Enum enumChrType
        PHONEDIGIT
        PHONEDELIMITER
        OTHER
    End Enum

    Public Enum enumAnalysis
        Name
        NameNumber
        Number
        NumberWithAnalysis
    End Enum

    ''' <summary>
    ''' Explicit values give each member a fixed position from 0 to 9, so reordering the members
    ''' does not change the number that any code reads from them.
    ''' </summary>
    Public Enum enumPhonebookColumn
        POS_ATTRIBUTE_PIC = 0
        POS_NAME = 1
        POS_NUMBER = 2
        POS_EMAIL = 3
        POS_PICTUREPATH = 4
        POS_ATTRIBUTE = 5
        POS_DATASOURCE = 6
        POS_GUID = 7
        POS_ISINTERN = 8
        POS_SERVER = 9
    End Enum


    ''' <summary>
    ''' Members take implicit values from 0 upward in declaration order. WriteBook, ExportToFile and
    ''' ReadBook store and read the attribute as that number, so a new member must go at the end, or
    ''' cached files and exports will map to the wrong attribute.
    ''' </summary>
    Public Enum enumAttribute
        Undefined
        Home
        Business
        Mobile
        Fax
        Intern
        Queue
        Upgradeable
        Parked
        Other
    End Enum


    ''' <summary>
    ''' Values are implicit, counting from 0. Create_INIString writes _SourceType as this number, so
    ''' inserting or reordering members changes which source a saved settings line refers to; add
    ''' new members only at the end. ResultPhonebook is the book that Create_INIString leaves out
    ''' and GetResultBook looks for.
    ''' </summary>
    Public Enum enumDataSource
        ResultPhonebook
        File
        OutlookContacts
        OutlookAdressList
        LotusNotesContacts
        Web
        PBX
        LDAP
        SQL
        BSServerBMS
        BSServerCentral
        DavidContacts
        Excel
        Access
        [ODBC]
        MSExchange
        Google
    End Enum


    ''' <summary>
    ''' Maps an attribute to a fixed uppercase key string. Undefined gives the empty string, and so
    ''' do Upgradeable, Parked and Other, which have no case here and fall through to the final
    ''' Return.
    ''' </summary>
    Public Function GetAttributeImageKey(ByVal attribute As enumAttribute) As String

        Try

            Select Case attribute
                Case enumAttribute.Business
                    Return "BUSINESS"

                Case enumAttribute.Fax
                    Return "FAX"

                Case enumAttribute.Home
                    Return "HOME"

                Case enumAttribute.Intern
                    Return "INTERN"

                Case enumAttribute.Mobile
                    Return "MOBILE"

                Case enumAttribute.Queue
                    Return "QUEUE"

                Case enumAttribute.Undefined
                    Return ""

            End Select


        Catch
        End Try

        Return ""

    End Function


    ''' <summary>
    ''' Parses a one-letter attribute code. It also accepts Q and I, which
    ''' strucPhonebookData.AttributeChar never produces. UCase makes 'b' and 'B' equivalent, and any
    ''' other text, including an empty string, gives Undefined. UniqueStringFrom uses this to turn
    ''' the letter inside the brackets back into an attribute.
    ''' </summary>
    Public Function GetAttributeFromChar(ByVal AttributeChar As String) As enumAttribute

        Try

            Select Case UCase(AttributeChar)
                Case "H"
                    Return enumAttribute.Home
                Case "B"
                    Return enumAttribute.Business
                Case "M"
                    Return enumAttribute.Mobile
                Case "Q"
                    Return enumAttribute.Queue
                Case "I"
                    Return enumAttribute.Intern
                Case Else
                    Return enumAttribute.Undefined
            End Select
        Catch
        End Try

    End Function

    Public Class clsOutlookSynch
        Public Outlookfolder As Object
    End Class

    ''' <summary>
    ''' Returns the trimmed text before the first semicolon: ' 0301234 ; Smith' yields '0301234'. An
    ''' empty first segment returns the empty string set at the start. An exception, for example
    ''' from a null strText, is swallowed and gives the same empty result.
    ''' </summary>
    Public Function GetNumberFromRichText(ByVal strText As String) As String

        Dim strsplit() As String
        Dim strNumber As String
        Dim colPhonebook As New AllPhoneBooks.strucPhonebook
        Dim strucNewPhonedata As AllPhoneBooks.strucPhonebookData

        GetNumberFromRichText = ""

        Try
            strsplit = strText.Split(";")
            strNumber = strsplit(0).Trim
            If strNumber.Length > 0 Then
                Select Case colPhonebook.Data.Count
                    Case 0 'Wenn noch keine Nummern erfasst wurden
                        GetNumberFromRichText = strNumber
                    Case 1 'Wenn nur eine Nummer erfasst wurde
                        strucNewPhonedata = colPhonebook.Data(1)
                        GetNumberFromRichText = strucNewPhonedata.Number
                    Case Else
                        GetNumberFromRichText = strNumber
                End Select
            End If
        Catch
        End Try

    End Function

    ''' <summary>
    ''' Strips one trailing type letter (I, B, H, M or F) from an ID, so 'A1B2H' becomes 'A1B2'. IDs
    ''' of two characters or fewer, and IDs ending in any other character, come back unchanged.
    ''' strucPhonebookData.IDOutlookOnly calls this through Books.
    ''' </summary>
    Function IDOnly(ByVal CompleteOutlookContactID As String) As String

        'Löscht von der ID das I, B, H, M oder F
        IDOnly = CompleteOutlookContactID

        Try

            If CompleteOutlookContactID.Length > 2 Then
                Select Case CompleteOutlookContactID.Substring(CompleteOutlookContactID.Length - 1, 1)
                    Case "I", "B", "H", "M", "F"
                        IDOnly = CompleteOutlookContactID.Substring(0, CompleteOutlookContactID.Length - 1)
                End Select

            End If
        Catch
        End Try

    End Function
    ''' <summary>
    ''' Reports whether any book on the shared Books list has the given DataSource, stopping at the
    ''' first match. An empty list gives False.
    ''' </summary>
    Public Function isBookTypeAvailable(ByVal BookType As enumDataSource) As Boolean
        Dim strucBook As New strucPhonebook

        For Each strucBook In Books.colPhonebooks
            If strucBook.DataSource = BookType Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Returns the first book on the shared Books list whose DataSource is ResultPhonebook, or
    ''' Nothing when there is none, so callers must check for Nothing.
    ''' </summary>
    Public Function GetResultBook() As strucPhonebook
        Dim strucBook As New strucPhonebook

        For Each strucBook In Books.colPhonebooks
            If strucBook.DataSource = enumDataSource.ResultPhonebook Then
                Return strucBook
            End If
        Next
        Return Nothing

    End Function
    ''' <summary>
    ''' Finds a book on this instance's colPhonebooks by its GUID string and returns the first
    ''' match. The function value starts as Nothing, so an unknown GUID yields Nothing; WriteBook
    ''' and ReadBook both return False in that case.
    ''' </summary>
    Function GetBookByGUID(ByVal strGUID As String) As strucPhonebook
        Dim strucPhonebookW As New strucPhonebook
        GetBookByGUID = Nothing
        For Each strucPhonebookW In colPhonebooks
            If strucPhonebookW.GUID = strGUID Then Return strucPhonebookW
        Next

    End Function

    ''' <summary>
    ''' Discards all loaded books and rebuilds them through modStartUp. With StartAfterINIRead
    ''' False, the current books are first queued in colPhonebooksToBeInitialize with
    ''' OutlookAsychLoadFinshed reset, so AddAllOutlookBooksAsynchStart treats each of them as
    ''' pending again. With True, the pending queue is left as it is. Any exception is swallowed.
    ''' </summary>
    Public Sub ReloadAllPhonebooks(ByVal StartAfterINIRead As Boolean)
        gStartUp = False
        Try
            If Not StartAfterINIRead Then
                colPhonebooksToBeInitialize.Clear()
                Dim strucPhonebookW As strucPhonebook
                ' The snapshot must be taken before colPhonebooks is cleared below, because after
                ' the Clear this loop would find nothing to queue. The queue receives references
                ' to the same book objects, so their settings survive the Clear.
                For Each strucPhonebookW In Books.colPhonebooks
                    strucPhonebookW.OutlookAsychLoadFinshed = False
                    colPhonebooksToBeInitialize.Add(strucPhonebookW)
                Next
            End If
            Books.colPhonebooks.Clear()
            modStartUp.Start_LoadAllPhonebooks()
            modStartUp.Start_LoadAsychPhonebooks()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Appends a book to this instance's colPhonebooks. Because NewBook is ByRef, a book created
    ''' here when none was passed, and a GUID generated here when it was blank, both reach the
    ''' caller's variable, so the caller can look the book up later with GetBookByGUID. Returns
    ''' False only when Collection.Add throws.
    ''' </summary>
    Public Function AddBook(Optional ByRef NewBook As strucPhonebook = Nothing) As Boolean
        Try
            If NewBook Is Nothing Then NewBook = New AllPhoneBooks.strucPhonebook
            If NewBook.GUID = "" Then NewBook.GUID = Guid.NewGuid.ToString
            colPhonebooks.Add(NewBook)
        Catch
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Starts the background load of the next pending book. It walks colPhonebooksToBeInitialize in
    ''' order, passes over finished or inactive books, prepares the source-specific connection,
    ''' clears the book's Data and starts thread_AsynchPhonebooks. It then leaves the loop, so at
    ''' most one book is started per call. A book is picked again on each call until its
    ''' OutlookAsychLoadFinshed flag becomes True. When no book could be started, the combined
    ''' export runs and the David and Lotus Notes sessions are closed.
    ''' </summary>
    Public Sub AddAllOutlookBooksAsynchStart()
        Dim dblStarttime As Double = Timer
        Dim BookStarted As Boolean = False
        Dim LotusNotesFolder As String = ""

        Dim strucPhonebook As strucPhonebook

        Try
            gStopSynchronization = False
            ' Any previous worker is aborted and dropped before a new one is built. A Thread
            ' object can be started only once, so every call needs a fresh instance, even when the
            ' previous worker has already finished.
            If thread_AsynchPhonebooks IsNot Nothing Then
                Try
                    thread_AsynchPhonebooks.Abort()
                Catch

                End Try
                thread_AsynchPhonebooks = Nothing
            End If
            ' The same entry point serves every source type. The book it works on is passed
            ' through the global gOLPhonebookWork, not as a thread argument.
            thread_AsynchPhonebooks = New System.Threading.Thread(AddressOf OutlookAddressListBackGroundWorker)

        Catch

        End Try

        Try
            ' With nothing queued there is no background work, so the startup flag gStartUp is
            ' cleared at once.
            If colPhonebooksToBeInitialize.Count = 0 Then gStartUp = False
            For Each strucPhonebook In colPhonebooksToBeInitialize


                ' Books already marked finished are passed over, which is how repeated calls move
                ' through the queue.
                If Not strucPhonebook.OutlookAsychLoadFinshed Then

                    Try

                    Catch Ex As Exception

                    End Try
                    ' Sources without a case here, such as File or Web, are never started by this
                    ' method, and the loop simply moves on. Each case catches and logs its own
                    ' errors, so one broken book does not stop the search for the next one.
                    Select Case strucPhonebook.DataSource
                        Case enumDataSource.OutlookAdressList
                            Try
                                If strucPhonebook.Active Then
                                    OutlookConnectCDO()
                                    ' The OutlookAdressList source needs the gCDOSession produced
                                    ' by OutlookConnectCDO. While that session is Nothing, the
                                    ' book is not started and the loop continues with the next
                                    ' queued book.
                                    If Not (gCDOSession Is Nothing) Then
                                        strucPhonebook.Data.Clear()
                                        ' The chosen book reaches the worker through the shared
                                        ' gOLPhonebookWork. The Exit For right after the start
                                        ' keeps the method to at most one started book per call.
                                        gOLPhonebookWork = strucPhonebook
                                        BookStarted = True
                                        thread_AsynchPhonebooks.Start()
                                        Exit For
                                    End If
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "Outlook Addresses synchronisation error: " & Ex.Message)
                            End Try
                        Case enumDataSource.OutlookContacts
                            Try

                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()
                                    OutlookConnectCDO()
                                    OutlookConnect(True, enumOLIntegration.ALL)
                                    Try
                                        ' The folder is resolved from the stored OutlookFolderID
                                        ' through gobjNameSpace. A failed lookup is swallowed, and
                                        ' the book starts only if gobjOutlookFolder is set
                                        ' afterwards.
                                        gobjOutlookFolder = gobjNameSpace.GetFolderFromID(strucPhonebook.OutlookFolderID)
                                    Catch
                                    End Try

                                    If Not gobjOutlookFolder Is Nothing Then
                                        gOLPhonebookWork = strucPhonebook
                                        BookStarted = True
                                        thread_AsynchPhonebooks.Start()
                                        Exit For
                                    End If
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "Outlook Contacts synchronisation error: " & Ex.Message)
                            End Try
                        Case enumDataSource.LotusNotesContacts
                            Try
                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()

                                    LotusNotesFolder = ""
                                    LotusNotesFolder = strucPhonebook.LotusNotesFolderName
                                    ' An empty LotusNotesFolderName falls back to the database
                                    ' name names.nsf. The server name is trimmed before the
                                    ' database is opened.
                                    If LotusNotesFolder.Length < 1 Then LotusNotesFolder = "names.nsf"
                                    LotusNotesConnect(strucPhonebook.LotusNotesUser, strucPhonebook.LotusNotesPW)
                                    Try
                                        ' Errors while opening the database or its People view are
                                        ' only logged here. They do not stop the book from being
                                        ' handed to the worker below.
                                        gdomDb = gdomSession.GETDATABASE(strucPhonebook.LotusNotesServer.Trim, LotusNotesFolder, True)
                                        gdomView = gdomDb.GETVIEW("People")
                                    Catch Exception As Exception
                                        log_add("FILE", "Lotus Notes cannot open database '" & LotusNotesFolder & "' on server '" & strucPhonebook.LotusNotesServer.Trim & "' : " & Exception.Message)
                                    End Try
                                    gOLPhonebookWork = strucPhonebook
                                    BookStarted = True
                                    thread_AsynchPhonebooks.Start()


                                    Exit For
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "Lotus Notes synchronisation error: " & Ex.Message)
                            End Try
                        Case enumDataSource.DavidContacts
                            Try
                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()
                                    LotusNotesFolder = ""
                                    LotusNotesFolder = strucPhonebook.DavidFolderName
                                    DavidConnect()
                                    ' An empty DavidFolderName selects the archive returned by
                                    ' GetSpecialArchive(106); otherwise the archive is opened by
                                    ' the configured name. The LotusNotesFolder variable only
                                    ' holds that name here.
                                    If LotusNotesFolder.Length < 1 Then
                                        gDavidArchive = gDavidAccount.GetSpecialArchive(106)
                                    Else
                                        gDavidArchive = gDavidAccount.GetArchive(LotusNotesFolder)
                                    End If
                                    gOLPhonebookWork = strucPhonebook
                                    BookStarted = True
                                    thread_AsynchPhonebooks.Start()

                                    Exit For
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "David synchronisation error: " & Ex.Message)
                            End Try
                        ' SQL, LDAP, Excel, Access, ODBC, MSExchange and Google books need no
                        ' connection in this method. Each one just has its Data cleared and is
                        ' handed to the worker through gOLPhonebookWork.
                        Case enumDataSource.SQL
                            Try
                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()
                                    gOLPhonebookWork = strucPhonebook
                                    BookStarted = True
                                    thread_AsynchPhonebooks.Start()

                                    Exit For
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "SQL synchronisation error: " & Ex.Message)
                            End Try
                        Case enumDataSource.LDAP
                            Try
                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()
                                    gOLPhonebookWork = strucPhonebook
                                    BookStarted = True
                                    thread_AsynchPhonebooks.Start()

                                    Exit For
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "LDAP synchronisation error: " & Ex.Message)
                            End Try
                        Case enumDataSource.Excel
                            Try
                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()
                                    gOLPhonebookWork = strucPhonebook
                                    BookStarted = True
                                    thread_AsynchPhonebooks.Start()

                                    Exit For
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "Excel synchronisation error: " & Ex.Message)
                            End Try

                        Case enumDataSource.Access
                            Try
                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()
                                    gOLPhonebookWork = strucPhonebook
                                    BookStarted = True
                                    thread_AsynchPhonebooks.Start()

                                    Exit For
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "MS Access synchronisation error: " & Ex.Message)
                            End Try
                        Case enumDataSource.ODBC
                            Try
                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()
                                    gOLPhonebookWork = strucPhonebook
                                    BookStarted = True
                                    thread_AsynchPhonebooks.Start()

                                    Exit For
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "ODBC synchronisation error: " & Ex.Message)
                            End Try
                        Case enumDataSource.MSExchange
                            Try
                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()
                                    gOLPhonebookWork = strucPhonebook
                                    BookStarted = True
                                    thread_AsynchPhonebooks.Start()

                                    Exit For
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "MSExchange synchronisation error: " & Ex.Message)
                            End Try
                        Case enumDataSource.Google
                            Try
                                If strucPhonebook.Active Then
                                    strucPhonebook.Data.Clear()
                                    gOLPhonebookWork = strucPhonebook
                                    BookStarted = True
                                    thread_AsynchPhonebooks.Start()

                                    Exit For
                                End If
                            Catch Ex As Exception
                                log_add("FILE", "Google Contacts synchronisation error: " & Ex.Message)
                            End Try
                    End Select

                End If
            Next
        Catch

        End Try

        Try
            ' BookStarted is still False here when every queued book is finished, inactive, of an
            ' unhandled source or failed to start. Only then is the combined export written and
            ' the external sessions closed, so the export holds whatever the books contain at this
            ' point.
            If Not BookStarted Then
                Books.ExportToFile()

                'Close LotusNotes
                DavidDisconnect()
                LotusNotesDisconnect()
            End If
        Catch Ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Chooses the field separator from the first positions of comma, semicolon and tab, using
    ''' InStr's 1-based result, where 0 means absent. A candidate replaces the current choice when
    ''' its first occurrence lies further right. For 'Name;Phone' the semicolon (5) beats the
    ''' missing comma (0). For 'a,b;c' the semicolon (4) beats the comma (2). For 'a;b,c' the comma
    ''' (4) stays ahead of the semicolon (2). When none of the three is present, comma is returned.
    ''' </summary>
    Public Function GetSeparatorAutomatic(ByVal strRecord As String) As String
        Dim Separator As String = ","
        Try
            If InStr(strRecord, ";") > InStr(strRecord, Separator) Then Separator = ";"
            ' The tab is compared only with whichever of comma or semicolon won, so it wins only
            ' when its first position lies after that one.
            If InStr(strRecord, Chr(9)) > InStr(strRecord, Separator) Then Separator = Chr(9)
        Catch
        End Try

        Return Separator

    End Function

    ''' <summary>
    ''' Collects every entry with a non-empty Latitude from the active books on the shared Books
    ''' list. Each book is guarded separately, so an item that is not a strucPhonebookData ends only
    ''' that book's scan. The result holds the same entry objects, not copies.
    ''' </summary>
    Public Function GetAllLatitudeUsers() As ArrayList

        Dim arrFoundUser As New ArrayList
        Dim wrkBook As strucPhonebook
        Dim wrkPhoneData As strucPhonebookData

        Try
            For Each wrkBook In Books.colPhonebooks
                Try
                    If wrkBook.Active Then
                        For Each wrkPhoneData In wrkBook.Data
                            If wrkPhoneData.Latitude.Length > 0 Then arrFoundUser.Add(wrkPhoneData)
                        Next
                    End If
                Catch

                End Try

            Next
        Catch

        End Try

        Return arrFoundUser
    End Function


    ''' <summary>
    ''' Splits one record into columns and honours quotes. A field that starts with a double or
    ''' single quote runs to the next occurrence of that quote followed by the separator, so a
    ''' separator inside the quotes does not split it; other fields run to the next separator.
    ''' Traced with a comma separator: '"A,1",B' gives 'A,1' and 'B'; 'a,,b' gives 'a', '' and 'b';
    ''' 'a,b,' gives 'a', 'b' and a final ''. The scan jumps past each field by moving the loop
    ''' counter i.
    ''' </summary>
    Public Function GetArrayFromSeparatedString(ByVal strRecord As String, ByVal separator As String) As ArrayList

        Dim strRecordW As String = strRecord
        Dim columns As New ArrayList
        Dim Quote As String = ","
        Dim PosQuote As Integer = 0
        Dim PosSeparator As Integer = 0

        Dim i As Integer

        Try
            For i = 0 To strRecordW.Length - 1
                Try
                    If strRecordW.Substring(i, 1) = Chr(34) Or strRecordW.Substring(i, 1) = Chr(39) Then 'Behandlung von Anführungszeichen
                        Quote = strRecordW.Substring(i, 1) & separator
                        PosQuote = strRecordW.IndexOf(Quote, i)
                        ' No closing quote followed by a separator was found. The field then ends
                        ' at the next separator, and its opening quote is skipped. If there is no
                        ' separator either, the field is the rest of the record without its first
                        ' and last characters, so '"X"' on its own yields 'X'.
                        If PosQuote < 0 Then 'Alles wie bisher, wenn kein Anführungszeichen mit nachfolgendem Trennzeichen kam
                            PosSeparator = strRecordW.IndexOf(separator, i)
                            If PosSeparator < 0 Then
                                columns.Add(strRecordW.Substring(i + 1, strRecordW.Length - i - 2))
                                Exit For
                            Else
                                ' Only the opening quote is dropped here. Any closing quote before
                                ' the separator stays in the value, so '"A" ,B' gives 'A" ' as the
                                ' first column.
                                columns.Add(strRecordW.Substring(i + 1, PosSeparator - i - 1))
                                i = PosSeparator
                            End If
                        Else
                            columns.Add(strRecordW.Substring(i + 1, PosQuote - i - 1))
                            ' i is moved to the separator after the closing quote, and the For
                            ' loop's increment then lands on the first character of the next
                            ' field. For '"A",B', PosQuote is 2, i becomes 3, and the next pass
                            ' starts at 'B' at index 4.
                            i = PosQuote + Quote.Length - 1
                        End If

                    Else
                        ' Unquoted field: it ends at the next separator, or at the end of the
                        ' record when no separator is left.
                        Quote = separator
                        PosSeparator = strRecordW.IndexOf(Quote, i)
                        If PosSeparator < 0 Then
                            columns.Add(strRecordW.Substring(i))
                            Exit For
                        Else
                            columns.Add(strRecordW.Substring(i, PosSeparator - i))
                            ' When the separator is the very last character, the loop ends before
                            ' another pass could add the empty trailing field, so that field is
                            ' added here.
                            If strRecordW.Length = PosSeparator + 1 Then columns.Add("") 'Handelt es sich um das letzte Element mit anschließendem Trenner wird noch ein leerer Klartext angefügt!
                            i = PosSeparator
                        End If
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
        Return columns
    End Function
    ''' <summary>
    ''' Returns the column names offered for a plain-file book. With FirstRecord True and an
    ''' existing file, the first line is split with the given separator, or with an auto-detected
    ''' one when separator is Nothing or empty, and each name is trimmed. Otherwise it returns 99
    ''' generated names: the resource text arrRes(SettingsBS.resvar, 1910) followed by a space and a
    ''' number from 1 to 99. ReadBook recovers the column number from the last two characters of
    ''' such a generated name.
    ''' </summary>
    Function FileGetFieldList(ByVal strFileName As String, ByVal separator As String, ByVal FirstRecord As Boolean) As ArrayList
        Dim arrColumns As ArrayList
        Dim fieldlist As New ArrayList
        Dim ExxternalField As String
        Dim objStreamReader As StreamReader = Nothing
        Dim strRecord As String = ""
        Dim var As Integer

        Try
            ' A file that does not exist takes the generated-name branch below, the same as
            ' FirstRecord False.
            If FirstRecord AndAlso File.Exists(strFileName) Then
                objStreamReader = New StreamReader(strFileName, True)
                ' On an empty file ReadLine returns Nothing and the Trim throws. The Catch
                ' swallows it, the Finally closes the reader, and an empty list is returned.
                strRecord = objStreamReader.ReadLine
                strRecord = strRecord.Trim
                If separator Is Nothing Then separator = ""
                If separator.Length = 0 Then
                    separator = GetSeparatorAutomatic(strRecord)
                End If

                arrColumns = GetArrayFromSeparatedString(strRecord, separator)

                For Each ExxternalField In arrColumns
                    Try
                        fieldlist.Add(ExxternalField.Trim)
                    Catch
                    End Try
                Next
                objStreamReader.Close()
            Else
                For var = 1 To 99
                    fieldlist.Add(arrRes(SettingsBS.resvar, 1910) & " " & var)
                Next
            End If
        Catch
        Finally
            ' Closing in Finally covers every path, including the one that already closed the
            ' reader above. Calling Close a second time on a StreamReader does not throw.
            If objStreamReader IsNot Nothing Then objStreamReader.Close()
        End Try

        Return fieldlist
    End Function

    ''' <summary>
    ''' Links one source column (FieldName) to the attribute given to the numbers read from it.
    ''' Items of this class fill strucPhonebook.arrFieldPhoneList, and for each file row ReadBook
    ''' creates one entry per item.
    ''' </summary>
    Public Class clsFieldPhoneData
        Public Attribute As enumAttribute = enumAttribute.Undefined
        Public FieldName As String = ""
    End Class

    ''' <summary>
    ''' Guesses an attribute from the number's length, but only for entries that are still Undefined
    ''' and have a number. A number of at most SettingsBS.intMaxDigitInternalNumber characters
    ''' becomes Intern, and a longer one becomes Business. With a limit of 4, '1234' is Intern and
    ''' '0301234567' is Business. Every character counts, so '+49 30' has length 6. ReadBook calls
    ''' this for every entry it adds.
    ''' </summary>
    Public Sub EvaluatePhonedata(ByRef Phonedata As AllPhoneBooks.strucPhonebookData)
        Try
            If Phonedata.Attribute <> AllPhoneBooks.enumAttribute.Undefined Then Exit Sub
            If Phonedata.Number.Length = 0 Then Exit Sub

            If Phonedata.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                Phonedata.Attribute = AllPhoneBooks.enumAttribute.Intern
            Else
                Phonedata.Attribute = AllPhoneBooks.enumAttribute.Business
            End If
        Catch
        End Try

    End Sub


    ''' <summary>
    ''' Settings and contents of one phone book. DataSource decides which of the many
    ''' source-specific fields matter, both for Create_INIString and for the cache file name built
    ''' in WriteBook and ReadBook. Data holds the book's strucPhonebookData entries in a 1-based
    ''' Collection. GUID is the key by which books are found and to which entries point through
    ''' PhoneBookGUID.
    ''' </summary>
    Public Class strucPhonebook

        Public Name As String = ""
        Public Department As String = ""
        Public FileName As String = ""
        Public FileRecordDescription As Boolean = False
        Public URL As String = ""
        Public URLSearch As String = ""
        Public URLSearchName As String = ""
        Public AutoLink As Boolean = True
        Public ACDLoggedOn As Boolean = False
        Public AutoLinkParam As String = "0,5"
        Public Speech As Boolean = False
        Public Active As Boolean = True
        Public DataSource As enumDataSource
        Public OutlookFolderID As String = ""
        Public OutlookFolderName As String = ""
        Public OutlookAsychLoadFinshed As Boolean
        Public LotusNotesFolderName As String = ""
        Public LotusNotesUser As String = ""
        Public LotusNotesPW As String = ""
        Public LotusNotesServer As String = ""
        Public DavidFolderName As String = ""
        Public LDAPServerName As String = ""
        Public LDAPDN As String = ""
        ''' <summary>
        ''' 389 is the standard LDAP port.
        ''' </summary>
        Public LDAPPort As Integer = 389
        Public LDAPFilter As String = ""
        Public LDAPUser As String = ""
        Public LDAPPW As String = ""
        Public LDAPSizeLimit As Integer = 0
        Public LDAPPageSize As Integer = 0
        Public ExcelFileName As String = ""
        Public ExcelSheetName As String = ""
        Public AccessFileName As String = ""
        Public AccessTableName As String = ""
        Public ODBCUser As String = ""
        Public ODBCPW As String = ""
        Public ODBCName As String = ""
        Public ODBCTableName As String = ""
        Public SQLServerName As String = ""
        Public SQLDatabase As String = ""
        Public SQLTable As String = ""
        Public SQLUser As String = ""
        Public SQLPW As String = ""
        ''' <summary>
        ''' For File books, ReadBook turns these Field* settings into 1-based column numbers.
        ''' Without a header line, the number comes from the last two characters of a generated
        ''' name; with a header, the name is looked up among the header's columns. A blank setting
        ''' leaves the field unmapped.
        ''' </summary>
        Public FieldName1 As String = ""
        Public FieldName2 As String = ""
        Public FieldName3 As String = ""
        Public FieldAddress1 As String = ""
        Public FieldAddress2 As String = ""
        Public FieldAddress3 As String = ""
        Public FieldAddress4 As String = ""
        Public FieldEmail As String = ""
        Public FieldCompany As String = ""
        Public FieldLatitude As String = ""
        Public FieldPhone As String = ""

        ''' <summary>
        ''' Holds clsFieldPhoneData items. For File books, ReadBook makes one entry per item and
        ''' row, so an empty list means the file's rows produce no entries.
        ''' </summary>
        Public arrFieldPhoneList As New ArrayList

        Public FieldTSAPIServer As String = ""
        Public FieldID As String = ""
        Public SynchAtStartup As Boolean = True
        Public ColumnsOrder As String = "" 'Column name and order of listview columns
        Public ColumnsWidth As String = "" 'Columns and width of listview columns
        Public PopUp As Boolean = False
        ''' <summary>
        ''' ReadBook adds entries here, and ReadBook and AddAllOutlookBooksAsynchStart empty it with
        ''' Clear. Indexes start at 1, and isNumberAndNameExisting depends on that.
        ''' </summary>
        Public Data As New Collection

        Public ListViewIndex As Integer
        Public WebViewIndex As Integer
        Public CutTrunkAccessCode As Boolean = False
        Public BestMatch As Boolean = False
        Public BestMatchDigits As String = ""
        Public CommonBook As Boolean = False
        Public MSExchangeServer As String = ""
        Public MSExchangeUser As String = ""
        Public MSExchangePW As String = ""
        Public MSExchangeFolderName As String = ""
        Public MSExchangeDataSource As String = "MSDAIPP.DSO"
        Public MSExchangeFolderType As Integer = 0
        Public MSExchangeMethod As Integer = 0
        Public MSExchangeSSL As Boolean = False
        Public MSExchangeFolderID As String = ""
        Public GoogleUser As String = ""
        Public GooglePW As String = ""
        ''' <summary>
        ''' Set by AddBook when blank. WriteBook and ReadBook find the book by this value, and
        ''' ReadBook copies it into each entry's PhoneBookGUID.
        ''' </summary>
        Public GUID As String = ""

        ''' <summary>
        ''' Reports whether an entry with exactly the same Name and Number is already in Data. It
        ''' scans from the last item down to item 1 and returns at the first match. Items that
        ''' cannot be cast to strucPhonebookData are skipped, and an empty Data gives False.
        ''' </summary>
        Function isNumberAndNameExisting(ByVal PhoneData As strucPhonebookData) As Boolean

            Dim TestPhoneData As strucPhonebookData
            Dim int_Count As Integer

            Try


                For int_Count = Data.Count To 1 Step -1
                    Try
                        TestPhoneData = CType(Data.Item(int_Count), strucPhonebookData)
                        If TestPhoneData.Name = PhoneData.Name And TestPhoneData.Number = PhoneData.Number Then
                            Return True
                        End If
                    Catch

                    End Try

                Next
            Catch Ex As Exception
                log_add("FILE", "Error 1 in Books.isNumberAndNameExisting: " & Ex.Message)
            End Try


            Return False


        End Function
    End Class
    ''' <summary>
    ''' Pairs a book with one of its entries so both can be passed around as one object. Both fields
    ''' start as Nothing.
    ''' </summary>
    Public Class clsPhonebookAndData
        Public Book As strucPhonebook = Nothing
        Public Data As strucPhonebookData = Nothing
    End Class

    ''' <summary>
    ''' One contact number. A person with several numbers becomes several entries, one per number,
    ''' as ReadBook's per-phone-column loop shows. The class is marked Serializable so instances can
    ''' go through .NET serialization, which requires the types of Coordinates and Department to be
    ''' serializable as well.
    ''' </summary>
    <Serializable()> _
    Public Class strucPhonebookData

        Public Name As String = ""
        Public UniqueName As String = ""
        Public Company As String = ""
        Public Number As String = ""
        Public Server As String = ""
        Public Address As String = ""
        Public User As String = ""
        Public Email As String = ""
        Public DataSource As enumDataSource
        Public PhoneBookGUID As String = ""
        Public isIntern As Boolean
        Public Attribute As enumAttribute
        Public ID As String = "" 'Unikale ID von Outlook-ID von CTI
        Public URI As String = ""

        Public PicturePathName As String = ""
        Public ForcedSave As Boolean = False
        ''' <summary>
        ''' ReadBook fills this with the book's Name when it loads a cache file, and ExportToFile
        ''' writes it as the SOURCE field.
        ''' </summary>
        Public DataWebSource As String = ""
        Public LDAP_mobile As String = ""
        Public LDAP_homephone As String = ""
        Public LDAP_facsimileTelephoneNumber As String = ""
        Public Coordinates As New clsCoordinates
        Public Department As clsDepartment
        Public Latitude As String = ""

        Public Enum Stature
            FirstGreaterThanSecond
            SecondGreaterThanFirst
            Equal
        End Enum

        ''' <summary>
        ''' The ID with one trailing type letter removed, through IDOnly on the shared Books object.
        ''' </summary>
        Public ReadOnly Property IDOutlookOnly() As String
            Get
                Return Books.IDOnly(ID)
            End Get
        End Property
        ''' <summary>
        ''' One-letter code that UniqueStringTo writes into display strings and GetAttributeFromChar
        ''' reads back. Only Home, Business and Mobile have letters. Every other attribute,
        ''' including Intern, gives an empty string, so these come back as Undefined after a round
        ''' trip.
        ''' </summary>
        Public ReadOnly Property AttributeChar() As String
            Get
                Dim Val As String = ""
                Select Case Attribute
                    Case enumAttribute.Home
                        Val = "H"
                    Case enumAttribute.Business
                        Val = "B"
                    Case enumAttribute.Mobile
                        Val = "M"
                    Case Else
                        Val = ""
                End Select

                Return Val
            End Get
        End Property

        ''' <summary>
        ''' Localised attribute name, taken from the arrRes resource table for the language in
        ''' SettingsBS.resvar. Undefined, any attribute without a case, and a failed lookup all give
        ''' an empty string.
        ''' </summary>
        Public ReadOnly Property AttributeName() As String
            Get
                Dim Val As String = ""
                Try
                    Select Case Attribute
                        Case enumAttribute.Home
                            Val = arrRes(SettingsBS.resvar, 1082)
                        Case enumAttribute.Business
                            Val = arrRes(SettingsBS.resvar, 1081)
                        Case enumAttribute.Mobile
                            Val = arrRes(SettingsBS.resvar, 1083)
                        Case enumAttribute.Intern
                            Val = arrRes(SettingsBS.resvar, 1084)
                        Case enumAttribute.Queue
                            Val = arrRes(SettingsBS.resvar, 1020)
                        Case enumAttribute.Fax
                            Val = arrRes(SettingsBS.resvar, 1086)
                        Case enumAttribute.Undefined
                            Val = ""
                        Case Else
                            Val = ""
                    End Select
                Catch
                End Try

                Return Val
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Builds the display form 'Name (L Number)', where L is AttributeChar. Name 'Smith', attribute
    ''' Business and number '123' give 'Smith (B 123)'. An attribute without a letter gives 'Smith (
    ''' 123)'. An entry without a name gives only the number. UniqueStringFrom parses this form
    ''' back.
    ''' </summary>
    Function UniqueStringTo(ByVal PhoneData As strucPhonebookData) As String

        UniqueStringTo = ""

        Try
            If PhoneData.Name.Length < 1 Then
                UniqueStringTo = PhoneData.Number
            Else
                UniqueStringTo = PhoneData.Name & " (" & PhoneData.AttributeChar & " " & PhoneData.Number & ")"
            End If
        Catch
        End Try

    End Function

    ''' <summary>
    ''' Parses the form built by UniqueStringTo. In 'Smith (B 123)' the opening bracket is at
    ''' 1-based position 7, and the closing bracket must be at the end of the trimmed text, position
    ''' 13. The number between them, ' 123', is trimmed to '123'. The letter and the name are read
    ''' only if clsGeneral.getAddresstype calls that number a phone number. Text without a bracket,
    ''' or with anything after the closing bracket, gives an entry with empty Name and Number and
    ''' attribute Undefined.
    ''' </summary>
    Function UniqueStringFrom(ByVal UniqueString As String) As strucPhonebookData

        Dim returnData As New strucPhonebookData
        Dim Attr As String = ""
        Dim Number As String = ""
        Dim name As String = ""
        Dim Bracket As Integer
        Dim CloseBracket As Integer

        Try
            Bracket = InStr(UniqueString, "(")
            If Bracket > 0 Then
                CloseBracket = clsGeneral.InStringEnhanced(UniqueString, ")", True)
                If CloseBracket = UniqueString.Trim.Length Then
                    ' Bracket is 1-based, so as a 0-based index Bracket + 1 skips both the bracket
                    ' and the letter. For position 7 the substring starts at index 8 and takes 13
                    ' - 7 - 2 = 4 characters, ' 123'.
                    Number = UniqueString.Substring(Bracket + 1, CloseBracket - Bracket - 2).Trim
                    If clsGeneral.getAddresstype(Number) = clsGeneral.enumAddressType.Phonenumber Then
                        ' Index 7, one past the bracket, holds the letter. An entry shown without
                        ' a letter gives a space here, which Trim turns into an empty string and
                        ' GetAttributeFromChar into Undefined.
                        Attr = UniqueString.Substring(Bracket, 1).Trim
                        ' Taking Bracket - 2 characters drops the bracket and the space before it:
                        ' 7 - 2 = 5 characters give 'Smith'.
                        name = UniqueString.Substring(0, Bracket - 2).Trim
                    End If

                End If
            End If

        Catch

        End Try

        ' The number is returned even when getAddresstype rejected it; name and attribute then
        ' stay empty and Undefined.
        returnData.Number = Number
        returnData.Name = name
        returnData.Attribute = Books.GetAttributeFromChar(Attr)

        Return returnData
    End Function

    ''' <summary>
    ''' Serialises the book list, except the ResultPhonebook, into key=value lines joined with
    ''' vbNewLine. Each book starts with a Phonebook= line, followed by underscore-prefixed keys
    ''' that belong to it: first the common keys, then only those its DataSource uses. Booleans go
    ''' through clsGeneral.yesno, and enums are written as their numeric values.
    ''' </summary>
    Public Function Create_INIString() As String

        Dim ColBook As strucPhonebook = Nothing
        Dim ColData As New strucPhonebookData
        Dim collist As New ArrayList
        Dim Output As String = ""

        For Each ColBook In Books.colPhonebooks
            If Not (ColBook.DataSource = enumDataSource.ResultPhonebook) Then
                collist.Add("Phonebook=" & ColBook.Name)
                collist.Add("_Active=" & clsGeneral.yesno(ColBook.Active))
                ' Concatenating the enum writes its number, for example 8 for SQL, so this value
                ' depends on the member order of enumDataSource.
                collist.Add("_SourceType=" & ColBook.DataSource)
                collist.Add("_Speech=" & clsGeneral.yesno(ColBook.Speech))
                collist.Add("_CommonBook=" & clsGeneral.yesno(ColBook.CommonBook))
                collist.Add("_SynchAtStartup=" & clsGeneral.yesno(ColBook.SynchAtStartup))
                collist.Add("_ColumnsOrder=" & ColBook.ColumnsOrder)
                collist.Add("_ColumnsWidth=" & ColBook.ColumnsWidth)

                ' Sources without a case here, namely PBX, BSServerCentral, MSExchange and Google,
                ' get only the common keys.
                Select Case ColBook.DataSource
                    Case enumDataSource.File
                        collist.Add("_FileName=" & ColBook.FileName)
                        collist.Add("_FileRecordDescription=" & clsGeneral.yesno(ColBook.FileRecordDescription))
                        collist.Add("_FieldName1=" & ColBook.FieldName1)
                        collist.Add("_FieldName2=" & ColBook.FieldName2)
                        collist.Add("_FieldName3=" & ColBook.FieldName3)
                        collist.Add("_FieldAddress1=" & ColBook.FieldAddress1)
                        collist.Add("_FieldAddress2=" & ColBook.FieldAddress2)
                        collist.Add("_FieldAddress3=" & ColBook.FieldAddress3)
                        collist.Add("_FieldAddress4=" & ColBook.FieldAddress4)
                        collist.Add("_FieldPhone=" & ColBook.FieldPhone)
                        collist.Add("_FieldEmail=" & ColBook.FieldEmail)
                        collist.Add("_FieldCompany=" & ColBook.FieldCompany)
                        collist.Add("_FieldLatitude=" & ColBook.FieldLatitude)
                        collist.Add("_FieldTSAPIServer=" & ColBook.FieldTSAPIServer)
                        collist.Add("_FieldID=" & ColBook.FieldID)
                    Case enumDataSource.BSServerBMS
                        collist.Add("_CutTrunkAccessCode=" & clsGeneral.yesno(ColBook.CutTrunkAccessCode))
                    Case enumDataSource.Web
                        collist.Add("_URL=" & ColBook.URL)
                        collist.Add("_URLSearch=" & ColBook.URLSearch)
                        collist.Add("_URLSearchName=" & ColBook.URLSearchName)
                        collist.Add("_AutoLink=" & clsGeneral.yesno(ColBook.AutoLink))
                        collist.Add("_AutoLinkParam=" & ColBook.AutoLinkParam)
                        collist.Add("_ACDLoggedOn=" & clsGeneral.yesno(ColBook.ACDLoggedOn))

                    Case enumDataSource.OutlookContacts
                        collist.Add("_OutlookFolderID=" & ColBook.OutlookFolderID)
                        collist.Add("_OutlookFolderName=" & ColBook.OutlookFolderName)
                        collist.Add("_Popup=" & clsGeneral.yesno(ColBook.PopUp))

                    Case enumDataSource.OutlookAdressList
                        collist.Add("_OutlookFolderID=" & ColBook.OutlookFolderID)
                        collist.Add("_OutlookFolderName=" & ColBook.OutlookFolderName)
                        collist.Add("_Popup=" & clsGeneral.yesno(ColBook.PopUp))

                    Case enumDataSource.LotusNotesContacts
                        collist.Add("_LotusNotesFolderName=" & ColBook.LotusNotesFolderName)
                        collist.Add("_LotusNotesUser=" & ColBook.LotusNotesUser)
                        collist.Add("_LotusNotesPW=" & ColBook.LotusNotesPW)
                        collist.Add("_LotusNotesServer=" & ColBook.LotusNotesServer)

                    Case enumDataSource.DavidContacts
                        collist.Add("_DavidFolderName=" & ColBook.DavidFolderName)

                    Case enumDataSource.SQL
                        collist.Add("_SQLServerName=" & ColBook.SQLServerName)
                        collist.Add("_SQLDatabase=" & ColBook.SQLDatabase)
                        collist.Add("_SQLTable=" & ColBook.SQLTable)
                        collist.Add("_SQLUser=" & ColBook.SQLUser)
                        collist.Add("_SQLPW=" & ColBook.SQLPW)
                        collist.Add("_FieldName1=" & ColBook.FieldName1)
                        collist.Add("_FieldName2=" & ColBook.FieldName2)
                        collist.Add("_FieldName3=" & ColBook.FieldName3)
                        collist.Add("_FieldAddress1=" & ColBook.FieldAddress1)
                        collist.Add("_FieldAddress2=" & ColBook.FieldAddress2)
                        collist.Add("_FieldAddress3=" & ColBook.FieldAddress3)
                        collist.Add("_FieldAddress4=" & ColBook.FieldAddress4)
                        collist.Add("_FieldPhone=" & ColBook.FieldPhone)
                        collist.Add("_FieldEmail=" & ColBook.FieldEmail)
                        collist.Add("_FieldCompany=" & ColBook.FieldCompany)
                        collist.Add("_FieldLatitude=" & ColBook.FieldLatitude)
                        collist.Add("_FieldTSAPIServer=" & ColBook.FieldTSAPIServer)
                        collist.Add("_FieldID=" & ColBook.FieldID)
                        collist.Add("_CutTrunkAccessCode=" & clsGeneral.yesno(ColBook.CutTrunkAccessCode))

                    Case enumDataSource.LDAP
                        collist.Add("_LDAPServerName=" & ColBook.LDAPServerName)
                        collist.Add("_LDAPDN=" & ColBook.LDAPDN)
                        collist.Add("_LDAPPort=" & ColBook.LDAPPort)
                        collist.Add("_LDAPFilter=" & ColBook.LDAPFilter)
                        collist.Add("_LDAPUser=" & ColBook.LDAPUser)
                        collist.Add("_LDAPPW=" & ColBook.LDAPPW)
                        collist.Add("_LDAPSizeLimit=" & ColBook.LDAPSizeLimit)
                        collist.Add("_LDAPPageSize=" & ColBook.LDAPPageSize)

                        collist.Add("_FieldName1=" & ColBook.FieldName1)
                        collist.Add("_FieldName2=" & ColBook.FieldName2)
                        collist.Add("_FieldName3=" & ColBook.FieldName3)
                        collist.Add("_FieldAddress1=" & ColBook.FieldAddress1)
                        collist.Add("_FieldAddress2=" & ColBook.FieldAddress2)
                        collist.Add("_FieldAddress3=" & ColBook.FieldAddress3)
                        collist.Add("_FieldAddress4=" & ColBook.FieldAddress4)
                        collist.Add("_FieldPhone=" & ColBook.FieldPhone)
                        collist.Add("_FieldEmail=" & ColBook.FieldEmail)
                        collist.Add("_FieldCompany=" & ColBook.FieldCompany)

                        collist.Add("_FieldLatitude=" & ColBook.FieldLatitude)
                        collist.Add("_FieldTSAPIServer=" & ColBook.FieldTSAPIServer)
                        collist.Add("_FieldID=" & ColBook.FieldID)

                    Case enumDataSource.Excel
                        collist.Add("_ExcelFileName=" & ColBook.ExcelFileName)
                        collist.Add("_ExcelSheetName=" & ColBook.ExcelSheetName)

                        collist.Add("_FieldName1=" & ColBook.FieldName1)
                        collist.Add("_FieldName2=" & ColBook.FieldName2)
                        collist.Add("_FieldName3=" & ColBook.FieldName3)
                        collist.Add("_FieldAddress1=" & ColBook.FieldAddress1)
                        collist.Add("_FieldAddress2=" & ColBook.FieldAddress2)
                        collist.Add("_FieldAddress3=" & ColBook.FieldAddress3)
                        collist.Add("_FieldAddress4=" & ColBook.FieldAddress4)
                        collist.Add("_FieldPhone=" & ColBook.FieldPhone)
                        collist.Add("_FieldEmail=" & ColBook.FieldEmail)
                        collist.Add("_FieldCompany=" & ColBook.FieldCompany)
                        collist.Add("_FieldLatitude=" & ColBook.FieldLatitude)
                        collist.Add("_FieldTSAPIServer=" & ColBook.FieldTSAPIServer)
                        collist.Add("_FieldID=" & ColBook.FieldID)

                    Case enumDataSource.Access
                        collist.Add("_AccessFileName=" & ColBook.AccessFileName)
                        collist.Add("_AccessTable=" & ColBook.AccessTableName)

                        collist.Add("_FieldName1=" & ColBook.FieldName1)
                        collist.Add("_FieldName2=" & ColBook.FieldName2)
                        collist.Add("_FieldName3=" & ColBook.FieldName3)
                        collist.Add("_FieldAddress1=" & ColBook.FieldAddress1)
                        collist.Add("_FieldAddress2=" & ColBook.FieldAddress2)
                        collist.Add("_FieldAddress3=" & ColBook.FieldAddress3)
                        collist.Add("_FieldAddress4=" & ColBook.FieldAddress4)
                        collist.Add("_FieldPhone=" & ColBook.FieldPhone)
                        collist.Add("_FieldEmail=" & ColBook.FieldEmail)
                        collist.Add("_FieldCompany=" & ColBook.FieldCompany)
                        collist.Add("_FieldLatitude=" & ColBook.FieldLatitude)
                        collist.Add("_FieldTSAPIServer=" & ColBook.FieldTSAPIServer)
                        collist.Add("_FieldID=" & ColBook.FieldID)

                    Case enumDataSource.ODBC
                        collist.Add("_ODBCName=" & ColBook.ODBCName)
                        collist.Add("_ODBCTable=" & ColBook.ODBCTableName)
                        collist.Add("_ODBCUser=" & ColBook.ODBCUser)
                        collist.Add("_ODBCPW=" & ColBook.ODBCPW)

                        collist.Add("_FieldName1=" & ColBook.FieldName1)
                        collist.Add("_FieldName2=" & ColBook.FieldName2)
                        collist.Add("_FieldName3=" & ColBook.FieldName3)
                        collist.Add("_FieldAddress1=" & ColBook.FieldAddress1)
                        collist.Add("_FieldAddress2=" & ColBook.FieldAddress2)
                        collist.Add("_FieldAddress3=" & ColBook.FieldAddress3)
                        collist.Add("_FieldAddress4=" & ColBook.FieldAddress4)
                        collist.Add("_FieldPhone=" & ColBook.FieldPhone)
                        collist.Add("_FieldEmail=" & ColBook.FieldEmail)
                        collist.Add("_FieldCompany=" & ColBook.FieldCompany)
                        collist.Add("_FieldLatitude=" & ColBook.FieldLatitude)
                        collist.Add("_FieldTSAPIServer=" & ColBook.FieldTSAPIServer)
                        collist.Add("_FieldID=" & ColBook.FieldID)

                End Select
            End If

        Next

        ' Join places vbNewLine only between lines, so the text has no trailing line break. A list
        ' that is empty or holds only the result book gives an empty string.
        Output = Join(collist.ToArray, vbNewLine)

        Return Output

    End Function

    ''' <summary>
    ''' Saves one book's entries to its cache CSV under appPathData, overwriting the old file in
    ''' UTF-16 (Encoding.Unicode). The book is PhonebookToWrite when one is given, otherwise the
    ''' book found by strGUID; a failed lookup returns False. Each entry becomes one comma-separated
    ''' line: Name, Number, ID, Email, Attribute as a number, PicturePathName, Server and Address.
    ''' Returns False when the file cannot be opened. Sources outside the list below write nothing
    ''' and still return True.
    ''' </summary>
    Function WriteBook(ByVal strGUID As String, Optional ByVal PhonebookToWrite As strucPhonebook = Nothing) As Boolean

        Dim objStreamWriter As StreamWriter
        Dim TempData As New strucPhonebookData
        Dim pathSub As String = ""
        Dim TempBook As strucPhonebook = Nothing
        Dim SuccessWriteBook As Boolean = False

        Try
            If Not (PhonebookToWrite Is Nothing) Then
                TempBook = PhonebookToWrite
            Else
                TempBook = GetBookByGUID(strGUID)
            End If

            If TempBook Is Nothing Then
                Return False
            Else

                Select Case TempBook.DataSource
                    Case enumDataSource.LotusNotesContacts, enumDataSource.Access, enumDataSource.BSServerCentral, _
                    enumDataSource.OutlookContacts, enumDataSource.LDAP, enumDataSource.SQL, enumDataSource.BSServerBMS, _
                         enumDataSource.DavidContacts, enumDataSource.Excel, enumDataSource.File, _
                        enumDataSource.ODBC, enumDataSource.MSExchange, enumDataSource.OutlookAdressList, enumDataSource.Google

                        ' The file name must be derived exactly as in ReadBook, because ReadBook
                        ' finds the cache only by rebuilding this path, so a change to one formula
                        ' needs the same change in the other. For example, an SQL book on server
                        ' S, database D and table T is stored as appPathData & 'S_D_T.csv', after
                        ' invalid file name characters are replaced.
                        Select Case TempBook.DataSource
                            Case enumDataSource.File
                                pathSub = TempBook.FileName
                                ' A File book's own file name without a backslash is taken as
                                ' relative to appPathData. A name that contains a backslash is
                                ' used as given.
                                If InStr(pathSub, "\") = 0 Then pathSub = appPathData & pathSub

                            Case enumDataSource.OutlookContacts
                                pathSub = appPathData & TempBook.OutlookFolderID & ".csv"

                            Case enumDataSource.OutlookAdressList
                                pathSub = appPathData & TempBook.OutlookFolderName & ".csv"

                            Case enumDataSource.LotusNotesContacts
                                pathSub = appPathData & clsGeneral.ReplaceInvalidFileNameChars("LN_" & TempBook.LotusNotesServer & "_" & TempBook.LotusNotesFolderName & ".csv")

                            Case enumDataSource.LDAP
                                pathSub = appPathData & clsGeneral.ReplaceInvalidFileNameChars(TempBook.LDAPServerName & "_" & TempBook.LDAPDN & "_" & ".csv")

                            Case enumDataSource.DavidContacts
                                pathSub = appPathData & clsGeneral.ReplaceInvalidFileNameChars(TempBook.DavidFolderName & ".csv")
                            Case enumDataSource.BSServerCentral
                                pathSub = appPathData & "Central.csv"
                            Case enumDataSource.BSServerBMS
                                pathSub = appPathData & "BusinessPhone.csv"
                            Case enumDataSource.SQL
                                pathSub = appPathData & clsGeneral.ReplaceInvalidFileNameChars(TempBook.SQLServerName & "_" & TempBook.SQLDatabase & "_" & TempBook.SQLTable & ".csv")
                            Case enumDataSource.Excel
                                pathSub = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(TempBook.ExcelFileName) & "_" & TempBook.ExcelSheetName & "_" & ".csv")
                            Case enumDataSource.Access
                                pathSub = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(TempBook.AccessFileName) & "_" & TempBook.AccessTableName & "_" & ".csv")
                            Case enumDataSource.ODBC
                                pathSub = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(TempBook.ODBCName) & "_" & TempBook.ODBCTableName & "_" & ".csv")
                            Case enumDataSource.MSExchange
                                pathSub = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(TempBook.MSExchangeServer & "_" & TempBook.MSExchangeFolderName) & ".csv")
                            Case enumDataSource.Google
                                pathSub = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(TempBook.GoogleUser) & ".csv")
                        End Select

                        Try
                            objStreamWriter = New StreamWriter(pathSub, False, System.Text.Encoding.Unicode)
                        Catch Ex As Exception
                            log_add("FILE", "Cannot write phonebook to " & pathSub & " : " & Ex.Message)
                            Return False
                        End Try

                        Try
                            objStreamWriter.AutoFlush = False
                            For Each TempData In TempBook.Data
                                Try
                                    ' Only Name and Address go through clsGeneral.prepareToSend,
                                    ' and commas in Address become spaces first, so those two
                                    ' fields keep the comma separator unambiguous. ReadBook reads
                                    ' them back through clsGeneral.prepareFromSend. A line that
                                    ' fails to write is skipped without a message.
                                    objStreamWriter.WriteLine(clsGeneral.prepareToSend(TempData.Name) & "," & TempData.Number & "," & TempData.ID & "," & TempData.Email & "," & TempData.Attribute & "," & TempData.PicturePathName & "," & TempData.Server & "," & clsGeneral.prepareToSend(TempData.Address.Replace(",", " ")))
                                Catch

                                End Try

                            Next
                            objStreamWriter.Flush()

                        Catch

                        End Try

                        Try
                            objStreamWriter.Close()
                        Catch

                        End Try


                End Select


            End If
        Catch Ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes one combined export of every active book on the shared Books list, controlled by
    ''' SettingsBS. Nothing happens unless boolExportFileServer is set and ExportFileName is not
    ''' blank. ExportFields is a comma-separated list of field names, in output order.
    ''' ExportFileType selects CSV or XML, written as text, or XLS or XLSX, written through OLE DB;
    ''' any other type writes nothing. Errors are logged, not raised.
    ''' </summary>
    Sub ExportToFile()
        Dim objStreamWriter As StreamWriter
        Dim TempData As New strucPhonebookData
        Dim TempBook As strucPhonebook = Nothing
        Dim Fields() As String
        Dim i As Integer
        Dim Data As String = ""
        Dim ExportField As String
        Dim strBuilder As New StringBuilder
        Dim FileName As String = ""
        Dim IndentContact As String = "  "
        Dim IndentField As String = "    "
        Dim Separator As String = ""
        Dim Quote As String = ""

        Try
            'At first export the main server file
            If SettingsBS.boolExportFileServer = False Then Exit Sub
            If SettingsBS.ExportFileName.Trim.Length = 0 Then Exit Sub
            FileName = clsGeneral.CompleteFileName(SettingsBS.ExportFileName, appPathData)
            ' Entries are compared after ToUpper only, without trimming. 'Name,Phone' therefore
            ' works, but 'Name, Phone' leaves ' PHONE' unmatched: in CSV that column stays empty
            ' but keeps its separator, and in XML it is left out.
            Fields = SettingsBS.ExportFields.Split(",")

            ' The word TAB stands for a tab character. Any other setting, whether one character or
            ' longer text, is used literally between fields.
            Select Case SettingsBS.ExportSeparator
                Case "TAB"
                    Separator = vbTab
                Case Else
                    Separator = SettingsBS.ExportSeparator
            End Select

            If SettingsBS.ExportQuotes = True Then Quote = Chr(34)

            Select Case SettingsBS.ExportFileType.ToUpper
                Case "XML", "CSV"
                    Try
                        objStreamWriter = New StreamWriter(FileName, False, System.Text.Encoding.Unicode)
                    Catch Ex As Exception
                        log_add("FILE", "Export File could not be written to " & FileName & " : " & Ex.Message)
                        Exit Sub
                    End Try

                    Try
                        objStreamWriter.AutoFlush = False

                        Select Case SettingsBS.ExportFileType.ToUpper
                            Case "XML"
                                ' XML output is wrapped in one <XML> root with a <CONTACT> element
                                ' per entry. Both formats are gathered in strBuilder and written
                                ' in one call after the loop.
                                strBuilder.AppendLine("<XML>")
                        End Select
                        For Each TempBook In Books.colPhonebooks
                            Try
                                ' Inactive books are left out of the export. An error in one entry
                                ' or book skips only that entry or book.
                                If TempBook.Active = True Then
                                    For Each TempData In TempBook.Data
                                        Try
                                            Select Case SettingsBS.ExportFileType.ToUpper
                                                Case "CSV"
                                                    Data = ""
                                                    i = 0
                                                    For Each ExportField In Fields
                                                        Select Case ExportField.ToUpper
                                                            Case "NAME"
                                                                Data = Data & Quote & TempData.Name & Quote
                                                            Case "PHONE"
                                                                Data = Data & Quote & TempData.Number & Quote
                                                            Case "COMPANY"
                                                                Data = Data & Quote & TempData.Company & Quote
                                                            Case "LATITUDE"
                                                                Data = Data & Quote & TempData.Latitude & Quote

                                                            Case "ID"
                                                                Data = Data & Quote & TempData.ID & Quote
                                                            Case "EMAIL"
                                                                Data = Data & Quote & TempData.Email & Quote

                                                            Case "ATTRIBUTE"
                                                                ' The attribute is written as its enumAttribute
                                                                ' number, not as a name.
                                                                Data = Data & Quote & TempData.Attribute & Quote

                                                            Case "PICTUREPATH"
                                                                Data = Data & Quote & TempData.PicturePathName & Quote

                                                            Case "SERVER"
                                                                Data = Data & Quote & TempData.Server & Quote

                                                            Case "ADDRESS"
                                                                ' Commas and carriage returns become spaces and line
                                                                ' feeds are removed, so an address cannot break the
                                                                ' row or, with a comma separator, add columns.
                                                                Data = Data & Quote & TempData.Address.Replace(",", " ").Replace(Chr(13), " ").Replace(Chr(10), "") & Quote
                                                            Case "SOURCE"
                                                                Data = Data & Quote & TempData.DataWebSource.Replace(",", " ") & Quote

                                                        End Select
                                                        ' The separator goes after every field except the
                                                        ' last. For Fields 'Name,Phone' the upper bound is
                                                        ' 1, so i = 0 appends it and i = 1 does not; with
                                                        ' ExportQuotes on and separator ';' this gives
                                                        ' '"Smith";"123"'.
                                                        If i < Fields.GetUpperBound(0) Then Data = Data & Separator
                                                        i += 1
                                                    Next


                                                    strBuilder.AppendLine(Data)

                                                Case "XML"
                                                    strBuilder.AppendLine(IndentContact & "<CONTACT>")
                                                    For Each ExportField In Fields
                                                        Select Case ExportField.ToUpper
                                                            Case "NAME"
                                                                strBuilder.Append(IndentField & "<NAME>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.Name))
                                                                strBuilder.AppendLine("</NAME>")
                                                            Case "PHONE"
                                                                strBuilder.Append(IndentField & "<PHONE>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.Number))
                                                                strBuilder.AppendLine("</PHONE>")
                                                            Case "COMPANY"
                                                                strBuilder.Append(IndentField & "<COMPANY>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.Company))
                                                                strBuilder.AppendLine("</COMPANY>")

                                                            Case "LATITUDE"
                                                                strBuilder.Append(IndentField & "<LATIUTUDE_ID>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.Latitude))
                                                                strBuilder.AppendLine("</LATIUTUDE_ID>")


                                                            Case "ID"
                                                                strBuilder.Append(IndentField & "<ID>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.ID))
                                                                strBuilder.AppendLine("</ID>")
                                                            Case "EMAIL"
                                                                strBuilder.Append(IndentField & "<EMAIL>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.Email))
                                                                strBuilder.AppendLine("</EMAIL>")

                                                            Case "ATTRIBUTE"
                                                                strBuilder.Append(IndentField & "<ATTRIBUTE>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(CStr(TempData.Attribute)))
                                                                strBuilder.AppendLine("</ATTRIBUTE>")

                                                            Case "PICTUREPATH"
                                                                strBuilder.Append(IndentField & "<PICTUREPATH>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.PicturePathName))
                                                                strBuilder.AppendLine("</PICTUREPATH>")

                                                            Case "SERVER"
                                                                strBuilder.Append(IndentField & "<SERVER>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.Server))
                                                                strBuilder.AppendLine("</SERVER>")
                                                            Case "ADDRESS"
                                                                strBuilder.Append(IndentField & "<ADDRESS>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.Address))
                                                                strBuilder.AppendLine("</ADDRESS>")
                                                            Case "SOURCE"
                                                                strBuilder.Append(IndentField & "<SOURCE>")
                                                                strBuilder.Append(clsGeneral.FormatForXML(TempData.DataWebSource))
                                                                strBuilder.AppendLine("</SOURCE>")

                                                        End Select
                                                    Next
                                                    strBuilder.AppendLine(IndentContact & "</CONTACT>")
                                            End Select
                                        Catch
                                        End Try

                                    Next
                                End If

                            Catch
                            End Try
                        Next
                        Select Case SettingsBS.ExportFileType.ToUpper
                            Case "XML"
                                strBuilder.AppendLine("</XML>")
                        End Select
                        ' All the text is written in a single call, and Flush pushes it to the
                        ' file before Close.
                        objStreamWriter.Write(strBuilder.ToString)
                        objStreamWriter.Flush()

                    Catch
                    End Try


                    Try
                        objStreamWriter.Close()
                    Catch
                    End Try


                ' Spreadsheet export. The old file is deleted, a sheet named after ApplicationName
                ' is created with CREATE TABLE over OLE DB, and each entry is inserted with a
                ' parameterised INSERT. The inserts run only when creating the sheet left ErrorMsg
                ' empty.
                Case "XLS", "XLSX"
                    Try
                        Dim ColColumnNames As ArrayList = New ArrayList
                        Dim Sheetname As String = ""
                        Dim COMMAND As String = ""
                        Dim ErrorMsg As String = ""
                        Dim dbcmd As OleDbCommand
                        Dim dbConn As OleDbConnection
                        Dim ColumnNames As String = ""
                        Dim Values As String = ""
                        Dim CountErrors As Integer = 0
                        Dim secCreated As Boolean = True
                        Dim CountCreated As Integer = 0
                        Dim ConnString As String

                        Try
                            ' File.Delete does not throw when the file is absent. Other failures
                            ' are logged, and the export carries on.
                            File.Delete(FileName)
                        Catch ex As Exception
                            log_add("FILE", "Export File Server exception: " & ex.Message)
                        End Try

                        'Creating table
                        Sheetname = ApplicationName
                        ' The same normalised name is used as [name] in CREATE TABLE and as
                        ' [name$] in INSERT.
                        Sheetname = clsGeneral.StringNormalize(Sheetname)
                        ConnString = ModLotusNotes.ExcelGetConnectionString2(SettingsBS.ExportFileType, FileName)

                        'Create Sheet in Excel
                        dbConn = New OleDbConnection(ConnString)
                        dbConn.Open()
                        dbcmd = New OleDbCommand
                        dbcmd.Connection = dbConn


                        i = 0
                        ColumnNames = ""
                        ' Each selected field becomes a column named '_' plus its normalised name,
                        ' typed varchar(100). ', ' separates the columns, and ')' closes the list
                        ' after the last one. For Fields 'NAME,PHONE' with normalised names N and
                        ' P, the command becomes 'Create Table [Sheet](_N varchar(100), _P
                        ' varchar(100))'. An unknown field name adds nothing but still gets a
                        ' separator.
                        For Each ExportField In Fields
                            Select Case ExportField.ToUpper
                                Case "NAME"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("NAME") & " varchar(100)"
                                Case "PHONE"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("PHONE") & " varchar(100)"
                                Case "COMPANY"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("COMPANY") & " varchar(100)"
                                Case "ID"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("ID") & " varchar(100)"
                                Case "EMAIL"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("EMAIL") & " varchar(100)"
                                Case "ATTRIBUTE"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("ATTRIBUTE") & " varchar(100)"
                                Case "PICTUREPATH"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("PICTUREPATH") & " varchar(100)"
                                Case "SERVER"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("SERVER") & " varchar(100)"
                                Case "ADDRESS"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("ADDRESS") & " varchar(100)"
                                Case "SOURCE"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("SOURCE") & " varchar(100)"
                            End Select
                            If i < Fields.GetUpperBound(0) Then ColumnNames = ColumnNames & ", "
                            If i = Fields.GetUpperBound(0) Then ColumnNames = ColumnNames & ")"
                            i += 1

                        Next
                        dbcmd.CommandText = "Create Table [" & Sheetname & "](" & ColumnNames
                        Try
                            Dim res As Integer = dbcmd.ExecuteNonQuery()

                        Catch OleDbeEx As OleDbException
                            ' An OleDbException with this ErrorCode leaves ErrorMsg empty, so the
                            ' inserts below still run. Any other OleDbException sets ErrorMsg and
                            ' skips them. Both cases are logged.
                            If OleDbeEx.ErrorCode = -2147217900 Then
                                secCreated = True
                            Else
                                secCreated = False
                                ErrorMsg = OleDbeEx.Message
                            End If
                            log_add("FILE", "Export File Server could not create Sheet in Excel: OleDbeEx-Exception=" & OleDbeEx.Message)

                        Catch Ex As Exception
                            Try
                                log_add("FILE", "Export File Server could not create Sheet in Excel: " & Ex.Message)
                            Catch

                            End Try

                            ErrorMsg = Ex.Message
                            secCreated = False
                        End Try

                        'Insert data in Excel sheet
                        i = 0
                        ColumnNames = ""
                        ' The INSERT column list is rebuilt from the same Fields, in the same
                        ' order as the table columns and without types, so that the i-th column
                        ' lines up with the i-th '?' placeholder.
                        For Each ExportField In Fields
                            Select Case ExportField.ToUpper
                                Case "NAME"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("NAME")
                                Case "PHONE"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("PHONE")
                                Case "COMPANY"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("COMPANY")
                                Case "ID"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("ID")
                                Case "EMAIL"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("EMAIL")
                                Case "ATTRIBUTE"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("ATTRIBUTE")
                                Case "PICTUREPATH"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("PICTUREPATH")
                                Case "SERVER"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("SERVER")
                                Case "ADDRESS"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("ADDRESS")
                                Case "SOURCE"
                                    ColumnNames = ColumnNames & "_" & clsGeneral.StringNormalize("SOURCE")
                            End Select
                            If i < Fields.GetUpperBound(0) Then ColumnNames = ColumnNames & ", "
                            If i = Fields.GetUpperBound(0) Then ColumnNames = ColumnNames & ")"
                            i += 1

                        Next


                        If ErrorMsg.Length = 0 Then
                            For Each TempBook In Books.colPhonebooks
                                Try
                                    If TempBook.Active = True Then
                                        For Each TempData In TempBook.Data
                                            Try
                                                Values = ""
                                                i = 0
                                                ' OLE DB binds '?' placeholders by position, not by
                                                ' name. The parameters are therefore cleared for
                                                ' every row and added in exactly the order in which
                                                ' their placeholders are written.
                                                dbcmd.Parameters.Clear()
                                                For Each ExportField In Fields
                                                    Select Case ExportField.ToUpper
                                                        Case "NAME"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.Name)
                                                        Case "PHONE"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.Number)
                                                        Case "COMPANY"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.Company)
                                                        Case "LATUTUDE"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.Latitude)

                                                        Case "ID"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.ID)
                                                        Case "EMAIL"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.Email)
                                                        Case "ATTRIBUTE"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", CStr(TempData.Attribute))
                                                        Case "PICTUREPATH"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.PicturePathName)
                                                        Case "SERVER"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.Server)
                                                        Case "ADDRESS"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.Address)
                                                        Case "SOURCE"
                                                            Values = Values & "?"
                                                            dbcmd.Parameters.AddWithValue("?", TempData.DataWebSource)

                                                    End Select
                                                    If i < Fields.GetUpperBound(0) Then Values = Values & ", "
                                                    If i = Fields.GetUpperBound(0) Then Values = Values & ")"
                                                    i += 1
                                                Next
                                                ' For two fields the command reads 'Insert into
                                                ' [Sheet$] (_N, _P) values (?, ?)'. ColumnNames and
                                                ' Values both already end with ')', which is why the
                                                ' literal text here only opens the brackets.
                                                dbcmd.CommandText = "Insert into [" & Sheetname & "$] (" & ColumnNames & " values (" & Values
                                                dbcmd.ExecuteNonQuery()

                                                ' Counts the rows written. A row that fails is
                                                ' skipped without a message and is not counted.
                                                CountCreated += 1
                                            Catch

                                            End Try


                                        Next

                                    End If
                                Catch ex As Exception
                                    CountErrors += 1
                                    ' Only the first nine book-level errors are logged, and
                                    ' ErrorMsg keeps the latest message.
                                    If CountErrors < 10 Then
                                        log_add("FILE", "Export File Server could not write date to Excel: " & ex.Message)
                                    End If
                                    ErrorMsg = ex.Message
                                End Try
                            Next
                        Else

                        End If
                        dbConn.Close()
                    Catch Exc As Exception
                        log_add("FILE", "Export File Server could not export Excel data: " & Exc.Message)

                    End Try
            End Select
        Catch exc As Exception
            log_add("FILE", "Export File Server could not export data: " & exc.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Loads one book's entries from disk and replaces its current Data. The book is found by
    ''' strGUID. An unknown GUID, a source outside the list below, or a file that cannot be opened
    ''' all return False. Cache files written by WriteBook are read by fixed position. A File book's
    ''' own file is read as separated text, with columns mapped through the book's Field* settings
    ''' and arrFieldPhoneList. Lines that fail to parse are skipped, and the number of loaded
    ''' entries is logged.
    ''' </summary>
    Function ReadBook(ByVal strGUID As String) As Boolean

        Dim strucPhonebook As strucPhonebook = GetBookByGUID(strGUID)
        Dim objStreamReader As StreamReader
        Dim data() As String
        Dim strRecord As String
        Dim Separator As String = ""
        Dim strTemp As String
        Dim strucPhonedata As New strucPhonebookData
        Dim arrColumnNames As ArrayList
        Dim arrData As New ArrayList
        Dim ID As Integer
        Dim arrFieldPhone As clsFieldPhoneData
        Dim CountRecord As Integer

        Dim FieldName As Integer
        Dim FieldAddress1 As Integer
        Dim FieldAddress2 As Integer
        Dim FieldAddress3 As Integer
        Dim FieldAddress4 As Integer
        Dim FieldPhone As Integer
        Dim FieldEmail As Integer
        Dim FieldCompany As Integer
        Dim FieldTSAPIServer As Integer
        Dim FieldID As Integer
        Dim FieldName2 As Integer
        Dim FieldName3 As Integer
        Dim FieldLatitude As Integer

        If strucPhonebook Is Nothing Then Return False
        Select Case strucPhonebook.DataSource
            Case enumDataSource.LotusNotesContacts, enumDataSource.Access, enumDataSource.BSServerCentral, _
                enumDataSource.OutlookContacts, enumDataSource.LDAP, enumDataSource.SQL, enumDataSource.BSServerBMS, _
                enumDataSource.DavidContacts, enumDataSource.Excel, enumDataSource.File, _
               enumDataSource.ODBC, enumDataSource.MSExchange, enumDataSource.OutlookAdressList, enumDataSource.Google
            Case Else
                Exit Function
        End Select


        strucPhonedata = New strucPhonebookData
        strRecord = ""
        strTemp = ""
        arrColumnNames = New ArrayList
        arrData = New ArrayList

        ' These are the same file names as in WriteBook. Both formulas must stay identical, or the
        ' cache will not be found.
        Select Case strucPhonebook.DataSource
            Case enumDataSource.File
                strTemp = strucPhonebook.FileName
                If InStr(strTemp, "\") = 0 Then strTemp = appPathData & strTemp

            Case enumDataSource.OutlookContacts
                strTemp = appPathData & strucPhonebook.OutlookFolderID & ".csv"

            Case enumDataSource.OutlookAdressList
                strTemp = appPathData & strucPhonebook.OutlookFolderName & ".csv"

            Case enumDataSource.LotusNotesContacts
                strTemp = appPathData & clsGeneral.ReplaceInvalidFileNameChars("LN_" & strucPhonebook.LotusNotesServer & "_" & strucPhonebook.LotusNotesFolderName & ".csv")

            Case enumDataSource.LDAP
                strTemp = appPathData & clsGeneral.ReplaceInvalidFileNameChars(strucPhonebook.LDAPServerName & "_" & strucPhonebook.LDAPDN & "_" & ".csv")

            Case enumDataSource.DavidContacts
                strTemp = appPathData & clsGeneral.ReplaceInvalidFileNameChars(strucPhonebook.DavidFolderName & ".csv")

            Case enumDataSource.BSServerCentral
                strTemp = appPathData & "Central.csv"

            Case enumDataSource.BSServerBMS
                strTemp = appPathData & "BusinessPhone.csv"

            Case enumDataSource.SQL
                strTemp = appPathData & clsGeneral.ReplaceInvalidFileNameChars(strucPhonebook.SQLServerName & "_" & strucPhonebook.SQLDatabase & "_" & strucPhonebook.SQLTable & ".csv")

            Case enumDataSource.Excel
                strTemp = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(strucPhonebook.ExcelFileName) & "_" & strucPhonebook.ExcelSheetName & "_" & ".csv")

            Case enumDataSource.Access
                strTemp = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(strucPhonebook.AccessFileName) & "_" & strucPhonebook.AccessTableName & "_" & ".csv")

            Case enumDataSource.ODBC
                strTemp = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(strucPhonebook.ODBCName) & "_" & strucPhonebook.ODBCTableName & "_" & ".csv")
            Case enumDataSource.MSExchange
                strTemp = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(strucPhonebook.MSExchangeServer & "_" & strucPhonebook.MSExchangeFolderName) & ".csv")
            Case enumDataSource.Google
                strTemp = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(strucPhonebook.GoogleUser) & ".csv")

        End Select


        Try
            ' The True argument lets StreamReader detect the encoding from a byte order mark, so
            ' it reads the UTF-16 files that WriteBook writes.
            objStreamReader = New StreamReader(strTemp, True)
        Catch e As Exception
            Return False
        End Try

        Try
            ' Data is emptied only after the file has opened, so a file that cannot be opened
            ' leaves the previous entries in place.
            strucPhonebook.Data.Clear()

            strRecord = ""


            ' strRecord starts as an empty string so that the loop is entered. At end of file
            ' ReadLine returns Nothing, the inner Catch swallows the failing Trim, and the loop
            ' condition then sees Nothing and ends the loop.
            Do While Not (strRecord Is Nothing)
                Try
                    strRecord = objStreamReader.ReadLine

                    strRecord = strRecord.Trim

                    'Abbrechen, wenn Ergebnis Nothing war
                    If strRecord Is Nothing Then Exit Do

                    If strRecord.Length > 0 Then
                        ' File books are parsed through their column mapping. Every other source
                        ' is a cache in WriteBook's fixed layout and takes the Else branch.
                        If strucPhonebook.DataSource = enumDataSource.File Then
                            CountRecord += 1
                            ' Only the first non-empty line fixes the separator and the column
                            ' mapping. Separator starts empty, so it is always detected from that
                            ' line.
                            If CountRecord = 1 Then
                                'Falls noch kein Datafield-Trenner bekannt ist, dies hier versuchen!
                                If Separator = "" Then Separator = GetSeparatorAutomatic(strRecord)

                                Try
                                    ' Without a header line, column numbers come from the
                                    ' configured generated names. The last two characters are
                                    ' trimmed and converted, so a name ending in ' 7' maps to
                                    ' column 7 and one ending in '12' to column 12. The first line
                                    ' is then parsed as data like every later one. A value of 0
                                    ' means the field is not mapped.
                                    If strucPhonebook.FileRecordDescription = False Then
                                        arrColumnNames = Books.FileGetFieldList("", "", False)
                                        If strucPhonebook.FieldName1.Trim.Length > 0 Then FieldName = CType(strucPhonebook.FieldName1.Substring(strucPhonebook.FieldName1.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldName2.Trim.Length > 0 Then FieldName2 = CType(strucPhonebook.FieldName2.Substring(strucPhonebook.FieldName2.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldName3.Trim.Length > 0 Then FieldName3 = CType(strucPhonebook.FieldName3.Substring(strucPhonebook.FieldName3.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldAddress1.Trim.Length > 0 Then FieldAddress1 = CType(strucPhonebook.FieldAddress1.Substring(strucPhonebook.FieldAddress1.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldAddress2.Trim.Length > 0 Then FieldAddress2 = CType(strucPhonebook.FieldAddress2.Substring(strucPhonebook.FieldAddress2.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldAddress3.Trim.Length > 0 Then FieldAddress3 = CType(strucPhonebook.FieldAddress3.Substring(strucPhonebook.FieldAddress3.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldAddress4.Trim.Length > 0 Then FieldAddress4 = CType(strucPhonebook.FieldAddress4.Substring(strucPhonebook.FieldAddress4.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldEmail.Trim.Length > 0 Then FieldEmail = CType(strucPhonebook.FieldEmail.Substring(strucPhonebook.FieldEmail.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldTSAPIServer.Length > 0 Then FieldTSAPIServer = CType(strucPhonebook.FieldTSAPIServer.Substring(strucPhonebook.FieldTSAPIServer.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldID.Trim.Length > 0 Then FieldID = CType(strucPhonebook.FieldID.Substring(strucPhonebook.FieldID.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldCompany.Trim.Length > 0 Then FieldCompany = CType(strucPhonebook.FieldCompany.Substring(strucPhonebook.FieldCompany.Length - 2, 2).Trim, Integer)
                                        If strucPhonebook.FieldLatitude.Trim.Length > 0 Then FieldLatitude = CType(strucPhonebook.FieldLatitude.Substring(strucPhonebook.FieldLatitude.Length - 2, 2).Trim, Integer)
                                    Else
                                        ' With a header line, each configured name is looked up
                                        ' among the trimmed header names. IndexOf + 1 gives a
                                        ' 1-based column, and a name that is not found gives 0,
                                        ' the same as unmapped. The header is then consumed by
                                        ' reading the next line, so it never becomes an entry.
                                        arrColumnNames = GetArrayFromSeparatedString(strRecord, Separator)
                                        For intCol As Integer = 0 To arrColumnNames.Count - 1
                                            arrColumnNames(intCol) = CStr(arrColumnNames(intCol)).Trim
                                        Next
                                        If strucPhonebook.FieldName1.Trim.Length > 0 Then FieldName = arrColumnNames.IndexOf(strucPhonebook.FieldName1) + 1
                                        If strucPhonebook.FieldName2.Trim.Length > 0 Then FieldName2 = arrColumnNames.IndexOf(strucPhonebook.FieldName2) + 1
                                        If strucPhonebook.FieldName3.Trim.Length > 0 Then FieldName3 = arrColumnNames.IndexOf(strucPhonebook.FieldName3) + 1
                                        If strucPhonebook.FieldAddress1.Trim.Length > 0 Then FieldAddress1 = arrColumnNames.IndexOf(strucPhonebook.FieldAddress1) + 1
                                        If strucPhonebook.FieldAddress2.Trim.Length > 0 Then FieldAddress2 = arrColumnNames.IndexOf(strucPhonebook.FieldAddress2) + 1
                                        If strucPhonebook.FieldAddress3.Trim.Length > 0 Then FieldAddress3 = arrColumnNames.IndexOf(strucPhonebook.FieldAddress3) + 1
                                        If strucPhonebook.FieldAddress4.Trim.Length > 0 Then FieldAddress4 = arrColumnNames.IndexOf(strucPhonebook.FieldAddress4) + 1
                                        If strucPhonebook.FieldEmail.Trim.Length > 0 Then FieldEmail = arrColumnNames.IndexOf(strucPhonebook.FieldEmail) + 1
                                        If strucPhonebook.FieldTSAPIServer.Trim.Length > 0 Then FieldTSAPIServer = arrColumnNames.IndexOf(strucPhonebook.FieldTSAPIServer) + 1
                                        If strucPhonebook.FieldID.Trim.Length > 0 Then FieldID = arrColumnNames.IndexOf(strucPhonebook.FieldID) + 1
                                        If strucPhonebook.FieldCompany.Trim.Length > 0 Then FieldCompany = arrColumnNames.IndexOf(strucPhonebook.FieldCompany) + 1
                                        If strucPhonebook.FieldLatitude.Trim.Length > 0 Then FieldLatitude = arrColumnNames.IndexOf(strucPhonebook.FieldLatitude) + 1
                                        strRecord = objStreamReader.ReadLine

                                        strRecord = strRecord.Trim
                                    End If
                                Catch
                                End Try

                            End If
                            Try
                                ' Data lines are split with plain Split, not
                                ' GetArrayFromSeparatedString, so a separator inside quotes still
                                ' splits the field. The loop below only removes quote characters
                                ' from fields that start with one.
                                data = Split(strRecord, Separator)
                                strucPhonedata = New strucPhonebookData
                                strucPhonedata.Attribute = enumAttribute.Undefined
                                Dim n As Integer

                                For n = 0 To data.GetUpperBound(0)
                                    ' Replace removes every double quote in such a field, not just
                                    ' the outer pair, so '"A""B"' becomes 'AB'.
                                    If data(n).StartsWith("""") Then data(n) = data(n).Replace("""", "")
                                    If data(n).StartsWith("'") Then data(n) = data(n).Replace("'", "")
                                Next
                                arrFieldPhone = Nothing

                                ' One entry is made per configured phone field. A row with two
                                ' phone columns in arrFieldPhoneList yields two entries that share
                                ' name, ID, email, company and address, each with its own number
                                ' and attribute.
                                For Each arrFieldPhone In strucPhonebook.arrFieldPhoneList
                                    ' After an entry is added the variable is set to Nothing, so
                                    ' each further phone field starts a new object here. Reusing
                                    ' one object would add the same instance several times and let
                                    ' later numbers overwrite earlier ones.
                                    If strucPhonedata Is Nothing Then strucPhonedata = New strucPhonebookData
                                    strucPhonedata.Attribute = enumAttribute.Undefined
                                    Try
                                        ' Column numbers are 1-based, hence the - 1. A column
                                        ' missing from a short row throws
                                        ' IndexOutOfRangeException, which is caught, so the field
                                        ' simply stays empty.
                                        If FieldName > 0 Then strucPhonedata.Name = data(FieldName - 1)
                                    Catch

                                    End Try
                                    Try
                                        ' Up to three name columns are joined with spaces and the
                                        ' result is trimmed, so an unmapped or empty first part
                                        ' leaves no leading space.
                                        If FieldName2 > 0 Then strucPhonedata.Name &= " " & data(FieldName2 - 1)
                                    Catch

                                    End Try
                                    Try
                                        If FieldName3 > 0 Then strucPhonedata.Name &= " " & data(FieldName3 - 1)
                                    Catch

                                    End Try

                                    strucPhonedata.Name = strucPhonedata.Name.Trim

                                    If arrFieldPhone.FieldName.Length > 0 Then
                                        Try
                                            ID = 0 'ist schon außerhalb des Blocks definiert
                                            ' The phone column is looked up by name in
                                            ' arrColumnNames, which holds the header names or,
                                            ' without a header, the 99 generated names, so a
                                            ' generated name ending in ' 7' at index 6 gives 7.
                                            ' Commas in the number become spaces. If the column is
                                            ' not found, the entry keeps an empty number and the
                                            ' Undefined attribute.
                                            ID = arrColumnNames.IndexOf(arrFieldPhone.FieldName) + 1
                                            If ID > 0 Then
                                                strucPhonedata.Number = data(ID - 1)
                                                strucPhonedata.Number = strucPhonedata.Number.Replace(",", " ")
                                                strucPhonedata.Attribute = arrFieldPhone.Attribute
                                            End If

                                        Catch
                                        End Try
                                    End If
                                    Try
                                        If FieldID > 0 Then
                                            strucPhonedata.ID = data(FieldID - 1)
                                        End If
                                    Catch

                                    End Try
                                    Try
                                        If FieldEmail > 0 Then
                                            strucPhonedata.Email = data(FieldEmail - 1)
                                        End If
                                    Catch

                                    End Try
                                    Try
                                        If FieldCompany > 0 Then
                                            strucPhonedata.Company = data(FieldCompany - 1)
                                        End If
                                    Catch

                                    End Try
                                    Try
                                        If FieldLatitude > 0 Then
                                            strucPhonedata.Latitude = data(FieldLatitude - 1)
                                        End If
                                    Catch

                                    End Try

                                    Try
                                        If FieldTSAPIServer > 0 Then
                                        End If
                                    Catch

                                    End Try
                                    Try
                                        If FieldTSAPIServer > 0 Then
                                            strucPhonedata.Server = data(FieldTSAPIServer - 1)
                                        End If
                                    Catch

                                    End Try

                                    ' Up to four address columns are joined with spaces and
                                    ' trimmed, like the name parts.
                                    Try
                                        If FieldAddress1 > 0 Then strucPhonedata.Address = data(FieldAddress1 - 1)
                                    Catch

                                    End Try
                                    Try
                                        If FieldAddress2 > 0 Then strucPhonedata.Address = strucPhonedata.Address & " " & data(FieldAddress2 - 1)
                                    Catch

                                    End Try
                                    Try
                                        If FieldAddress3 > 0 Then strucPhonedata.Address = strucPhonedata.Address & " " & data(FieldAddress3 - 1)
                                    Catch

                                    End Try
                                    Try
                                        If FieldAddress4 > 0 Then strucPhonedata.Address = strucPhonedata.Address & " " & data(FieldAddress4 - 1)
                                    Catch

                                    End Try

                                    strucPhonedata.Address = strucPhonedata.Address.Trim

                                    ' Rows without an ID column or ID value get a new GUID, so
                                    ' every entry has a non-empty ID.
                                    If strucPhonedata.ID = "" Then strucPhonedata.ID = Guid.NewGuid.ToString

                                    ' Entries that are still Undefined get Intern or Business from
                                    ' the number's length. Entries without a number stay
                                    ' Undefined.
                                    Books.EvaluatePhonedata(strucPhonedata)
                                    strucPhonedata.PhoneBookGUID = strucPhonebook.GUID
                                    strucPhonedata.DataSource = strucPhonebook.DataSource
                                    strucPhonebook.Data.Add(strucPhonedata)
                                    strucPhonedata = Nothing
                                Next

                            Catch

                            End Try

                        Else
                            ' Cache lines are split on commas, or on semicolons when the line has
                            ' no comma. The column order is the one WriteBook writes.
                            Separator = ","
                            If InStr(strRecord, Separator) <= 0 Then Separator = ";"

                            data = Split(strRecord, Separator)
                            strucPhonedata = New strucPhonebookData
                            strucPhonedata.Attribute = enumAttribute.Undefined
                            strucPhonedata.Name = clsGeneral.prepareFromSend(data(0))

                            ' A line with fewer than two fields throws here and is skipped by the
                            ' inner Catch. The remaining columns are optional and are read only
                            ' when present.
                            strucPhonedata.Number = data(1)
                            If data.Length > 2 Then strucPhonedata.ID = data(2)
                            If data.Length > 3 Then strucPhonedata.Email = data(3)
                            ' The attribute is stored as its number. Val reads the leading numeric
                            ' part, so a non-numeric value gives 0, which is Undefined.
                            If data.Length > 4 Then strucPhonedata.Attribute = CInt(Val(data(4)))
                            If data.Length > 5 Then strucPhonedata.PicturePathName = data(5)
                            If data.Length > 6 Then strucPhonedata.Server = data(6)
                            If data.Length > 7 Then strucPhonedata.Address = clsGeneral.prepareFromSend(data(7))
                            If strucPhonedata.ID = "" Then strucPhonedata.ID = Guid.NewGuid.ToString

                            ' Entries from a cache store their book's display name, which
                            ' ExportToFile writes as SOURCE. Entries from a File book leave
                            ' DataWebSource empty.
                            strucPhonedata.DataWebSource = strucPhonebook.Name


                            Books.EvaluatePhonedata(strucPhonedata)
                            strucPhonedata.PhoneBookGUID = strucPhonebook.GUID
                            strucPhonedata.DataSource = strucPhonebook.DataSource

                            strucPhonebook.Data.Add(strucPhonedata)

                        End If
                    End If
                Catch
                End Try

            Loop
        Catch Ex As Exception
            Try
            Catch

            End Try

        End Try
        Try
            objStreamReader.Close()
        Catch

        End Try

        Try
            ' The log line is written even when lines were skipped. The count is the number of
            ' entries in Data after loading.
            log_add("FILE", "Book " & strucPhonebook.Name & "(" & strucPhonebook.DataSource.ToString & ") was loaded from file: " & strucPhonebook.Data.Count & " records")
        Catch

        End Try
        ' True means the file was opened and read, not that any entry was loaded.
        Return True

    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread. The timer is stopped first, so that a repeating timer cannot
    ''' fire again while the next book is being started. AddAllOutlookBooksAsynchStart then starts
    ''' the next pending book or, when none is left, runs the export.
    ''' </summary>
    Private Sub TimerStartNextAsynchLoad_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerStartNextAsynchLoad.Elapsed
        Try
            TimerStartNextAsynchLoad.Stop()
            AddAllOutlookBooksAsynchStart()
        Catch ex As Exception
            log_add("FILE", "Cannot start next asynch phonebook load: " & ex.Message)

        End Try
    End Sub

End Class
