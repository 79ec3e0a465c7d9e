''' <summary>
''' The numbering plan the server sends with its settings (GetServerSettings), used by
''' prepare_number.
''' </summary>
Public Class clsServerSettingsINI
    Public strLineAccess As String = ""
    Public intMaxDigitInternalNumber As Integer = 0
    Public strOwnPublic As String = ""
    Public strPredigitsInternational As String = ""
    Public strPredigitsNational As String = ""
    Public strAreaCode As String = ""
    Public strAreaCodeAlternative As String = ""
    Public strCountryCode As String = ""
    Public EmergencyListvar As String = ""
End Class
