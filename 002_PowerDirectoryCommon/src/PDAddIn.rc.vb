' Loads the add-in's UI strings from the text file PDAddIn.rc, located in appPath, into the shared
' table arrRes, indexed by language row and string-id column. read_resource opens the file first
' and returns without changes if that fails; otherwise it clears the whole table. It then reads
' line by line, skipping blank lines, comments, and BEGIN/STRINGTABLE lines, and parses every
' other line into a row digit, a four-digit column and a text value. An END line following row-0
' entries copies row 0 over rows 1 through 9.
Imports System.IO


Module modResourceAddIn

    ''' <summary>
    ''' Rows 0 to 20 by columns 0 to 101; because the row comes from a single character,
    ''' read_resource only ever writes rows 0 to 9.
    ''' </summary>
    Public arrRes(20, 101) As String

    Public Sub read_resource()
        Dim lineIniFile As String = ""
        Dim RCFile As String = "PDAddIn.rc"
        Dim stream As StreamReader
        Dim strPath As String = ""
        Dim AtRowFound As Integer
        Dim AtColFound As Integer
        Dim row, col As Integer
        Dim blnSkipComment As Boolean
        Dim blnVal As Boolean
        Dim tmpFound As String


        blnVal = True


        Dim blnContainsResource As Boolean = False

        Try
            strPath = RCFile

            ' A bare file name is joined to appPath as is, so appPath must already end with a path
            ' separator.
            If InStr(strPath, "\") = 0 Then 'no path is given:
                strPath = appPath & RCFile
            Else
                strPath = RCFile
            End If
        Catch

        End Try


        Try
            ' True turns on byte-order-mark detection of the encoding; a failed open exits before
            ' the clearing loop, so earlier entries survive.
            stream = New StreamReader(strPath, True)
        Catch ex As System.Exception
            Exit Sub
        End Try

        'Reset Resource
        For row = 0 To UBound(arrRes)
            For col = 0 To UBound(arrRes, 2)
                arrRes(row, col) = ""
            Next
        Next


        'start record reading-loop:
        Do While lineIniFile IsNot Nothing


            blnSkipComment = False

            Try

                lineIniFile = ""

                '-- read-next-line-from-file --
                lineIniFile = stream.ReadLine
                If lineIniFile Is Nothing Then Exit Do 'is EOF reached?

                lineIniFile = lineIniFile.Trim

                blnSkipComment = False
                'skip the line if it is empty:
                If lineIniFile.Length = 0 Then blnSkipComment = True

                If blnSkipComment = False Then
                    'filter all comments and command lines out:
                    'test filter conditions which don`t overwrite the result of each test:
                    Try
                        If (lineIniFile.Substring(0, 1) = ";") Or (lineIniFile.Substring(0, 1) = "/") Or (lineIniFile.Substring(0, 1) = "\") Then blnSkipComment = True

                    Catch
                    End Try

                    Try
                        ' Substring(0, 3) throws on one- or two-character lines, and the empty
                        ' Catch lets such lines fall through to parsing.
                        If lineIniFile.Substring(0, 3).ToUpper = "REM" Then blnSkipComment = True
                    Catch
                    End Try

                End If


                If blnSkipComment = False Then

                    tmpFound = lineIniFile.ToUpper
                    ' The comparison uses the upper-cased copy, so "End" or "begin" match too.
                    Select Case tmpFound
                        Case "BEGIN", "STRINGTABLE DISCARDABLE"
                            blnSkipComment = True


                        Case "END"
                            blnSkipComment = True
                            ' Example: after "00012 Dial" and then END, arrRes(1..9, 12) all
                            ' become "Dial", overwriting anything already read into those rows.
                            If blnContainsResource = True Then
                                'Mirror to other Languages
                                For row = 1 To 9
                                    For col = 0 To UBound(arrRes, 2)
                                        arrRes(row, col) = arrRes(0, col)
                                    Next
                                Next
                            End If

                    End Select

                End If

                ' This runs for skipped lines too and reflects the row of the last parsed line;
                ' for parsed lines, the next assignment replaces it.
                If AtRowFound = 0 Then
                    blnContainsResource = True
                Else
                    blnContainsResource = False
                End If

                If blnSkipComment = False Then


                    ' Layout is row digit, four column digits, one separator, then text: 10012
                    ' "Dial" sets arrRes(1, 12) to Dial. Short lines or columns above 101 throw
                    ' and are dropped.
                    AtRowFound = Val(lineIniFile.Substring(0, 1))
                    blnContainsResource = (AtRowFound = 0)
                    AtColFound = Val(lineIniFile.Substring(1, 4))
                    ' The character at index 5 is dropped whatever it is, and every double quote
                    ' in the text is removed, not only enclosing ones.
                    arrRes(AtRowFound, AtColFound) = Replace(lineIniFile.Substring(6).Trim(), Chr(34), "")


                End If
            Catch
            End Try


        Loop

        Try
            '-- close-current-file --
            stream.Close()
        Catch
        End Try

    End Sub

    Public Function load_AllResources() As Boolean
        Dim blnError As Boolean = False



        Try
            Try
            Catch
                blnError = True
            End Try
        Catch
        End Try

        Return blnError
    End Function

End Module
