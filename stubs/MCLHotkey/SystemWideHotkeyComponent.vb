' Stand-in for MCLHotkey.SystemWideHotkeyComponent, the component the desktop client uses for its
' system-wide hotkeys. On X11 it grabs the key on the root window (XGrabKey), so the key raises
' HotkeyPressed whichever window has the focus (xdotool key ctrl+F5 under Xvfb does the same).
' Where no X display can be opened nothing is registered; PerformHotkeyPressed raises the event
' as the key would.

Public Class SystemWideHotkeyComponent
    Inherits Component

    Public Event HotkeyPressed(ByVal sender As Object, ByVal e As EventArgs)

    Public Property Altkey As Boolean
    Public Property ShiftKey As Boolean
    Public Property ControlKey As Boolean

    Private mHotKey As Integer
    Private mDisplay As IntPtr = IntPtr.Zero
    Private mKeyCode As Integer
    Private mModifiers As UInteger
    Private WithEvents mPoll As System.Windows.Forms.Timer

    ''' <summary>
    ''' Windows virtual-key code (F1..F12 = &amp;H70..&amp;H7B); setting it (re)registers the hotkey with
    ''' the modifiers set before. 0 unregisters it.
    ''' </summary>
    Public Property HotKey As Integer
        Get
            Return mHotKey
        End Get
        Set(ByVal value As Integer)
            mHotKey = value
            Register()
        End Set
    End Property

    ''' <summary>
    ''' Raises HotkeyPressed as the registered key does.
    ''' </summary>
    Public Sub PerformHotkeyPressed()
        RaiseEvent HotkeyPressed(Me, EventArgs.Empty)
    End Sub

    Private Sub Register()
        Try
            Unregister()
            If mHotKey < &H70 OrElse mHotKey > &H7B Then Exit Sub
            If mDisplay = IntPtr.Zero Then mDisplay = XOpenDisplay(IntPtr.Zero)
            If mDisplay = IntPtr.Zero Then Exit Sub
            mKeyCode = XKeysymToKeycode(mDisplay, New IntPtr(&HFFBE + mHotKey - &H70))
            mModifiers = If(ShiftKey, 1UI, 0UI) Or If(ControlKey, 4UI, 0UI) Or If(Altkey, 8UI, 0UI)
            ' Also with Caps Lock (2) and Num Lock (16) on.
            For Each extra As UInteger In {0UI, 2UI, 16UI, 18UI}
                XGrabKey(mDisplay, mKeyCode, mModifiers Or extra, XDefaultRootWindow(mDisplay), 0, 1, 1)
            Next
            XFlush(mDisplay)
            If mPoll Is Nothing Then mPoll = New System.Windows.Forms.Timer With {.Interval = 50}
            mPoll.Start()
        Catch
        End Try
    End Sub

    Private Sub Unregister()
        Try
            If mDisplay <> IntPtr.Zero AndAlso mKeyCode <> 0 Then
                For Each extra As UInteger In {0UI, 2UI, 16UI, 18UI}
                    XUngrabKey(mDisplay, mKeyCode, mModifiers Or extra, XDefaultRootWindow(mDisplay))
                Next
                XFlush(mDisplay)
            End If
            mKeyCode = 0
        Catch
        End Try
    End Sub

    Private Sub mPoll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mPoll.Tick
        Dim ev(47) As Long
        Dim pressed As Boolean = False
        Try
            While XPending(mDisplay) > 0
                XNextEvent(mDisplay, ev)
                ' The type is the first int of the event; 2 = KeyPress.
                If (ev(0) And &HFFFFFFFFL) = 2 Then pressed = True
            End While
        Catch
        End Try
        If pressed Then RaiseEvent HotkeyPressed(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Unregister()
        If mPoll IsNot Nothing Then mPoll.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XKeysymToKeycode(ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XGrabKey(ByVal display As IntPtr, ByVal keycode As Integer, ByVal modifiers As UInteger, ByVal grabWindow As IntPtr, ByVal ownerEvents As Integer, ByVal pointerMode As Integer, ByVal keyboardMode As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XUngrabKey(ByVal display As IntPtr, ByVal keycode As Integer, ByVal modifiers As UInteger, ByVal grabWindow As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XPending(ByVal display As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XNextEvent(ByVal display As IntPtr, ByVal ev() As Long) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFlush(ByVal display As IntPtr) As Integer
    End Function
End Class
