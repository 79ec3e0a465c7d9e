''' <summary>
''' Splits an HTML string into a flat list of tag and text pairs, and lets callers pull out the text
''' inside matching tags one match at a time. The constructor fills arrData through getHTMLText.
''' getInnerText then walks that list from a shared cursor, so successive calls return successive
''' matches until isEOF is set.
''' </summary>
Public Class clsMyHTML
    ''' <summary>
    ''' Control holds one tag including its angle brackets; Value holds the raw text that follows
    ''' it, up to the next tag.
    ''' </summary>
    Public Class clsHTMLData
        Public Control As String = "", Value As String = ""
    End Class

    Public isEOF As Boolean = False
    ''' <summary>
    ''' Index into arrData where the next getInnerText search begins; each call leaves it on the
    ''' node where that call stopped.
    ''' </summary>
    Dim pointer As Integer = 0


    Public Sub New(ByVal strHTML As String)
        arrData = getHTMLText(strHTML)
    End Sub

    Public Function getInnerText(ByVal strInstring As String, Optional ByRef strSubstring As String = "", Optional ByVal startfromBegin As Boolean = False, Optional ByVal onlyoneline As Boolean = False) As String
        Dim s As String = "", result As String = ""
        Dim CloseControl As String = ""
        Dim FoundTerminator As Boolean = False, FoundEnd As Boolean
        Dim FoundSubstring As Boolean = False
        Dim count As Integer = 0
        If startfromBegin Then pointer = 0 'if we start from the first node we need to set back pointer

        For Each obj As clsHTMLData In arrData
            If pointer <= count Then
                If s.Length = 0 Then
                    ' The first node at or after pointer whose tag text contains strInstring opens
                    ' the match.
                    If obj.Control.Contains(strInstring) Then
                        'determining Control
                        For z As Integer = 0 To obj.Control.Length - 1
                            ' The tag name is cut at the first space and closed with ">", so "<div
                            ' class=x>" gives "<div>" and a closing tag of "</div>".
                            If obj.Control.Substring(z, 1) = " " Then
                                FoundEnd = True
                                s = obj.Control.Substring(0, z).Trim & ">"
                                Exit For
                            End If
                        Next
                        If Not FoundEnd Then s = obj.Control

                        CloseControl = s.Replace("<", "</")
                    End If
                End If
                If s.Length > 0 Then
                    ' Each node's trimmed text joins the result with single spaces, including the
                    ' text after the closing tag, so "<b>Hi</b> there" yields "Hi there".
                    If obj.Value.Trim.Length > 0 Then result &= obj.Value.Trim & " "
                    ' With the default empty strSubstring, Contains always succeeds, so the first
                    ' match is kept.
                    If obj.Control.Contains(strSubstring) Then FoundSubstring = True
                    ' The first closing tag of that name ends the match, whatever nesting lies
                    ' between.
                    If obj.Control.StartsWith(CloseControl, StringComparison.OrdinalIgnoreCase) Then FoundTerminator = True
                    If onlyoneline Then FoundTerminator = True
                End If
                If FoundTerminator Then
                    If Not FoundSubstring And strSubstring.Length > 0 Then
                        'now, substring is not inside the innetext of the control, parsing on next node
                        result = ""
                        s = ""
                        CloseControl = ""
                        FoundTerminator = False
                        FoundEnd = False
                    Else
                        ' Leaving here skips count += 1, so pointer stays on the terminating node
                        ' and the next call scans it again.
                        Exit For
                    End If
                End If
            End If
            count += 1
        Next
        ' isEOF is true only when the whole list was walked without an accepted terminator.
        If count = arrData.Count Then isEOF = True Else isEOF = False
        pointer = count
        Return result.Trim
    End Function
    Public arrData As New ArrayList

    Private Function getHTMLText(ByVal strHTML As String) As ArrayList
        Dim tempStartNode As Integer, tempEndNode As Integer
        Dim tempStartValue As Integer, tempEndValue As Integer
        Dim obj As clsHTMLData
        Dim tmpstr As String = strHTML
        'removing CR and LF by default in this function
        Try
            tmpstr = tmpstr.Replace(vbCr, "")
            tmpstr = tmpstr.Replace(vbLf, "")
        Catch
        End Try
        arrData.Clear()
        tempStartValue = 0
        While (True)
            Try

                obj = New clsHTMLData
                tempStartNode = tempStartValue
                tempEndNode = tmpstr.IndexOf("<", tempStartNode, StringComparison.OrdinalIgnoreCase)
                tempStartNode = tempEndNode + 1
                tempEndValue = tmpstr.IndexOf(">", tempStartNode, StringComparison.OrdinalIgnoreCase)
                obj.Control = tmpstr.Substring(tempEndNode, (tempEndValue + 1) - tempEndNode)

                tempStartValue = tempEndValue + 1
                tempStartNode = tempStartValue
                tempEndNode = tmpstr.IndexOf("<", tempStartNode, StringComparison.OrdinalIgnoreCase)
                ' When no further "<" exists, IndexOf returns -1, so Substring throws and the loop
                ' ends; that last tag is not added, and text before the first tag is never stored.
                obj.Value = tmpstr.Substring(tempStartValue, tempEndNode - tempStartValue)
                arrData.Add(obj)
            Catch
                Exit While
            End Try
        End While
        Return arrData
    End Function
End Class
