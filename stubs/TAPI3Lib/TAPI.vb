' Stand-in for the TAPI 3 COM library (tapi3.dll through Interop.TAPI3Lib, namespace TAPI3Lib).
' Telephony devices are not rebuilt: this machine has no TAPI lines, so a TAPIClass initializes
' to an empty address list. Only the members the add-in calls.

Public Interface ITAddress
    ReadOnly Property AddressName As String
End Interface

Public Interface ITMediaSupport
End Interface

Public Interface ITBasicCallControl2
End Interface

Public Interface ITCollection
    Inherits IEnumerable
End Interface

Public Interface TAPI
    ReadOnly Property Addresses As ITCollection
    Sub Initialize()
    Sub Shutdown()
End Interface

Public Class TAPIClass
    Implements TAPI

    Private Class AddressCollection
        Inherits List(Of ITAddress)
        Implements ITCollection
    End Class

    Private lines As AddressCollection

    Public ReadOnly Property Addresses As ITCollection Implements TAPI.Addresses
        Get
            If lines Is Nothing Then Throw New InvalidOperationException("TAPI is not initialized")
            Return lines
        End Get
    End Property

    Public Sub Initialize() Implements TAPI.Initialize
        lines = New AddressCollection
    End Sub

    Public Sub Shutdown() Implements TAPI.Shutdown
        lines = Nothing
    End Sub
End Class
