''' <summary>
''' Holds a latitude/longitude pair as two Decimal fields that default to zero.
''' </summary>
Public Class clsLatitudeLongitude
    Public Lat As Decimal = 0
    Public Lon As Decimal = 0
End Class
