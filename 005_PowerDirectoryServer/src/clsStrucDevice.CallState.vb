Partial Public Class clsStrucDevice
    ''' <summary>
    ''' Call state of each line of the device, index 0 the first line.
    ''' </summary>
    Public PhoneStates(5) As clsTSAPI.structPhoneStates
    ''' <summary>
    ''' Web parameters of the device's last HTTP page.
    ''' </summary>
    Public WP As clsWebParam
End Class
