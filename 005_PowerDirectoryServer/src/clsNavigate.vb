''' <summary>
''' Results of the internet reverse lookup (modPPL).
''' </summary>
Public Class clsNavigate

    ''' <summary>
    ''' One contact found on the internet, or kept in the hit cache (Data\CacheOK.sys).
    ''' </summary>
    Public Class clsContact
        Public NameTotal As String = ""
        Public Phone As String = ""
        Public AddressTotal As String = ""
        Public Domain As String = ""
        Public CountryCode As String = ""
        Public Source As String = ""
    End Class

End Class
