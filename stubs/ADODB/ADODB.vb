' Stand-in for ADODB with the OLE DB provider for Internet Publishing (MSDAIPP.DSO), which the
' server reads Exchange contact folders through over WebDAV. No Exchange server can be had, so a
' folder URL is served from a contact file (see ContactStore.vb): the URL's path below the Data
' folder, plus ".csv" (http://host/Exchange/user/Contacts -> Data\Exchange\user\Contacts.csv).
' The columns are the WebDAV property names (urn:schemas:contacts:...); a folder search lists the
' directories and contact files below the folder's directory. Only the members the callers use.

<ProgId("ADODB.Connection")>
Public Class Connection
    Public Property Provider As String = ""
    Friend URL As String = ""
    Public ReadOnly Property State As Integer
        Get
            Return If(URL.Length > 0, 1, 0)
        End Get
    End Property

    Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "",
                    Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
        If Provider.ToUpper <> "MSDAIPP.DSO" Then Throw New COMException("Provider cannot be found: " & Provider)
        Dim u As New Uri(ConnectionString)
        URL = u.AbsoluteUri
    End Sub

    Public Sub Close()
        If URL.Length = 0 Then Throw New COMException("Operation is not allowed when the object is closed.")
        URL = ""
    End Sub
End Class

<ProgId("ADODB.Recordset")>
Public Class Recordset
    Private mRecords As List(Of Dictionary(Of String, String))
    Private mPosition As Integer

    ' Source is a WebDAV search: SELECT ... FROM SCOPE('shallow traversal of "<folder URL>"').
    Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection)
        If ActiveConnection Is Nothing OrElse ActiveConnection.State = 0 Then Throw New COMException("The connection is closed.")
        Dim first As Integer = Source.IndexOf(""""c)
        Dim last As Integer = Source.IndexOf(""""c, first + 1)
        If first < 0 OrElse last <= first Then Throw New COMException("Syntax error in the search: " & Source)
        Dim folder As New Uri(Source.Substring(first + 1, last - first - 1))
        Dim name As String = Uri.UnescapeDataString(folder.AbsolutePath).TrimStart("/"c).TrimEnd("/"c)
        mPosition = 0
        If Source.IndexOf("""DAV:isfolder""=true", StringComparison.OrdinalIgnoreCase) < 0 Then
            mRecords = ContactStore.ReadRecords(name & ".csv")
            Return
        End If
        ' The folder search: the subfolders are the directories and contact files below the folder's
        ' directory, one record each with the folder name (DAV:displayname) as its only field.
        mRecords = New List(Of Dictionary(Of String, String))
        Dim dir As String = ContactStore.FullPath(name)
        If Not Directory.Exists(dir) Then Return
        Dim names As New SortedSet(Of String)
        For Each d As String In Directory.GetDirectories(dir) : names.Add(Path.GetFileName(d)) : Next
        For Each f As String In Directory.GetFiles(dir, "*.csv") : names.Add(Path.GetFileNameWithoutExtension(f)) : Next
        For Each n As String In names
            mRecords.Add(New Dictionary(Of String, String) From {{"DAV:displayname", n}})
        Next
    End Sub

    Public ReadOnly Property RecordCount As Integer
        Get
            Return mRecords.Count
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return mPosition >= mRecords.Count
        End Get
    End Property

    Public Sub MoveFirst()
        If mRecords.Count = 0 Then Throw New COMException("Either BOF or EOF is True, or the current record has been deleted.")
        mPosition = 0
    End Sub

    Public Sub MoveNext()
        If EOF Then Throw New COMException("Either BOF or EOF is True, or the current record has been deleted.")
        mPosition += 1
    End Sub

    Public ReadOnly Property Fields(ByVal Index As String) As Field
        Get
            If EOF Then Throw New COMException("Either BOF or EOF is True, or the current record has been deleted.")
            Dim v As String = Nothing
            If Not mRecords(mPosition).TryGetValue(Index, v) Then Throw New COMException("Item cannot be found in the collection: " & Index)
            Return New Field(v)
        End Get
    End Property

    ' The current record's fields, by name or by column position.
    Public ReadOnly Property Fields() As Fields
        Get
            If EOF Then Throw New COMException("Either BOF or EOF is True, or the current record has been deleted.")
            Return New Fields(mRecords(mPosition))
        End Get
    End Property

    Public Sub Close()
        mRecords = Nothing
    End Sub
End Class

Public Class Fields
    Private mRecord As Dictionary(Of String, String)

    Friend Sub New(ByVal record As Dictionary(Of String, String))
        mRecord = record
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            If TypeOf Index Is String Then
                Dim v As String = Nothing
                If Not mRecord.TryGetValue(CStr(Index), v) Then Throw New COMException("Item cannot be found in the collection: " & CStr(Index))
                Return New Field(v)
            End If
            Dim i As Integer = CInt(Index)
            If i < 0 OrElse i >= mRecord.Count Then Throw New COMException("Item cannot be found in the collection: " & CStr(i))
            Dim values As New List(Of String)(mRecord.Values)
            Return New Field(values(i))
        End Get
    End Property
End Class

' A single resource (file or folder) of the store; only declared by its callers.
Public Class Record
End Class

Public Class Field
    Public ReadOnly Property Value As Object

    Friend Sub New(ByVal v As Object)
        Value = v
    End Sub
End Class
