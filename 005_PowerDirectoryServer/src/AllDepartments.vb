' Keeps the program's departments in one ordered list and finds them by URL segment, list ID, name
' or full name, each search returning the first match in list order or Nothing. The lookups
' swallow exceptions and return Nothing. Create_INIString flattens the list and each department's
' number plan into ini lines. The combo and list helpers work late-bound on any control whose
' Items hold clsDepartment objects. GetDefaultNumberPlan builds a plan from the global SettingsBS
' values.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Management

Public Class AllDepartments
    ''' <summary>
    ''' Order matters: every lookup stops at the first department that matches, so of two
    ''' departments sharing a name or ID only the earlier one is found.
    ''' </summary>
    Public arrDepartments As New List(Of clsDepartment)
    Public InterimNumberPlan As New clsDialNumberPlan

    ''' <summary>
    ''' strURL is ByRef and comes back with the matched department segment cut out, so the caller
    ''' can go on parsing the rest. For each department the name is tried before the ID, and the
    ''' embedded form before the leading form. Example: with Name "sales", "/api/sales/list" finds
    ''' "/sales/" at index 4 and removes 6 characters, giving "/api/list". A null strURL throws
    ''' inside the Try and yields Nothing.
    ''' </summary>
    Public Function GetDepartmentByURL(ByRef strURL As String) As clsDepartment
        Try
            For Each depX As clsDepartment In arrDepartments
                If strURL.Contains("/" & depX.Name & "/") = True Then
                    strURL = strURL.Remove(strURL.IndexOf("/" & depX.Name & "/", StringComparison.Ordinal), depX.Name.Length + 1)
                    Return depX
                ElseIf strURL.Contains("/" & CStr(depX.ListID) & "/") = True Then
                    strURL = strURL.Remove(strURL.IndexOf("/" & CStr(depX.ListID) & "/", StringComparison.Ordinal), CStr(depX.ListID).Length + 1)
                    Return depX
                ElseIf strURL.StartsWith(depX.Name & "/") = True Then
                    ' The leading form also drops the trailing slash, so "sales/list" becomes
                    ' "list". Replace removes every occurrence of "sales/", not only the first
                    ' one.
                    strURL = strURL.Replace(depX.Name & "/", "")
                    Return depX
                ElseIf strURL.StartsWith(CStr(depX.ListID) & "/") = True Then
                    strURL = strURL.Replace(CStr(depX.ListID) & "/", "")
                    Return depX
                End If
            Next
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches on ListID only. The string is converted to a number for both comparisons, so "12"
    ''' finds ListID 12 and "0" returns Nothing at once. Non-numeric text throws and falls to the
    ''' Catch, which also gives Nothing.
    ''' </summary>
    Public Function GetDepartmentByNameOrID(ByVal intID As String) As clsDepartment
        Try
            If intID = 0 Then Return Nothing
            For Each depX As clsDepartment In arrDepartments
                If depX.ListID = intID Then
                    Return depX
                End If
            Next
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Case-insensitive ordinal match on Name. Null, empty or whitespace-only input returns Nothing
    ''' without searching; GetDepartmentByFullName keeps the same rules for FullName.
    ''' </summary>
    Public Function GetDepartmentByName(ByVal strName As String) As clsDepartment
        Try
            If strName Is Nothing Then Return Nothing
            If strName.Trim.Length = 0 Then Return Nothing
            For Each depX As clsDepartment In arrDepartments
                If depX.Name.Equals(strName, StringComparison.OrdinalIgnoreCase) = True Then
                    Return depX
                End If
            Next
        Catch
        End Try
        Return Nothing
    End Function

    Public Function GetDepartmentByFullName(ByVal strFullName As String) As clsDepartment
        Try
            If strFullName Is Nothing Then Return Nothing
            If strFullName.Trim.Length = 0 Then Return Nothing
            For Each depX As clsDepartment In arrDepartments
                If depX.FullName.Equals(strFullName, StringComparison.OrdinalIgnoreCase) = True Then
                    Return depX
                End If
            Next
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The [Department] lines of the ini, one per department:
    ''' Department=ID||Name||UseNumberPlan||SMSMobile||OwnPublic||MaxDigitInternalNumber||LineAccess||
    ''' PredigitsInternational||PredigitsNational||AreaCode||AreaCodeAlternative||CountryCode||
    ''' CountryCodeName||CutAccessCode||MakeFullNumber (the yes/no values through yesno).
    ''' </summary>
    Public Function Create_INIString() As String
        ' Lines keep list order and are joined with CRLF, with no trailing newline. An empty list
        ' gives an empty string.
        Dim arrLines As New List(Of String)
        For Each depX As clsDepartment In arrDepartments
            With depX.NumberPlan
                arrLines.Add("Department=" & String.Join("||", New String() {CStr(depX.ListID), depX.Name, clsGeneral.yesno(depX.useNumberPlan),
                    .strSMSMobile, .strOwnPublic, CStr(.intMaxDigitInternalNumber), .strLineAccess, .strPredigitsInternational,
                    .strPredigitsNational, .strAreaCode, .strAreaCodeAlternative, .strCountryCode, .strCountryCodeName,
                    clsGeneral.yesno(.boolCutAccessCode), clsGeneral.yesno(.boolMakeFullNumber)}))
            End With
        Next
        Return String.Join(vbCrLf, arrLines.ToArray)
    End Function

    ''' <summary>
    ''' Index of the combo entry whose text is the department's full name; -1 when none is.
    ''' </summary>
    Public Function GetComboSelectionIndex(ByVal myCombo As Object, ByVal strFullName As String) As Integer
        ' Items are compared through ToString, which for clsDepartment is FullName, ignoring case.
        For i As Integer = 0 To CInt(myCombo.Items.Count) - 1
            If String.Equals(CStr(myCombo.Items(i).ToString), strFullName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Whether the list holds a department with the same ID and name (FullName).
    ''' </summary>
    Public Function IsFullnameExisting(ByVal myList As Object, ByVal dep As clsDepartment) As Boolean
        ' Every item is cast to clsDepartment, and no Try here catches the cast failure for an
        ' item of another type.
        For Each depX As clsDepartment In myList.Items
            If depX.FullName.Equals(dep.FullName, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Matches on ListID alone, so departments with different names but the same ID count as
    ''' existing.
    ''' </summary>
    Public Function IsListIDExisting(ByVal myList As Object, ByVal dep As clsDepartment) As Boolean
        For Each depX As clsDepartment In myList.Items
            If depX.ListID = dep.ListID Then Return True
        Next
        Return False
    End Function

    Public Function IsNameExisting(ByVal myList As Object, ByVal dep As clsDepartment) As Boolean
        For Each depX As clsDepartment In myList.Items
            If depX.Name.Equals(dep.Name, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Puts dep in place of the list's department with the same FullName.
    ''' </summary>
    Public Sub ReplaceInList(ByVal myList As Object, ByVal dep As clsDepartment)
        ' Only the first match is replaced. If no item has the same FullName, the list is left
        ' unchanged and nothing signals it.
        For i As Integer = 0 To CInt(myList.Items.Count) - 1
            If CType(myList.Items(i), clsDepartment).FullName.Equals(dep.FullName, StringComparison.OrdinalIgnoreCase) Then
                myList.Items(i) = dep
                Exit Sub
            End If
        Next
    End Sub

    Public Function GetDefaultNumberPlan() As clsDialNumberPlan
        ' This local shadows the InterimNumberPlan field, so each call returns a new plan and
        ' leaves the field as it was.
        Dim InterimNumberPlan As New clsDialNumberPlan
        Try
            InterimNumberPlan.strSMSMobile = SettingsBS.strSMSMobile
            InterimNumberPlan.strOwnPublic = SettingsBS.strOwnPublic
            InterimNumberPlan.intMaxDigitInternalNumber = SettingsBS.intMaxDigitInternalNumber
            InterimNumberPlan.strLineAccess = SettingsBS.strLineAccess
            InterimNumberPlan.strPredigitsInternational = SettingsBS.strPredigitsInternational
            InterimNumberPlan.strPredigitsNational = SettingsBS.strPredigitsNational
            InterimNumberPlan.strAreaCode = SettingsBS.strAreaCode
            InterimNumberPlan.strAreaCodeAlternative = SettingsBS.strAreaCodeAlternative
            InterimNumberPlan.strCountryCode = SettingsBS.strCountryCode
            InterimNumberPlan.strCountryCodeName = SettingsBS.strCountryCodeName
            InterimNumberPlan.boolCutAccessCode = SettingsBS.boolCutAccessCode
            InterimNumberPlan.boolMakeFullNumber = SettingsBS.boolMakeFullNumber
        Catch
            ' Any exception while reading SettingsBS gives Nothing instead of a partly filled
            ' plan, so callers must check for Nothing.
            Return Nothing
        End Try
        Return InterimNumberPlan
    End Function

End Class
