''' <summary>
''' The texts of the server (pages, field names, errors) from PD.rc beside the program, indexed
''' (language, id) with the language of SettingsBS.resvar. The file has the configuration tool's
''' format: lines "&lt;language digit&gt;&lt;id right-aligned in 4&gt; "text"", comments starting
''' with ";", "/", "\" or REM; a language without its own text takes the English one (0).
''' </summary>
Public Module modResourceServer

    Public arrRes(10, 2500) As String

    Public Sub read_resource()
        Dim srR As StreamReader
        Dim s As String
        Dim lang, id, i, j As Integer

        Try
            srR = New StreamReader(appPath & "PD.rc", True)
        Catch ex As Exception
            log_add("FILE", "Cannot read the resource file PD.rc: " & ex.Message)
            Exit Sub
        End Try

        For i = 0 To UBound(arrRes, 1)
            For j = 0 To UBound(arrRes, 2)
                arrRes(i, j) = ""
            Next
        Next

        Try
            s = srR.ReadLine
            While s IsNot Nothing
                s = s.Trim
                If s.Length > 6 AndAlso Char.IsDigit(s(0)) AndAlso IsNumeric(s.Substring(1, 4)) Then
                    lang = CInt(s.Substring(0, 1))
                    id = CInt(s.Substring(1, 4))
                    If id >= 0 AndAlso id <= UBound(arrRes, 2) Then arrRes(lang, id) = Replace(s.Substring(6).Trim(), """", "")
                End If
                s = srR.ReadLine
            End While
        Catch
        End Try
        srR.Close()

        For i = 1 To UBound(arrRes, 1)
            For j = 0 To UBound(arrRes, 2)
                If arrRes(i, j).Length = 0 Then arrRes(i, j) = arrRes(0, j)
            Next
        Next
    End Sub

End Module
