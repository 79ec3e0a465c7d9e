Imports System.IO
Imports System.Net

Partial Public Module modApplication


    Public Function read_ini_BS_toString _
        (Optional ByVal strFileName As String = "PowerDirectory.ini") As String

        Dim myFile As StreamReader
        Dim strPath As String = ""
        Dim strDATA As String = ""

        Try
            If InStr(strFileName, "\") = 0 Then
                strPath = appPathData & strFileName
            Else
                strPath = strFileName
            End If
            myFile = New StreamReader(strPath, True)
            strDATA = myFile.ReadToEnd()
            myFile.Close()
        Catch
        End Try
        Return strDATA
    End Function

    Public Sub read_areacode()

        Dim temp_Taste As New clsAreaCode
        Dim strARRAY() As String
        Dim splitter As String
        Dim strPath As String
        Dim myLine As String = ""
        Try

            strPath = appPath & "AREACODE.TXT"
            If Not System.IO.File.Exists(strPath) Then
                strPath = appPathData & "AREACODE.TXT"
                If Not System.IO.File.Exists(strPath) Then
                    Exit Sub
                End If
            End If
            Dim myFile As System.IO.StreamReader
            Try
                myFile = New System.IO.StreamReader(strPath, System.Text.Encoding.Default, True)
            Catch ex As Exception
                Exit Sub
            End Try

            myLine = ""
            garrListAreaCode.Clear()
            While myLine IsNot Nothing

                myLine = myFile.ReadLine
                If myLine Is Nothing Then Exit While
                myLine = Trim(myLine)
                splitter = " "
                If InStr(myLine, " ") <> 0 Then splitter = " "
                If InStr(myLine, ",") <> 0 Then splitter = ","


                If Left(myLine, 1) = ";" Or
                       UCase(Left(myLine, 3)) = "REM" Or
                       Len(Trim(myLine)) = 0 Then
                Else
                    Try
                        strARRAY = Split(myLine, splitter)
                        temp_Taste = New clsAreaCode
                        temp_Taste.AreaCode = strARRAY(0)
                        If UBound(strARRAY) > 0 Then temp_Taste.Name = strARRAY(1)
                        garrListAreaCode.Add(temp_Taste)
                    Catch
                    End Try
                End If
            End While


            myFile.Close()
            log_add("FILE", "Reading " & strPath & " succeeded. " & garrListAreaCode.Count & " areacodes read.")
            myFile.Dispose()
        Catch
        End Try
    End Sub

    Public Sub addLog(ByVal logData As struclogItem)
        Dim sendMessage As String = ""
        Dim data2 As String = ""
        Dim strDATA() As Byte = Nothing
        Try
            TraceCounter = TraceCounter + 1
            If TraceCounter > 10000000 Then TraceCounter = 0
            sendMessage = Format(Now(), "yy-MM-dd HH:mm:ss") & "  " & CStr(Timer).PadRight(12, "0"c) & " " & CStr(TraceCounter)
        Catch
        End Try
        Try
            Console.WriteLine(sendMessage & " " & logData.Type & " " & logData.Text)
        Catch
        End Try
        Try

            If Not TraceUDPClient Is Nothing Then

                data2 = "TRACEDATA," & prepareToSend(sendMessage) & "," & logData.Type & "," & prepareToSend(logData.Text)
                strDATA = clsGeneral.String2Byte(data2)
                SyncLock TraceUDPClient
                    receivingUdpClient.Send(strDATA, UBound(strDATA) + 1, TraceUDPClient)

                End SyncLock
            End If
        Catch ex As Exception
            Try
                TraceUDPClient = Nothing
            Catch
            End Try
        End Try

    End Sub

    Public Function getDialURL(ByVal PhoneData As AllPhoneBooks.strucPhonebookData) As String
        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim strReturn As String = ""
        Dim oDialNumberPlan As clsDialNumberPlan = Nothing

        Try
            If Not PhoneData.Department Is Nothing Then
                oDialNumberPlan = PhoneData.Department.NumberPlan
            End If

            s1 = PhoneData.Number
            s1 = prepare_number(PhoneData.Number, Nothing, oDialNumberPlan)

            s2 = "<a href='NEWURL' >" & PhoneData.Number

        Catch
            strReturn = s1
        End Try
        Try
            Select Case SettingsBS.DialMethod
                Case clsStructINISettings.enumDialMethod.WindowsMessanger
                    strReturn = PhoneData.Number
                Case clsStructINISettings.enumDialMethod.WindowsMessangerAlt2
                    strReturn = s2.Replace("NEWURL", "tel://" & s1)
                Case clsStructINISettings.enumDialMethod.WindowsMessangerAlt1
                    strReturn = s2.Replace("NEWURL", "wtai://" & s1)

                Case 0 : strReturn = PhoneData.Number
                Case Else : strReturn = PhoneData.Number
            End Select
        Catch
            strReturn = PhoneData.Number
        End Try
        Return strReturn
    End Function

    Public Function prepareFromSend(ByVal mystring As String) As String
        Dim sReturn As String = ""
        Dim strNewString As String
        Try
            strNewString = mystring
            strNewString = Replace(strNewString, "[cOMMa]", ",")
            strNewString = Replace(strNewString, "[vBCr]", vbCr)
            sReturn = Replace(strNewString, "[vBLf]", vbLf)
        Catch
        End Try
        If sReturn Is Nothing Then sReturn = ""
        Return sReturn
    End Function
    Public Function prepareToSend(ByVal mystring As String) As String


        Dim sReturn As String = ""
        Dim strNewString As String
        Try
            strNewString = mystring
            strNewString = Replace(strNewString, vbLf, "[vBLf]")
            strNewString = Replace(strNewString, vbCr, "[vBCr]")
            sReturn = Replace(strNewString, ",", "[cOMMa]")
        Catch
        End Try
        If sReturn Is Nothing Then sReturn = ""
        Return sReturn

    End Function

    Public Function getPublicIPandPort() As String
        Dim s As String = ""
        Try

            s = SettingsBS.SIPMyRegistrar
            If SettingsBS.WebServerPublicIP.Length > 0 Then
                s = SettingsBS.WebServerPublicIP
            End If
        Catch

        End Try
        Try

            If SettingsBS.WebServerPort <> 80 Then
                s += ":" & SettingsBS.WebServerPort
            End If
        Catch

        End Try
        Return s
    End Function

    Public Function getCountryCodeFromDomain(ByVal strURL As String) As clsNumberPlan
        Try
            Dim domainName() As String
            If strURL Is Nothing Then Return Nothing
            strURL = strURL.Trim.ToUpper
            If strURL.Length = 0 Then Return Nothing
            strURL = strURL.Replace("HTTP://", "")
            strURL = strURL.Replace("HTTPS://", "")
            domainName = Split(strURL, "/")
            strURL = domainName(0).ToUpper

            If garrListAreaCodeDomains.Count = 0 Then read_CountryCodesAndTopLevelDomains()
            If garrListAreaCodeDomains.Count > 0 Then
                For Each oNumberPlan As clsNumberPlan In garrListAreaCodeDomains
                    Dim sTopDomain As String = oNumberPlan.TopLevelDomain.ToUpper
                    If InStr(sTopDomain, ".") = 0 Then sTopDomain = "." & sTopDomain
                    If strURL.EndsWith(sTopDomain, StringComparison.OrdinalIgnoreCase) Then
                        Return oNumberPlan
                    End If
                Next
            End If
        Catch
        End Try
        Return Nothing
    End Function
    Public Sub read_CountryCodesAndTopLevelDomains()

        Dim temp_Taste As clsNumberPlan
        Dim strARRAY() As String
        Dim splitter As String
        Dim strPath As String
        Dim myLine As String = ""
        Try

            strPath = appPath & "CC_TLD.TXT"
            If Not System.IO.File.Exists(strPath) Then
                strPath = appPathData & "CC_TLD.TXT"
                If Not System.IO.File.Exists(strPath) Then
                    Exit Sub
                End If
            End If
            Dim myFile As System.IO.StreamReader
            Try
                myFile = New System.IO.StreamReader(strPath, System.Text.Encoding.Default, True)
            Catch ex As Exception
                Exit Sub
            End Try
            myLine = ""
            garrListAreaCodeDomains.Clear()
            While myLine IsNot Nothing

                myLine = myFile.ReadLine
                If myLine Is Nothing Then Exit While
                myLine = Trim(myLine)
                splitter = ","
                If InStr(myLine, ",") <> 0 Then splitter = ","
                If InStr(myLine, ";") <> 0 Then splitter = ";"


                If Left(myLine, 1) = ";" Or
                       UCase(Left(myLine, 3)) = "REM" Or
                       Len(Trim(myLine)) = 0 Then
                Else
                    Try
                        strARRAY = Split(myLine, splitter)
                        temp_Taste = New clsNumberPlan
                        temp_Taste.PredigitsNational = "0"
                        temp_Taste.CountryCode = "xxx"
                        temp_Taste.Name = "xxx"
                        temp_Taste.TopLevelDomain = "xxx"

                        temp_Taste.Name = strARRAY(0)
                        If UBound(strARRAY) > 0 Then temp_Taste.TopLevelDomain = strARRAY(1)
                        If UBound(strARRAY) > 1 Then temp_Taste.CountryCode = strARRAY(2)
                        If UBound(strARRAY) > 2 Then temp_Taste.PredigitsNational = strARRAY(3)
                        garrListAreaCodeDomains.Add(temp_Taste)
                    Catch
                    End Try
                End If
            End While


            myFile.Close()
            log_add("FILE", "Reading " & strPath & " succeeded. " & garrListAreaCodeDomains.Count & " areacodes and domains read.")
            myFile.Dispose()
        Catch
        End Try
    End Sub

    Public Sub UDPReply()

        Dim receiveBytes() As Byte = Nothing
        Dim receiveString As String = ""
        Dim RemoteIpEndPoint As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 0)
        Dim sendBytes() As Byte = Nothing
        Dim sendString As String = ""
        Dim splitted() As String = Nothing
        Dim scommand As String = ""
        Do

            System.Threading.Thread.Sleep(10)
            Try
                receiveBytes = receivingUdpClient.Receive(RemoteIpEndPoint)
                receiveString = clsGeneral.Byte2String(receiveBytes)

                If receiveString <> "" Then
                    splitted = Split(receiveString, ",")
                    scommand = splitted(0)

                    Select Case scommand
                        Case "LOOKUPPDSERVER"
                            sendString = receiveString & "," & SettingsBS.WebServerPort
                            sendBytes = clsGeneral.String2Byte(sendString)
                            receivingUdpClient.Send(sendBytes, sendBytes.Length, RemoteIpEndPoint)
                            log_add("UDP", "Look up reply sent: " & sendString & "  to " & RemoteIpEndPoint.Address.ToString)

                        Case "TRACESTART"
                            TraceUDPClient = RemoteIpEndPoint
                            log_add("UDP", "TRACESTART requested by " & RemoteIpEndPoint.Address.ToString)

                        Case "TRACESTOP"
                            TraceUDPClient = Nothing

                        Case "TRACEDUMP"
                            Try
                                Dim myArr As ArrayList = oSIPProxy.DumpCreateArray
                                log_add_dump(myArr)
                                If myArr.Count > 0 Then oSIPProxy.DumpWrite(myArr)
                            Catch
                            End Try


                        Case "RELOADBOOKS"
                            Try
                                log_add("UDP", "Books are reloaded by a manual request")
                            Catch
                            End Try
                            Try
                                read_ini_BS("PowerDirectory.ini", False)
                                Start_OtherParameters()
                                Books.ReloadAllPhonebooks(True)
                            Catch
                            End Try

                    End Select
                End If
            Catch
                Try
                    If Not (TraceUDPClient Is Nothing) AndAlso TraceUDPClient Is RemoteIpEndPoint Then
                        TraceUDPClient = Nothing
                        RemoteIpEndPoint = Nothing
                    End If
                Catch
                End Try
            End Try
        Loop Until 1 = 0

    End Sub

    Public Sub SIPUDPInitiate()
        Try

            Try
                oSIPProxy = New clsSIPProxy
                oSIPProxy.strIPRegistrar = SettingsBS.SIPRegistrar
                oSIPProxy.strPortRegistrar = SettingsBS.SIPPortRegistrar

                oSIPProxy.strIPMyselfClient = SettingsBS.SIPMyRegistrar
                oSIPProxy.strPortMyselfClient = CStr(SettingsBS.SIPMyPortRegistrar)

                oSIPProxy.strIPMyselfServer = SettingsBS.SIPMyRegistrar
                oSIPProxy.strPortMyselfServer = "4444"
            Catch myEx1 As Exception
                log_add("SIP", "SIP proxy configuration failed: " & myEx1.Message)
                Exit Sub
            End Try
            oSIPProxy.DumpRead()
            oSIPProxy.Start()
        Catch myEx As Exception
            log_add("SIP", "SIP proxy start failed: " & myEx.Message)
        End Try
    End Sub

    Public Sub ShutDownMessagebox()
        Try
            If MsgBox("Connection to BackStage Server has been interrupted. You must restart BackStage Platinum to reconnect." & vbCrLf & "Restart now?", _
                MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ShutDown()
            End If
        Catch
        End Try
    End Sub

    Private Function SaveToPreviousData(ByVal PhoneData As AllPhoneBooks.strucPhonebookData) As AllPhoneBooks.strucPhonebookData
        Dim lastSavedData As AllPhoneBooks.strucPhonebookData = Nothing
        Try

            lastSavedData = clsGeneral.ObjectCopy(PhoneData)
            Select Case lastSavedData.Attribute
                Case AllPhoneBooks.enumAttribute.Business
                    'already handled
                Case AllPhoneBooks.enumAttribute.mobile
                    If lastSavedData.LDAP_mobile.Length = 0 Then
                        lastSavedData.LDAP_mobile = lastSavedData.Number
                        lastSavedData.Number = ""
                    End If
                Case AllPhoneBooks.enumAttribute.Home
                    If lastSavedData.LDAP_homephone.Length = 0 Then
                        lastSavedData.LDAP_homephone = lastSavedData.Number
                        lastSavedData.Number = ""
                    End If
                Case AllPhoneBooks.enumAttribute.Fax
                    If lastSavedData.LDAP_facsimileTelephoneNumber.Length = 0 Then
                        lastSavedData.LDAP_facsimileTelephoneNumber = lastSavedData.Number
                        lastSavedData.Number = ""
                    End If
            End Select
        Catch
        End Try
        Return lastSavedData
    End Function

    Public Function CompressRecords(ByVal arrLstSeparated As ArrayList) As ArrayList
        Dim arrLstCompressed As New ArrayList
        Dim bResult As Boolean
        Dim lastSavedData As AllPhoneBooks.strucPhonebookData = Nothing
        Dim CurrentData As AllPhoneBooks.strucPhonebookData = Nothing
        Dim i As Integer
        Try

            For i = 0 To arrLstSeparated.Count - 1
                bResult = False


                CurrentData = New AllPhoneBooks.strucPhonebookData
                CurrentData = arrLstSeparated(i)
                If lastSavedData IsNot Nothing Then
                    If CurrentData.Name = lastSavedData.Name AndAlso CurrentData.Address = lastSavedData.Address AndAlso
                        CurrentData.Email = lastSavedData.Email Then
                        Select Case CurrentData.Attribute
                            Case AllPhoneBooks.enumAttribute.Business
                                If lastSavedData.Number.Length = 0 Then
                                    lastSavedData.Number = CurrentData.Number
                                    bResult = True
                                End If

                            Case AllPhoneBooks.enumAttribute.mobile
                                If lastSavedData.LDAP_mobile.Length = 0 Then
                                    lastSavedData.LDAP_mobile = CurrentData.Number
                                    bResult = True
                                End If

                            Case AllPhoneBooks.enumAttribute.Home
                                If lastSavedData.LDAP_homephone.Length = 0 Then
                                    lastSavedData.LDAP_homephone = CurrentData.Number
                                    bResult = True
                                End If

                            Case AllPhoneBooks.enumAttribute.Fax
                                If lastSavedData.LDAP_facsimileTelephoneNumber.Length = 0 Then
                                    lastSavedData.LDAP_facsimileTelephoneNumber = CurrentData.Number
                                    bResult = True
                                End If

                            Case Else
                                If CurrentData.Number.Length = 0 Then
                                    bResult = True
                                End If
                        End Select
                        If Not bResult Then
                            arrLstCompressed.Add(lastSavedData)
                            lastSavedData = SaveToPreviousData(CurrentData)
                            bResult = True
                        End If
                    Else
                        arrLstCompressed.Add(lastSavedData)
                        lastSavedData = SaveToPreviousData(CurrentData)
                        bResult = True
                    End If
                Else
                    lastSavedData = SaveToPreviousData(CurrentData)
                    bResult = True
                End If

            Next

            If bResult Then
                arrLstCompressed.Add(lastSavedData)
            End If
        Catch
        End Try
        Return arrLstCompressed
    End Function

    Public Sub ShutDown()
        Try

            Try
                Try
                    thread_AsynchPhonebooks.Abort()
                Catch
                End Try

                OutlookDisconnectAll()

                Try
                    System.Threading.Thread.Sleep(1000)
                Catch
                End Try

                Try
                Catch
                End Try

                clsGeneral.WaitEvents(300)
                Try
                    Shell(System.Reflection.Assembly.GetExecutingAssembly.Location, AppWinStyle.NormalFocus)
                Catch
                End Try

                End
            Catch
            End Try
            End
        Catch
            MsgBox("No connection to BackStage Server. Therefore the setting for this device were not deleted on the BackStage Server.")
        End Try
    End Sub

    Public Sub RestartApplication()

        Try
            OutlookDisconnectAll()
        Catch
        End Try


        Try
            Dim swTimer As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
            Do While swTimer.Elapsed.TotalSeconds < 0.2
                System.Threading.Thread.Sleep(10)
            Loop
        Catch
        End Try

        Try
            Shell(System.Reflection.Assembly.GetExecutingAssembly.Location, AppWinStyle.NormalFocus)
        Catch
        End Try

        End

    End Sub

End Module
