' Stand-in for CDO 1.21 (MAPI.Session), the COM library the server reads Outlook address lists
' through. Only the members the server calls. Each address list is a contact file (see
' ContactStore.vb) in the folder Data\AddressLists beside the program, named as the file without
' its extension; the columns are the decimal property tags the caller asks Fields() for.

<ProgId("MAPI.Session")>
Public Class Session
    Private mLoggedOn As Boolean

    Public Sub Logon(Optional ByVal ProfileName As Object = Nothing, Optional ByVal ProfilePassword As Object = Nothing,
                     Optional ByVal ShowDialog As Object = Nothing, Optional ByVal NewSession As Object = Nothing)
        mLoggedOn = True
    End Sub

    Public Sub Logoff()
        mLoggedOn = False
    End Sub

    Public ReadOnly Property AddressLists As List(Of AddressList)
        Get
            If Not mLoggedOn Then Throw New InvalidOperationException("MAPI_E_NOT_INITIALIZED")
            Dim lists As New List(Of AddressList)
            Dim folder As String = ContactStore.FullPath("AddressLists")
            If Directory.Exists(folder) Then
                For Each f As String In Directory.GetFiles(folder, "*.csv")
                    lists.Add(New AddressList(f))
                Next
            End If
            Return lists
        End Get
    End Property
End Class

Public Class AddressList
    Private ReadOnly mFile As String

    Friend Sub New(ByVal file As String)
        mFile = file
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileNameWithoutExtension(mFile)
        End Get
    End Property

    Public ReadOnly Property AddressEntries As List(Of AddressEntry)
        Get
            Dim entries As New List(Of AddressEntry)
            For Each record As Dictionary(Of String, String) In ContactStore.ReadRecords(mFile)
                entries.Add(New AddressEntry(record))
            Next
            Return entries
        End Get
    End Property
End Class

Public Class AddressEntry
    Private ReadOnly mRecord As Dictionary(Of String, String)

    Friend Sub New(ByVal record As Dictionary(Of String, String))
        mRecord = record
    End Sub

    ' The field of one property tag, or Nothing when the entry has no such property.
    Public Function Fields(ByVal PropTag As Object) As Field
        Dim v As String = Nothing
        If mRecord.TryGetValue(CStr(PropTag), v) Then Return New Field(v)
        Return Nothing
    End Function
End Class

Public Class Field
    Public ReadOnly Property Value As Object

    Friend Sub New(ByVal v As Object)
        Value = v
    End Sub
End Class
