' Shared by the contact stand-ins in stubs/ (CDO, Outlook, Domino, David, ADODB, EWS, GData), linked
' into each of their projects. It reads the local file that stands in for a mail or groupware store:
' comma separated text (UTF-8), the first line names the columns, a value may be quoted with ""
' doubled inside. A relative path is taken below the Data folder beside the running program.

Friend Module ContactStore

    Friend Function FullPath(ByVal name As String) As String
        If Path.IsPathRooted(name) Then Return name
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", name.Replace("\"c, Path.DirectorySeparatorChar))
    End Function

    ' One dictionary per record, keyed by column name without regard to case. A missing file
    ' throws FileNotFoundException, as opening a missing store would fail.
    Friend Function ReadRecords(ByVal name As String) As List(Of Dictionary(Of String, String))
        Dim records As New List(Of Dictionary(Of String, String))
        Dim rows As List(Of List(Of String)) = ParseRows(File.ReadAllText(FullPath(name), Encoding.UTF8))
        If rows.Count = 0 Then Return records
        For i As Integer = 1 To rows.Count - 1
            Dim record As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For c As Integer = 0 To rows(0).Count - 1
                record(rows(0)(c).Trim) = If(c < rows(i).Count, rows(i)(c), "")
            Next
            records.Add(record)
        Next
        Return records
    End Function

    Friend Function Value(ByVal record As Dictionary(Of String, String), ByVal column As String) As String
        Dim v As String = Nothing
        If record.TryGetValue(column, v) Then Return v
        Return ""
    End Function

    ' Splits the text into rows of values. A line break inside quotes belongs to the value, an
    ' empty line gives no row.
    Private Function ParseRows(ByVal text As String) As List(Of List(Of String))
        Dim rows As New List(Of List(Of String))
        Dim row As New List(Of String)
        Dim current As New StringBuilder
        Dim quoted As Boolean = False
        Dim i As Integer = 0
        While i <= text.Length
            Dim ch As Char = If(i < text.Length, text(i), vbLf(0))
            If quoted AndAlso i < text.Length Then
                If ch = """"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                    current.Append(""""c)
                    i += 1
                ElseIf ch = """"c Then
                    quoted = False
                Else
                    current.Append(ch)
                End If
            ElseIf ch = """"c Then
                quoted = True
            ElseIf ch = ","c Then
                row.Add(current.ToString)
                current.Clear()
            ElseIf ch = vbLf(0) Then
                row.Add(current.ToString.TrimEnd(vbCr(0)))
                current.Clear()
                If row.Count > 1 OrElse row(0).Length > 0 Then rows.Add(row)
                row = New List(Of String)
            Else
                current.Append(ch)
            End If
            i += 1
        End While
        Return rows
    End Function

End Module
