''' <summary>
''' One monitored telephone device of a PBX (TSAPI) or TAPI line. The server's call-state members
''' (PhoneStates, WP) are in clsStrucDevice.CallState.vb.
''' </summary>
Partial Public Class clsStrucDevice
    Public Device As String = ""
    Public ServerType As String = ""
    Public TSAPIComputer As String = ""
    Public TSAPIComputerFull As String = ""
    Public TAPILine As String = ""
    Public isBLF As Boolean = False
    Public isMSU As Boolean = False
    Public isUMRegistered As Boolean = False
    Public isCallStateValid As Boolean = False
    Public isForwardStateValid As Boolean = False
    Public strSimpleCallState As String = ""
    Public strSimpleCallID As String = ""
    Public strForwardState As String = ""
    Public strForwardTarget As String = ""
    Public MonitorFailedCouter As Integer = 0

    ''' <summary>
    ''' The settings a device works with (number plan, BLF passwords): those of the server.
    ''' </summary>
    Public ReadOnly Property Settings As clsStructINISettings
        Get
            Return SettingsBS
        End Get
    End Property
End Class

''' <summary>
''' A device together with the server it belongs to.
''' </summary>
Public Class strucDeviceServer
    Public Device As String = ""
    Public Server As String = ""
End Class

''' <summary>
''' How a client reaches the server.
''' </summary>
Public Enum enumProtocol
    TAPI
    TSAPI
    UDP
    HTTP
End Enum
