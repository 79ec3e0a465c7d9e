''' <summary>
''' Shared helper functions of all parts (linked into each part's project). Self-contained: it uses
''' nothing but the framework.
''' </summary>
Public Class clsGeneral

    ''' <summary>
    ''' One enum for the address types of every part; names that mean the same share a value.
    ''' getAddresstype gives one value for every telephone number.
    ''' </summary>
    Public Enum enumAddressType
        Undefined = 0
        EMailAdress = 1
        email = 1
        Internet = 1
        VoIPAddress = 2
        ip = 2
        Intranet = 2
        Phonenumber = 3
        telefonnumber = 3
        TelNr = 3
        Fax = 3
        Class4 = 3
        Class5 = 3
        sipnumber = 4
    End Enum

    ''' <summary>
    ''' Maps the keyboard layout id to the language row of the resource table: German 1, French 2,
    ''' Swedish 3, Spanish 4, Italian 5, Hungarian 6, Slovenian 7, everything else 0 (English).
    ''' </summary>
    Public Shared Function LanguageDefault() As Integer
        Try
            Select Case System.Globalization.CultureInfo.CurrentCulture.KeyboardLayoutId
                Case 1031, 2055, 3079, 4103, 5127 : Return 1
                Case 1036, 2060, 3084, 4108, 5132, 6156 : Return 2
                Case 1053, 2077 : Return 3
                Case 1034, 2058, 3082, 4106, 5130, 6154, 7178, 8202, 9226, 10250, 11274, 12298, 13322, 14346, 15370, 16394, 17418, 18442, 19466, 20490 : Return 4
                Case 1040, 2064 : Return 5
                Case 1038 : Return 6
                Case 1060 : Return 7
            End Select
        Catch
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Licence codec. This build holds no key, so it encodes nothing: every code it would produce
    ''' or accept is invalid.
    ''' </summary>
    Public Shared Function leRA3(ByVal strPlain As String, ByVal strSalt As String) As String
        Return ""
    End Function

    ''' <summary>
    ''' Licence codec. This build holds no key, so it decodes nothing: every code is invalid.
    ''' </summary>
    Public Shared Function ldRA3(ByVal strCode As String, ByVal SaltLength As Integer) As String
        Return ""
    End Function

    ''' <summary>
    ''' Random string of the given length; OnlyLettersAndDigits keeps it URL-safe.
    ''' </summary>
    Public Shared Function RandomStringGenerator(ByVal Length As Integer, ByVal OnlyLettersAndDigits As Boolean) As String
        Dim strChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"
        If Not OnlyLettersAndDigits Then strChars &= "!$%&()*+-./:;=?_"
        Dim sb As New System.Text.StringBuilder
        For i As Integer = 1 To Length
            sb.Append(strChars(gRandom.Next(strChars.Length)))
        Next
        Return sb.ToString
    End Function
    Private Shared gRandom As New Random

    ''' <summary>
    ''' Number of the digits 0-9 in the text.
    ''' </summary>
    Public Shared Function CountDigits(ByVal strText As String) As Integer
        Dim count As Integer = 0
        For Each c As Char In strText
            If Char.IsDigit(c) Then count += 1
        Next
        Return count
    End Function

    ''' <summary>
    ''' Removes the separators people write into phone numbers (blanks, "-", "/", ".", brackets) and
    ''' a national "(0)" written after the country code: "+49 (0)89 12-34" gives "+49891234".
    ''' </summary>
    Public Shared Function PhoneNumberTrim(ByVal strNumber As String) As String
        Dim sb As New System.Text.StringBuilder
        strNumber = strNumber.Replace("(0)", "")
        For Each c As Char In strNumber
            If Not (Char.IsWhiteSpace(c) OrElse "-/.()".IndexOf(c) >= 0) Then sb.Append(c)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' "name@host" is an e-mail address, "123@host" (also "sip:123@host") a SIP number, a text of
    ''' digits with +, *, # and separators a telephone number, an IP address or host name a VoIP
    ''' address, anything else Undefined.
    ''' </summary>
    Public Shared Function getAddresstype(ByVal strAddress As String) As enumAddressType
        If strAddress Is Nothing Then Return enumAddressType.Undefined
        strAddress = strAddress.Trim
        If strAddress.Length = 0 Then Return enumAddressType.Undefined
        Dim pos As Integer = strAddress.IndexOf("@"c)
        If pos > 0 Then
            Dim strUser As String = strAddress.Substring(0, pos)
            If strUser.ToLower.StartsWith("sip:") Then strUser = strUser.Substring(4)
            If strUser.Length > 0 AndAlso isPhoneText(strUser) Then Return enumAddressType.sipnumber
            Return enumAddressType.email
        End If
        Dim ipAddr As System.Net.IPAddress = Nothing
        If (strAddress.Contains(".") OrElse strAddress.Contains(":")) AndAlso System.Net.IPAddress.TryParse(strAddress, ipAddr) Then Return enumAddressType.ip
        If isPhoneText(strAddress) Then Return enumAddressType.Phonenumber
        If strAddress.Contains(".") AndAlso Not strAddress.Contains(" ") Then Return enumAddressType.ip
        Return enumAddressType.Undefined
    End Function

    Private Shared Function isPhoneText(ByVal strText As String) As Boolean
        If CountDigits(strText) = 0 Then Return False
        For Each c As Char In strText
            If Not (Char.IsDigit(c) OrElse Char.IsWhiteSpace(c) OrElse "+*#-/.()".IndexOf(c) >= 0) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Encodes CR and LF as [vBCr] and [vBLf], so a multi-line text survives as XML element text;
    ''' modDefinitions.prepareStringToControlChars turns them back.
    ''' </summary>
    Public Shared Function prepareControlCharsToString(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Return strText.Replace(vbCr, "[vBCr]").Replace(vbLf, "[vBLf]")
    End Function

    ''' <summary>
    ''' Escapes the five XML special characters, so the text can stand as element or attribute text.
    ''' </summary>
    Public Shared Function FormatForXML(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Return strText.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;").Replace("'", "&apos;")
    End Function

    ''' <summary>
    ''' Decodes a URL-encoded value ("+" and %xx).
    ''' </summary>
    Public Shared Function URLDecode(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Return Uri.UnescapeDataString(strText.Replace("+", " "))
    End Function

    ''' <summary>
    ''' MD5 hash of the UTF-8 text as 32 upper-case hex digits.
    ''' </summary>
    Public Shared Function MD5create(ByVal strText As String) As String
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(strText))).Replace("-", "")
        End Using
    End Function

    ''' <summary>
    ''' Host name of an IP address by reverse DNS; names found are kept in a list, so each address is
    ''' looked up once. The address itself when no name is found.
    ''' </summary>
    Public Shared Function DNSgetNamewithList(ByVal strIP As String) As String
        SyncLock gDNSList
            If gDNSList.ContainsKey(strIP) Then Return CStr(gDNSList(strIP))
        End SyncLock
        Dim strName As String = strIP
        Try
            strName = System.Net.Dns.GetHostEntry(System.Net.IPAddress.Parse(strIP)).HostName
        Catch
        End Try
        SyncLock gDNSList
            gDNSList(strIP) = strName
        End SyncLock
        Return strName
    End Function
    Private Shared gDNSList As New Hashtable

    ''' <summary>
    ''' A name with a drive or a leading slash or backslash (UNC paths too) stays as it is; any other
    ''' name is taken below strPath (which ends with a separator).
    ''' </summary>
    Public Shared Function CompleteFileName(ByVal strFileName As String, ByVal strPath As String) As String
        If strFileName.Contains(":") OrElse strFileName.StartsWith("\") OrElse strFileName.StartsWith("/") Then Return strFileName
        Return strPath & strFileName
    End Function

    ''' <summary>
    ''' Deep copy of a serializable object through binary serialization.
    ''' </summary>
    Public Shared Function ObjectCopy(ByVal obj As Object) As Object
        Using ms As New System.IO.MemoryStream
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            bf.Serialize(ms, obj)
            ms.Position = 0
            Return bf.Deserialize(ms)
        End Using
    End Function

    ' ---- byte strings of the telephony (TSAPI) events: one character per byte ----

    ''' <summary>
    ''' Value of the bytes of the text, the first byte the highest: ChrW(1) &amp; ChrW(2) gives 258.
    ''' </summary>
    Public Shared Function string2dec(ByVal strBytes As String) As Long
        Dim value As Long = 0
        If strBytes Is Nothing Then Return 0
        For Each c As Char In strBytes
            value = value * 256 + (AscW(c) And 255)
        Next
        Return value
    End Function

    ''' <summary>
    ''' The text in reverse order, which turns little-endian bytes into the order string2dec reads.
    ''' </summary>
    Public Shared Function Mirror(ByVal strBytes As String) As String
        If strBytes Is Nothing Then Return ""
        Return StrReverse(strBytes)
    End Function

    ''' <summary>
    ''' Bytes written as hex pairs, with or without blanks: "2B 0C" and "2B0C" give ChrW(&amp;H2B) &amp; ChrW(&amp;HC).
    ''' </summary>
    Public Shared Function hex2string(ByVal strHex As String) As String
        Dim sb As New System.Text.StringBuilder
        strHex = strHex.Replace(" ", "")
        For i As Integer = 0 To strHex.Length - 2 Step 2
            sb.Append(ChrW(Convert.ToInt32(strHex.Substring(i, 2), 16)))
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The bytes of the text as hex pairs with blanks ("2B 0C 02"), for the log.
    ''' </summary>
    Public Shared Function string2hex(ByVal strBytes As String) As String
        Dim parts As New System.Collections.Generic.List(Of String)
        If strBytes Is Nothing Then Return ""
        For Each c As Char In strBytes
            parts.Add((AscW(c) And 255).ToString("X2"))
        Next
        Return String.Join(" ", parts)
    End Function

    ''' <summary>
    ''' A number as the 4 bytes of a 32-bit integer, lowest byte first: 261 gives ChrW(5) &amp; ChrW(1) and two ChrW(0).
    ''' </summary>
    Public Shared Function dec2longstring(ByVal value As Long) As String
        Dim bytes() As Byte = BitConverter.GetBytes(CInt(value))
        Return ChrW(bytes(0)) & ChrW(bytes(1)) & ChrW(bytes(2)) & ChrW(bytes(3))
    End Function

    ''' <summary>
    ''' The text without leading and trailing blanks and null characters (the padding of the fixed
    ''' fields of an event).
    ''' </summary>
    Public Shared Function Mytrim(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Return strText.Trim(" "c, ControlChars.NullChar)
    End Function

    ''' <summary>
    ''' True when the text holds any character other than strChar.
    ''' </summary>
    Public Shared Function StringContainsDifferent(ByVal strChar As String, ByVal strText As String) As Boolean
        If strText Is Nothing Then Return False
        For Each c As Char In strText
            If c <> strChar Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A name made fit for a telephone display (mode 0): accents are dropped ("Müller" gives
    ''' "Muller") and any other character outside ASCII becomes "?".
    ''' </summary>
    Public Shared Function AdaptCharacter(ByVal strText As String, ByVal intMode As Integer) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In strText.Normalize(System.Text.NormalizationForm.FormD)
            If System.Globalization.CharUnicodeInfo.GetUnicodeCategory(c) = System.Globalization.UnicodeCategory.NonSpacingMark Then Continue For
            sb.Append(If(AscW(c) < 128, c, "?"c))
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The server name without the "!port" of a TSAPI server link: "pbx!2555" gives "pbx".
    ''' </summary>
    Public Shared Function OnlyServer(ByVal strServer As String) As String
        If strServer Is Nothing Then Return ""
        Dim pos As Integer = strServer.IndexOf("!"c)
        Return If(pos >= 0, strServer.Substring(0, pos), strServer)
    End Function

    ''' <summary>
    ''' "yes" or "no", as the ini stores a switch (an Integer -1/0 counts as True/False).
    ''' </summary>
    Public Shared Function yesno(ByVal value As Boolean) As String
        If value Then Return "yes" Else Return "no"
    End Function

    ''' <summary>
    ''' The text with every character that is not a letter or digit replaced by "_" (a name that
    ''' is safe as a column, sheet or file name).
    ''' </summary>
    Public Shared Function StringNormalize(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In strText
            If Char.IsLetterOrDigit(c) Then sb.Append(c) Else sb.Append("_"c)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The file name with the characters Windows forbids in file names (\ / : * ? " &lt; &gt; |
    ''' and control characters) replaced by "_".
    ''' </summary>
    Public Shared Function ReplaceInvalidFileNameChars(ByVal strFileName As String) As String
        If strFileName Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In strFileName
            If "\/:*?""<>|".IndexOf(c) >= 0 OrElse Char.IsControl(c) Then sb.Append("_"c) Else sb.Append(c)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The file name of a path without its folder ("C:\x\book.xls" and "x/book.xls" give
    ''' "book.xls").
    ''' </summary>
    Public Shared Function FilenameOnly(ByVal strPath As String) As String
        If strPath Is Nothing Then Return ""
        Return strPath.Substring(Math.Max(strPath.LastIndexOf("\"c), strPath.LastIndexOf("/"c)) + 1)
    End Function

    ''' <summary>
    ''' 1-based position of strFind in strText, searched from the end when FromRight is True; 0
    ''' when it is not found.
    ''' </summary>
    Public Shared Function InStringEnhanced(ByVal strText As String, ByVal strFind As String, ByVal FromRight As Boolean) As Integer
        If strText Is Nothing OrElse strFind Is Nothing OrElse strFind.Length = 0 Then Return 0
        If FromRight Then Return strText.LastIndexOf(strFind, StringComparison.Ordinal) + 1
        Return strText.IndexOf(strFind, StringComparison.Ordinal) + 1
    End Function

    ''' <summary>
    ''' An IPv4 address as a number, so address ranges can be compared (10.0.0.1 gives 167772161).
    ''' </summary>
    Public Shared Function IP_to_IPLong(ByVal IP As System.Net.IPAddress) As Long
        Dim result As Long = 0
        For Each b As Byte In IP.MapToIPv4.GetAddressBytes
            result = result * 256 + b
        Next
        Return result
    End Function

    ''' <summary>
    ''' Text to the bytes of a UDP datagram (UTF-8, as clsUDP2 sends them) and back.
    ''' </summary>
    Public Shared Function String2Byte(ByVal strText As String) As Byte()
        Return System.Text.Encoding.UTF8.GetBytes(If(strText, ""))
    End Function

    Public Shared Function Byte2String(ByVal arrBytes As Byte()) As String
        If arrBytes Is Nothing Then Return ""
        Return System.Text.Encoding.UTF8.GetString(arrBytes)
    End Function

    ''' <summary>
    ''' Escapes what would split a comma-separated line: "," CR LF become [cOMMa] [vBCr] [vBLf];
    ''' prepareFromSend turns them back.
    ''' </summary>
    Public Shared Function prepareToSend(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Return strText.Replace(vbLf, "[vBLf]").Replace(vbCr, "[vBCr]").Replace(",", "[cOMMa]")
    End Function

    Public Shared Function prepareFromSend(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Return strText.Replace("[cOMMa]", ",").Replace("[vBCr]", vbCr).Replace("[vBLf]", vbLf)
    End Function

    ''' <summary>
    ''' The operating system's name and version.
    ''' </summary>
    Public Shared Function OS_Version() As String
        Return System.Environment.OSVersion.ToString
    End Function

    ''' <summary>
    ''' Physical address (12 hex digits) of the network interface with the given index among the
    ''' interfaces that have one; an index past the last (such as 99) gives the first. "" when
    ''' there is none.
    ''' </summary>
    Public Shared Function getMACAddress(ByVal intIndex As Integer) As String
        Dim arrMAC As New List(Of String)
        Try
            For Each nic As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                Dim strMAC As String = nic.GetPhysicalAddress.ToString
                If strMAC.Length > 0 AndAlso strMAC.Trim("0"c).Length > 0 Then arrMAC.Add(strMAC)
            Next
        Catch
        End Try
        If arrMAC.Count = 0 Then Return ""
        If intIndex >= 0 AndAlso intIndex < arrMAC.Count Then Return arrMAC(intIndex)
        Return arrMAC(0)
    End Function

    ''' <summary>
    ''' Waits the given milliseconds.
    ''' </summary>
    Public Shared Sub WaitEvents(ByVal intMilliseconds As Integer)
        System.Threading.Thread.Sleep(Math.Max(0, intMilliseconds))
    End Sub

    ''' <summary>
    ''' The reversible encoding of the ini's ProxyUser and ProxyPassword (Base64 of the UTF-8
    ''' text): the configuration tool writes with encrypt, the server reads with decrypt. A text
    ''' that is no such encoding comes back unchanged.
    ''' </summary>
    Public Shared Function encrypt(ByVal strText As String) As String
        Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(If(strText, "")))
    End Function

    Public Shared Function decrypt(ByVal strCode As String) As String
        Try
            Return System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(If(strCode, "")))
        Catch
            Return If(strCode, "")
        End Try
    End Function

End Class
