' Loads a resource text file into the shared table arrRes, indexed by a one-digit set number and a
' numeric column key. read_resource first resolves the file path and opens it, then clears the
' whole table, then reads line by line. Blank lines, comment lines, BEGIN, STRINGTABLE DISCARDABLE
' and END are skipped; every other line is split into set, column and text. At END, if the last
' text line read belonged to set 0, that row is copied into sets 1 to 9.
Option Explicit On
Imports System.IO

Module modResourceAddIn
    ''' <summary>
    ''' Indices run from 0 to 20 for the set and 0 to 100 for the column. A larger key makes the
    ''' store throw, and the loop's empty Catch silently drops that line.
    ''' </summary>
    Public arrRes(20, 100) As String

    Public Sub read_resource()
        Dim intSet As Integer
        Dim lngZeile As Long, intSpalte As Integer
        Dim blnFirst As Boolean
        Dim strBuf As String = ""
        Dim blnDummy As Boolean
        Dim blnResCopy As Boolean

        Dim myResFile As StreamReader
        Dim stReadFile As String = ""
        Dim strMyRes As String

        Const clCommentChar As String = ";"

        Dim llIntLength As Integer
        Dim intI As Integer, lngJ As Integer
        Dim Fehler As Exception

        Dim strBufUpper As String
        Dim lngResUB As Long
        Dim blnString As Boolean

        blnFirst = True
        blnResCopy = False

        'Versuche alle Texte aus PDAddIn.rc zu laden
        Try
            'ResourceFile

            strMyRes = "PDAddIn.rc"

            stReadFile = strMyRes

            ' A name without a backslash is treated as relative to appPath. Any name containing a
            ' backslash is used unchanged.
            If InStr(stReadFile, "\") = 0 Then
                stReadFile = appPath & _
                stReadFile
            Else
                stReadFile = strMyRes
            End If

        Catch
        End Try

        Try

            ' The True argument lets the reader detect the encoding from a byte order mark. If the
            ' open fails, the sub returns before the clearing loop, so arrRes keeps whatever it
            ' held before.
            myResFile = New StreamReader(stReadFile, True)

        Catch Fehler
            'Resource-Datei kann nicht geöffnet werden!!!
            Exit Sub
        End Try

        ' Every cell is reset to an empty string, so keys missing from the file read as empty.
        For intI = 0 To UBound(arrRes)
            For lngJ = 0 To UBound(arrRes, 2)
                arrRes(intI, lngJ) = ""
            Next

        Next

        'Einlesen der Texte nach Sprache geordnet
        Do While Not strBuf Is Nothing
            blnDummy = False

            Try
                strBuf = ""
                ' ReadLine returns Nothing at end of file, which ends the loop just below.
                strBuf = myResFile.ReadLine
                'Die alte rc-Datei sah so aus......

                'STRINGTABLE DISCARDABLE
                'BEGIN
                '    1000    “MS Sans Serif”
                '    1001    “8”
                '    1002    “0”
                '    1003    “0”
                '    1004    “-1”
                '    0       “Template files (*.dot)|*.dot”
                '    1       “Document files (*.doc)|*.doc”
                '    2       “Sablotron files (*.xml)|*.xml”
                'END

                If strBuf Is Nothing Then Exit Do

                'Anpassungen!
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                strBuf = strBuf.Trim()

                blnDummy = False

                'Leerzeile?
                If strBuf.Length = 0 Then blnDummy = True

                'Zeile auskommentiert?
                If Not blnDummy Then
                    ' A line counts as a comment when its first character is a semicolon, a slash
                    ' or a backslash.
                    Try
                        If strBuf.Substring(0, 1) = ";" Or _
                            strBuf.Substring(0, 1) = "/" Or _
                            strBuf.Substring(0, 1) = "\" Then blnDummy = True
                    Catch
                        'nichts tun
                    End Try

                    ' Lines shorter than three characters make Substring throw. The empty Catch
                    ' leaves blnDummy False, so such lines go on to parsing.
                    Try
                        If strBuf.Substring(0, 3).ToUpper = "REM" Then _
                            blnDummy = True
                    Catch
                        'nichts tun
                    End Try
                End If

                'Start- oder Endezeile?
                If Not blnDummy Then
                    strBufUpper = strBuf.ToUpper
                    If strBufUpper = "BEGIN" OrElse _
                        strBufUpper = "STRINGTABLE DISCARDABLE" Then
                        blnDummy = True
                    ElseIf strBufUpper = "END" Then
                        blnDummy = True
                        ' Rows 10 to 20 are never filled by this copy.
                        If blnResCopy Then
                            'Englische Texte übernehmen in alle anderen Regionen
                            For intI = 1 To 9
                                For lngJ = 0 To UBound(arrRes, 2)
                                    arrRes(intI, lngJ) = arrRes(0, lngJ)
                                Next
                            Next

                        End If
                    End If
                End If

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''

                'jetzt Filtern des Schlüssels
                If intSet = 0 Then
                    ' This runs before intSet is updated for the current line; the flag is set again
                    ' once a text line's set number is read. intSet starts at 0.
                    blnResCopy = True
                Else
                    ' intSet still holds the set of the most recent text line, so this flag
                    ' follows that line until another text line is parsed.
                    blnResCopy = False
                End If

                If Not blnDummy Then
                    ' The first character is the set, characters two to five are the column, and
                    ' the text starts at the seventh character. For "10012 "Datei"", set is 1,
                    ' Val("0012") is 12, and arrRes(1, 12) becomes Datei. A line shorter than six
                    ' characters throws here and is skipped.
                    intSet = Val(strBuf.Substring(0, 1))
                    blnResCopy = (intSet = 0)

                    intSpalte = Val(strBuf.Substring(1, 4))

                    ' Chr(34) is the double quote. Every quote in the text is removed, not only
                    ' the outer pair.
                    arrRes(intSet, intSpalte) = _
                        Replace(strBuf.Substring(6).Trim, Chr(34), "")
                End If

            Catch

            End Try

        Loop

        ' Close is wrapped in a Try so that a failure while closing cannot escape the sub.
        Try
            'filehandle schließen
            myResFile.Close()
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Returns blnErr, which starts False and is set True only when the inner Try raises.
    ''' </summary>
    Public Function load_AllResources() As Boolean
        Dim blnErr As Boolean

        blnErr = False

        Try
            Try

            Catch
                blnErr = True
            End Try
        Catch
        End Try

        load_AllResources = blnErr
    End Function
End Module
