Imports System.IO
Imports System.IO.Stream
Imports System.Net
Imports System.Web.HttpUtility
Imports System.Text
Imports System.Runtime.InteropServices


Module modPPL
    Public PPL2 As Object
    Public PPL As New PolyPhoneLocatorService
    Public gLocatorCode As String = ""
    Public gAssembly As System.Reflection.Assembly = Nothing
    Public arrCacheOK As New Collections.Hashtable
    Public arrCacheNOK As New Collections.Hashtable
    Public gCredentialsProxy As System.Net.NetworkCredential
    Public Enum enumCacheResult
        FOUND
        NOT_FOUND
        UNKNOWN
    End Enum

    Public Sub LoadVBCode()
        read_Cache("CacheOK.sys", arrCacheOK)
        read_Cache("CacheNOK.sys", arrCacheNOK)
        Try
            If SettingsBS.ProxyUser.Length > 0 Then
                gCredentialsProxy = New System.Net.NetworkCredential(SettingsBS.ProxyUser, SettingsBS.ProxyPassword)
            End If
        Catch
        End Try
        Try
            If SettingsBS.IntWebLookup = True Then
                If gAssembly Is Nothing Then
                    gLocatorCode = getURLContent("http://www.updates.example/apps/RemoteAgent/Online/PolyPhoneLocator/PolyPhoneLocatorvb.bin", gCredentialsProxy)
                    gLocatorCode = Decipher(gLocatorCode, 3)
                    Compile()
                    gLocatorCode = ""
                End If
            Else
                gAssembly = Nothing
                gLocatorCode = ""
            End If
        Catch
        End Try
    End Sub


    Function Decipher(ByVal cipherText As String, Optional ByVal ShiftCount As Integer = 3) As String
        If cipherText Is Nothing Then Return Nothing
        If cipherText.Length = 0 Then Return ""

        'Turn it into a char array
        Dim Decipher_Renamed As String = String.Empty
        Dim charArray(cipherText.Length - 1) As Char

        'Shift each char down in the array
        Dim index As Integer
        For index = 0 To cipherText.Length - 1
            Try
                charArray(index) = Convert.ToChar(Convert.ToInt32(Convert.ToChar(cipherText.Chars(index))) - ShiftCount)
            Catch
                charArray(index) = " "
            End Try
        Next

        'Build it into a string again
        Decipher_Renamed = New String(charArray)
        Return Decipher_Renamed
    End Function
    Private Function Compile() As ArrayList
        Dim strResultMessage As String = ""
        Dim strResultList As New ArrayList
        Dim res As System.CodeDom.Compiler.CompilerResults
        Dim compilerError As System.CodeDom.Compiler.CompilerError
        Dim Parameters As New System.CodeDom.Compiler.CompilerParameters
        Dim vbProvider As VBCodeProvider = Nothing
        Dim s As String

        Parameters.GenerateInMemory = True
        Parameters.TreatWarningsAsErrors = False
        Parameters.WarningLevel = 4

        Parameters.ReferencedAssemblies.AddRange(New String() {"System.dll", "Microsoft.VisualBasic.dll", "System.Web.dll", "System.Web.dll", "System.Web.Services.dll", "mscorlib.dll", "System.Xml.dll"})

        Try
            vbProvider = New Microsoft.VisualBasic.VBCodeProvider
            Dim ICompiler As System.CodeDom.Compiler.ICodeCompiler = vbProvider.CreateCompiler
            res = ICompiler.CompileAssemblyFromSource(Parameters, gLocatorCode)
        Catch exc As System.Exception
            strResultList.Add(exc.Message)
            Return strResultList
        End Try

        strResultList.Clear()

        For Each compilerError In res.Errors
            strResultList.Add(String.Format("Line {0}, Col {1}: Error {2} - {3}", compilerError.Line, compilerError.Column, compilerError.ErrorNumber, compilerError.ErrorText))
        Next

        Try
            If res.Errors.Count = 0 Then
                gAssembly = res.CompiledAssembly
                log_add("FILE", "Compilation of internet search code succeeded")
            Else
                log_add("FILE", "Compilation of internet-search-code failed")
                For Each s In strResultList
                    log_add("FILE", "   Compilation error: " + s)
                Next
            End If
        Catch
        End Try
        Return strResultList
    End Function

    Public Function isPlausibleContact(ByVal arrlst As ArrayList) As Boolean
        Return True
    End Function

    Public Function getURLContent(ByVal URL As String, Optional ByRef Credentials As System.Net.NetworkCredential = Nothing) As String
        Dim httpwrq As System.Net.HttpWebRequest = Nothing
        Dim httpwrp As System.Net.HttpWebResponse = Nothing
        Dim myStreamReader As StreamReader = Nothing
        Dim myresult As String = ""
        Dim myresult2 As String = ""
        Dim str As String = ""
        Try
            httpwrq = System.Net.HttpWebRequest.Create(URL)
            httpwrq.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            httpwrq.Timeout = 10000
            httpwrq.UserAgent = "User-Agent: Mozilla/4.0 (compatible; MSIE 8.0; Windows NT 5.1; Trident/4.0; .NET CLR 1.1.4322; .NET CLR 2.0.50727; .NET CLR 3.0.04506.30; .NET CLR 3.0.4506.2152; .NET CLR 3.5.30729)"

            httpwrq.Method = "GET"

            Try
                If httpwrq.Proxy.Credentials Is Nothing Then
                    If SettingsBS.ProxyUser.Length > 0 Then
                        httpwrq.Proxy.Credentials = New System.Net.NetworkCredential(SettingsBS.ProxyUser, SettingsBS.ProxyPassword)
                    Else
                        httpwrq.Proxy.Credentials = Nothing
                    End If
                End If
                Credentials = httpwrq.Proxy.Credentials
            Catch
            End Try

            Try
                httpwrp = httpwrq.GetResponse
            Catch ex As Exception
                If ex.Message.Contains("(407)") Or ex.GetType().ToString.Contains("Security") Then
                    Try
                        If SettingsBS.ProxyUser.Length > 0 Then
                            httpwrq.Proxy.Credentials = New System.Net.NetworkCredential(SettingsBS.ProxyUser, SettingsBS.ProxyPassword)
                        Else
                            httpwrq.Proxy.Credentials = Nothing
                        End If
                        httpwrp = httpwrq.GetResponse
                    Catch ex2 As Exception
                        httpwrq = Nothing
                        log_add("WEB", "http proxy connection failed: " + ex.Message)
                        Return myresult
                    End Try
                Else

                    httpwrq = Nothing

                    Return myresult
                End If
            End Try

            myStreamReader = New StreamReader(httpwrp.GetResponseStream)
            myresult = myStreamReader.ReadToEnd
        Catch
        End Try

        Try
        Catch ex As Exception
        End Try

        Try
            myStreamReader.Close()
            httpwrp.Close()
        Catch
        End Try
        Return myresult

    End Function


    Public Function GetParamMain() As String
        Dim strResult As String = ""
        Dim tThis As Type
        Dim args() = Nothing
        If SettingsBS.IntWebLookup = False Then Return ""

        Try
            If gAssembly Is Nothing Then
                Return ""
            End If
            Try
                tThis = gAssembly.GetType("PolyPhoneLocatorService")
                If PPL2 Is Nothing Then
                    PPL2 = gAssembly.CreateInstance("PolyPhoneLocatorService")
                    PPL2.appPathData = appPathData
                End If
                strResult = tThis.InvokeMember("GetLicenseParameter", System.Reflection.BindingFlags.InvokeMethod Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance, _
                                                Nothing, PPL2, args)
            Catch ex As Exception
            End Try

        Catch
        End Try
        Return strResult
    End Function


    Public Function GetContactMain(ByVal strNameNumber As String, ByVal strCountry As String, Optional ByVal SearchbyManual As Boolean = False) As ArrayList
        Dim strResult As String = ""
        Dim lst As New ArrayList
        Dim tThis As Type
        Const uselist As Boolean = True
        Dim strRes As String = ""
        If SettingsBS.IntWebLookup = False Then Return lst

        Try
            If gAssembly Is Nothing Then
                Return lst
            End If
            Try
                Dim args() = New Object(3) {strNameNumber, 1, strCountry, gCredentialsProxy}
                If uselist = True Then
                    Dim obj As New clsGetContactAsnych
                    If SearchbyManual = True Then
                        obj.Timeout = 30
                    Else
                        obj.Timeout = SettingsBS.IntWebTimeOut
                    End If
                    obj.Start(args)
                    strRes = obj.Result
                    obj = Nothing
                Else
                    tThis = gAssembly.GetType("PolyPhoneLocatorService")
                    If PPL2 Is Nothing Then
                        PPL2 = gAssembly.CreateInstance("PolyPhoneLocatorService")
                        PPL2.appPathData = appPathData
                    End If
                    strRes = tThis.InvokeMember("GetContact", System.Reflection.BindingFlags.InvokeMethod Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance, _
                                                Nothing, PPL2, args)
                End If


            Catch ex As Exception

            End Try
            lst = BuildResult(strRes)
        Catch
        End Try
        Return lst
    End Function

    Public Function BuildResult(ByVal strResult As String) As ArrayList
        'Example: "Name,Phone,Address,CountryCode,Date,Source"
        Dim lst As New ArrayList
        Try
            Dim strcrlf As String = strResult
            Dim lns() As String
            Dim itm() As String
            strcrlf = strcrlf.Replace(vbCrLf, vbLf)
            strcrlf = strcrlf.Replace(vbLf, vbCrLf)
            lns = Split(strcrlf, vbCrLf)
            For i As Integer = 0 To UBound(lns)
                itm = Split(lns(i), ",")
                Try
                    Select Case itm(0).ToUpper()
                        Case "ERROR"
                        Case "PARAMETER"
                        Case Else
                            Dim Contact As New clsNavigate.clsContact
                            Contact.NameTotal = itm(0)
                            Contact.Phone = itm(1)
                            Contact.AddressTotal = itm(2)
                            Contact.Domain = itm(3)
                            Contact.CountryCode = itm(3)
                            If itm.GetUpperBound(0) >= 5 Then
                                Contact.Source = itm(5)
                            End If
                            lst.Add(Contact)
                    End Select
                Catch
                End Try
            Next
        Catch ex As Exception

        End Try
        Return lst
    End Function

    Public Function read_Cache(ByVal strFileName As String, ByRef HT As Collections.Hashtable) As Boolean
        Dim fs As StreamReader = Nothing
        Dim lns() As String
        Dim Contact As clsNavigate.clsContact
        read_Cache = False
        Dim intAnzRecords As Integer = 0
        Dim buffer(0) As Char
        Dim strLine As String
        Try
            Dim strPath = appPathData & strFileName
            Try
                fs = New StreamReader(strPath, True)
            Catch ex As Exception
                Return False 'not possible to read in a file
            End Try
            strLine = ""
            buffer(0) = ","
            HT.Clear()
            Do While fs.EndOfStream = False
                Try
                    Contact = New clsNavigate.clsContact
                    strLine = fs.ReadLine()
                    lns = Split(strLine, ",")
                    If lns.GetUpperBound(0) > 0 Then Contact.NameTotal = lns(1)
                    If lns.GetUpperBound(0) > 1 Then Contact.AddressTotal = lns(2)
                    If lns.GetUpperBound(0) > 2 Then Contact.Source = lns(3)

                    If lns.GetUpperBound(0) > 0 Then HT.Add(lns(0), Contact)
                Catch
                End Try

                intAnzRecords = intAnzRecords + 1
                If intAnzRecords >= SettingsBS.CacheMax Then
                    log_add("FILE", "read_CacheOK: interrupted due to max. records=" & SettingsBS.CacheMax & " reached")
                    Exit Do
                End If
            Loop
            read_Cache = True
        Catch ex As Exception
            log_add("FILE", "Exception in read_CacheOK: " & ex.Message)
        End Try

        Try
            fs.Close()
        Catch
        End Try

        Return read_Cache
    End Function

    Public Function write_Cache(ByVal strFileName As String, ByRef HT As Collections.Hashtable) As Boolean
        Dim fs As StreamWriter = Nothing
        Dim cnan As clsNavigate.clsContact
        Dim entry As DictionaryEntry
        Dim intAnzRecords As Integer = 0
        Dim intMaxEntries As Integer = SettingsBS.CacheMax * 2 'durchschnittlich 2 entries pro cache index

        write_Cache = False
        Try
            Dim strPath = appPathData & strFileName
            Try
                fs = New StreamWriter(strPath, False, Encoding.Unicode)
            Catch ex As Exception
                Return False 'not possible to write a file
            End Try
            With fs
                .AutoFlush = False
                For Each entry In HT
                    cnan = entry.Value
                    If Not (cnan Is Nothing) Then
                        .WriteLine(entry.Key & "," & cnan.NameTotal & "," & cnan.AddressTotal & "," & cnan.Source)
                        intAnzRecords = intAnzRecords + 1
                        If intAnzRecords >= intMaxEntries Then
                            log_add("FILE", "write_CacheOK: interrupted due to max. records=" & SettingsBS.CacheMax & " reached")
                            Exit For
                        End If
                    End If
                Next

                .Flush()
                .Close()
            End With
            write_Cache = True
        Catch ex As Exception
            log_add("FILE", "Exception in write_CacheOK: " & ex.Message)
        End Try
        Try
            fs.Close()
        Catch
        End Try

        Return write_Cache
    End Function


    Public Function isCached(ByVal strNumber As String, ByRef ResultContact As clsNavigate.clsContact) As enumCacheResult
        Dim Contact As clsNavigate.clsContact = Nothing
        Try
            Contact = arrCacheOK(strNumber)
            If Not (Contact Is Nothing) Then
                ResultContact = Contact
                Return enumCacheResult.FOUND
            Else
                If arrCacheNOK.ContainsKey(strNumber) Then
                    Return enumCacheResult.NOT_FOUND
                Else
                    Return enumCacheResult.UNKNOWN
                End If
            End If
        Catch ex As Exception
        End Try
        Return enumCacheResult.UNKNOWN
    End Function

End Module
Public Class clsGetContactAsnych
    Private threadGetContact As New System.Threading.Thread(AddressOf GetContactAsnych)
    Private Myargs() As Object
    Private threadFinished As Boolean = False
    Public Result As String = ""
    Public Timeout As Double = 10

    Public Sub Start(ByVal args() As Object)
        Try
            Myargs = args
            threadFinished = False
            threadGetContact.Start()
            Dim starttime As Double = Microsoft.VisualBasic.DateAndTime.Timer
            Dim swTimer As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
            Dim isTimeout As Boolean
            Do Until threadFinished = True
                If swTimer.Elapsed.TotalSeconds > Timeout Then
                    isTimeout = True
                    Exit Do
                End If
                System.Threading.Thread.Sleep(100)
            Loop

            Try
                If isTimeout Then
                    log_add("SERVER", "International Web Lookup timed out!")
                Else
                    If Result.Length > 0 Then
                        log_add("SERVER", "International Web Lookup took " & (Microsoft.VisualBasic.DateAndTime.Timer - starttime) & " sec" & " Phone: " & args(0) & "(" & args(2) & ") ---> results found")
                    Else
                        log_add("SERVER", "International Web Lookup took " & (Microsoft.VisualBasic.DateAndTime.Timer - starttime) & " sec" & " Phone: " & args(0) & "(" & args(2) & ") ---> no results")
                    End If
                End If
            Catch
            End Try
        Catch
        End Try
    End Sub
    Public Sub GetContactAsnych()
        Try
            Dim tThis As Type
            tThis = gAssembly.GetType("PolyPhoneLocatorService")
            If PPL2 Is Nothing Then
                PPL2 = gAssembly.CreateInstance("PolyPhoneLocatorService")
                PPL2.appPathData = appPathData
            End If
            Result = tThis.InvokeMember("GetContact", System.Reflection.BindingFlags.InvokeMethod Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance, _
                            Nothing, PPL2, Myargs)
            tThis = Nothing
        Catch
        End Try

        threadFinished = True
    End Sub

End Class
