''' <summary>
''' Interval timer whose Elapsed event carries no arguments (handlers are written as
''' "Sub X() Handles t.Elapsed"). It runs on a System.Timers.Timer: StartTimer and StopTimer start
''' and stop it, Interval is in milliseconds, and the event is raised on a pool thread.
''' </summary>
Public Class MyTimer
    Public Event Elapsed()
    Private WithEvents tmr As New System.Timers.Timer

    Public Property Interval As Double
        Get
            Return tmr.Interval
        End Get
        Set(ByVal value As Double)
            If value > 0 Then tmr.Interval = value
        End Set
    End Property

    ''' <summary>
    ''' Only a flag, as the callers set it next to StartTimer and StopTimer: the timer runs between
    ''' StartTimer and StopTimer.
    ''' </summary>
    Public Enabled As Boolean

    Public Sub StartTimer()
        tmr.Start()
    End Sub

    Public Sub StopTimer()
        tmr.Stop()
    End Sub

    Private Sub tmr_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmr.Elapsed
        RaiseEvent Elapsed()
    End Sub
End Class
