Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Net
Imports System.IO
Imports System.Web
Imports System.Web.UI

Public Class clsLDAPServer

    Private mobjListener As TcpListener
    Private mobjThread As Thread

    ''' <summary>
    ''' Holds every connected client, keyed by client ID. Main adds to it on the accept thread and
    ''' OnDisconnected removes from it on client callbacks, so both lock on this same table. Because
    ''' Hashtable.Add throws on a duplicate key, a repeated ID is logged by the accept loop and that
    ''' client is never started with BeginReceive.
    ''' </summary>
    Public mcolClients As New System.Collections.Hashtable()

    ''' <summary>
    ''' Only ever reset to Nothing while a bind is handled.
    ''' </summary>
    Private oDevice As clsStrucDevice = Nothing
    Public ReadDeviceFiles As clsReadDeviceFiles

    Public Delegate Sub StatusInvoker(ByVal t As String)

    ''' <summary>
    ''' Runs Main on its own thread, so construction returns at once while the accept loop blocks on
    ''' that thread. Only a failure to create or start the thread reaches the status log from here.
    ''' </summary>
    Public Sub New()

        Try
            mobjThread = New Thread(AddressOf Main)
            mobjThread.Start()
        Catch
            UpdateStatus("LDAP server failed")
        End Try
    End Sub


    ''' <summary>
    ''' Trims status text longer than 500 characters down to its first 499 before logging; a
    ''' 600-character message is logged as 499 characters. Each step has its own Try, so a Nothing
    ''' message still reaches log_add, and a logging failure never reaches the caller.
    ''' </summary>
    Private Sub UpdateStatus(ByVal t As String)
        Try
            If t.Length > 500 Then
                t = t.Substring(0, 499)
            End If
        Catch
        End Try

        Try
            log_add("TCP", t)
        Catch
        End Try


    End Sub

    ''' <summary>
    ''' Same level calculation as clsLDAPItem.getLDAPLevel, taking the line as a parameter.
    ''' </summary>
    Public Function xxxxxxxxxxgetLDAPLevel(ByVal strLine As String) As Integer
        Dim strChar As String
        Dim ignoreX As Integer = 0
        Dim retLevel As Integer = 0
        Try

            ' Counting starts at index 1, so the first character is never examined. A line of
            ' length 0 or 1, or one that is all spaces after its first character, returns level 0.
            For i As Integer = 1 To strLine.Length - 1
                strChar = strLine.Substring(i, 1)
                Select Case strChar
                    Case Is = " "
                        ignoreX = ignoreX + 1
                    Case Else
                        ' Every five spaces make one level and the remainder is dropped: 11 spaces
                        ' give Int(2.2) = 2, and 4 spaces give 0.
                        retLevel = Int(ignoreX / 5)
                        Exit For
                End Select
            Next i

        Catch
        End Try
        Return retLevel
    End Function


    ''' <summary>
    ''' Binds to all local addresses on the configured port and then accepts clients forever. Each
    ''' client is wired up, registered and started before the next accept, and AcceptTcpClient
    ''' blocks in between. A failure while handling one client is caught inside the loop, logged,
    ''' and the loop continues. The outer Catch is reached only when creating or starting the
    ''' listener fails, for example when the port is unavailable.
    ''' </summary>
    Public Sub Main()
        Dim retBytes As Object()
        Dim objClient As clsLDAPSocketClient
        Dim ee As Exception

        Try

            mobjListener = New TcpListener(System.Net.IPAddress.Any, SettingsBS.dwLDAPServerPort)
            mobjListener.Start()

            Try
                log_add("TCP", "LDAP Server started on port " & SettingsBS.dwLDAPServerPort)
            Catch
            End Try

            Do
                Try

                    objClient = New clsLDAPSocketClient(mobjListener.AcceptTcpClient())

                    ' Handlers are attached before BeginReceive, so data that arrives right after
                    ' the receive starts already has OnLineReceived to go to.
                    AddHandler objClient.Connected, AddressOf OnConnected
                    AddHandler objClient.Disconnected, AddressOf OnDisconnected
                    AddHandler objClient.LineReceived, AddressOf OnLineReceived

                    ' Same lock object as in OnDisconnected, because additions here and removals
                    ' there run on different threads.
                    SyncLock mcolClients
                        mcolClients.Add(objClient.ID, objClient)
                    End SyncLock

                    ' Called directly rather than through the Connected event, so every accepted
                    ' client is logged once here.
                    OnConnected(objClient)
                    objClient.BeginReceive()
                    retBytes = New Object() {"New connection"}

                Catch ex As Exception
                    Try
                        log_add("TCP", "Exception in LDAP listener loop: " & ex.Message & "   " & ex.StackTrace)
                    Catch
                    End Try
                End Try
            Loop

        Catch ex As Exception
            ee = ex
            Try
                log_add("TCP", "LDAP Listener stopped: " & ee.Message & "   " & ee.StackTrace)
            Catch
            End Try
        End Try
    End Sub


#Region "Event handlers"

    Private Sub OnConnected(ByVal sender As clsLDAPSocketClient)
        UpdateStatus("LDAP Client Connected " & sender.ID)
    End Sub


    ''' <summary>
    ''' Logging, removal from the table and closing the socket each sit in their own Try, so a
    ''' failure in one step does not skip the others. Hashtable.Remove ignores a key that is not
    ''' present, so a second disconnect for the same client leaves the table unchanged.
    ''' </summary>
    Public Sub OnDisconnected(ByVal sender As clsLDAPSocketClient)
        Dim a As String = ""

        Try
            a = sender.ID

            UpdateStatus("LDAP Client Disconnected " & sender.ID)
        Catch
        End Try
        Try
            SyncLock mcolClients
                mcolClients.Remove(sender.ID)
            End SyncLock
        Catch
        End Try
        Try
            sender.mobjClient.Close()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Each received chunk is passed on as one complete LDAP message. RequestExecute sends its own
    ''' replies, so its return value is not used. Any exception is logged with its stack trace
    ''' instead of reaching the socket client's receive code.
    ''' </summary>
    Private Sub OnLineReceived(ByVal sender As clsLDAPSocketClient, ByVal recvBytes() As Byte)
        Try
            RequestExecute(sender, recvBytes)
        Catch ex As Exception
            Try
                log_add("TCP", "OnLineReceived LDAP: " & ex.Message & "Stacktrace=" & ex.StackTrace)
            Catch
            End Try
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Decodes one request and branches on the type of its operation element. All replies are
    ''' written straight to the sender and carry the request's message ID, and the function itself
    ''' returns Nothing. Every exception is swallowed, so an unparsable packet or a disallowed
    ''' search simply gets no reply.
    ''' </summary>
    Private Function RequestExecute(ByVal sender As clsLDAPSocketClient, ByVal recbytes() As Byte) As Byte()
        Dim retBytes As Byte()
        Dim lwebpass As String = ""
        Dim lWebParam As New clsWebParam

        Dim FoundRecords As New ArrayList
        Dim tmpRecords As New ArrayList
        retBytes = New Byte((0)) {}
        Dim retString As String = ""
        Dim pageNumber As Integer = 0

        Dim queryParts() As String = Nothing
        Dim ouArray As New ArrayList
        Dim HdrMessageId As BERelement = Nothing
        Dim HdrOpCode As BERelement = Nothing

        Dim HdrAttributes As BERelement = Nothing
        Dim HdrAttribute As BERelement = Nothing
        Dim HdrVals As BERelement = Nothing

        Dim enc As System.Text.Encoding = System.Text.Encoding.Default

        Dim brRelement As BERelement = Nothing
        Dim myAttribute As BERelement = Nothing
        Dim myVals As BERelement = Nothing

        Dim found As Boolean
        Dim retAuthentication As Integer
        Dim retName As String = ""
        Dim QueryTelephoneNumber As String = ""
        Dim foundOU As Boolean

        Dim ClientIP As IPAddress
        Dim LDAPInfo As New clsLDAPInfo
        Dim lastline As Boolean = False
        Dim queryOU As String = ""
        Dim queryCN As String = ""

        Try
            ' If the client's address does not parse, the outer Catch ends the request before
            ' anything is decoded or sent.
            ClientIP = IPAddress.Parse(sender.PublicIPAddress)

            ' The decoded tree is printed to the console here, and later serialized again so a
            ' search filter can be read line by line.
            brRelement = BERelement.DecodePacket(recbytes)

            Console.Write(brRelement.Serialize(0))

            Try

                ' The envelope's children 1 and 2 are taken as the message ID and the operation; a
                ' shorter packet throws, and the inner Catch drops it.
                HdrMessageId = brRelement.Item(1)
                HdrOpCode = brRelement.Item(2)

                Dim intMessageID As Integer = HdrMessageId.GetInteger()
                Dim intHdrOpCodeType As Integer

                intHdrOpCodeType = 0
                intHdrOpCodeType = HdrOpCode.Type



                Select Case intHdrOpCodeType
                    ' Answers with a type-98 element holding result 0 and two empty strings,
                    ' echoing the request's message ID.
                    Case 80
                        Console.WriteLine("AbandonRequest")
                        brRelement = New BERelement(48)

                        'set headers
                        brRelement.AddItem(New BERelement(2, intMessageID))
                        brRelement.AddItem(New BERelement(98), "AbandonResponse")

                        With brRelement.Item("AbandonResponse")
                            .AddItem(New BERelement(10, 0))
                            .AddItem(New BERelement(4, ""))
                            .AddItem(New BERelement(4, ""))
                        End With

                        retBytes = brRelement.GetEncodedPacket()

                        sender.Send(retBytes)
                        Console.WriteLine("Response sent")
                    Case 96
                        Console.WriteLine("BindRequest")
                        Dim BindRelementVersion As Integer

                        ' The operation element's children 1 to 3 are read by position; a missing
                        ' third child is tolerated by the Try blocks below.
                        BindRelementVersion = HdrOpCode(1).GetInteger()
                        retString = HdrOpCode(2).GetString()

                        Try
                            ' Keeping the low five bits of the type drops the class and
                            ' constructed bits: a type of 128 gives 0, and 131 gives 3.
                            retAuthentication = HdrOpCode(3).Type And 31
                        Catch
                            'do nothing
                        End Try
                        Try
                            lwebpass = HdrOpCode(3).GetString()
                        Catch
                            'do nothing
                        End Try
                        Try
                            Try
                                oDevice = Nothing

                                queryParts = Split(retString, "/")
                            Catch
                            End Try

                            ' Set to True whatever the earlier steps did, so the bind outcome
                            ' below depends only on the IP check.
                            found = True

                        Catch
                        End Try


                        brRelement = New BERelement(48)

                        'set headers
                        brRelement.AddItem(New BERelement(2, intMessageID))
                        brRelement.AddItem(New BERelement(97), "BindResponse")

                        With brRelement.Item("BindResponse")

                            ' VB's And does not short-circuit, so isIPallowed is always evaluated.
                            ' An allowed client gets result 0 with empty strings. Any other client
                            ' gets result 50 with an explanatory text, on the same message ID.
                            If found = True And LicenseRA.isIPallowed(ClientIP, False) = True Then
                                .AddItem(New BERelement(10, 0))
                                .AddItem(New BERelement(4, ""))
                                .AddItem(New BERelement(4, ""))
                            Else
                                .AddItem(New BERelement(10, 50))
                                .AddItem(New BERelement(4, ""))
                                .AddItem(New BERelement(4, "Either IP-address is not allowed or user(=device) is not licensed or credentials failed"))
                            End If


                        End With
                        retBytes = brRelement.GetEncodedPacket()
                        sender.Send(retBytes)
                        Console.WriteLine("BindResponse sent")

                    Case 99 'Search request

                        ' Exit Try leaves the inner Try, so a disallowed client gets no entries
                        ' and no SearchResDone at all.
                        If LicenseRA.isIPallowed(ClientIP, False) = False Then
                            'if IP is not allowed then exit  sub
                            Exit Try
                        End If

                        Console.WriteLine("SearchRequest")
                        Try
                            QueryTelephoneNumber = ""
                            retString = ""

                            ' This base DN string is also echoed back later, in the root entry and
                            ' in SearchResDone.
                            retString = HdrOpCode(1).GetString()
                            queryParts = Split(retString, ",")

                            pageNumber = HdrOpCode(2).GetInteger()

                            ' For "cn=Bob,ou=Sales,ou=Phones" this sets queryCN to "Bob" and
                            ' ouArray to Sales then Phones, and queryOU ends as "Phones". Once
                            ' foundOU is set, every later component adds the current queryOU
                            ' again, so duplicates are possible. A component with a leading space,
                            ' as in "cn=Bob, ou=Sales", fails StartsWith. Mixed case such as "Ou="
                            ' passes the upper-case test but is not stripped by either Replace.
                            For Each z As String In queryParts

                                If z.ToUpper.StartsWith("OU=") = True Then
                                    queryOU = z.Replace("OU=", "").Replace("ou=", "")
                                    foundOU = True
                                End If

                                If z.ToUpper.StartsWith("CN=") = True Then queryCN = z.Replace("CN=", "").Replace("cn=", "")

                                If foundOU = True Then ouArray.Add(queryOU)

                            Next
                        Catch
                        End Try

                        Dim strBR As String

                        ' The request is turned back into its text dump, one line per element, so
                        ' that clsLDAPItem can read each line's indentation level, type and value.
                        strBR = brRelement.Serialize(0)

                        Dim strLDAP() As String = strBR.Split(vbCr)

                        Try
                            'Find in values
                            Dim arrFiltered As New ArrayList
                            Dim arrValuesUnderThisAttr As New ArrayList
                            Dim arrUnderThisLevel As ArrayList
                            Dim nodeNumber As Integer = 0

                            For Each sVal As String In strLDAP
                                Dim LDAPItem As New clsLDAPItem
                                LDAPItem.ReadLine(sVal)
                                arrFiltered.Add(LDAPItem)
                            Next

                            ' Takes the first item whose type is one of the listed filter types,
                            ' together with everything nested beneath it, as the filter subtree.
                            ' nodeNumber is raised only after the Select, and Exit For leaves
                            ' before that, so it holds the index of that item. If no such item
                            ' exists, the list stays empty and FilterProcess returns an empty
                            ' string.
                            For Each ldapitem As clsLDAPItem In arrFiltered
                                Select Case ldapitem.Type
                                    Case Is = "135", "160", "161", "162", "163", "164", "165"
                                        arrUnderThisLevel = getLDAPUnderThisLevel(arrFiltered, ldapitem.Level, nodeNumber)
                                        arrValuesUnderThisAttr = New ArrayList
                                        arrValuesUnderThisAttr.Add(ldapitem)
                                        For Each li As clsLDAPItem In arrUnderThisLevel
                                            arrValuesUnderThisAttr.Add(li)
                                        Next
                                        Exit For
                                End Select
                                nodeNumber = nodeNumber + 1
                            Next

                            ' This first pass is run without a phone record and its result is
                            ' ignored; only the telephone value, the name value and the
                            ' objectClass flag it records in LDAPInfo are used.
                            FilterProcess(arrValuesUnderThisAttr, Nothing, LDAPInfo)
                            ' A telephone attribute anywhere in the filter sends the search to
                            ' FindName with that number and skips the phone book scan.
                            If LDAPInfo.LDAPTelephoneNumberValue.Length > 0 Then
                                FoundRecords = FindName(LDAPInfo.LDAPTelephoneNumberValue, False)
                            Else
                                For Each pb As AllPhoneBooks.strucPhonebook In Books.colPhonebooks


                                    Try
                                        If pb.Active = True Then

                                            For Each PBRecord As AllPhoneBooks.strucPhonebookData In pb.Data
                                                Try
                                                    Dim pbRecordOK As Boolean = True

                                                    'only use data-records that match the requested cn
                                                    If queryCN.Length > 0 Then
                                                        pbRecordOK = False 'default = false
                                                        If String.Equals(PBRecord.Name, queryCN, StringComparison.OrdinalIgnoreCase) Then pbRecordOK = True
                                                    End If

                                                    If pbRecordOK = True Then
                                                        Dim matchfound As String = "0"
                                                        matchfound = FilterProcess(arrValuesUnderThisAttr, PBRecord, LDAPInfo)
                                                        If matchfound = "1" Then
                                                            ' The phone book name is stored on the record before
                                                            ' it is kept; the OU check and the OU attribute of
                                                            ' the reply both rely on it.
                                                            PBRecord.DataWebSource = pb.Name
                                                            FoundRecords.Add(PBRecord)
                                                        End If
                                                    End If
                                                Catch
                                                End Try
                                            Next
                                        End If
                                    Catch
                                    End Try

                                Next

                                ' Only when no local record matched is the name value from the
                                ' filter handed to FindNumber, restricted to web search.
                                If FoundRecords.Count = 0 Then
                                    QueryTelephoneNumber = LDAPInfo.LDAPNameValue
                                    FoundRecords = FindNumber(QueryTelephoneNumber, enumCompareType.WEBSEARCH_ONLY, Nothing)
                                End If
                            End If
                        Catch
                        End Try

                        ' A zero value from the request's second element with no CN in the base DN
                        ' returns one entry for the base itself, with objectClass values
                        ' "PowerDirectory" and "top", and no phone records.
                        If pageNumber = 0 And queryCN.Length = 0 Then

                            brRelement = New BERelement(48)
                            'set headers
                            brRelement.AddItem(New BERelement(2, intMessageID))

                            HdrAttribute = New BERelement(100)
                            With HdrAttribute
                                .AddItem(New BERelement(4, retString))
                            End With
                            HdrAttributes = New BERelement(48)

                            HdrVals = New BERelement(49)
                            HdrVals.AddItem(New BERelement(4, "PowerDirectory"))
                            HdrVals.AddItem(New BERelement(4, "top"))
                            myAttribute = New BERelement(48)
                            myAttribute.AddItem(New BERelement(4, "objectClass"))
                            myAttribute.AddItem(HdrVals, "vals")
                            HdrAttributes.AddItem(myAttribute)

                            HdrAttribute.AddItem(HdrAttributes, "attributes")

                            ' set SearchResEntry layer
                            brRelement.AddItem(HdrAttribute, "SeachResEntry")

                            retBytes = brRelement.GetEncodedPacket()
                            sender.Send(retBytes)
                        Else
                            ' An objectClass presence filter with neither OU nor CN lists each
                            ' active phone book as an "ou=<name>" entry instead of listing
                            ' records.
                            If LDAPInfo.ObjectClassQuery = True And queryOU.Length = 0 And queryCN.Length = 0 Then

                                For Each pb As AllPhoneBooks.strucPhonebook In Books.colPhonebooks
                                    Try
                                        If pb.Active = True Then

                                            brRelement = New BERelement(48)
                                            'set headers
                                            brRelement.AddItem(New BERelement(2, intMessageID))

                                            HdrAttribute = New BERelement(100)
                                            With HdrAttribute
                                                .AddItem(New BERelement(4, "ou=" & pb.Name))
                                            End With
                                            HdrAttributes = New BERelement(48)

                                            HdrVals = New BERelement(49)
                                            HdrVals.AddItem(New BERelement(4, "phoneBook"))
                                            HdrVals.AddItem(New BERelement(4, "top"))
                                            myAttribute = New BERelement(48)
                                            myAttribute.AddItem(New BERelement(4, "objectClass"))
                                            myAttribute.AddItem(HdrVals, "vals")
                                            HdrAttributes.AddItem(myAttribute)

                                            HdrAttribute.AddItem(HdrAttributes, "attributes")

                                            ' set SearchResEntry layer
                                            brRelement.AddItem(HdrAttribute, "SeachResEntry")

                                            retBytes = brRelement.GetEncodedPacket()
                                            sender.Send(retBytes)

                                        End If
                                    Catch
                                    End Try

                                Next
                            Else

                                Try
                                    If SettingsBS.LDAPSeparateRecords = False Then
                                        ' Clone makes a separate list, so clearing FoundRecords
                                        ' does not empty tmpRecords before CompressRecords reads
                                        ' it. The mobile, home and fax attributes further down are
                                        ' added only in this same mode.
                                        tmpRecords = FoundRecords.Clone
                                        FoundRecords.Clear()
                                        FoundRecords = CompressRecords(tmpRecords)
                                    End If
                                Catch
                                End Try


                                Dim foundGo As Integer = 0
                                For Each fRecord As AllPhoneBooks.strucPhonebookData In FoundRecords
                                    Dim lGo As Boolean = False
                                    ' Without an OU in the base DN every record passes. Otherwise
                                    ' its source book must equal one of the collected OU values,
                                    ' ignoring case. An error while checking lets the record
                                    ' through.
                                    If queryOU.Length = 0 Then
                                        lGo = True
                                    Else
                                        Try
                                            For Each z As String In ouArray
                                                If String.Equals(fRecord.DataWebSource, z, StringComparison.OrdinalIgnoreCase) Then
                                                    lGo = True
                                                    Exit For
                                                End If
                                            Next
                                        Catch
                                            lGo = True
                                        End Try
                                    End If

                                    ' A CN in the base DN can still reject a record that passed
                                    ' the OU check.
                                    If queryCN.Length > 0 Then
                                        If String.Equals(fRecord.Name, queryCN, StringComparison.OrdinalIgnoreCase) = False Then
                                            lGo = False
                                        End If
                                    End If

                                    If lGo = True Then
                                        Try
                                            retName = fRecord.Name
                                            ' The name is placed inside the DN "CN=name,OU=book",
                                            ' so commas and semicolons become spaces: "Smith,
                                            ' John" becomes "Smith  John".
                                            retName = retName.Replace(";", " ")
                                            retName = retName.Replace(",", " ")
                                        Catch
                                            retName = ""
                                        End Try
                                        foundGo = foundGo + 1

                                        If 1 = 1 Or QueryTelephoneNumber.Length = 0 Or retName = QueryTelephoneNumber Then

                                            brRelement = New BERelement(48)
                                            'set headers
                                            brRelement.AddItem(New BERelement(2, intMessageID))

                                            ' The entry's own DN has no space after the comma,
                                            ' while the DN attribute below is written with ",
                                            ' OU=".
                                            HdrAttribute = New BERelement(100)
                                            With HdrAttribute
                                                .AddItem(New BERelement(4, "CN=" & retName & ",OU=" & fRecord.DataWebSource))
                                            End With
                                            HdrAttributes = New BERelement(48)

                                            HdrVals = New BERelement(49)
                                            HdrVals.AddItem(New BERelement(4, retName))
                                            myAttribute = New BERelement(48)
                                            myAttribute.AddItem(New BERelement(4, "CN"))
                                            myAttribute.AddItem(HdrVals, "vals")
                                            HdrAttributes.AddItem(myAttribute)

                                            HdrVals = New BERelement(49)
                                            HdrVals.AddItem(New BERelement(4, "CN=" & retName & ", OU=" & fRecord.DataWebSource))
                                            myAttribute = New BERelement(48)
                                            myAttribute.AddItem(New BERelement(4, "DN"))
                                            myAttribute.AddItem(HdrVals, "vals")
                                            HdrAttributes.AddItem(myAttribute)

                                            HdrVals = New BERelement(49)
                                            HdrVals.AddItem(New BERelement(4, fRecord.Number))
                                            myAttribute = New BERelement(48)
                                            myAttribute.AddItem(New BERelement(4, "telephoneNumber"))
                                            myAttribute.AddItem(HdrVals, "vals")
                                            HdrAttributes.AddItem(myAttribute)

                                            HdrVals = New BERelement(49)
                                            HdrVals.AddItem(New BERelement(4, fRecord.Company))
                                            myAttribute = New BERelement(48)
                                            myAttribute.AddItem(New BERelement(4, "company"))
                                            myAttribute.AddItem(HdrVals, "vals")
                                            HdrAttributes.AddItem(myAttribute)


                                            If SettingsBS.LDAPSeparateRecords = False Then

                                                ' These fields are trimmed without a Try, so none of
                                                ' them may be Nothing. An exception here leaves the
                                                ' inner Try, and the remaining entries and the
                                                ' SearchResDone are not sent.
                                                If SettingsBS.LDAPAddEmptyPhoneAttribute = True Or fRecord.LDAP_mobile.Trim.Length > 0 Then
                                                    HdrVals = New BERelement(49)
                                                    HdrVals.AddItem(New BERelement(4, fRecord.LDAP_mobile))
                                                    myAttribute = New BERelement(48)
                                                    myAttribute.AddItem(New BERelement(4, "mobile"))
                                                    myAttribute.AddItem(HdrVals, "vals")
                                                    HdrAttributes.AddItem(myAttribute)
                                                End If

                                                If SettingsBS.LDAPAddEmptyPhoneAttribute = True Or fRecord.LDAP_homephone.Trim.Length > 0 Then
                                                    HdrVals = New BERelement(49)
                                                    HdrVals.AddItem(New BERelement(4, fRecord.LDAP_homephone))
                                                    myAttribute = New BERelement(48)
                                                    myAttribute.AddItem(New BERelement(4, "homephone"))
                                                    myAttribute.AddItem(HdrVals, "vals")
                                                    HdrAttributes.AddItem(myAttribute)
                                                End If

                                                If SettingsBS.LDAPAddEmptyPhoneAttribute = True Or fRecord.LDAP_facsimileTelephoneNumber.Trim.Length > 0 Then
                                                    HdrVals = New BERelement(49)
                                                    HdrVals.AddItem(New BERelement(4, fRecord.LDAP_facsimileTelephoneNumber))
                                                    myAttribute = New BERelement(48)
                                                    myAttribute.AddItem(New BERelement(4, "facsimileTelephoneNumber"))
                                                    myAttribute.AddItem(HdrVals, "vals")
                                                    HdrAttributes.AddItem(myAttribute)
                                                End If
                                            End If

                                            HdrVals = New BERelement(49)
                                            HdrVals.AddItem(New BERelement(4, fRecord.Email))
                                            myAttribute = New BERelement(48)
                                            myAttribute.AddItem(New BERelement(4, "mail"))
                                            myAttribute.AddItem(HdrVals, "vals")
                                            HdrAttributes.AddItem(myAttribute)

                                            HdrVals = New BERelement(49)
                                            HdrVals.AddItem(New BERelement(4, fRecord.Address))
                                            myAttribute = New BERelement(48)
                                            myAttribute.AddItem(New BERelement(4, "postalAddress"))
                                            myAttribute.AddItem(HdrVals, "vals")
                                            HdrAttributes.AddItem(myAttribute)

                                            HdrVals = New BERelement(49)
                                            HdrVals.AddItem(New BERelement(4, fRecord.DataWebSource))
                                            myAttribute = New BERelement(48)
                                            myAttribute.AddItem(New BERelement(4, "ou"))
                                            myAttribute.AddItem(HdrVals, "vals")
                                            HdrAttributes.AddItem(myAttribute)

                                            HdrAttribute.AddItem(HdrAttributes, "attributes")

                                            ' set SearchResEntry layer
                                            brRelement.AddItem(HdrAttribute, "SeachResEntry")

                                            retBytes = brRelement.GetEncodedPacket()
                                            sender.Send(retBytes)
                                        End If
                                    End If
                                Next

                            End If
                        End If
                        FoundRecords.Clear()
                        Console.WriteLine("SearchResEntry sent")

                        ' Sent after every search that passed the IP check, even one with no
                        ' entries, with result 0 and the base DN echoed back.
                        brRelement = New BERelement(48)
                        'set headers
                        brRelement.AddItem(New BERelement(2, intMessageID))
                        brRelement.AddItem(New BERelement(101), "SearchResDone")

                        With brRelement.Item("SearchResDone")
                            myVals = New BERelement(10, 0)
                            .AddItem(New BERelement(10, 0))
                            .AddItem(New BERelement(4, retString))
                            .AddItem(New BERelement(4, ""))
                        End With
                        retBytes = brRelement.GetEncodedPacket()

                        sender.Send(retBytes)
                        Console.WriteLine("SearchResDone sent")

                    Case Else
                        ' Any other operation is only logged to the console and gets no reply.
                        Console.WriteLine("Unknown Type received: " & intHdrOpCodeType)
                End Select

            Catch
            End Try

        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Carries what the filter reveals across the recursive FilterProcess calls. Each string field
    ''' is set only while it is still empty, so the first matching attribute in the filter wins, and
    ''' the flag, once set, stays set.
    ''' </summary>
    Public Class clsLDAPInfo
        Public LDAPTelephoneNumberValue As String = ""
        Public LDAPNameValue As String = ""
        Public ObjectClassQuery As Boolean = False
    End Class

    ''' <summary>
    ''' Collects, from StartLine onward, every item deeper than the start item and stops at the next
    ''' item on the start item's level. For levels 2,3,4,3,2 starting at 0 it returns the items at
    ''' indexes 1 to 3. A shallower item does not stop the scan; it is only skipped. A StartLine out
    ''' of range makes the Catch return an empty list.
    ''' </summary>
    Public Function getLDAPUnderThisLevel(ByVal arrItems As ArrayList, ByVal LDAPLevel As Integer, Optional ByVal StartLine As Integer = 0) As ArrayList
        Dim arrNew As New ArrayList
        Try

            Dim item As clsLDAPItem = arrItems.Item(StartLine)
            Dim oldlevel As Integer = item.Level
            For foundLine As Integer = StartLine To arrItems.Count - 1
                item = arrItems.Item(foundLine)
                If item.Level > oldlevel Then
                    arrNew.Add(item)
                End If

                If foundLine > StartLine And item.Level = oldlevel Then Exit For
            Next

        Catch
        End Try
        Return arrNew
    End Function
    ''' <summary>
    ''' Splits the items below the start item into groups, each beginning at a direct child one
    ''' level deeper. For levels 2,3,4,3,4,2 it returns [1,2] and [3,4]. The scan stops at a
    ''' same-level item only once a group has already been closed. With a single child group, later
    ''' deeper items therefore keep joining that group.
    ''' </summary>
    Public Function getLDAPArraysUnderThisLevel(ByVal arrItems As ArrayList, ByVal LDAPLevel As Integer, Optional ByVal StartLine As Integer = 0) As ArrayList
        Dim arrNewTemp, arrNew As New ArrayList

        Try

            Dim item As clsLDAPItem = arrItems.Item(StartLine)
            Dim oldlevel As Integer = item.Level
            For foundLine As Integer = StartLine To arrItems.Count - 1
                item = arrItems.Item(foundLine)

                If item.Level = oldlevel + 1 Then
                    If arrNewTemp.Count > 0 Then
                        arrNew.Add(arrNewTemp)
                    End If
                    arrNewTemp = New ArrayList
                End If

                If item.Level > oldlevel Then
                    arrNewTemp.Add(item)
                End If

                If arrNew.Count > 0 And item.Level = oldlevel Then Exit For
            Next

            ' The last open group has no following sibling to close it, so it is added here.
            If arrNewTemp.Count > 0 Then
                arrNew.Add(arrNewTemp)
            End If
        Catch
        End Try
        Return arrNew
    End Function


    ''' <summary>
    ''' Evaluates one filter subtree against one phone record and returns "1" for a match, "0" for
    ''' no match, or "" when no item decided. The first deciding item ends the loop. The logical
    ''' types recurse through the two level helpers. A type-4 item compares an attribute with the
    ''' record and records search values in LDAPInfo. Any exception returns whatever status held at
    ''' that point.
    ''' </summary>
    Public Function FilterProcess(ByVal arrLDAPData As ArrayList, ByVal PhoneData As AllPhoneBooks.strucPhonebookData, ByRef LDAPInfo As clsLDAPInfo) As String
        Dim RetVal As Boolean

        'GetData for filtering + assign name
        Dim Expression As Boolean
        Dim matchType As String

        Dim compareType As enumCompareType
        Dim ldapValue As clsLDAPItem
        Dim ldapitem, newItem As clsLDAPItem
        Dim JumpLine As Integer
        Dim strValue As String = ""
        Dim status As String = ""

        Dim ldapItemsPerValue As ArrayList
        Dim itemsPerValue As ArrayList
        Dim ldapType As String

        Dim newline As Integer

        Try
            newline = arrLDAPData.Count - 1

            For i As Integer = 0 To newline
                JumpLine = 0

                ldapValue = arrLDAPData.Item(i)
                Select Case ldapValue.Type
                    ' An objectClass attribute here marks the query and keeps scanning. Any other
                    ' attribute of this type matches every record and stops.
                    Case Is = "135"
                        Select Case ldapValue.Value.ToLower
                            Case Is = "objectclass"
                                status = "1"
                                LDAPInfo.ObjectClassQuery = True
                            Case Else
                                status = "1"
                                Exit For
                        End Select

                    ' Child results are joined and any "0" fails the whole group. "1" plus "" plus
                    ' "1" gives "11", so the group matches, while "10" does not. With no child
                    ' groups the result is "1". status is not reset first, so a "1" left by an
                    ' earlier objectClass item in the same list is counted as well.
                    Case Is = "160" 'AND
                        ldapItemsPerValue = getLDAPArraysUnderThisLevel(arrLDAPData, ldapValue.Level, i)
                        For Each itemsPerValue In ldapItemsPerValue
                            status = status & FilterProcess(itemsPerValue, PhoneData, LDAPInfo)
                        Next
                        If status.Contains("0") = True Then
                            status = "0"
                        Else
                            status = "1"
                        End If
                        Exit For

                    ' Any "1" among the joined child results, or one left earlier in status, makes
                    ' the group match.
                    Case Is = "161" 'OR
                        ldapItemsPerValue = getLDAPArraysUnderThisLevel(arrLDAPData, ldapValue.Level, i)
                        For Each itemsPerValue In ldapItemsPerValue
                            status = status & FilterProcess(itemsPerValue, PhoneData, LDAPInfo)
                        Next

                        If status.Contains("1") = True Then
                            status = "1"
                        Else
                            status = "0"
                        End If

                        Exit For


                    ' Types 163 and 164 just recurse into their nested items, where the attribute
                    ' and its value are read by the type-4 case. Other types, including 162 and
                    ' 165, fall to Case Else, and the loop then reaches their nested items
                    ' directly.
                    Case Is = "163"
                        itemsPerValue = getLDAPUnderThisLevel(arrLDAPData, ldapValue.Level, i)
                        status = FilterProcess(itemsPerValue, PhoneData, LDAPInfo)
                        Exit For

                    Case Is = "164" 'approxMatch
                        itemsPerValue = getLDAPUnderThisLevel(arrLDAPData, ldapValue.Level, i)
                        status = FilterProcess(itemsPerValue, PhoneData, LDAPInfo)
                        Exit For

                    ' An attribute item is read together with the item after it. A following
                    ' type-4 item is an exact value. A following type-48 item uses its first
                    ' child: type 128 gives WILDCARD_BEGIN, 130 gives WILDCARD_END and 129 gives
                    ' WILDCARD_BOTH. Only that first child's value is compared; any further
                    ' children are not read.
                    Case Is = "4"
                        strValue = ""
                        compareType = enumCompareType.EXACT
                        Expression = False
                        status = ""
                        JumpLine = 1
                        ' A missing next item throws, and the Catch then returns the empty status
                        ' set just above.
                        ldapitem = arrLDAPData.Item(i + JumpLine)
                        ldapType = ldapitem.Type

                        Select Case ldapType
                            Case Is = "4"
                                strValue = ldapitem.Value
                                compareType = enumCompareType.EXACT
                            Case Is = "48"
                                JumpLine = 2
                                newItem = arrLDAPData.Item(i + JumpLine)
                                matchType = newItem.Type
                                Select Case matchType
                                    Case Is = "128"
                                        compareType = enumCompareType.WILDCARD_BEGIN
                                    Case Is = "130"
                                        compareType = enumCompareType.WILDCARD_END
                                    Case Is = "129"
                                        compareType = enumCompareType.WILDCARD_BOTH
                                End Select
                                strValue = newItem.Value
                            Case Else
                                ' Any other following type decides nothing, so the loop goes on to
                                ' the next item.
                                Expression = True
                        End Select

                        If Expression = False Then
                            ' CN, SN and GIVENNAME are all compared against the record's name.
                            ' Both sides are upper-cased, so matching ignores case. For an
                            ' attribute "cn" followed by a 48 item and a 128 item with value "Jo",
                            ' a record named "John" matches because "JOHN" starts with "JO".
                            Select Case ldapValue.Value.ToUpper
                                Case Is = "CN", "SN", "GIVENNAME"
                                    If LDAPInfo.LDAPNameValue.Length = 0 Then
                                        LDAPInfo.LDAPNameValue = strValue
                                    End If

                                    strValue = strValue.ToUpper
                                    Select Case compareType
                                        Case Is = enumCompareType.EXACT
                                            RetVal = PhoneData.Name.ToUpper = strValue
                                        Case Is = enumCompareType.WILDCARD_BEGIN
                                            RetVal = PhoneData.Name.ToUpper.StartsWith(strValue)
                                        Case Is = enumCompareType.WILDCARD_END
                                            RetVal = PhoneData.Name.ToUpper.EndsWith(strValue)
                                        Case Is = enumCompareType.WILDCARD_BOTH
                                            RetVal = PhoneData.Name.ToUpper.Contains(strValue)
                                    End Select
                                ' Telephone-type attributes never match a record here. Their value
                                ' is only recorded, which makes RequestExecute search through
                                ' FindName instead.
                                Case Is = "TELEPHONENUMBER", "MOBILE", "HOMEPHONE", "FACSIMILETELEPHONENUMBER"

                                    If LDAPInfo.LDAPTelephoneNumberValue.Length = 0 Then
                                        LDAPInfo.LDAPTelephoneNumberValue = strValue
                                    End If
                                    RetVal = False

                                Case Is = "MAIL"
                                    strValue = strValue.ToUpper
                                    Select Case compareType
                                        Case Is = enumCompareType.EXACT
                                            RetVal = PhoneData.Email.ToUpper = strValue
                                        Case Is = enumCompareType.WILDCARD_BEGIN
                                            RetVal = PhoneData.Email.ToUpper.StartsWith(strValue)
                                        Case Is = enumCompareType.WILDCARD_END
                                            RetVal = PhoneData.Email.ToUpper.EndsWith(strValue)
                                        Case Is = enumCompareType.WILDCARD_BOTH
                                            RetVal = PhoneData.Email.ToUpper.Contains(strValue)
                                    End Select


                                Case Is = "POSTALADDRESS"
                                    strValue = strValue.ToUpper
                                    Select Case compareType
                                        Case Is = enumCompareType.EXACT
                                            RetVal = PhoneData.Address.ToUpper = strValue
                                        Case Is = enumCompareType.WILDCARD_BEGIN
                                            RetVal = PhoneData.Address.ToUpper.StartsWith(strValue)
                                        Case Is = enumCompareType.WILDCARD_END
                                            RetVal = PhoneData.Address.ToUpper.EndsWith(strValue)
                                        Case Is = enumCompareType.WILDCARD_BOTH
                                            RetVal = PhoneData.Address.ToUpper.Contains(strValue)
                                    End Select

                                Case Is = "COMPANY"
                                    strValue = strValue.ToUpper
                                    Select Case compareType
                                        Case Is = enumCompareType.EXACT
                                            RetVal = PhoneData.Company.ToUpper = strValue
                                        Case Is = enumCompareType.WILDCARD_BEGIN
                                            RetVal = PhoneData.Company.ToUpper.StartsWith(strValue)
                                        Case Is = enumCompareType.WILDCARD_END
                                            RetVal = PhoneData.Company.ToUpper.EndsWith(strValue)
                                        Case Is = enumCompareType.WILDCARD_BOTH
                                            RetVal = PhoneData.Company.ToUpper.Contains(strValue)
                                    End Select
                                ' Any attribute not listed above counts as no match.
                                Case Else
                                    RetVal = False
                            End Select

                            If RetVal = True Then status = "1" Else status = "0"

                            Exit For

                        End If

                    Case Else

                End Select
            Next


        Catch
        End Try
        Return status

    End Function

    ''' <summary>
    ''' One line of the serialized request: its raw text, its nesting level from the leading spaces,
    ''' and the type and value text read from the line's "Type: " and "Value: " markers.
    ''' </summary>
    Public Class clsLDAPItem
        Public Type As String = ""
        Public Value As String = ""
        Public Line As String = ""
        Public Level As Integer = 0

        ''' <summary>
        ''' Line must be set first, because all three helpers read it.
        ''' </summary>
        Public Sub ReadLine(ByVal strLine As String)
            Line = strLine

            Level = getLDAPLevel()
            Value = getAllAfterThisString("Value: ")
            Type = getLDAPType()

        End Sub

        ''' <summary>
        ''' The first character is skipped, then every five spaces before the next non-space
        ''' character make one level: 10 spaces give level 2, and 7 give 1.
        ''' </summary>
        Private Function getLDAPLevel() As Integer
            Dim strChar As String
            Dim ignoreX As Integer = 0
            Dim retLevel As Integer = 0
            Try

                For i As Integer = 1 To Line.Length - 1
                    strChar = Line.Substring(i, 1)
                    Select Case strChar
                        Case Is = " "
                            ignoreX = ignoreX + 1
                        Case Else
                            retLevel = Int(ignoreX / 5)
                            Exit For
                    End Select
                Next i

            Catch
            End Try
            Return retLevel
        End Function

        ''' <summary>
        ''' Returns the first space-separated word after "Type: ", so "160 extra" gives "160". An
        ''' empty string comes back if extraction fails.
        ''' </summary>
        Private Function getLDAPType() As String
            Dim aa() As String
            Dim retString As String = ""
            Dim s As String = ""

            Try
                s = getAllAfterThisString("Type: ")
                aa = s.Split(" ")
                retString = aa(0)

            Catch
            End Try
            Return retString
        End Function

        ''' <summary>
        ''' When the marker is absent, IndexOf returns -1. For "Value: " that gives -1 + 7 = 6, so
        ''' the line from position 6 onward is returned instead of nothing. A line shorter than that
        ''' makes Substring throw, and the Catch returns an empty string.
        ''' </summary>
        Private Function getAllAfterThisString(ByVal ThisString As String) As String
            Dim foundIndex As Integer
            Dim retString As String = ""
            Try
                foundIndex = Line.IndexOf(ThisString)
                foundIndex = foundIndex + ThisString.Length
                retString = Line.Substring(foundIndex)
            Catch
            End Try
            Return retString
        End Function

    End Class


End Class
