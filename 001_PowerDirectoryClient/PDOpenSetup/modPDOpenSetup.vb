''' <summary>
''' Started by the desktop client on a second start and by the Outlook add-in (argument "Setup"):
''' creates PDCommon the way the client does and opens its settings dialog.
''' </summary>
Module modPDOpenSetup
    <STAThread()>
    Sub Main()
        Try
            Dim PDCommon As Object = CreateObject("PowerDirectoryCommon.PDCommon")
            PDCommon.Setup()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' PDCommon's server lookup leaves a receiving thread behind; End stops it with the program.
        End
    End Sub
End Module
