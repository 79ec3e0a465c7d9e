Imports System.Net
Imports System.Net.Sockets
Imports System.Web
Imports System.Text

''' <summary>
''' Serves one accepted TCP connection as a small HTTP server. StartProcess starts a worker thread
''' that runs ProcessRequest, which reads the raw request from clientSocket, checks the remote
''' address with LicenseRA.isIPallowed, turns the GET or POST line into a path relative to appPath,
''' and picks a handler from the content type of the path's extension. Static files go through
''' RequestExecuteFile, XML and WML paths through RequestExecuteXML, and other paths through
''' RequestExecute, which parses query parameters into a clsWebParam and builds the home, search or
''' map page. sendHTMLResponse writes the status line, headers and body, then shuts down and closes
''' the socket, so an instance answers a single request. The script and logo fragments are built
''' once by the constructor and reused by the page builders.
''' </summary>
Public Class clsWebClient

	''' <summary>
	''' Every read and write of the request goes through this socket. It must be assigned before
	''' StartProcess, because ProcessRequest reads from it at once and sendHTMLResponse shuts it
	''' down and closes it after the reply.
	''' </summary>
	Public clientSocket As Socket
	Public clientThread As Threading.Thread
	''' <summary>
	''' The array has slots 0 to 50, and StartProcess rotates through slots 1 to 49. A slot is
	''' overwritten while its earlier thread may still be running; that thread keeps running,
	''' because the array only holds a reference to it.
	''' </summary>
	Public clientThread2(50) As Threading.Thread
	Private ReceiveParam(50) As clsReceiveParam
	''' <summary>
	''' Rotating slot index for clientThread2. It is incremented before use and reset to 1 once it
	''' reaches 50, so successive calls use 1, 2, …, 49, 1, …
	''' </summary>
	Public clientThread2count As Integer = 0

	''' <summary>
	''' These fragments are filled once by CreateScriptArea from the constructor. Page builders
	''' insert them with ToString, so each page repeats the same script and logo text. SBHTMLLogo
	''' captures LicenseRA.LicenseMessage at construction, so a later change to that message only
	''' shows in instances created afterwards.
	''' </summary>
	Private SBScriptLogon As StringBuilder
	Private SBScriptSearch As StringBuilder
	Private SBScriptRefresh As StringBuilder
	Private SBHTMLLogo As StringBuilder
	Private SBHTMLRemoteAgent As StringBuilder

	''' <summary>
	''' Cleared at the end of ProcessRequest on every path, including after a 400, a 403 or a caught
	''' exception.
	''' </summary>
	Public boolRequestinProgress As Boolean

	Public ReadDeviceFiles As clsReadDeviceFiles
	''' <summary>
	''' Used only as the encoding name in the XML declaration of the AASTRA and CISCO pages.
	''' sendHTMLResponse encodes every string body as UTF-8 regardless, so the declared name and the
	''' actual bytes match only while this stays "UTF-8".
	''' </summary>
	Public gEncoding As String = "UTF-8"

	''' <summary>
	''' Selects the markup dialect in the Create*XML builders. AASTRA and CISCO produce phone screen
	''' XML, AASTRA_WML produces WML cards, and ADDIN produces a plain &lt;xml&gt; list of
	''' &lt;Item&gt; elements.
	''' </summary>
	Private Enum enumXMLType
		AASTRA
		AASTRA_WML
		CISCO
		ADDIN
	End Enum


	''' <summary>
	''' Hands the request to a new thread and returns immediately, so the caller is not blocked
	''' while the request is read, looked up and answered. If creating or starting the thread
	''' throws, the exception is swallowed and nothing in this class reads or answers the socket.
	''' </summary>
	Public Sub StartProcess()

		If True Then
			'process with new thread; first only one. next prebuilt some threads in loop
			Try
				' Worked sequence: counter 48 becomes 49 and uses slot 49. The next call raises it
				' to 50, the check resets it to 1, and that call uses slot 1.
				clientThread2count += 1
				If clientThread2count >= 50 Then clientThread2count = 1
				Dim icount As Integer = clientThread2count
				' Every thread started here runs ProcessRequest on this same instance and
				' therefore on the same clientSocket field. One instance is expected to serve one
				' connection.
				Me.clientThread2(icount) = New Threading.Thread(New Threading.ThreadStart(AddressOf ProcessRequest))
				Me.clientThread2(icount).Start()
			Catch
			End Try

		End If

		If False Then
			'process with the receiving thread
			Dim dblStartTime As Double = Timer
			ProcessRequest()
			Dim dblNeeded As Double = Timer - dblStartTime
		End If


		If False Then
			Try
				clientThread2count += 1
				If clientThread2count >= 50 Then clientThread2count = 0
				Dim icount As Integer = clientThread2count
				ReceiveParam(icount) = New clsReceiveParam
				ReceiveParam(icount).count = Me.clientSocket.Receive(ReceiveParam(icount).bytes, 0, Me.clientSocket.Available, SocketFlags.None)
				Me.clientThread2(icount) = New Threading.Thread(New Threading.ParameterizedThreadStart(AddressOf ProcessRequest2))
				Me.clientThread2(icount).Start(ReceiveParam(icount))
			Catch
			End Try
		End If

	End Sub


	''' <summary>
	''' Reads one request, validates the caller, derives the request path and content type,
	''' dispatches to a handler and sends the reply. Any exception is logged and the socket is
	''' closed if it is still connected. boolRequestinProgress is reset at the end in all cases.
	''' </summary>
	Protected Sub ProcessRequest()

		'----variables for sending
		Dim bytesResult() As Byte
		Dim httpGETResponse As String = Nothing
		Dim strContentType As String = ""


		'-----variables for receiving
		Dim bytesRequest(4096) As [Byte]
		Dim strRequest As String = Nothing
		Dim intRequestCount As Integer
		Dim requestHTMLHeader As String = "GET"
		Dim strRoot As String = ""
		Dim strRequestCommand As String = "Command=Logon"
		Dim strRequestInternalPath As String = ""

		'------statistics variables
		Dim strRemoteIPshown As String = ""
		Dim strRemoteDNS As String = ""
		Dim strRequestFile As String = ""

		'-----incoming request from remoteAgent (POST) root path
		Dim sarr() As String
		Dim sarrPost() As String
		Dim i As Integer
		Try
			' The request text accumulates here across receive iterations. Bytes are decoded with
			' Encoding.Default, the system ANSI code page. Percent-encoded values are decoded
			' later, as UTF-8, by HttpUtility.UrlDecode in the Request* handlers.
			strRequest = ""

			' In .NET a ReceiveTimeout of 0 means no timeout, so the first Receive blocks until
			' data arrives or the peer closes.
			Me.clientSocket.ReceiveTimeout = 0

			'receive, bis alles da ist, wenn POST auf sehr lahmer leitung
			'receive, bis alles da ist, wenn GET schnell alles kpl.
			Dim intcount As Integer = 0
			' Reads until no more bytes are pending after a short pause. A GET that arrives in one
			' segment needs one Receive, a 10 ms sleep, finds Available at 0 and stops. A first
			' chunk starting with POST waits 300 ms so that a slowly sent body can arrive. Bytes
			' that arrive only after the pause are not part of the request.
			Do
				intcount += 1
				intRequestCount = Me.clientSocket.Receive(bytesRequest)
				' If the peer closed without sending, Receive returns 0 and nothing is added.
				' strRequest stays empty, its first line is neither GET nor POST, and the client
				' is sent the 400 branch.
				strRequest += System.Text.Encoding.Default.GetString(bytesRequest, 0, intRequestCount)
				'sleep ony for POST, if first access (so that really everything is transfered
				If strRequest.StartsWith("POST") And intcount = 1 Then
					System.Threading.Thread.Sleep(300)
				Else
					System.Threading.Thread.Sleep(10)
				End If
			Loop While Me.clientSocket.Available > 0

			Try
			Catch
			End Try
			strRoot = Me.clientSocket.LocalEndPoint.ToString


			'------setting standard flags and request information-----
			strRoot = ""
			' Becomes the whole path when a request targets "/" or has no path. RequestExecute
			' then parses it like any other Command= parameter.
			strRequestCommand = "Command=Logon"
			strRequestInternalPath = ""

			'------Statistics information

			Dim REP As System.Net.IPEndPoint = CType(Me.clientSocket.RemoteEndPoint, System.Net.IPEndPoint)
			Dim RemoteIPAdress As System.Net.IPAddress = REP.Address

			' A DNS name is resolved for every request. It is used only in the trace lines written
			' by TraceAccessWriteToFile.
			strRemoteDNS = clsGeneral.DNSgetNamewithList(RemoteIPAdress.ToString)

			' Addresses that LicenseRA rejects go to the 403 branch at the end and are never
			' parsed.
			If LicenseRA.isIPallowed(RemoteIPAdress, False) = True Then

				sarr = strRequest.Trim.Split(" ")
				' Splits on CRLF, so sarr(0) is the request line, for example "GET /Web/search.png
				' HTTP/1.1".
				sarr = Split(strRequest.Trim, vbCrLf)


				' The method match ignores case, so "get /x HTTP/1.1" is treated as a GET.
				If sarr(0).StartsWith("GET", StringComparison.OrdinalIgnoreCase) = True Then
					'process GET method-----------------------------------------------------------------

					requestHTMLHeader = "GET"

					'---------extract request from GET--------
					Dim s() As String = sarr(0).Split(" ")
					' The path is rebuilt from every token between the method and the protocol. A
					' path containing literal spaces therefore survives: "GET /a b.png HTTP/1.1"
					' yields " /a b.png", which Trim turns into "/a b.png". A line with only two
					' tokens has an empty loop and an empty path.
					strRequestFile = ""
					For i = 1 To UBound(s) - 1
						strRequestFile &= " " & s(i)
					Next
					strRequestFile = strRequestFile.Trim

					' Removes a single leading slash, so "/Web/PD_General.css" becomes
					' "Web/PD_General.css", the form RequestExecuteFile and RequestExecuteXML
					' expect.
					If strRequestFile.StartsWith("/") Then strRequestFile = strRequestFile.Substring(1)
					' A directory or empty path gets the default command appended, so "/" becomes
					' "Command=Logon" and "Web/" becomes "Web/Command=Logon".
					If strRequestFile.EndsWith("/") Or strRequestFile.Equals("") Then strRequestFile &= strRequestCommand
					strRequestFile = strRoot & strRequestFile
					Dim arrRequestFile() As String
					' The content type is taken only from the part before "?", so a query cannot
					' change it. "Aastra/XML/Search.xml?SearchFor=ab" gives
					' "Aastra/XML/Search.xml" and text/xml. "?Command=Search" gives an empty part,
					' which maps to text/plain and is handled as HTML.
					arrRequestFile = Split(strRequestFile, "?")
					strContentType = getContentType(arrRequestFile(0))


				ElseIf sarr(0).StartsWith("POST", StringComparison.OrdinalIgnoreCase) = True Then

					'process POST method-----------------------------------------------------------------
					requestHTMLHeader = "POST"
					TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   " & requestHTMLHeader & "   " & strRequestFile)


					strRemoteIPshown = ""


					'---------extract request from POST
					Dim s() As String = sarr(0).Split(" ")
					strRequestFile = ""
					For i = 1 To UBound(s) - 1
						strRequestFile &= " " & s(i)
					Next
					strRequestFile = strRequestFile.Trim

					If strRequestFile.StartsWith("/") Then strRequestFile = strRequestFile.Substring(1)
					If strRequestFile.EndsWith("/") Or strRequestFile.Equals("") Then strRequestFile &= strRequestCommand
					Dim arrRequestFile() As String
					arrRequestFile = Split(strRequestFile, "?")
					strContentType = getContentType(arrRequestFile(0))

					' The trailing "&" joins the path to the body. For example, path
					' "Aastra/WML/search.wml" with body "searchfor=abc" becomes
					' "Aastra/WML/search.wml&searchfor=abc". The handlers split POST requests on
					' "&", so the path becomes the first element and each body field gets its own
					' element.
					strRequestFile = strRoot & strRequestFile & "&"

					Dim arrRequest() As String
					' The body is taken as the text after the last blank line. A request with an
					' empty body has its final blank line removed by Trim, leaves a single
					' element, and is passed on as the path with its trailing "&".
					arrRequest = Split(strRequest.Trim, vbCrLf & vbCrLf)

					Try
						If UBound(arrRequest) >= 1 Then
							strRequestInternalPath = strRequestFile & arrRequest(UBound(arrRequest))
						Else
							strRequestInternalPath = strRequestFile
						End If
					Catch
					End Try

					If strRequestInternalPath.StartsWith("/") Then
						strRequestInternalPath = strRequestInternalPath.Substring(1) & "&"
					End If
					' From here on, the path with its attached body is what the dispatch below
					' classifies, passes to the handlers and writes to the logs.
					strRequestFile = strRequestInternalPath


				Else
					'wrong HTTP request send
					TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   400_Bad_Request   " & strRequestFile)
					' The "Error\" prefix tells sendHTMLResponse to use the text after the
					' backslash as the HTTP status line. The body is empty.
					strRequestFile = strRoot & "Error\400 Bad Request"
					sendHTMLResponse(strRequestFile)
					log_add("TCP", "HTTP: Sent 400 Bad Request: " & strRequestFile)
					' Leaves the Try without dispatching, but still reaches the reset of
					' boolRequestinProgress below.
					Exit Try
				End If

				'--------process individual commands-------------

				If strContentType.StartsWith("image") Then
					' RequestExecuteFile returns Nothing for a missing, empty or out-of-tree file.
					' sendHTMLResponse then encodes the default empty string, so the client gets a
					' 200 with Content-Length 0.
					bytesResult = RequestExecuteFile(strRequestFile)
					sendHTMLResponse(strRequestFile, "", bytesResult)
					log_add("TCP", "HTTP: Image sent for " & requestHTMLHeader & " request: " & strRequestFile)

				ElseIf strContentType.StartsWith("application/octet-stream") Then
					bytesResult = RequestExecuteFile(strRequestFile)
					sendHTMLResponse(strRequestFile, "", bytesResult)
					log_add("TCP", "HTTP: octet-stream sent for " & requestHTMLHeader & " request: " & strRequestFile)

				ElseIf strContentType.StartsWith("text/css") Then
					bytesResult = RequestExecuteFile(strRequestFile)
					sendHTMLResponse(strRequestFile, "", bytesResult)
					log_add("TCP", "HTTP: CSS style sheet sent for " & requestHTMLHeader & " request: " & strRequestFile)

				ElseIf strContentType.StartsWith("application/javascript") Then
					'js script open
					bytesResult = RequestExecuteFile(strRequestFile)
					' The explicit type replaces the application/javascript that getContentType
					' would give. It also makes sendHTMLResponse add the Accept-Ranges header.
					sendHTMLResponse(strRequestFile, "", bytesResult, "text/javascript")
					log_add("TCP", "HTTP: js javascript file sent for " & requestHTMLHeader & " request: " & strRequestFile)

				ElseIf strContentType.StartsWith("text/xml") Then
					TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   " & requestHTMLHeader & "   " & strRequestFile)

					' RequestExecuteXML returns an empty string when no known XML path prefix
					' matched. That empty body is still sent with status 200.
					httpGETResponse = RequestExecuteXML(strRequestFile, requestHTMLHeader)
					' Forces text/xml, so .wml paths are also served with this content type.
					sendHTMLResponse(strRequestFile, httpGETResponse, Nothing, "text/xml")
					log_add("TCP", "HTTP: Sent XML for " & requestHTMLHeader & " request: " & strRequestFile)

				Else
					'html request---------------------
					TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   " & requestHTMLHeader & "   " & strRequestFile)

					' Everything not classified above ends here, including plain command paths
					' such as "Command=Search".
					httpGETResponse = RequestExecute(strRequestFile, requestHTMLHeader)
					sendHTMLResponse(strRequestFile, httpGETResponse)
					log_add("TCP", "HTTP: Sent HTML for " & requestHTMLHeader & " request: " & strRequestFile)
				End If

			Else
				' Forbidden callers get the 403 status line with an empty body. The trace entry is
				' written after the reply has been sent.
				strRequestFile = strRoot & "Error\403 Forbidden"
				sendHTMLResponse(strRequestFile)
				log_add("TCP", "HTTP: Sent 403 Forbidden: " & strRequestFile)

				'Trace Access
				TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   " & "403_Forbidden   " & strRequestFile)

			End If

		Catch ex As Exception

			' sendHTMLResponse may already have closed the socket. The Connected check keeps a
			' second Close from being attempted on a closed connection.
			log_add("TCP", "HTTP: Exception at request: " & strRequestFile & "---" & ex.Message)
			If Me.clientSocket.Connected = True Then Me.clientSocket.Close(100)
		End Try

		' Runs after every path through the Try above, because all exceptions are caught inside
		' it.
		Me.boolRequestinProgress = False

	End Sub
	''' <summary>
	''' Parses and dispatches like ProcessRequest, but the request bytes come from a clsReceiveParam
	''' filled before the thread starts, not from a receive loop. Its dispatch has no
	''' application/octet-stream branch, so an .msi path falls through to the HTML handler.
	''' </summary>
	Protected Sub ProcessRequest2(ByVal objReceiveParam As Object)

		'----variables for sending
		Dim bytesResult() As Byte
		Dim httpGETResponse As String = ""
		Dim strContentType As String = ""


		'-----variables for receiving
		Dim intRequestCount As Integer
		Dim strRequest As String = Nothing
		Dim requestHTMLHeader As String = "GET"
		Dim strRoot As String = ""
		Dim strRequestCommand As String = "Command=Logon"
		Dim strRequestInternalPath As String = ""
		Dim strRequestFile As String = ""

		'------statistics variables
		Dim strRemoteIPshown As String = ""
		Dim strRemoteDNS As String = ""

		Dim ReceiveParam As clsReceiveParam = CType(objReceiveParam, clsReceiveParam)

		'-----incoming request from remoteAgent (POST) root path
		Dim sarr() As String
		Dim sarrPost() As String
		Dim i As Integer
		Try
			strRequest = ""
			' Only the first ReceiveParam.count bytes are decoded. Buffer bytes beyond that count
			' are ignored.
			strRequest &= System.Text.Encoding.Default.GetString(ReceiveParam.bytes, 0, ReceiveParam.count)
			strRoot = Me.clientSocket.LocalEndPoint.ToString


			'------setting standard flags and request information-----
			strRoot = ""
			strRequestCommand = "Command=Logon"
			strRequestInternalPath = ""

			'------Statistics information

			Dim REP As System.Net.IPEndPoint = CType(Me.clientSocket.RemoteEndPoint, System.Net.IPEndPoint)
			Dim RemoteIPAdress As System.Net.IPAddress = REP.Address
			strRemoteDNS = clsGeneral.DNSgetNamewithList(RemoteIPAdress.ToString)

			If LicenseRA.isIPallowed(RemoteIPAdress, False) = True Then

				sarr = strRequest.Trim.Split(" ")
				sarr = Split(strRequest.Trim, vbCrLf)


				If sarr(0).StartsWith("GET", StringComparison.OrdinalIgnoreCase) = True Then
					'process GET method-----------------------------------------------------------------

					requestHTMLHeader = "GET"

					Dim s() As String = sarr(0).Split(" ")
					strRequestFile = ""
					For i = 1 To UBound(s) - 1
						strRequestFile &= " " & s(i)
					Next
					strRequestFile = strRequestFile.Trim

					If strRequestFile.StartsWith("/") Then strRequestFile = strRequestFile.Substring(1)
					If strRequestFile.EndsWith("/") Or strRequestFile.Equals("") Then strRequestFile &= strRequestCommand
					strRequestFile = strRoot & strRequestFile
					Dim arrRequestFile() As String
					arrRequestFile = Split(strRequestFile, "?")
					strContentType = getContentType(arrRequestFile(0))


				ElseIf sarr(0).StartsWith("POST", StringComparison.OrdinalIgnoreCase) = True Then

					'process POST method-----------------------------------------------------------------
					requestHTMLHeader = "POST"
					TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   " & requestHTMLHeader & "   " & strRequestFile)


					strRemoteIPshown = ""


					Dim s() As String = sarr(0).Split(" ")
					strRequestFile = ""
					For i = 1 To UBound(s) - 1
						strRequestFile &= " " & s(i)
					Next
					strRequestFile = strRequestFile.Trim

					If strRequestFile.StartsWith("/") Then strRequestFile = strRequestFile.Substring(1)
					If strRequestFile.EndsWith("/") Or strRequestFile.Equals("") Then strRequestFile &= strRequestCommand
					Dim arrRequestFile() As String
					arrRequestFile = Split(strRequestFile, "?")
					strContentType = getContentType(arrRequestFile(0))

					strRequestFile = strRoot & strRequestFile & "&"

					Dim arrRequest() As String
					arrRequest = Split(strRequest.Trim, vbCrLf & vbCrLf)

					Try
						If UBound(arrRequest) >= 1 Then
							strRequestInternalPath = strRequestFile & arrRequest(UBound(arrRequest))
						Else
							strRequestInternalPath = strRequestFile
						End If
					Catch
					End Try

					If strRequestInternalPath.StartsWith("/") Then
						strRequestInternalPath = strRequestInternalPath.Substring(1) & "&"
					End If
					strRequestFile = strRequestInternalPath


				Else
					'wrong HTTP request send
					TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   400_Bad_Request   " & strRequestFile)
					strRequestFile = strRoot & "Error\400 Bad Request"
					sendHTMLResponse(strRequestFile)
					log_add("TCP", "HTTP: Sent 400 Bad Request: " & strRequestFile)
					Exit Try
				End If

				'--------process individual commands-------------

				If strContentType.StartsWith("image") Then
					bytesResult = RequestExecuteFile(strRequestFile)
					sendHTMLResponse(strRequestFile, "", bytesResult)
					log_add("TCP", "HTTP: Image sent for " & requestHTMLHeader & " request: " & strRequestFile)

				ElseIf strContentType.StartsWith("text/css") Then
					bytesResult = RequestExecuteFile(strRequestFile)
					sendHTMLResponse(strRequestFile, "", bytesResult)
					log_add("TCP", "HTTP: CSS styyle sheet sent for " & requestHTMLHeader & " request: " & strRequestFile)

				ElseIf strContentType.StartsWith("application/javascript") Then
					'js script open
					bytesResult = RequestExecuteFile(strRequestFile)
					sendHTMLResponse(strRequestFile, "", bytesResult, "text/javascript")
					log_add("TCP", "HTTP: js javascript file sent for " & requestHTMLHeader & " request: " & strRequestFile)

				ElseIf strContentType.StartsWith("text/xml") Then
					TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   " & requestHTMLHeader & "   " & strRequestFile)

					httpGETResponse = RequestExecuteXML(strRequestFile, requestHTMLHeader)
					sendHTMLResponse(strRequestFile, httpGETResponse, Nothing, "text/xml")
					log_add("TCP", "HTTP: Sent XML for " & requestHTMLHeader & " request: " & strRequestFile)

				Else
					'html request---------------------
					TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   " & requestHTMLHeader & "   " & strRequestFile)

					httpGETResponse = RequestExecute(strRequestFile, requestHTMLHeader)
					sendHTMLResponse(strRequestFile, httpGETResponse)
					log_add("TCP", "HTTP: Sent HTML for " & requestHTMLHeader & " request: " & strRequestFile)
				End If

			Else
				strRequestFile = strRoot & "Error\403 Forbidden"
				sendHTMLResponse(strRequestFile)
				log_add("TCP", "HTTP: Sent 403 Forbidden: " & strRequestFile)

				'Trace Access
				TraceAccessWriteToFile(RemoteIPAdress.ToString & "   " & strRemoteDNS & "   " & "403_Forbidden   " & strRequestFile)
			End If

		Catch ex As Exception

			log_add("TCP", "HTTP: Exception at request: " & strRequestFile & "---" & ex.Message)
			If Me.clientSocket.Connected = True Then Me.clientSocket.Close(100)
		End Try

		Me.boolRequestinProgress = False

	End Sub
	' -------part of request

	Private Function RequestRoute(ByVal WP As clsWebParam) As String

		' Builds the map, route or latitude page from an HTML template under appPath\Web. It
		' resolves a target record pbd1 (local directory hit, online lookup, or the Address
		' parameter), fills the template's table and %[…]% placeholders, and returns the page
		' text, or "" if the template could not be read.
		Dim arrResult As New ArrayList
		Dim arrRoute As New ArrayList
		Dim intFindHits As Integer
		Dim intCounter As Integer = 0
		' The zoom value written into %[Zoom]%. It is 16 by default, 4 once the online lookup
		' finds a country label, and 10 when a non-empty region follows.
		Dim intPartLevel As Integer = 16
		Dim pbd1 As AllPhoneBooks.strucPhonebookData = Nothing


		Try


			' A search that looks like a phone number is resolved to names with FindName. Anything
			' else is treated as a name and resolved to numbers with FindNumber.
			If WP.sSearch.Length > 0 Then
				Dim a As clsGeneral.enumAddressType
				a = clsGeneral.getAddresstype(WP.sSearch)
				If a = clsGeneral.enumAddressType.Phonenumber Then
					arrResult = FindName(WP.sSearch, False)
				Else
					arrResult = FindNumber(WP.sSearch, SettingsBS.NameSearchMethod, Nothing)
				End If
			ElseIf WP.sSearch.Length > 0 Then
				arrResult = FindNumber(WP.sSearch, SettingsBS.NameSearchMethod, Nothing)
			End If
		Catch
		End Try

		'try to locate the number online
		If arrResult.Count <= 0 _
		And WP.sSearch.Length > SettingsBS.intMaxDigitInternalNumber Then

			' The online lookup runs only when the local search found nothing and the search text
			' is longer than intMaxDigitInternalNumber. With a limit of 4, "1234" stays local only
			' and "0123456" goes online.
			Try
				Dim strSearchAddressInput As String
				' The number is normalised by prepare_number_incoming before it is classified and
				' put into the lookup address.
				strSearchAddressInput = prepare_number_incoming(WP.sSearch, SettingsBS.boolCutAccessCode, True, Nothing)

				'check if address or number
				Dim a As clsGeneral.enumAddressType
				a = clsGeneral.getAddresstype(strSearchAddressInput)

				If a = clsGeneral.enumAddressType.Phonenumber Then

					Dim I As Integer
					Dim strName As String = ""
					Dim strURL As String

					' The lookup address is a fixed page address with the normalised number
					' appended.
					strURL = "http://www.tp2location.com/" & strSearchAddressInput
					Dim mywebRequest As System.Net.HttpWebRequest
					mywebRequest = System.Net.WebRequest.Create(strURL)
					' Caching is disabled and the timeout is 5 seconds. A timeout or HTTP error
					' makes GetResponse throw. The surrounding Catch then leaves pbd1 as Nothing,
					' and the Address parameter fallback below is used.
					mywebRequest.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
					mywebRequest.Timeout = 5000

					'check proxy.ini for file
					Dim uri As Uri
					Dim wp2 As New WebProxy
					' A proxy is set only when strProxyURL parses as a Uri. An empty or malformed
					' setting throws, is caught, and the request keeps its default proxy.
					Try
						uri = New Uri(SettingsBS.strProxyURL.Trim)
						wp2.Address = uri
						mywebRequest.Proxy = wp2
					Catch
					End Try

					mywebRequest.Method = "GET"
					Dim myResponseReader As HttpWebResponse
					myResponseReader = mywebRequest.GetResponse
					Dim myReader As IO.StreamReader
					myReader = New IO.StreamReader(myResponseReader.GetResponseStream)
					Dim response As String = myReader.ReadToEnd()
					Dim htmlresponse As clsMyHTML

					' clsMyHTML turns the response into the arrData sequence whose Value fields
					' are scanned below.
					htmlresponse = New clsMyHTML(response)

					Dim html As clsMyHTML.clsHTMLData
					Dim strCountry As String = ""
					Dim strArea As String = ""
					Dim boolFoundState As Boolean = False
					' Label-driven scan: the value two elements after a "Country" label is taken
					' as the country. The value two elements after a label starting with "Region"
					' is taken as the region, and the scan stops there. The per-item Try absorbs
					' the index overflow when a label sits within two elements of the end.
					For I = 0 To htmlresponse.arrData.Count - 1
						Try
							html = htmlresponse.arrData(I)
							If html.Value.Trim = "Country" Then
								html = htmlresponse.arrData(I + 2)
								strCountry = html.Value
								strCountry = strCountry.Replace("&nbsp;", "").Trim
								If strCountry.Length >= 0 Then
									intPartLevel = 4
								End If
							End If
							If html.Value.StartsWith("Region") Then
								html = htmlresponse.arrData(I + 2)
								strArea = html.Value
								strArea = strArea.Replace("&nbsp;", "").Trim
								If strArea.Length > 0 Then
									intPartLevel = 10
								End If

								boolFoundState = True
								Exit For
							End If
						Catch
						End Try
					Next
					' The result is "Country Region" trimmed, so a country with an empty region
					' gives just the country name.
					If strCountry.Length > 0 Then
						pbd1 = New AllPhoneBooks.strucPhonebookData
						pbd1.Address = strCountry & " " & strArea
						pbd1.Address = pbd1.Address.Trim
					End If
				End If
			Catch
			End Try
		ElseIf arrResult.Count > 0 Then
			' With local hits, the first record of the FindName or FindNumber result becomes the
			' target.
			pbd1 = arrResult(0)
		End If

		Dim pbd2 As AllPhoneBooks.strucPhonebookData
		Dim PageContent As String = ""
		Dim SReader As IO.StreamReader = Nothing
		Try

			'search for completion
			If pbd1 Is Nothing Then
				' With no target found, an empty record is used. If the request carried an Address
				' parameter, a record holding only that address is used instead.
				pbd1 = New AllPhoneBooks.strucPhonebookData

				If WP.sAddress.Length > 0 Then
					pbd1 = New AllPhoneBooks.strucPhonebookData
					pbd1.Address = WP.sAddress
				End If
			End If

			Dim strCommand As String
			' ROUTE becomes ROUTE2 when MapRouteStartAddress holds more than one "||"-separated
			' address. "A||B" splits into two entries with upper bound 1 and switches. "A" alone
			' keeps the single-route template.
			strCommand = WP.sCommand.ToUpper
			If strCommand = "ROUTE" Then
				Dim strMW() As String
				strMW = SettingsBS.MapRouteStartAddress.Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
				If strMW.GetUpperBound(0) > 0 Then
					WP.sCommand = "ROUTE2"
				End If
			End If

			'select template file 
			Try
				Dim strCommand2 As String
				strCommand2 = WP.sCommand.ToUpper
				If strCommand2 = "ROUTE" Then
					SReader = New IO.StreamReader(appPath & "Web\Template_GMapRoute.html")
					PageContent = SReader.ReadToEnd
				ElseIf strCommand2 = "ROUTE2" Then
					Dim strMW() As String
					strMW = SettingsBS.MapRouteStartAddress.Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
					'second address

					Dim strHomeRoute As String
					Dim pbd_home As AllPhoneBooks.strucPhonebookData
					Dim intHomeCounter As Integer = 0

					' Each configured start address becomes a record named "Home 1", "Home 2", and
					' so on. These records are the rows of the route table.
					For Each strHomeRoute In strMW

						intHomeCounter += 1
						pbd_home = New AllPhoneBooks.strucPhonebookData
						pbd_home.Address = strHomeRoute

						pbd_home.Name = "Home " & intHomeCounter
						arrRoute.Add(pbd_home)
					Next

					' clsMainCoordinate fills each record's Coordinates for the way to the target
					' address. The records are then sorted and written out.
					Dim gmc As New clsMainCoordinate(arrRoute)
					gmc.TargetAddress = pbd1.Address
					gmc.FillCoordinates3()

					SReader = New IO.StreamReader(appPath & "Web\Template_GMapRoute2.html")
					PageContent = SReader.ReadToEnd
					'sort by distance if it was calculated, otherwise by duration

					Try
						' Rows are ordered by distance when distances were calculated, otherwise
						' by duration. A failing comparer leaves the order as filled.
						If gmc.DistanceWasCalculated = True Then
							Dim com As New DistanceComparer()
							arrRoute.Sort(com)
						Else
							Dim com As New DurationComparer()
							arrRoute.Sort(com)
						End If
					Catch
					End Try


					Dim stbCoo As New StringBuilder
					Try

						For Each pbd2 In arrRoute
							intFindHits += 1

							' A row without a start address but with positive latitude and
							' longitude shows the raw coordinates. Commas become dots, so 48,1 and
							' 11,5 in a comma-decimal culture print as "48.1, 11.5". The row is
							' also flagged as StartAddressIsCoordinate.
							If pbd2.Coordinates.StartAddress.Length = 0 And pbd2.Coordinates.StartLatitude > 0 And pbd2.Coordinates.StartLongitude > 0 Then
								pbd2.Coordinates.StartAddress = pbd2.Coordinates.StartLatitude.ToString.Replace(",", ".") & ", " & pbd2.Coordinates.StartLongitude.ToString.Replace(",", ".")
								pbd2.Coordinates.StartAddressIsCoordinate = True
							End If


							intCounter += 1
							' Row classes alternate starting with odd: counter 1 gives "odd", 2
							' gives "even", 3 gives "odd".
							If intCounter Mod 2 > 0 Then
								stbCoo.AppendLine("<tr class=""odd"">")
							Else
								stbCoo.AppendLine("<tr class=""even"">")
							End If

							stbCoo.AppendLine("<td>")
							stbCoo.AppendLine(intFindHits & ".")
							stbCoo.AppendLine("</td>")
							stbCoo.AppendLine("<td>")
							stbCoo.AppendLine(pbd2.Coordinates.Distance)
							stbCoo.AppendLine("</td>")

							stbCoo.AppendLine("<td>")
							stbCoo.AppendLine(pbd2.Coordinates.Duration)
							stbCoo.AppendLine("</td>")

							stbCoo.AppendLine("<td class=""left"">")
							stbCoo.AppendLine(pbd2.Coordinates.StartAddress)
							stbCoo.AppendLine("</td>")

							stbCoo.AppendLine("<td>")
							' The map and route links call the template's showMap and showRoute
							' script functions with the row's start address and
							' SettingsBS.StartTarget. Both links are labelled with arrRes entry
							' 1883.
							stbCoo.AppendLine("<a id=""maplink" & intCounter & """ href=""JavaScript:showMap('" & pbd2.Coordinates.StartAddress & "','" & SettingsBS.StartTarget & "')"">" & arrRes(SettingsBS.resvar, 1883))
							stbCoo.AppendLine("</td>")

							stbCoo.AppendLine("<td>")
							stbCoo.AppendLine("<a id=""routelink" & intCounter & """ href=""JavaScript:showRoute('" & pbd2.Coordinates.StartAddress & "','" & SettingsBS.StartTarget & "')"">" & arrRes(SettingsBS.resvar, 1883))
							stbCoo.AppendLine("</td>")

							' Rows with StatusError get the error class. Status texts starting
							' with "Google" are additionally wrapped in a link to the Maps API
							' documentation.
							If pbd2.Coordinates.StatusError = True Then
								stbCoo.AppendLine("<td class=""error"">")
								If pbd2.Coordinates.StatusText.StartsWith("Google", StringComparison.OrdinalIgnoreCase) = True Then
									stbCoo.AppendLine("<a target=""_blank"" href=""http://code.google.com/apis/maps/documentation/premier/"">" & pbd2.Coordinates.StatusText)
								Else
									stbCoo.AppendLine(pbd2.Coordinates.StatusText)
								End If
								stbCoo.AppendLine("</td>")
							Else
								stbCoo.AppendLine("<td class=""ok"">")
								stbCoo.AppendLine(pbd2.Coordinates.StatusText)
								stbCoo.AppendLine("</td>")
							End If

							stbCoo.AppendLine("</tr>")

						Next

						' Only the closing table tag is appended here, so the template must
						' contain the table opening at %[Route2Map]%. If building the rows throws,
						' the placeholder stays in the page unchanged.
						stbCoo.AppendLine("</table>")
						PageContent = PageContent.Replace("%[Route2Map]%", stbCoo.ToString)
					Catch ex As Exception
					End Try
				ElseIf strCommand2 = "LATITUDE" Then


					' LATITUDE lists all latitude users from Books, measured against the target
					' address.
					arrRoute = Books.GetAllLatitudeUsers()

					'create a clsMainCoordinate class for the latitude users
					Dim goc As New clsMainCoordinate(arrRoute)
					Dim gotargetlatlon As New clsLatitudeLongitude
					' The target is geocoded once with GetLatLon. The result is handed to
					' FillCoordinates as TargetLatLon so the users' coordinates can be compared
					' against it.
					gotargetlatlon = goc.GetLatLon(pbd1.Address)
					goc.TargetLatLon = gotargetlatlon
					goc.TargetAddress = pbd1.Address
					goc.FillCoordinates()


					SReader = New IO.StreamReader(appPath & "Web\Template_GMapRouteLatitude.html")
					PageContent = SReader.ReadToEnd

					Try
						If goc.DistanceWasCalculated = True Then
							Dim com As New DistanceComparer()
							arrRoute.Sort(com)
						Else
							Dim com As New DurationComparer()
							arrRoute.Sort(com)
						End If
					Catch
					End Try


					Dim stbCoo As New StringBuilder
					Try

						For Each pbd2 In arrRoute

							If pbd2.Coordinates.StartAddress.Length = 0 And pbd2.Coordinates.StartLatitude > 0 And pbd2.Coordinates.StartLongitude > 0 Then
								pbd2.Coordinates.StartAddress = pbd2.Coordinates.StartLatitude.ToString.Replace(",", ".") & ", " & pbd2.Coordinates.StartLongitude.ToString.Replace(",", ".")
								pbd2.Coordinates.StartAddressIsCoordinate = True
							End If


							intCounter += 1
							If intCounter Mod 2 > 0 Then
								stbCoo.AppendLine("<tr class=""odd"">")
							Else
								stbCoo.AppendLine("<tr class=""even"">")
							End If

							stbCoo.AppendLine("<td>")
							stbCoo.AppendLine(pbd2.Name)
							stbCoo.AppendLine("</td>")
							stbCoo.AppendLine("<td>")
							' The mailto body keeps the %[Address2]% and %[Name2]% placeholders.
							' They are filled by the placeholder pass further down, which works
							' only because that pass runs after this table has been inserted into
							' PageContent.
							stbCoo.AppendLine("<a href=""tel://" & pbd2.Number & """>" & arrRes(SettingsBS.resvar, 1893))
							If pbd2.Email.Length > 0 Then
								stbCoo.AppendLine(" / <a href=""mailto://" & pbd2.Email & "?subject=%[Address2]%&body=Power Directory%0D%0A%0D%0A%[Name2]%%0D%0A%[Address2]%0D%0A" & Now & """>" & arrRes(SettingsBS.resvar, 1902))
							End If
							stbCoo.AppendLine("</td>")
							stbCoo.AppendLine("<td>")
							stbCoo.AppendLine(pbd2.Coordinates.Distance)
							stbCoo.AppendLine("</td>")

							stbCoo.AppendLine("<td>")
							stbCoo.AppendLine(pbd2.Coordinates.Duration)
							stbCoo.AppendLine("</td>")

							stbCoo.AppendLine("<td class=""left"">")
							stbCoo.AppendLine(pbd2.Coordinates.StartAddress)
							stbCoo.AppendLine("</td>")

							stbCoo.AppendLine("<td>")
							stbCoo.AppendLine("<a id=""routelink" & intCounter & """ href=""JavaScript:openMaps2('" & pbd2.Coordinates.StartAddress & "')"">" & arrRes(SettingsBS.resvar, 1890))
							stbCoo.AppendLine("</td>")

							If pbd2.Coordinates.StatusError = True Then
								stbCoo.AppendLine("<td class=""error"">")
								If pbd2.Coordinates.StatusText.StartsWith("Google", StringComparison.OrdinalIgnoreCase) = True Then
									stbCoo.AppendLine("<a target=""_blank"" href=""http://code.google.com/apis/maps/documentation/premier/"">" & pbd2.Coordinates.StatusText)
								Else
									stbCoo.AppendLine(pbd2.Coordinates.StatusText)
								End If
								stbCoo.AppendLine("</td>")
							Else
								stbCoo.AppendLine("<td>")
								stbCoo.AppendLine(pbd2.Coordinates.StatusText)
								stbCoo.AppendLine("</td>")
							End If

							stbCoo.AppendLine("</tr>")

						Next


						stbCoo.AppendLine("</table>")
						PageContent = PageContent.Replace("%[LatitudeUsers]%", stbCoo.ToString)
					Catch ex As Exception
					End Try


				ElseIf strCommand2 = "LATITUDETEST" Then

					Dim l01 As New AllPhoneBooks.strucPhonebookData
					Dim l02 As New AllPhoneBooks.strucPhonebookData
					Dim l03 As New AllPhoneBooks.strucPhonebookData
					Dim l04 As New AllPhoneBooks.strucPhonebookData
					Dim l05 As New AllPhoneBooks.strucPhonebookData

					l01.Name = "tester01"
					l01.Coordinates.UserID = "TEST_USER_ID_1"

					l02.Name = "tester02"
					l02.Coordinates.UserID = "TEST_USER_ID_2"

					l03.Name = "tester03"
					l03.Coordinates.UserID = "TEST_USER_ID_3"

					l04.Name = "tester04"
					l04.Coordinates.UserID = "TEST_USER_ID_4"

					l05.Name = "tester05"
					l05.Coordinates.UserID = "TEST_USER_ID_5"
					arrRoute.Add(l01)
					arrRoute.Add(l02)
					arrRoute.Add(l03)
					arrRoute.Add(l04)
					arrRoute.Add(l05)

					Dim gmc As New clsMainCoordinate(arrRoute)
					gmc.TargetAddress = "1 Sample Street, 12345 Sampletown"
					gmc.FillCoordinates()

				ElseIf strCommand2 = "MAP" Then
					' MAP loads a template without any generated table. Only the placeholder pass
					' below changes it.
					SReader = New IO.StreamReader(appPath & "Web\Template_GMapMap.html")
					PageContent = SReader.ReadToEnd
				End If
				SReader.Close()

			Catch ex As Exception
				log_add("FILE", ex.Message)
			End Try

			Try
				' Each %[n]% placeholder is replaced by arrRes(resvar, n) for the same n. Entry 4
				' loses its colons, entry 1880 loses "Google Maps", and entries 1043 and 1531 lose
				' "&". If any lookup throws, the placeholders after it stay as they are.
				PageContent = PageContent.Replace("%[1881]%", arrRes(SettingsBS.resvar, 1881))
				PageContent = PageContent.Replace("%[1883]%", arrRes(SettingsBS.resvar, 1883))
				PageContent = PageContent.Replace("%[1885]%", arrRes(SettingsBS.resvar, 1885))
				PageContent = PageContent.Replace("%[1886]%", arrRes(SettingsBS.resvar, 1886))
				PageContent = PageContent.Replace("%[1887]%", arrRes(SettingsBS.resvar, 1887))
				PageContent = PageContent.Replace("%[1888]%", arrRes(SettingsBS.resvar, 1888))
				PageContent = PageContent.Replace("%[1020]%", arrRes(SettingsBS.resvar, 1020))
				PageContent = PageContent.Replace("%[417]%", arrRes(SettingsBS.resvar, 417))
				PageContent = PageContent.Replace("%[458]%", arrRes(SettingsBS.resvar, 458))
				PageContent = PageContent.Replace("%[4]%", arrRes(SettingsBS.resvar, 4).Replace(":", ""))
				PageContent = PageContent.Replace("%[97]%", arrRes(SettingsBS.resvar, 97))
				PageContent = PageContent.Replace("%[1902]%", arrRes(SettingsBS.resvar, 1902))
				PageContent = PageContent.Replace("%[1889]%", arrRes(SettingsBS.resvar, 1889))
				PageContent = PageContent.Replace("%[456]%", arrRes(SettingsBS.resvar, 456))
				PageContent = PageContent.Replace("%[1880]%", arrRes(SettingsBS.resvar, 1880).Replace("Google Maps", "").Trim)
				PageContent = PageContent.Replace("%[1004]%", arrRes(SettingsBS.resvar, 1004))
				PageContent = PageContent.Replace("%[1891]%", arrRes(SettingsBS.resvar, 1891))
				PageContent = PageContent.Replace("%[1043]%", arrRes(SettingsBS.resvar, 1043).Replace("&", ""))
				PageContent = PageContent.Replace("%[1531]%", arrRes(SettingsBS.resvar, 1531).Replace("&", ""))

			Catch
			End Try


			'search for activities

			Try
				' Address1 receives the raw start-address setting, including any "||" separators.
				PageContent = PageContent.Replace("%[Address1]%", SettingsBS.MapRouteStartAddress)
				If pbd1.Address.Trim.Length > 0 Then
					' The target address is XML-escaped, and CRLF line breaks are turned into
					' spaces so it stays on one line in the template.
					PageContent = PageContent.Replace("%[Address2]%", clsGeneral.FormatForXML(pbd1.Address.Replace(vbCrLf, " ")))
				Else
					PageContent = PageContent.Replace("%[Address2]%", "")
				End If

				Dim Name2 As String
				Name2 = " "
				' An empty name becomes a single space, so %[Name2]% never collapses to an empty
				' string.
				If pbd1.Name.Length > 0 Then
					Name2 = pbd1.Name
				End If
				PageContent = PageContent.Replace("%[Name2]%", Name2)

				PageContent = PageContent.Replace("%[Zoom]%", intPartLevel)
				' Only the four listed map types pass; anything else becomes ROADMAP. "satellite"
				' passes after ToUpper and is written as "google.maps.MapTypeId.SATELLITE".
				If Array.IndexOf(New String() {"ROADMAP", "SATELLITE", "HYBRID", "TERRAIN"}, WP.sMapType.ToUpper) < 0 Then
					WP.sMapType = "ROADMAP"
				End If

				PageContent = PageContent.Replace("%[StartTarget]%", SettingsBS.StartTarget)
				PageContent = PageContent.Replace("%[MapType]%", "google.maps.MapTypeId." & WP.sMapType.ToUpper)
				' For unit system "MI", every "UnitSystem.METRIC" in the template text is switched
				' to "UnitSystem.IMPERIAL". Other settings leave the template unchanged.
				Select Case SettingsBS.UnitSystem.ToUpper
					Case "MI"
						PageContent = PageContent.Replace("UnitSystem.METRIC", "UnitSystem.IMPERIAL")
					Case Else
				End Select
			Catch
			End Try
		Catch
		End Try

		Return PageContent
	End Function

	''' <summary>
	''' Runs the directory lookup for the search page and renders it with CreateSearchPage. An empty
	''' search goes to FindNumber with an empty string, filtered by the request's department, and
	''' the result is the full list paged by CreateSearchPage.
	''' </summary>
	Private Function RequestExecuteSearch(ByVal WP As clsWebParam) As String
		Dim arrResult As New ArrayList
		If WP.sSearch.Length > 0 Then
			Dim a As clsGeneral.enumAddressType
			a = clsGeneral.getAddresstype(WP.sSearch)
			If a = clsGeneral.enumAddressType.Phonenumber Then
				arrResult = FindName(WP.sSearch, True)
			Else
				arrResult = FindNumber(WP.sSearch, SettingsBS.NameSearchMethod, WP.Dept)
			End If
		Else
			arrResult = FindNumber(WP.sSearch, SettingsBS.NameSearchMethod, WP.Dept)
		End If
		Return CreateSearchPage(WP, arrResult)
	End Function

	''' <summary>
	''' Directory lookup for the phone and add-in XML endpoints. The result is rendered by
	''' CreateSearchPageXML in the dialect given by XMLType.
	''' </summary>
	Private Function RequestExecute_XML_Search(ByVal XMLP As clsXMLParam, ByVal XMLType As enumXMLType) As String
		Dim arrResult As New ArrayList
		If XMLType = enumXMLType.ADDIN Then
			Dim boolAllowsAskDirectoryCommand As Boolean
			' The add-in is served only with licence feature bit 2 or a date-validated licence.
			' Feature 3 gives 3 And 2 = 2 and is allowed. Feature 1 gives 0 and is allowed only
			' when hasValidationDate and isDateValid both hold.
			boolAllowsAskDirectoryCommand = (LicenseRA.RALicensesOption.Feature And 2) = 2 _
																Or (LicenseRA.RALicensesOption.hasValidationDate _
																And LicenseRA.RALicensesOption.isDateValid)


			If boolAllowsAskDirectoryCommand = False Then
				'fake the search result
				Dim txt As New StringBuilder
				txt.AppendLine("<xml>")
				txt.AppendLine("<Error>" & clsGeneral.FormatForXML(arrRes(SettingsBS.resvar, 1921)) & "</Error>")
				txt.AppendLine("</xml>")
				' Refused add-in calls get an <Error> element carrying arrRes entry 1921 instead
				' of any results.
				Return txt.ToString
			End If

		End If

		If XMLP.sSearch.Length > 0 Then
			Dim a As clsGeneral.enumAddressType
			a = clsGeneral.getAddresstype(XMLP.sSearch)
			If a = clsGeneral.enumAddressType.Phonenumber Then
				arrResult = FindName(XMLP.sSearch, True)
			Else
				arrResult = FindNumber(XMLP.sSearch, SettingsBS.NameSearchMethod, XMLP.Dept)
			End If
		Else
			arrResult = FindNumber(XMLP.sSearch, SettingsBS.NameSearchMethod, XMLP.Dept)
		End If
		Return CreateSearchPageXML(XMLP, XMLType, arrResult)
	End Function
	''' <summary>
	''' Answers General/XML/Settings.xml with one XML document. It contains the licensed feature
	''' value, a confirmation derived from LicenseFeed, the device registered for UserName, the
	''' server version, and the escaped contents of PowerDirectory.ini.
	''' </summary>
	Private Function RequestSettings(ByVal Product As String, ByVal LicenseFeed As String, ByVal UserName As String) As String
		Dim arrResult As New ArrayList
		Dim strResult As String = ""
		Dim strValid As String = ""
		Dim strLevel As String
		Dim sb As New StringBuilder
		Dim intLicensedFeatures As Integer
		Dim strDevice As String

		'issue with available feature: if date validation then allow more feature
		intLicensedFeatures = LicenseRA.RALicensesOption.Feature
		strDevice = ""
		If LicenseRA.RALicensesOption.hasValidationDate And LicenseRA.RALicensesOption.isDateValid Then
			intLicensedFeatures = 255
		End If

		If Product = "ADDIN" Then
			'addin does currently need only the feature value
			Dim boolAllowsAskDirectoryCommand As Boolean
			boolAllowsAskDirectoryCommand = (LicenseRA.RALicensesOption.Feature And 2) = 2 _
																Or (LicenseRA.RALicensesOption.hasValidationDate _
																And LicenseRA.RALicensesOption.isDateValid)


			' A refused add-in still receives LicenseFeature next to the error, so it can show
			' what is licensed.
			If boolAllowsAskDirectoryCommand = False Then
				'fake the search result

				sb.AppendLine("<xml>")
				sb.AppendLine("<LicenseFeature>" & intLicensedFeatures & "</LicenseFeature>")
				sb.AppendLine("<Error>" & clsGeneral.FormatForXML(arrRes(SettingsBS.resvar, 1921)) & "</Error>")
				sb.AppendLine("</xml>")
				Return sb.ToString
			End If
		End If


		Try
			'add one version-level to the client

			strLevel = clsGeneral.ldRA3(LicenseFeed, 5)
			strLevel = CDbl(strLevel) + 1
			strValid = clsGeneral.leRA3(strLevel, clsGeneral.RandomStringGenerator(5, True))
			strValid = clsGeneral.FormatForXML(strValid)


		Catch
		End Try


		'UserName and device does exist for this user
		Try
			' The first entry whose User equals UserName exactly (case-sensitive) supplies the
			' device. Without a match, Device is sent empty.
			For Each u As clsUserDevice In gArrUserDevice
				If u.User = UserName Then
					strDevice = u.Device
					Exit For
				End If
			Next
		Catch
		End Try


		' The ini text has control characters prepared and is XML-escaped before being embedded
		' whole inside <Settings>.
		strResult = read_ini_BS_toString("PowerDirectory.ini")
		strResult = clsGeneral.prepareControlCharsToString(strResult)

		strResult = clsGeneral.FormatForXML(strResult)

		sb.AppendLine("<xml>")
		sb.AppendLine("<LicenseFeature>" & intLicensedFeatures & "</LicenseFeature>")
		sb.AppendLine("<LicenseConfirmation>" & strValid & "</LicenseConfirmation>")
		sb.AppendLine("<Device>" & clsGeneral.FormatForXML(strDevice) & "</Device>")
		sb.AppendLine("<ServerVersion>" & clsGeneral.FormatForXML(My.Application.Info.Version.ToString) & "</ServerVersion>")
		sb.AppendLine("<Settings>" & strResult & "</Settings>")
		sb.AppendLine("</xml>")

		Return sb.ToString
	End Function

	''' <summary>
	''' Same lookup as RequestExecute_XML_Search, but FindName gets False, and the result goes to
	''' CreateSearchIncomingPageXML. That builder returns "NORESULT" for an empty result, which
	''' sendHTMLResponse treats specially.
	''' </summary>
	Private Function RequestExecute_XML_SearchIncoming(ByVal XMLP As clsXMLParam, ByVal XMLType As enumXMLType) As String
		Dim arrResult As New ArrayList
		If XMLP.sSearch.Length > 0 Then
			Dim a As clsGeneral.enumAddressType
			a = clsGeneral.getAddresstype(XMLP.sSearch)
			If a = clsGeneral.enumAddressType.Phonenumber Then
				arrResult = FindName(XMLP.sSearch, False)
			Else
				arrResult = FindNumber(XMLP.sSearch, SettingsBS.NameSearchMethod, XMLP.Dept)
			End If
		Else
			arrResult = FindNumber(XMLP.sSearch, SettingsBS.NameSearchMethod, XMLP.Dept)
		End If
		Return CreateSearchIncomingPageXML(XMLP, XMLType, arrResult)
	End Function
	''' <summary>
	''' Renders the call-duration screen from XMLP.sDuration. No lookup is involved.
	''' </summary>
	Private Function RequestExecute_XML_Onhook(ByVal XMLP As clsXMLParam, ByVal XMLType As enumXMLType) As String

		Return CreateSearchOnhookPageXML(XMLP, XMLType)
	End Function


	''' <summary>
	''' Builds the shared fragments: the logon script, the search-page script, the logo block with
	''' any licence message, the version footer, and the refresh script. Each block has its own Try,
	''' so one failure does not stop the others.
	''' </summary>
	Private Sub CreateScriptArea()
		Try
			SBScriptLogon = New StringBuilder
			SBScriptLogon.AppendLine("<script type='text/javascript'>")
			' getCookie and setCookie are repeated in both script blocks because a page includes
			' only one of them.
			SBScriptLogon.AppendLine("//check if the cookie is set")
			SBScriptLogon.AppendLine("function setCookie(name, value) {")
			SBScriptLogon.AppendLine("var days = 365; //number of days for the cookie to remain set")
			SBScriptLogon.AppendLine("var exp = new Date();")
			' The expiry is 365 days in milliseconds: 24 × 60 × 60 × 365 × 1000 = 31,536,000,000.
			SBScriptLogon.AppendLine("exp.setTime(exp.getTime() + 24 * 60 * 60 * days * 1000);")
			SBScriptLogon.AppendLine("document.cookie = name+'='+value+'; expires='+exp.toGMTString();")
			SBScriptLogon.AppendLine("}")
			' Returns the unescaped value of the named cookie, or '' when there are no cookies or
			' the name is absent.
			SBScriptLogon.AppendLine("function getCookie(c_name){")
			SBScriptLogon.AppendLine("if (document.cookie.length>0) {")
			SBScriptLogon.AppendLine("c_start=document.cookie.indexOf(c_name + '=');")
			SBScriptLogon.AppendLine("  if (c_start!=-1) {")
			SBScriptLogon.AppendLine("    c_start=c_start + c_name.length+1;")
			SBScriptLogon.AppendLine("    c_end=document.cookie.indexOf(';',c_start);")
			SBScriptLogon.AppendLine("    if (c_end==-1) c_end=document.cookie.length;")
			SBScriptLogon.AppendLine("    return unescape(document.cookie.substring(c_start,c_end));")
			SBScriptLogon.AppendLine("}")
			SBScriptLogon.AppendLine("}")
			SBScriptLogon.AppendLine("return '';")
			SBScriptLogon.AppendLine("}")


			' Preselects the device option whose value equals the saved UserLogon cookie. If none
			' matches, the browser's default selection stays.
			SBScriptLogon.AppendLine("function SetDeviceCombo(){")
			SBScriptLogon.AppendLine("var v=getCookie('UserLogon');")
			SBScriptLogon.AppendLine("var e=document.getElementById('DeviceCombo');")
			SBScriptLogon.AppendLine("for (var i=0; i<e.length; i++) {")
			SBScriptLogon.AppendLine("if (e[i].value==v) {")
			SBScriptLogon.AppendLine("e[i].selected=true;")
			SBScriptLogon.AppendLine("}")
			SBScriptLogon.AppendLine("}")
			SBScriptLogon.AppendLine("}")

			SBScriptLogon.AppendLine("function SetStyleCombo(){")
			SBScriptLogon.AppendLine("var v=getCookie('GUIStyle');")
			SBScriptLogon.AppendLine("var e=document.getElementById('Style');")
			SBScriptLogon.AppendLine("for (var i=0; i<e.length; i++) {")
			SBScriptLogon.AppendLine("if (e[i].value==v) {")
			SBScriptLogon.AppendLine("e[i].selected=true;")
			SBScriptLogon.AppendLine("}")
			SBScriptLogon.AppendLine("}")
			SBScriptLogon.AppendLine("}")

			SBScriptLogon.AppendLine("function ReadCookiesLogon(){")
			SBScriptLogon.AppendLine("(SetDeviceCombo());")
			SBScriptLogon.AppendLine("(SetStyleCombo());")
			SBScriptLogon.AppendLine("}")

			' Called from the submit button's onClick, so both choices are stored before the form
			' is sent.
			SBScriptLogon.AppendLine("function SaveCookiesLogon(){")
			SBScriptLogon.AppendLine("(setCookie('UserLogon',document.forms[0].DeviceCombo.value));")
			SBScriptLogon.AppendLine("(setCookie('GUIStyle', document.forms[0].Style.value));")
			SBScriptLogon.AppendLine("}")

			SBScriptLogon.AppendLine("</script>")

		Catch ex As Exception
		End Try


		SBScriptSearch = New StringBuilder
		Try
			SBScriptSearch = New StringBuilder
			SBScriptSearch.AppendLine("<script type='text/javascript'>")
			' This runs while the script is parsed. It can call getCookie before its declaration
			' because JavaScript function declarations are hoisted.
			SBScriptSearch.AppendLine("var value = getCookie('UserLogon');")
			SBScriptSearch.AppendLine("function setCookie(name, value) {")
			SBScriptSearch.AppendLine("var days = 365; //number of days for the cookie to remain set")
			SBScriptSearch.AppendLine("var exp = new Date();")
			SBScriptSearch.AppendLine("exp.setTime(exp.getTime() + 24 * 60 * 60 * days * 1000);")
			SBScriptSearch.AppendLine("document.cookie = name+'='+value+'; expires='+exp.toGMTString();")
			SBScriptSearch.AppendLine("}")
			SBScriptSearch.AppendLine("function getCookie(c_name){")
			SBScriptSearch.AppendLine("if (document.cookie.length>0) {")
			SBScriptSearch.AppendLine("c_start=document.cookie.indexOf(c_name + '=');")
			SBScriptSearch.AppendLine("  if (c_start!=-1) {")
			SBScriptSearch.AppendLine("    c_start=c_start + c_name.length+1;")
			SBScriptSearch.AppendLine("    c_end=document.cookie.indexOf(';',c_start);")
			SBScriptSearch.AppendLine("    if (c_end==-1) c_end=document.cookie.length;")
			SBScriptSearch.AppendLine("    return unescape(document.cookie.substring(c_start,c_end));")
			SBScriptSearch.AppendLine("}")
			SBScriptSearch.AppendLine("}")
			SBScriptSearch.AppendLine("return '';")
			SBScriptSearch.AppendLine("}")

			' On load, the search box is filled from the SearchFor cookie, which replaces the
			' value rendered by the server. The Refresh field is likewise filled from its cookie.
			SBScriptSearch.AppendLine("function OnLoadOfBody(){")
			SBScriptSearch.AppendLine("var v=getCookie('SearchFor');")
			SBScriptSearch.AppendLine("var cv=getCookie('Refresh');")
			SBScriptSearch.AppendLine("var e=document.getElementById('SearchFor');")
			SBScriptSearch.AppendLine("var r=document.getElementById('Refresh');")
			SBScriptSearch.AppendLine("e.value='';")
			SBScriptSearch.AppendLine("e.focus();")
			SBScriptSearch.AppendLine("r.value=cv;")
			SBScriptSearch.AppendLine("e.value=v;")
			SBScriptSearch.AppendLine("var g=document.getElementById('GUID');")

			'stop a page refresh
			SBScriptSearch.AppendLine("var r=document.getElementById('Refresh');")
			SBScriptSearch.AppendLine("var r2=document.getElementById('Refresh2');")
			SBScriptSearch.AppendLine("var r2number=r2.value;")
			' Auto-refresh submits every 5 seconds when Refresh2 is positive and Refresh is below
			' 1. Refresh2 is lowered by 5 in the form, so the value sent back shrinks with each
			' submit.
			SBScriptSearch.AppendLine("if (r2number > 0 && r.value < 1) {")
			SBScriptSearch.AppendLine("    window.setInterval('SubmitFormAndSave()',5000);")
			SBScriptSearch.AppendLine("    r2number-=5;")
			SBScriptSearch.AppendLine("    r2.value=r2number;")
			SBScriptSearch.AppendLine("                  }")

			SBScriptSearch.AppendLine("}")

			SBScriptSearch.AppendLine("function SaveCookies(){")
			SBScriptSearch.AppendLine("(setCookie('SearchFor', document.forms[0].SearchFor.value));")
			SBScriptSearch.AppendLine("(setCookie('Refresh', document.forms[0].Refresh.value));")
			SBScriptSearch.AppendLine("}")

			' NOT JET OK, NO CALL OF THIS! from  : onSubmit=""SaveCookies()"" 
			SBScriptSearch.AppendLine("function SubmitForm(){")
			SBScriptSearch.AppendLine("document.forms[0].submit();")
			SBScriptSearch.AppendLine("}")

			SBScriptSearch.AppendLine("function SubmitFormAndSave(){")

			SBScriptSearch.AppendLine("(SaveCookies());")
			SBScriptSearch.AppendLine("(SubmitForm());")
			SBScriptSearch.AppendLine("}")


			SBScriptSearch.AppendLine("function SubmitFormDialThis(number){")
			SBScriptSearch.AppendLine("var e=document.getElementById('SearchFor');")
			SBScriptSearch.AppendLine("e.value=number;")
			SBScriptSearch.AppendLine("SubmitFormDial();")
			SBScriptSearch.AppendLine("}")

			' Writes the action and its parameter into the hidden SubmitAction and SubmitParam
			' fields, which RequestExecute reads back. RefreshOn and RefreshOff set Refresh to 5
			' or 0, and DataChunk copies the parameter into the DataChunk field. The form is then
			' saved to cookies and submitted.
			SBScriptSearch.AppendLine("function SubmitFormAction(action, param){")
			SBScriptSearch.AppendLine("var r=document.getElementById('Refresh');")
			SBScriptSearch.AppendLine("var a=document.getElementById('SubmitAction');")
			SBScriptSearch.AppendLine("var p=document.getElementById('SubmitParam');")
			SBScriptSearch.AppendLine("a.value=action;")
			SBScriptSearch.AppendLine("p.value=param;")
			SBScriptSearch.AppendLine("switch (action){")
			SBScriptSearch.AppendLine("   case 'RefreshOn':")
			SBScriptSearch.AppendLine("      r.value='5';")
			SBScriptSearch.AppendLine("      break;")
			SBScriptSearch.AppendLine("   case 'RefreshOff':")
			SBScriptSearch.AppendLine("      r.value='0';")
			SBScriptSearch.AppendLine("      break;")
			SBScriptSearch.AppendLine("   case 'DataChunk':")
			SBScriptSearch.AppendLine("      var dc=document.getElementById('DataChunk');")
			SBScriptSearch.AppendLine("      dc.value=param;")
			SBScriptSearch.AppendLine("      break;")
			SBScriptSearch.AppendLine("                }")
			SBScriptSearch.AppendLine("SubmitFormAndSave();")
			SBScriptSearch.AppendLine("}")

			' Posts action DialAnalyse with the search text as parameter. RequestExecute has no
			' case of that name, so it ends in its default branch and re-runs the search.
			SBScriptSearch.AppendLine("function SubmitFormDial(){")
			SBScriptSearch.AppendLine("(setCookie('SearchFor', document.forms[0].SearchFor.value));")
			SBScriptSearch.AppendLine("var a=document.getElementById('SubmitAction');")
			SBScriptSearch.AppendLine("var p=document.getElementById('SubmitParam');")
			SBScriptSearch.AppendLine("var s=document.getElementById('SearchFor');")
			SBScriptSearch.AppendLine("a.value='DialAnalyse';")
			SBScriptSearch.AppendLine("p.value=s.value;")

			SBScriptSearch.AppendLine(" document.forms['InputForm'].submit();")
			SBScriptSearch.AppendLine("}")


			' Submits only when Refresh is not '0' and the LinesUsed field equals '1'.
			SBScriptSearch.AppendLine("function RefreshNow(){")
			SBScriptSearch.AppendLine("var r=document.getElementById('Refresh');")
			SBScriptSearch.AppendLine("var l=document.getElementById('LinesUsed');")
			SBScriptSearch.AppendLine("if (r.value != '0' && l.value=='1') {")
			SBScriptSearch.AppendLine("    (SubmitFormAction('',''));")
			SBScriptSearch.AppendLine("}")
			SBScriptSearch.AppendLine("}")

			SBScriptSearch.AppendLine("</script>")

		Catch ex As Exception
		End Try

		Try
			SBHTMLLogo = New StringBuilder

			SBHTMLLogo.AppendLine("<div id='PDText'>")
			SBHTMLLogo.AppendLine("Power Directory")
			SBHTMLLogo.AppendLine("<br>")
			SBHTMLLogo.AppendLine("</div>")
			' The licence message is read once at construction and shown in a red box above every
			' page that includes the logo.
			If LicenseRA.LicenseMessage.Length > 0 Then
				SBHTMLLogo.AppendLine("<table bgcolor='red' border='1'><tr>")
				SBHTMLLogo.AppendLine("<td><font face='Arial' size='5'>" & LicenseRA.LicenseMessage & "</font></td>")
				SBHTMLLogo.AppendLine("</tr></table>")
				SBHTMLLogo.AppendLine("<br>")
			End If
		Catch ex As Exception
		End Try
		Dim oVer As String = My.Application.Info.Version.ToString
		Try
			SBHTMLRemoteAgent = New StringBuilder

			SBHTMLRemoteAgent.AppendLine("<br>")
			SBHTMLRemoteAgent.AppendLine("<div id='Version'>")
			SBHTMLRemoteAgent.AppendLine(ApplicationName & " " & My.Application.Info.Version.ToString)
			SBHTMLRemoteAgent.AppendLine("<br>")
			SBHTMLRemoteAgent.AppendLine("</div>")

		Catch ex As Exception
		End Try

		Try
			SBScriptRefresh = New StringBuilder
			SBScriptRefresh.AppendLine("<script type='text/javascript'>")
			SBScriptRefresh.AppendLine("(setInterval('''RefreshNow()''',5000));")
			SBScriptRefresh.AppendLine("</script>")

		Catch ex As Exception
		End Try

	End Sub

	''' <summary>
	''' Keeps the MSU value of the request and of the device's stored clsWebParam in agreement. A
	''' non-MSU device forces both to "0". For an MSU device, a non-empty request value wins and is
	''' stored. An empty request value takes the stored one. If both are empty, they become "1".
	''' When WP.oDevice is Nothing, the first access throws, the Catch swallows it and both values
	''' stay as they were.
	''' </summary>
	Private Sub CheckDeviceParameter(ByRef WP As clsWebParam)
		Try
			If WP.oDevice.isMSU Then
				If WP.oDevice.WP.sMSU.Length = 0 Then
					If WP.sMSU.Length = 0 Then
						WP.sMSU = "1"
					End If
					WP.oDevice.WP.sMSU = WP.sMSU
				Else
					If WP.sMSU.Length = 0 Then
						If WP.oDevice.WP.sMSU.Length = 0 Then
							WP.oDevice.WP.sMSU = "1"
						End If
						WP.sMSU = WP.oDevice.WP.sMSU
					Else
						WP.oDevice.WP.sMSU = WP.sMSU
					End If
				End If
			Else
				WP.sMSU = "0"
				WP.oDevice.WP.sMSU = WP.sMSU
			End If

		Catch
		End Try
	End Sub

	''' <summary>
	''' Builds the logon form: a device list from LicenseRA.LicensedDevices, a password box, and a
	''' style list taken from the PD_*.css files under appPath\Web. Cookies restore and save the
	''' device and style choices.
	''' </summary>
	Private Function CreateLogonPage(ByVal WP As clsWebParam) As String
		Dim sb As New StringBuilder
		Dim PageContent As String
		Dim strDevice As String = ""
		Dim strStyleCombo As String = "1"
		Dim style As String
		Dim di As New System.IO.DirectoryInfo(appPath & "Web")
		Dim fiArr() As System.IO.FileInfo = di.GetFiles("PD_*.css")
		Dim fri As System.IO.FileInfo
		Dim I As Integer

		Try
			' The string style is compared with the number 0. A value of "0" selects "Mobile". A
			' non-numeric value makes the comparison throw and the Catch also selects "Mobile".
			' Only a numeric value other than zero keeps "1".
			If WP.sStyle = 0 Then
				strStyleCombo = "Mobile"
			End If
		Catch
			strStyleCombo = "Mobile"
		End Try

		Try
			sb.AppendLine("<html>")
			sb.AppendLine("<head>")

			sb.AppendLine("<link rel='StyleSheet' href='/Web/PD_" & strStyleCombo & ".css' type='text/css'>")
			sb.AppendLine("<link rel='shortcut icon' href='/Web/favicon.ico' type='image/vnd.microsoft.icon'>")
			sb.AppendLine(SBScriptLogon.ToString)
			sb.AppendLine("</head>")

			sb.AppendLine("<body onLoad='''ReadCookiesLogon()'''>")

			sb.AppendLine(SBHTMLLogo.ToString)

			sb.AppendLine("<div id='LoginPage'>")
			sb.AppendLine("<form name='input' action='Command=Logon' method='" & SettingsBS.strSubmitMethod.ToLower & "'>")

			' Each licensed device becomes one option whose value and text are the device string.
			sb.AppendLine("<p>" & arrRes(SettingsBS.resvar, 452) & " / " & arrRes(SettingsBS.resvar, 626) & "<br><select name='DeviceCombo' id='DeviceCombo' style='width:200px'></p>")
			For I = 0 To LicenseRA.LicensedDevices.Count - 1
				strDevice = LicenseRA.LicensedDevices(I)
				sb.AppendLine("<option value='" & strDevice & "'>" & strDevice & "</option>")
			Next
			sb.AppendLine("</select>")

			sb.AppendLine("<p>" & arrRes(SettingsBS.resvar, 680) & ":<br><input type='password' name='Password' id='Password' value='' style='width:200px'><p>")
			sb.AppendLine("<input type='hidden' name='Hash' value=''>")

			sb.AppendLine("<p>" & arrRes(SettingsBS.resvar, 1230) & ":<br><select name='Style' id='Style' style='width:150px'></p>")
			For Each fri In fiArr
				Try
					' The style name is the file name minus the "PD_" prefix and the ".css"
					' suffix: "PD_Mobile.css" gives "Mobile".
					If fri.Name.EndsWith(".css", StringComparison.OrdinalIgnoreCase) And fri.Name.StartsWith("PD_", StringComparison.OrdinalIgnoreCase) Then
						style = fri.Name
						style = style.Substring(0, fri.Name.Length - 4)
						style = style.Substring(3)
						sb.AppendLine("<option value='" & style & "'>" & style & "</option>")

					End If
				Catch
				End Try
			Next
			sb.AppendLine("</select>")

			sb.AppendLine("<br>")

			sb.AppendLine("<br>")
			' onClick runs SaveCookiesLogon before the browser submits, so the chosen device and
			' style are remembered for the next visit.
			sb.AppendLine("<input type='submit' name='Submit1' value='" & arrRes(SettingsBS.resvar, 1571) & "' onClick='''SaveCookiesLogon()'''>")
			sb.AppendLine("</form>")

			sb.Append("<a href='http://help.vendor.example/apps/RemoteAgent/Online/Web/Help/EN/HelpRemoteAgentWeb.html' target='_blank'>Help (online)</a>")


			sb.AppendLine("</div>")

			sb.Append(SBHTMLRemoteAgent.ToString)

			sb.AppendLine("</body>")
			sb.AppendLine("</html>")
		Catch ex As Exception
			' Any failure while building the page yields an empty page, not a partial one.
			PageContent = ""
			Return PageContent
		End Try
		PageContent = sb.ToString
		' Tripled single quotes stand for double quotes in the VB strings and are converted here.
		' onClick='''SaveCookiesLogon()''' becomes onClick="SaveCookiesLogon()", leaving single
		' quotes free for the attributes that wrap them.
		PageContent = PageContent.Replace("'''", """")
		Return PageContent
	End Function

	''' <summary>
	''' Builds the link page. The client download link is active only with licence feature bit 2 or
	''' a valid dated licence. The search page link is built on the address returned by
	''' getPublicIPandPort.
	''' </summary>
	Private Function CreateHomePage(ByVal WP As clsWebParam) As String
		Dim sb As New StringBuilder
		Dim PageContent As String = ""
		Dim myPublicIP As String
		' The public address and port are fetched once and used in every absolute link on this
		' page.
		myPublicIP = getPublicIPandPort()

		Try
			sb.AppendLine("<html>")
			sb.AppendLine("<head>")
			sb.AppendLine("<meta http-equiv='''Content-Type''' content='''text/html;charset=UTF-8'''>")
			' The stylesheet file is chosen by the Style parameter, which RequestExecute defaults
			' to "General".
			sb.AppendLine("<link rel='StyleSheet' href='/Web/PD_" & WP.sStyle & ".css' type='text/css'>")
			sb.AppendLine("<link rel='shortcut icon' href='/Web/favicon.ico' type='image/vnd.microsoft.icon'>")
			sb.AppendLine("</head>")


			sb.AppendLine("<body>")
			sb.AppendLine(SBHTMLLogo.ToString)

			'table start
			sb.AppendLine("<table style='''border-style:dotted;border-width:2px;background-color:lightgrey;width=500px;'''>")
			sb.AppendLine("<tr>")
			sb.AppendLine("<td class='''htd_topic'''>Power Directory Links</td>")
			sb.AppendLine("</tr>")

			sb.AppendLine("")
			'----Download client
			sb.AppendLine("<tr style='''background-color: white'''>")
			' Without the licence, the download link is greyed out and arrRes entry 1921 is shown
			' in red next to it.
			If (LicenseRA.RALicensesOption.Feature And 2) = 2 _
																Or (LicenseRA.RALicensesOption.hasValidationDate _
																And LicenseRA.RALicensesOption.isDateValid) Then
				'Client downloadable link to public ip
				sb.AppendLine("<td class='''htd'''><a href='''http://" & myPublicIP & "/web/PowerDirectoryClient.msi'''>Power Directory Client Download</a>")
			Else
				'Client not downloadable link to public ip
				sb.AppendLine("<td class='''htd'''><a style='''color: grey''' href=''''''>Power Directory Client Download</a>")
				sb.AppendLine("<td class='''htd''' style='''width=30%'''><label style='''color: red'''>" & arrRes(SettingsBS.resvar, 1921) & "</td>")
			End If

			sb.AppendLine("</td></tr>")
			sb.AppendLine("")

			'----Searchpage
			sb.AppendLine("<tr style='''background-color: white'''>")
			sb.AppendLine("<td class='''htd'''><a target='''_blank''' href='''http://" & myPublicIP & "/?Command=Search'''>Searchpage")
			sb.AppendLine("</td></tr>")
			sb.AppendLine("")

			'----Empty cell
			sb.AppendLine("<tr style='''background-color: white'''>")
			sb.AppendLine("<td>&nbsp")
			sb.AppendLine("</td></tr>")
			sb.AppendLine("")

			'---- HTTP services page
			sb.AppendLine("<tr style='''background-color: white'''>")
			sb.AppendLine("<td class='''htd'''><a target='''_blank''' href='''http://help.vendor.example/apps/RemoteAgent/Online/PowerDirectory/Help/EN/files/HTTPWeb.html''' style='''background-color: white'''>more http-services...")
			sb.AppendLine("</td></tr>")
			sb.AppendLine("")

			'table end
			sb.AppendLine("</table>")
			sb.Append(SBHTMLRemoteAgent.ToString)
			sb.AppendLine("</body>")
			sb.AppendLine("</html>")
			PageContent = sb.ToString
			PageContent = PageContent.Replace("'''", """")

		Catch ex As Exception
			Return ""
		End Try
		Return PageContent
	End Function

	''' <summary>
	''' Builds the browser search page from the lookup results. Results are sorted by name, then
	''' either paged in blocks of intDefaultLines (numbered chunk mode) or filtered by first letter
	''' (letter mode). The navigation, the result rows and the hidden form fields are emitted, and
	''' together they carry the paging state to the next request.
	''' </summary>
	Private Function CreateSearchPage(ByVal WP As clsWebParam, Optional ByVal colResult As ArrayList = Nothing) As String
		'---default startpage for browser
		Dim PageContent As String = ""
		Dim strPageAction As String = ""
		Dim sb As New StringBuilder
		Dim p As AllPhoneBooks.strucPhonebookData
		Dim intCounter As Integer
		Dim intCounterFound As Integer
		Dim strScript As String = ""
		Dim strUp As String
		Dim strEmail As String
		Dim strMap As String
		Dim strEmpty As String
		Dim strPBCategory As String = ""
		Dim tmpName As String
		Dim strTopic As String = ""
		Dim strHomeRouteQ As String = ""
		Dim strHomeRouteAdr As String = ""
		Dim strNextChunk As String
		Dim arrHomeRouteAdr() As String
		Dim strLinesUsed As String = "0"
		Dim intNextChunk As Integer
		Dim boolDataChunkSelected As Boolean
		Dim boolShowLastLetterOnly As Boolean
		Dim I As Integer

		Dim intDataChunk As Integer
		Dim sbNav As New StringBuilder
		Dim sbNav2 As New StringBuilder

		Dim intDefaultLines As Integer = 10
		Dim arrName As New ArrayList

		Dim strLetter2 As String = "XXX"
		Dim strAll As String = "All"
		Dim arrScriptNameOnce() As String = Nothing
		Dim arrScriptNameO2() As AllPhoneBooks.strucPhonebookData = Nothing
		Dim strCurrentLetter As String = ""
		Dim sort As New SortedList
		Dim countlister As Integer
		Dim boolShowAllLister As Boolean
		Dim boolShowAllNumbers As Boolean


		' A fresh GUID is generated for each page and written into the hidden GUID field.
		Try

			'create guid
			WebGUID = System.Guid.NewGuid.ToString

			strNextChunk = "&SearchFor=" & WP.sSearch _
			& "&Hash=" & WP.sHash _
			& "&Style=" & WP.sStyle _
			& "&MSU=" & WP.sMSU _
			& "&Counter=" & WebGUID _
			& "&Content=" & WP.sContent _
			& "&Refresh=" & WP.sRefreshSec _
			& "&DataChunk=" & WP.sDataChunk

			'the search.html page should display all information or only one chunk as requested
			Try

				'prevent bug
				' if WP.sSearch.length=0, only the last letter != A will be displayed in the navigation
				boolShowLastLetterOnly = False

				' Letter mode is used for SEARCH content with an empty search, unless a numbered
				' chunk link was clicked (intDataChunkClicked = 1).
				Select Case WP.sContent.ToUpper
					Case "SEARCH"
						If WP.sSearch.Length = 0 Then boolShowLastLetterOnly = True
						If WP.intDataChunkClicked = 1 Then boolShowLastLetterOnly = False

						Try
							' Callers that pass no results, such as the JOURNAL and refresh
							' actions, leave colResult as Nothing. The resulting failures are
							' caught, so the page renders with no navigation and no rows.
							ReDim arrScriptNameOnce(colResult.Count - 1)
							ReDim arrScriptNameO2(colResult.Count - 1)
						Catch
						End Try

						Dim Index As Integer = 0
						For Each p In colResult
							Try
								' The sort key is name followed by ID, so records with equal names
								' are still ordered, by their ID.
								arrScriptNameOnce(Index) = p.Name & p.ID
								arrScriptNameO2(Index) = p
								If boolShowLastLetterOnly = True Then
									Dim strTmp As String
									strTmp = p.Name.Trim

									' Collects each distinct upper-case first letter in the order
									' names are met: "bob", "Anna", "ben" give "BA".
									If strTmp.Length > 0 _
									AndAlso InStr(strCurrentLetter, strTmp.Substring(0, 1).ToUpper, CompareMethod.Text) = 0 Then

										strCurrentLetter &= strTmp.Substring(0, 1).ToUpper
									End If
								End If

							Catch
							End Try

							Index += 1
						Next

						Try
							' Sorts the records in step with their keys using the default
							' culture-aware string comparison, and then copies them into arrName
							' in that order.
							Array.Sort(arrScriptNameOnce, arrScriptNameO2)
							For I = 0 To UBound(arrScriptNameO2)
								arrName.Add(arrScriptNameO2(I))
							Next
						Catch
						End Try
						'# add more content pages here
				End Select


				If boolShowLastLetterOnly = False Then
					'to prevent a bug; val="" 
					If Val(WP.sDataChunk) = 0 Then WP.sDataChunk = "1"

					' The sentinel chunk values select the show-all view (1000000) or the
					' all-numbers flag (4000000) instead of a page number.
					If Val(WP.sDataChunk) = 1000000 Then
						boolShowAllLister = True
					End If

					If Val(WP.sDataChunk) = 4000000 Then
						boolShowAllNumbers = True
					End If

					'calculate number of displaying lines
					If intDefaultLines = 0 Then intDefaultLines = 10
					' The highest page index is Int(count / 10). With 25 results, countlister is 2
					' and the navigation offers pages 1 to 3.
					countlister = Int(arrName.Count / intDefaultLines)

					' A requested page beyond the range is clamped. With 25 results, chunk 9
					' becomes countlister + 1 = 3. In show-all mode the sentinel value is kept.
					If Val(WP.sDataChunk) > countlister And boolShowAllLister = False And boolShowAllNumbers = False Then WP.sDataChunk = CStr(countlister + 1)
					If Val(WP.sDataChunk) < 1 Then WP.sDataChunk = "1"

					' With fewer than 10 results, countlister is 0 and no numbered navigation is
					' emitted.
					If countlister > 0 Then

						If Val(WP.sDataChunk) = 1 Or boolShowAllLister = True Or boolShowAllNumbers = True Then
							' The "<" link is disabled on the first page and in the show-all
							' views.
							sbNav.AppendLine("<a class='trpnsd' href='#' onClick='''return false;'''>&lt</a>")
						Else
							sbNav.AppendLine("<a class='trpns' href='#' onClick='''SubmitFormAction('DataChunkLess','')'''>&lt</a>")
						End If

						For I = 0 To countlister

							If boolShowAllLister = True Or boolShowAllNumbers = True Then
								sbNav.AppendLine("<a class='trpns' href='#' onClick='''SubmitFormAction('DataChunk','" & I + 1 & "')'''>" & I + 1 & "</a>")
							Else
								' Shows links starting three below the current page, or within the
								' last six, and stops with "..." three above it. With chunk 5 of
								' 21 pages, the links shown are 3 to 8, then "...", with 5
								' highlighted.
								If Val(WP.sDataChunk) - 3 <= I Or I > countlister - 6 Then
									If Val(WP.sDataChunk) + 3 <= I Then
										sbNav.AppendLine("...")
										Exit For
									End If
									If I + 1 = Val(WP.sDataChunk) Then
										sbNav.AppendLine("<a class='trps' href='#' onClick='''SubmitFormAction('DataChunk','" & I + 1 & "')'''>" & I + 1 & "</a>")
										' Remembers the highlighted page, so the ">" link below
										' can be disabled on the last one.
										intNextChunk = I + 1
									Else
										sbNav.AppendLine("<a class='trpns' href='#' onClick='''SubmitFormAction('DataChunk','" & I + 1 & "')'''>" & I + 1 & "</a>")
									End If
								End If
							End If
						Next
						' ">" is disabled on the last page and in show-all mode. Otherwise it
						' sends DataChunkGreater, and RequestExecute increments the chunk.
						If intNextChunk >= countlister + 1 Or boolShowAllLister = True Then
							'last chunk
							sbNav.AppendLine("<a class='trpnsd'' href='#' onClick='''return false;'''>&gt</a>")

						Else
							'next chunk link
							sbNav.AppendLine("<a class='trpns' href='#' onClick='''SubmitFormAction('DataChunkGreater','')'''>&gt</a>")

						End If

						sbNav.AppendLine("&nbsp&nbsp")

						' The show-all link sends chunk 1000000 and shows the total count. It is
						' highlighted while that view is active.
						If boolShowAllLister = True Then
							sbNav.AppendLine("<a class='trps' href='#' onClick='''SubmitFormAction('DataChunk','1000000')'''>" & arrRes(SettingsBS.resvar, 1552) & "(" & arrName.Count & ")</a>")
						Else
							sbNav.AppendLine("<a class='trpns' href='#' onClick='''SubmitFormAction('DataChunk','1000000')'''>" & arrRes(SettingsBS.resvar, 1552) & "(" & arrName.Count & ")</a>")
						End If

					End If

					Select Case WP.sContent.ToUpper
						Case "SEARCH"
							sbNav.AppendLine("&nbsp&nbsp")
							' "ABC" sends DataChunk "CA". RequestExecute sees a parameter starting
							' with "C", clears the search and sets intDataChunkClicked to 2. The
							' next page therefore opens in letter mode on "A".
							sbNav.AppendLine("<a class='trpns' href='#' onClick='''SubmitFormAction('DataChunk','CA')'''>ABC</a>")
					End Select


				Else
					'#### sort by certain letter
					'show only items with dataChunk c
					If boolShowLastLetterOnly = True Then
						'#### case intDataChunkClicked=1 means click on choose letter (A)
						'#### case intDataChunkClicked=2 means click on choose Letter (B-Z)
						If WP.sDataChunk = "ALL" Then
							boolShowAllLister = True
							strLetter2 = "XXX"
							boolDataChunkSelected = True
						ElseIf WP.sDataChunk.Length = 2 Then
							strLetter2 = WP.sDataChunk.Substring(1, 1)
						Else
							If WP.sSearch.Length > 0 Then
								strLetter2 = WP.sSearch.Substring(0, 1).ToUpper
							ElseIf strCurrentLetter.Length = 0 Then
								strLetter2 = "A"
							End If

						End If

						' Letters are ordered alphabetically through the SortedList. Because
						' strCurrentLetter holds no duplicates, Add does not meet an existing key
						' here.
						For I = 0 To strCurrentLetter.Length - 1
							Try
								strPBCategory = strCurrentLetter.Substring(I, 1)
								sort.Add(strPBCategory, strPBCategory)
								If strLetter2 = strPBCategory Then
									boolDataChunkSelected = True
								End If
							Catch
							End Try
						Next
						I = 0
						Dim e As IDictionaryEnumerator = sort.GetEnumerator()
						Dim pbdRegistryO As DictionaryEntry
						While e.MoveNext()
							pbdRegistryO = CType(e.Current, DictionaryEntry)
							strPBCategory = CStr(pbdRegistryO.Value)
							' If the requested letter has no names and this is not the first
							' opening, the alphabetically first letter that has names is selected.
							' With letters "BD" and chunk "CA", B becomes the active letter.
							If I = 0 AndAlso boolDataChunkSelected = False AndAlso Not WP.bOpenPageFirstTime Then
								strLetter2 = strPBCategory
							End If
							I += 1
							strPBCategory = CStr(pbdRegistryO.Value)
							If strPBCategory = strLetter2 Then
								sbNav2.AppendLine("<a class='trps' href='#' onClick='''SubmitFormAction('DataChunk','C'+'" & strPBCategory & "')'''>" _
								& strPBCategory & "</a>")
							Else
								sbNav2.AppendLine("<a class='trpns' href='#' onClick='''SubmitFormAction('DataChunk','C'+'" & strPBCategory & "')'''>" _
								& strPBCategory & "</a>")
							End If
						End While

						Try
							' The label of the "all" link is the first word of arrRes entry 659,
							' falling back to "All".
							strAll = Split(arrRes(SettingsBS.resvar, 659), " ")(0)
						Catch
						End Try

						sbNav2.AppendLine("&nbsp&nbsp")
						If boolShowAllLister = True Then
							sbNav2.AppendLine("<a class='trps' href='#' onClick='''SubmitFormAction('DataChunk','ALL')'''>" & strAll & " " & arrName.Count & "</a>")
						Else
							sbNav2.AppendLine("<a class='trpns' href='#' onClick='''SubmitFormAction('DataChunk','ALL')'''>" & strAll & " " & arrName.Count & "</a>")
						End If
					End If
				End If

			Catch
			End Try

			'--------------------header----
			sb.AppendLine("<html>")
			sb.AppendLine("<head>")
			sb.AppendLine("<meta http-equiv='''Content-Type''' content='''text/html;charset=UTF-8'''>")
			sb.AppendLine("<link rel='StyleSheet' href='/Web/PD_" & WP.sStyle & ".css' type='text/css'>")
			sb.AppendLine("<link rel='shortcut icon' href='/Web/favicon.ico' type='image/vnd.microsoft.icon'>")
			sb.AppendLine(SBScriptSearch.ToString)
			sb.AppendLine("</head>")

			sb.AppendLine("<body onLoad='''OnLoadOfBody()'''>")

			sb.AppendLine(SBHTMLLogo.ToString)


			'--------------------SB can not be used with the input filed, because it only can be
			'----------------------------------------------------initialized with value = ""
			sb.AppendLine("<table class='ts'>")

			'form
			sb.AppendLine("<form name='input' id='InputForm' action='Command=Search' method='" & SettingsBS.strSubmitMethod.ToLower & "' onSubmit='''SaveCookies()'''>")
			sb.AppendLine("<tr class='tsr'")
			sb.AppendLine("<td class='tsdls'>")
			sb.AppendLine("</td>")
			sb.AppendLine("<td class='tsdi' valign='bottom'>")
			' The search value is HTML-encoded into the input. The Enter key (keyCode 13) triggers
			' the Search action just like the search image does.
			sb.AppendLine("" & arrRes(SettingsBS.resvar, 485) & "/" & arrRes(SettingsBS.resvar, 486) & ":<br><input class='tsdibox' type='Search:' name='SearchFor' id='SearchFor' value='" & HttpUtility.HtmlEncode(WP.sSearch) & "' onKeyUp='''if(event.keyCode==13)SubmitFormAction('Search','')'''>")
			sb.AppendLine("</td>")
			sb.AppendLine("<td class='tsds' valign='bottom'>")
			sb.AppendLine("<img src='/Web/search.png' name='SearchButton' value='' title='" & arrRes(SettingsBS.resvar, 1020) & "' onClick='''SubmitFormAction('Search','')'''>")
			sb.AppendLine("</td>")
			sb.AppendLine("<td class='tsdrs'></td>")
			sb.AppendLine("</tr>")
			sb.AppendLine("</table>")
			' These hidden fields carry the paging and display state to the next request.
			' RequestExecute reads Hash, Style, SubmitAction, SubmitParam, Content, Refresh,
			' Refresh2 and DataChunk back by name.
			sb.AppendLine("<input type='hidden' name='Hash' id='Hash' value='" & WP.sHash & "'>")
			sb.AppendLine("<input type='hidden' name='Style' id='Style' value='" & WP.sStyle & "'>")

			'javascript changes values
			sb.AppendLine("<input type='hidden' name='SubmitAction' id='SubmitAction' value=''>")
			sb.AppendLine("<input type='hidden' name='SubmitParam' id='SubmitParam' value=''>")
			sb.AppendLine("<input type='hidden' name='Content' id='Content' value='" & WP.sContent & "'>")
			sb.AppendLine("<input type='hidden' name='GUID' id='GUID' value='" & WebGUID & "'>")
			sb.AppendLine("<input type='hidden' name='Refresh' id='Refresh' value='" & WP.sRefreshSec & "'>")
			sb.AppendLine("<input type='hidden' name='Refresh2' id='Refresh2' value='" & WP.sRefreshSec2 & "'>")

			sb.AppendLine("<input type='hidden' name='LinesUsed' id='LinesUsed' value='" & strLinesUsed & "'>")
			sb.AppendLine("<input type='hidden' name='DataChunk' id='DataChunk' value='" & WP.sDataChunk & "'>")
			sb.AppendLine("</form>")


			strEmpty = "/Web/empty.png"
			strUp = "/Web/up.png"
			strEmail = "/Web/email.png"
			strMap = "/Web/map.png"

			Try
				'--------------SEARCH----
				If WP.sContent.ToUpper = "SEARCH" Then


					sb.AppendLine("<table class='tr'>")
					sb.AppendLine("<tr class='trh'>")
					sb.AppendLine("<th colspan='5' align='left'>" & arrRes(SettingsBS.resvar, 1024) & "&nbsp&nbsp&nbsp&nbsp")

					sb.AppendLine("</th>")

					sb.AppendLine("</tr>")
					sb.AppendLine("<tr class='trp'>")
					sb.AppendLine("<th colspan='5' align='left'>")
					sb.AppendLine(sbNav.ToString)
					sb.AppendLine(sbNav2.ToString)

					sb.AppendLine("</th>")
					sb.AppendLine("</tr>")

					Try
						Dim countitems As Integer

						countitems = 0


						' countitems counts every sorted record, not only displayed ones, so page
						' bounds and row striping follow the record's position in the full list.
						For Each p In arrName
							countitems += 1
							' No result rows are rendered while bOpenPageFirstTime is set.
							If WP.bOpenPageFirstTime = False Then


								' In letter mode a row is shown in show-all or when its name
								' starts with the active letter, ignoring case. In chunk mode
								' chunk 2 shows positions 11 to 20, because 10 × 2 ≥ position and
								' 10 × 1 < position.
								If (boolShowLastLetterOnly = True AndAlso (boolShowAllLister Or p.Name.StartsWith(strLetter2, StringComparison.OrdinalIgnoreCase))) _
												Or (boolShowLastLetterOnly = False _
												AndAlso (boolShowAllLister Or (intDefaultLines * Val(WP.sDataChunk) >= countitems And intDefaultLines * (Val(WP.sDataChunk) - 1) < countitems))) Then
									intCounterFound += 1
									tmpName = p.Number
									If countitems Mod 2 = 1 Then
										sb.AppendLine("<tr class='trspaceo'><td colspan='5'>&nbsp</td></tr>")
										sb.AppendLine("<tr class='trro'>")
									Else
										sb.AppendLine("<tr class='trspace'><td colspan='5'>&nbsp</td></tr>")
										sb.AppendLine("<tr class='trr'>")
									End If

									Try
										sb.AppendLine("<td><a href='' target='_blank'></a></td>")


										' getDialURL supplies the dial markup shown under the
										' name.
										strScript = getDialURL(p)

										sb.AppendLine("<td  class='trdn' align='left'>" & p.Name & "<br>&nbsp&nbsp&nbsp" & strScript & "</td>")

										'begin address column
										If p.Address.Trim.Length > 0 _
												AndAlso SettingsBS.URLMap.Trim.Length > 0 Then

											' The map link is SettingsBS.URLMap with "[ADDRESS]"
											' replaced by the record's address. It appears only
											' when both the address and the map setting are
											' non-empty.
											sb.AppendLine("<td class='trde'><a href='" & SettingsBS.URLMap.Replace("[ADDRESS]", p.Address) & "' target='_blank'><img border='0' src='" _
											& strMap & "'  title='" _
											& p.Address & "'></a></td>")
										Else
											sb.AppendLine("<td class='trde'></td>")
										End If
										' end address column

										'begin email column
										If p.Email.Trim.Length > 0 Then
											sb.AppendLine("<td class='trde'><a href='mailto:" & p.Email & "'><img border='0' src='" _
												& strEmail & "'  title='" _
												& p.Email & "'></a></td>")
										Else
											sb.AppendLine("<td class='trde'></td>")
										End If
										' end Email column

									Catch ex As Exception
									End Try


									sb.AppendLine("</tr>")

									If p.DataWebSource.Length > 0 Then
										If countitems Mod 2 = 1 Then
											sb.AppendLine("<tr class='trro'>")
										Else
											sb.AppendLine("<tr class='trr'>")
										End If

										If p.DataWebSource.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then
											sb.AppendLine("<td colspan='5' align='right'><a  class='trdsource' href='" & p.DataWebSource & "'>" & p.DataWebSource & "</a></td>")
										Else
											sb.AppendLine("<td colspan='5' align='right' class='trdsource'>" & p.DataWebSource & "</td>")
										End If
										sb.AppendLine("</tr>")
									End If



									Try
										' Once intWebListLimit rows have been shown, a "max."
										' notice row is added and the loop stops.
										If intCounterFound >= SettingsBS.intWebListLimit Then
											sb.AppendLine("<tr class='tdh'>")
											sb.AppendLine("<td><a href='' target='_blank'></a></td>")
											sb.AppendLine("<td  class='trdn' align='left'>.....max. " & SettingsBS.intWebListLimit & " " & arrRes(SettingsBS.resvar, 810).Replace("&", "") & ".....</td>")
											sb.AppendLine("</tr>")
											Exit For
										End If
									Catch
									End Try

								End If

							End If

						Next


					Catch
					End Try

					sb.AppendLine("<tr class='trh'>")
					sb.AppendLine("<th colspan='5' align='left'>")

					' The bottom navigation is repeated only when at least one row was displayed.
					If intCounterFound > 0 Then
						sb.AppendLine(sbNav.ToString)
					End If

					sb.AppendLine("</th>")
					sb.AppendLine("</tr>")

					sb.AppendLine("</table>")


				End If
			Catch
			End Try
			sb.Append(SBHTMLRemoteAgent.ToString)
			sb.AppendLine("</body>")
			sb.AppendLine("</html>")

			strPageAction = sb.ToString

			'---replace characters
			strPageAction = strPageAction.Replace("'''", """")

		Catch ex As Exception
			Return ""

		End Try
		Return strPageAction

	End Function
	''' <summary>
	''' Renders phone or add-in XML for a search. An empty search produces the input screen that
	''' posts back to the search URL. A non-empty search produces a result list in the dialect
	''' selected by XMLType. Numbers to dial are passed through prepare_number with the department's
	''' number plan.
	''' </summary>
	Private Function CreateSearchPageXML(ByVal XMLP As clsXMLParam, ByVal XMLType As enumXMLType, Optional ByVal colResult As ArrayList = Nothing) As String
		Dim sb As New StringBuilder
		Dim XMLPage As String = ""
		Dim p As AllPhoneBooks.strucPhonebookData
		Dim strMyIP, strDept As String
		Dim strCommand As String = ""
		Dim strURL As String = ""

		'---number plan
		Dim np As clsDialNumberPlan
		np = Nothing
		Try
			np = Nothing
			' Without a department, reading NumberPlan throws, the Catch leaves np as Nothing, and
			' prepare_number is called with Nothing.
			np = XMLP.Dept.NumberPlan
		Catch
		End Try

		Try
			strMyIP = getPublicIPandPort()

			' An empty search means the phone asked for the input screen. The screen's URL points
			' back to the matching Search endpoint with the entered text as SearchFor.
			If XMLP.sSearch.Length = 0 Then
				'show index page---------
				strDept = ""
				If Not XMLP.Dept Is Nothing Then
					' For AASTRA the department's ListID is inserted into the search URL, so the
					' follow-up request keeps the department.
					strDept = XMLP.Dept.ListID & "/"
				End If


				Select Case XMLType
					Case enumXMLType.AASTRA

						sb.AppendLine("<?xml version='''1.0''' encoding='''" & gEncoding & "'''?>")
						sb.AppendLine("<AastraIPPhoneInputScreen type='''string''' destroyOnExit='''yes'''>")
						sb.AppendLine("<Title>" & arrRes(SettingsBS.resvar, 1020) & "</Title>")
						sb.AppendLine("<Prompt>" & arrRes(SettingsBS.resvar, 485) & "/" & arrRes(SettingsBS.resvar, 486) & ":</Prompt>")

						If SettingsBS.WebServerPort = 80 Then
							sb.AppendLine("<URL>http://" & strMyIP & "/Aastra/XML/" & strDept & "Search.xml</URL>")
						Else
							sb.AppendLine("<URL>http://" & strMyIP & "/Aastra/XML/" & strDept & "Search.xml</URL>")
						End If

						sb.AppendLine("<Parameter>SearchFor</Parameter>")
						sb.AppendLine("<Default></Default>")
						sb.AppendLine("</AastraIPPhoneInputScreen>")

					Case enumXMLType.AASTRA_WML

						sb.AppendLine("<?xml version='''1.0'''?>")
						sb.AppendLine("<wml>")
						sb.AppendLine("<card id='''card1''' title='''" & arrRes(SettingsBS.resvar, 1020) & "'''>")
						sb.AppendLine("<p>")
						sb.AppendLine(arrRes(SettingsBS.resvar, 485) & "/" & arrRes(SettingsBS.resvar, 486) & ": <input name='''searchfor''' size='''12'''/>")
						sb.AppendLine("<anchor>")
						sb.AppendLine("<go method='''post''' href='''search.wml'''>")
						sb.AppendLine("<postfield name='''searchfor''' value='''$searchfor'''/>")
						sb.AppendLine("</go>")
						sb.AppendLine("Submit Data")
						sb.AppendLine("</anchor>")
						sb.AppendLine("</p>")
						sb.AppendLine("</card>")
						sb.AppendLine("</wml>")

					Case enumXMLType.CISCO

						sb.AppendLine("<?xml version='''1.0''' encoding='''" & gEncoding & "'''?>")
						sb.AppendLine("<CiscoIPPhoneInput>")
						sb.AppendLine("<Title>" & arrRes(SettingsBS.resvar, 1020) & "</Title>")
						sb.AppendLine("<Prompt>" & arrRes(SettingsBS.resvar, 485) & "/" & arrRes(SettingsBS.resvar, 486) & ":</Prompt>")

						' The CISCO URL includes ":port" unless the web server listens on port 80.
						If SettingsBS.WebServerPort = 80 Then
							sb.AppendLine("<URL>http://" & strMyIP & "/Cisco/XML/Search.xml</URL>")
						Else
							sb.AppendLine("<URL>http://" & strMyIP & ":" & SettingsBS.WebServerPort & "/Cisco/XML/Search.xml</URL>")
						End If

						sb.AppendLine("<DisplayName></DisplayName>")
						sb.AppendLine("<QueryStringParam>SearchFor</QueryStringParam>")
						sb.AppendLine("<InputFlags></InputFlags>")
						sb.AppendLine("<DefaultValue></DefaultValue>")
						sb.AppendLine("</CiscoIPPhoneInput>")

					' The add-in never asks for an input screen, so an empty search yields an
					' empty document for ADDIN.
					Case enumXMLType.ADDIN
						'index XML for Addin not needed
				End Select

			Else
				'show result page-------------
				Select Case XMLType
					Case enumXMLType.AASTRA
						' No results show a notice screen that closes itself after 2 seconds.
						If colResult.Count = 0 Then
							sb.AppendLine("<?xml version='''1.0''' encoding='''" & gEncoding & "'''?>")

							sb.AppendLine("<AastraIPPhoneFormattedTextScreen destroyOnExit='''yes''' Timeout='''2'''>")
							Try
								sb.AppendLine("<Line Align='''left'''>-- " & arrRes(SettingsBS.resvar, 661) & " --</Line>")
							Catch
							End Try
							sb.AppendLine("</AastraIPPhoneFormattedTextScreen>")
						Else
							sb.AppendLine("<?xml version='''1.0''' encoding='''" & gEncoding & "'''?>")
							sb.AppendLine("<AastraIPPhoneTextMenu wrapList='''yes'''>")
							sb.AppendLine("<Title>" & arrRes(SettingsBS.resvar, 1024) & "</Title>")
							Try
								For Each p In colResult

									Try
										' Entries without a number are left out of the menus,
										' since they have nothing to dial.
										If p.Number.Trim.Length > 0 Then
											sb.AppendLine("<MenuItem><Prompt>" & clsGeneral.FormatForXML(p.Name) & "  " & clsGeneral.FormatForXML(p.Number) & "</Prompt><URI>Dial:" & clsGeneral.FormatForXML(prepare_number(p.Number, Nothing, np)) & "</URI><Dial>" & clsGeneral.FormatForXML(prepare_number(p.Number, Nothing, np)) & "</Dial></MenuItem>")

										End If
									Catch
									End Try
								Next

							Catch
							End Try
							sb.AppendLine("</AastraIPPhoneTextMenu>")
						End If

					Case enumXMLType.AASTRA_WML
						strCommand = XMLP.sCommand.ToUpper

						' DETAIL shows a single contact from the cName, cNumber, cCompany, cEmail
						' and cAddress fields that the list card posted back. The number is a wtai
						' link that places the call.
						If strCommand = "DETAIL" Then
							sb.AppendLine("<?xml version='''1.0'''?>")
							sb.AppendLine("<wml>")
							sb.AppendLine("<card id='''carddetail''' title='''" & clsGeneral.FormatForXML(XMLP.cName) & "'''>")

							sb.AppendLine("<table columns='''2''' border='''0'''>")
							sb.AppendLine("<tr>")
							sb.AppendLine("<td><a href='''wtai://wp/mc;" & clsGeneral.FormatForXML(XMLP.cNumber) & "'''>" & clsGeneral.FormatForXML(XMLP.cNumber) & "</a></td>")
							sb.AppendLine(("<td><anchor>" & clsGeneral.FormatForXML(XMLP.cName) & "</anchor></td>"))
							sb.AppendLine("</tr>")

							If XMLP.cCompany.Length > 0 Then
								sb.AppendLine("<tr><td>")
								sb.AppendLine(clsGeneral.FormatForXML(XMLP.cCompany))
								sb.AppendLine("</td></tr>")
							End If
							If XMLP.cEmail.Length > 0 Then
								sb.AppendLine("<tr><td>")
								sb.AppendLine(clsGeneral.FormatForXML(XMLP.cEmail))
								sb.AppendLine("</td></tr>")
							End If
							If XMLP.cAddress.Length > 0 Then
								sb.AppendLine("<tr><td>")
								sb.AppendLine(clsGeneral.FormatForXML(XMLP.cAddress))
								sb.AppendLine("</td></tr>")
							End If
							sb.AppendLine("</table>")

							sb.AppendLine("</card>")
							sb.AppendLine("</wml>")
						Else
							' Each entry stores its fields with setvar and jumps to card_event.
							' That card posts them to search.wml with Command=detail, and
							' RequestExecuteXML answers with the DETAIL card. The lower-case
							' posted names such as "cname" match there because prefix checks
							' ignore case.
							sb.AppendLine("<?xml version='''1.0'''?>")
							sb.AppendLine("<wml>")
							sb.AppendLine("<card id='''card1''' title='''" & arrRes(SettingsBS.resvar, 1024) & "'''>")

							sb.AppendLine("<p>")
							sb.AppendLine("<table columns='''2''' border='''0'''>")
							Try
								For Each p In colResult

									Try
										If p.Number.Trim.Length > 0 Then
											sb.AppendLine("<tr>")
											sb.AppendLine("<td><a href='''wtai://wp/mc;" & prepare_number(p.Number, Nothing, np) & "'''>" & p.Number & "</a></td>")
											sb.AppendLine(("<td><anchor title='''Go'''>" & clsGeneral.FormatForXML((p.Company & p.Name).Trim)))
											sb.AppendLine("<go href='''#card_event'''>")
											sb.AppendLine(("<setvar name='''cname''' value='''" & clsGeneral.FormatForXML(p.Name) & "'''/>"))
											sb.AppendLine(("<setvar name='''cnumber''' value='''" & prepare_number(p.Number, Nothing, np) & "'''/>"))
											sb.AppendLine(("<setvar name='''ccompany''' value='''" & clsGeneral.FormatForXML(p.Company) & "'''/>"))
											sb.AppendLine(("<setvar name='''cattribute''' value='''" & clsGeneral.FormatForXML(p.AttributeName) & "'''/>"))
											sb.AppendLine(("<setvar name='''caddress''' value='''" & clsGeneral.FormatForXML(p.Address) & "'''/>"))
											sb.AppendLine(("<setvar name='''cemail''' value='''" & clsGeneral.FormatForXML(p.Email) & "'''/>"))

											sb.AppendLine("</go></anchor></td>")
											sb.AppendLine("</tr>")
										End If
									Catch
									End Try


								Next

							Catch
							End Try
							Try
								' An empty result still produces a valid card, with a single row
								' holding arrRes entry 1900.
								If colResult.Count = 0 Then
									sb.AppendLine("<tr>")
									sb.AppendLine(("<td>" & arrRes(SettingsBS.resvar, 1900) & "</td>"))
									sb.AppendLine("</tr>")
								End If
							Catch
							End Try
							sb.AppendLine("</table>")
							sb.AppendLine("</p>")
							sb.AppendLine("</card>")

							'needed to initiate the client call
							'command send to the search page
							sb.AppendLine("<card id='''card_event'''>")
							sb.AppendLine("<onevent type='''onenterforward'''>")
							sb.AppendLine("<go href='''search.wml''' method='''post'''>")
							sb.AppendLine(("<postfield name='''Command''' value='''detail'''/>"))
							sb.AppendLine(("<postfield name='''cname''' value='''$cname'''/>"))
							sb.AppendLine(("<postfield name='''cnumber''' value='''$cnumber'''/>"))
							sb.AppendLine(("<postfield name='''ccompany''' value='''$ccompany'''/>"))
							sb.AppendLine(("<postfield name='''cattribute''' value='''$cattribute'''/>"))
							sb.AppendLine(("<postfield name='''cemail''' value='''$cemail'''/>"))
							sb.AppendLine(("<postfield name='''caddress''' value='''$caddress'''/>"))
							sb.AppendLine(("<postfield name='''SearchFor''' value='''" & clsGeneral.FormatForXML(XMLP.sSearch) & "'''/>"))

							sb.AppendLine("</go></onevent>")
							sb.AppendLine("<onevent type='''onenterbackward'''>")
							sb.AppendLine("<prev/>")
							sb.AppendLine("</onevent>")
							sb.AppendLine("</card>>")
							sb.AppendLine("</wml>")
						End If


					Case enumXMLType.CISCO
						sb.AppendLine("<?xml version='''1.0''' encoding='''" & gEncoding & "'''?>")
						sb.AppendLine("<CiscoIPPhoneMenu>")
						sb.AppendLine("<Title>" & arrRes(SettingsBS.resvar, 1024) & "</Title>")
						sb.AppendLine("<Prompt></Prompt>")


						Try
							For Each p In colResult

								Try
									If p.Number.Trim.Length > 0 Then
										sb.AppendLine("<MenuItem><Name>" & clsGeneral.FormatForXML(p.Name) & "  " & clsGeneral.FormatForXML(p.Number) & "</Name><URL>Dial:" & clsGeneral.FormatForXML(prepare_number(p.Number, Nothing, np)) & "</URL></MenuItem>")
									End If

								Catch
								End Try
							Next
						Catch
						End Try
						sb.AppendLine("</CiscoIPPhoneMenu>")

					' The add-in list includes every result, also those without a number, with all
					' fields XML-escaped and the dialable form in NumberToDial.
					Case enumXMLType.ADDIN
						sb.AppendLine("<xml>")
						Try
							For Each p In colResult
								sb.AppendLine("<Item><Name>" & clsGeneral.FormatForXML(p.Name) & "</Name><Number>" & clsGeneral.FormatForXML(p.Number) & "</Number><NumberToDial>" _
										  & clsGeneral.FormatForXML(prepare_number(p.Number, Nothing, np)) & "</NumberToDial><Address>" & clsGeneral.FormatForXML(p.Address) _
										  & "</Address><Attribute>" & CStr(p.Attribute) _
										  & "</Attribute><AttributeName>" & clsGeneral.FormatForXML(p.AttributeName) _
										  & "</AttributeName><Company>" & clsGeneral.FormatForXML(p.Company) _
										  & "</Company><DataWebSource>" & clsGeneral.FormatForXML(p.DataWebSource) _
										  & "</DataWebSource><Email>" & clsGeneral.FormatForXML(p.Email) & "</Email></Item>")
							Next
							sb.AppendLine("</xml>")
						Catch
						End Try

				End Select

			End If

			' Tripled quotes become double quotes and CRLF becomes LF before the page is returned.
			XMLPage = sb.ToString

			'---replace characters
			XMLPage = XMLPage.Replace("'''", """")
			XMLPage = XMLPage.Replace(vbCrLf, vbLf)
		Catch ex As Exception
			Return ""

		End Try
		Return XMLPage

	End Function

	''' <summary>
	''' Shows the call duration on hang-up for AASTRA. sDuration is taken as whole seconds: 125
	''' gives "2:05" and 3725 gives "1:02:05". A non-numeric duration makes CInt throw and the
	''' result is "". CISCO and ADDIN produce an empty document.
	''' </summary>
	Private Function CreateSearchOnhookPageXML(ByVal XMLP As clsXMLParam, ByVal XMLType As enumXMLType) As String
		Dim sb As New StringBuilder
		Dim XMLPage As String = ""
		Dim duration As TimeSpan
		'XMLP duration to ts
		Try

			duration = New TimeSpan(0, 0, CInt(XMLP.sDuration))

			Select Case XMLType
				Case enumXMLType.AASTRA

					sb.AppendLine("<?xml version='''1.0''' encoding='''" & gEncoding & "'''?>")

					sb.AppendLine("<AastraIPPhoneFormattedTextScreen destroyOnExit='''yes''' Timeout='''3'''>")
					Try
						If duration.Hours = 0 Then
							sb.AppendLine("<Line Align='''left'''>" & arrRes(SettingsBS.resvar, 456) & "   " & duration.Minutes.ToString & ":" & duration.Seconds.ToString.PadLeft(2, "0"c) & "</Line>")
						Else
							sb.AppendLine("<Line Align='''left'''>" & arrRes(SettingsBS.resvar, 456) & "   " & duration.Hours.ToString & ":" & duration.Minutes.ToString.PadLeft(2, "0"c) & ":" & duration.Seconds.ToString.PadLeft(2, "0"c) & "</Line>")
						End If
					Catch
					End Try
					sb.AppendLine("</AastraIPPhoneFormattedTextScreen>")

				Case enumXMLType.CISCO

				Case enumXMLType.ADDIN

			End Select

			XMLPage = sb.ToString

			'---replace characters
			XMLPage = XMLPage.Replace("'''", """")
			XMLPage = XMLPage.Replace(vbCrLf, vbLf)
		Catch ex As Exception
			Return ""
		End Try
		Return XMLPage

	End Function

	Private Function CreateSearchIncomingPageXML(ByVal XMLP As clsXMLParam, ByVal XMLType As enumXMLType, Optional ByVal colResult As ArrayList = Nothing) As String
		Dim sb As New StringBuilder
		Dim XMLPage As String = ""
		Dim p As AllPhoneBooks.strucPhonebookData

		Try

			' "NORESULT" is a sentinel. sendHTMLResponse closes the connection without sending
			' anything when it sees it, so the phone receives no screen for unknown callers.
			If colResult.Count = 0 Then
				Return "NORESULT"
			End If

			Select Case XMLType
				Case enumXMLType.AASTRA

					sb.AppendLine("<?xml version='''1.0''' encoding='''" & gEncoding & "'''?>")
					sb.AppendLine("<AastraIPPhoneFormattedTextScreen destroyOnExit='''yes'''>")
					Try
						For Each p In colResult
							' Only the first matching record is shown; the loop exits after one
							' item.
							sb.AppendLine("<Line Align='''left'''>" & p.Name & "</Line>")
							sb.AppendLine("<Line Align='''left'''>" & p.Number & "</Line>")
							Exit For
						Next

					Catch
					End Try
					sb.AppendLine("</AastraIPPhoneFormattedTextScreen>")
				Case enumXMLType.CISCO

					sb.AppendLine("<?xml version='''1.0''' encoding='''" & gEncoding & "'''?>")
					sb.AppendLine("<CiscoIPPhoneMenu>")
					sb.AppendLine("<Title></Title>")
					sb.AppendLine("<Prompt></Prompt>")
					Try
						For Each p In colResult

							sb.AppendLine("<MenuItem>")
							sb.AppendLine("<Name>" & p.Name & "  " & p.Number & "</Name>")
							sb.AppendLine("<URL></URL>")
							sb.AppendLine("</MenuItem>")
							Exit For
						Next
					Catch
					End Try


					sb.AppendLine("</CiscoIPPhoneMenu>")
				Case enumXMLType.ADDIN
			End Select


			XMLPage = sb.ToString

			'---replace characters
			XMLPage = XMLPage.Replace("'''", """")
			XMLPage = XMLPage.Replace(vbCrLf, vbLf)
		Catch ex As Exception
			Return ""

		End Try
		Return XMLPage

	End Function

	''' <summary>
	''' Maps a relative request path to a file under appPath and returns its bytes. It returns
	''' Nothing when the path resolves outside appPath, the file cannot be opened, or the file is
	''' empty. "Web/search.png" is read from appPath &amp; "Web\search.png".
	''' </summary>
	Private Function RequestExecuteFile(ByVal strRequest As String) As Byte()
		Dim bytesResult() As Byte = Nothing
		Dim nFileLength As Long
		Dim strRequest2 As String = ""
		Try

			'-------file requests
			strRequest2 = appPath & HttpUtility.UrlDecode(strRequest)
			' Forward slashes become backslashes, so URL paths map onto Windows paths before the
			' containment check.
			strRequest2 = strRequest2.Replace("/", "\")

			' The check runs after URL decoding, so encoded segments such as "%2e%2e" are resolved
			' before the path is compared.
			If Not IsInsideAppPath(strRequest2) Then
				log_add("TCP", "WebServer could not load " & strRequest2)
				Return Nothing
			End If

			Dim myFile As IO.FileInfo
			myFile = New IO.FileInfo(strRequest2)
			Dim fs As IO.FileStream
			fs = myFile.OpenRead
			nFileLength = fs.Length()
			' A zero-length file leaves bytesResult as Nothing, and the caller sends an empty
			' body.
			If nFileLength > 0 Then
				ReDim bytesResult(nFileLength - 1)
				fs.Read(bytesResult, 0, nFileLength)
				fs.Close()
			End If
			fs.Dispose()

		Catch ex As Exception
			Try
				log_add("TCP", "WebServer could not load " & strRequest2 & "  " & ex.Message)
			Catch
			End Try

			Return Nothing
		End Try

		Return bytesResult
	End Function

	''' <summary>
	''' Resolves both paths with GetFullPath and tests whether the request lies under appPath,
	''' ignoring case. With base "C:\App\", "C:\App\Web\..\..\Windows\x" resolves to "C:\Windows\x"
	''' and is rejected. The trailing separator keeps "C:\Application\x" from passing as a match for
	''' "C:\App". Illegal path characters make GetFullPath throw, which RequestExecuteFile catches.
	''' </summary>
	Private Function IsInsideAppPath(ByVal strPath As String) As Boolean
		Dim strBase As String = appPath
		If String.IsNullOrEmpty(strBase) Then strBase = "."
		strBase = IO.Path.GetFullPath(strBase.Replace("/", "\"))
		If Not strBase.EndsWith(IO.Path.DirectorySeparatorChar) Then strBase &= IO.Path.DirectorySeparatorChar
		Return IO.Path.GetFullPath(strPath).StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
	End Function

	''' <summary>
	''' Parses the query or body of a page request into a clsWebParam and dispatches on its Command
	''' value to the search page, the map pages, a dial action or the home page. It returns the HTML
	''' to send; the result is an empty string for DIAL or on failure.
	''' </summary>
	Private Function RequestExecute(ByVal strRequest As String, ByVal strGETorPOST As String) As String
		Dim arrRequest() As String
		Dim Encode As Text.Encoding
		Dim Wendel As Integer
		Dim devicestruc As clsStrucDevice
		Dim deviceHashT As clsStrucDevice = Nothing
		Dim password As String = ""
		Dim hashT As String = ""
		Dim hashTblf As String = ""
		Dim hashTblfmaster As String = ""
		Dim hashTblfadmin As String = ""
		Dim hash3141 As String = ""
		Dim strResult As String = ""
		Dim strRequest2 As String = ""

		Encode = System.Text.Encoding.Default
		Dim wp As New clsWebParam

		'check which call and store information
		Dim apstr As String
		Try

			Select Case strGETorPOST
				Case "GET"
					' A GET with exactly one "?" whose query contains "&" has every "&" turned
					' into "?" and is split again, giving one element per parameter.
					' "search.html?Command=Search&SearchFor=ab" becomes "search.html",
					' "Command=Search", "SearchFor=ab".
					arrRequest = Split(strRequest, "?")
					Try
						If UBound(arrRequest) = 1 Then

							If arrRequest(1).Contains("&") Then
								strRequest2 = strRequest.Replace("&", "?")
								arrRequest = Split(strRequest2, "?")
							End If
						End If
					Catch ex As Exception

					End Try
				Case "POST"


					' POST requests arrive as "path&body" from ProcessRequest, so splitting on "&"
					' gives the path followed by each body field.
					arrRequest = Split(strRequest, "&")
				Case Else
					arrRequest = Split(strRequest, "&")
			End Select
			'decode each parameter only after the split, so an encoded "&" or "?" stays in its value
			For Wendel = 0 To UBound(arrRequest)
				arrRequest(Wendel) = HttpUtility.UrlDecode(arrRequest(Wendel))
			Next
			' The whole request is decoded once more so the department lookup sees readable text.
			strRequest = HttpUtility.UrlDecode(strRequest)

			wp.Dept = Departments.GetDepartmentByURL(strRequest)

			' Parameters are matched by name prefix, ignoring case. A repeated name keeps its last
			' value, and Device= and DeviceCombo= both fill sDevice. "Refresh2=…" does not match
			' "Refresh=", because the characters after "Refresh" differ.
			For Wendel = 0 To UBound(arrRequest)
				apstr = "Command="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sCommand = arrRequest(Wendel).Substring(apstr.Length)
				End If

				apstr = "DeviceCombo="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sDevice = arrRequest(Wendel).Substring(apstr.Length)
					' The device value has already been decoded by HttpUtility above and is
					' decoded a second time here by clsGeneral.URLDecode.
					wp.sDevice = clsGeneral.URLDecode(wp.sDevice)
				End If

				apstr = "Device="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sDevice = arrRequest(Wendel).Substring(apstr.Length)
					wp.sDevice = clsGeneral.URLDecode(wp.sDevice)
				End If

				apstr = "Password="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sPassword = arrRequest(Wendel).Substring(apstr.Length)
				End If

				apstr = "Hash="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sHash = arrRequest(Wendel).Substring(apstr.Length)
				End If

				apstr = "SearchFor="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sSearch = arrRequest(Wendel).Substring(apstr.Length)
				End If

				apstr = "Target="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sTarget = arrRequest(Wendel).Substring(apstr.Length)
				End If

				apstr = "Style="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sStyle = arrRequest(Wendel).Substring(apstr.Length)
				End If

				apstr = "MSU="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sMSU = arrRequest(Wendel).Substring(apstr.Length)
				End If

				apstr = "SubmitAction="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sSubmitAction = arrRequest(Wendel).Substring(apstr.Length)
				End If

				apstr = "SubmitParam="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sSubmitParam = arrRequest(Wendel).Substring(apstr.Length)
				End If

				apstr = "CallID="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sCallID = arrRequest(Wendel).Substring(apstr.Length)
				End If
				apstr = "Refresh="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sRefreshSec = arrRequest(Wendel).Substring(apstr.Length)
				End If
				apstr = "Refresh2="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sRefreshSec2 = arrRequest(Wendel).Substring(apstr.Length)
				End If
				apstr = "Content="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sContent = arrRequest(Wendel).Substring(apstr.Length)
				End If
				apstr = "DataChunk="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sDataChunk = arrRequest(Wendel).Substring(apstr.Length)
				End If
				apstr = "MapType="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sMapType = arrRequest(Wendel).Substring(apstr.Length)
				End If
				apstr = "Address="
				If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
					wp.sAddress = arrRequest(Wendel).Substring(apstr.Length)
				End If


			Next
			'take request only if a presented service key (hash) was calculated correctly

			'flag-------------------Service Key (Hash) is disabled since ver 1.0.6 
			'                       and will be enabled from ver 1.1----------------------
			Try
				If False Then
					If wp.sHash.Length > 0 Then
						For Each devicestruc In colDevices
							'get the PW for this Device
							password = devicestruc.Device & devicestruc.TSAPIComputer & devicestruc.Settings.blfpasswordvar
							hashT = password.ToUpper
							password = devicestruc.Device & devicestruc.TSAPIComputer & devicestruc.Settings.blfmasterpasswordvar
							hashTblfmaster = password.ToUpper
							password = devicestruc.Device & devicestruc.TSAPIComputer & "BLFADMIN"
							hashTblfadmin = password.ToUpper
							'----additional admin password---
							'this password is for admin card
							password = devicestruc.Device & devicestruc.TSAPIComputer & "3.1415927"
							hash3141 = password.ToUpper

							'compare with Hash (local Password but not send originally)

							If clsGeneral.MD5create(hashT) = wp.sHash _
								Or clsGeneral.MD5create(hashTblfmaster) = wp.sHash _
								Or clsGeneral.MD5create(hashTblfadmin) = wp.sHash _
								Or clsGeneral.MD5create(hash3141) = wp.sHash Then
								deviceHashT = devicestruc
								Exit For
							Else
								strResult = CreateLogonPage(wp)
							End If
						Next

					End If
				End If
			Catch ex As Exception

			End Try

			'check if cookie was stable (not another style was chosen
			Try
				' A missing Style parameter falls back to "General", so pages link PD_General.css.
				If wp.sStyle.Length = 0 Then
					wp.sStyle = "General"
				End If
			Catch
			End Try


			Select Case wp.sCommand.ToUpper
				Case "xxxxxxxLOGON"
					If True Then
						'no Hash calculated
						If 0 And wp.sDevice.Length = 0 _
								And wp.sPassword.Length = 0 Then
							strResult = CreateLogonPage(wp)
						Else
							Try
								arrRequest = Split(wp.sDevice, "/")
							Catch
							End Try
							If 0 And deviceHashT Is Nothing Then
								strResult = CreateLogonPage(wp)
							Else
								wp.sContent = "SEARCH"
								wp.bOpenPageFirstTime = True
								wp.sSearch = ""
								strResult = RequestExecuteSearch(wp)

							End If
						End If
					Else
						strResult = "Return search page + Hash"
					End If

				' The map commands need licence feature bit 1 or a valid dated licence. Otherwise
				' a minimal page with arrRes entry 1921 is returned.
				Case "ROUTE", "ROUTE2", "MAP", "LATITUDE", "LATITUDETEST"
					If (LicenseRA.RALicensesOption.Feature And 1) = 1 _
																Or (LicenseRA.RALicensesOption.hasValidationDate _
																And LicenseRA.RALicensesOption.isDateValid) Then

						strResult = RequestRoute(wp)
					Else
						strResult = "<html><header></header><body>" & arrRes(SettingsBS.resvar, 1921) & "</body></html>"
					End If

				Case "SEARCH"

					' The device for MSU handling is whatever deviceHashT holds.
					' CheckDeviceParameter depends on it being set.
					wp.oDevice = deviceHashT
					CheckDeviceParameter(wp)
					Select Case wp.sSubmitAction.ToUpper
						' A new search, or a submit without an action, restarts at the first
						' chunk.
						Case "SEARCH", ""
							wp.sContent = "SEARCH"
							wp.sDataChunk = "1"
							strResult = RequestExecuteSearch(wp)
						Case "JOURNAL"
							wp.sContent = "JOURNAL"
							wp.sDataChunk = "1"
							strResult = CreateSearchPage(wp)
						' The refresh actions only change the refresh interval and re-render
						' without a new lookup.
						Case "REFRESHON"
							wp.sRefreshSec = "5"
							strResult = CreateSearchPage(wp)
						Case "REFRESHOFF"
							wp.sRefreshSec = "0"
							strResult = CreateSearchPage(wp)
						Case "DATACHUNK"
							'send next X lines
							CheckDeviceParameter(wp)
							' Letter navigation parameters ("C" followed by a letter, or "ALL")
							' switch to letter mode and clear the search so the full list is
							' grouped. Numeric parameters select a chunk, and the values 2000000
							' and 3000000 step back one chunk instead.
							If wp.sSubmitParam.StartsWith("C") _
							Or wp.sSubmitParam.StartsWith("ALL") Then
								wp.intDataChunkClicked = 2
								wp.sSearch = ""

							Else
								wp.intDataChunkClicked = 1
								Select Case Val(wp.sSubmitParam)
									Case 2000000
										wp.sDataChunk = CStr(Val(wp.sDataChunk) - 1)
									Case 3000000
										wp.sDataChunk = CStr(Val(wp.sDataChunk) - 1)
									Case Else
										wp.sDataChunk = wp.sSubmitParam
								End Select
							End If
							strResult = RequestExecuteSearch(wp)

						Case "DATACHUNKGREATER"
							CheckDeviceParameter(wp)
							' Stepping forward is not clamped here; CreateSearchPage clamps a
							' chunk beyond the last page to countlister + 1.
							wp.sDataChunk = CStr(Val(wp.sDataChunk) + 1)
							wp.intDataChunkClicked = 1
							strResult = RequestExecuteSearch(wp)

						Case "DATACHUNKLESS"
							CheckDeviceParameter(wp)
							wp.sDataChunk = CStr(Val(wp.sDataChunk) - 1)
							wp.intDataChunkClicked = 1
							' Stepping back from chunk 1 would give 0, so it is held at 1.
							If Val(wp.sDataChunk) < 1 Then
								wp.sDataChunk = "1"
							End If
							strResult = RequestExecuteSearch(wp)

						Case Else
							'send status first page
							If wp.sContent.Length = 0 Then
								wp.sContent = "SEARCH"
							End If
							strResult = RequestExecuteSearch(wp)

					End Select

				Case "DIAL"
					Try
						'dial called by search.html client (PhoneList)
						'(clear, dial, R)
						' sDevice
						' sTarget
						' sPopup=hasoptions (window) ohne scoller
						If (LicenseRA.RALicensesOption.Feature And 2) = 2 _
																Or (LicenseRA.RALicensesOption.hasValidationDate _
																And LicenseRA.RALicensesOption.isDateValid) Then

							Dim ts As clsTSAPI = CType(TSAPIs(1), clsTSAPI)
							ts.Dial_now(wp.sDevice, wp.sTarget, Nothing)
						Else
						End If
					Catch
					End Try

				Case "HOME"
					If wp.sContent.Length = 0 Then
						wp.sContent = "HOME"
					End If
					strResult = CreateHomePage(wp)

				' Any other command, including the Command=Logon default for "/", renders the home
				' page.
				Case Else
					If wp.sContent.Length = 0 Then
						wp.sContent = "HOME"
					End If
					strResult = CreateHomePage(wp)

			End Select


		Catch ex As Exception
		End Try

		Return strResult

	End Function

	''' <summary>
	''' Serves the phone and add-in XML endpoints. It splits the request like RequestExecute, tests
	''' the path prefix against each known endpoint, collects that endpoint's parameters and returns
	''' the builder's output, or "" when no prefix matches. The prefixes are relative paths without
	''' a leading slash, as produced by ProcessRequest.
	''' </summary>
	Private Function RequestExecuteXML(ByVal strRequest As String, ByVal strGETorPOST As String) As String
		Dim arrRequest() As String
		Dim Encode As Text.Encoding
		Dim Wendel As Integer
		Dim result As String = ""
		Dim strRequest2 As String = ""
		Dim apstr As String = ""

		Encode = System.Text.Encoding.Default
		Dim strFAST As String = ""

		Dim wp As New clsXMLParam

		Dim strResult As String
		'check which call and store information
		Try

			Select Case strGETorPOST
				Case "GET"
					arrRequest = Split(strRequest, "?")
					Try
						If UBound(arrRequest) = 1 Then

							If arrRequest(1).Contains("&") Then
								strRequest2 = strRequest.Replace("&", "?")
								arrRequest = Split(strRequest2, "?")
							End If
						End If
					Catch ex As Exception

					End Try
				Case "POST"


					arrRequest = Split(strRequest, "&")
				Case Else
					arrRequest = Split(strRequest, "&")

			End Select
			'decode each parameter only after the split, so an encoded "&" or "?" stays in its value
			For Wendel = 0 To UBound(arrRequest)
				arrRequest(Wendel) = HttpUtility.UrlDecode(arrRequest(Wendel))
			Next
			strRequest = HttpUtility.UrlDecode(strRequest)

			wp.Dept = Departments.GetDepartmentByURL(strRequest)

			' The endpoint checks are independent Ifs, but no two prefixes overlap.
			' "Aastra/XML/SearchIncoming.xml" does not start with "Aastra/XML/Search.xml", because
			' "I" differs from ".".
			If strRequest.StartsWith("General/XML/Settings.xml", StringComparison.OrdinalIgnoreCase) = True Then
				Dim strUserName As String = ""
				Dim strLicenseFeed As String = ""
				Dim strProduct As String = ""
				For Wendel = 0 To UBound(arrRequest)
					apstr = "Product="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						strProduct = arrRequest(Wendel).Substring(apstr.Length)
					End If
					apstr = "LicenseFeed="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						strLicenseFeed = arrRequest(Wendel).Substring(apstr.Length)
					End If
					apstr = "UserName="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						strUserName = arrRequest(Wendel).Substring(apstr.Length)
					End If
				Next

				'HTTP://serverip:8088/General/XML/Settings.xml
				result = RequestSettings(strProduct, strLicenseFeed, strUserName)

			End If

			' For POST the path is followed by "&" and the body fields, and StartsWith still
			' matches the path at the front.
			If strRequest.StartsWith("Addin/XML/Search.xml", StringComparison.OrdinalIgnoreCase) = True Then
				For Wendel = 0 To UBound(arrRequest)

					apstr = "SearchFor="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.sSearch = arrRequest(Wendel).Substring(apstr.Length)
					End If
				Next

				'addin:
				result = RequestExecute_XML_Search(wp, enumXMLType.ADDIN)

			End If

			If strRequest.StartsWith("Aastra/XML/Search.xml", StringComparison.OrdinalIgnoreCase) = True Then
				For Wendel = 0 To UBound(arrRequest)

					apstr = "SearchFor="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.sSearch = arrRequest(Wendel).Substring(apstr.Length)
					End If
				Next

				'aastra:
				'via browser HTTP://admin:7780/Aastra/XML/search.xml
				result = RequestExecute_XML_Search(wp, enumXMLType.AASTRA)
			End If

			If strRequest.StartsWith("Aastra/XML/SearchIncoming.xml", StringComparison.OrdinalIgnoreCase) = True Then
				For Wendel = 0 To UBound(arrRequest)

					apstr = "SearchFor="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.sSearch = arrRequest(Wendel).Substring(apstr.Length)
					End If

				Next

				'aastra:
				'via browser HTTP://admin:7780/Aastra/XML/searchIncoming.xml
				result = RequestExecute_XML_SearchIncoming(wp, enumXMLType.AASTRA)
			End If

			If strRequest.StartsWith("Aastra/XML/Onhook.xml", StringComparison.OrdinalIgnoreCase) = True Then
				For Wendel = 0 To UBound(arrRequest)

					apstr = "Duration="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.sDuration = arrRequest(Wendel).Substring(apstr.Length)
					End If

				Next

				'aastra:
				'via browser HTTP://admin:7780/Aastra/XML/Onhook.xml
				result = RequestExecute_XML_Onhook(wp, enumXMLType.AASTRA)
			End If

			If strRequest.StartsWith("Cisco/XML/Search.xml", StringComparison.OrdinalIgnoreCase) = True Then
				For Wendel = 0 To UBound(arrRequest)

					apstr = "SearchFor="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.sSearch = arrRequest(Wendel).Substring(apstr.Length)
					End If
				Next

				'cisco:
				'via browser HTTP://admin:7780/cisco/XML/search.xml
				result = RequestExecute_XML_Search(wp, enumXMLType.CISCO)
			End If

			If strRequest.StartsWith("Cisco/XML/SearchIncoming.xml", StringComparison.OrdinalIgnoreCase) = True Then
				For Wendel = 0 To UBound(arrRequest)

					apstr = "SearchFor="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.sSearch = arrRequest(Wendel).Substring(apstr.Length)
					End If

				Next

				'cisco:
				'via browser HTTP://admin:7780/Cisco/XML/searchIncoming.xml
				result = RequestExecute_XML_SearchIncoming(wp, enumXMLType.CISCO)
			End If

			' WML requests carry the list card's setvar fields (cName, cNumber, and so on) when a
			' single entry was chosen.
			If strRequest.StartsWith("Aastra/WML/Search.wml", StringComparison.OrdinalIgnoreCase) = True Then

				For Wendel = 0 To UBound(arrRequest)

					apstr = "SearchFor="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.sSearch = arrRequest(Wendel).Substring(apstr.Length)
					End If

					apstr = "Command="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.sCommand = arrRequest(Wendel).Substring(apstr.Length)
					End If
					apstr = "cName="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.cName = arrRequest(Wendel).Substring(apstr.Length)
					End If
					apstr = "cNumber="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.cNumber = arrRequest(Wendel).Substring(apstr.Length)
					End If
					apstr = "cAttribute="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.cAttribute = arrRequest(Wendel).Substring(apstr.Length)
					End If
					apstr = "cCompany="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.cCompany = arrRequest(Wendel).Substring(apstr.Length)
					End If
					apstr = "cAddress="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.cAddress = arrRequest(Wendel).Substring(apstr.Length)
					End If
					apstr = "cEmail="
					If arrRequest(Wendel).StartsWith(apstr, StringComparison.OrdinalIgnoreCase) Then
						wp.cEmail = arrRequest(Wendel).Substring(apstr.Length)
					End If
				Next
				strResult = wp.sCommand.ToUpper

				' DETAIL needs a non-empty search, because CreateSearchPageXML shows the input
				' screen for an empty one. "dummy" is used only to reach the result branch.
				If strResult = "DETAIL" Then
					If wp.sSearch.Length = 0 Then
						wp.sSearch = "dummy"
					End If
					result = CreateSearchPageXML(wp, enumXMLType.AASTRA_WML)
				Else
					'aastra:
					'via browser HTTP://admin:7780/Aastra/WML/search.wml

					result = RequestExecute_XML_Search(wp, enumXMLType.AASTRA_WML)
				End If


			End If
		Catch
			'strGETorPOST <> GET

		End Try

		Return result

	End Function

	''' <summary>
	''' Writes one HTTP response and ends the connection. The content type is the explicit argument,
	''' or one derived from the request path. The body is either the given bytes or the UTF-8 form
	''' of httpResponse, and a request path starting with "Error\" supplies the status line.
	''' </summary>
	Private Sub sendHTMLResponse(ByVal httpRequest As String, Optional ByVal httpResponse As String = "", Optional ByVal httpResponseByte() As Byte = Nothing, Optional ByVal strContentType As String = "")
		'send response for individual command
		Dim strHTMLHeader As String
		Dim httpByteResponse() As Byte
		Dim strResponse As String

		Dim r As IO.StreamReader = Nothing
		Dim strResponse2 As String = ""

		Try

			'get content-type for the request
			If strContentType.Length > 0 Then
				strResponse = strContentType
			Else
				strResponse = getContentType(httpRequest)
				If strResponse = "text/plain" Then strResponse = "text/html"
			End If

			If httpResponseByte Is Nothing = True Then
				'byte array for result

				strResponse2 = httpResponse
				httpByteResponse = Encoding.UTF8.GetBytes(strResponse2)

			Else
				httpByteResponse = httpResponseByte
			End If

			Try
				'wenn Byte Abfrage auf kein Ergebnis
				If Encoding.UTF8.GetString(httpByteResponse) = "NORESULT" Then
					Me.clientSocket.Shutdown(SocketShutdown.Both)
					Me.clientSocket.Close(100)
					Exit Sub
				End If
			Catch
			End Try

			' The status comes from the text after the backslash: "Error\403 Forbidden" gives
			' "HTTP/1.1 403 Forbidden". If the split fails, "408 Request Timeout" is used.
			If httpRequest.StartsWith("Error\") Then

				Dim strError As String = "408 Request Timeout"
				Try
					Dim sError() As String
					sError = Split(httpRequest, "\")
					strError = sError(1)
				Catch
				End Try
				strHTMLHeader = "HTTP/1.1 " & strError & vbCrLf & "Server: WebServer 1.0" & vbCrLf & _
					"Content-Length: " & httpByteResponse.Length & vbCrLf & _
					"Content-Type: " & strResponse & "; ; charset=UTF-8" & vbCrLf & vbCrLf

			ElseIf strResponse = "text/javascript" Then

				' Scripts get an extra Accept-Ranges header. Other successful responses use the
				' same header set without it.
				strHTMLHeader = "HTTP/1.0 200 OK" & vbCrLf & _
			"Accept-Ranges: bytes" & vbCrLf & _
			"Server: WebServer 1.0" & vbCrLf & _
			"Content-Length: " & httpByteResponse.Length & vbCrLf & _
			"Content-Type: " & strResponse & "; ; charset=UTF-8" & vbCrLf & vbCrLf

			Else
				strHTMLHeader = "HTTP/1.0 200 OK" & vbCrLf & _
			"Server: WebServer 1.0" & vbCrLf & _
			"Content-Length: " & httpByteResponse.Length & vbCrLf & _
			"Content-Type: " & strResponse & "; ; charset=UTF-8" & vbCrLf & vbCrLf


			End If
			Dim databyte() As Byte
			' The header is sent as ASCII and the body as separate bytes. Content-Length is the
			' byte length of the body, not its character count.
			databyte = System.Text.Encoding.ASCII.GetBytes(strHTMLHeader)
			Me.clientSocket.Send(databyte, 0, databyte.Length, SocketFlags.None)

			' Shutdown followed by Close(100) lets queued data be sent for up to 100 seconds
			' before the socket is released. Every reply therefore ends the connection.
			If httpByteResponse.Length > 0 Then Me.clientSocket.Send(httpByteResponse, 0, httpByteResponse.Length, SocketFlags.None)
			Me.clientSocket.Shutdown(SocketShutdown.Both)
			Me.clientSocket.Close(100)

		Catch ex As Exception
			If Me.clientSocket.Connected = True Then Me.clientSocket.Close(100)
		End Try

	End Sub

	''' <summary>
	''' Maps a path's ending to a content type. The test is case-sensitive and mostly matches
	''' without a dot, so "X.PNG" and extensionless command paths fall through to text/plain. "html"
	''' is tested before "htm", and .wml shares text/xml with .xml.
	''' </summary>
	Private Function getContentType(ByVal httpRequest As String) As String
		If httpRequest.EndsWith("html") = True Then Return "text/html"
		If httpRequest.EndsWith("htm") = True Then Return "text/html"
		If httpRequest.EndsWith(".js") = True Then Return "application/javascript"

		If httpRequest.EndsWith("txt") = True Then Return "text/plain"
		If httpRequest.EndsWith("css") = True Then Return "text/css"

		If httpRequest.EndsWith("xml") = True Then Return "text/xml"
		If httpRequest.EndsWith("wml") = True Then Return "text/xml"

		If httpRequest.EndsWith("gif") = True Then Return "image/gif"
		If httpRequest.EndsWith("jpg") = True Then Return "image/jpeg"
		If httpRequest.EndsWith("jpeg") = True Then Return "image/jpeg"
		If httpRequest.EndsWith("png") = True Then Return "image/png"
		If httpRequest.EndsWith("ico") = True Then Return "image/ico"

		If httpRequest.EndsWith("pdf") = True Then Return "application/pdf"
		If httpRequest.EndsWith("pdf") = True Then Return "application/pdf"
		If httpRequest.EndsWith("doc") = True Then Return "application/msword"
		If httpRequest.EndsWith("xls") = True Then Return "application/vnd.ms-excel"
		If httpRequest.EndsWith("ppt") = True Then Return "application/vnd.ms-powerpoint"

		If httpRequest.EndsWith("msi") = True Then Return "application/octet-stream"

		Return "text/plain"
	End Function

	''' <summary>
	''' Builds the shared script and HTML fragments once per instance, before any request is
	''' processed. A failure is swallowed, leaving the fragments that were not built as Nothing.
	''' </summary>
	Public Sub New()
		Try
			CreateScriptArea()
		Catch
		End Try
	End Sub

	''' <summary>
	''' Buffer for a request received before its thread starts. bytes holds 4095 bytes (indexes 0 to
	''' 4094), and count says how many of them are valid.
	''' </summary>
	Public Class clsReceiveParam
		Public bytes(4094) As Byte
		Public count As Integer = 0
	End Class

End Class
