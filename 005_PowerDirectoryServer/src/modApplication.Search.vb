Imports System.IO

Partial Public Module modApplication

    Public Function FindName(ByVal strNumber As String, Optional SearchbyManual As Boolean = False) As ArrayList
        Dim strNumberLoop As String = ""
        Dim strNumberBook As String = ""
        Dim Results As New ArrayList
        Dim objContextInfo As clsNavigate.clsContact = Nothing
        Dim objNew As AllPhoneBooks.strucPhonebookData
        Dim isCMCAccount As Boolean = SettingsBS.boolCutAccessCode
        Dim loopLength As Integer
        Dim objResultCache As modPPL.enumCacheResult

        Dim contactList As ArrayList

        If SearchbyManual Then
            isCMCAccount = False
        End If

        ' -- string from right
        loopLength = strNumber.Length
        Do
            Try
                strNumberLoop = strNumber
                strNumberLoop = strNumberLoop.Substring(0, loopLength)
                strNumberLoop = prepare_number_incoming(strNumberLoop, isCMCAccount, True, Nothing)

                ' loop through phonebooks

                For Each objBook As AllPhoneBooks.strucPhonebook In Books.colPhonebooks
                    Try
                        If objBook.Active Then


                            ' phone book entry
                            For Each objData As AllPhoneBooks.strucPhonebookData In objBook.Data
                                Try
                                    strNumberBook = prepare_number_incoming(objData.Number, False, True, Nothing)
                                    If strNumberLoop = strNumberBook Then
                                        objData.DataWebSource = objBook.Name
                                        Results.Add(objData)
                                    End If
                                Catch
                                End Try
                            Next
                        End If
                    Catch
                    End Try
                Next
            Catch
            End Try

            If SettingsBS.LookupSubstringvar = False Then
                Exit Do
            End If
            If Results.Count > 0 Then
                Exit Do
            End If
            If Not SettingsBS.LookupSubstringvar Then
                Exit Do
            End If
            loopLength -= 1
            If loopLength <= SettingsBS.intMaxDigitInternalNumber Then
                Exit Do
            End If
            If loopLength <= 5 Then
                Exit Do
            End If
            If strNumber.Length - loopLength > SettingsBS.LookupSubstringDigits Then
                Exit Do
            End If
        Loop While True ' Loop for telephone number exceeding local extension digits

' -- string from right
        loopLength = strNumber.Length
        Do
            strNumberLoop = strNumber
            strNumberLoop = strNumberLoop.Substring(0, loopLength)
            strNumberLoop = prepare_number_incoming(strNumberLoop, isCMCAccount, True, Nothing)


            ' Try Internet
            If strNumberLoop.Length > SettingsBS.intMaxDigitInternalNumber Then
                If (Results.Count = 0) Or (SearchbyManual) Then


                    If SearchbyManual Then
                        objResultCache = modPPL.enumCacheResult.UNKNOWN
                    Else
                        objResultCache = modPPL.isCached(strNumberLoop, objContextInfo)
                    End If

                    Select Case objResultCache
                        Case modPPL.enumCacheResult.FOUND
                            ' do nothing
                        Case modPPL.enumCacheResult.NOT_FOUND
                            objContextInfo = Nothing
                        Case modPPL.enumCacheResult.UNKNOWN
                            contactList = modPPL.GetContactMain(strNumberLoop, "+" & SettingsBS.strCountryCode, SearchbyManual)
                            If contactList.Count > 0 And (loopLength = strNumber.Length Or modPPL.isPlausibleContact(contactList)) Then
                                objContextInfo = contactList.Item(0)
                                If Not modPPL.arrCacheOK.ContainsKey(strNumberLoop) Then
                                    modPPL.arrCacheOK.Add(strNumberLoop, objContextInfo)
                                End If
                            Else
                                If Not modPPL.arrCacheNOK.ContainsKey(strNumberLoop) Then
                                    modPPL.arrCacheNOK.Add(strNumberLoop, New clsNavigate.clsContact)
                                End If
                            End If
                    End Select

                    If objContextInfo IsNot Nothing Then
                        objNew = New AllPhoneBooks.strucPhonebookData
                        objNew.Name = objContextInfo.NameTotal
                        objNew.Number = objContextInfo.Phone
                        objNew.Address = objContextInfo.AddressTotal
                        objNew.Attribute = AllPhoneBooks.enumAttribute.Business
                        objNew.DataWebSource = "Internet"
                        Results.Add(objNew)
                        AddtoPhoneBookWhenNotExisting(objNew)
                    End If


                End If
            End If

            If Results.Count > 0 Then
                Exit Do
            End If
            If Not SettingsBS.LookupSubstringvar Then
                Exit Do
            End If
            loopLength -= 1
            If loopLength <= SettingsBS.intMaxDigitInternalNumber Then
                Exit Do
            End If
            If loopLength <= 5 Then
                Exit Do
            End If
            If strNumber.Length - loopLength > SettingsBS.LookupSubstringDigits Then
                Exit Do
            End If
        Loop While True ' Loop for telephone number exceeding local extension digits
        Return Results

    End Function

    Public Function FindNumber(ByVal strName As String, Optional ByVal CompareType As enumCompareType = enumCompareType.WILDCARD_BOTH, Optional ByVal Dept As clsDepartment = Nothing) As ArrayList
        Dim strNameLoop As String = ""
        Dim strDisplayNameLoop As String = ""
        Dim objNew As AllPhoneBooks.strucPhonebookData
        Dim Results As New ArrayList
        Dim objContextInfo As clsNavigate.clsContact = Nothing

        Dim boolDeptOK As Boolean
        Dim boolDone As Boolean

        Dim contactList As ArrayList

        Try
            strNameLoop = strName
            strNameLoop = strNameLoop.ToUpper


            ' test databases
            If Not CompareType = enumCompareType.WEBSEARCH_ONLY Then
                For Each objBook As AllPhoneBooks.strucPhonebook In Books.colPhonebooks
                    Try

                        boolDeptOK = False
                        Try
                            If (objBook.Department Is Nothing) Or (Dept Is Nothing) Then
                                boolDeptOK = True
                            Else
                                If objBook.Department.Equals(Dept.FullName, StringComparison.OrdinalIgnoreCase) Then
                                    boolDeptOK = True
                                End If
                            End If
                        Catch
                        End Try

                        If objBook.Active = True And boolDeptOK Then
                            ' phone book entry
                            For Each objData As AllPhoneBooks.strucPhonebookData In objBook.Data
                                boolDone = False
                                Try
                                    strDisplayNameLoop = objData.Name.ToUpper


                                    Select Case CompareType
                                        Case enumCompareType.WILDCARD_BOTH
                                            If strDisplayNameLoop.Equals(strNameLoop) Then
                                                boolDone = True
                                            End If
                                        Case enumCompareType.WILDCARD_LEFT
                                            If strDisplayNameLoop.EndsWith(strNameLoop) Then
                                                boolDone = True
                                            End If
                                        Case enumCompareType.WILDCARD_RIGHT
                                            If strDisplayNameLoop.StartsWith(strNameLoop) Then
                                                boolDone = True
                                            End If
                                        Case enumCompareType.WILDCARD_OFF
                                            If strDisplayNameLoop.Contains(strNameLoop) Then
                                                boolDone = True
                                            End If
                                        Case enumCompareType.WILDCARD_BOTH_SPLITTED
                                            If strDisplayNameLoop.StartsWith(strNameLoop) Or strDisplayNameLoop.Contains(" " + strNameLoop) Then
                                                boolDone = True
                                            End If

                                    End Select

                                    If boolDone Then
                                        objData.DataWebSource = objBook.Name
                                        objData.Department = Dept
                                        Results.Add(objData)
                                    End If
                                Catch
                                End Try
                            Next
                        End If
                    Catch
                    End Try
                Next
            End If
        Catch
        End Try

        ' --- Try Internet
        Try
            If Results.Count = 0 And strNameLoop.Length >= 2 Then
                contactList = modPPL.GetContactMain(strNameLoop, "+" & SettingsBS.strCountryCode, True)
                For Each objContextInfo In contactList
                    Try
                        objNew = New AllPhoneBooks.strucPhonebookData
                        objNew.Name = objContextInfo.NameTotal
                        objNew.Number = objContextInfo.Phone
                        objNew.Address = objContextInfo.AddressTotal
                        objNew.Attribute = AllPhoneBooks.enumAttribute.Business
                        objNew.DataWebSource = "Internet"
                        objNew.Department = Dept
                        Results.Add(objNew)
                    Catch
                    End Try
                Next
            End If
        Catch
        End Try
        Return Results

    End Function

    Private Sub AddtoPhoneBookWhenNotExisting(ByVal PhoneData As AllPhoneBooks.strucPhonebookData)
        Try
            If SettingsBS.IntWebLookupBook.Length > 0 Then
                For Each ct As AllPhoneBooks.strucPhonebook In Books.colPhonebooks
                    If ct.Name.ToUpper = SettingsBS.IntWebLookupBook.ToUpper Then
                        ' Book found
                        ct.Data.Add(PhoneData)
                        Books.WriteBook(ct.GUID, Nothing)
                        Exit For
                    End If
                Next
            End If
        Catch
        End Try
    End Sub

    Public Sub read_ini_BS_master(Optional ByVal strFileName As String = "PowerDirectory_Master.ini")
        Dim strContentMaster As String = ""
        Dim strPathMaster As String = ""

        Try
            If InStr(strFileName, "\", CompareMethod.Binary) = 0 Then strPathMaster = appPathData + strFileName Else strPathMaster = strFileName
        Catch
        End Try

        Dim objFileM As StreamWriter

        ' --- Download Master
        Try
            If SettingsBS.ProxyUser.Length > 0 Then modPPL.gCredentialsProxy = New Net.NetworkCredential(SettingsBS.ProxyUser, SettingsBS.ProxyPassword)
        Catch
        End Try

        Try
            strContentMaster = modPPL.getURLContent("http://updates.example/apps/RemoteAgent/Online/PowerDirectory/Update/PowerDirectoryMasterINI.txt", modPPL.gCredentialsProxy)
            objFileM = New StreamWriter(strPathMaster)
            objFileM.Write(strContentMaster)
            objFileM.Flush()
            objFileM.Close()

        Catch
        End Try

        Try
            If strContentMaster.Length > 0 Then
                read_ini_BS(strPathMaster, True)
                log_add("FILE", "PowerDirectory_Master.ini read successfully.")
            Else
                log_add("FILE", "PowerDirectory_Master.ini was empty")
            End If
        Catch
        End Try

    End Sub

End Module
