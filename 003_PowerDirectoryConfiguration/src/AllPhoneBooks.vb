' Keeps the program's phone books in one collection and builds each book's panel, tab, header,
' bottom toolbar and either a twelve-column grid or a web browser, through AddBook and
' DataGrid_Create. Records travel as strucPhonebookData objects. ReadBook parses a book's CSV
' cache into its Data collection, FillDataGrid turns Data into grid rows through FillRowItem, and
' FillRowItem hangs each record on its row's Tag. WriteBook, SendPhonebooks, GetData, ReplaceData
' and RemoveData all read records back from those Tags, so every grid row is expected to carry
' one. AddAllOutlookBooksAsynchStart hands at most one pending book per call to a background
' worker through shared global variables.
Option Compare Binary
Option Explicit On

''' <summary>
''' Each strucPhonebook in colPhonebooks is one book. The VB Collection is 1-based, so index loops
''' here run from 1 to Count, and loops that remove items walk from Count down to 1. Many members
''' wrap their work in Try blocks with empty Catch parts and return an empty string, Nothing or
''' False instead of raising.
''' </summary>
Public Class AllPhoneBooks

    ''' <summary>
    ''' Colletion of all currently defined phone books
    ''' </summary>
    Public colPhonebooks As New Collection
    Public Expanded As Boolean
    Public WithEvents ButtonPhonebookGeneral As New ToolStripSplitButton
    ''' <summary>
    ''' The DataGridGeneral_ColumnHeaderMouseClick and DataGridGeneral_Sorted handlers below have no
    ''' Handles clause. AddBook attaches them with AddHandler to each book's own grid, so the sender
    ''' they receive is that book's grid.
    ''' </summary>
    Public WithEvents DataGridGeneral As New DataGridView
    Private WithEvents DoubleClickDetectionTimer As New Timer
    Private DoubleClickFlag As Boolean
    Private searchinprogress As Integer = 0
    Public PhoneDataResult As strucPhonebookData
    Public LastSelectedPhonebook As strucPhonebook
    ''' <summary>
    ''' Created by the first Web book that AddBook builds and then shared by every later Web book,
    ''' rather than one menu per book.
    ''' </summary>
    Public WithEvents ContextMenuAddToPhonebook As ContextMenuStrip

    ''' <summary>
    ''' Enum for data source types
    ''' </summary>
    Public Enum enumDataSource
        ''' <summary>
        ''' These numbers are what Create_INIString writes as _SourceType through CStr, so changing
        ''' a value changes how saved settings map back to sources. The alias members below share
        ''' numbers with these, so an alias compares equal to its base source in every Select Case
        ''' and equality test in this class.
        ''' </summary>
        ResultPhonebook = 0
        [File] = 1
        OutlookContacts = 2
        OutlookAdressList = 3
        LotusNotesContacts = 4
        ''' <summary>
        ''' Web is the only source for which AddBook builds a browser instead of a grid;
        ''' FillDataGrid, the record count in AddBook and the cache routines ReadBook and WriteBook
        ''' all leave it out.
        ''' </summary>
        Web = 5
        PBX = 6
        LDAP = 7
        SQL = 8
        ''' <summary>
        ''' BSServerBMS and BSServerCentral are cached under the fixed names BusinessPhone.csv and
        ''' Central.csv by WriteBook and ReadBook, but SendPhonebooks does not send them.
        ''' </summary>
        BSServerBMS = 9
        BSServerCentral = 10
        DavidContacts = 11
        Excel = 12
        Access = 13
        ODBC = 14
        MSExchange = 15
        [Google] = 16
        ' Other names the pages use for the same sources.
        URL = Web
        ''' <summary>
        ''' An alias adds no new source. For example LotusNotes is 4, the same number as
        ''' LotusNotesContacts, so a book set to either is handled by the LotusNotesContacts
        ''' branches.
        ''' </summary>
        LotusNotes = LotusNotesContacts
        MicrosoftOutlookDotNET = DavidContacts
        MicrosoftSQLServer = SQL
        MicrosoftExcel = Excel
        MicrosoftAccess = Access
        MicrosoftExchange = MSExchange
        dataSourceLDAP = LDAP
        dataSourceODBC = ODBC
        dataSourceActiveSQLDatabase = SQL
        dataSourceActiveSQLTable = SQL
        dataSourceActiveSQLRemote = SQL
        dataSourceMSExchange = MSExchange
        ' Sources this program has no page for; their numbers meet no stored value.
        LinkedTSACD = 101
        ''' <summary>
        ''' None of these appears in the Select Case lists of ReadBook, WriteBook or FillDataGrid.
        ''' Such books therefore take the Case Else there: ReadBook returns False, WriteBook writes
        ''' nothing but returns True, and FillDataGrid returns True without filling.
        ''' </summary>
        LinkedTSARC = 102
        dataSourcePOM = 103
        dataSourceVirtual = 104
        dataSourceRest = 105
        GoogleCallerID = 106
        GoogleContactsCalendar = 107
        iPhone = 108
        LDAPWBAuth = 109
        LocalTemplate = 110
        SugarCRM = 111
        SFDC = 112
        vCard = 113
        vCardBatch = 114
    End Enum

    ''' <summary>
    ''' Saved as _MSExchangeMethod.
    ''' </summary>
    Public Enum enumMSExchangeMethod
        ''' <summary>
        ''' Create_INIString stores MSExchangeMethod, an Integer field, with CStr, so the saved text
        ''' is 0 or 1 as listed here.
        ''' </summary>
        ADODB = 0
        EWS = 1
    End Enum

    ''' <summary>
    ''' Saved as _MSExchangeFolderType: the first radio button (0) is PublicFolder.
    ''' </summary>
    Public Enum enumMsExchangeFolderType
        ''' <summary>
        ''' strucPhonebook.MSExchangeFolderType holds this as a plain Integer that defaults to 0,
        ''' PublicFolder.
        ''' </summary>
        PublicFolder = 0
        User = 1
    End Enum

    ''' <summary>
    ''' Data attributes
    ''' </summary>
    Public Enum enumAttribute
        ''' <summary>
        ''' Grids and CSV caches store this as its number. FillRowItem writes CStr(Attribute) into
        ''' the hidden Attribute column, WriteBook writes the same number as the fifth field, and
        ''' ReadBook turns it back with Val. Every value is a single digit, so a text sort on that
        ''' hidden column gives the same order as the numbers.
        ''' </summary>
        Undefined = 0
        Home = 1
        Business = 2
        Mobile = 3
        Fax = 4
        Intern = 5      'Internal number of company
        Queue = 6       'Queue
        Upgradeable = 7 'Intern Number, but more to be dialed if no free internal line
        Off = Business  'office number
        AVD = Queue     'automatic call distribution
    End Enum

    ''' <summary>
    ''' Types of characters we have in HTML pages
    ''' </summary>
    Public Enum enumChrType
        ''' <summary>
        ''' HTMLgetChrType returns these; HTMLgetPhoneClean keeps only the characters this enum
        ''' calls PHONEDIGIT.
        ''' </summary>
        PHONEDIGIT = 0
        PHONEDELIMITER = 1
        OTHER = 2
    End Enum

    ''' <summary>
    ''' analysis types after incoming call
    ''' </summary>
    Public Enum enumAnalysis
        Name = 0
        NameNumber = 1
        Number = 2
        NumberWithAnalysis = 3
    End Enum

    ''' <summary>
    ''' Column position constants
    ''' </summary>
    Public Enum enumPhonebookColumn
        ''' <summary>
        ''' Each value is a cell index into rows built by DataGrid_Create, whose AddRange lists the
        ''' twelve columns in exactly this order. FillRowItem and FillPhoneData index cells by these
        ''' values, so a column added or moved in DataGrid_Create must be mirrored here. Display
        ''' order changed by the user or by ColumnOrderWidthApply does not affect these indexes.
        ''' </summary>
        POS_ATTRIBUTE_PIC = 0
        POS_NAME = 1
        POS_NUMBER = 2
        POS_EMAIL = 3
        POS_PICTUREPATH = 4
        ''' <summary>
        ''' This is the hidden text column holding the attribute number.
        ''' DataGridGeneral_ColumnHeaderMouseClick sorts by this column, 5, when the picture column,
        ''' 0, is clicked.
        ''' </summary>
        POS_ATTRIBUTE = 5
        POS_DATASOURCE = 6
        ''' <summary>
        ''' GetData and the other lookups do not read this cell; they compare IDs taken from the
        ''' record on the row's Tag.
        ''' </summary>
        POS_GUID = 7
        POS_ISINTERN = 8
        POS_SERVER = 9
        POS_COMPANY = 10
        POS_ADDRESS = 11
    End Enum


    Public Class clsOutlookSynch
        Public Outlookfolder As Object
    End Class

    ''' <summary>
    ''' ALL structured information on one phone book
    ''' </summary>
    Public Class strucPhonebook
        ''' <summary>
        ''' One configured book. It holds the settings that Create_INIString saves, the UI objects
        ''' that AddBook creates for it, and two record stores. Data is a Collection filled by
        ''' ReadBook. The DataGrid rows are what GetData, WriteBook, SendPhonebooks, ReplaceData and
        ''' RemoveData read, each with its record on the Tag. FillDataGrid copies Data into the
        ''' grid, while AddPhoneData adds to the grid only. Which source-specific fields matter
        ''' depends on DataSource, as the Select Case in Create_INIString shows.
        ''' </summary>
        Public Name As String = ""                          'Name of phone book
        Public Department As String = ""                    'Department
        ''' <summary>
        ''' For a File book, ReadBook and WriteBook use this path directly and prefix appPathData
        ''' only when it has no backslash: 'contacts.csv' becomes appPathData &amp; 'contacts.csv',
        ''' while 'C:\x.csv' is kept as it is.
        ''' </summary>
        Public FileName As String = ""                      'Filename if source is a file
        ''' <summary>
        ''' When True, ReadBook treats the file's first line as a header and looks each Field* name
        ''' up in it. When False, each Field* setting must end in a column number, because ReadBook
        ''' then parses the setting's last two characters as the column.
        ''' </summary>
        Public FileRecordDescription As Boolean = False     'Record description in CSV file
        Public URL As String = ""                           'URL if source is web
        ''' <summary>
        ''' Saved as _URLSearch for Web books. AddBook itself only uses URL, which it navigates to.
        ''' </summary>
        Public URLSearch As String = ""                     'URL for direct search if source is web
        Public URLSearchName As String = ""                 'Match-Search text for external search like Google
        Public AutoLink As Boolean = True                   'Variable which specifies wether hyperlinks are automatically set or only defined headers is linked
        Public ACDLoggedOn As Boolean = False               'Specifies if the agent is LoggedOn. See if ACD is available
        Public AutoLinkParam As String = "0,5"              'Variable which specifies the columns to be analysed
        Public Speech As Boolean = False                    'Activates Sound synthese
        ''' <summary>
        ''' Active hides the tab in AddBook when False. It also limits GetFirstWebBook's choice and
        ''' whether AddAllOutlookBooksAsynchStart loads the book at startup.
        ''' </summary>
        Public Active As Boolean = True                     'Phonebook active flag
        Public DataSource As enumDataSource                 'Data source type
        ''' <summary>
        ''' OutlookContacts caches are named after OutlookFolderID and OutlookAdressList caches
        ''' after OutlookFolderName, in both ReadBook and WriteBook.
        ''' </summary>
        Public OutlookFolderID As String = ""               'Folder ID if source is an outlook folder
        Public OutlookFolderName As String = ""             'Folder name if source is an outlook folder
        ''' <summary>
        ''' AddAllOutlookBooksAsynchStart only considers books in colPhonebooksToBeInitialize while
        ''' this flag is still False.
        ''' </summary>
        Public OutlookAsychLoadFinshed As Boolean           'Flag if Outlook Addressbook has been loaded
        ''' <summary>
        ''' When this is empty, AddAllOutlookBooksAsynchStart opens names.nsf instead.
        ''' </summary>
        Public LotusNotesFolderName As String = ""          'Folder name if source is a lotus notes folder
        Public LotusNotesUser As String = ""                'Lotus Notes User to be logged on
        Public LotusNotesPW As String = ""                  'Lotus Notes User password
        Public LotusNotesServer As String = ""              'Lotus Notes server
        ''' <summary>
        ''' When this is empty, AddAllOutlookBooksAsynchStart opens the account's special archive
        ''' rather than a named one.
        ''' </summary>
        Public DavidFolderName As String = ""               'Folder name if source is a David folder
        Public LDAPServerName As String = ""                'LDAP: Server / IP address
        Public LDAPDN As String = ""                        'LDAP: search base / DN
        ''' <summary>
        ''' 389 is the standard LDAP port; Create_INIString writes the value back with CStr.
        ''' </summary>
        Public LDAPPort As Integer = 389                    'LDAP: Port (TCP!)
        Public LDAPFilter As String = ""                    'LDAP: Filter
        Public LDAPUser As String = ""                      'LDAP: BindUser
        Public LDAPPW As String = ""                        'LDAP: BindUser Passwort
        Public LDAPSizeLimit As Integer = 0                 'Maximum numbers of datasets, 0 = unlimited
        Public LDAPPageSize As Integer = 0                  'PageSite for LDAP paging, 0 = unlimited
        Public ExcelFileName As String = ""                 'Filename if source is Excel
        Public ExcelSheetName As String = ""                'XLS Sheet name
        Public AccessFileName As String = ""                'Filename if source is Acess
        Public AccessTableName As String = ""               'Access table name
        Public ODBCUser As String = ""                      'ODBC user
        Public ODBCPW As String = ""                        'ODBC password
        Public ODBCName As String = ""                      'Name of ODBC Connection
        Public ODBCTableName As String = ""                 'Table name
        Public SQLServerName As String = ""                 'SQL Server ConnectionID
        Public SQLDatabase As String = ""                   'SQL Database
        Public SQLTable As String = ""                      'SQL Table
        Public SQLUser As String = ""                       'SQL User for conection
        Public SQLPW As String = ""                         'SQL PW for conection
        Public FieldName1 As String = ""                    'Feldposition Name 1
        Public FieldName2 As String = ""                    'Feldposition Name 2
        Public FieldName3 As String = ""                    'Feldposition Name 3
        Public FieldAddress1 As String = ""                 'Feldposition Adress 1
        Public FieldAddress2 As String = ""                 'Feldposition Adress 2
        Public FieldAddress3 As String = ""                 'Feldposition Adress 3
        Public FieldAddress4 As String = ""                 'Feldposition Adress 4
        Public FieldEmail As String = ""                    'Feldposition Email
        Public FieldPhone As String = ""                    'Feldposition Phone
        ''' <summary>
        ''' Holds clsFieldPhoneData items, one per configured phone column. For every data line of a
        ''' File book, ReadBook emits one record per item, so three items give three records per
        ''' line and an empty list gives none.
        ''' </summary>
        Public arrFieldPhoneList As New ArrayList           'List of phone fields as class
        Public FieldTSAPIServer As String = ""              'Feldposition TSAPIServerID
        Public FieldID As String = ""                       'Feldposition ID / GUID
        Public FieldCompany As String = ""                  'Feldposition Company
        Public FieldLatitude As String = ""                 'Feldposition Latitude
        ''' <summary>
        ''' Only checked when AddAllOutlookBooksAsynchStart runs with StartUp True, together with
        ''' Active.
        ''' </summary>
        Public SynchAtStartup As Boolean = True             'Flag if Phonebook is synchronized automatically at server startup
        ''' <summary>
        ''' Comma lists in column-index order, produced by GetColumnOrderString and
        ''' GetColumnWidthString and applied by ColumnOrderWidthApply. AddBook fills in a default
        ''' layout when ColumnsOrder is empty.
        ''' </summary>
        Public ColumnsOrder As String = ""                  'Columns ordering String
        Public ColumnsWidth As String = ""                  'Columns width String
        Public PopUp As Boolean = False                     'Show PopUp-Screen for this dataset
        ''' <summary>
        ''' ReadBook clears this before each read, and so does AddAllOutlookBooksAsynchStart before
        ''' a background load. The records only become visible once FillDataGrid copies them into
        ''' the grid.
        ''' </summary>
        Public Data As New Collection                       'Collection of all available data
        Public ListViewIndex As Integer                     'Column index for Listview
        Public WebViewIndex As Integer                      'Column index for WebView taskpanel
        Public PhonebookView As ListView                    'Listview
        ''' <summary>
        ''' Created only for Web books, by AddBook; RemoveBook disposes it when it is set.
        ''' </summary>
        Public WithEvents WebBrowser1 As WebBrowser         'Control for phonebooks with DataSource = WEB
        Public CutTrunkAccessCode As Boolean = False        'Remove leading 0 when evaluating incoming number
        Public BestMatch As Boolean = False                 'If BestMatch=True, then only names are indexed as desigend for incoming calls. The computed best match digit are used as an index in this phone book (=a cache). The original number is inserted, too.
        Public BestMatchDigits As String = ""               'Which DB-column should be used for computing the best digits for incoming calls?
        ''' <summary>
        ''' Decides which of SendPhonebooks' two passes includes the book: the first pass when
        ''' False, the second when True.
        ''' </summary>
        Public CommonBook As Boolean = False                'Specifies this is a common phonebook of several clients
        Public MSExchangeServer As String = ""              'Name or IP Address
        Public MSExchangeUser As String = ""                'User
        Public MSExchangePW As String = ""                  'PW of User
        Public MSExchangeFolderName As String = ""          'Folder with contacts
        ''' <summary>
        ''' Default data source string, written back as _MSExchangeDataSource.
        ''' </summary>
        Public MSExchangeDataSource As String = "MSDAIPP.DSO"
        ''' <summary>
        ''' Integer forms of enumMsExchangeFolderType and enumMSExchangeMethod; both default to the
        ''' member numbered 0.
        ''' </summary>
        Public MSExchangeFolderType As Integer = 0
        Public MSExchangeMethod As Integer = 0
        Public MSExchangeSSL As Boolean = False
        Public MSExchangeFolderID As String = ""

        'GOOGLE
        Public GoogleUser As String = ""
        Public GooglePW As String = ""

        ''' <summary>
        ''' Empty until AddBook assigns a new Guid string. It is the book's identity for
        ''' GetBookByGUID, WriteBook and RemoveBook, and it is stamped on each record as
        ''' PhoneBookGUID.
        ''' </summary>
        Public GUID As String = ""
        ''' <summary>
        ''' AddBook replaces this if it is Nothing, fills it with the six Bottom_ buttons and docks
        ''' it at the bottom of Panel.
        ''' </summary>
        Public ToolStripBottom As New clsToolStripEx
        ''' <summary>
        ''' AddBook creates the Bottom_ buttons only when they are still Nothing, so buttons set
        ''' beforehand are kept. Web books show Home, Back, Dial and Create Contact; grid books mark
        ''' Select and Close visible.
        ''' </summary>
        Public WithEvents Bottom_Dial As ToolStripButton
        Public WithEvents Bottom_Select As ToolStripButton
        Public WithEvents Bottom_Home As ToolStripButton
        Public WithEvents Bottom_Back As ToolStripButton
        Public WithEvents Bottom_Close As ToolStripButton
        Public WithEvents Bottom_CreateContact As ToolStripSplitButton

        ''' <summary>
        ''' Created and started by AddBook for Web books, with a 200 ms interval.
        ''' </summary>
        Public WithEvents WebBrowserSelctionChecker_timer As Timer

        ''' <summary>
        ''' AddBook creates this for Web books but sets no interval and does not start it, so it
        ''' only ticks once other code starts it.
        ''' </summary>
        Public WithEvents WebBrowserStop_timer As Timer
        Public WebBrowserStop As Boolean                'variable set by the timer
        ''' <summary>
        ''' AddBook replaces this with the grid from DataGrid_Create, so column indexes always
        ''' follow enumPhonebookColumn.
        ''' </summary>
        Public DataGrid As New DataGridView
        ''' <summary>
        ''' AddBook replaces this and starts it hidden. GetSelected treats the book whose Panel is
        ''' visible as the selected one.
        ''' </summary>
        Public Panel As New Panel
        ''' <summary>
        ''' AddBook creates this if it is missing. SetNumberOfRecords writes the row count into its
        ''' corner label and does nothing while Header is Nothing.
        ''' </summary>
        Public Header As clsHeaderTemplate
        ''' <summary>
        ''' Created by AddBook, with Visible following Active. GetBookByToolStripItem matches a
        ''' clicked item against this reference.
        ''' </summary>
        Public Tab As ToolStripSplitButton
        Public WindowsClose As CustomPanel

        ''' <summary>
        ''' Joins each column's DisplayIndex in column-index order with commas. For example, a
        ''' three-column grid whose second and third columns were swapped on screen gives '0,2,1'.
        ''' Any exception gives an empty string. Create_INIString saves the result as _ColumnsOrder
        ''' and ColumnOrderWidthApply reads it back.
        ''' </summary>
        Public Function GetColumnOrderString() As String
            Dim arr As New ArrayList
            Dim col As DataGridViewColumn
            Dim textreturn As String = ""

            Try
                For Each col In DataGrid.Columns
                    arr.Add(col.DisplayIndex.ToString)
                Next
                textreturn = Join(arr.ToArray, ",")
            Catch
                textreturn = ""
            End Try
            Return textreturn
        End Function

        ''' <summary>
        ''' Same walk as GetColumnOrderString, but with pixel widths, e.g. '30,180,100'. The
        ''' position in the list is the column index, not the display position.
        ''' </summary>
        Public Function GetColumnWidthString() As String
            Dim arr As New ArrayList
            Dim col As DataGridViewColumn
            Dim textreturn As String = ""

            Try
                For Each col In DataGrid.Columns
                    arr.Add(col.Width)
                Next
                ' The widths were added as boxed Integers; Join's Object overload turns each into
                ' its text.
                textreturn = Join(arr.ToArray, ",")
            Catch
                textreturn = ""
            End Try
            Return textreturn
        End Function

        ''' <summary>
        ''' Applies ColumnsOrder and ColumnsWidth entry by entry to the columns in index order, and
        ''' Val turns a non-numeric entry into 0. When a list is shorter than the column count,
        ''' strarrOrder(i) throws for the remaining columns. The inner Try swallows this per column,
        ''' so those columns keep both their current display index and width. With AddBook's
        ''' ten-entry default and twelve grid columns, Company and Address are left as created.
        ''' </summary>
        Public Sub ColumnOrderWidthApply()
            Dim strarrOrder() As String
            Dim strarrWidth() As String
            Dim i As Integer = 0
            Dim col As DataGridViewColumn
            Try
                'split strings in array
                strarrOrder = Split(ColumnsOrder, ",")
                ' Splitting an empty setting gives a single empty entry, so only the first column
                ' is attempted.
                strarrWidth = Split(ColumnsWidth, ",")
                'assign values to columns
                For Each col In DataGrid.Columns
                    Try
                        ' Setting DisplayIndex shifts the display indexes of other columns.
                        ' Because values are applied in column-index order, a later entry can move
                        ' a column that was already placed.
                        col.DisplayIndex = CInt(Val(strarrOrder(i)))
                        col.Width = CInt(Val(strarrWidth(i)))
                    Catch
                    End Try
                    i += 1
                Next
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Sums the widths of the visible columns and, if they fall short of the grid's width,
        ''' gives the gap to the last column by index, which may not be the rightmost one on screen.
        ''' For example, visible widths 30 + 180 + 100 = 310 in a 400 px grid add 90 px to the
        ''' Address column.
        ''' </summary>
        Public Sub ColumnOrderWidthCorrect()
            Dim i As Integer = 0
            Dim col As DataGridViewColumn
            Dim corr As DataGridViewColumn
            Try
                For Each col In DataGrid.Columns
                    ' Hidden columns take no space, so they are left out of the sum.
                    If (col.Visible) Then i += col.Width
                Next
                If (i < DataGrid.Width) Then
                    corr = DataGrid.Columns(DataGrid.Columns.Count - 1)
                    corr.Width += (DataGrid.Width - i)
                End If
            Catch
            End Try
            corr = Nothing
        End Sub

        ''' <summary>
        ''' Appends one record to this book's grid only; the Data collection is not touched. The
        ''' record is stamped with this book's GUID before FillRowItem stores it on the row's Tag.
        ''' The new row is then selected and scrolled into view, and the header count is refreshed.
        ''' </summary>
        Public Sub AddPhoneData(ByVal newPhoneData As strucPhonebookData)
            Dim Index As Integer
            Try

                'increase row count
                Index = Me.DataGrid.Rows.Add()
                Try
                    'Make Sure the data has current phone book data set
                    newPhoneData.PhoneBookGUID = Me.GUID
                Catch
                    'Make Sure the data has current phone book data set
                    newPhoneData.PhoneBookGUID = Me.GUID
                End Try
                'Make Sure the data has current phone book data set
                newPhoneData.PhoneBookGUID = Me.GUID
                'fill row item
                Books.FillRowItem(newPhoneData, Me.DataGrid.Rows.Item(Index))
                'display this phone book
                Me.DataGrid.Rows(Index).Selected = True
                Me.DataGrid.FirstDisplayedScrollingRowIndex = Index
                Books.SetNumberOfRecords(Me)

            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Stops the timer on its first tick, so each Start gives one tick, and resets
        ''' WebBrowserStop to False.
        ''' </summary>
        Private Sub WebBrowserStop_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles WebBrowserStop_timer.Tick
            Try
                Me.WebBrowserStop_timer.Stop()
                Me.WebBrowserStop = False
            Catch
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' individual structured information for each data set
    ''' </summary>
    <Serializable()> _
    Public Class strucPhonebookData

        '''<summary>Telephonbuch-Name</summary>
        Public Name As String = ""

        '''<summary>Eindeutiger Telephonbuch-Name</summary>
        Public UniqueName As String = ""

        '''<summary>Unternehmen</summary>
        Public Company As String = ""

        '''<summary>Name of the book the record came from</summary>
        Public DataWebSource As String = ""

        '''<summary>Nummer (optional mit Analysedaten)</summary>
        Public Number As String = ""

        '''<summary>Server</summary>
        Public Server As String = ""

        '''<summary>Adresse</summary>
        Public Address As String = ""

        '''<summary>Passender TSAPI-Anwender</summary>
        Public [User] As String = ""

        '''<summary>Email</summary>
        Public Email As String = ""

        '''<summary>Datasource as enum of enumDatasouce</summary>
        Public DataSource As enumDataSource

        '''<summary>PhoneBookGUID als String</summary>
        Public PhoneBookGUID As String = ""

        '''<summary>Intern / Extern</summary>
        Public isIntern As Boolean

        '''<summary>Attribute</summary>
        Public Attribute As enumAttribute

        ''' <summary>
        ''' Optional ID. Can be GUID / or folderEntryID
        ''' </summary>
        Public ID As String = ""

        ''' <summary>
        ''' OptionalURI
        ''' </summary>
        Public URI As String = ""

        'Optinoal Picturepath
        Public PicturePathName As String = ""

        ' Force save
        Public ForcedSave As Boolean = False

        ' Latitude and longitude
        Public Latitude As String = ""

        'Content compare Result
        Public Enum Stature
            FirstGreaterThanSecond
            SecondGreaterThanFirst
            Equal
        End Enum

        ''' <summary>
        ''' Returns the ID but without trailing I, B, H, M or F
        ''' </summary>
        Public ReadOnly Property IDOutlookOnly As String
            Get
                ' Delegates to Books.IDOnly, so an ID such as 'ABC123B' gives 'ABC123', and IDs of
                ' two characters or fewer come back unchanged.
                Return Books.IDOnly(Me.ID)
            End Get
        End Property

        ''' <summary>
        ''' Only Home, Business and Mobile have a letter; Intern, Queue, Fax, Upgradeable and
        ''' Undefined give an empty string. UniqueStringTo puts this letter before the number and
        ''' GetAttributeFromChar reads it back, so only those three attributes survive that round
        ''' trip.
        ''' </summary>
        Public ReadOnly Property AttributeChar As String
            Get
                Dim retval As String = ""
                Select Case Me.Attribute
                    Case enumAttribute.Home
                        retval = "H"
                    Case enumAttribute.Business
                        retval = "B"
                    Case enumAttribute.Mobile
                        retval = "M"
                    Case Else
                        retval = ""
                End Select
                Return retval
            End Get

        End Property

    End Class

    ''' <summary>
    ''' Only a click on column 0, the attribute picture column, is handled here; the other visible
    ''' columns use Automatic sort mode and the grid sorts them itself. Each click on column 0 flips
    ''' the direction: if the grid's current order is ascending it sorts descending, otherwise
    ''' ascending. The first click, while SortOrder is None, therefore sorts ascending.
    ''' </summary>
    Private Sub DataGridGeneral_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        Dim dgv As DataGridView
        Dim sortColumn As Integer = -1
        Try
            dgv = CType(sender, DataGridView)
            'The attribute picture column is sorted by the attribute column
            Select Case e.ColumnIndex
                Case 0
                    sortColumn = 5
            End Select
            If sortColumn <> -1 Then
                If dgv.SortOrder = SortOrder.Ascending Then
                    dgv.Sort(dgv.Columns(sortColumn), System.ComponentModel.ListSortDirection.Descending)
                Else
                    dgv.Sort(dgv.Columns(sortColumn), System.ComponentModel.ListSortDirection.Ascending)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs after every sort. The back colour is set per row, so after rows move the stripes would
    ''' otherwise travel with the rows instead of alternating by position. Even positions get
    ''' GUIColorList1 and odd ones GUIColorList2, so row 0 always matches the grid background set in
    ''' DataGrid_Create.
    ''' </summary>
    Private Sub DataGridGeneral_Sorted(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim i As Integer
            'alternating row colors
            For i = 0 To dgv.RowCount - 1
                If i Mod 2 = 0 Then
                    dgv.Rows(i).DefaultCellStyle.BackColor = GUIColorList1
                Else
                    dgv.Rows(i).DefaultCellStyle.BackColor = GUIColorList2
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new phone book grid with all columns
    ''' </summary>
    Public Function DataGrid_Create() As DataGridView
        ' Builds the grid every book uses: read-only cells, full-row selection, no row headers,
        ' and no adding or deleting of rows by the user. Rows therefore change only through code
        ' such as FillDataGrid, AddPhoneData and RemoveData. The user may reorder and resize
        ' columns, and GetColumnOrderString and GetColumnWidthString capture that layout for
        ' saving.
        Dim dgv As New DataGridView
        dgv.Font = MyFonts.FontNormal
        dgv.BackgroundColor = GUIColorList1
        dgv.BorderStyle = BorderStyle.None
        dgv.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgv.RowHeadersVisible = False
        dgv.RowTemplate.Height = 20
        dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgv.AllowUserToResizeRows = False
        dgv.AllowUserToDeleteRows = False
        ' With AllowUserToAddRows False the grid has no new-row placeholder, so Rows.Count equals
        ' the number of records. SetNumberOfRecords and the backward row loops in GetData and
        ' RemoveData rely on that count.
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToOrderColumns = True
        dgv.AllowUserToResizeColumns = True
        dgv.ScrollBars = ScrollBars.Both
        ' EditProgrammatically keeps users from typing into cells, so a row's cells and the record
        ' on its Tag stay in step.
        dgv.EditMode = DataGridViewEditMode.EditProgrammatically
        dgv.Dock = DockStyle.Fill
        ' In Fill mode the visible columns share the grid width in proportion to FillWeight, but
        ' never go below MinimumWidth. Name and Number, at 60, get a smaller share than Email,
        ' Company and Address at 100, and the picture column, at 1, stays close to its 30 px
        ' minimum.
        dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgv.ColumnHeadersHeight = 30

        Dim colAttributePic As New DataGridViewImageColumn
        colAttributePic.HeaderText = ""
        colAttributePic.ToolTipText = "Call Type"
        ' With NullValue set to Nothing, rows without an attribute image stay blank instead of
        ' showing the grid's default missing-image icon.
        colAttributePic.DefaultCellStyle.NullValue = Nothing
        colAttributePic.Width = 30
        colAttributePic.MinimumWidth = 30
        colAttributePic.FillWeight = 1
        ' Programmatic sort mode means a header click does not sort by the image itself;
        ' DataGridGeneral_ColumnHeaderMouseClick sorts by the hidden Attribute column instead.
        colAttributePic.SortMode = DataGridViewColumnSortMode.Programmatic
        ' The width is fixed at 30 px, matching the first entry of AddBook's default width list.
        colAttributePic.Resizable = DataGridViewTriState.[False]

        Dim colName As New DataGridViewTextBoxColumn
        colName.HeaderText = "Name"
        colName.ToolTipText = colName.HeaderText
        colName.DefaultCellStyle.NullValue = ""
        colName.Width = 30
        colName.Resizable = DataGridViewTriState.[True]
        colName.SortMode = DataGridViewColumnSortMode.Automatic
        ' MinimumWidth 180 equals the default Name width in AddBook, so Fill mode never squeezes
        ' Name below it.
        colName.MinimumWidth = 180
        colName.FillWeight = 60

        Dim colCompany, colAddress As DataGridViewTextBoxColumn

        Dim colNumber As New DataGridViewTextBoxColumn
        colNumber.HeaderText = "Number"
        colNumber.ToolTipText = colNumber.HeaderText
        colNumber.Resizable = DataGridViewTriState.[True]
        colNumber.DefaultCellStyle.NullValue = ""
        colNumber.Width = 30
        colNumber.SortMode = DataGridViewColumnSortMode.Automatic
        colNumber.MinimumWidth = 100
        colNumber.FillWeight = 60

        Dim colEmail As New DataGridViewTextBoxColumn
        colEmail.HeaderText = "Email"
        colEmail.ToolTipText = colEmail.HeaderText
        colEmail.Resizable = DataGridViewTriState.[True]
        colEmail.DefaultCellStyle.NullValue = ""
        colEmail.Width = 30
        colEmail.SortMode = DataGridViewColumnSortMode.Automatic
        colEmail.MinimumWidth = 20
        colEmail.FillWeight = 100

        Dim colPicturePath As New DataGridViewTextBoxColumn
        colPicturePath.HeaderText = "Picture Path"
        colPicturePath.DefaultCellStyle.NullValue = ""
        ' The hidden columns hold values that FillRowItem writes and FillPhoneData reads back;
        ' their widths do not matter while Visible is False.
        colPicturePath.Width = 5
        colPicturePath.SortMode = DataGridViewColumnSortMode.Programmatic
        colPicturePath.Visible = False

        Dim colAttribute As New DataGridViewTextBoxColumn
        colAttribute.HeaderText = "Attribute"
        colAttribute.DefaultCellStyle.NullValue = ""
        colAttribute.Width = 5
        colAttribute.SortMode = DataGridViewColumnSortMode.Programmatic
        colAttribute.Visible = False

        Dim colDataSource As New DataGridViewTextBoxColumn
        colDataSource.HeaderText = "DataSource"
        colDataSource.DefaultCellStyle.NullValue = ""
        colDataSource.Width = 5
        colDataSource.SortMode = DataGridViewColumnSortMode.Programmatic
        colDataSource.Visible = False

        Dim colGUID As New DataGridViewTextBoxColumn
        colGUID.HeaderText = "GUID"
        colGUID.DefaultCellStyle.NullValue = ""
        colGUID.Width = 5
        colGUID.SortMode = DataGridViewColumnSortMode.Programmatic
        colGUID.Visible = False

        Dim colIntern As New DataGridViewCheckBoxColumn
        colIntern.HeaderText = "Intern"
        ' FillRowItem always writes False into this column.
        colIntern.DefaultCellStyle.NullValue = False
        colIntern.Width = 20
        colIntern.SortMode = DataGridViewColumnSortMode.Programmatic
        colIntern.Visible = False

        Dim colServer As New DataGridViewTextBoxColumn
        colServer.HeaderText = "Server"
        colServer.DefaultCellStyle.NullValue = ""
        colServer.Width = 5
        colServer.SortMode = DataGridViewColumnSortMode.Programmatic
        colServer.Visible = False

        colCompany = New DataGridViewTextBoxColumn
        colCompany.HeaderText = "Company"
        colCompany.ToolTipText = colCompany.HeaderText
        colCompany.Resizable = DataGridViewTriState.[True]
        colCompany.DefaultCellStyle.NullValue = ""
        colCompany.Width = 30
        colCompany.SortMode = DataGridViewColumnSortMode.Automatic
        colCompany.MinimumWidth = 20
        colCompany.FillWeight = 100

        colAddress = New DataGridViewTextBoxColumn
        colAddress.HeaderText = "Address"
        colAddress.DefaultCellStyle.NullValue = ""
        colAddress.Width = 40
        colAddress.FillWeight = 100
        colAddress.SortMode = DataGridViewColumnSortMode.Automatic
        colAddress.Visible = True

        ' This order defines the cell indexes and must match enumPhonebookColumn one to one: 0 is
        ' the picture, 1 Name, 2 Number, and so on up to 11, Address.
        dgv.Columns.AddRange(New DataGridViewColumn() {colAttributePic, colName, colNumber, colEmail, colPicturePath, colAttribute, colDataSource, colGUID, colIntern, colServer, colCompany, colAddress})
        Return dgv
    End Function

    ''' <summary>
    ''' Returns the image of an attribute
    ''' </summary>
    Public Function GetAttributeImage(ByVal attribute As enumAttribute, Optional ByVal boolSmallmage As Boolean = False) As Image
        ' Picks the image by key from MainWindow's large or small attribute image list;
        ' FillRowItem asks for the small one. Undefined, Upgradeable and any number outside the
        ' enum give Nothing. A failed lookup also returns Nothing, because the Catch leaves the
        ' initial value in place.
        Dim img As Image = Nothing
        Try
            If Not boolSmallmage Then
                Select Case attribute
                    Case enumAttribute.Business
                        ' These keys must match the names in MainWindow's image lists;
                        ' GetAttributeImageKey returns the same strings for callers that need the
                        ' key rather than the image.
                        img = MainWindow.ImageListAttribute.Images("BUSINESS")
                    Case enumAttribute.Fax
                        img = MainWindow.ImageListAttribute.Images("FAX")
                    Case enumAttribute.Home
                        img = MainWindow.ImageListAttribute.Images("HOME")
                    Case enumAttribute.Intern
                        img = MainWindow.ImageListAttribute.Images("INTERN")
                    Case enumAttribute.Mobile
                        img = MainWindow.ImageListAttribute.Images("MOBILE")
                    Case enumAttribute.Queue
                        img = MainWindow.ImageListAttribute.Images("QUEUE")
                    Case enumAttribute.Undefined
                        img = Nothing
                    Case Else
                        img = Nothing
                End Select
            Else
                Select Case attribute
                    Case enumAttribute.Business
                        img = MainWindow.ImageListAttributeSmall.Images("BUSINESS")
                    Case enumAttribute.Fax
                        img = MainWindow.ImageListAttributeSmall.Images("FAX")
                    Case enumAttribute.Home
                        img = MainWindow.ImageListAttributeSmall.Images("HOME")
                    Case enumAttribute.Intern
                        img = MainWindow.ImageListAttributeSmall.Images("INTERN")
                    Case enumAttribute.Mobile
                        img = MainWindow.ImageListAttributeSmall.Images("MOBILE")
                    Case enumAttribute.Queue
                        img = MainWindow.ImageListAttributeSmall.Images("QUEUE")
                    Case enumAttribute.Undefined
                        img = Nothing
                    Case Else
                        img = Nothing
                End Select
            End If
        Catch
        End Try
        Return img
    End Function

    ''' <summary>
    ''' Returns the image key of an attribute
    ''' </summary>
    Public Function GetAttributeImageKey(ByVal attribute As enumAttribute) As String
        ' Returns the keys GetAttributeImage looks up, or an empty string for Undefined,
        ' Upgradeable and unknown values.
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
                Case Else
                    Return ""
            End Select
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the attribute of an attribute character
    ''' </summary>
    Public Function GetAttributeFromChar(ByVal AttributeChar As String) As enumAttribute
        ' Reverse of strucPhonebookData.AttributeChar, compared case-insensitively through UCase,
        ' so 'b' gives Business. It also accepts 'Q' and 'I', which AttributeChar never produces.
        ' Anything else, including an empty string, gives Undefined.
        Dim retval As enumAttribute
        Try
            Select Case UCase(AttributeChar)
                Case "H"
                    retval = enumAttribute.Home
                Case "B"
                    retval = enumAttribute.Business
                Case "M"
                    retval = enumAttribute.Mobile
                Case "Q"
                    retval = enumAttribute.Queue
                Case "I"
                    retval = enumAttribute.Intern
                Case Else
                    retval = enumAttribute.Undefined
            End Select
        Catch
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Returns the text of an attribute
    ''' </summary>
    Public Function GetAttributeText(ByVal attribute As enumAttribute) As String
        ' Starts from the resource entry used for Undefined, so an unmatched value still yields
        ' text. Each attribute maps to its own resource entry under the current resvar setting.
        Dim retval As String = arrRes(SettingsBS.resvar, 1080)
        Try
            Select Case attribute
                Case enumAttribute.Business
                    retval = arrRes(SettingsBS.resvar, 1081)
                Case enumAttribute.Fax
                    retval = arrRes(SettingsBS.resvar, 1085)
                Case enumAttribute.Home
                    retval = arrRes(SettingsBS.resvar, 1082)
                Case enumAttribute.Intern
                    retval = arrRes(SettingsBS.resvar, 1084)
                Case enumAttribute.Mobile
                    retval = arrRes(SettingsBS.resvar, 1083)
                Case enumAttribute.Queue
                    retval = arrRes(SettingsBS.resvar, 1086)
                Case enumAttribute.Undefined
                    retval = arrRes(SettingsBS.resvar, 1080)
                Case Else
                    retval = arrRes(SettingsBS.resvar, 1080)
            End Select
        Catch
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Returns the number part of a semicolon separated text
    ''' </summary>
    Public Function GetNumberFromRichText(ByVal strText As String) As String
        ' Takes the text before the first semicolon and trims it, so ' 0891234 ; Smith' gives
        ' '0891234'. An empty first part gives an empty string, and a Nothing argument also gives
        ' an empty string through the Catch.
        Dim returnvalue As String = ""
        Dim phoneData As strucPhonebookData
        Dim phoneBook As New strucPhonebook
        Dim strAry() As String
        Dim strtemp As String

        Try
            strAry = strText.Split(CChar(";"))
            strtemp = strAry(0).Trim()
            If (strtemp.Length > 0) Then
                Select Case phoneBook.Data.Count
                    Case 0
                        returnvalue = strtemp
                    Case 1
                        phoneData = CType(phoneBook.Data.Item(1), strucPhonebookData)
                        returnvalue = phoneData.Number
                    Case Else
                        returnvalue = strtemp
                End Select
            End If
        Catch
        End Try
        Return returnvalue
    End Function

    ''' <summary>
    ''' Returns the same String but without trailing I, B, H, M or F
    ''' </summary>
    Public Function IDOnly(ByVal CompleteOutlookContactID As String) As String
        ' Strips one trailing attribute letter I, B, H, M or F, matched case-sensitively, from IDs
        ' longer than two characters. 'X7F9B' gives 'X7F9', while 'X7F9b' and 'AB' stay as they
        ' are. A Nothing argument makes Length throw, and the Catch then returns Nothing.
        Dim returnvalue As String
        returnvalue = CompleteOutlookContactID
        Try
            'Only when lenght > 2 and the last char is I, B, H, M or F, then remove it
            If CompleteOutlookContactID.Length > 2 Then
                Select Case CompleteOutlookContactID.Substring(CompleteOutlookContactID.Length - 1, 1)
                    Case "I", "B", "H", "M", "F"
                        returnvalue = CompleteOutlookContactID.Substring(0, CompleteOutlookContactID.Length - 1)
                    Case Else
                End Select
            End If
        Catch
        End Try
        Return returnvalue
    End Function

    ''' <summary>
    ''' Returns the phone data to an ID number
    ''' </summary>
    Public Function GetData(ByVal ID As String) As strucPhonebookData
        ' Finds the record whose ID equals the given one exactly. It searches books from the last
        ' in colPhonebooks to the first, and each grid from its last row up, returning the first
        ' hit, so with a duplicate ID the later book wins. Holding the lock on Books.colPhonebooks
        ' keeps out other code that locks the same collection. Rows whose Tag is not a
        ' strucPhonebookData fail the cast and are skipped; with no match the result is Nothing.
        Dim i As Integer, x As Integer
        Dim myPhoneBook As strucPhonebook
        Dim myPhoneData As strucPhonebookData
        ' Assigning to the function name sets the value that both Exit Function and the normal end
        ' return.
        GetData = Nothing

        Try
            SyncLock Books.colPhonebooks
                'Jedes Telefonbuch durchgehen
                For i = Books.colPhonebooks.Count To 1 Step -1
                    Try
                        myPhoneBook = CType(colPhonebooks.Item(i), strucPhonebook)
                        'Jeden Eintrag im Telefionbuch durchgehen
                        For x = myPhoneBook.DataGrid.Rows.Count - 1 To 0 Step -1
                            Try
                                myPhoneData = CType(myPhoneBook.DataGrid.Rows.Item(x).Tag, strucPhonebookData)
                                If myPhoneData.ID = ID Then
                                    GetData = myPhoneData
                                    ' Leaving with Exit Function inside SyncLock still releases
                                    ' the lock.
                                    Exit Function
                                End If
                            Catch
                            End Try
                        Next
                    Catch ex As Exception
                        log_add("FILE", "Error 1 in AllPhoneBooks.GetData: " & ex.Message) 'SILENTERROR
                    End Try
                Next
            End SyncLock
        Catch ex As Exception
            log_add("FILE", "Error 2 in AllPhoneBooks.GetData: " & ex.Message) 'SILENTERROR
        End Try
    End Function

    ''' <summary>
    ''' Returns the currently selected phonebook object
    ''' </summary>
    Public Function GetSelected() As strucPhonebook
        ' Returns the first book, in collection order, whose Panel reports Visible. In WinForms
        ' that is only True when the panel and all its parents are shown, so a book whose panel is
        ' not on a visible form is not returned. With none visible the result is Nothing.
        Dim myBook As strucPhonebook
        Try
            For Each myBook In Books.colPhonebooks
                Try
                    Dim x As Boolean
                    x = myBook.Panel.Visible
                    If x Then
                        Return myBook
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' If a phonebook of requested data source type exists
    ''' </summary>
    Public Function isBookTypeAvailable(ByVal BookType As enumDataSource) As Boolean
        ' A linear scan that returns True on the first book with this source; alias members match
        ' their base source because they share its number. There is no Try here, so an item that
        ' is not a strucPhonebook raises an exception to the caller.
        Dim myBook As New strucPhonebook
        For Each myBook In Books.colPhonebooks
            If myBook.DataSource = BookType Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the result phonebook
    ''' </summary>
    Public Function GetResultBook() As strucPhonebook
        ' Returns the first book whose DataSource is ResultPhonebook, or Nothing. AddBook gives
        ' that book the BOOKRESULT header icon, and both Create_INIString and RemoveBook skip it.
        Dim myBook As New strucPhonebook
        For Each myBook In Books.colPhonebooks
            If (myBook.DataSource = enumDataSource.ResultPhonebook) Then
                Return myBook
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the Book-Object of link (Label) of a toolstripitem
    ''' </summary>
    Public Function GetBookByToolStripItem(ByVal tsi As ToolStripItem) As strucPhonebook
        ' Matches by reference against each book's Tab, so only the exact ToolStripSplitButton
        ' that AddBook created for a book is found; any other item gives Nothing.
        Dim myBook As strucPhonebook
        GetBookByToolStripItem = Nothing
        Try
            For Each myBook In colPhonebooks
                If myBook.Tab Is tsi Then
                    Return myBook
                End If
            Next
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Get a phonebook by its GUID, or return nothing
    ''' </summary>
    Public Function GetBookByGUID(ByVal strGUID As String) As strucPhonebook
        ' GUIDs are compared as exact strings, so case matters; without a match the preset Nothing
        ' is returned. WriteBook, ReadBook and ReplaceData reach a book through this.
        Dim myBook As strucPhonebook

        GetBookByGUID = Nothing

        For Each myBook In colPhonebooks
            If myBook.GUID = strGUID Then
                Return myBook
            End If
        Next
    End Function

    ''' <summary>
    ''' Read all Outlook books and fill the collection colPhonebooks *** ASYNCH !!!
    ''' </summary>
    Public Sub AddAllOutlookBooksAsynchStart(Optional ByVal StartUp As Boolean = False)
        ' Starts the background load of the first book in colPhonebooksToBeInitialize that has not
        ' finished loading and passes the checks of its branch, then returns. Each call starts at
        ' most one book, because every branch leaves the loop with Exit For after RunWorkerAsync.
        ' The chosen book reaches the worker through gOLPhonebookWork. The OutlookAdressList,
        ' OutlookContacts, LotusNotesContacts and DavidContacts branches first open their sessions
        ' into shared globals. With StartUp True a book is only taken if SynchAtStartup and Active
        ' are both set; otherwise any pending book qualifies.
        Dim myTimerForceBusyTimer As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
        Dim InitializationSurelyStarted As Boolean = False
        Dim sLotusFolderName As String = ""
        Dim myOutlookPhonebook As strucPhonebook

        'Warte bis der Hintergrund-Thread nicht mehr busy ist
        Try
            'gStopSynchronization flag 
            gStopSynchronization = False
            ' Progress reporting and cancellation are switched on before CancelAsync, because
            ' CancelAsync throws when WorkerSupportsCancellation is False.
            MainWindow.OutlookAddressListBackGroundWorker.WorkerReportsProgress = True
            MainWindow.OutlookAddressListBackGroundWorker.WorkerSupportsCancellation = True
            MainWindow.OutlookAddressListBackGroundWorker.CancelAsync()
            ' Waits at most 3 seconds for a running worker to stop, pumping messages with DoEvents
            ' so that the worker's completion event can run on this UI thread meanwhile.
            ' RunWorkerAsync below throws while the worker is still busy.
            While (myTimerForceBusyTimer.Elapsed.TotalSeconds < 3) And (MainWindow.OutlookAddressListBackGroundWorker.IsBusy)
                Threading.Thread.Sleep(10)
                Application.DoEvents()
            End While
        Catch
        End Try

        'Hintergrundthread abbrechen
        Try
            ' If the worker is still busy after the wait, cancellation is requested again; a
            ' RunWorkerAsync below that raises while it is busy goes to that branch's Catch and is
            ' logged.
            If MainWindow.OutlookAddressListBackGroundWorker.IsBusy Then
                MainWindow.OutlookAddressListBackGroundWorker.CancelAsync()
            End If
        Catch
        End Try

        'Sind wir in der Startup-Phase ?
        Try
            ' An empty pending list ends the startup phase by clearing gStartUp.
            If colPhonebooksToBeInitialize.Count = 0 Then gStartUp = False
            For Each myOutlookPhonebook In colPhonebooksToBeInitialize
                If Not myOutlookPhonebook.OutlookAsychLoadFinshed Then
                    Try
                        ' Every pending, unfinished book the loop visits is emptied here, even one
                        ' that the StartUp test below then skips.
                        myOutlookPhonebook.Data.Clear()
                    Catch ex As Exception
                    End Try
                    Select Case myOutlookPhonebook.DataSource

                        Case enumDataSource.OutlookAdressList
                            Try
                                ' Not binds tighter than Or, so this reads (Not StartUp) Or
                                ' (StartUp And SynchAtStartup And Active); the same test guards
                                ' every branch.
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    OutlookConnectCDO()
                                    ' The worker only starts when OutlookConnectCDO has left a
                                    ' session in gCDOSession; otherwise the loop moves on to the
                                    ' next pending book.
                                    If gCDOSession IsNot Nothing Then
                                        gOLPhonebookWork = myOutlookPhonebook
                                        InitializationSurelyStarted = True
                                        MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                        Exit For
                                    End If
                                End If
                            Catch ex As Exception
                                log_add("FILE", "Outlook Addresses synchronisation error: " & ex.Message)
                            End Try

                        Case enumDataSource.OutlookContacts
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    OutlookConnect(True, enumOLIntegration.ALL)
                                    Try
                                        ' A failed folder lookup is swallowed; the worker only
                                        ' starts if gobjOutlookFolder is not Nothing afterwards.
                                        gobjOutlookFolder = gobjNameSpace.GetFolderFromID(myOutlookPhonebook.OutlookFolderID)
                                    Catch
                                    End Try
                                    If gobjOutlookFolder IsNot Nothing Then
                                        gOLPhonebookWork = myOutlookPhonebook
                                        InitializationSurelyStarted = True
                                        MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                        Exit For
                                    End If
                                End If
                            Catch ex As Exception
                                log_add("FILE", "Outlook Contacts synchronisation error: " & ex.Message)
                            End Try

                        Case enumDataSource.LotusNotesContacts
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    'Get correct Lotus domain folder
                                    sLotusFolderName = ""
                                    sLotusFolderName = myOutlookPhonebook.LotusNotesFolderName
                                    If sLotusFolderName.Length < 1 Then sLotusFolderName = "names.nsf"
                                    'First connect to account
                                    LotusNotesConnect(myOutlookPhonebook.LotusNotesUser, myOutlookPhonebook.LotusNotesPW)
                                    'Try to get database
                                    Try
                                        ' A failure to open the database or the People view is
                                        ' only logged, and this branch goes on to start the worker
                                        ' anyway.
                                        gdomDb = gdomSession.GETDATABASE(myOutlookPhonebook.LotusNotesServer.Trim, sLotusFolderName, True)
                                        gdomView = gdomDb.GETVIEW("People")
                                    Catch ex As Exception
                                        log_add("FILE", "Lotus Notes cannot open database '" & sLotusFolderName & "' on server '" & myOutlookPhonebook.LotusNotesServer.Trim & "' : " & ex.Message)
                                    End Try
                                    ' gOLPhonebookWork holds a single book: the one the worker
                                    ' will load.
                                    gOLPhonebookWork = myOutlookPhonebook
                                    InitializationSurelyStarted = True
                                    MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                    Exit For
                                End If
                            Catch ex As Exception
                                log_add("FILE", "Lotus Notes synchronisation error: " & ex.Message)
                            End Try

                        Case enumDataSource.DavidContacts
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    'Get correct David archive
                                    sLotusFolderName = ""
                                    sLotusFolderName = myOutlookPhonebook.DavidFolderName
                                    'First connect to account
                                    DavidConnect()
                                    If (sLotusFolderName.Length < 1) Then
                                        gDavidArchive = gDavidAccount.GetSpecialArchive(106) 'AB3_PERSON
                                    Else
                                        gDavidArchive = gDavidAccount.GetArchive(sLotusFolderName)
                                    End If
                                    gOLPhonebookWork = myOutlookPhonebook
                                    InitializationSurelyStarted = True
                                    MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                    Exit For
                                End If
                            Catch ex As Exception
                                log_add("FILE", "David synchronisation error: " & ex.Message)
                            End Try

                        ' The SQL, LDAP, Excel, Access, ODBC, MSExchange and Google branches open
                        ' nothing here; they only hand the book to the worker through
                        ' gOLPhonebookWork.
                        Case enumDataSource.SQL
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    gOLPhonebookWork = myOutlookPhonebook
                                    InitializationSurelyStarted = True
                                    MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                    Exit For
                                End If
                            Catch ex As Exception
                                log_add("FILE", "SQL synchronisation error: " & ex.Message)
                            End Try

                        Case enumDataSource.LDAP
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    gOLPhonebookWork = myOutlookPhonebook
                                    InitializationSurelyStarted = True
                                    MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                    Exit For
                                End If
                            Catch ex As Exception
                                log_add("FILE", "LDAP synchronisation error: " & ex.Message)
                            End Try

                        Case enumDataSource.Excel
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    gOLPhonebookWork = myOutlookPhonebook
                                    InitializationSurelyStarted = True
                                    MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                    Exit For
                                End If
                            Catch ex As Exception
                                log_add("FILE", "Excel synchronisation error: " & ex.Message)
                            End Try

                        Case enumDataSource.Access
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    gOLPhonebookWork = myOutlookPhonebook
                                    InitializationSurelyStarted = True
                                    MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                    Exit For
                                End If
                            Catch ex As Exception
                                log_add("FILE", "MS Access synchronisation error: " & ex.Message)
                            End Try

                        Case enumDataSource.ODBC
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    gOLPhonebookWork = myOutlookPhonebook
                                    InitializationSurelyStarted = True
                                    MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                    Exit For
                                End If
                            Catch ex As Exception
                                log_add("FILE", "ODBC synchronisation error: " & ex.Message)
                            End Try

                        Case enumDataSource.MSExchange
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    gOLPhonebookWork = myOutlookPhonebook
                                    InitializationSurelyStarted = True
                                    MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                    Exit For
                                End If
                            Catch ex As Exception
                                log_add("FILE", "MSExchange synchronisation error: " & ex.Message)
                            End Try

                        Case enumDataSource.Google
                            Try
                                If Not StartUp Or (StartUp And myOutlookPhonebook.SynchAtStartup And myOutlookPhonebook.Active) Then
                                    gOLPhonebookWork = myOutlookPhonebook
                                    InitializationSurelyStarted = True
                                    MainWindow.OutlookAddressListBackGroundWorker.RunWorkerAsync()
                                    Exit For
                                End If
                            Catch ex As Exception
                                log_add("FILE", "Google Contacts synchronisation error: " & ex.Message)
                            End Try

                    End Select
                End If
            Next
        Catch
        End Try

        'Switch off Lotus and David
        Try
            ' InitializationSurelyStarted is set just before RunWorkerAsync in every branch. When
            ' no run was started, DavidDisconnect and LotusNotesDisconnect are called and the
            ' status progress bar and label are hidden.
            If Not InitializationSurelyStarted Then
                DavidDisconnect()
                LotusNotesDisconnect()
                MainWindow.StatusProgressBar.Visible = False
                MainWindow.StatusProgressLabel.Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds a phone book to the collection colPhonebooks
    ''' </summary>
    ''' <param name="NewBook">Optional by reference structured information on a phone book</param>
    Public Function AddBook(Optional ByRef NewBook As strucPhonebook = Nothing) As Boolean
        ' Turns a strucPhonebook, or a new empty one when NewBook is Nothing, into a displayable
        ' book and appends it to colPhonebooks; because the parameter is ByRef, a caller that
        ' passed Nothing gets the created object back. An existing GUID and existing Bottom_
        ' buttons are kept, but a new Panel, Tab and DataGrid are always created. Calling it twice
        ' for one object therefore replaces those controls and appends the object a second time.
        ' If a step outside the inner Try blocks throws, it returns False and the book is not
        ' appended, since the Add comes last.
        Dim tsbtg As New strucButtonTag
        Try

            'if no init-data set, generate empty strucPhonebook
            If NewBook Is Nothing Then
                NewBook = New strucPhonebook
            End If

            'Toolstrip
            If (NewBook.ToolStripBottom Is Nothing) Then
                NewBook.ToolStripBottom = New clsToolStripEx
            End If

            'GUID stuff
            If NewBook.GUID = "" Then
                ' Guid.ToString gives 36 lowercase hex characters with hyphens; GetBookByGUID
                ' compares this text exactly.
                NewBook.GUID = System.Guid.NewGuid().ToString()
            End If

            'Setup a NEW Panel
            NewBook.Panel = New Panel
            NewBook.Panel.Visible = False
            NewBook.Panel.Dock = DockStyle.Fill
            NewBook.Panel.BackColor = Color.Transparent

            NewBook.Tab = New ToolStripSplitButton
            NewBook.Tab.Text = CStr(GUIBlankoffset4 & NewBook.Name)
            NewBook.Tab.Name = "ButtonPhonebookGeneral"

            tsbtg.Name = "Phonebook"
            NewBook.Tab.Name = "Phonebook"
            NewBook.Tab.Tag = tsbtg

            NewBook.Tab.Font = MyFonts.FontNormal

            ' The 40 px left padding sets the text in from the tab's left edge, and AutoSize False
            ' together with Height 21 fixes the tab's size.
            NewBook.Tab.Padding = New Padding(40, 0, 0, 0)
            NewBook.Tab.Margin = New Padding(0, 0, 0, 0)
            NewBook.Tab.AutoSize = False
            NewBook.Tab.TextAlign = ContentAlignment.MiddleLeft
            NewBook.Tab.Height = 21
            ' A ToolStripItem only raises DoubleClick when DoubleClickEnabled is True.
            NewBook.Tab.DoubleClickEnabled = True

            ' An inactive book gets a hidden tab but is still fully built and appended.
            NewBook.Tab.Visible = NewBook.Active

            If (NewBook.Bottom_Dial Is Nothing) Then
                NewBook.Bottom_Dial = New ToolStripButton
            End If
            If (NewBook.Bottom_Select Is Nothing) Then
                NewBook.Bottom_Select = New ToolStripButton
            End If
            If (NewBook.Bottom_Home Is Nothing) Then
                NewBook.Bottom_Home = New ToolStripButton
            End If
            If (NewBook.Bottom_Back Is Nothing) Then
                NewBook.Bottom_Back = New ToolStripButton
            End If
            If (NewBook.Bottom_Close Is Nothing) Then
                NewBook.Bottom_Close = New ToolStripButton
            End If
            If (NewBook.Bottom_CreateContact Is Nothing) Then
                NewBook.Bottom_CreateContact = New ToolStripSplitButton
            End If


            'Full phone book
            NewBook.DataGrid = DataGrid_Create()
            ' The handlers are attached per grid because each book gets its own grid from
            ' DataGrid_Create.
            AddHandler NewBook.DataGrid.ColumnHeaderMouseClick, AddressOf DataGridGeneral_ColumnHeaderMouseClick
            AddHandler NewBook.DataGrid.Sorted, AddressOf DataGridGeneral_Sorted

            NewBook.ToolStripBottom.AllowItemReorder = True
            NewBook.ToolStripBottom.AutoSize = True
            NewBook.ToolStripBottom.Font = MyFonts.FontSmall
            NewBook.ToolStripBottom.BackColor = GUIColorToolbar
            NewBook.ToolStripBottom.BackgroundImageLayout = ImageLayout.None
            NewBook.ToolStripBottom.GripMargin = New Padding(5)
            NewBook.ToolStripBottom.GripStyle = ToolStripGripStyle.Hidden
            NewBook.ToolStripBottom.Dock = DockStyle.Bottom
            NewBook.ToolStripBottom.Visible = True
            NewBook.ToolStripBottom.BringToFront()

            ' All six buttons start hidden; the Select Case below shows the ones each kind of book
            ' uses.
            NewBook.ToolStripBottom.Items.AddRange(New ToolStripItem() {NewBook.Bottom_Home, NewBook.Bottom_Back, NewBook.Bottom_CreateContact, NewBook.Bottom_Dial, NewBook.Bottom_Close, NewBook.Bottom_Select})
            NewBook.Bottom_Home.Name = "Bottom_Home"
            NewBook.Bottom_Home.Text = arrRes(SettingsBS.resvar, 1267)
            NewBook.Bottom_Home.Alignment = ToolStripItemAlignment.Left
            NewBook.Bottom_Home.Visible = False
            NewBook.Bottom_Back.Name = "Bottom_Back"
            NewBook.Bottom_Back.Text = arrRes(SettingsBS.resvar, 1268)
            NewBook.Bottom_Back.Alignment = ToolStripItemAlignment.Left
            NewBook.Bottom_Back.Visible = False
            NewBook.Bottom_Back.Margin = New Padding(5, 0, 0, 0)
            NewBook.Bottom_CreateContact.Name = "Bottom_CreateContact"
            NewBook.Bottom_CreateContact.Text = arrRes(SettingsBS.resvar, 1093)
            NewBook.Bottom_CreateContact.Alignment = ToolStripItemAlignment.Left
            NewBook.Bottom_CreateContact.Visible = False
            NewBook.Bottom_CreateContact.Margin = New Padding(5, 0, 0, 0)
            NewBook.Bottom_Dial.Name = "Bottom_Dial"
            NewBook.Bottom_Dial.Text = arrRes(SettingsBS.resvar, 11)
            NewBook.Bottom_Dial.Alignment = ToolStripItemAlignment.Right
            NewBook.Bottom_Dial.Visible = False
            NewBook.Bottom_Select.Name = "Bottom_Select"
            NewBook.Bottom_Select.Text = arrRes(SettingsBS.resvar, 1269)
            NewBook.Bottom_Select.Alignment = ToolStripItemAlignment.Right
            NewBook.Bottom_Select.Visible = False
            NewBook.Bottom_Close.Name = "Bottom_Close"
            NewBook.Bottom_Close.Text = arrRes(SettingsBS.resvar, 32)
            NewBook.Bottom_Close.Alignment = ToolStripItemAlignment.Right
            NewBook.Bottom_Close.Visible = False

            NewBook.Panel.Controls.Add(NewBook.ToolStripBottom)

            'CENTER
            Select Case NewBook.DataSource
                ' A Web book gets a WebBrowser that fills the panel instead of a grid. The grid
                ' created above is never added to the panel for such a book, so it stays empty.
                Case enumDataSource.Web
                    NewBook.WebBrowser1 = New WebBrowser
                    NewBook.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
                    NewBook.WebBrowser1.Top = 3
                    NewBook.WebBrowser1.ScrollBarsEnabled = True
                    NewBook.WebBrowser1.ScriptErrorsSuppressed = True
                    NewBook.WebBrowser1.Left = 3
                    ' Navigation starts at once, during AddBook, for every Web book, including
                    ' inactive ones with a hidden tab.
                    NewBook.WebBrowser1.Navigate(NewBook.URL)
                    NewBook.WebBrowser1.Visible = True
                    NewBook.Panel.Controls.Add(NewBook.WebBrowser1)
                    ' Docking follows z-order: the control at the back is docked first. Sending
                    ' the toolbar back and bringing the browser to the front lets the toolbar take
                    ' the bottom strip and the browser fill the rest.
                    NewBook.ToolStripBottom.SendToBack()
                    NewBook.WebBrowser1.BringToFront()
                    NewBook.ToolStripBottom.Visible = True
                    NewBook.Bottom_Home.Visible = True
                    NewBook.Bottom_Back.Visible = True
                    NewBook.Bottom_Dial.Visible = True
                    NewBook.Bottom_CreateContact.Visible = True
                    NewBook.WebBrowserStop_timer = New Timer
                    If (ContextMenuAddToPhonebook Is Nothing) Then
                        ContextMenuAddToPhonebook = New ContextMenuStrip
                        ContextMenuAddToPhonebook.BackColor = Color.WhiteSmoke
                    End If
                    NewBook.WebBrowserSelctionChecker_timer = New Timer
                    NewBook.WebBrowserSelctionChecker_timer.Interval = 200
                    NewBook.WebBrowserSelctionChecker_timer.Start()
                Case Else
                    NewBook.DataGrid.Visible = True
                    NewBook.Panel.Controls.Add(NewBook.DataGrid)
                    ' A book with no saved column layout gets this default: display positions 0 to
                    ' 7, then 9 and 8, so Server is placed before Intern. The widths are 30 for
                    ' the picture column, 180 for Name and 100 for the rest.
                    If (NewBook.ColumnsOrder.Length = 0) Then
                        NewBook.ColumnsOrder = "0,1,2,3,4,5,6,7,9,8"
                        NewBook.ColumnsWidth = "30,180,100,100,100,100,100,100,100,100"
                    End If
                    ' The layout is applied right after the grid is created, so the saved order
                    ' and widths override DataGrid_Create's settings.
                    NewBook.ColumnOrderWidthApply()
                    ' Select and Close are marked visible but stay unseen while the toolbar itself
                    ' is hidden.
                    NewBook.ToolStripBottom.Visible = False
                    NewBook.Bottom_Select.Visible = True
                    NewBook.Bottom_Close.Visible = True

            End Select

            'Control handling: use the standard panels
            Try
                ' Header setup has its own Try, so a missing image-list entry leaves the header
                ' partly set up without failing AddBook as a whole.
                If NewBook.Header Is Nothing Then
                    NewBook.Header = New clsHeaderTemplate
                End If
                NewBook.Header.TextLabel.Text = NewBook.Name
                If NewBook.DataSource = enumDataSource.ResultPhonebook Then
                    NewBook.Header.Icon.Image = MainWindow.ImageListGeneral32.Images.Item("BOOKRESULT")
                Else
                    NewBook.Header.Icon.Image = MainWindow.ImageListGeneral32.Images.Item("BOOK")
                End If
                NewBook.Panel.Controls.Add(NewBook.Header)

            Catch
            End Try

            ' Web books have an empty grid, so no record count is written for them.
            Try
                Select Case NewBook.DataSource
                    Case enumDataSource.Web
                    Case Else
                        Books.SetNumberOfRecords(NewBook)
                End Select
            Catch
            End Try
            NewBook.Panel.BringToFront()

            'Add to known array
            colPhonebooks.Add(NewBook)


        Catch
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' One entry of strucPhonebook.arrFieldPhoneList. ReadBook looks FieldName up in the header or
    ''' generic column list, and gives Attribute to the number read from that column.
    ''' </summary>
    Public Class clsFieldPhoneData
        Public Attribute As enumAttribute = enumAttribute.Undefined
        Public FieldName As String = ""
    End Class

    ''' <summary>
    ''' phone book and phone data
    ''' </summary>
    Public Class clsPhonebookAndData
        Public Book As strucPhonebook = Nothing
        Public Data As strucPhonebookData = Nothing
    End Class

    ''' <summary>
    ''' Fuellt das uebergebene DataGrid mit den Daten des Telefonbuchs
    ''' </summary>
    Public Function FillDataGrid(ByRef Phonebook As strucPhonebook) As Boolean
        ' Rebuilds a book's grid from its Data collection. The listed sources fall through to the
        ' fill below; Web and any other source return True at once without touching the grid. Rows
        ' are added as one block for the whole count, filled in Data order through FillRowItem
        ' (which also sets each Tag), and then sorted ascending by Name. Returns False only when
        ' Phonebook is Nothing or the fill throws.
        Dim myDataGridRow As DataGridViewRow
        Dim myDataGridColumn As DataGridViewColumn

        FillDataGrid = False
        If Phonebook Is Nothing Then Exit Function

        Select Case Phonebook.DataSource
            ' No statements under this Case: these sources leave the Select and continue to the
            ' fill below.
            Case enumDataSource.ResultPhonebook,
             enumDataSource.File,
             enumDataSource.OutlookContacts,
             enumDataSource.OutlookAdressList,
             enumDataSource.LotusNotesContacts,
             enumDataSource.BSServerBMS,
             enumDataSource.BSServerCentral,
             enumDataSource.LDAP,
             enumDataSource.SQL,
             enumDataSource.DavidContacts,
             enumDataSource.Excel,
             enumDataSource.Access,
             enumDataSource.ODBC,
             enumDataSource.MSExchange,
             enumDataSource.Google
            Case enumDataSource.Web
                Return True
            Case Else
                Return True
        End Select

        Try
            ' Old rows are cleared first, so a book filled twice shows only the latest records.
            Phonebook.DataGrid.Rows.Clear()

            'nothing found
            If Phonebook.Data.Count < 1 Then
                Return True
            End If
            'add the empty rows needed
            Phonebook.DataGrid.Rows.Add(Phonebook.Data.Count)
            'Loop through row and fill it with phone data
            Dim i As Integer = -1
            ' The rows were added as a block of Data.Count empty rows, so row i pairs with the
            ' i-th item of Data. The counter starts at -1 and is raised before each use, so
            ' indexing begins at 0.
            Dim tmpPhoneData As strucPhonebookData
            For Each tmpPhoneData In Phonebook.Data
                i += 1
                myDataGridRow = New DataGridViewRow
                FillRowItem(tmpPhoneData, Phonebook.DataGrid.Rows.Item(i))
            Next

            'sort it
            Try
                ' Column 1 is Name, enumPhonebookColumn.POS_NAME.
                myDataGridColumn = Phonebook.DataGrid.Columns(1)
                Phonebook.DataGrid.Sort(myDataGridColumn, System.ComponentModel.ListSortDirection.Ascending)
            Catch
            End Try

            SetNumberOfRecords(Phonebook)
            FillDataGrid = True

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Tries to set the correct attribute to a phonebook data
    ''' </summary>
    Sub EvaluatePhonedata(ByRef Phonedata As strucPhonebookData)
        ' Guesses an attribute only for records that have none. A number no longer than
        ' SettingsBS.intMaxDigitInternalNumber characters becomes Intern, anything longer
        ' Business. With a limit of 4, '1234' becomes Intern and, if it has no Server, gets
        ' DeviceListOnlyOneComputer as its server, while '089123' becomes Business. Length counts
        ' every character, so '12-34' counts as 5. ReadBook calls this for each record it parses.
        Try
            'Attribute present => evaluating not needed
            If Phonedata.Attribute <> enumAttribute.Undefined Then Exit Sub

            'No number => evaluation not possible
            If Phonedata.Number.Length = 0 Then Exit Sub

            'Short number => Intern attribute and Intern server if not present
            If Phonedata.Number.Length <= SettingsBS.intMaxDigitInternalNumber Then
                Phonedata.Attribute = enumAttribute.Intern
                If Phonedata.Server.Length = 0 Then
                    Phonedata.Server = DeviceListOnlyOneComputer
                End If
            Else
                Phonedata.Attribute = enumAttribute.Business
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sets the number of records displayed in the header
    ''' </summary>
    Public Sub SetNumberOfRecords(ByVal Book As strucPhonebook)
        ' Writes a resource label, a space and the grid's row count into the header's corner
        ' label. It counts grid rows, not Data items, so it reflects what is shown. For a book
        ' without a Header the Catch skips it silently.
        Try
            Book.Header.TextLabelCorner.Text = arrRes(SettingsBS.resvar, 595) & " " & CStr(Book.DataGrid.Rows.Count)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Fills the DataGrid row with data
    ''' </summary>
    Public Sub FillRowItem(ByVal PhonebookData As strucPhonebookData, ByRef row As DataGridViewRow)
        ' Copies one record into a row built by DataGrid_Create, cell by enumPhonebookColumn
        ' index. Attribute and DataSource are stored as their numbers through CStr, so Mobile
        ' becomes '3'. The image and tooltip step has its own Try, so a missing image still leaves
        ' the text cells and the Tag set. The Tag, set last, is what GetData, WriteBook,
        ' SendPhonebooks, ReplaceData and RemoveData read later. If an earlier cell assignment
        ' throws, the Tag is not set and the error is logged.
        If row Is Nothing Then Exit Sub

        Try
            ' Cells are addressed by enumPhonebookColumn index, so the order of these assignments
            ' does not matter.
            row.Cells(CInt(enumPhonebookColumn.POS_ATTRIBUTE)).Value = CStr(PhonebookData.Attribute)
            row.Cells(CInt(enumPhonebookColumn.POS_DATASOURCE)).Value = CStr(PhonebookData.DataSource)
            row.Cells(CInt(enumPhonebookColumn.POS_EMAIL)).Value = PhonebookData.Email
            row.Cells(CInt(enumPhonebookColumn.POS_GUID)).Value = PhonebookData.ID
            row.Cells(CInt(enumPhonebookColumn.POS_NAME)).Value = PhonebookData.Name
            row.Cells(CInt(enumPhonebookColumn.POS_NUMBER)).Value = PhonebookData.Number
            row.Cells(CInt(enumPhonebookColumn.POS_SERVER)).Value = PhonebookData.Server
            row.Cells(CInt(enumPhonebookColumn.POS_PICTUREPATH)).Value = PhonebookData.PicturePathName
            ' The Intern check column is always written False here, whatever the record's isIntern
            ' holds.
            row.Cells(CInt(enumPhonebookColumn.POS_ISINTERN)).Value = False
            row.Cells(CInt(enumPhonebookColumn.POS_ADDRESS)).Value = PhonebookData.Address
            row.Cells(CInt(enumPhonebookColumn.POS_COMPANY)).Value = PhonebookData.Company

            Try
                'This is time consuming, add Picture if not present.
                Dim tmpImage As Image = Books.GetAttributeImage(PhonebookData.Attribute, True)
                row.Cells(CInt(enumPhonebookColumn.POS_ATTRIBUTE_PIC)).Value = tmpImage
                row.Cells(CInt(enumPhonebookColumn.POS_ATTRIBUTE_PIC)).ToolTipText = Books.GetAttributeText(PhonebookData.Attribute)
            Catch
            End Try


            'Fill PhonebookData in hidden column
            row.Tag = PhonebookData

        Catch ex As Exception
            Dim errortext As String = ex.Message & " " & ex.StackTrace
            log_add("PHONEBOOK", "Exception in fillRowItem  " & errortext)
        End Try
    End Sub

    'Füllt die Phonedata Daten aus dem übergebenen Row
    Public Sub FillPhoneData(ByVal row As DataGridViewRow, ByRef PhonebookData As strucPhonebookData)

        ' Reads a row back into an existing record, reversing FillRowItem for seven fields only:
        ' Attribute, DataSource, Email, ID, Name, Number and PicturePathName. Server, Address and
        ' Company are left untouched. The number strings in the hidden columns convert back to the
        ' enums through CType. A cell whose Value is Nothing makes ToString throw; the fields
        ' after it then keep their old values and the error is logged.
        If PhonebookData Is Nothing Then Exit Sub
        Try
            PhonebookData.Attribute = CType(row.Cells(CInt(enumPhonebookColumn.POS_ATTRIBUTE)).Value, enumAttribute)
            PhonebookData.DataSource = CType((row.Cells(CInt(enumPhonebookColumn.POS_DATASOURCE)).Value), enumDataSource)
            PhonebookData.Email = row.Cells(CInt(enumPhonebookColumn.POS_EMAIL)).Value.ToString
            PhonebookData.ID = row.Cells(CInt(enumPhonebookColumn.POS_GUID)).Value.ToString
            PhonebookData.Name = row.Cells(CInt(enumPhonebookColumn.POS_NAME)).Value.ToString
            PhonebookData.Number = row.Cells(CInt(enumPhonebookColumn.POS_NUMBER)).Value.ToString
            PhonebookData.PicturePathName = row.Cells(CInt(enumPhonebookColumn.POS_PICTUREPATH)).Value.ToString
        Catch ex As Exception
            Dim errortext As String = ex.Message & " " & ex.StackTrace
            log_add("PHONEBOOK", "Exception in fillPhoneData  " & errortext)
        End Try
    End Sub

    ''' <summary>
    ''' Create the all the phonebook settings of a phone book in ini-Format
    ''' </summary>
    Public Function Create_INIString() As String
        ' Builds the settings text for every book listed in PropertiesWindow's phone book list
        ' view, taking each book from the item's Tag, in list order, and leaving out the result
        ' book. Each book starts with a 'Phonebook=name' line, followed by underscore keys: the
        ' common ones first, then those for its DataSource, all joined with vbNewLine. Booleans go
        ' through clsGeneral.yesno(CInt(x)), where CInt(True) is -1 and CInt(False) is 0. An
        ' exception anywhere returns an empty string rather than a partial list.
        Dim myBook As strucPhonebook = Nothing
        Dim myPhoneData As New strucPhonebookData
        Dim index As Object = 0
        Dim arrBookSettings As New ArrayList
        Dim returnvalue As String = ""

        Try
            'add all phonebooks to arrBookSettings
            For index = 0 To PropertiesWindow.Phonebook_lviewPhonebooks.Items.Count - 1
                ' The list view, not colPhonebooks, decides which books are saved and in which
                ' order.
                myBook = CType(PropertiesWindow.Phonebook_lviewPhonebooks.Items.Item(index).Tag, strucPhonebook)
                If (myBook.DataSource <> enumDataSource.ResultPhonebook) Then
                    'write down the standard settings
                    arrBookSettings.Add("Phonebook=" & myBook.Name)
                    arrBookSettings.Add("_Active=" & clsGeneral.yesno(CInt(myBook.Active)))
                    arrBookSettings.Add("_SourceType=" & CStr(myBook.DataSource))
                    arrBookSettings.Add("_Department=" & myBook.Department)
                    arrBookSettings.Add("_Speech=" & clsGeneral.yesno(CInt(myBook.Speech)))
                    arrBookSettings.Add("_CommonBook=" & clsGeneral.yesno(CInt(myBook.CommonBook)))
                    arrBookSettings.Add("_SynchAtStartup=" & clsGeneral.yesno(CInt(myBook.SynchAtStartup)))
                    'save column width and order
                    myBook.ColumnsWidth = myBook.GetColumnWidthString()
                    myBook.ColumnsOrder = myBook.GetColumnOrderString()
                    arrBookSettings.Add("_ColumnsOrder=" & myBook.ColumnsOrder)
                    arrBookSettings.Add("_ColumnsWidth=" & myBook.ColumnsWidth)

                    'checking specific settings
                    Select Case myBook.DataSource

                        ' The File, SQL, LDAP, Excel, Access and ODBC branches all save the same
                        ' Field* mapping keys; SQL also saves _CutTrunkAccessCode, like
                        ' BSServerBMS.
                        Case enumDataSource.File
                            arrBookSettings.Add("_FileName=" & myBook.FileName)
                            arrBookSettings.Add("_FileRecordDescription=" & clsGeneral.yesno(CInt(myBook.FileRecordDescription)))
                            arrBookSettings.Add("_FieldName1=" & myBook.FieldName1)
                            arrBookSettings.Add("_FieldName2=" & myBook.FieldName2)
                            arrBookSettings.Add("_FieldName3=" & myBook.FieldName3)
                            arrBookSettings.Add("_FieldAddress1=" & myBook.FieldAddress1)
                            arrBookSettings.Add("_FieldAddress2=" & myBook.FieldAddress2)
                            arrBookSettings.Add("_FieldAddress3=" & myBook.FieldAddress3)
                            arrBookSettings.Add("_FieldAddress4=" & myBook.FieldAddress4)
                            arrBookSettings.Add("_FieldPhone=" & myBook.FieldPhone)
                            arrBookSettings.Add("_FieldEmail=" & myBook.FieldEmail)
                            arrBookSettings.Add("_FieldCompany=" & myBook.FieldCompany)
                            arrBookSettings.Add("_FieldLatitude=" & myBook.FieldLatitude)
                            arrBookSettings.Add("_FieldTSAPIServer=" & myBook.FieldTSAPIServer)
                            arrBookSettings.Add("_FieldID=" & myBook.FieldID)

                        Case enumDataSource.BSServerBMS
                            arrBookSettings.Add("_CutTrunkAccessCode=" & clsGeneral.yesno(CInt(myBook.CutTrunkAccessCode)))

                        Case enumDataSource.Web
                            arrBookSettings.Add("_URL=" & myBook.URL)
                            arrBookSettings.Add("_URLSearch=" & myBook.URLSearch)
                            arrBookSettings.Add("_URLSearchName=" & myBook.URLSearchName)
                            arrBookSettings.Add("_AutoLink=" & clsGeneral.yesno(CInt(myBook.AutoLink)))
                            arrBookSettings.Add("_AutoLinkParam=" & myBook.AutoLinkParam)
                            arrBookSettings.Add("_ACDLoggedOn=" & clsGeneral.yesno(CInt(myBook.ACDLoggedOn)))

                        Case enumDataSource.OutlookAdressList
                            arrBookSettings.Add("_OutlookFolderID=" & myBook.OutlookFolderID)
                            arrBookSettings.Add("_OutlookFolderName=" & myBook.OutlookFolderName)
                            arrBookSettings.Add("_Popup=" & clsGeneral.yesno(CInt(myBook.PopUp)))

                        Case enumDataSource.OutlookContacts
                            arrBookSettings.Add("_OutlookFolderID=" & myBook.OutlookFolderID)
                            arrBookSettings.Add("_OutlookFolderName=" & myBook.OutlookFolderName)
                            arrBookSettings.Add("_Popup=" & clsGeneral.yesno(CInt(myBook.PopUp)))

                        Case enumDataSource.LotusNotesContacts
                            arrBookSettings.Add("_LotusNotesFolderName=" & myBook.LotusNotesFolderName)
                            arrBookSettings.Add("_LotusNotesUser=" & myBook.LotusNotesUser)
                            arrBookSettings.Add("_LotusNotesPW=" & myBook.LotusNotesPW)
                            arrBookSettings.Add("_LotusNotesServer=" & myBook.LotusNotesServer)

                        Case enumDataSource.DavidContacts
                            arrBookSettings.Add("_DavidFolderName=" & myBook.DavidFolderName)

                        Case enumDataSource.SQL
                            arrBookSettings.Add("_SQLServerName=" & myBook.SQLServerName)
                            arrBookSettings.Add("_SQLDatabase=" & myBook.SQLDatabase)
                            arrBookSettings.Add("_SQLTable=" & myBook.SQLTable)
                            arrBookSettings.Add("_SQLUser=" & myBook.SQLUser)
                            arrBookSettings.Add("_SQLPW=" & myBook.SQLPW)
                            arrBookSettings.Add("_FieldName1=" & myBook.FieldName1)
                            arrBookSettings.Add("_FieldName2=" & myBook.FieldName2)
                            arrBookSettings.Add("_FieldName3=" & myBook.FieldName3)
                            arrBookSettings.Add("_FieldAddress1=" & myBook.FieldAddress1)
                            arrBookSettings.Add("_FieldAddress2=" & myBook.FieldAddress2)
                            arrBookSettings.Add("_FieldAddress3=" & myBook.FieldAddress3)
                            arrBookSettings.Add("_FieldAddress4=" & myBook.FieldAddress4)
                            arrBookSettings.Add("_FieldPhone=" & myBook.FieldPhone)
                            arrBookSettings.Add("_FieldEmail=" & myBook.FieldEmail)
                            arrBookSettings.Add("_FieldCompany=" & myBook.FieldCompany)
                            arrBookSettings.Add("_FieldLatitude=" & myBook.FieldLatitude)
                            arrBookSettings.Add("_FieldTSAPIServer=" & myBook.FieldTSAPIServer)
                            arrBookSettings.Add("_FieldID=" & myBook.FieldID)
                            arrBookSettings.Add("_CutTrunkAccessCode=" & clsGeneral.yesno(CInt(myBook.CutTrunkAccessCode)))

                        ' Port, size limit and page size are saved as numbers through CStr.
                        Case enumDataSource.LDAP
                            arrBookSettings.Add("_LDAPServerName=" & myBook.LDAPServerName)
                            arrBookSettings.Add("_LDAPDN=" & myBook.LDAPDN)
                            arrBookSettings.Add("_LDAPPort=" & CStr(myBook.LDAPPort))
                            arrBookSettings.Add("_LDAPFilter=" & myBook.LDAPFilter)
                            arrBookSettings.Add("_LDAPUser=" & myBook.LDAPUser)
                            arrBookSettings.Add("_LDAPPW=" & myBook.LDAPPW)
                            arrBookSettings.Add("_LDAPSizeLimit=" & CStr(myBook.LDAPSizeLimit))
                            arrBookSettings.Add("_LDAPPageSize=" & CStr(myBook.LDAPPageSize))
                            arrBookSettings.Add("_FieldName1=" & myBook.FieldName1)
                            arrBookSettings.Add("_FieldName2=" & myBook.FieldName2)
                            arrBookSettings.Add("_FieldName3=" & myBook.FieldName3)
                            arrBookSettings.Add("_FieldAddress1=" & myBook.FieldAddress1)
                            arrBookSettings.Add("_FieldAddress2=" & myBook.FieldAddress2)
                            arrBookSettings.Add("_FieldAddress3=" & myBook.FieldAddress3)
                            arrBookSettings.Add("_FieldAddress4=" & myBook.FieldAddress4)
                            arrBookSettings.Add("_FieldPhone=" & myBook.FieldPhone)
                            arrBookSettings.Add("_FieldEmail=" & myBook.FieldEmail)
                            arrBookSettings.Add("_FieldCompany=" & myBook.FieldCompany)
                            arrBookSettings.Add("_FieldLatitude=" & myBook.FieldLatitude)
                            arrBookSettings.Add("_FieldTSAPIServer=" & myBook.FieldTSAPIServer)
                            arrBookSettings.Add("_FieldID=" & myBook.FieldID)

                        Case enumDataSource.Excel
                            arrBookSettings.Add("_ExcelFileName=" & myBook.ExcelFileName)
                            arrBookSettings.Add("_ExcelSheetName=" & myBook.ExcelSheetName)
                            arrBookSettings.Add("_FieldName1=" & myBook.FieldName1)
                            arrBookSettings.Add("_FieldName2=" & myBook.FieldName2)
                            arrBookSettings.Add("_FieldName3=" & myBook.FieldName3)
                            arrBookSettings.Add("_FieldAddress1=" & myBook.FieldAddress1)
                            arrBookSettings.Add("_FieldAddress2=" & myBook.FieldAddress2)
                            arrBookSettings.Add("_FieldAddress3=" & myBook.FieldAddress3)
                            arrBookSettings.Add("_FieldAddress4=" & myBook.FieldAddress4)
                            arrBookSettings.Add("_FieldPhone=" & myBook.FieldPhone)
                            arrBookSettings.Add("_FieldEmail=" & myBook.FieldEmail)
                            arrBookSettings.Add("_FieldCompany=" & myBook.FieldCompany)
                            arrBookSettings.Add("_FieldLatitude=" & myBook.FieldLatitude)
                            arrBookSettings.Add("_FieldTSAPIServer=" & myBook.FieldTSAPIServer)
                            arrBookSettings.Add("_FieldID=" & myBook.FieldID)

                        Case enumDataSource.Access
                            arrBookSettings.Add("_AccessFileName=" & myBook.AccessFileName)
                            ' Some keys differ from the field names: AccessTableName is saved as
                            ' _AccessTable, ODBCTableName as _ODBCTable and MSExchangeFolderName
                            ' as _MSExchangeFolder.
                            arrBookSettings.Add("_AccessTable=" & myBook.AccessTableName)
                            arrBookSettings.Add("_FieldName1=" & myBook.FieldName1)
                            arrBookSettings.Add("_FieldName2=" & myBook.FieldName2)
                            arrBookSettings.Add("_FieldName3=" & myBook.FieldName3)
                            arrBookSettings.Add("_FieldAddress1=" & myBook.FieldAddress1)
                            arrBookSettings.Add("_FieldAddress2=" & myBook.FieldAddress2)
                            arrBookSettings.Add("_FieldAddress3=" & myBook.FieldAddress3)
                            arrBookSettings.Add("_FieldAddress4=" & myBook.FieldAddress4)
                            arrBookSettings.Add("_FieldPhone=" & myBook.FieldPhone)
                            arrBookSettings.Add("_FieldEmail=" & myBook.FieldEmail)
                            arrBookSettings.Add("_FieldCompany=" & myBook.FieldCompany)
                            arrBookSettings.Add("_FieldLatitude=" & myBook.FieldLatitude)
                            arrBookSettings.Add("_FieldTSAPIServer=" & myBook.FieldTSAPIServer)
                            arrBookSettings.Add("_FieldID=" & myBook.FieldID)

                        Case enumDataSource.ODBC
                            arrBookSettings.Add("_ODBCName=" & myBook.ODBCName)
                            arrBookSettings.Add("_ODBCTable=" & myBook.ODBCTableName)
                            arrBookSettings.Add("_ODBCUser=" & myBook.ODBCUser)
                            arrBookSettings.Add("_ODBCPW=" & myBook.ODBCPW)
                            arrBookSettings.Add("_FieldName1=" & myBook.FieldName1)
                            arrBookSettings.Add("_FieldName2=" & myBook.FieldName2)
                            arrBookSettings.Add("_FieldName3=" & myBook.FieldName3)
                            arrBookSettings.Add("_FieldAddress1=" & myBook.FieldAddress1)
                            arrBookSettings.Add("_FieldAddress2=" & myBook.FieldAddress2)
                            arrBookSettings.Add("_FieldAddress3=" & myBook.FieldAddress3)
                            arrBookSettings.Add("_FieldAddress4=" & myBook.FieldAddress4)
                            arrBookSettings.Add("_FieldPhone=" & myBook.FieldPhone)
                            arrBookSettings.Add("_FieldEmail=" & myBook.FieldEmail)
                            arrBookSettings.Add("_FieldCompany=" & myBook.FieldCompany)
                            arrBookSettings.Add("_FieldLatitude=" & myBook.FieldLatitude)
                            arrBookSettings.Add("_FieldTSAPIServer=" & myBook.FieldTSAPIServer)
                            arrBookSettings.Add("_FieldID=" & myBook.FieldID)

                        Case enumDataSource.MSExchange
                            arrBookSettings.Add("_MSExchangeServer=" & myBook.MSExchangeServer)
                            arrBookSettings.Add("_MSExchangeFolder=" & myBook.MSExchangeFolderName)
                            arrBookSettings.Add("_MSExchangeFolderID=" & myBook.MSExchangeFolderID)
                            arrBookSettings.Add("_MSExchangeUser=" & myBook.MSExchangeUser)
                            arrBookSettings.Add("_MSExchangePW=" & myBook.MSExchangePW)
                            ' Folder type and method are saved as numbers, for example 0 for
                            ' PublicFolder and 1 for EWS.
                            arrBookSettings.Add("_MSExchangeFolderType=" & CStr(myBook.MSExchangeFolderType))
                            arrBookSettings.Add("_MSExchangeDataSource=" & myBook.MSExchangeDataSource)
                            arrBookSettings.Add("_MSExchangeMethod=" & CStr(myBook.MSExchangeMethod))
                            arrBookSettings.Add("_MSExchangeSSL=" & clsGeneral.yesno(CInt(myBook.MSExchangeSSL)))

                        Case enumDataSource.Google
                            arrBookSettings.Add("_GoogleUser=" & myBook.GoogleUser)
                            arrBookSettings.Add("_GooglePW=" & myBook.GooglePW)

                    End Select
                End If
            Next
            returnvalue = Join(arrBookSettings.ToArray, vbNewLine)
        Catch
        End Try
        Return returnvalue
    End Function

    ''' <summary>
    ''' Returns the first active web phonebook
    ''' </summary>
    Public Function GetFirstWebBook() As strucPhonebook
        ' Returns the first book, in collection order, that is both a Web source and Active. A
        ' book whose check throws is skipped; with none found the result is Nothing.
        Dim myBook As strucPhonebook
        For Each myBook In Books.colPhonebooks
            Try
                If myBook.DataSource = enumDataSource.Web And myBook.Active Then
                    Return myBook
                End If
            Catch
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' If activated, prepare the phonebook content for the RA-server
    ''' </summary>
    Public Sub SendPhonebooks()
        ' Does nothing unless SettingsBS.BookPrivateSynchvar is set. It makes two passes, the
        ' first over books with CommonBook False and the second over those with CommonBook True.
        ' Each pass formats every row of the listed sources into a '||'-separated record. After
        ' each pass it stores a status in SettingsBS.RAStatus, shows it through SetSynchStatus and
        ' calls write_ini(False). The elapsed time is logged when SettingsBS.TraceTimes is on.
        Dim strRecord As String
        Dim strName As String = ""
        Dim strNumber As String = ""
        Dim curPhonebookID As strucPhonebook = Nothing
        Dim myDataArray As ArrayList
        Dim myDataString As String = ""
        Dim myPhoneData As strucPhonebookData
        Dim myDataGridRow As DataGridViewRow
        Dim BookSynchRecords As Integer
        Dim iBookLoop As Integer = 0
        Dim BookFound As Boolean = False
        Dim PrivateBookUsed As Boolean = False
        Dim CommonBookUsed As Boolean = False
        Dim RecordCount As Integer = 0
        Dim myTimerTraceSynch As Double

        Try
            ' If reading the setting throws, the Catch ignores it and the run continues.
            If Not SettingsBS.BookPrivateSynchvar Then Exit Sub
        Catch
        End Try

        Try
            ' Microsoft.VisualBasic.Timer counts seconds since midnight, so the traced duration is
            ' only meaningful when the run does not cross midnight.
            myTimerTraceSynch = Microsoft.VisualBasic.Timer

            'Loop two times:
            'First pass: Private phonebooks only
            'Second pass: Common phonebooks only (if client configuration file differs)

            For iBookLoop = 0 To 1

                'Build pre-syntax to be sent to RA-Server
                myDataArray = New ArrayList
                ' Each pass starts a fresh record list and output string, but RecordCount and
                ' BookSynchRecords keep counting across both passes.
                BookFound = False
                myDataString = ""

                'Build records to be sent to RA-Server
                For Each curPhonebookID In Books.colPhonebooks
                    Try
                        'Check if this is a common book
                        If (iBookLoop = 0 And Not curPhonebookID.CommonBook) Or (iBookLoop = 1 And curPhonebookID.CommonBook) Then
                            BookFound = True
                            'Check datasource typeof
                            Select Case curPhonebookID.DataSource
                                ' Only these sources are sent. ResultPhonebook, Web, BSServerBMS,
                                ' BSServerCentral and all other values fall to the empty Case
                                ' Else.
                                Case enumDataSource.File, _
                                    enumDataSource.OutlookContacts, _
                                    enumDataSource.OutlookAdressList, _
                                    enumDataSource.LotusNotesContacts, _
                                    enumDataSource.LDAP, _
                                    enumDataSource.SQL, _
                                    enumDataSource.DavidContacts, _
                                    enumDataSource.Excel, _
                                    enumDataSource.Access, _
                                    enumDataSource.ODBC, _
                                    enumDataSource.MSExchange, _
                                    enumDataSource.Google
                                    'Write all data as stated in the DB order
                                    RecordCount += 1
                                    ' RecordCount was raised once for this book; each of its grid
                                    ' rows now becomes one record.
                                    For Each myDataGridRow In curPhonebookID.DataGrid.Rows
                                        Try
                                            myPhoneData = CType(myDataGridRow.Tag, strucPhonebookData)
                                            strName = myPhoneData.Name
                                            strNumber = myPhoneData.Number
                                            strRecord = ""
                                            ' Eight fields in the order WriteBook uses, joined by
                                            ' '||' instead of commas. Commas in the address become
                                            ' spaces, and Name and Address pass through
                                            ' clsGeneral.prepareToSend. With prepared name N and
                                            ' address A, number '1234', ID 'x1', attribute
                                            ' Business and the other fields empty, the record is
                                            ' 'N||1234||x1||||2||||||A'.
                                            strRecord = clsGeneral.prepareToSend(myPhoneData.Name) & "||" & _
                                                        myPhoneData.Number & "||" & _
                                                        myPhoneData.ID & "||" & _
                                                        myPhoneData.Email & "||" & _
                                                        CStr(myPhoneData.Attribute) & "||" & _
                                                        myPhoneData.PicturePathName & "||" & _
                                                        myPhoneData.Server & "||" & _
                                                        clsGeneral.prepareToSend(myPhoneData.Address.Replace(",", " "))
                                            If (strRecord.Length > 0) Then myDataArray.Add(strRecord)
                                        Catch
                                        End Try
                                        ' The limit counts rows processed, including rows whose
                                        ' formatting failed. Once the count reaches
                                        ' SettingsBS.BookSynchRecordsMax, a warning is logged and
                                        ' GoTo leaves the book loop for the status step of the
                                        ' current pass.
                                        BookSynchRecords += 1
                                        If BookSynchRecords >= SettingsBS.BookSynchRecordsMax Then
                                            log_add("FILE", "Warning: Sending phonebooks limited to " & _
                                            CStr(SettingsBS.BookSynchRecordsMax) & " .This is specified by Parameter SynchRecordsMax in CLIENTDATA_" & _
                                            SettingsBS.devicevar & "_" & SettingsBS.servernamevar & ".TXT")
                                            GoTo setStatus
                                        End If
                                    Next
                                Case Else

                            End Select
                        End If
                    Catch
                    End Try

                Next

' Next the pass's records are joined with Chr(36) twice, '$$', and a leading '$$' is added, so two
' records r1 and r2 give '$$r1$$r2'.
setStatus:

                'Create one output string

                myDataString &= Chr(36) & Chr(36) & Join(myDataArray.ToArray, Chr(36) & Chr(36))
                ' The status is the current date and time, the running book count and the running
                ' row count, joined by '|'.
                SettingsBS.RAStatus = Now & "|" & CStr(RecordCount) & "|" & CStr(BookSynchRecords)
                SetSynchStatus(SettingsBS.RAStatus)

                write_ini(False)

                If (curPhonebookID.CommonBook = True) Then
                    CommonBookUsed = True
                Else
                    PrivateBookUsed = True
                End If

            Next
        Catch ex As Exception
            ' An error outside a single book's Try, for example in the status step, ends both
            ' passes and is logged here.
            log_add("FILE", "Error while sending phonebooks to RA-Server: " & ex.Message)
        End Try


        Try
            If SettingsBS.TraceTimes Then log_add("TIME", "Sending phonebooks to RA-Server lasted: " & CStr(Microsoft.VisualBasic.Timer - myTimerTraceSynch) & " sec")
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Write the DB's phonebook file
    ''' </summary>
    Public Function WriteBook(ByVal strGUID As String, Optional ByVal PhonebookToWrite As strucPhonebook = Nothing) As Boolean
        ' Writes the grid rows of one book, given directly or found by GUID, to its CSV cache,
        ' overwriting the file in UTF-16. Each row becomes one comma-separated line of eight
        ' fields, in the order ReadBook's non-File branch reads them back: name, number, ID,
        ' email, attribute number, picture path, server and address. The file name per source is
        ' built exactly as in ReadBook, so a change to one Select Case has to be made in both.
        ' Returns False when no book is found or the file cannot be opened; sources outside the
        ' list write nothing and still return True.
        Dim objFile As IO.StreamWriter
        Dim myPhoneData As New strucPhonebookData
        Dim myDataGridRow As DataGridViewRow
        Dim strFullfilename As String = ""
        Dim myBookToWrite As strucPhonebook = Nothing

        WriteBook = False

        'get the book
        Cursor.Current = Cursors.WaitCursor
        Try
            ' A book passed in is written as it is, without checking that it is in colPhonebooks;
            ' otherwise the GUID lookup decides.
            If Not PhonebookToWrite Is Nothing Then
                myBookToWrite = PhonebookToWrite
            Else
                myBookToWrite = GetBookByGUID(strGUID)
            End If

            If myBookToWrite Is Nothing Then Return False

            Select Case myBookToWrite.DataSource
                Case enumDataSource.File, _
                     enumDataSource.OutlookContacts, _
                     enumDataSource.OutlookAdressList, _
                     enumDataSource.LotusNotesContacts, _
                     enumDataSource.LDAP, _
                     enumDataSource.SQL, _
                     enumDataSource.BSServerBMS, _
                     enumDataSource.BSServerCentral, _
                     enumDataSource.DavidContacts, _
                     enumDataSource.Excel, _
                     enumDataSource.Access, _
                     enumDataSource.ODBC, _
                     enumDataSource.MSExchange, _
                     enumDataSource.Google

                    Select Case myBookToWrite.DataSource

                        Case enumDataSource.File
                            strFullfilename = myBookToWrite.FileName
                            'If no path, add it
                            If InStr(strFullfilename, "\") = 0 Then strFullfilename = appPathData & strFullfilename

                        Case enumDataSource.OutlookContacts
                            strFullfilename = appPathData & myBookToWrite.OutlookFolderID & ".csv"

                        Case enumDataSource.OutlookAdressList
                            strFullfilename = appPathData & myBookToWrite.OutlookFolderName & ".csv"

                        Case enumDataSource.LotusNotesContacts
                            ' Names built from user-entered server, folder and table names go
                            ' through clsGeneral.ReplaceInvalidFileNameChars before they become a
                            ' file name.
                            strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars("LN_" & myBookToWrite.LotusNotesServer & "_" & myBookToWrite.LotusNotesFolderName & ".csv")

                        Case enumDataSource.LDAP
                            strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(myBookToWrite.LDAPServerName & "_" & myBookToWrite.LDAPDN & "_.csv")

                        Case enumDataSource.DavidContacts
                            strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(myBookToWrite.DavidFolderName & ".csv")

                        Case enumDataSource.BSServerCentral
                            strFullfilename = appPathData & "Central.csv"

                        Case enumDataSource.BSServerBMS
                            strFullfilename = appPathData & "BusinessPhone.csv"

                        Case enumDataSource.SQL
                            strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(myBookToWrite.SQLServerName & "_" & myBookToWrite.SQLDatabase & "_" & myBookToWrite.SQLTable & ".csv")

                        Case enumDataSource.Excel
                            ' For Excel, Access and ODBC, only the bare name from
                            ' clsGeneral.FilenameOnly goes into the cache name, followed by the
                            ' sheet or table name and '_.csv'.
                            strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBookToWrite.ExcelFileName) & "_" & myBookToWrite.ExcelSheetName & "_.csv")

                        Case enumDataSource.Access
                            strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBookToWrite.AccessFileName) & "_" & myBookToWrite.AccessTableName & "_.csv")

                        Case enumDataSource.ODBC
                            strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBookToWrite.ODBCName) & "_" & myBookToWrite.ODBCTableName & "_.csv")

                        Case enumDataSource.MSExchange
                            strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBookToWrite.MSExchangeServer & "_" & myBookToWrite.MSExchangeFolderName) & ".csv")

                        Case enumDataSource.Google
                            strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBookToWrite.GoogleUser) & ".csv")
                    End Select

                    Try
                        ' False for the append argument truncates an existing file.
                        ' Encoding.Unicode writes a byte order mark, which ReadBook's StreamReader
                        ' uses to detect the encoding.
                        objFile = New IO.StreamWriter(strFullfilename, False, System.Text.Encoding.Unicode)
                    Catch ex As Exception
                        log_add("FILE", "Cannot write phonebook to " & strFullfilename & " : " & ex.Message)
                        Cursor.Current = Cursors.Default
                        Return False
                    End Try

                    Try
                        ' With AutoFlush off the writer buffers lines; the Flush after the loop
                        ' and the Close push them to disk.
                        objFile.AutoFlush = False

                        'Loop through every row and write the record
                        For Each myDataGridRow In myBookToWrite.DataGrid.Rows
                            myPhoneData = CType(myDataGridRow.Tag, strucPhonebookData)
                            Try
                                ' Commas in the address become spaces so the line keeps exactly
                                ' eight comma-separated fields; only Name and Address go through
                                ' clsGeneral.prepareToSend.
                                objFile.WriteLine(clsGeneral.prepareToSend(myPhoneData.Name) & "," & _
                                                   myPhoneData.Number & "," & _
                                                   myPhoneData.ID & "," & _
                                                   myPhoneData.Email & "," & _
                                                   CStr(myPhoneData.Attribute) & "," & _
                                                   myPhoneData.PicturePathName & "," & _
                                                   myPhoneData.Server & "," & _
                                                   clsGeneral.prepareToSend(myPhoneData.Address.Replace(",", " ")))
                            Catch
                            End Try
                        Next

                        objFile.Flush()

                    Catch
                    End Try

                    Try
                        ' Close is reached even when a failure broke the row loop, because that
                        ' loop's Catch ends right above.
                        objFile.Close()
                    Catch
                    End Try

                Case Else
                    'Do not save
            End Select
        Catch
            Cursor.Current = Cursors.Default
            Return False
        End Try
        Cursor.Current = Cursors.Default
        Return True
    End Function

    ''' <summary>
    ''' determines the character type
    ''' </summary>
    Public Function HTMLgetChrType(ByVal character As String) As enumChrType
        ' Classifies one character. Digits and '+' are PHONEDIGIT. Space, '-', '_', '/', '\', the
        ' parentheses and any control character below code 32, such as tab or line feed, are
        ' PHONEDELIMITER. Everything else is OTHER. A longer string that matches no Case whole is
        ' judged by Asc on its first character, and Asc throws on an empty string, so '' ends in
        ' the Catch as OTHER.
        Dim returnvalue As enumChrType
        Try
            Select Case character
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "+"
                    returnvalue = enumChrType.PHONEDIGIT
                Case " ", "-", "_", "/", "\", "(", ")"
                    returnvalue = enumChrType.PHONEDELIMITER
                Case Else
                    If (Asc(character) < 32) Then
                        returnvalue = enumChrType.PHONEDELIMITER
                        Return returnvalue
                    End If
                    returnvalue = enumChrType.OTHER
            End Select
        Catch
            returnvalue = enumChrType.OTHER
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Return the CLEANED HTML phone number only allowing digits and "+"
    ''' </summary>
    Public Function HTMLgetPhoneClean(ByVal phone As String) As String
        ' Keeps digits and '+' in their original order and drops everything else, so '+49 (89)
        ' 123-45' gives '+498912345'. A '+' is kept wherever it appears. A Nothing argument makes
        ' Length throw, and the Catch returns it unchanged, i.e. Nothing.
        Dim retval As String
        Dim myChar As String
        Dim i As Integer

        Try
            retval = ""

            For i = 0 To phone.Length - 1
                myChar = phone.Substring(i, 1)
                Select Case myChar
                    Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "+"
                        retval += myChar
                End Select
            Next
            HTMLgetPhoneClean = retval
        Catch
            Return phone
        End Try

    End Function

    ''' <summary>
    ''' Reads a single record and returns a field list
    ''' </summary>
    Public Function FileGetFieldList(ByVal strFileName As String, ByVal separator As String, ByVal FirstRecord As Boolean) As ArrayList
        ' Gives the column names a File book can map fields to. With FirstRecord True and an
        ' existing file, it reads the first line, detects the separator if none was given, splits
        ' the line with GetArrayFromSeparatedString and trims each name. Otherwise it returns 99
        ' generic names: a resource label, a space, and 1 to 99. The last two characters of each,
        ' e.g. ' 7' or '42', therefore carry the column number that ReadBook parses back. An empty
        ' file makes Trim throw; the reader is then closed and an empty list returned.
        Dim retList As New ArrayList
        Dim myField As String
        Dim recordReader As IO.StreamReader = Nothing
        Dim line As String = ""
        Dim fullFileName As String = ""
        Dim fieldArray As ArrayList
        Dim i As Integer

        Try
            ' clsGeneral.CompleteFileName resolves the name against appPathData before the
            ' existence check.
            fullFileName = clsGeneral.CompleteFileName(strFileName, appPathData)
            If FirstRecord AndAlso IO.File.Exists(fullFileName) Then
                'open the file
                recordReader = New IO.StreamReader(fullFileName, True)
                'read one record
                line = recordReader.ReadLine()
                line = line.Trim
                'find out the delimiter
                If separator Is Nothing Then separator = ""
                ' An empty or Nothing separator means it is detected from this first line.
                If separator.Length = 0 Then separator = Me.GetSeparatorAutomatic(line)
                'read one line only
                fieldArray = Me.GetArrayFromSeparatedString(line, separator)
                For Each myField In fieldArray
                    Try
                        retList.Add(myField.Trim)
                    Catch
                    End Try
                Next
                recordReader.Close()
            Else
                For i = 1 To 99
                    retList.Add(arrRes(SettingsBS.resvar, 1910) & " " & CStr(i)) '"Column "
                Next
            End If
        Catch
            If recordReader IsNot Nothing Then recordReader.Close()
        End Try

        Return retList
    End Function

    ''' <summary>
    ''' Read the book and store it in the collection colPhonebooks *** SYNCH VERSION
    ''' </summary>
    Public Function ReadBook(ByVal strGUID As String, Optional ByVal myPhonebook As strucPhonebook = Nothing) As Boolean
        ' Synchronously loads a book's CSV cache into its Data collection without touching the
        ' grid, so FillDataGrid has to follow before the records show. The path is derived per
        ' source exactly as in WriteBook. File books are parsed through their field mapping and
        ' produce one record per clsFieldPhoneData entry per line; every other listed source is
        ' read in WriteBook's fixed eight-field layout. Each record is given a new GUID if it has
        ' no ID, completed by EvaluatePhonedata, and stamped with the book's GUID and DataSource.
        ' Returns False for an unknown book, an unlisted source or a file that cannot be opened;
        ' otherwise True, even if lines were skipped.
        Dim recordReader As IO.StreamReader
        Dim strFullfilename As String
        Dim myBook As strucPhonebook
        Dim myPhoneData As strucPhonebookData
        Dim arrName As ArrayList
        Dim arrAddress As ArrayList
        Dim separator As String
        Dim line As String
        Dim dataparts() As String
        Dim currentColumnNumbers As clsFieldPhoneData
        Dim piCount As Integer
        Dim i As Integer
        ' The position variables are 1-based column numbers, where 0 means the column is not read;
        ' a read uses index pos - 1.
        Dim pos, posname1, posname2, posname3, posemail, posaddress1, posaddress2, posaddress3, posaddress4, posServer, posID, posCompany, posLatitude As Integer

        'get the book
        If myPhonebook Is Nothing Then
            myBook = GetBookByGUID(strGUID)
        Else
            myBook = myPhonebook
        End If
        ' Nothing here means an unknown GUID; False is returned without touching any book.
        If myBook Is Nothing Then Return False

        Select Case myBook.DataSource
            Case enumDataSource.File, _
                 enumDataSource.OutlookContacts, _
                 enumDataSource.OutlookAdressList, _
                 enumDataSource.LotusNotesContacts, _
                 enumDataSource.LDAP, _
                 enumDataSource.SQL, _
                 enumDataSource.BSServerBMS, _
                 enumDataSource.BSServerCentral, _
                 enumDataSource.DavidContacts, _
                 enumDataSource.Excel, _
                 enumDataSource.Access, _
                 enumDataSource.ODBC, _
                 enumDataSource.MSExchange, _
                 enumDataSource.Google

                myPhoneData = New strucPhonebookData
                strFullfilename = ""
                ' For File books the separator is set once, from the first line; for cache files
                ' it is chosen again on every line.
                separator = ""
                arrName = New ArrayList
                arrAddress = New ArrayList
                Select Case myBook.DataSource
                    Case enumDataSource.File
                        strFullfilename = myBook.FileName
                        'If no path, add it
                        If InStr(strFullfilename, "\") = 0 Then strFullfilename = appPathData & strFullfilename
                    Case enumDataSource.OutlookContacts
                        strFullfilename = appPathData & myBook.OutlookFolderID & ".csv"
                    Case enumDataSource.LotusNotesContacts
                        strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars("LN_" & myBook.LotusNotesServer & "_" & myBook.LotusNotesFolderName & ".csv")
                    Case enumDataSource.OutlookAdressList
                        strFullfilename = appPathData & myBook.OutlookFolderName & ".csv"
                    Case enumDataSource.LDAP
                        strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(myBook.LDAPServerName & "_" & myBook.LDAPDN & "_.csv")
                    Case enumDataSource.DavidContacts
                        strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(myBook.DavidFolderName & ".csv")
                    Case enumDataSource.BSServerCentral
                        strFullfilename = appPathData & "Central.csv"
                    Case enumDataSource.BSServerBMS
                        strFullfilename = appPathData & "BusinessPhone.csv"
                    Case enumDataSource.SQL
                        strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(myBook.SQLServerName & "_" & myBook.SQLDatabase & "_" & myBook.SQLTable & ".csv")
                    Case enumDataSource.Excel
                        strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBook.ExcelFileName) & "_" & myBook.ExcelSheetName & "_.csv")
                    Case enumDataSource.Access
                        strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBook.AccessFileName) & "_" & myBook.AccessTableName & "_.csv")
                    Case enumDataSource.ODBC
                        strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBook.ODBCName) & "_" & myBook.ODBCTableName & "_.csv")
                    Case enumDataSource.MSExchange
                        strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBook.MSExchangeServer & "_" & myBook.MSExchangeFolderName) & ".csv")
                    Case enumDataSource.Google
                        strFullfilename = appPathData & clsGeneral.ReplaceInvalidFileNameChars(clsGeneral.FilenameOnly(myBook.GoogleUser) & ".csv")
                End Select

                'Open the file
                Try
                    ' True lets the reader detect the encoding from a byte order mark, such as the
                    ' UTF-16 one WriteBook writes. If opening fails, False is returned before Data
                    ' is cleared, so the book keeps the records it had.
                    recordReader = New IO.StreamReader(strFullfilename, True)
                Catch ex As Exception
                    ReadBook = False
                    Exit Function
                End Try

                'Loop through the file and parse every row
                Try
                    myBook.Data.Clear()
                    line = ""
                    Do While Not line Is Nothing
                        Try
                            ' At end of file ReadLine gives Nothing; the Trim that follows throws
                            ' into the inner Catch, and the While test then ends the loop.
                            line = recordReader.ReadLine()
                            line = line.Trim()
                            If line Is Nothing Then Exit Do
                            ' Blank lines are skipped. For File books they also do not count
                            ' toward piCount, so the first non-blank line is the one analysed.
                            If line.Length > 0 Then
                                If myBook.DataSource = enumDataSource.File Then
                                    piCount += 1
                                    ' Only the first non-blank line sets up the column positions;
                                    ' they then hold for the rest of the file.
                                    If piCount = 1 Then

                                        'Analyse the first line which must be the header and find out separator
                                        If separator = "" Then separator = GetSeparatorAutomatic(line)
                                        'find out for each item in line what kind of data this is
                                        Try
                                            If Not myBook.FileRecordDescription Then
                                                ' Without a record description, the field settings
                                                ' are taken to be generic names from
                                                ' FileGetFieldList, and their last two characters
                                                ' give the column: a setting ending in '12' gives
                                                ' column 12, one ending in ' 3' gives column 3.
                                                ' arrName also becomes that generic list, so phone
                                                ' fields are found by their position in it. The
                                                ' first line is then parsed as data as well, not
                                                ' skipped.
                                                arrName = Books.FileGetFieldList("", "", False)
                                                If myBook.FieldName1.Trim().Length > 0 Then
                                                    ' A setting shorter than two characters, or whose
                                                    ' last two characters are not a number, makes this
                                                    ' throw; the Catch then skips every position setting
                                                    ' not yet read.
                                                    posname1 = CInt(myBook.FieldName1.Substring(myBook.FieldName1.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldName2.Trim().Length > 0 Then
                                                    posname2 = CInt(myBook.FieldName2.Substring(myBook.FieldName2.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldName3.Trim().Length > 0 Then
                                                    posname3 = CInt(myBook.FieldName3.Substring(myBook.FieldName3.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldAddress1.Trim().Length > 0 Then
                                                    posaddress1 = CInt(myBook.FieldAddress1.Substring(myBook.FieldAddress1.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldAddress2.Trim().Length > 0 Then
                                                    posaddress2 = CInt(myBook.FieldAddress2.Substring(myBook.FieldAddress2.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldAddress3.Trim().Length > 0 Then
                                                    posaddress3 = CInt(myBook.FieldAddress3.Substring(myBook.FieldAddress3.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldAddress4.Trim().Length > 0 Then
                                                    posaddress4 = CInt(myBook.FieldAddress4.Substring(myBook.FieldAddress4.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldEmail.Trim().Length > 0 Then
                                                    posemail = CInt(myBook.FieldEmail.Substring(myBook.FieldEmail.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldTSAPIServer.Length > 0 Then
                                                    posServer = CInt(myBook.FieldTSAPIServer.Substring(myBook.FieldTSAPIServer.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldID.Trim().Length > 0 Then
                                                    posID = CInt(myBook.FieldID.Substring(myBook.FieldID.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldCompany.Trim().Length > 0 Then
                                                    posCompany = CInt(myBook.FieldCompany.Substring(myBook.FieldCompany.Length - 2, 2).Trim())
                                                End If
                                                If myBook.FieldLatitude.Trim().Length > 0 Then
                                                    posLatitude = CInt(myBook.FieldLatitude.Substring(myBook.FieldLatitude.Length - 2, 2).Trim())
                                                End If
                                            Else
                                                ' With a record description the first line is the
                                                ' header. Each configured field name is searched in
                                                ' it with an exact, case-sensitive match against
                                                ' the trimmed header fields. IndexOf's -1 plus 1 turns
                                                ' a missing name into 0, meaning the column is not
                                                ' read. The header itself is not stored; the next
                                                ' line is read as the first record.
                                                arrName = GetArrayFromSeparatedString(line, separator)
                                                For intCol As Integer = 0 To arrName.Count - 1
                                                    arrName(intCol) = CStr(arrName(intCol)).Trim
                                                Next
                                                If myBook.FieldName1.Trim().Length > 0 Then
                                                    posname1 = arrName.IndexOf(myBook.FieldName1) + 1
                                                End If
                                                If myBook.FieldName2.Trim().Length > 0 Then
                                                    posname2 = arrName.IndexOf(myBook.FieldName2) + 1
                                                End If
                                                If myBook.FieldName3.Trim().Length > 0 Then
                                                    posname3 = arrName.IndexOf(myBook.FieldName3) + 1
                                                End If
                                                If myBook.FieldAddress1.Trim().Length > 0 Then
                                                    posaddress1 = arrName.IndexOf(myBook.FieldAddress1) + 1
                                                End If
                                                If myBook.FieldAddress2.Trim().Length > 0 Then
                                                    posaddress2 = arrName.IndexOf(myBook.FieldAddress2) + 1
                                                End If
                                                If myBook.FieldAddress3.Trim().Length > 0 Then
                                                    posaddress3 = arrName.IndexOf(myBook.FieldAddress3) + 1
                                                End If
                                                If myBook.FieldAddress4.Trim().Length > 0 Then
                                                    posaddress4 = arrName.IndexOf(myBook.FieldAddress4) + 1
                                                End If
                                                If myBook.FieldEmail.Trim().Length > 0 Then
                                                    posemail = arrName.IndexOf(myBook.FieldEmail) + 1
                                                End If
                                                If myBook.FieldTSAPIServer.Trim().Length > 0 Then
                                                    posServer = arrName.IndexOf(myBook.FieldTSAPIServer) + 1
                                                End If
                                                If myBook.FieldID.Trim().Length > 0 Then
                                                    posID = arrName.IndexOf(myBook.FieldID) + 1
                                                End If
                                                If myBook.FieldCompany.Trim().Length > 0 Then
                                                    posCompany = arrName.IndexOf(myBook.FieldCompany) + 1
                                                End If
                                                If myBook.FieldLatitude.Trim().Length > 0 Then
                                                    posLatitude = arrName.IndexOf(myBook.FieldLatitude) + 1
                                                End If

                                                'Read first record after header
                                                line = recordReader.ReadLine()
                                                line = line.Trim()
                                            End If
                                        Catch
                                        End Try
                                    End If
                                    ' The line is cut with a plain Split on the separator, with no
                                    ' quote handling. A field that then starts with a double or
                                    ' single quote has every such quote character removed from it,
                                    ' so '"Smith"' becomes 'Smith'.
                                    Try

                                        'Replace Outlook tricks: Text not properly delimited
                                        dataparts = Split(line, separator)
                                        myPhoneData = New strucPhonebookData
                                        myPhoneData.Attribute = enumAttribute.Undefined

                                        For i = 0 To dataparts.GetUpperBound(0)
                                            If dataparts(i).StartsWith("""") Then dataparts(i) = dataparts(i).Replace("""", "")
                                            If dataparts(i).StartsWith("'") Then dataparts(i) = dataparts(i).Replace("'", "")
                                        Next
                                        'Read the name list columns
                                        currentColumnNumbers = Nothing
                                        ' One record is built per phone column setting. Name, ID,
                                        ' email, company, latitude, server and address are copied
                                        ' into each, so a contact with home and mobile columns
                                        ' gives two records that differ only in Number and
                                        ' Attribute.
                                        For Each currentColumnNumbers In myBook.arrFieldPhoneList
                                            myPhoneData = New strucPhonebookData
                                            myPhoneData.Attribute = enumAttribute.Undefined
                                            'Read the name columns
                                            Try
                                                ' Each field read has its own Try, so a line with
                                                ' fewer fields than a position only loses that one
                                                ' field.
                                                If posname1 > 0 Then myPhoneData.Name = dataparts(posname1 - 1)
                                            Catch
                                            End Try
                                            'Read the name columns
                                            Try
                                                ' Name parts are joined with single spaces and
                                                ' trimmed afterwards, so an empty first part
                                                ' followed by 'Smith' gives 'Smith'.
                                                If posname2 > 0 Then myPhoneData.Name += " " & dataparts(posname2 - 1)
                                            Catch
                                            End Try
                                            'Read the name columns
                                            Try
                                                If posname3 > 0 Then myPhoneData.Name += " " & dataparts(posname3 - 1)
                                            Catch
                                            End Try
                                            myPhoneData.Name = myPhoneData.Name.Trim
                                            'Phone number of this phone field
                                            If currentColumnNumbers.FieldName.Length > 0 Then
                                                Try
                                                    pos = 0
                                                    ' The phone column is the position of FieldName in
                                                    ' arrName, the header list or the generic list, plus
                                                    ' one. An unknown name gives 0: the record keeps an
                                                    ' empty number and the Undefined attribute, which
                                                    ' EvaluatePhonedata then leaves alone because the
                                                    ' number is empty.
                                                    pos = arrName.IndexOf(currentColumnNumbers.FieldName) + 1
                                                    If pos > 0 Then
                                                        myPhoneData.Number = dataparts(pos - 1)
                                                        ' Commas in the number become spaces, so the number
                                                        ' cannot add a field when WriteBook joins fields
                                                        ' with commas.
                                                        myPhoneData.Number = myPhoneData.Number.Replace(",", " ")
                                                        myPhoneData.Attribute = currentColumnNumbers.Attribute
                                                    End If
                                                Catch
                                                End Try
                                            End If

                                            'Optional ID number
                                            Try
                                                If posID > 0 Then myPhoneData.ID = dataparts(posID - 1)
                                            Catch
                                            End Try
                                            'Optional email
                                            Try
                                                If posemail > 0 Then myPhoneData.Email = dataparts(posemail - 1)
                                            Catch
                                            End Try
                                            'Optional company
                                            Try
                                                If posCompany > 0 Then myPhoneData.Company = dataparts(posCompany - 1)
                                            Catch
                                            End Try
                                            'Optional latitude
                                            Try
                                                If posLatitude > 0 Then myPhoneData.Latitude = dataparts(posLatitude - 1)
                                            Catch
                                            End Try
                                            'Optional server
                                            Try
                                                If posServer > 0 Then myPhoneData.Server = dataparts(posServer - 1)
                                            Catch
                                            End Try
                                            'Addresses
                                            'Optional address1
                                            Try
                                                If posaddress1 > 0 Then myPhoneData.Address = dataparts(posaddress1 - 1)
                                            Catch
                                            End Try
                                            'Optional address2
                                            Try
                                                If posaddress2 > 0 Then myPhoneData.Address += " " & dataparts(posaddress2 - 1)
                                            Catch
                                            End Try
                                            'Optional address3
                                            Try
                                                If posaddress3 > 0 Then myPhoneData.Address += " " & dataparts(posaddress3 - 1)
                                            Catch
                                            End Try
                                            'Optional address4
                                            Try
                                                If posaddress4 > 0 Then myPhoneData.Address += " " & dataparts(posaddress4 - 1)
                                            Catch
                                            End Try
                                            ' Address parts are joined with single spaces and
                                            ' trimmed, in the same way as the name parts.
                                            myPhoneData.Address = myPhoneData.Address.Trim()
                                            'No ID available
                                            If myPhoneData.ID = "" Then myPhoneData.ID = System.Guid.NewGuid().ToString()
                                            'Completes
                                            Books.EvaluatePhonedata(myPhoneData)
                                            ' Each record is stamped with the reading book's GUID
                                            ' and DataSource, whatever the file contained.
                                            myPhoneData.PhoneBookGUID = myBook.GUID
                                            myPhoneData.DataSource = (myBook.DataSource)
                                            myBook.Data.Add(myPhoneData)
                                        Next
                                    Catch
                                    End Try

                                Else
                                    'plain data received from RA-Server
                                    separator = ","
                                    ' Cache lines use a comma unless the line has none, then a
                                    ' semicolon. A line with a single field, such as 'Smith',
                                    ' splits into one part, so dataparts(1) throws and the loop's
                                    ' Catch skips that line.
                                    If InStr(line, separator) <= 0 Then separator = ";"
                                    dataparts = Split(line, separator)
                                    myPhoneData = New strucPhonebookData
                                    myPhoneData.Attribute = enumAttribute.Undefined
                                    ' Field positions mirror WriteBook: 0 name, 1 number, 2 ID, 3
                                    ' email, 4 attribute, 5 picture path, 6 server, 7 address.
                                    ' Name and address go through clsGeneral.prepareFromSend, and
                                    ' fields past the line's end keep their defaults.
                                    myPhoneData.Name = clsGeneral.prepareFromSend(dataparts(0))
                                    myPhoneData.Number = dataparts(1)
                                    If dataparts.Length > 2 Then
                                        myPhoneData.ID = dataparts(2)
                                    End If
                                    If dataparts.Length > 3 Then
                                        myPhoneData.Email = dataparts(3)
                                    End If
                                    If dataparts.Length > 4 Then
                                        ' Val reads the leading number, so '2' gives Business. An
                                        ' empty or non-numeric field gives 0, Undefined, which
                                        ' lets EvaluatePhonedata assign an attribute.
                                        myPhoneData.Attribute = CType(CInt(Val(dataparts(4))), enumAttribute)
                                    End If
                                    If dataparts.Length > 5 Then
                                        myPhoneData.PicturePathName = dataparts(5)
                                    End If
                                    If dataparts.Length > 6 Then
                                        myPhoneData.Server = dataparts(6)
                                    End If
                                    If dataparts.Length > 7 Then
                                        myPhoneData.Address = clsGeneral.prepareFromSend(dataparts(7))
                                    End If
                                    If myPhoneData.ID = "" Then myPhoneData.ID = System.Guid.NewGuid().ToString()
                                    'Completes
                                    Books.EvaluatePhonedata(myPhoneData)
                                    myPhoneData.PhoneBookGUID = myBook.GUID
                                    myPhoneData.DataSource = (myBook.DataSource)
                                    myBook.Data.Add(myPhoneData)
                                End If
                            End If
                        Catch
                        End Try
                    Loop
                Catch ex As Exception
                End Try
                Try
                    recordReader.Close()
                Catch
                End Try
                ReadBook = True

            Case Else
                ' Web, the result book and any source outside the list are not read and return
                ' False.
                ReadBook = False
                Exit Function
        End Select
    End Function

    ''' <summary>
    ''' Analyses the first record specified, and tries to find the separator
    ''' </summary>
    Function GetSeparatorAutomatic(ByVal strRecord As String) As String
        ' Starts from a comma and switches to a candidate whose first occurrence lies further
        ' right: ';' replaces ',' when InStr puts it later, and a tab then replaces the current
        ' choice the same way. 'Name;Phone' has no comma (InStr gives 0) and a ';' at 5, so ';'
        ' wins. 'a,b;c' also gives ';' because 4 > 2, while 'a;b,c' keeps ','. A line with none of
        ' the three gives ','.
        Dim tmpReturnValue As String
        tmpReturnValue = ","
        Try
            If InStr(strRecord, ";") > InStr(strRecord, tmpReturnValue) Then tmpReturnValue = ";"
            If InStr(strRecord, vbTab) > InStr(strRecord, tmpReturnValue) Then tmpReturnValue = vbTab
        Catch
        End Try
        Return tmpReturnValue
    End Function

    ''' <summary>
    ''' Returns an array list of strings, taken the separator deviding string into array
    ''' </summary>
    Function GetArrayFromSeparatedString(ByVal strRecord As String, ByVal separator As String) As ArrayList
        ' Walks the line field by field. A field starting with a double or single quote runs to
        ' the next occurrence of that quote followed by the separator, and the quotes are dropped;
        ' any other field runs to the next separator. Tracing '"A",B,' with ',': the quoted field
        ' ends at '",' at index 2, giving 'A'; 'B' ends at index 5; and since that comma is the
        ' last character, an empty third field is added. 'a,,b' likewise yields 'a', an empty
        ' string and 'b'.
        Dim myArray As New ArrayList
        Dim line As String = strRecord
        Dim i As Integer
        Dim myStringSep As String = ","
        Dim myStringPos As Integer = 0
        Dim lastStringSepPos As Integer = 0

        Try

            For i = 0 To line.Length - 1
                Try
                    'each field may start with ' or " sign (according to RFC4180)
                    If line.Substring(i, 1) = """" Or line.Substring(i, 1) = "'" Then
                        myStringSep = line.Substring(i, 1) & separator
                        myStringPos = line.IndexOf(myStringSep, i)
                        ' With no closing quote followed by the separator, the field runs to the
                        ' next plain separator and only the opening quote is dropped. If there is
                        ' no separator either, the rest of the line is taken without its first and
                        ' last characters.
                        If myStringPos < 0 Then
                            myStringPos = line.IndexOf(separator, i)
                            If myStringPos < 0 Then
                                myArray.Add(line.Substring(i + 1, line.Length - i - 2))
                                Exit For
                            Else
                                myArray.Add(line.Substring(i + 1, myStringPos - i - 1))
                                i = myStringPos
                            End If
                        Else
                            myArray.Add(line.Substring(i + 1, myStringPos - i - 1))
                            ' i now points at the separator's last character; the For increment
                            ' moves it to the first character of the next field.
                            i = myStringPos + myStringSep.Length - 1
                        End If
                    Else
                        myStringSep = separator
                        myStringPos = line.IndexOf(myStringSep, i)
                        If myStringPos < 0 Then
                            myArray.Add(line.Substring(i))
                            Exit For
                        Else
                            myArray.Add(line.Substring(i, myStringPos - i))
                            ' A separator as the line's last character means one more, empty,
                            ' field.
                            If line.Length = myStringPos + 1 Then myArray.Add("")
                            i = myStringPos
                        End If

                    End If
                Catch
                End Try
            Next
        Catch
        End Try
        Return myArray
    End Function

    ''' <summary>
    ''' Copies cell values by index from one row to another. If the target has fewer cells, the loop
    ''' stops at the first missing one and the Catch keeps the cells already copied. The Tag is not
    ''' copied.
    ''' </summary>
    Private Sub CopyGridCells(ByVal sourceRow As DataGridViewRow, ByVal targetRow As DataGridViewRow)

        Try
            For x As Integer = 0 To sourceRow.Cells.Count - 1
                targetRow.Cells(x).Value = sourceRow.Cells(x).Value
            Next
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Converts the phonedata object into a string
    ''' </summary>
    Public Function UniqueStringTo(ByVal PhoneData As strucPhonebookData) As String
        ' Formats a record as 'Name (L Number)', with L the AttributeChar, e.g. 'Smith (B 1234)';
        ' a record without a name gives just its number. Attributes other than Home, Business and
        ' Mobile leave the letter empty, giving 'Smith ( 1234)'. A Nothing Name makes Length
        ' throw, and the Catch returns an empty string.
        Dim retval As String = ""
        Try
            If PhoneData.Name.Length < 1 Then
                retval = PhoneData.Number
            Else
                retval = PhoneData.Name & " (" & PhoneData.AttributeChar & " " & PhoneData.Number & ")"
            End If
        Catch
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' converts a string into the phonedata object
    ''' </summary>
    Public Function UniqueStringFrom(ByVal UniqueString As String) As strucPhonebookData
        ' Parses the 'Name (L Number)' form made by UniqueStringTo. pt1 is InStr's 1-based
        ' position of the first '('; pt2 comes from clsGeneral.InStringEnhanced for ')' and must
        ' equal the trimmed length. Tracing 'Smith (B 1234)' with pt1 = 7 and pt2 = 14:
        ' Substring(8, 5) is ' 1234', trimmed to '1234'; Substring(7, 1) is 'B'; Substring(0, 5)
        ' is 'Smith'. Input that fails these checks, or whose number clsGeneral.getAddresstype
        ' does not class as Phonenumber, gives empty Name and Number and the Undefined attribute.
        Dim returnvalue As New strucPhonebookData
        Dim pt1, pt2 As Integer
        Dim retNumber As String = ""
        Dim retNumberAttribute As String = ""
        Dim retName As String = ""
        Try
            pt1 = InStr(UniqueString, "(")
            If pt1 > 0 Then
                pt2 = clsGeneral.InStringEnhanced(UniqueString, ")", True)
                If pt2 = UniqueString.Trim.Length() Then
                    ' pt1 is 1-based while Substring is 0-based, so pt1 indexes the character
                    ' right after '(' and pt1 + 1 skips the attribute letter.
                    retNumber = UniqueString.Substring(pt1 + 1, pt2 - pt1 - 2).Trim
                    If clsGeneral.getAddresstype(retNumber) = clsGeneral.enumAddressType.Phonenumber Then
                        retNumberAttribute = UniqueString.Substring(pt1, 1).Trim
                        ' pt1 - 2 is the length up to the space before '(', so that space is left
                        ' out of the name.
                        retName = UniqueString.Substring(0, pt1 - 2).Trim
                    End If
                End If
            End If
        Catch
        End Try
        returnvalue.Number = retNumber
        returnvalue.Name = retName
        returnvalue.Attribute = Books.GetAttributeFromChar(retNumberAttribute)
        Return returnvalue
    End Function

    ''' <summary>
    ''' replaces an entry in all phone books
    ''' </summary>
    Public Sub ReplaceData(ByVal newPhoneData As strucPhonebookData, Optional ByVal boolSave As Boolean = False)
        ' Looks in every book's grid for rows whose record ID equals the new record's ID and
        ' rewrites them with FillRowItem; an empty ID matches nothing. FillRowItem ends by storing
        ' the new record itself on the row's Tag. With boolSave True, each book that had a match
        ' is written back through WriteBook. The Data collections are not changed.
        Dim i As Integer
        Dim myPhoneBook As New strucPhonebook
        Dim myPhoneData As strucPhonebookData
        Dim myGridRow As DataGridViewRow
        Dim boolResultChange As Boolean = False

        'Kopiere Eintrag in die Gridview
        For i = 1 To Books.colPhonebooks.Count

            myPhoneBook = CType(colPhonebooks.Item(i), strucPhonebook)

            boolResultChange = False

            Try
                For Each myGridRow In myPhoneBook.DataGrid.Rows
                    myPhoneData = CType(myGridRow.Tag, strucPhonebookData)
                    If myPhoneData.ID = newPhoneData.ID AndAlso myPhoneData.ID.Length > 0 Then
                        myGridRow.Tag = newPhoneData.ID
                        FillRowItem(newPhoneData, myGridRow)
                        'Replace now the entry ID with new ID
                        boolResultChange = True
                    End If
                Next
            Catch
            End Try

            ' Each book is saved right after its rows were processed, so a book with several
            ' matching rows is written once.
            If boolSave And boolResultChange Then Call Books.WriteBook(myPhoneBook.GUID, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' removes a phone book
    ''' </summary>
    Public Sub RemoveBook(ByVal strGUID As String)
        ' Removes every book with this GUID except the result book, which is never removed.
        ' Walking from Count down to 1 keeps the indexes of the books not yet visited valid after
        ' Remove(i). The tab, grid and browser are disposed before the book leaves the collection.
        Dim i As Integer
        Dim myPhoneBook As strucPhonebook
        For i = colPhonebooks.Count To 1 Step -1
            myPhoneBook = CType(colPhonebooks.Item(i), strucPhonebook)
            If (myPhoneBook.GUID = strGUID) And (myPhoneBook.DataSource <> enumDataSource.ResultPhonebook) Then
                Try
                    ' Disposing a ToolStripItem also removes it from the ToolStrip that holds it.
                    myPhoneBook.Tab.Dispose()
                    If Not myPhoneBook.DataGrid Is Nothing Then myPhoneBook.DataGrid.Dispose()
                    If Not myPhoneBook.WebBrowser1 Is Nothing Then myPhoneBook.WebBrowser1.Dispose()
                Catch
                End Try
                Try
                    ' Collection.Remove with an Integer argument removes by 1-based position.
                    colPhonebooks.Remove(i)
                Catch
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' removes entries of all phone books
    ''' </summary>
    Public Sub RemoveData(ByVal newPhoneData() As strucPhonebookData)
        ' Deletes from every book's grid the rows whose record ID equals the ID of any record in
        ' newPhoneData, then rewrites each book that lost rows through WriteBook. Rows are walked
        ' from the last to the first, so RemoveAt(x) does not shift rows still to be checked. The
        ' Data collections are not changed.
        Dim x As Integer
        Dim i As Integer
        Dim myPhoneBook As New strucPhonebook
        Dim myPhoneData, tempPhoneData As strucPhonebookData
        Dim boolWriteReq As Boolean = False

        For i = 1 To Books.colPhonebooks.Count

            myPhoneBook = CType(colPhonebooks.Item(i), strucPhonebook)

            boolWriteReq = False

            Try
                For x = myPhoneBook.DataGrid.Rows.Count - 1 To 0 Step -1
                    tempPhoneData = CType(myPhoneBook.DataGrid.Rows(x).Tag, strucPhonebookData)
                    For Each myPhoneData In newPhoneData
                        If tempPhoneData.ID = myPhoneData.ID Then
                            myPhoneBook.DataGrid.Rows.RemoveAt(x)
                            boolWriteReq = True
                        End If
                    Next
                    ' The header count is refreshed after every row checked, not once per book.
                    SetNumberOfRecords(myPhoneBook)
                Next
            Catch
            End Try

            Try
                If boolWriteReq Then Call Books.WriteBook(myPhoneBook.GUID, Nothing)
            Catch
            End Try

            'Unconditional rewrite of the ini file
            Try
                write_ini(False)
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' 300 ms is the window after which DoubleClickDetectionTimer clears DoubleClickFlag; the timer
    ''' starts stopped.
    ''' </summary>
    Public Sub New()
        DoubleClickDetectionTimer.Interval = 300
        DoubleClickDetectionTimer.Stop()
    End Sub

    ''' <summary>
    ''' Clears the flag and stops the timer, so one Start gives exactly one tick.
    ''' </summary>
    Private Sub DoubleClickDetectionTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles DoubleClickDetectionTimer.Tick
        Try
            DoubleClickFlag = False
            DoubleClickDetectionTimer.Stop()
        Catch
        End Try
    End Sub
End Class
