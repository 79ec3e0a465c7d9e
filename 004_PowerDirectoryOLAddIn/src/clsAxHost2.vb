''' <summary>
''' Turns a bitmap into the stdole.IPictureDisp the ribbon's getImage callbacks return to Office.
''' The picture keeps the image; its size is given in HIMETRIC (0.01 mm) as OLE does.
''' </summary>
Public Class clsAxHost2

    Public Shared Function GetIPictureDispFromPicture(ByVal image As System.Drawing.Image) As stdole.IPictureDisp
        If image Is Nothing Then Return Nothing
        Return New PictureDisp(image)
    End Function

    Public Class PictureDisp
        Implements stdole.IPictureDisp

        Public ReadOnly Image As System.Drawing.Image

        Public Sub New(ByVal image As System.Drawing.Image)
            Me.Image = image
        End Sub

        Public ReadOnly Property Width As Integer Implements stdole.IPictureDisp.Width
            Get
                Return CInt(Image.Width * 2540 / Image.HorizontalResolution)
            End Get
        End Property

        Public ReadOnly Property Height As Integer Implements stdole.IPictureDisp.Height
            Get
                Return CInt(Image.Height * 2540 / Image.VerticalResolution)
            End Get
        End Property
    End Class

End Class
