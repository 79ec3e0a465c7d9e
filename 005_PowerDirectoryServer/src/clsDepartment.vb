' Holds the data model. clsDialNumberPlan carries one set of dialing rules with built-in defaults.
' clsDepartment ties a department's identity (ListID, Name, FullName, GUID) to its own plan and a
' useNumberPlan flag, and LoadNumberPlanFromDefault overwrites that plan with the global
' SettingsBS values. Both types are marked Serializable, so their public fields travel through
' .NET serialization.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System.Management

<Serializable()> Public Class clsDialNumberPlan
    Public strSMSMobile As String = ""
    Public strOwnPublic As String = ""
    Public intMaxDigitInternalNumber As Integer = 3
    Public strLineAccess As String = "0" 'prefix for out-directing a dial-in number (many in cases only one number available)
    Public strPredigitsInternational As String = "00"
    Public strPredigitsNational As String = "0"
    Public strAreaCode As String = "1"
    Public strAreaCodeAlternative As String = ""
    Public strCountryCode As String = ""
    Public strCountryCodeName As String = ""
    Public boolCutAccessCode As Boolean = False
    Public boolMakeFullNumber As Boolean = False
End Class


<Serializable()> Public Class clsDepartment
    Public FullName As String = ""
    Public Name As String = ""
    Public ListID As Integer = 0
    Public NumberPlan As New clsDialNumberPlan
    Public useNumberPlan As Boolean = False
    Public GUID As String = ""

    ''' <summary>
    ''' FullName is the text list and combo controls display, and GetComboSelectionIndex finds
    ''' entries by comparing against it.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return FullName
    End Function

    ''' <summary>
    ''' Fills the existing plan object in place rather than replacing it. Unlike
    ''' GetDefaultNumberPlan there is no Try, so a failure while reading SettingsBS reaches the
    ''' caller with the plan partly updated.
    ''' </summary>
    Public Sub LoadNumberPlanFromDefault()
        NumberPlan.strSMSMobile = SettingsBS.strSMSMobile
        NumberPlan.strOwnPublic = SettingsBS.strOwnPublic
        NumberPlan.intMaxDigitInternalNumber = SettingsBS.intMaxDigitInternalNumber
        NumberPlan.strLineAccess = SettingsBS.strLineAccess
        NumberPlan.strPredigitsInternational = SettingsBS.strPredigitsInternational
        NumberPlan.strPredigitsNational = SettingsBS.strPredigitsNational
        NumberPlan.strAreaCode = SettingsBS.strAreaCode
        NumberPlan.strAreaCodeAlternative = SettingsBS.strAreaCodeAlternative
        NumberPlan.strCountryCode = SettingsBS.strCountryCode
        NumberPlan.strCountryCodeName = SettingsBS.strCountryCodeName
        NumberPlan.boolCutAccessCode = SettingsBS.boolCutAccessCode
        NumberPlan.boolMakeFullNumber = SettingsBS.boolMakeFullNumber
    End Sub

    Public Sub New()
        ' Each new department gets its own GUID, while ListID stays 0, which
        ' GetDepartmentByNameOrID treats as no department.
        GUID = System.Guid.NewGuid.ToString
    End Sub

End Class
