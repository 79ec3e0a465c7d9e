Imports System.Net
Imports System.Net.Mail
Imports System.Reflection
Imports System.Configuration.Install
Imports System.IO

Partial Public Module modApplication

    Public Function prepare_number(ByVal PhoneNumber As String, Optional PhoneData As AllPhoneBooks.strucPhonebookData = Nothing, Optional NumberPlan As clsDialNumberPlan = Nothing) As String

        prepare_number = ""

        Dim enumPBentryattr As AllPhoneBooks.enumAttribute = AllPhoneBooks.enumAttribute.Undefined
        Dim strCountrycode As String
        Dim strAreacode As String
        Dim blnCutCountrycode As Boolean
        Dim lngCutAreacode As Integer
        Dim txt As Boolean
        Dim foundcutno As Boolean

        'For temporary use....
        Dim retwert As String = ""

        Try
            If NumberPlan Is Nothing Then NumberPlan = modApplication.Departments.GetDefaultNumberPlan()
        Catch
        End Try

        'Auslesen der Phonebook-Informationen aus dem Part-Record
        Try
            If PhoneData Is Nothing Then
                'USED with only a phone number....
                retwert = PhoneNumber

            Else
                'USED with a complete dataset....
                retwert = PhoneData.Number
                enumPBentryattr = PhoneData.Attribute

            End If

            If retwert.Length < 1 Then Exit Function

            'Erkennen von Notruf-Versuchen
            If InStr("," & SettingsBS.EmergencyListvar & ",", "," & retwert & ",") > 0 Then
                enumPBentryattr = AllPhoneBooks.enumAttribute.Business
            End If

            'Erkennen und Manipulieren von speziellen Telefon-Bezeichnern...
            Try
                'ein Client kann sich seinen Kurznamen einloggen.....
                If retwert.Substring(0, 1) = "@" Then enumPBentryattr = AllPhoneBooks.enumAttribute.Intern
            Catch
            End Try
            If InStr(retwert, " ") > 0 Then
                retwert = clsGeneral.PhoneNumberTrim(retwert)
            End If
            Try
                If retwert.Substring(0, 1) = "%" Then enumPBentryattr = AllPhoneBooks.enumAttribute.Business
            Catch
            End Try

            Select Case enumPBentryattr
                Case 5, 6 'call, callto scheme            -- because of "sip," and "tel," as missing parts in case of sip:user@domain or callto://123-456-987
                    If Not PhoneData Is Nothing Then
                    End If

                    'Strip all nondigits
                    txt = False

                    retwert = prepare_DeleteAllNonDigits(retwert)

                Case 1, 2, 3, 4 'SIP, ISDN, Fax, Office
                    txt = True

                    'Strip all nondigits
                    retwert = prepare_DeleteAllNonDigits(retwert)

                Case 0 'Intern-Numbers
                    'Strip all nondigits
                    retwert = prepare_DeleteAllNonDigits(retwert)

                    If retwert.Length > NumberPlan.intMaxDigitInternalNumber Then
                        txt = True
                    Else
                        txt = False
                    End If

            End Select

            Select Case clsGeneral.getAddresstype(retwert)

                Case clsGeneral.enumAddressType.ip, clsGeneral.enumAddressType.email
                    'Do Nothing
                    Return retwert
                Case clsGeneral.enumAddressType.telefonnumber, clsGeneral.enumAddressType.sipnumber
                    'Rufnummer prüfen

                    If txt = False Then Return retwert

                    'if the user defined a national prefix in the local number, cut the prefix for the formatting process
                    retwert = clsGeneral.PhoneNumberTrim(retwert)
                    Try
                        Select Case retwert.Substring(0, 1)
                            Case "+"
                                retwert = retwert.Replace("+", NumberPlan.strPredigitsInternational)
                            Case "*", "#"
                                retwert = retwert.Replace("+", NumberPlan.strCountryCode)
                        End Select
                    Catch
                    End Try

                    'Aufschluesseln der Nummer, nur Grunddaten
                    strCountrycode = retwert

                    blnCutCountrycode = False
                    strAreacode = NumberPlan.strPredigitsInternational & NumberPlan.strCountryCode

                    Try
                        If strAreacode.Length > 0 AndAlso Left(strCountrycode, Len(strAreacode)) = strAreacode Then
                            strCountrycode = Right(strCountrycode, Len(strCountrycode) - Len(strAreacode))
                            blnCutCountrycode = True
                        End If
                    Catch
                    End Try

                    If blnCutCountrycode Then

                        'Try to cut areacode
                        If Len(NumberPlan.strAreaCode) > 0 AndAlso Left(strCountrycode, Len(NumberPlan.strAreaCode)) = NumberPlan.strAreaCode Then
                            'Areacode cutten
                            strCountrycode = Right(strCountrycode, Len(strCountrycode) - Len(NumberPlan.strAreaCode))
                            lngCutAreacode = -1

                        ElseIf Len(NumberPlan.strAreaCodeAlternative) > 0 AndAlso Left(strCountrycode, Len(NumberPlan.strAreaCodeAlternative)) = NumberPlan.strAreaCodeAlternative Then
                            'Areacode cutten
                            strCountrycode = Right(strCountrycode, Len(strCountrycode) - Len(NumberPlan.strAreaCodeAlternative))
                            lngCutAreacode = -1

                        Else
                            If Len(NumberPlan.strAreaCode) = 0 And Len(NumberPlan.strAreaCodeAlternative) = 0 Then
                                'Areacode cutten
                                lngCutAreacode = -1
                            End If

                            strCountrycode = NumberPlan.strPredigitsNational & strCountrycode

                        End If

                    Else
                        'CheckAreaCodefirst
                        strAreacode = NumberPlan.strPredigitsNational & NumberPlan.strAreaCode
                        If Left(strCountrycode, Len(strAreacode)) = strAreacode Then

                            If Len(NumberPlan.strAreaCode) > 0 Then
                                strCountrycode = Right(strCountrycode, Len(strCountrycode) - Len(strAreacode))
                                lngCutAreacode = -1
                            Else
                                lngCutAreacode = -1
                            End If
                        Else
                            If Len(NumberPlan.strAreaCodeAlternative) > 0 Then
                                strAreacode = NumberPlan.strPredigitsNational & NumberPlan.strAreaCodeAlternative
                                If strAreacode.Length > 0 AndAlso Left(strCountrycode, Len(strAreacode)) = strAreacode Then
                                    strCountrycode = Right(strCountrycode, Len(strCountrycode) - Len(strAreacode))
                                    lngCutAreacode = -1
                                End If
                            End If
                        End If
                    End If

                    If lngCutAreacode = -1 Then


                        'Try to cut the own public number prefix for internal use.....
                        If Len(NumberPlan.strOwnPublic) > 0 AndAlso Left(strCountrycode, Len(NumberPlan.strOwnPublic)) = NumberPlan.strOwnPublic Then
                            strCountrycode = Right(strCountrycode, Len(strCountrycode) - Len(NumberPlan.strOwnPublic))
                            foundcutno = True
                        End If

                    End If

                    If Not foundcutno Then
                        retwert = NumberPlan.strLineAccess & strCountrycode
                    Else
                        retwert = strCountrycode
                    End If

            End Select


        Catch

        End Try

        Return retwert

    End Function

    Public Function prepare_number_incoming(ByVal gotnumber As String, ByVal cutaccesscode As Boolean, Optional ByVal alwaysmakefullnumber As Boolean = False, Optional ByVal NumberPlan As clsDialNumberPlan = Nothing) As String

        Dim wert As String
        Dim zeroflag As Boolean
        Dim intAufrufNummer As Integer = 0
        Dim i As Integer = 0
        Dim Len_retwert As Integer = 0
        Dim isISDNnumber As Boolean = 0
        Dim zeichen As String = ""
        Dim wert2 As String = ""

        On Error Resume Next
        If NumberPlan Is Nothing Then NumberPlan = modApplication.Departments.GetDefaultNumberPlan()
        wert = Trim(gotnumber)

        'Kontrolle, dass nur Zahlen und * im Text enthalten sind....

        'Länge ermitteln....
        Len_retwert = Len(wert)

        'Alle Elemente von links nach rechts test....
        For i = 1 To Len_retwert

            zeichen = Mid(wert, i, 1)
            If (zeichen >= "0" And zeichen <= "9") Or zeichen = "*" Or zeichen = "#" Or zeichen = "%" Then wert2 = wert2 & zeichen
            If zeichen = "+" Then wert2 = wert2 & zeichen

        Next i

        wert = wert2
        If wert.StartsWith("+") Then
            wert = wert.Replace("+", NumberPlan.strPredigitsInternational)
            isISDNnumber = True
        End If
        zeroflag = False
        If Left(wert, 1) = "%" Then
            'DDI-Testnummer, den Bezeichner löschen....
            wert = Mid(wert, 2)

            zeroflag = True
        End If
        intAufrufNummer = 0

        'Sonderfall / Rufnummern-Operationen / Zugangscode kürzen
        If zeroflag = False And cutaccesscode = True And isISDNnumber = False Then

            'ZugangscodeCut
            If Len(NumberPlan.strLineAccess) < Len(wert) And Len(wert) > NumberPlan.intMaxDigitInternalNumber Then
                If Left(wert, Len(NumberPlan.strLineAccess)) = NumberPlan.strLineAccess Then wert = Mid(wert, Len(NumberPlan.strLineAccess) + 1)
                intAufrufNummer = -1
            End If

        End If

        If NumberPlan.boolMakeFullNumber = True Or alwaysmakefullnumber = True Then

            'Testen, ob Nummer dem Preifx vorangestellt werden muss
            If intAufrufNummer = -1 Or Len(wert) > NumberPlan.intMaxDigitInternalNumber Then
                If Len(NumberPlan.strPredigitsInternational) < Len(wert) Then

                    If Left(wert, Len(NumberPlan.strPredigitsInternational)) = NumberPlan.strPredigitsInternational Then
                        wert = "+" & Mid(wert, Len(NumberPlan.strPredigitsInternational) + 1)
                    ElseIf Left(wert, Len(NumberPlan.strPredigitsNational)) = NumberPlan.strPredigitsNational Then
                        wert = "+" & NumberPlan.strCountryCode & Mid(wert, Len(NumberPlan.strPredigitsNational) + 1)
                    Else
                        wert = "+" & NumberPlan.strCountryCode & NumberPlan.strAreaCode & wert
                    End If
                End If
            End If
        End If

        Return wert

    End Function

    Public Function prepare_DeleteAllNonDigits(ByVal strNumber As String) As String

        Dim strZeichen As String = ""
        Dim arr = New ArrayList
        Dim strMakeString As String = ""

        Dim retwert As String = ""

        Try
            For Each strZeichen In strNumber
                Select Case strZeichen
                    Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "*", "#", "+"
                        arr.Add(strZeichen)
                    Case Else
                End Select
            Next

            strMakeString = Join(arr.ToArray, "")
            If strMakeString Is Nothing Then
                Return ""
            Else
                retwert = strMakeString
            End If

        Catch
            retwert = ""

        End Try

        Return retwert

    End Function

    Public Function isIPallowedyyyyy(ByVal IPtoCheck As Net.IPAddress) As Boolean

        isIPallowedyyyyy = False

        Dim ReallyAllowed As Boolean

        Try
            Dim singlerule() As String
            Dim stringDevider() As String
            Dim stringFromIP As System.Net.IPAddress
            Dim stringtoIP As System.Net.IPAddress
            Dim ActualIpsToAllow As String

            ActualIpsToAllow = SettingsBS.strIPAddressesAllowed.Trim
            If ActualIpsToAllow.Length = 0 Then
                isIPallowedyyyyy = True
                Exit Try
            End If

            singlerule = Split(ActualIpsToAllow, ",")

            For ai As Integer = 0 To UBound(singlerule)
                Try
                    If InStr(singlerule(ai), "-") > 0 Then
                        stringDevider = Split(singlerule(ai), "-")

                        stringFromIP = System.Net.IPAddress.Parse(stringDevider(0).Trim)
                        stringtoIP = System.Net.IPAddress.Parse(stringDevider(1).Trim)
                        If clsGeneral.IP_to_IPLong(IPtoCheck) >= clsGeneral.IP_to_IPLong(stringFromIP) AndAlso clsGeneral.IP_to_IPLong(IPtoCheck) <= clsGeneral.IP_to_IPLong(stringtoIP) Then
                            isIPallowedyyyyy = True
                            Exit For
                        End If
                    Else
                        Dim stringToCheck As System.Net.IPAddress = System.Net.IPAddress.Parse(singlerule(ai))
                        If stringToCheck.ToString = IPtoCheck.ToString Then
                            isIPallowedyyyyy = True
                            Exit For
                        End If
                    End If
                Catch
                End Try
            Next ai
        Catch ex As Exception
        End Try

        'License check
        ReallyAllowed = False
        Try
            If isIPallowedyyyyy = True Then
                'if IP is allowed, check if one of the other RemoteAgent-Licenses will not allow the same IP address
                ReallyAllowed = LicenseRA.arrIPAccessedDaily.Contains(IPtoCheck.ToString)
                If ReallyAllowed = False Then
                    If LicenseRA.arrIPAccessedDaily.Count < LicenseRA.LicenseTotal Then
                        LicenseRA.arrIPAccessedDaily.Add(IPtoCheck.ToString)
                    Else
                        isIPallowedyyyyy = False
                    End If
                End If
            End If
        Catch
        End Try


    End Function

    Public Function isIPallowedxxxxxxxx(ByVal IPtoCheck As Net.IPAddress) As Boolean

        Try
            Dim singlerule() As String
            Dim stringDevider() As String
            Dim stringFromIP As System.Net.IPAddress
            Dim stringtoIP As System.Net.IPAddress
            Dim ActualIpsToAllow As String

            ActualIpsToAllow = SettingsBS.strIPAddressesAllowed.Trim
            If ActualIpsToAllow.Length = 0 Then
                Return True
            End If

            singlerule = Split(ActualIpsToAllow, ",")

            For ai As Integer = 0 To UBound(singlerule)
                Try
                    If InStr(singlerule(ai), "-") > 0 Then
                        stringDevider = Split(singlerule(ai), "-")

                        stringFromIP = System.Net.IPAddress.Parse(stringDevider(0).Trim)
                        stringtoIP = System.Net.IPAddress.Parse(stringDevider(1).Trim)
                        If clsGeneral.IP_to_IPLong(IPtoCheck) >= clsGeneral.IP_to_IPLong(stringFromIP) AndAlso clsGeneral.IP_to_IPLong(IPtoCheck) <= clsGeneral.IP_to_IPLong(stringtoIP) Then
                            Return True
                        End If
                    Else
                        Dim stringToCheck As System.Net.IPAddress = System.Net.IPAddress.Parse(singlerule(ai))
                        If stringToCheck.ToString = IPtoCheck.ToString Then
                            Return True
                        End If
                    End If
                Catch
                End Try
            Next ai
        Catch ex As Exception
        End Try

        Return False

    End Function

    Private Function LicenseCheckOnline() As Boolean
        Dim running As Boolean = True
        Dim Error_message As String = ""
        Dim breakexecution As Boolean = False
        Dim request As System.Net.HttpWebRequest = Nothing
        Dim response As System.Net.HttpWebResponse = Nothing
        Dim reader As StreamReader
        Dim address As Uri
        Dim proxy As WebProxy = New System.Net.WebProxy
        Dim line As String = ""
        Dim readline As String = ""
        Dim SearchFor As String = ""
        Dim ActionToTake As String = ""

        Try

            Dim str As String
            Dim strMDA_MACAddress As String = ""

            Dim LicenseResponce As clsLicenseRA

            LicenseResponce = New clsLicenseRA

            Try
                strMDA_MACAddress = clsGeneral.getMACAddress(99)
            Catch ex As Exception

            End Try

            str = "http://www.vendor-licensing.example/apps/RemoteAgent/" & SettingsBS.strLicenseCode.Trim.Replace("-", "") & "&" & strMDA_MACAddress & "&" & SettingsBS.SIPMyRegistrar & "&" & SettingsBS.WebServerPort & ".txt"
            request = DirectCast(WebRequest.Create(str), HttpWebRequest)
            request.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            request.Timeout = 5000

            Try
                address = New Uri(SettingsBS.strProxyURL)
                proxy.Address = address
                request.Proxy = proxy
            Catch
            End Try
            request.Method = "GET"

            response = request.GetResponse()
            reader = New StreamReader(response.GetResponseStream())

            readline = reader.ReadLine()
            Do While readline.Length > 0
                SearchFor = "Message="
                Try
                    If readline.StartsWith(SearchFor, StringComparison.OrdinalIgnoreCase) Then
                        LicenseResponce.LicenseMessage = readline.Substring(SearchFor.Length)
                        log_add("INTERN", "-------------------------------------------------")
                        log_add("INTERN", "License-Message: " & LicenseResponce.LicenseMessage)
                        log_add("INTERN", "-------------------------------------------------")
                    End If
                Catch
                End Try

                SearchFor = "Action="
                Try
                    If readline.StartsWith(SearchFor, StringComparison.OrdinalIgnoreCase) Then
                        ActionToTake = readline.Substring(SearchFor.Length)

                        Try
                            log_add("INTERN", "-------------------------------------------------")
                            log_add("INTERN", "License-Action: " & ActionToTake)
                            log_add("INTERN", "-------------------------------------------------")
                        Catch
                        End Try

                        Select Case ActionToTake.ToUpper
                            Case "STOP"
                                running = False
                                Error_message = "License validation failed!" & vbNewLine & LicenseResponce.LicenseMessage
                                breakexecution = True

                            Case "XXXX"
                        End Select
                    End If
                Catch
                End Try

                readline = reader.ReadLine()
            Loop

        Catch ex As Exception

        End Try

        Try
            If Error_message.Length > 0 Then
                Try
                    log_add("INTERN", "-------------------------------------------------")
                    log_add("INTERN", "License: " & Error_message)
                    log_add("INTERN", "-------------------------------------------------")
                Catch
                End Try
            End If
        Catch
        End Try

        If breakexecution Then End

        Return running
    End Function

    Public Function makeMDEDeviceID(ByVal strDevice As String)

        Dim strHexDevice As String = ""
        Dim lenofDevice As Long
        Try

            makeMDEDeviceID = ""
            strHexDevice = strDevice
            lenofDevice = Len(strHexDevice)
            If Len(strHexDevice) Mod 2 Then
                strHexDevice = strHexDevice & "F"
            End If
            strHexDevice = clsGeneral.hex2string(strHexDevice)

        Catch

        End Try

        makeMDEDeviceID = Chr(lenofDevice) & strHexDevice

    End Function

End Module
