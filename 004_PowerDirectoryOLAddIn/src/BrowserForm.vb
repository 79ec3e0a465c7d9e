''' <summary>
''' Shows the server's route map or geo position page for a contact (ClickOnRoute,
''' ClickOnLatitude): the caller sets the title and navigates WebBrowser.
''' </summary>
Public Class BrowserForm
End Class
