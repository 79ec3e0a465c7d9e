Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Management

Public Class AllDepartments
    Public arrDepartments As New List(Of clsDepartment)
    Public InterimNumberPlan As New clsDialNumberPlan

    ''' <summary>
    ''' strURL is changed for the caller: the matched department segment is cut out, e.g.
    ''' "/sales/contacts" becomes "/contacts". Departments are tried in list order and the name is
    ''' checked before the number, so the first match wins. Any exception ends in Nothing.
    ''' </summary>
    Public Function GetDepartmentByURL(ByRef strURL As String) As clsDepartment
        Try
            For Each depX As clsDepartment In arrDepartments
                If strURL.Contains("/" & depX.Name & "/") = True Then
                    strURL = strURL.Replace("/" & depX.Name, "")
                    Return depX
                ElseIf strURL.Contains("/" & CStr(depX.ListID) & "/") = True Then
                    strURL = strURL.Replace("/" & CStr(depX.ListID), "")
                    Return depX
                ElseIf strURL.StartsWith(depX.Name & "/") = True Then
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
    ''' Despite its name, intID is a String converted to a number. "0" returns Nothing, and a
    ''' non-numeric value fails the conversion and also ends in Nothing via the catch.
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

    Public Function GetDepartmentByName(ByVal strName As String) As clsDepartment
        Try
            If strName Is Nothing Then Return Nothing
            If strName.Trim.Length = 0 Then Return Nothing
            For Each depX As clsDepartment In arrDepartments
                ' Ordinal, case-insensitive match; the first department in list order wins.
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

    Public Function GetDefaultNumberPlan() As clsDialNumberPlan
        ' This local hides the field of the same name, so each call returns a new plan and the
        ' field is never touched. If reading a setting throws, the result is Nothing rather than a
        ' partly filled plan.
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
            Return Nothing
        End Try
        Return InterimNumberPlan
    End Function

End Class
