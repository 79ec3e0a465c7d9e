' The module keeps a shared list of device records (device, computer, node, PBX) and answers
' lookups against it: a computer's node, the devices of one computer, the distinct computers for a
' PBX, and whether a device belongs to a computer. All of these methods read DeviceList and none
' of them add to it. The combo-filling methods write straight into the ComboBox they are given.
Imports PowerDirectoryConfiguration.modApplication

Module modUDP
    Public DeviceList As New ArrayList
    Public DeviceListOnlyOneComputer As String = ""
    Public objLogAdd_Delegate As New TraceForm.Log_Add_Delegate(AddressOf modApplication.log_add)
    ''' <summary>
    ''' Returns the node of the first record whose computer matches strServer, ignoring case. It
    ''' returns "" when strServer is the configured server name, when no record matches, or when the
    ''' loop throws.
    ''' </summary>
    Public Function GetNode(ByVal strServer As String) As String
        Dim itmuDeviceList As clsstrucDeviceList
        Try

            For Each itmuDeviceList In DeviceList
                If UCase(itmuDeviceList.Computer) = UCase(strServer) Then
                    If strServer.ToUpper = SettingsBS.servernamevar.ToUpper Then
                        Return ""
                    Else
                        Return itmuDeviceList.Node
                    End If
                End If
            Next

        Catch

        End Try
        Return ""
    End Function
    ''' <summary>
    ''' The combo is cleared first, so it ends up holding only the devices of matching computers, in
    ''' list order. Duplicate device names are kept.
    ''' </summary>
    Public Sub AddDevicesToCombo(ByRef cbo As ComboBox, ByVal strServer As String)
        Dim itmuDeviceList As clsstrucDeviceList
        cbo.Items.Clear()
        For Each itmuDeviceList In DeviceList
            Try
                If UCase(itmuDeviceList.Computer) = UCase(strServer) Then
                    cbo.Items.Add(itmuDeviceList.Device)
                End If
            Catch

            End Try
        Next
    End Sub
    Public Function DoesDevicesExistInServer(ByVal strDevice As String, ByVal strServer As String) As Boolean
        Dim itmuDeviceList As clsstrucDeviceList

        Try

            ' An empty list counts as a match, so when there is no device data every device is
            ' accepted.
            If DeviceList.Count = 0 Then
                Return True
            End If
        Catch

        End Try

        Try

            For Each itmuDeviceList In DeviceList
                Try
                    ' Both names are compared without regard to case. A record that throws is
                    ' skipped and the search goes on.
                    If UCase(itmuDeviceList.Computer) = UCase(strServer) AndAlso UCase(itmuDeviceList.Device) = UCase(strDevice) Then
                        Return True
                    End If
                Catch

                End Try
            Next
        Catch

        End Try
        Return False
    End Function


    ''' <summary>
    ''' Adds each distinct computer name from the records whose PBX equals strPBX exactly, or from
    ''' all records when strPBX is "ALL". The combo is not cleared first.
    ''' </summary>
    Public Sub AddTSAPIServersToCombo(ByRef cbo As ComboBox, Optional ByVal strPBX As String = "ALL")
        Dim itmuDeviceList As clsstrucDeviceList
        Dim blnFound As Boolean
        Dim i As Integer
        Dim blnValidServer As Boolean
        If strPBX = "ALL" Then
            blnValidServer = True
        End If

        For Each itmuDeviceList In DeviceList
            Try
                If strPBX = "ALL" Then
                    blnValidServer = True
                ElseIf itmuDeviceList.PBX = strPBX Then
                    blnValidServer = True
                Else
                    blnValidServer = False
                End If

                If blnValidServer Then

                    If itmuDeviceList.Computer.Length > 0 And cbo.Items.Count = 0 Then
                        cbo.Items.Add(itmuDeviceList.Computer)
                    Else
                        ' Looks for an exact, case-sensitive match among the items already in the
                        ' combo. Exit For leaves blnFound True, so a computer that is already
                        ' listed is not added again.
                        For i = 0 To cbo.Items.Count - 1
                            Try
                                blnFound = False
                                If cbo.Items.Item(i).ToString = itmuDeviceList.Computer Then
                                    blnFound = True
                                    Exit For
                                End If
                            Catch

                            End Try
                        Next
                        If blnFound = False Then
                            cbo.Items.Add(itmuDeviceList.Computer)
                        End If
                    End If
                End If
            Catch

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Holds one device record. Every field starts as "" rather than Nothing, so the UCase and
    ''' Length calls above see a string.
    ''' </summary>
    Public Class clsstrucDeviceList

        Public Device As String = ""
        Public Computer As String = ""
        Public Node As String = ""
        Public PBX As String = ""
    End Class

End Module
