''' <summary>
''' Start-up steps of the server, run by Main after the licence gate and again by RELOADBOOKS and
''' the auto-refresh timer (through Books.ReloadAllPhonebooks).
''' </summary>
Module modStartUp

    ''' <summary>
    ''' True while the server starts; ReloadAllPhonebooks and an empty load queue clear it.
    ''' </summary>
    Public gStartUp As Boolean = False

    ''' <summary>
    ''' Starts the background load of the queued books (one after the other, see
    ''' AllPhoneBooks.AddAllOutlookBooksAsynchStart).
    ''' </summary>
    Public Sub Start_LoadAsychPhonebooks()
        Books.AddAllOutlookBooksAsynchStart()
    End Sub

    ''' <summary>
    ''' Puts every queued book into Books and reads each active one at once from its file (File
    ''' books) or from its cache (the other sources), so the books answer before the background
    ''' load has refreshed them.
    ''' </summary>
    Public Sub Start_LoadAllPhonebooks()
        Dim stPhonebook As AllPhoneBooks.strucPhonebook
        Books.colPhonebooks.Clear()

        Try
            For Each stPhonebook In colPhonebooksToBeInitialize
                Books.AddBook(stPhonebook)
                If stPhonebook.Active = True Then
                    Books.ReadBook(stPhonebook.GUID)
                End If
            Next
        Catch ex As Exception
            log_add("FILE", "Cannot load the phonebooks: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the area code table (AREACODE.TXT).
    ''' </summary>
    Public Sub Start_OtherParameters()
        Try
            read_areacode()
        Catch ex As Exception

        End Try
    End Sub

End Module
