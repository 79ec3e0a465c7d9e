''' <summary>
''' The parameters of one HTTP page request (Command=, SearchFor=, Style=, DataChunk= ...), as
''' clsWebClient.RequestExecute reads them from the URL or the POST body.
''' </summary>
Public Class clsWebParam
	Public sCommand As String = ""
	Public sDevice As String = ""
	Public sPassword As String = ""
	Public sHash As String = ""
	Public sSearch As String = ""
	Public sTarget As String = ""
	Public sStyle As String = ""
	Public sMSU As String = ""
	Public sSubmitAction As String = ""
	Public sSubmitParam As String = ""
	Public sCallID As String = ""
	Public sRefreshSec As String = ""
	Public sRefreshSec2 As String = ""
	Public sContent As String = ""
	Public sDataChunk As String = ""
	Public sMapType As String = ""
	Public sAddress As String = ""
	Public intDataChunkClicked As Integer = 0
	Public bOpenPageFirstTime As Boolean = False
	Public Dept As clsDepartment = Nothing
	Public oDevice As clsStrucDevice = Nothing
End Class
