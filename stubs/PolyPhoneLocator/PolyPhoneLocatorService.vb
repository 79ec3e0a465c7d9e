' Stand-in for PolyPhoneLocatorService, the internet reverse-lookup code that the server downloads
' and compiles at run time (modPPL.LoadVBCode) and calls by reflection. No lookup service can be
' had here: this one looks the number or name up in the local directory file
' <appPathData>PolyPhoneLocator.txt, whose lines have the form of the answer the server reads,
' "Name,Phone,Address,CountryCode,Date,Source". Only the members the server uses.

Public Class PolyPhoneLocatorService

    ''' <summary>
    ''' The server's Data folder (with its trailing separator), set before the first lookup.
    ''' </summary>
    Public appPathData As String = ""

    ''' <summary>
    ''' The lines of the directory whose phone number has the digits of strNameNumber (a leading
    ''' "+" and country code strCountry, e.g. "+44", or a national 0 before the number alike), or,
    ''' for a name, whose name holds it. Lines are separated by CR LF; "" when nothing matches.
    ''' </summary>
    Public Function GetContact(ByVal strNameNumber As String, ByVal intMaxResults As Integer, ByVal strCountry As String, ByVal Credentials As System.Net.NetworkCredential) As String
        Dim result As New System.Text.StringBuilder
        Dim strPath As String = appPathData & "PolyPhoneLocator.txt"
        If Not System.IO.File.Exists(strPath) Then Return ""
        Dim wanted As String = Canonical(strNameNumber, strCountry)
        For Each strLine As String In System.IO.File.ReadAllLines(strPath)
            Dim fields() As String = strLine.Split(","c)
            If fields.Length < 2 Then Continue For
            Dim isHit As Boolean
            If wanted.Length > 0 Then
                isHit = (Canonical(fields(1), strCountry) = wanted)
            Else
                isHit = fields(0).IndexOf(strNameNumber.Trim, StringComparison.OrdinalIgnoreCase) >= 0
            End If
            If isHit Then result.Append(strLine).Append(vbCrLf)
        Next
        Return result.ToString
    End Function

    ''' <summary>
    ''' The digits of a phone number in international form without "+" ("+44 20 7946" and "020 7946"
    ''' with country "+44" both give "44207946"); "" for a text that is no phone number.
    ''' </summary>
    Private Shared Function Canonical(ByVal strNumber As String, ByVal strCountry As String) As String
        Dim digits As New System.Text.StringBuilder
        For Each c As Char In strNumber
            If Char.IsDigit(c) Then
                digits.Append(c)
            ElseIf Not (c = "+"c OrElse c = " "c OrElse c = "-"c OrElse c = "/"c OrElse c = "("c OrElse c = ")"c) Then
                Return ""
            End If
        Next
        Dim s As String = digits.ToString
        If s.Length = 0 Then Return ""
        If strNumber.TrimStart.StartsWith("+") Then Return s
        If s.StartsWith("00") Then Return s.Substring(2)
        Return strCountry.Replace("+", "") & s.TrimStart("0"c)
    End Function

End Class
