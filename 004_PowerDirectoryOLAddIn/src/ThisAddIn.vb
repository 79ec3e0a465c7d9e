''' <summary>
''' The class Outlook loads: it hands over the Outlook application, runs the start-up (paths,
''' settings, texts, server lookup and server settings), tracks Outlook's windows through
''' OLAddInForm and returns the ribbon. Outlook asks CreateRibbonExtensibilityObject for the
''' ribbon after Startup.
''' </summary>
Public Class ThisAddIn

    Public Sub Startup(ByVal Application As Outlook.Application)
        objOutlook = Application
        Call InitializeVariables()
        Call Read_INI()
        Call read_resource()
        Call ServerConfigurationCheck()
        Call GetServerSettings()
        OLAddInWindow = New OLAddInForm
    End Sub

    Public Function CreateRibbonExtensibilityObject() As Office.IRibbonExtensibility
        Return New Ribbon1
    End Function

    Public Sub Shutdown()
        Call TAPIShutDown()
        UDP1.CloseSock()
    End Sub

End Class
