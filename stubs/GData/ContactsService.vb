' Stand-in for the Google GData contacts client (Google.GData.Client, .Extensions, .Contacts),
' which the server reads a Google account's contacts through. No Google service can be had: the
' contacts of user U are the contact file GoogleContacts\U.csv (see ContactStore.vb), with the
' columns Title, Email, PostalAddress and one column per phone kind, named by its rel ending
' (home, work, mobile ...). Only the members the server calls.

Namespace Global.Google.GData.Client

    Public Class AtomTextConstruct
        Public Property Text As String = ""
    End Class

    Public Class FeedQuery
        Public Property Uri As Uri
        Public Property ExtraParameters As String = ""

        Public Sub New(ByVal queryUri As String)
            Uri = New Uri(queryUri)
        End Sub
    End Class

End Namespace

Namespace Global.Google.GData.Extensions

    Public Class EMail
        Public Property Address As String = ""
    End Class

    Public Class StructuredPostalAddress
        Public Property FormattedAddress As String = ""
    End Class

    Public Class PhoneNumber
        Public Const RelPrefix As String = "http://schemas.google.com/g/2005#"
        Public Property Value As String = ""
        Public Property Rel As String = ""

        Public ReadOnly Property Home As Boolean
            Get
                Return Rel = RelPrefix & "home"
            End Get
        End Property
    End Class

End Namespace

Namespace Global.Google.GData.Contacts

    Public Class ContactsService
        Private mUser As String = ""

        Public Sub New(ByVal applicationName As String)
        End Sub

        Public Sub setUserCredentials(ByVal username As String, ByVal password As String)
            mUser = username
        End Sub

        ' The feed of the user in the query URI; "default" is the user of the credentials. The
        ' parameter max-results limits the entries.
        Public Function Query(ByVal feedQuery As ContactsQuery) As ContactsFeed
            Dim segments() As String = feedQuery.Uri.AbsolutePath.Trim("/"c).Split("/"c)
            Dim user As String = Uri.UnescapeDataString(segments(segments.Length - 2))
            If user = "default" Then user = mUser
            If user.Length = 0 Then Throw New InvalidOperationException("Execution of request failed: no user credentials")
            Dim max As Integer = Integer.MaxValue
            For Each p As String In feedQuery.ExtraParameters.Split("&"c)
                If p.StartsWith("max-results=") Then max = CInt(p.Substring(12))
            Next
            Dim feed As New ContactsFeed
            For Each record As Dictionary(Of String, String) In ContactStore.ReadRecords("GoogleContacts\" & user & ".csv")
                If feed.Entries.Count >= max Then Exit For
                Dim entry As New ContactEntry
                entry.Title.Text = ContactStore.Value(record, "Title")
                If ContactStore.Value(record, "Email").Length > 0 Then entry.Emails.Add(New Extensions.EMail With {.Address = record("Email")})
                If ContactStore.Value(record, "PostalAddress").Length > 0 Then
                    entry.PostalAddresses.Add(New Extensions.StructuredPostalAddress With {.FormattedAddress = record("PostalAddress")})
                End If
                For Each column As String In record.Keys
                    Select Case column.ToLower
                        Case "title", "email", "postaladdress"
                        Case Else
                            If record(column).Length > 0 Then
                                entry.Phonenumbers.Add(New Extensions.PhoneNumber With {.Value = record(column), .Rel = Extensions.PhoneNumber.RelPrefix & column.ToLower})
                            End If
                    End Select
                Next
                feed.Entries.Add(entry)
            Next
            Return feed
        End Function
    End Class

    Public Class ContactsQuery
        Inherits Client.FeedQuery

        Public Sub New(ByVal queryUri As String)
            MyBase.New(queryUri)
        End Sub

        Public Shared Function CreateContactsUri(ByVal userEmail As String) As String
            Return "https://www.google.com/m8/feeds/contacts/" & Uri.EscapeDataString(userEmail) & "/full"
        End Function
    End Class

    Public Class ContactsFeed
        Public ReadOnly Property Entries As New List(Of ContactEntry)
    End Class

    Public Class ContactEntry
        Public ReadOnly Property Title As New Client.AtomTextConstruct
        Public ReadOnly Property Emails As New List(Of Extensions.EMail)
        Public ReadOnly Property PostalAddresses As New List(Of Extensions.StructuredPostalAddress)
        Public ReadOnly Property Phonenumbers As New List(Of Extensions.PhoneNumber)
    End Class

End Namespace
