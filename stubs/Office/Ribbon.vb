' Stand-in for the Office core type library (office.dll, Microsoft.Office.Core): the ribbon
' interfaces an add-in and its host exchange, and the UI language lookup. Only the members the
' add-in calls. Office itself (the host) is not rebuilt; the host example implements these.

''' <summary>The add-in object the host asks for the ribbon XML of one ribbon ID.</summary>
Public Interface IRibbonExtensibility
    Function GetCustomUI(ByVal RibbonID As String) As String
End Interface

''' <summary>The ribbon the host hands to the onLoad callback; invalidating makes the host ask the callbacks again.</summary>
Public Interface IRibbonUI
    Sub Invalidate()
    Sub InvalidateControl(ByVal ControlID As String)
End Interface

''' <summary>The control a callback was raised for; Context is the window (explorer or inspector) it sits in.</summary>
Public Interface IRibbonControl
    ReadOnly Property Context As Object
End Interface

Public Enum MsoAppLanguageID
    msoLanguageIDInstall = 1
    msoLanguageIDUI = 2
    msoLanguageIDHelp = 3
End Enum

''' <summary>The host's language settings: the LCID in use for each MsoAppLanguageID.</summary>
Public Interface LanguageSettings
    ReadOnly Property LanguageID(ByVal Id As MsoAppLanguageID) As Integer
End Interface
