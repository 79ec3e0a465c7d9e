''' <summary>
''' Declared as a field by clsWebClient and clsLDAPServer (ReadDeviceFiles); no code creates or
''' calls it, so it has no members.
''' </summary>
Public Class clsReadDeviceFiles
End Class
