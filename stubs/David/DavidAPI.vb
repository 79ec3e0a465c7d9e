' Stand-in for the Tobit David object API (ProgId DvObjApi.DavidAPI), which the server reads David
' address books through. Only the members the server calls. An archive is a contact file (see
' ContactStore.vb): GetArchive takes its path, GetSpecialArchive(n) the file DavidArchive<n>.csv;
' the columns are DisplayName, EMail, PhonePrivate, PhoneOffice and PhoneMobile.

<ProgId("DvObjApi.DavidAPI")>
Public Class DavidAPI
    Public Function LogonCurrentUser() As Account
        Return New Account
    End Function
End Class

Public Class Account
    Public Function GetArchive(ByVal Path As String) As Archive
        Return New Archive(Path)
    End Function

    Public Function GetSpecialArchive(ByVal ArchiveType As Integer) As Archive
        Return New Archive("DavidArchive" & ArchiveType & ".csv")
    End Function
End Class

Public Class Archive
    Private ReadOnly mFile As String

    Friend Sub New(ByVal file As String)
        mFile = file
    End Sub

    Public ReadOnly Property Addressbook As List(Of AddressbookEntry)
        Get
            Dim list As New List(Of AddressbookEntry)
            For Each record As Dictionary(Of String, String) In ContactStore.ReadRecords(mFile)
                list.Add(New AddressbookEntry(record))
            Next
            Return list
        End Get
    End Property
End Class

Public Class AddressbookEntry
    Public ReadOnly Property DisplayName As String
    Public ReadOnly Property EMail As String
    Public ReadOnly Property AddressItem As AddressItem

    Friend Sub New(ByVal record As Dictionary(Of String, String))
        DisplayName = ContactStore.Value(record, "DisplayName")
        EMail = ContactStore.Value(record, "EMail")
        AddressItem = New AddressItem(record)
    End Sub
End Class

Public Class AddressItem
    Public ReadOnly Property PhonePrivate As String
    Public ReadOnly Property PhoneOffice As String
    Public ReadOnly Property PhoneMobile As String

    Friend Sub New(ByVal record As Dictionary(Of String, String))
        PhonePrivate = ContactStore.Value(record, "PhonePrivate")
        PhoneOffice = ContactStore.Value(record, "PhoneOffice")
        PhoneMobile = ContactStore.Value(record, "PhoneMobile")
    End Sub
End Class
