Imports System.DirectoryServices
Imports System.Net
Imports System.IO
Imports System.Timers
Imports System.ComponentModel
Imports System.Management
Imports Google.GData.Client
Imports Google.GData.Extensions
Imports Google.Contacts
Imports System.Web
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports ADODB.Recordset

Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

    Private Sub Config_chkHTTPServer_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Config_chkHTTPServer.CheckedChanged

        Try

            Me.FeatureMaps_lblNote.Visible = Not Me.Config_chkHTTPServer.Checked

            Dim ctl As Control
            For Each ctl In Me.Config_grpWeb.Controls
                If ctl Is sender Then
                    ctl.Enabled = True
                Else
                    ctl.Enabled = sender.checked
                End If
            Next
        Catch
        End Try

    End Sub

    Private Sub Phonebook_chkIntWeb_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Phonebook_chkIntWeb.CheckedChanged

        Try

            Dim ctl As Control
            For Each ctl In Me.Phonebook_grpIntWeb.Controls
                If ctl Is sender Then
                    ctl.Enabled = True
                Else
                    ctl.Enabled = sender.checked
                End If
            Next
        Catch
        End Try

    End Sub

    Private Function LicenseCheckOnline2() As Boolean

        Dim result As Boolean = True

        Dim strMessage As String = ""
        Dim license As clsLicenseRA
        Dim strActionCode As String
        Dim proxy As New WebProxy
        Dim requestFeeds As HttpWebRequest = Nothing
        Dim responseFeeds As HttpWebResponse = Nothing


        Try

            strActionCode = ""
            Dim line As String = ""
            Dim prefix As String = ""
            Dim strAction As String = ""

            license = New clsLicenseRA
            Dim strMacAddress As String = ""
            Try
                strMacAddress = clsGeneral.getMACAddress(99)
            Catch ex As Exception

            End Try


            Dim WebRequestURL As String = "http://www.license-service.example/apps/RemoteAgent/" & Me.License_txtCode.Text.Trim.Replace("-", "") & "&" & strMacAddress & "&" & Me.SIP_txtMyRegistrar.Text & "&" & Me.Config_txtPort.Text & ".txt"

            requestFeeds = DirectCast(HttpWebRequest.Create(WebRequestURL), HttpWebRequest)
            requestFeeds.CachePolicy = New Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            requestFeeds.Timeout = 5000

            Try
                Dim uri As Uri
                uri = New Uri(phonebook_txtProxy.Text.Trim)
                proxy.Address = uri
                requestFeeds.Proxy = proxy
            Catch
            End Try

            requestFeeds.Method = "GET"

            responseFeeds = DirectCast(requestFeeds.GetResponse, HttpWebResponse)
            Dim srp As New StreamReader(responseFeeds.GetResponseStream)
            line = srp.ReadLine()
            While line.Length > 0
                prefix = "Message="

                Try
                    If line.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then
                        license.LicenseMessage = line.Substring(prefix.Length)

                        log_add("INTERN", "-------------------------------------------------")
                        log_add("INTERN", "License-Message: " & license.LicenseMessage)
                        log_add("INTERN", "-------------------------------------------------")
                    End If
                Catch
                End Try


                prefix = "Action="

                Try
                    If line.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then
                        strAction = line.Substring(prefix.Length)

                        Try
                            log_add("INTERN", "-------------------------------------------------")
                            log_add("INTERN", "License-Action: " & strAction)
                            log_add("INTERN", "-------------------------------------------------")
                        Catch
                        End Try

                        Select Case strAction.ToUpper
                            Case "STOP"
                                result = False
                                strMessage = "License validation failed!" & vbCrLf & license.LicenseMessage
                            Case "XXXX"
                        End Select
                    End If
                Catch
                End Try

                line = srp.ReadLine()
            End While

        Catch ex As Exception

        End Try

        Try
            If strMessage.Length > 0 Then
                Me.License_lblMessage.Text = strMessage
                Try
                    log_add("INTERN", "-------------------------------------------------")
                    log_add("INTERN", "License: " & strMessage)
                    log_add("INTERN", "-------------------------------------------------")
                Catch
                End Try
            End If
        Catch
        End Try

        Return result

    End Function


    Private Function LicenseCheckOnline(Optional ByVal strCommand As String = "CHECK") As clsLicenseOnlineResult

        Dim result As Boolean = False
        Dim strActionCode As String = ""
        Dim resultObj As New clsLicenseOnlineResult

        Dim license As clsLicenseRA
        Dim strReturn As String
        Dim proxy As New WebProxy
        Dim requestFeeds As HttpWebRequest = Nothing
        Dim responseFeeds As HttpWebResponse = Nothing
        Dim myHTML As clsMyHTML

        Try

            Dim WebRequestURL As String
            Dim strToken As String
            Dim arrVars() As String
            Dim strVars As String
            Dim strReturnLicenseOnline As String
            Dim strResult As String
            Dim strResult2() As String
            Dim writer As System.IO.StreamWriter
            Dim sr As System.IO.StreamReader
            Dim strInputLicenseOnline As String
            Dim strOutputLicenseOnline As String
            Dim strMessage As String = ""

            Dim strFooter As String = ""


            strResult = ""
            strReturn = ""
            license = New clsLicenseRA
            strReturnLicenseOnline = ""

            arrVars = {Me.License_txtCode.Text.Trim.Replace("-", ""), ",", Me.License_txtFootprint.Text.Trim.Replace("-", ""), ",", strCommand}
            strVars = String.Concat(arrVars)

            strToken = clsGeneral.leRA(strVars, clsGeneral.RandomStringGenerator(9, True))

            WebRequestURL = modApplication.SettingsBS.LicenseURL & "?token=" & strToken

            requestFeeds = DirectCast(HttpWebRequest.Create(WebRequestURL), HttpWebRequest)
            requestFeeds.CachePolicy = New Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            requestFeeds.Timeout = 15000
            Try
                Dim uri As Uri
                uri = New Uri(phonebook_txtProxy.Text.Trim)
                proxy.Address = uri
                requestFeeds.Proxy = proxy
            Catch
            End Try
            Try
                requestFeeds.Method = "GET"

                responseFeeds = DirectCast(requestFeeds.GetResponse, HttpWebResponse)
                sr = New System.IO.StreamReader(responseFeeds.GetResponseStream)
                strResult = sr.ReadToEnd

                myHTML = New clsMyHTML(strResult)
                strReturnLicenseOnline = myHTML.getInnerText("<span", "TokenReturned", True, False)
            Catch ex As Exception
                resultObj.Message = ex.Message
                resultObj.ReturnSubCode = enumReturnSubCode.HTTPCONNECTIONFAILED
                resultObj.ReturnCode = enumReturnCode.FAILED
            End Try


            strResult = clsGeneral.ldRA(strReturnLicenseOnline, 9)

            If strResult = "invalid code" Then

            Else

            End If


            Try
                strResult2 = Split(strResult, ",")

                Try
                    resultObj.ReturnCode = CType(strResult2(2), enumReturnCode)
                    resultObj.ReturnSubCode = CType(strResult2(3), enumReturnSubCode)
                Catch
                End Try



                Try
                    If strResult2(0) = Me.License_txtCode.Text.Trim.Replace("-", "") And strResult2(1) = Me.License_txtFootprint.Text.Trim.Replace("-", "") And CDbl(strResult2(2)) = 1 Then
                        result = True

                        Try
                            writer = New IO.StreamWriter(modApplication.appPath & "online.lic", False)
                            writer.WriteLine(strReturnLicenseOnline)
                            writer.Flush()
                            writer.Close()
                        Catch ex As Exception
                            log_add("SECURITY", "Cannot write to online.lic: " & ex.Message)
                        End Try

                    End If
                Catch
                    result = False
                End Try

                If resultObj.ReturnSubCode = enumReturnSubCode.HTTPCONNECTIONFAILED Then
                    'license check failed, read from file online.lic

                    Try

                        Dim strResult3 As String = ""
                        Dim strInputLicenseFile As String = ""
                        Dim sr2 As System.IO.StreamReader
                        Dim strResult4() As String

                        sr2 = New System.IO.StreamReader(modApplication.appPath & "online.lic")
                        strInputLicenseFile = sr2.ReadLine
                        sr2.Close()

                        strResult3 = clsGeneral.ldRA(strInputLicenseFile, 9)

                        strResult4 = Split(strResult3, ",")
                        If strResult4(0) = Me.License_txtCode.Text.Trim.Replace("-", "") And strResult4(1) = Me.License_txtFootprint.Text.Trim.Replace("-", "") And CDbl(strResult4(2)) = 1 Then
                            result = True
                            strResult2 = strResult4

                        End If

                        resultObj.ReturnSubCode = enumReturnSubCode.HTTPCONNECTIONFAILED
                        resultObj.ReturnCode = enumReturnCode.OK

                        modApplication.log_add("SECURITY", "License check via file online.lic succeeded, but online check failed")

                    Catch ex As Exception
                        modApplication.log_add("SECURITY", "Cannot read from online.lic: " & ex.Message)
                    End Try
                End If

                Try
                    Select Case CInt(strResult2(3))
                        Case 5 'License check failed
                            resultObj.Message = "License code check failed."
                        Case 7
                            resultObj.Message = "License check succeeded."
                        Case 8
                            resultObj.Message = "License checker code failed on licensing server."
                        Case 10
                            resultObj.Message = "Footprint is empty. No registration without footprint possible."
                        Case 9
                            resultObj.Message = "Footprint not found in database."
                        Case 2
                            resultObj.Message = "License code has invalid format."
                        Case 1
                            resultObj.Message = "Token has invalid format."
                        Case 4
                            resultObj.Message = "Registering in database failed."
                        Case 6
                            resultObj.Message = "Registering succeeded."
                        Case 12
                            resultObj.Message = "The license code does not allow to run Power Directory in your country."
                        Case 3
                            resultObj.Message = "License code was not found in database."
                    End Select
                Catch
                End Try
            Catch

            End Try


        Catch ex As Exception
            resultObj.Message = ex.Message
            resultObj.ReturnSubCode = enumReturnSubCode.HTTPCONNECTIONFAILED
            resultObj.ReturnCode = enumReturnCode.FAILED
        End Try

        Return resultObj

    End Function


    Private Function LicenseCheckFile(Optional ByVal nofiledialog As Boolean = True) As clsLicenseOnlineResult

        Dim result As Boolean = False
        Dim strActionCode As String = ""
        Dim resultObj As New clsLicenseOnlineResult

        Try

            Dim strInputLicenseLoad As String
            Dim strInputLicenseFile As String

            Dim license As clsLicenseRA
            Dim strReturn As String
            Dim strMessage As String

            Dim sr As System.IO.StreamReader
            Dim strResult2() As String
            Dim strResult As String

            strMessage = ""
            strReturn = ""
            license = New clsLicenseRA
            strInputLicenseLoad = ""
            strResult = ""
            strInputLicenseFile = ""

            Try

                'Load from file
                If nofiledialog = False Then
                    With Me.OpenFileDialogLicense()
                        .DefaultExt = "lic"
                        .Filter = "PowerDirectory License (*.lic)|*.lic|All Files (*.*)|*.*"
                        .FilterIndex = 1
                        .FileName = modApplication.SettingsBS.LicenseFile
                        If modApplication.SettingsBS.LicenseFile.Length > 0 Then
                            .InitialDirectory = modApplication.SettingsBS.LicenseFile
                        Else
                            .InitialDirectory = modApplication.appPath
                        End If
                        .Title = "Load the License File"
                        .CheckFileExists = True
                        If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            strInputLicenseFile = .FileName
                            modApplication.SettingsBS.LicenseFile = strInputLicenseFile
                            write_ini(False)
                        Else
                            strInputLicenseFile = modApplication.SettingsBS.LicenseFile
                        End If

                    End With
                Else
                    strInputLicenseFile = modApplication.SettingsBS.LicenseFile
                End If

                Try
                    sr = New System.IO.StreamReader(strInputLicenseFile, True)
                    strInputLicenseLoad = sr.ReadLine
                    sr.Close()
                Catch
                End Try


            Catch

            End Try

            strResult = clsGeneral.ldRA(strInputLicenseLoad, 9)

            If strResult = "invalid code" Then

            Else

            End If

            result = False
            resultObj.ReturnCode = enumReturnCode.FAILED
            resultObj.ReturnSubCode = enumReturnSubCode.REGISTERFAILED
            resultObj.Message = "License confirmation failed."

            Try
                strResult2 = Split(strResult, ",")

                If strResult2(0) = Me.License_txtCode.Text.Trim.Replace("-", "") And strResult2(1) = Me.License_txtFootprint.Text.Trim.Replace("-", "") Then
                    result = True

                    resultObj.ReturnCode = enumReturnCode.OK
                    resultObj.ReturnSubCode = enumReturnSubCode.REGISTEROK
                    resultObj.Message = "License confirmation succeeded."

                Else
                End If
            Catch

            End Try

        Catch ex As Exception
            resultObj.Message = ex.Message
            resultObj.ReturnSubCode = enumReturnSubCode.HTTPCONNECTIONFAILED
            resultObj.ReturnCode = enumReturnCode.FAILED
        End Try

        Return resultObj

    End Function

    Private Sub License_lblCkecking_Click(ByVal sender As Object, ByVal e As EventArgs) Handles License_lblChecking.Click

    End Sub

    Private Sub cmdIPAddressAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdIPAddressAdd.Click

        Dim ip As Net.IPAddress = Nothing
        Dim ip2 As Net.IPAddress = Nothing
        Dim item As String = ""

        Try
            ip = System.Net.IPAddress.Parse(Me.txtIPfrom.Text.Trim)
            If Me.txtIPto.Text.Trim.Length > 0 Then
                ip2 = System.Net.IPAddress.Parse(Me.txtIPto.Text.Trim)
            End If
        Catch ex As Exception
            MsgBox("Not a valid IP-address!")
            Exit Sub
        End Try

        Try

            If Me.txtIPto.Text.Trim.Length > 0 Then
                item = ip.ToString & " - " & ip2.ToString
            Else
                item = ip.ToString
            End If

            Me.add_lstIPAddresses(item, True)
        Catch ex As Exception
        End Try

        Me.add_lstIPAddressesCheck()

    End Sub

    Private Sub cmdIPAddressRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdIPAddressRemove.Click

        Try
            For i As Integer = Me.lstIPAddresses.Items.Count To 1 Step -1
                Try
                    If Me.lstIPAddresses.GetSelected(i - 1) = True Then
                        Me.lstIPAddresses.Items.RemoveAt(i - 1)
                    End If
                Catch
                End Try
            Next
            Me.lstIPAddresses.Focus()
        Catch
        End Try

        Me.add_lstIPAddressesCheck()

    End Sub

    Private Sub txtIPfrom_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtIPfrom.TextChanged

        Dim ip As Net.IPAddress
        Dim ip2 As Net.IPAddress
        Dim item As String = ""

        Try
            ip = System.Net.IPAddress.Parse(Me.txtIPfrom.Text.Trim)
        Catch ex As Exception
            Me.cmdIPAddressAdd.Enabled = False
            Exit Sub
        End Try

        If Me.txtIPto.Text.Trim.Length > 0 Then
            Try
                ip2 = System.Net.IPAddress.Parse(Me.txtIPto.Text.Trim)
            Catch ex As Exception
                Me.cmdIPAddressAdd.Enabled = False
                Exit Sub
            End Try
        End If

        Me.cmdIPAddressAdd.Enabled = True

    End Sub

    Private Sub txtIPto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtIPto.TextChanged

        txtIPfrom_TextChanged(sender, e)

    End Sub

    Private Sub cmdDeviceAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDeviceAdd.Click

        Dim strFrom, strTo As String
        strFrom = ""
        strTo = ""
        Dim diff As String
        Dim num1, num2 As Integer

        Dim bRange As Boolean
        bRange = False

        Try
            strFrom = Me.txtDevicefrom.Text.Trim
            strTo = Me.txtDeviceto.Text.Trim
        Catch ex As Exception
            MsgBox("Not a valid device!")
            Exit Sub
        End Try

        Dim item As String = ""

        Try

            If strFrom.Length > 0 Then

                If Me.txtDeviceto.Text.Trim.Length > 0 Then

                    If Val(strFrom) > 0 And Val(strTo) > 0 Then
                        diff = Val(strTo) - Val(strFrom)
                        If diff > 0 And diff < 10000 Then
                            bRange = True
                        End If
                    End If

                    If bRange = False Then

                        Exit Sub

                    End If

                End If

                If bRange Then

                    num1 = Val(strFrom)
                    num2 = Val(strTo)

                    For i As Integer = num1 To num2

                        item = i.ToString

                        Me.add_lstDevice(item, True)

                    Next

                Else
                    item = strFrom
                    Me.add_lstDevice(item, True)
                End If


            End If
        Catch ex As Exception
            MsgBox("Not a valid device!")

        End Try

    End Sub


    Private Sub add_lstDeviceCheck()

        Try
            If Me.lstDevice.Items.Count > 0 Then
                Me.Security_lblDeviceHint.Visible = False
            Else
                Me.Security_lblDeviceHint.Visible = True
            End If

            Me.Security_lblDeviceCount.Text = arrRes(SettingsBS.resvar, 1810) & ": " & Me.lstDevice.Items.Count
        Catch
        End Try

    End Sub

    Private Sub add_lstIPAddressesCheck()

        Try
            If Me.lstIPAddresses.Items.Count > 0 Then
                Me.Security_lblIPAddressesHint.Visible = False
            Else
                Me.Security_lblIPAddressesHint.Visible = True
            End If
        Catch
        End Try

    End Sub


    Sub add_lstDevice(ByVal item As String, ByVal checkdduplicate As Boolean)

        Try
            Me.Cursor = Cursors.WaitCursor

            If checkdduplicate = True Then
                For Each sel As String In Me.lstDevice.Items
                    If sel = item Then Exit Try
                Next
            End If

            Me.lstDevice.Items.Add(item)
            add_lstDeviceCheck()
        Catch
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    Sub add_lstAddress(ByVal item As String, ByVal checkdduplicate As Boolean)

        Try
            Me.Cursor = Cursors.WaitCursor

            If checkdduplicate = True Then
                For Each sel As String In Me.lstAddress.Items
                    If sel = item Then Exit Try
                Next
            End If

            Me.lstAddress.Items.Add(item)

        Catch
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    Sub add_lstIPAddresses(ByVal item As String, ByVal checkdduplicate As Boolean)

        Try
            Me.Cursor = Cursors.WaitCursor

            If checkdduplicate = True Then
                For Each sel As String In Me.lstIPAddresses.Items
                    If sel = item Then Exit Try
                Next
            End If

            Me.lstIPAddresses.Items.Add(item)

            add_lstIPAddressesCheck()
        Catch
        End Try

        Me.Cursor = Cursors.Default

    End Sub


End Class
