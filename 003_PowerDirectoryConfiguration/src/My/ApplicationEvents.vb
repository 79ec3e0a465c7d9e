Namespace My

    Partial Friend Class MyApplication

        ' The globals are set before the splash hands over to MainApplication.
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            InitializeGlobals(System.Windows.Forms.Application.StartupPath, Me.Info.Title)
        End Sub

    End Class
End Namespace
