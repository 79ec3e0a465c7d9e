''' <summary>
''' The server's licence: the licence code and device list of the ini, the licensed users and
''' features, and the IP addresses that used HTTP/LDAP today. This build holds no licence key and
''' no decoder, so no code validates: the licence is invalid, Feature is 0 and LicenseTotal 0.
''' </summary>
Public Class clsLicenseRA

    ''' <summary>
    ''' What a licence code grants.
    ''' </summary>
    Public Class clsLicenseOption
        Public isValid As Boolean = False
        ''' <summary>Bit flags: 1 maps and routes, 2 add-in, client and dialing.</summary>
        Public Feature As Integer = 0
        Public hasValidationDate As Boolean = False
        Public ValidationDate As Date = Date.MinValue
        Public ReadOnly Property isDateValid As Boolean
            Get
                Return hasValidationDate AndAlso isValid AndAlso Date.Today <= ValidationDate
            End Get
        End Property
    End Class

    Public RALicensesOption As New clsLicenseOption
    Public LicenseTotal As Integer = 0
    Public LicenseTotalOriginal As Integer = 0
    Public LicensedDevices As New ArrayList
    Public LicenseMessage As String = ""
    Public arrIPAccessedDaily As New ArrayList
    Private strLicenseCode As String = ""

    ''' <summary>
    ''' Takes the licence code and the comma-separated device list. A code that does not decode
    ''' licenses nothing, so no device is taken into LicensedDevices.
    ''' </summary>
    Public Sub AddFromString(ByVal strDeviceList As String, ByVal strCode As String)
        strLicenseCode = If(strCode, "")
        LicensedDevices.Clear()
        RALicensesOption = New clsLicenseOption
        LicenseTotalOriginal = 0
        LicenseTotal = 0
    End Sub

    ''' <summary>
    ''' True when the code is a valid licence for this machine.
    ''' </summary>
    Public Function LicenseCheck() As Boolean
        Return RALicensesOption.isValid AndAlso LicenseTotal > 0
    End Function

    ''' <summary>
    ''' The machine identity a licence is bound to: its network address.
    ''' </summary>
    Public ReadOnly Property Footprint As String
        Get
            Return clsGeneral.getMACAddress(99)
        End Get
    End Property

    ''' <summary>
    ''' True when the address is in [Security] IPAddressesAllowed (or that list is empty) and is
    ''' one of the licensed number of distinct addresses of the day (see isIPallowedyyyyy).
    ''' </summary>
    Public Function isIPallowed(ByVal IPtoCheck As System.Net.IPAddress, ByVal bLogOnly As Boolean) As Boolean
        Return isIPallowedyyyyy(IPtoCheck)
    End Function

End Class
