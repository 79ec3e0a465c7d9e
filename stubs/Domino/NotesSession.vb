' Stand-in for the Lotus Notes/Domino COM classes (ProgId Lotus.NotesSession), which the server
' reads Notes address books through. Only the members the server calls. A database is a contact
' file (see ContactStore.vb) named by its file path; each line is one document, each column one
' item. Every view of a database shows all its documents in file order.

<ProgId("Lotus.NotesSession")>
Public Class NotesSession
    Private mInitialized As Boolean

    Public Sub Initialize(Optional ByVal Password As String = "")
        mInitialized = True
    End Sub

    ' The server name is not used: every database is local. A missing file throws.
    Public Function GETDATABASE(ByVal Server As String, ByVal DbFile As String, Optional ByVal CreateOnFail As Boolean = False) As NotesDatabase
        If Not mInitialized Then Throw New COMException("Notes session is not initialized")
        Return New NotesDatabase(ContactStore.ReadRecords(DbFile))
    End Function
End Class

Public Class NotesDatabase
    Private ReadOnly mDocuments As List(Of Dictionary(Of String, String))

    Friend Sub New(ByVal documents As List(Of Dictionary(Of String, String)))
        mDocuments = documents
    End Sub

    Public Function GETVIEW(ByVal ViewName As String) As NotesView
        Return New NotesView(mDocuments)
    End Function
End Class

Public Class NotesView
    Private ReadOnly mDocuments As List(Of NotesDocument)

    Friend Sub New(ByVal records As List(Of Dictionary(Of String, String)))
        mDocuments = New List(Of NotesDocument)
        For Each record As Dictionary(Of String, String) In records
            mDocuments.Add(New NotesDocument(record))
        Next
    End Sub

    Public Function GETFIRSTDOCUMENT() As NotesDocument
        If mDocuments.Count = 0 Then Return Nothing
        Return mDocuments(0)
    End Function

    ' Nothing after the last document.
    Public Function GETNEXTDOCUMENT(ByVal Document As NotesDocument) As NotesDocument
        Dim i As Integer = mDocuments.IndexOf(Document)
        If i < 0 OrElse i + 1 >= mDocuments.Count Then Return Nothing
        Return mDocuments(i + 1)
    End Function
End Class

Public Class NotesDocument
    Private ReadOnly mRecord As Dictionary(Of String, String)

    Friend Sub New(ByVal record As Dictionary(Of String, String))
        mRecord = record
    End Sub

    ' The values of an item; an item the document lacks gives one empty text.
    Public Function GETITEMVALUE(ByVal ItemName As String) As Object()
        Return New Object() {ContactStore.Value(mRecord, ItemName)}
    End Function
End Class
