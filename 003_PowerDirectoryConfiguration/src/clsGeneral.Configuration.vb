''' <summary>
''' The configuration program's own part of clsGeneral (forms, screen, licence page).
''' </summary>
Partial Public Class clsGeneral

    ''' <summary>
    ''' The working area of all screens together (right and bottom edge of the union).
    ''' </summary>
    Public Shared Function ScreenAllWorkingAreaSize() As Size
        Dim rect As Rectangle = Rectangle.Empty
        For Each scr As Screen In Screen.AllScreens
            rect = If(rect.IsEmpty, scr.WorkingArea, Rectangle.Union(rect, scr.WorkingArea))
        Next
        Return New Size(rect.Right, rect.Bottom)
    End Function

    ''' <summary>
    ''' Fills the combo with this machine's IPv4 addresses (operational adapters, loopback last).
    ''' </summary>
    Public Shared Sub NetworkAdapterFill(ByVal myCombo As ComboBox)
        Dim arrLoopback As New ArrayList
        myCombo.Items.Clear()
        Try
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
                If nic.OperationalStatus <> OperationalStatus.Up And nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then Continue For
                For Each addr As UnicastIPAddressInformation In nic.GetIPProperties.UnicastAddresses
                    If addr.Address.AddressFamily <> Net.Sockets.AddressFamily.InterNetwork Then Continue For
                    If Net.IPAddress.IsLoopback(addr.Address) Then
                        arrLoopback.Add(addr.Address.ToString)
                    ElseIf Not myCombo.Items.Contains(addr.Address.ToString) Then
                        myCombo.Items.Add(addr.Address.ToString)
                    End If
                Next
            Next
        Catch
        End Try
        For Each strIP As String In arrLoopback
            If Not myCombo.Items.Contains(strIP) Then myCombo.Items.Add(strIP)
        Next
    End Sub

    Public Shared Function isWindowsVistaOrHigher() As Boolean
        Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6
    End Function

    ''' <summary>
    ''' A file below strBasePath is given relative to it ("C:\PD\Data\a.csv" with base
    ''' "C:\PD\Data\" gives "a.csv"); any other file keeps its full name.
    ''' </summary>
    Public Shared Function ShortenFileName(ByVal strFileName As String, ByVal strBasePath As String) As String
        If strFileName Is Nothing Then Return ""
        If strBasePath IsNot Nothing AndAlso strBasePath.Length > 0 AndAlso strFileName.StartsWith(strBasePath, StringComparison.OrdinalIgnoreCase) Then
            Return strFileName.Substring(strBasePath.Length)
        End If
        Return strFileName
    End Function

    ''' <summary>
    ''' The licence footprint of this machine for the server address: the MAC address of the
    ''' adapter that holds strIP (else the first adapter with one) and the address, as MD5.
    ''' </summary>
    Public Shared Function getFootPrint(ByVal strIP As String) As String
        Dim strMAC As String = ""
        Try
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
                Dim strNicMAC As String = nic.GetPhysicalAddress.ToString
                If strNicMAC.Length = 0 Or strNicMAC.Trim("0"c).Length = 0 Then Continue For
                If strMAC.Length = 0 Then strMAC = strNicMAC
                For Each addr As UnicastIPAddressInformation In nic.GetIPProperties.UnicastAddresses
                    If addr.Address.ToString = strIP Then Return MD5create(strNicMAC & "," & strIP)
                Next
            Next
        Catch
        End Try
        Return MD5create(strMAC & "," & strIP)
    End Function

    ''' <summary>
    ''' Licence codec. This build holds no key, so it decodes nothing: every code is invalid.
    ''' </summary>
    Public Shared Function ldRA(ByVal strCode As String, ByVal SaltLength As Integer) As String
        Return ""
    End Function

    ''' <summary>
    ''' Licence codec. This build holds no key, so it encodes nothing.
    ''' </summary>
    Public Shared Function leRA(ByVal strPlain As String, ByVal strSalt As String) As String
        Return ""
    End Function

End Class
