''' <summary>
''' The program's tool and status strips: a ToolStrip whose first click on an inactive window
''' already reaches the item.
''' </summary>
Public Class clsToolStripEx
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        Const WM_MOUSEACTIVATE As Integer = &H21
        If m.Msg = WM_MOUSEACTIVATE AndAlso m.Result = CType(2, IntPtr) Then m.Result = CType(1, IntPtr)
    End Sub
End Class

''' <summary>
''' A plain panel (a book's close area).
''' </summary>
Public Class CustomPanel
    Inherits Panel
End Class

''' <summary>
''' Tag of a book's tool-strip buttons.
''' </summary>
Public Class strucButtonTag
    Public Name As String = ""
End Class
