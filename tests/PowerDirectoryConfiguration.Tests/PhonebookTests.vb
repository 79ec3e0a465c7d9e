''' <summary>
''' The phonebook page: the book list and each source's settings through OK into the ini and back,
''' the field mapping, "Read Data" for the sources, and the Call-Out tab.
''' </summary>
Public Class PhonebookTests

    Private Shared ReadOnly TypeField As String() = {"book.csv", "ex.local", "notes.local", "Archive", "sql.local", "127.0.0.1", "book.xls", "book.mdb", "PowerDirectoryTest", "me@example.org"}

    Private Shared Function SourceBox(ByVal w As PropertiesForm, ByVal i As Integer) As Control
        Return New Control() {w.Phonebook_cboFilename, w.Phonebook_txtMSExchangeServer, w.Phonebook_txtLNServer, w.Phonebook_txtDavidFolderName,
            w.Phonebook_cboSQLServer, w.Phonebook_txtLDAPServer, w.Phonebook_cboExcelFileName, w.Phonebook_cboAccessFileName,
            w.Phonebook_cboODBCName, w.Phonebook_txtGoogleUser}(i)
    End Function

    ''' <summary>Adds a book through the list's menu, as the user does, and gives it a name and type.</summary>
    Friend Shared Sub AddBook(ByVal w As PropertiesForm, ByVal strName As String, ByVal intType As Integer)
        w.AddPhonebookToolStripMenuItem.PerformClick()
        w.Phonebook_txtPhonebookName.Text = strName
        w.Phonebook_cboType.SelectedIndex = intType
    End Sub

    ''' <summary>The text cells of each row of the book's grid, joined by "|".</summary>
    Friend Shared Function GridRows(ByVal book As AllPhoneBooks.strucPhonebook) As List(Of String)
        Return book.DataGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) If(TypeOf c.Value Is String, CStr(c.Value), "")))).ToList
    End Function

    Friend Shared Sub RemoveAllBooks(ByVal w As PropertiesForm)
        w.phonebook_TabControlMain.SelectedTab = w.phonebook_tabmaingeneral
        Do While w.Phonebook_lviewPhonebooks.Items.Count > 0
            w.Phonebook_lviewPhonebooks.Items(0).Selected = True
            w.RemovePhonebookToolStripMenuItem.PerformClick()
        Loop
    End Sub

    <Fact>
    Public Sub BookList_EveryTypeSurvivesOkAndTheReload()
        ShowPage("PHONEBOOK")
        Dim types As List(Of Integer) = UI(Function()
                                                With Window()
                                                    RemoveAllBooks(Window)
                                                    For i As Integer = 0 To 9
                                                        AddBook(Window, "Book" & i, i)
                                                        SourceBox(Window, i).Text = TypeField(i)
                                                    Next
                                                    AddBook(Window, "Gone", 0)
                                                    .RemovePhonebookToolStripMenuItem.PerformClick()
                                                    .Phonebook_lviewPhonebooks.Items(1).Checked = False
                                                    .OK_Button.PerformClick()
                                                    read_ini_BS("PowerDirectory.ini", False)
                                                    Start_LoadAllPhonebooks()
                                                    ' The page lists the books read back, as its Load does.
                                                    .Phonebook_lviewPhonebooks.Items.Clear()
                                                    For Each b As AllPhoneBooks.strucPhonebook In Books.colPhonebooks
                                                        .Phonebook_lviewPhonebooks.Items.Add(New ListViewItem(b.Name) With {.Tag = b, .Checked = b.Active})
                                                    Next
                                                    Dim shown As New List(Of Integer)
                                                    For i As Integer = 0 To .Phonebook_lviewPhonebooks.Items.Count - 1
                                                        .Phonebook_lviewPhonebooks.Items(i).Selected = True
                                                        If SourceBox(Window, i).Text.EndsWith(TypeField(i)) Then shown.Add(.Phonebook_cboType.SelectedIndex)
                                                    Next
                                                    Assert.False(.Phonebook_lviewPhonebooks.Items(1).Checked)
                                                    Return shown
                                                End With
                                            End Function)
        Assert.Equal(Enumerable.Range(0, 10), types)
    End Sub

    ''' <summary>A book the page cannot fill (a Web book from the ini) keeps its settings when another is selected.</summary>
    <Fact>
    Public Sub BookList_AWebBookKeepsItsUrlThroughASelection()
        ShowPage("PHONEBOOK")
        Dim web As New AllPhoneBooks.strucPhonebook With {.Name = "Lookup", .DataSource = AllPhoneBooks.enumDataSource.Web, .URL = "http://lookup.example/?q="}
        UI(Sub()
               With Window()
                   RemoveAllBooks(Window)
                   AddBook(Window, "People", 0)
                   .Phonebook_lviewPhonebooks.Items.Add(New ListViewItem(web.Name) With {.Tag = web})
                   .Phonebook_lviewPhonebooks.Items(1).Selected = True
                   Assert.Equal(web.URL, .Phonebook_txtUrl.Text)
                   Assert.Equal(-1, .Phonebook_cboType.SelectedIndex)
                   .Phonebook_lviewPhonebooks.Items(0).Selected = True
               End With
           End Sub)
        Assert.Equal("http://lookup.example/?q=", web.URL)
    End Sub


    ''' <summary>
    ''' ODBC (services.sh: PostgreSQL through the DSN PowerDirectoryTest): the DSN, table and field
    ''' lists come from the source, and Read Data loads the book through MainForm's worker into the
    ''' grid and the cache file the server reads.
    ''' </summary>
    <Fact>
    Public Sub OdbcBook_ListsComeFromTheSourceAndReadDataLoadsThroughTheWorker()
        ShowPage("PHONEBOOK")
        Dim book As AllPhoneBooks.strucPhonebook = UI(Function()
                                                          With Window()
                                                              RemoveAllBooks(Window)
                                                              AddBook(Window, "Crm", 8)
                                                              .Phonebook_cboODBCName.DroppedDown = True
                                                              .Phonebook_cboODBCName.DroppedDown = False
                                                              Assert.Contains("PowerDirectoryTest", .Phonebook_cboODBCName.Items.Cast(Of String))
                                                              .Phonebook_cboODBCName.Text = "PowerDirectoryTest"
                                                              .Phonebook_txtODBCUser.Text = "pdtest"
                                                              .Phonebook_txtODBCPW.Text = "pdtest"
                                                              .Phonebook_cboODBCTableName.DroppedDown = True
                                                              .Phonebook_cboODBCTableName.DroppedDown = False
                                                              Assert.Contains("contacts", .Phonebook_cboODBCTableName.Items.Cast(Of String))
                                                              .Phonebook_cboODBCTableName.Text = "contacts"
                                                              .Phonebook_TabControl.SelectedTab = .FieldPage
                                                              Assert.Equal(New Object() {"id", "firstname", "lastname", "company", "email", "office", "mobile", "street", "city"}, .Phonebook_cboFieldName1.Items.Cast(Of Object).ToArray)
                                                              .Phonebook_cboFieldName1.Text = "firstname"
                                                              .Phonebook_cboFieldName2.Text = "lastname"
                                                              .Phonebook_cboFieldID.Text = "id"
                                                              .Phonebook_lviewFieldPhone.Items.Clear()
                                                              .Phonebook_lviewFieldPhone.Items.Add(New ListViewItem("office") With {.Tag = New AllPhoneBooks.clsFieldPhoneData With {.FieldName = "office", .Attribute = AllPhoneBooks.enumAttribute.Business}})
                                                              .Phonebook_TabControl.SelectedTab = .DataPage
                                                              .Phonebook_cmdReadData.PerformClick()
                                                              Return CType(.Phonebook_lviewPhonebooks.Items(0).Tag, AllPhoneBooks.strucPhonebook)
                                                          End With
                                                      End Function)
        Assert.True(WaitUntil(Function() GridRows(book).Count = 2, 30))
        Assert.Contains(UI(Function() GridRows(book)), Function(r) r.Contains("Carl Miller") And r.Contains("00301234567"))
        ' The cache as the server names and reads it: UTF-16, name,number,id,email,attribute,picture,server,address.
        Dim cache As String = Path.Combine(Dir, "Data", "PowerDirectoryTest_contacts_.csv")
        Assert.True(WaitUntil(Function() File.Exists(cache)))
        Assert.Equal({"Carl Miller,00301234567,1B,,2,,,", "Dora Lee,3456,2B,,2,,,"}, File.ReadAllLines(cache, Encoding.Unicode))
    End Sub

    ''' <summary>LDAP (services.sh: slapd on 3899): Read Data searches the directory through MainForm's worker.</summary>
    <Fact>
    Public Sub LdapBook_ReadDataSearchesTheDirectoryThroughTheWorker()
        ShowPage("PHONEBOOK")
        Dim book As AllPhoneBooks.strucPhonebook = UI(Function()
                                                          With Window()
                                                              RemoveAllBooks(Window)
                                                              AddBook(Window, "Staff", 5)
                                                              .Phonebook_txtLDAPServer.Text = "127.0.0.1"
                                                              .Phonebook_txtLDAPPort.Text = "3899"
                                                              .Phonebook_txtLDAPDN.Text = "ou=people,dc=powerdirectory,dc=test"
                                                              .Phonebook_TabControl.SelectedTab = .FieldPage
                                                              .Phonebook_cboFieldName1.Text = "cn"
                                                              .Phonebook_cboFieldID.Text = "employeeNumber"
                                                              .Phonebook_lviewFieldPhone.Items.Clear()
                                                              .Phonebook_lviewFieldPhone.Items.Add(New ListViewItem("telephoneNumber") With {.Tag = New AllPhoneBooks.clsFieldPhoneData With {.FieldName = "telephoneNumber", .Attribute = AllPhoneBooks.enumAttribute.Business}})
                                                              .Phonebook_TabControl.SelectedTab = .DataPage
                                                              .Phonebook_cmdReadData.PerformClick()
                                                              Return CType(.Phonebook_lviewPhonebooks.Items(0).Tag, AllPhoneBooks.strucPhonebook)
                                                          End With
                                                      End Function)
        Assert.True(WaitUntil(Function() GridRows(book).Count = 2, 30))
        Assert.Contains(UI(Function() GridRows(book)), Function(r) r.Contains("Anna Smith") And r.Contains("0301234567"))
    End Sub

    ''' <summary>Exchange (EWS stand-in in stubs/, a folder per directory below Data): the browser lists the mailbox's folders and OK takes one.</summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ExchangeBook_FolderBrowserListsAndTakesAFolder(ByVal method As Integer)
        ' EWS (1) lists the directories below Data\Contacts, WebDAV (0) those below Data\Exchange\<user>.
        Directory.CreateDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Contacts", "Team"))
        Directory.CreateDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Exchange", "jdoe", "Team"))
        ShowPage("PHONEBOOK")
        UI(Sub()
               RemoveAllBooks(Window)
               AddBook(Window, "Ex", 1)
               Window.Phonebook_txtMSExchangeUser.Text = "DOM\jdoe"
               Window.Phonebook_txtMSExchangeServer.Text = "127.0.0.1"
               If method = 0 Then Window.Phonebook_radMSExchangeMethod0.Checked = True Else Window.Phonebook_radMSExchangeMethod1.Checked = True
               Window.Phonebook_radMSExchangeUser1.Checked = True
           End Sub)
        UIPost(Sub() Window.Phoenbook_cmdMSExchangeFolder.PerformClick())
        Assert.True(WaitUntil(Function() MSExchangeFolderWindow IsNot Nothing AndAlso MSExchangeFolderWindow.Visible AndAlso MSExchangeFolderWindow.TreeViewFolder.Nodes.Count = 1 AndAlso MSExchangeFolderWindow.TreeViewFolder.Nodes(0).Nodes.Count > 0))
        UI(Sub()
               With MSExchangeFolderWindow
                   Assert.Equal("Exchange/jdoe", .TreeViewFolder.Nodes(0).Text)
                   .TreeViewFolder.SelectedNode = .TreeViewFolder.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Team")
                   .OK_Button.PerformClick()
               End With
           End Sub)
        Assert.True(WaitUntil(Function() Not MSExchangeFolderWindow.Visible))
        ' Only EWS folders carry an ID.
        Assert.Equal({"Team", If(method = 1, "Contacts/Team", "")}, UI(Function() {Window.Phonebook_txtMSExchangeFoldername.Text, Window.Phonebook_txtMSExchangeFolderID.Text}))
        If method = 1 Then Return
        ' WebDAV's root folder is the mailbox itself, which the readers name by an empty folder name.
        UIPost(Sub() Window.Phoenbook_cmdMSExchangeFolder.PerformClick())
        Assert.True(WaitUntil(Function() MSExchangeFolderWindow.Visible AndAlso MSExchangeFolderWindow.TreeViewFolder.Nodes.Count = 1))
        UI(Sub()
               MSExchangeFolderWindow.TreeViewFolder.SelectedNode = MSExchangeFolderWindow.TreeViewFolder.Nodes(0)
               MSExchangeFolderWindow.OK_Button.PerformClick()
           End Sub)
        Assert.True(WaitUntil(Function() Not MSExchangeFolderWindow.Visible))
        Assert.Equal("", UI(Function() Window.Phonebook_txtMSExchangeFoldername.Text))
    End Sub

    <Fact>
    Public Sub FileBook_FieldsComeFromTheFileTheAddFormMapsAPhoneFieldAndReadDataFillsTheGrid()
        Start()
        File.WriteAllText(Path.Combine(Dir, "Data", "people.csv"), "Name,Phone,Mobile,Email" & vbCrLf & "Anna Smith,0301234567,01701234567,anna@example.org" & vbCrLf & "Bob Jones,2345,,bob@example.org" & vbCrLf, Encoding.UTF8)
        ShowPage("PHONEBOOK")
        UI(Sub()
               With Window()
                   RemoveAllBooks(Window)
                   AddBook(Window, "People", 0)
                   .Phonebook_cboFilename.Text = "people.csv"
                   .Phonebook_chkFileFirstRecord.Checked = True
                   .Phonebook_TabControl.SelectedTab = .FieldPage
                   Assert.Equal(New Object() {"Name", "Phone", "Mobile", "Email"}, .Phonebook_cboFieldName1.Items.Cast(Of Object).ToArray)
                   .Phonebook_cboFieldName1.Text = "Name"
                   .Phonebook_cboFieldEmail.Text = "Email"
                   .Phonebook_lviewFieldPhone.Items.Clear()
               End With
           End Sub)
        For Each f As String() In {New String() {"Phone", "1"}, New String() {"Mobile", "3"}}
            UIPost(Sub() Window.Phonebook_cmdFieldAdd.PerformClick())
            Assert.True(WaitUntil(Function() PropertiesFieldsAddWindow IsNot Nothing AndAlso PropertiesFieldsAddWindow.Visible AndAlso PropertiesFieldsAddWindow.cboAttribute.SelectedIndex = 0))
            UI(Sub()
                   With PropertiesFieldsAddWindow
                       Assert.Equal(4, .cboField.Items.Count)
                       .cboField.Text = f(0)
                       .cboAttribute.SelectedIndex = CInt(f(1))
                       .OK_Button.PerformClick()
                   End With
               End Sub)
            Assert.True(WaitUntil(Function() Not PropertiesFieldsAddWindow.Visible))
        Next
        UI(Sub()
               With Window()
                   Assert.Equal("MOBILE", .Phonebook_lviewFieldPhone.Items(0).ImageKey)
                   .Phonebook_TabControl.SelectedTab = .DataPage
                   .Phonebook_cmdReadData.PerformClick()
                   Dim book As AllPhoneBooks.strucPhonebook = CType(.Phonebook_lviewPhonebooks.Items(0).Tag, AllPhoneBooks.strucPhonebook)
                   Assert.Equal("Mobile||3,Phone||2", book.FieldPhone)
                   Dim rows As List(Of String) = GridRows(book)
                   Assert.Equal(4, rows.Count)
                   Assert.Contains(rows, Function(r) r.Contains("Anna Smith") And r.Contains("01701234567"))
                   Assert.Contains(rows, Function(r) r.Contains("Bob Jones") And r.Contains("2345") And r.Contains("bob@example.org"))
               End With
           End Sub)
    End Sub


    ''' <summary>
    ''' Call-Out tab: "Refresh now" with the server running saves the tab's settings, then asks the
    ''' server over UDP to reload its books.
    ''' </summary>
    <Fact>
    Public Sub CallOut_RefreshNowSavesThenSendsReloadBooks()
        ShowPage("SERVICE")
        Using server As New FakeServer
            UI(Sub()
                   sc.ServerEndPoint = server.EndPoint
                   If TraceWindow.boolUDPDatareceived Then TraceWindow.cmdConnect.PerformClick()
                   TraceWindow.intIPPort = server.EndPoint.Port
               End Sub)
            Assert.True(WaitUntil(Function() Window.Service_cmdStop.Enabled))
            ShowPage("PHONEBOOK")
            ' Refresh connects the trace and waits for the server's echo of TRACESTART.
            Call New Thread(Sub()
                                If server.WaitFor("TRACESTART") Then server.Send("TRACEDATA,t,UDP,TRACESTART requested by 127.0.0.1")
                            End Sub) With {.IsBackground = True}.Start()
            UI(Sub()
                   With Window()
                       .phonebook_TabControlMain.SelectedTab = .phonebook_tabmainadvanced
                       .Phonebook_chkRefresh.Checked = True
                       .Phonebook_cboRefresh.SelectedIndex = 3
                       .Phonebook_chkIntWeb.Checked = True
                       .Phonebook_chkBestMatch.Checked = True
                       .Phonebook_cboBestMatch.SelectedIndex = 2
                       .Phonebook_cmdRefresh.PerformClick()
                   End With
               End Sub)
            Assert.True(server.WaitFor("RELOADBOOKS"))
            Dim ini As String = File.ReadAllText(Path.Combine(Dir, "Data", "PowerDirectory.ini"), Encoding.Unicode)
            Assert.Contains("AutoRefresh=yes", ini)
            Assert.Contains("AutoRefreshPeriod=3", ini)
            Assert.Contains("IntWebLookup=yes", ini)
            Assert.Contains("LookupSubstringDigits=3", ini)
            UI(Sub()
                   TraceWindow.cmdConnect.PerformClick()
                   sc.ServerEndPoint = New IPEndPoint(IPAddress.Loopback, 9)
               End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Departments on the Call-Out tab: add with an own numbering plan, refuse a clash of ID or
    ''' name, replace, remove; OK writes [Department] as the server's reader takes it.
    ''' </summary>
    <Fact>
    Public Sub Departments_AddReplaceRefuseRemoveAndSave()
        ShowPage("PHONEBOOK")
        UI(Sub()
               With Window()
                   .phonebook_TabControlMain.SelectedTab = .phonebook_tabmainadvanced
                   .NumberingPlan_lstDep.Items.Clear()
                   Departments.InterimNumberPlan.strAreaCode = "40"
                   For Each d As String() In {New String() {"5", "Sales", "1"}, New String() {"6", "Support", "0"}, New String() {"5", "Sales", "0"}}
                       .Numberingplan_cboDepID.Text = d(0)
                       .NumberingPlan_txtDep.Text = d(1)
                       .NumberingPlan_chkDepUseNumberPlan.Checked = d(2) = "1"
                       .NumberingPlan_cmdDepAdd.PerformClick()
                   Next
                   Assert.Equal(New Object() {"5  Sales", "6  Support"}, .NumberingPlan_lstDep.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray)
                   Assert.False(CType(.NumberingPlan_lstDep.Items(0), clsDepartment).useNumberPlan)
                   .Numberingplan_cboDepID.Text = "7"
                   .NumberingPlan_txtDep.Text = "Lab"
                   .NumberingPlan_chkDepUseNumberPlan.Checked = True
                   .NumberingPlan_cmdDepAdd.PerformClick()
                   .NumberingPlan_lstDep.SelectedIndex = 1
                   .NumberingPlan_cmdDepRemove.PerformClick()
                   .OK_Button.PerformClick()
                   read_ini_BS("PowerDirectory.ini", False)
               End With
           End Sub)
        Assert.Equal({"5  Sales", "7  Lab"}, Departments.arrDepartments.Select(Function(d) d.FullName))
        Assert.True(Departments.arrDepartments(1).useNumberPlan)
        Assert.Equal("40", Departments.arrDepartments(1).NumberPlan.strAreaCode)
    End Sub

    ''' <summary>The department's own plan: the dialog shows the interim plan and keeps the edit when closed.</summary>
    <Fact>
    Public Sub Departments_NumberingPlanDialogEditsThePlan()
        ShowPage("PHONEBOOK")
        UI(Sub()
               Window.phonebook_TabControlMain.SelectedTab = Window.phonebook_tabmainadvanced
               Departments.InterimNumberPlan.strAreaCode = "40"
               Window.NumberingPlan_chkDepUseNumberPlan.Checked = True
           End Sub)
        UIPost(Sub() Window.NumberingPlan_cmdDepNumberPlan.PerformClick())
        Assert.True(WaitUntil(Function() NumberingPlanWindow IsNot Nothing AndAlso NumberingPlanWindow.Visible))
        UI(Sub()
               Assert.Equal("40", NumberingPlanWindow.Numberingplan_txtArea.Text)
               NumberingPlanWindow.Numberingplan_txtArea.Text = "30"
               NumberingPlanWindow.Numberingplan_txtMaxDigits.Text = ""
               NumberingPlanWindow.Numberingplan_cboAccessDelivered.SelectedIndex = 1
               NumberingPlanWindow.cmdClose.PerformClick()
           End Sub)
        Assert.True(WaitUntil(Function() Not NumberingPlanWindow.Visible))
        Assert.Equal("30", Departments.InterimNumberPlan.strAreaCode)
        ' An empty max-digits field does not cost the settings after it.
        Assert.True(Departments.InterimNumberPlan.boolCutAccessCode)
    End Sub


    ''' <summary>
    ''' A source without its own path in Read Data (Lotus Notes, here the stand-in in stubs/Domino
    ''' reading a contact file) loads through MainForm's worker on Refresh, as the program reloads
    ''' every book, and its cache is written.
    ''' </summary>
    <Fact>
    Public Sub NotesBook_RefreshLoadsItThroughTheWorker()
        Dim db As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "cfgnames.csv")
        Directory.CreateDirectory(Path.GetDirectoryName(db))
        File.WriteAllText(db, "FirstName,MiddleInitial,LastName,MailAddress,PhoneNumber,OfficePhoneNumber,CellPhoneNumber" & vbLf & "Frank,T,Ng,frank@example.org,030333,,0170444" & vbLf)
        ShowPage("PHONEBOOK")
        Dim book As AllPhoneBooks.strucPhonebook = UI(Function()
                                                          With Window()
                                                              RemoveAllBooks(Window)
                                                              AddBook(Window, "Notes", 2)
                                                              .Phonebook_txtLNFolderName.Text = db
                                                              .Phonebook_txtLNServer.Text = "local"
                                                              .Phonebook_txtLNUser.Text = "frank"
                                                              .Phonebook_txtLNPW.Text = "pw"
                                                              ' Saved and started again with this one book, then refreshed.
                                                              .OK_Button.PerformClick()
                                                              read_ini_BS("PowerDirectory.ini", False)
                                                              Start_LoadAllPhonebooks()
                                                              MainWindow.Tray_Refresh.PerformClick()
                                                              Return Books.colPhonebooks.Cast(Of AllPhoneBooks.strucPhonebook).Single(Function(b) b.Name = "Notes")
                                                          End With
                                                      End Function)
        Assert.True(WaitUntil(Function() GridRows(book).Count = 2, 30))
        Assert.Contains(UI(Function() GridRows(book)), Function(r) r.Contains("Frank T Ng") And r.Contains("0170444"))
        Assert.True(WaitUntil(Function() Directory.GetFiles(Path.Combine(Dir, "Data"), "LN_local_*.csv").Length = 1))
    End Sub



    ''' <summary>
    ''' Rule of the field lists: a file without a record-name line offers "Column 1".."Column 99"
    ''' (ReadBook takes the column by that number); a header line gives its trimmed names instead.
    ''' </summary>
    <Fact>
    Public Sub Rules_FieldListsOfAFileWithAndWithoutRecordNames()
        Start()
        File.WriteAllText(Path.Combine(Dir, "Data", "plain.csv"), " Nr ; Who " & vbCrLf & "0309999;Eve Adams" & vbCrLf)
        File.WriteAllText(Path.Combine(Dir, "Data", "quoted.csv"), """Nr;Who" & vbCrLf & "0309999;Eve Adams" & vbCrLf)
        UI(Sub()
               Dim fields As ArrayList = Books.FileGetFieldList("plain.csv", "", False)
               Assert.Equal(99, fields.Count)
               Assert.Equal("Column 2", fields(1))
               Assert.Equal(New Object() {"Nr", "Who"}, Books.FileGetFieldList("plain.csv", "", True).ToArray)
               Assert.Equal(New Object() {"Nr", "Who"}, Books.FileGetFieldList("quoted.csv", "", True).ToArray)
               ' ReadBook finds the trimmed names that the lists offer in the spaced header.
               Dim book As New AllPhoneBooks.strucPhonebook With {.DataSource = AllPhoneBooks.enumDataSource.File, .FileName = "plain.csv", .FileRecordDescription = True, .FieldName1 = "Who"}
               book.arrFieldPhoneList.Add(New AllPhoneBooks.clsFieldPhoneData With {.FieldName = "Nr", .Attribute = AllPhoneBooks.enumAttribute.Business})
               Assert.True(Books.ReadBook("", book))
               Assert.Equal({"Eve Adams", "0309999"}, {CType(book.Data(1), AllPhoneBooks.strucPhonebookData).Name, CType(book.Data(1), AllPhoneBooks.strucPhonebookData).Number})
           End Sub)
    End Sub


End Class
