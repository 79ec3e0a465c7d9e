''' <summary>
''' One BER element (X.690) of an LDAP message: Type is the identifier octet (48 SEQUENCE,
''' 96 BindRequest, 163 equalityMatch ...), a constructed element holds its items, a primitive
''' one its content octets. Items are counted from 1 and can also be found by the name given
''' in AddItem.
''' </summary>
Public Class BERelement
    Public Type As Integer
    Private Content As Byte() = New Byte() {}
    Private Items As New ArrayList
    Private ItemNames As New ArrayList

    Public Sub New(ByVal tag As Integer)
        Type = tag
    End Sub

    Public Sub New(ByVal tag As Integer, ByVal value As Integer)
        Type = tag
        ' two's complement in as few octets as possible
        Dim b As New List(Of Byte)
        Dim v As Long = value
        Do
            b.Insert(0, CByte(v And &HFF))
            v = v >> 8
        Loop Until (v = 0 And (b(0) And &H80) = 0) Or (v = -1 And (b(0) And &H80) <> 0)
        Content = b.ToArray
    End Sub

    Public Sub New(ByVal tag As Integer, ByVal value As String)
        Type = tag
        Content = System.Text.Encoding.UTF8.GetBytes(value)
    End Sub

    Private ReadOnly Property isConstructed As Boolean
        Get
            Return (Type And &H20) <> 0
        End Get
    End Property

    Public Sub AddItem(ByVal element As BERelement, Optional ByVal name As String = "")
        Items.Add(element)
        ItemNames.Add(name)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As BERelement
        Get
            Return CType(Items(index - 1), BERelement)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal name As String) As BERelement
        Get
            Return CType(Items(ItemNames.IndexOf(name)), BERelement)
        End Get
    End Property

    Public Function GetInteger() As Integer
        Dim v As Long = 0
        For i As Integer = 0 To Content.Length - 1
            If i = 0 And (Content(0) And &H80) <> 0 Then v = -1
            v = (v << 8) Or Content(i)
        Next
        Return CInt(v)
    End Function

    Public Function GetString() As String
        Return System.Text.Encoding.UTF8.GetString(Content)
    End Function

    Public Function GetEncodedPacket() As Byte()
        Dim body As New List(Of Byte)
        If isConstructed Then
            For Each e As BERelement In Items
                body.AddRange(e.GetEncodedPacket())
            Next
        Else
            body.AddRange(Content)
        End If
        Dim result As New List(Of Byte)
        result.Add(CByte(Type And &HFF))
        If body.Count < 128 Then
            result.Add(CByte(body.Count))
        Else
            Dim len As New List(Of Byte)
            Dim n As Integer = body.Count
            While n > 0
                len.Insert(0, CByte(n And &HFF))
                n = n >> 8
            End While
            result.Add(CByte(&H80 Or len.Count))
            result.AddRange(len)
        End If
        result.AddRange(body)
        Return result.ToArray
    End Function

    ''' <summary>
    ''' Decodes the first element of the buffer; bytes after it are ignored.
    ''' </summary>
    Public Shared Function DecodePacket(ByVal bytes As Byte()) As BERelement
        Dim pos As Integer = 0
        Return Decode(bytes, pos)
    End Function

    Private Shared Function Decode(ByVal bytes As Byte(), ByRef pos As Integer) As BERelement
        Dim e As New BERelement(bytes(pos))
        pos += 1
        If (e.Type And &H1F) = &H1F Then
            ' high tag number form: the number octets follow, the last one without bit 8
            While (bytes(pos) And &H80) <> 0
                pos += 1
            End While
            pos += 1
        End If
        Dim length As Integer = bytes(pos)
        pos += 1
        Dim indefinite As Boolean = (length = &H80)
        If length > &H80 Then
            Dim n As Integer = length And &H7F
            length = 0
            For i As Integer = 1 To n
                length = (length << 8) Or bytes(pos)
                pos += 1
            Next
        End If
        If e.isConstructed Then
            Dim endPos As Integer = pos + length
            Do While If(indefinite, Not (bytes(pos) = 0 And bytes(pos + 1) = 0), pos < endPos)
                e.AddItem(Decode(bytes, pos))
            Loop
            If indefinite Then pos += 2
        Else
            ReDim e.Content(length - 1)
            Array.Copy(bytes, pos, e.Content, 0, length)
            pos += length
        End If
        Return e
    End Function

    ''' <summary>
    ''' One line per element, lines ended by CR LF, after the line's first character 5 spaces for
    ''' each level, then "Type: [identifier octet] Value: [value]" (clsLDAPItem reads it).
    ''' </summary>
    Public Function Serialize(ByVal level As Integer) As String
        Dim sb As New System.Text.StringBuilder
        Dim strValue As String = ""
        If Not isConstructed Then
            Select Case Type
                Case 1, 2, 10
                    strValue = CStr(GetInteger())
                Case Else
                    strValue = GetString().Replace(vbCr, " ").Replace(vbLf, " ")
            End Select
        End If
        sb.Append(Space(5 * level) & "Type: " & Type & " Value: " & strValue & vbCrLf)
        For Each e As BERelement In Items
            sb.Append(e.Serialize(level + 1))
        Next
        Return sb.ToString
    End Function
End Class
