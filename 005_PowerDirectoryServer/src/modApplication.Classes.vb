''' <summary>
''' The record classes, structures and number helper of modApplication that the configuration tool shares.
''' </summary>
Partial Public Module modApplication

    Public Class clsAreaCode
        Public AreaCode As String = ""
        Public Name As String = ""
    End Class


    Public Class clsNumberPlan
        Public Name As String = ""
        Public TopLevelDomain As String = ""
        Public CountryCode As String = ""
        Public PredigitsNational As String = ""
    End Class

    Public Class clsUserDevice
        Public User As String = ""
        Public Device As String = ""
    End Class

    Public Delegate Sub Column_was_clickedEventHandler()

    Private Structure LVITEM
        Public mask As Integer
        Public iItem As Integer
        Public iSubItem As Integer
        Public state As Integer
        Public stateMask As Integer
        Public pszText As String
        Public cchTextMax As Integer
        Public iImage As Integer
        Public lParam As Integer
        Public iIndent As Integer
    End Structure

    Public Structure buf
        Public sbuf() As Short
    End Structure

    Public Function prepare_cutaccesscode(ByVal strNumber As String, Optional ByVal Forced As Boolean = False) As String
        'Zugangscode entfernen fuer spezielle Anwendungen....

        prepare_cutaccesscode = strNumber

        Try
            If Len(SettingsBS.strLineAccess) < Len(strNumber) And Len(strNumber) > SettingsBS.intMaxDigitInternalNumber Or Forced = True Then
                If Left(strNumber, Len(SettingsBS.strLineAccess)) = SettingsBS.strLineAccess Then prepare_cutaccesscode = Mid(strNumber, Len(SettingsBS.strLineAccess) + 1)
            End If
        Catch
        End Try

    End Function

End Module
