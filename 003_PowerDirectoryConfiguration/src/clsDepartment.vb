' # Class for a department

<Serializable()> _
Public Class clsDepartment

    ' ## Properties
    Public FullName As String = ""
    Public Name As String = ""
    Public ListID As Integer = 0
    Public NumberPlan As New clsDialNumberPlan
    Public useNumberPlan As Boolean = False
    ''' <summary>
    ''' Each new instance draws a fresh identifier, so a copy made by constructing a new department
    ''' never shares the GUID of its source.
    ''' </summary>
    Public GUID As String = System.Guid.NewGuid().ToString()

    ' ## Overwrite functions
    Public Overrides Function ToString() As String
        ' Windows Forms lists and combo boxes show FullName through this.
        Return FullName
    End Function

    ''' <summary>
    ''' Overwrites the existing plan's fields in place with the current SettingsBS values;
    ''' useNumberPlan stays unchanged.
    ''' </summary>
    Public Sub LoadNumberPlanFromDefault()
        ' Load the default number plan
        With NumberPlan
            .strSMSMobile = SettingsBS.strSMSMobile
            .strOwnPublic = SettingsBS.strOwnPublic
            .intMaxDigitInternalNumber = SettingsBS.intMaxDigitInternalNumber
            .strLineAccess = SettingsBS.strLineAccess
            .strPredigitsInternational = SettingsBS.strPredigitsInternational
            .strPredigitsNational = SettingsBS.strPredigitsNational
            .strAreaCode = SettingsBS.strAreaCode
            .strAreaCodeAlternative = SettingsBS.strAreaCodeAlternative
            .strCountryCode = SettingsBS.strCountryCode
            .strCountryCodeName = SettingsBS.strCountryCodeName
            .boolCutAccessCode = SettingsBS.boolCutAccessCode
            .boolMakeFullNumber = SettingsBS.boolMakeFullNumber
        End With
    End Sub

End Class
' # EoF
