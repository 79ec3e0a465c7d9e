''' <summary>
''' The loaded books the HTTP and LDAP tests answer from: "Staff" (no department) and "SalesBook"
''' (department Sales, ListID 1, of the shipped ini).
''' </summary>
Public Module WebTestData

    Public Function Entry(ByVal name As String, ByVal number As String, Optional ByVal email As String = "", Optional ByVal address As String = "", Optional ByVal company As String = "") As AllPhoneBooks.strucPhonebookData
        Dim p As New AllPhoneBooks.strucPhonebookData
        p.Name = name
        p.Number = number
        p.Email = email
        p.Address = address
        p.Company = company
        p.ID = name
        Return p
    End Function

    Public Sub Load()
        ' the shipped Data\PowerDirectory.ini: number plan +49 89, department 1 "Sales", user alice at 2001
        InitializeVariables()
        read_ini_BS("PowerDirectory.ini", False)
        modResourceServer.read_resource()
        SettingsBS.WebServerPublicIP = "127.0.0.1"
        SettingsBS.intWebListLimit = 100
        SettingsBS.NameSearchMethod = enumCompareType.WILDCARD_OFF
        SettingsBS.IntWebLookup = False
        SettingsBS.MapRouteStartAddress = "2 High Street"
        SettingsBS.MapRouteSearchMethod = "100"

        Dim staff As New AllPhoneBooks.strucPhonebook
        staff.Name = "Staff"
        staff.Data.Add(Entry("John Smith", "+49 89 1234", "js@example.com", "1 Main Street, Springfield", "ACME"))
        staff.Data.Add(Entry("Mary Smith", "+49 89 1235", "mary@example.org", "", "Initech"))
        staff.Data.Add(Entry("Smithers & Sons <Ltd>", "+49 89 1236"))
        For i As Integer = 1 To 25
            staff.Data.Add(Entry("Person " & i.ToString("00"), "+49 170 0" & i.ToString("000")))
        Next
        Dim sales As New AllPhoneBooks.strucPhonebook
        sales.Name = "SalesBook"
        sales.Department = Departments.GetDepartmentByName("Sales").FullName
        sales.Data.Add(Entry("Sam Smith", "+49 89 7777"))
        Books.colPhonebooks.Clear()
        Books.colPhonebooks.Add(staff)
        Books.colPhonebooks.Add(sales)
    End Sub

End Module
