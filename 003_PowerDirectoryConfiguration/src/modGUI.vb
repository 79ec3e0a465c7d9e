' Fades a form in or out by stepping its Opacity on a 20 ms timer, and can close, hide or dispose
' it once it reaches zero. ChangeVisibilty stores the form, the end action and the step in fields
' and starts the timer; DimTimer_Tick applies those fields until it stops. When
' clsGeneral.isWindowsVistaOrHigher is true, the fade is skipped and the change is immediate. One
' instance drives one form, so a new call retargets the timer.
Imports System.Windows.Forms

Partial Module modGUI
    Public Class clsSmoothVisibility

        Public Enum enumVisibility
            Visible = 0
            Hidden = 1
        End Enum
        Public Enum enumHiddenMode
            DoNothing = 0
            [Close] = 1
            Hide = 2
            Dispose = 3
        End Enum

        ''' <summary>
        ''' WithEvents lets Handles attach DimTimer_Tick; New creates it with a 20 ms interval.
        ''' </summary>
        Private WithEvents DimTimer As Timer
        Private CurrentOpacity As Double
        Private OpacityDelta As Double
        Private DimForm As Form
        Private DimDoThisWhenHidden As enumHiddenMode
        ''' <summary>
        ''' Set when a change is requested, before any fade finishes.
        ''' </summary>
        Public isVisible As Boolean

        Public Sub ChangeVisibilty(ByVal Form As Form, _
                                ByVal VisibleMode As enumVisibility, _
                                Optional ByVal DoThisWhenHidden As enumHiddenMode = enumHiddenMode.DoNothing)

            DimForm = Form
            DimDoThisWhenHidden = DoThisWhenHidden
            Try
                If VisibleMode = enumVisibility.Visible Then
                    isVisible = True
                    If clsGeneral.isWindowsVistaOrHigher() Then
                        DimForm.Opacity = 1.0
                        DimForm.Show()
                    Else
                        ' A form already showing fades from its current opacity; otherwise it
                        ' starts from 0.1, which at 0.1 per tick reaches the 0.99 cap after nine
                        ' ticks, about 180 ms.
                        If DimForm.Visible Then
                            CurrentOpacity = DimForm.Opacity
                        Else
                            CurrentOpacity = 0.1
                            DimForm.Opacity = CurrentOpacity
                            DimForm.Visible = True
                        End If
                        OpacityDelta = 0.1

                        DimTimer.Start()
                        DimForm.BringToFront()
                    End If
                    AvoidWindowOutsideTheScreen()
                Else
                    isVisible = False
                    If clsGeneral.isWindowsVistaOrHigher() Then
                        DimForm.Opacity = 0
                        Try
                            Select Case DimDoThisWhenHidden
                                Case enumHiddenMode.DoNothing
                                Case enumHiddenMode.Dispose
                                    DimForm.Dispose()
                                Case enumHiddenMode.Hide
                                    DimForm.Hide()
                                Case enumHiddenMode.[Close]
                                    DimForm.Close()
                            End Select
                        Catch
                        End Try
                    Else
                        ' From 0.99 in steps of 0.2 the ticks give 0.79, 0.59, 0.39, 0.19, then
                        ' -0.01, so the end action runs on the fifth tick.
                        CurrentOpacity = DimForm.Opacity
                        OpacityDelta = -0.2
                        DimTimer.Start()
                    End If
                End If
            Catch
            End Try
        End Sub

        Private Sub DimTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles DimTimer.Tick
            Try
                CurrentOpacity += OpacityDelta
                ' Fade-in ends at 0.99, not 1.0, and the form is raised again.
                If CurrentOpacity >= 0.99 Then
                    CurrentOpacity = 0.99
                    DimForm.Opacity = 0.99
                    DimTimer.Stop()
                    DimForm.BringToFront()
                End If
                ' Below zero: hold at 0, stop the timer and run the end action; DoNothing leaves
                ' the form open but transparent.
                If CurrentOpacity < 0 Then
                    CurrentOpacity = 0
                    DimForm.Opacity = 0
                    DimTimer.Stop()
                    Try
                        Select Case DimDoThisWhenHidden
                            Case enumHiddenMode.DoNothing
                            Case enumHiddenMode.Dispose
                                DimForm.Dispose()
                            Case enumHiddenMode.Hide
                                DimForm.Hide()
                            Case enumHiddenMode.[Close]
                                DimForm.Close()
                        End Select
                    Catch
                    End Try
                End If
                DimForm.Opacity = CurrentOpacity
            Catch
                ' If a step fails, the sign of the step picks the end state: hidden when fading
                ' out, shown at 0.99 when fading in.
                Try
                    If OpacityDelta < 0 Then
                        DimForm.Visible = False
                        DimTimer.Stop()
                    Else
                        DimForm.Opacity = 0.99
                        DimForm.Visible = True
                        DimTimer.Stop()
                        DimForm.BringToFront()
                    End If
                Catch
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Pulls only the right and bottom edges back inside the working area; for example, a width
        ''' of 1920 with Left 1800 and Width 300 gives Left 1620. A negative left or top is left as
        ''' is.
        ''' </summary>
        Private Sub AvoidWindowOutsideTheScreen()
            If DimForm.Left + DimForm.Width > _
            clsGeneral.ScreenAllWorkingAreaSize().Width Then
                DimForm.Left = clsGeneral.ScreenAllWorkingAreaSize().Width - _
                DimForm.Width
            End If
            If DimForm.Top + DimForm.Height > _
            clsGeneral.ScreenAllWorkingAreaSize().Height Then
                DimForm.Top = clsGeneral.ScreenAllWorkingAreaSize().Height - _
                DimForm.Height
            End If
        End Sub

        Public Sub New()
            DimTimer = New Timer
            DimTimer.Interval = 20
        End Sub
    End Class


End Module
