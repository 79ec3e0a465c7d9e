''' <summary>
''' Small top-most notice shown while the settings dialog is being prepared.
''' </summary>
Public Class WaitForm
End Class
