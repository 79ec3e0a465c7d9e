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
            Assert.True(WaitUntil(Function() PropertiesFieldsAddWindow IsNot Nothing AndAlso PropertiesFieldsAddWindow.Visible))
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
                   File.WriteAllText("/tmp/rows.txt", String.Join(vbLf, rows))
                   Assert.Contains(rows, Function(r) r.Contains("Anna Smith") And r.Contains("01701234567"))
                   Assert.Contains(rows, Function(r) r.Contains("Bob Jones") And r.Contains("2345") And r.Contains("bob@example.org"))
               End With
           End Sub)
    End Sub

End Class
