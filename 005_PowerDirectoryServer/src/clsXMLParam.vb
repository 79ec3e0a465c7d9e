''' <summary>
''' The parameters of one XML/WML request (Add-in, Aastra, Cisco), as
''' clsWebClient.RequestExecuteXML reads them.
''' </summary>
Public Class clsXMLParam
	Public sSearch As String = ""
	Public sCommand As String = ""
	Public sDuration As String = ""
	Public cName As String = ""
	Public cNumber As String = ""
	Public cAttribute As String = ""
	Public cCompany As String = ""
	Public cAddress As String = ""
	Public cEmail As String = ""
	Public Dept As clsDepartment = Nothing
End Class
