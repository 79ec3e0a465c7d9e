' Stand-in for the Exchange Web Services managed API (Microsoft.Exchange.WebServices.Data), which
' the server reads Exchange contact folders through. No Exchange server can be had: a folder id
' names a contact file (see ContactStore.vb), whose columns are DisplayName, CompanyName,
' EmailAddress1, Business.Street, Business.PostalCode, Business.City and the PhoneNumberKey names.
' Only the members the server calls.

Namespace Global.Microsoft.Exchange.WebServices.Data

    Public Enum ExchangeVersion
        Exchange2007_SP1
    End Enum

    Public Enum ItemTraversal
        Shallow
    End Enum

    Public Enum EmailAddressKey
        EmailAddress1
    End Enum

    Public Enum PhysicalAddressKey
        Business
    End Enum

    Public Enum PhoneNumberKey
        BusinessPhone
        BusinessPhone2
        HomePhone
        HomePhone2
        MobilePhone
    End Enum

    Public MustInherit Class ExchangeCredentials
    End Class

    Public Class WebCredentials
        Inherits ExchangeCredentials
        Public ReadOnly Property User As String
        Public ReadOnly Property Domain As String

        Public Sub New(ByVal username As String, ByVal password As String, ByVal domain As String)
            User = username
            Me.Domain = domain
        End Sub
    End Class

    Public Class ExchangeService
        Public ReadOnly Property RequestedServerVersion As ExchangeVersion
        Public Property Credentials As ExchangeCredentials
        Public Property Url As Uri

        Public Sub New(ByVal requestedServerVersion As ExchangeVersion)
            Me.RequestedServerVersion = requestedServerVersion
        End Sub

        ' The subfolders of a folder, at most view.PageSize, sorted by name; searchFilter is not
        ' supported (Nothing).
        Public Function FindFolders(ByVal parentFolderId As FolderId, ByVal searchFilter As Object, ByVal view As FolderView) As FindFoldersResults
            If Url Is Nothing Then Throw New InvalidOperationException("The Url property on the ExchangeService object must be set.")
            Dim results As New FindFoldersResults
            Dim dir As String = ContactStore.FullPath(parentFolderId.UniqueId)
            If Not System.IO.Directory.Exists(dir) Then Return results
            Dim names As New List(Of String)
            For Each d As String In System.IO.Directory.GetDirectories(dir)
                names.Add(System.IO.Path.GetFileName(d))
            Next
            For Each f As String In System.IO.Directory.GetFiles(dir, "*.csv")
                If Not names.Contains(System.IO.Path.GetFileNameWithoutExtension(f)) Then names.Add(System.IO.Path.GetFileNameWithoutExtension(f))
            Next
            names.Sort()
            For Each name As String In names
                If results.Folders.Count >= view.PageSize Then Exit For
                results.Folders.Add(New Folder(parentFolderId.UniqueId & "/" & name))
            Next
            Return results
        End Function

        ' Returns at most view.PageSize items of the folder, in file order.
        Public Function FindItems(ByVal parentFolderId As FolderId, ByVal view As ItemView) As FindItemsResults(Of Item)
            If Url Is Nothing Then Throw New InvalidOperationException("The Url property on the ExchangeService object must be set.")
            Dim results As New FindItemsResults(Of Item)
            For Each record As Dictionary(Of String, String) In ContactStore.ReadRecords(parentFolderId.UniqueId)
                If results.Items.Count >= view.PageSize Then Exit For
                results.Items.Add(New Contact(record))
            Next
            Return results
        End Function
    End Class

    Public Enum WellKnownFolderName
        Contacts
        PublicFoldersRoot
    End Enum

    Public Enum FolderTraversal
        Shallow
        Deep
    End Enum

    ' A folder is a directory below the Data folder (a well-known folder: its name); its
    ' subfolders are its subdirectories and contact files (without ".csv").
    Public Class Folder
        Public ReadOnly Property Id As FolderId
        Public ReadOnly Property DisplayName As String

        Friend Sub New(ByVal uniqueId As String)
            Id = New FolderId(uniqueId)
            DisplayName = System.IO.Path.GetFileName(uniqueId.TrimEnd("/"c, "\"c))
        End Sub

        Public Shared Function Bind(ByVal service As ExchangeService, ByVal id As FolderId) As Folder
            If service.Url Is Nothing Then Throw New InvalidOperationException("The Url property on the ExchangeService object must be set.")
            Return New Folder(id.UniqueId)
        End Function

        Public Shared Function Bind(ByVal service As ExchangeService, ByVal name As WellKnownFolderName) As Folder
            Return Bind(service, New FolderId(name.ToString))
        End Function
    End Class

    Public Class FolderView
        Public ReadOnly Property PageSize As Integer
        Public Property Traversal As FolderTraversal

        Public Sub New(ByVal pageSize As Integer)
            Me.PageSize = pageSize
        End Sub
    End Class

    Public Class FindFoldersResults
        Public ReadOnly Property Folders As New Collection(Of Folder)
    End Class

    Public Class FolderId
        Public ReadOnly Property UniqueId As String

        Public Sub New(ByVal uniqueId As String)
            Me.UniqueId = uniqueId
        End Sub
    End Class

    Public Class ItemView
        Public ReadOnly Property PageSize As Integer
        Public Property Traversal As ItemTraversal

        Public Sub New(ByVal pageSize As Integer)
            Me.PageSize = pageSize
        End Sub
    End Class

    Public Class FindItemsResults(Of TItem As Item)
        Public ReadOnly Property Items As New Collection(Of TItem)
    End Class

    Public Class Item
    End Class

    Public Class Contact
        Inherits Item
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property CompanyName As String
        Public ReadOnly Property EmailAddresses As New Dictionary(Of EmailAddressKey, EmailAddress)
        Public ReadOnly Property PhysicalAddresses As New Dictionary(Of PhysicalAddressKey, PhysicalAddressEntry)
        Public ReadOnly Property PhoneNumbers As New Dictionary(Of PhoneNumberKey, String)

        ' Only the values the record holds are set, so TryGetValue fails for the others.
        Friend Sub New(ByVal record As Dictionary(Of String, String))
            DisplayName = ContactStore.Value(record, "DisplayName")
            If record.ContainsKey("CompanyName") Then CompanyName = record("CompanyName")
            If ContactStore.Value(record, "EmailAddress1").Length > 0 Then
                EmailAddresses.Add(EmailAddressKey.EmailAddress1, New EmailAddress(record("EmailAddress1")))
            End If
            If ContactStore.Value(record, "Business.Street").Length > 0 Then
                PhysicalAddresses.Add(PhysicalAddressKey.Business, New PhysicalAddressEntry With {
                    .Street = record("Business.Street"),
                    .PostalCode = ContactStore.Value(record, "Business.PostalCode"),
                    .City = ContactStore.Value(record, "Business.City")})
            End If
            For Each key As PhoneNumberKey In [Enum].GetValues(GetType(PhoneNumberKey))
                Dim number As String = ContactStore.Value(record, key.ToString)
                If number.Length > 0 Then PhoneNumbers.Add(key, number)
            Next
        End Sub
    End Class

    Public Class EmailAddress
        Public ReadOnly Property Address As String

        Public Sub New(ByVal address As String)
            Me.Address = address
        End Sub
    End Class

    Public Class PhysicalAddressEntry
        Public Property Street As String = ""
        Public Property PostalCode As String = ""
        Public Property City As String = ""
    End Class

End Namespace
