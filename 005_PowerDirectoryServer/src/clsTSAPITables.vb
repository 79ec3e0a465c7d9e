''' <summary>
''' Record classes of the TSAPI layer: the lists of servers and devices it retries, monitors and
''' waits on, and the declared-only tables of its event parser.
''' </summary>
Public Class clsTSAPIRetrialTable
    Public strComputer As String = ""
    Public intTSAPIRetrialCounter As Integer = 0
    Public dblLastTSAPIRetrialTime As Double = 0
    Public intLastACDHandle As Integer = 0
End Class

''' <summary>
''' A monitored device and the cross reference id the PBX gave its monitor.
''' </summary>
Public Class clsMonXTable
    Public strDevice As String = ""
    Public strMonXRef As String = ""
End Class

''' <summary>
''' A device whose monitor failed, with the passes left to retry it.
''' </summary>
Public Class clsMonRetrialTable
    Public strDevice As String = ""
    Public strComputer As String = ""
    Public intMonitorRetrialCounter As Integer = 0
End Class

''' <summary>
''' A request sent to the PBX, found again by its invoke id when the confirmation arrives.
''' </summary>
Public Class clsInvokeIDTable
    Public strDevice As String = ""
    Public strInvokeID As String = ""
    Public strCommand As String = ""
    Public strRegisteredDevice As String = ""
End Class

Public Class clsStreamTable
End Class

Public Class clsACDQueue
End Class

Public Class clsMonACDX
End Class

Public Class clsPickupX
End Class

Public Class clsUserObject
End Class

Public Class clsUserPBXrights
End Class
