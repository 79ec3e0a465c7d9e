' Splash window that fades itself in on load, shows the application version, and paints a two-band
' gradient background. When it loads as a top-level form with its close button hidden, it passes
' control on by invoking the main application delegate in modApplication. HideWindow fades the
' form out through the same shared fader and hides the close button on SplashWindow. The load,
' paint, mouse and hide handlers swallow errors in empty Catch blocks.
Imports PowerDirectoryConfiguration.modGUI

Public Class Splash
    ''' <summary>
    ''' One instance serves both the fade-in in Splash_Load and the fade-out in HideWindow.
    ''' </summary>
    Friend SmoothVisibility As New clsSmoothVisibility
    Public showOKButton As Boolean = False

    Private Sub Splash_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then

        End If
    End Sub
    Public Sub Splash_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Opacity starts at 0 so that setting Visible does not show the form at full strength
            ' before the fade begins.
            Me.Opacity = 0

            Me.Visible = True
            Me.lblVersion.Text = "Version:  " & My.Application.Info.Version.ToString
            Label1.ForeColor = modGUI.Dark2SteelBlue
            SmoothVisibility.ChangeVisibilty(Me, modGUI.clsSmoothVisibility.enumVisibility.Visible, modGUI.clsSmoothVisibility.enumHiddenMode.Hide)
        Catch
        End Try
        If Me.TopLevel Then
            ' This call sits outside the Try, so an exception from the delegate is not swallowed
            ' here.
            If cmdClose.Visible = False Then modApplication.objMainApplication_Delegate.Invoke()
        End If
    End Sub

    Private Sub Splash_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Try
            Me.Cursor = Cursors.Default
            Me.BringToFront()
        Catch

        End Try
    End Sub

    Private Sub ToolStripSplashOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        HideWindow()

    End Sub

    Private Sub HideWindow()
        Try
            SplashWindow.cmdClose.Visible = False
            SmoothVisibility.ChangeVisibilty(Me, modGUI.clsSmoothVisibility.enumVisibility.Hidden, modGUI.clsSmoothVisibility.enumHiddenMode.Hide)
        Catch
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
    End Sub
   
    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
    Private Sub Splash_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        'Create a rectangle that includes the entire background
        Dim brushRect As Rectangle = Me.ClientRectangle
        Dim backgroundBrush As Drawing2D.LinearGradientBrush
        Try
            'Change the top height
            brushRect.Height = CInt(brushRect.Height / 2 + 20)

            ' Tripling the width stretches the diagonal blend, so only its first third shows: 400
            ' px becomes 1200.
            brushRect.Width = brushRect.Width * 3
            backgroundBrush = New Drawing2D.LinearGradientBrush(brushRect, Color.WhiteSmoke, Color.Transparent, Drawing2D.LinearGradientMode.BackwardDiagonal)
            e.Graphics.FillRectangle(backgroundBrush, brushRect)
            backgroundBrush.Dispose()

            ' The second band starts at the first band's height (170) and keeps its size, so it
            ' spans 170 to 340 and covers the rest of the client area.
            Dim NewPos As New Point(brushRect.Left, brushRect.Height - 0)
            brushRect.Location = NewPos
            backgroundBrush = New Drawing2D.LinearGradientBrush(brushRect, Color.Transparent, Color.LightSlateGray, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(backgroundBrush, brushRect)
            backgroundBrush.Dispose()
        Catch
        End Try
    End Sub
End Class
