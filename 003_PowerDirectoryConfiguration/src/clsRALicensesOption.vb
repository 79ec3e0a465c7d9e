''' <summary>
''' What a decoded licence code holds. This build decodes none (no key), so it stays as created:
''' not valid, no users, no features.
''' </summary>
Public Class clsRALicensesOption
    Public CompanyName As String = ""
    Public Users As Integer = 0
    Public isValid As Boolean = False
    Public hasValidationDate As Boolean = False
    Public ValidationDate As Date = Date.MinValue
    Public isDateValid As Boolean = False
    Public Feature As EnumFeature = EnumFeature.NONE
End Class

''' <summary>
''' Licensed features as flags; the server tests bit 1 for maps and bit 2 for the add-in.
''' </summary>
<Flags()> Public Enum EnumFeature
    NONE = 0
    MAPS = 1
    ADDIN = 2
    SMS = 4
    EXCHANGE = 8
End Enum

''' <summary>
''' Result of the licence server: field 3 of its answer, 1 is success.
''' </summary>
Public Enum enumReturnCode
    FAILED = 0
    OK = 1
End Enum

''' <summary>
''' Field 4 of the licence server's answer (the numbers 1-12 have their messages in
''' LicenseCheckOnline); HTTPCONNECTIONFAILED is this side's own.
''' </summary>
Public Enum enumReturnSubCode
    HTTPCONNECTIONFAILED = 0
    REGISTERFAILED = 4
    REGISTEROK = 6
    AUTH_EXPIRED = 13
    NO_MORE_ACTIVATIONS = 14
    AUTH_KEY_INVALID = 15
    FREE_NO_UPDATE_EXISTS = 16
End Enum

Partial Public Module modApplication
    ''' <summary>
    ''' Licence values of a decoded code. No decoder, no key: every code gives an invalid licence.
    ''' </summary>
    Public Function lValueRA2(ByVal strProduct As String) As clsRALicensesOption
        Return New clsRALicensesOption
    End Function
End Module
