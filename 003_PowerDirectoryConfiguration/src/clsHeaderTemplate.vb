''' <summary>
''' Header bar of a page or a book: an icon, a title and a corner text on a gradient from
''' BackColor to BackColor2, with rounded corners of radius Curvature.
''' </summary>
Public Class clsHeaderTemplate
    Inherits Panel

    Public Icon As New PictureBox
    Public TextLabel As New Label
    Public TextLabelCorner As New Label
    Public BackColor2 As Color = Color.SteelBlue
    Public Curvature As Integer = 0

    Public Sub New()
        Me.Height = 40
        Me.Dock = DockStyle.Top
        Me.DoubleBuffered = True
        Icon.Size = New Size(40, 40)
        Icon.SizeMode = PictureBoxSizeMode.CenterImage
        Icon.BackColor = Color.Transparent
        TextLabel.AutoSize = True
        TextLabel.Location = New Point(8, 10)
        TextLabel.Font = New Font(Me.Font.FontFamily, 12, FontStyle.Bold)
        TextLabel.BackColor = Color.Transparent
        TextLabelCorner.AutoSize = True
        TextLabelCorner.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        TextLabelCorner.BackColor = Color.Transparent
        Me.Controls.AddRange(New Control() {Icon, TextLabel, TextLabelCorner})
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If Me.Width <= 0 Or Me.Height <= 0 Then Exit Sub
        Using brush As New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.BackColor, BackColor2, Drawing2D.LinearGradientMode.Horizontal)
            If Curvature > 0 Then
                Using path As New Drawing2D.GraphicsPath
                    Dim d As Integer = Math.Min(Curvature * 2, Math.Min(Me.Width, Me.Height))
                    path.AddArc(0, 0, d, d, 180, 90)
                    path.AddArc(Me.Width - d - 1, 0, d, d, 270, 90)
                    path.AddArc(Me.Width - d - 1, Me.Height - d - 1, d, d, 0, 90)
                    path.AddArc(0, Me.Height - d - 1, d, d, 90, 90)
                    path.CloseFigure()
                    e.Graphics.Clear(If(Me.Parent IsNot Nothing, Me.Parent.BackColor, Color.White))
                    e.Graphics.FillPath(brush, path)
                End Using
            Else
                e.Graphics.FillRectangle(brush, Me.ClientRectangle)
            End If
        End Using
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        TextLabelCorner.Location = New Point(Math.Max(0, Me.Width - TextLabelCorner.Width - 50), Math.Max(0, Me.Height - TextLabelCorner.Height - 2))
        Me.Invalidate()
    End Sub
End Class
