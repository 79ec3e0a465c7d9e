' Stand-in for the Outlook program as a COM server (ProgId Outlook.Application), which the server
' reads contact folders through. Outlook itself is not rebuilt: only the members the server calls.
' A folder's EntryID is the path of a contact file (see ContactStore.vb); its columns are the
' ContactItem property names below.

<ProgId("Outlook.Application")>
Public Class Application
    Public Function GetNamespace(ByVal Type As String) As [NameSpace]
        If Type <> "MAPI" Then Throw New ArgumentException("Unknown namespace " & Type)
        Return New [NameSpace]
    End Function

    Public Sub Quit()
    End Sub
End Class

Public Class [NameSpace]
    ' Throws when no store file has this id, as Outlook does for an unknown EntryID.
    Public Function GetFolderFromID(ByVal EntryIDFolder As String) As MAPIFolder
        If Not File.Exists(ContactStore.FullPath(EntryIDFolder)) Then Throw New COMException("The folder " & EntryIDFolder & " does not exist.")
        Return New MAPIFolder(EntryIDFolder)
    End Function

    Public Sub Logoff()
    End Sub
End Class

Public Class MAPIFolder
    Public ReadOnly Property EntryID As String

    Friend Sub New(ByVal id As String)
        EntryID = id
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileNameWithoutExtension(EntryID)
        End Get
    End Property

    Public ReadOnly Property Items As List(Of ContactItem)
        Get
            Dim list As New List(Of ContactItem)
            Dim n As Integer = 0
            For Each record As Dictionary(Of String, String) In ContactStore.ReadRecords(EntryID)
                n += 1
                list.Add(New ContactItem(record, EntryID & "#" & n))
            Next
            Return list
        End Get
    End Property
End Class

Public Class ContactItem
    Private ReadOnly mRecord As Dictionary(Of String, String)
    Public ReadOnly Property EntryID As String

    Friend Sub New(ByVal record As Dictionary(Of String, String), ByVal id As String)
        mRecord = record
        EntryID = id
    End Sub

    ' 40 is the object class of a contact (olContact).
    Public ReadOnly Property [Class] As Integer = 40

    Public ReadOnly Property FullName As String
        Get
            Return ContactStore.Value(mRecord, "FullName")
        End Get
    End Property
    Public ReadOnly Property CompanyName As String
        Get
            Return ContactStore.Value(mRecord, "CompanyName")
        End Get
    End Property
    Public ReadOnly Property Email1Address As String
        Get
            Return ContactStore.Value(mRecord, "Email1Address")
        End Get
    End Property
    Public ReadOnly Property BusinessAddress As String
        Get
            Return ContactStore.Value(mRecord, "BusinessAddress")
        End Get
    End Property
    Public ReadOnly Property BusinessTelephoneNumber As String
        Get
            Return ContactStore.Value(mRecord, "BusinessTelephoneNumber")
        End Get
    End Property
    Public ReadOnly Property HomeTelephoneNumber As String
        Get
            Return ContactStore.Value(mRecord, "HomeTelephoneNumber")
        End Get
    End Property
    Public ReadOnly Property MobileTelephoneNumber As String
        Get
            Return ContactStore.Value(mRecord, "MobileTelephoneNumber")
        End Get
    End Property
End Class
