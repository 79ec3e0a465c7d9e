''' <summary>
''' Connects the server to Lotus Notes and to David (COM servers reached by late binding through
''' their ProgIds), and builds the connection strings of the Excel, Access and ODBC books and of
''' the Excel export.
''' </summary>
Public Module ModLotusNotes

    Public gdomSession As Object = Nothing
    Public gdomDb As Object = Nothing
    Public gdomView As Object = Nothing
    Public gdomDocument As Object = Nothing

    Public gDavidApp As Object = Nothing
    Public gDavidAccount As Object = Nothing
    Public gDavidArchive As Object = Nothing

    ''' <summary>
    ''' Opens a Notes session once, unlocking the user's ID with the password. gdomSession stays
    ''' Nothing when that fails.
    ''' </summary>
    Public Sub LotusNotesConnect(ByVal strUser As String, ByVal strPW As String)
        If gdomSession IsNot Nothing Then Exit Sub
        Try
            gdomSession = CreateObject("Lotus.NotesSession")
            gdomSession.Initialize(strPW)
        Catch ex As Exception
            gdomSession = Nothing
            log_add("FILE", "Lotus Notes session for '" & strUser & "' failed: " & ex.Message)
        End Try
    End Sub

    Public Sub LotusNotesDisconnect()
        gdomDocument = Nothing
        gdomView = Nothing
        gdomDb = Nothing
        gdomSession = Nothing
    End Sub

    ''' <summary>
    ''' Logs on to David as the current user once. Both globals stay Nothing when that fails.
    ''' </summary>
    Public Sub DavidConnect()
        If gDavidAccount IsNot Nothing Then Exit Sub
        Try
            gDavidApp = CreateObject("DvObjApi.DavidAPI")
            gDavidAccount = gDavidApp.LogonCurrentUser()
        Catch ex As Exception
            gDavidApp = Nothing
            gDavidAccount = Nothing
            log_add("FILE", "David logon failed: " & ex.Message)
        End Try
    End Sub

    Public Sub DavidDisconnect()
        gDavidArchive = Nothing
        gDavidAccount = Nothing
        gDavidApp = Nothing
    End Sub

    ''' <summary>
    ''' OLE DB connection string to read a workbook with a header row: Jet for .xls, ACE for the
    ''' newer formats. A relative name lies in the Data folder.
    ''' </summary>
    Public Function ExcelGetConnectionString(ByVal strFileName As String) As String
        Dim FileName As String = clsGeneral.CompleteFileName(strFileName, appPathData)
        If Path.GetExtension(FileName).ToLower = ".xls" Then
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
        End If
        Return "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & FileName & ";Extended Properties=""Excel 12.0 Xml;HDR=YES;IMEX=1"""
    End Function

    ''' <summary>
    ''' OLE DB connection string to write the export workbook (ExportFileType XLS or XLSX).
    ''' </summary>
    Public Function ExcelGetConnectionString2(ByVal strFileType As String, ByVal strFileName As String) As String
        If strFileType.ToUpper = "XLS" Then
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileName & ";Extended Properties=""Excel 8.0;HDR=YES"""
        End If
        Return "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strFileName & ";Extended Properties=""Excel 12.0 Xml;HDR=YES"""
    End Function

    ''' <summary>
    ''' OLE DB connection string of an Access database: ACE for .accdb, Jet for .mdb. A relative
    ''' name lies in the Data folder.
    ''' </summary>
    Public Function AccessGetConnectionString(ByVal strFileName As String) As String
        Dim FileName As String = clsGeneral.CompleteFileName(strFileName, appPathData)
        If Path.GetExtension(FileName).ToLower = ".accdb" Then
            Return "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & FileName & ";Persist Security Info=False"
        End If
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName & ";Persist Security Info=False"
    End Function

    ''' <summary>
    ''' ODBC connection string of a data source name; user and password only when a user is set,
    ''' so a DSN that holds its own credentials keeps them.
    ''' </summary>
    Public Function ODBCGetConnectionString(ByVal strDSN As String, ByVal strUser As String, ByVal strPW As String) As String
        Dim ConnString As String = "DSN=" & strDSN & ";"
        If strUser.Length > 0 Then ConnString &= "UID=" & strUser & ";PWD=" & strPW & ";"
        Return ConnString
    End Function

End Module
