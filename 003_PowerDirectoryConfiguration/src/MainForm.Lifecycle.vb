' Handles the main window's lifecycle: building its toolbar, tray menu and status strip, deferred
' startup, hiding instead of closing, and the shutdown sequence. It also holds helpers that copy
' screen pixels and convert between pixels and twips. A timer's Elapsed handler posts
' objInitiate_FormMain_Delegate to the UI thread, and Initiate_MainForm then runs the startup
' steps in a fixed order before clearing gStartupInProgress. Close requests only hide the form.
' WindowsClose raises ShutdownInProgress, saves settings, releases Outlook and trace resources and
' ends the process with End.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.DirectoryServices

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'static form dimension

    Private Sub Main_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        End
    End Sub
    Private Sub WindowsClose()

        Try
            Cursor = Cursors.WaitCursor
            ' Set before any teardown and never reset, because every path through this method
            ' reaches an End statement.
            ShutdownInProgress = True

            ' Each step has its own Try so that one failure does not skip the steps after it.
            ' WindowsClose keeps going through saving the ini file and disconnecting.
            Try
                AutoStart_Timer.Stop()
            Catch ex As Exception
            End Try

            Try
                Me.Hide()
            Catch ex As Exception
            End Try

            '//write new ini files with possibly new GUI settings an cleanup
            write_ini(False)

            Try
                ' CancelAsync only requests cancellation and returns at once. It does not wait for
                ' the worker, and any exception it throws is swallowed here.
                OutlookAddressListBackGroundWorker.CancelAsync()
            Catch ex As Exception
            End Try

            ' This call has no Try of its own. An exception here skips the trace cleanup, is
            ' swallowed by the outer Catch, and the End after that block still stops the process.
            OutlookDisconnectAll()

            ' The trace writer is closed and cleared before its window is closed and disposed, so
            ' the window is no longer holding an open stream when it goes away.
            Try
                '// Close Trace Window
                TraceWindow.oStreamWriter.Close()
                TraceWindow.oStreamWriter = Nothing
            Catch ex As Exception
            End Try

            Try
                TraceWindow.Close()
                TraceWindow.Dispose()
            Catch ex As Exception
            End Try

            ' Pauses 100 ms before End stops the process. End terminates at once and raises no
            ' further form events.
            Try
                Thread.Sleep(100)
            Catch ex As Exception
            End Try

            End

            Try
                Close()
            Catch ex As Exception
            End Try

        Catch
        End Try
        End
    End Sub

    ''' <summary>
    ''' Copies the whole client area of the late-bound GraphObject into a bitmap, then reads one
    ''' pixel. Any exception, including x or y outside the bitmap, is caught, and the function falls
    ''' through to return Color.Empty.
    ''' </summary>
    Public Shared Function getColorFromPoint(ByVal x As Integer, _
        ByVal y As Integer, ByVal GraphObject As Object) As Color

        ' Define variables.
        Dim destDeviceContext As IntPtr, sourceDeviceContext As IntPtr
        ' Get Graphics object and device context for image and window.
        Dim sourceGraphics As Graphics = _
            GraphObject.CreateGraphics()
        ' The names are crossed: destDeviceContext comes from the control, and sourceDeviceContext
        ' comes from the bitmap and is the BitBlt target.
        Dim destGraphics As Graphics
        Dim graphicsObject As Object = New Bitmap(GraphObject.ClientRectangle.Width, _
            GraphObject.ClientRectangle.Height, sourceGraphics)

        destGraphics = Graphics.FromImage(graphicsObject)
        destDeviceContext = sourceGraphics.GetHdc()
        sourceDeviceContext = destGraphics.GetHdc()

        ' Copy Form contents to image.
        Try
            ' &HCC0020 is the SRCCOPY raster operation, which copies the source pixels unchanged.
            BitBlt(sourceDeviceContext, 0, 0, GraphObject.ClientRectangle.Width, _
                GraphObject.ClientRectangle.Height, destDeviceContext, 0, 0, _
                &HCC0020)

            ' Cleanup.
            sourceGraphics.ReleaseHdc(destDeviceContext)
            destGraphics.ReleaseHdc(sourceDeviceContext)

            ' Return the color value.
            Return graphicsObject.GetPixel(x, y)

        Catch
        Finally
            ' The Finally block runs after GetPixel has produced the Color value, so disposing the
            ' bitmap here does not affect the value that is returned.
            destGraphics.Dispose()
            sourceGraphics.Dispose()
            graphicsObject.Dispose()
        End Try

    End Function 'getColorFromPoint
    ''' <summary>
    ''' Returns a width-by-height bitmap whose origin is the control's point (left, top), or Nothing
    ''' on failure. The caller owns the returned bitmap and must dispose it.
    ''' </summary>
    Public Shared Function getBitmap(ByVal left As Integer, _
        ByVal top As Integer, ByVal width As Integer, _
        ByVal height As Integer, ByVal GraphObject As Object) As Bitmap
        ' Declare variables.
        Dim sourceDeviceContext As IntPtr, destDeviceContext As IntPtr
        ' These start as Nothing, so the IsNot Nothing checks in Catch and Finally still work if
        ' CreateGraphics or the Bitmap constructor throws first.
        Dim destGraphics, sourceGraphics As Graphics
        Dim graphicsObject As Bitmap

        ' Get Graphics objects and device contexts.
        Try
            sourceGraphics = GraphObject.CreateGraphics()
            graphicsObject = New Bitmap(width, height, sourceGraphics)
            destGraphics = Graphics.FromImage(graphicsObject)
            sourceDeviceContext = sourceGraphics.GetHdc()
            destDeviceContext = destGraphics.GetHdc()

            ' Copy the specified region of the form to the bitmap.
            Try
                ' The copy size is the control's full client area, but anything beyond width by
                ' height falls outside the bitmap and is clipped.
                BitBlt(destDeviceContext, 0, 0, GraphObject.ClientRectangle.Width, _
                    GraphObject.ClientRectangle.Height, sourceDeviceContext, left, _
                    top, &HCC0020)

                ' Cleanup.
                sourceGraphics.ReleaseHdc(sourceDeviceContext)
                destGraphics.ReleaseHdc(destDeviceContext)
                Return graphicsObject
            Catch
                destGraphics.Dispose()
                graphicsObject.Dispose()
                Return Nothing
            End Try
        Catch
            If destGraphics IsNot Nothing Then destGraphics.Dispose()
            If graphicsObject IsNot Nothing Then graphicsObject.Dispose()
            Return Nothing
        Finally
            ' Runs on every path, including after the successful Return. It disposes only the
            ' Graphics objects, so the returned bitmap survives.
            If destGraphics IsNot Nothing Then destGraphics.Dispose()
            If sourceGraphics IsNot Nothing Then sourceGraphics.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Lays out the tray menu, toolbar, View menu and status strip in code, then places the form
    ''' off-screen and starts Date_Timer.
    ''' </summary>
    Public Sub Initiate_AllControlsOnThisForm()
        Dim objControl As Control

        ' Layout stays suspended on every child control until the loop near the end calls
        ' ResumeLayout(True), so pending layout work runs once after all settings are applied.
        For Each objControl In Me.Controls
            objControl.SuspendLayout()
        Next objControl

        Me.ResizeRedraw = True
        ' Replaces the components container, and ContextMenuStripView below is registered with the
        ' new one.
        components = New System.ComponentModel.Container

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ToolStrip2 = New clsToolStripEx
        Me.ToolStrip2SplitButtonView = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip2SplitButtonSettings = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip2SplitButtonHelp = New System.Windows.Forms.ToolStripButton

        Me.ContextMenuStripView = New System.Windows.Forms.ContextMenuStrip(components)
        Me.View_BuddyVisible = New System.Windows.Forms.ToolStripMenuItem

        Me.SuspendLayout()

        '=========

        Me.ContextMenuSystemTray.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Tray_Open, Tray_Logon, Tray_Settings, New System.Windows.Forms.MenuItem("-"), Tray_Refresh, New System.Windows.Forms.MenuItem("-"), Tray_Exit})

        '//context menu
        Tray_Open.Name = "Tray_Open"
        Tray_Open.Text = "Open"
        Tray_Settings.Name = "Tray_Settings"
        Tray_Settings.Text = "Settings..."
        Tray_Exit.Name = "Tray_exit"
        Tray_Exit.Text = "Exit"
        Tray_Refresh.Name = "Tray_Refresh"
        Tray_Refresh.Text = "Refresh"
        Tray_Logon.Name = "Tray_Logon"
        Tray_Logon.Text = "Logon"

        '//ToolStrip2
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.AutoSize = True

        Me.ToolStrip2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip2.ForeColor = GUIColorText1

        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip2SplitButtonHelp, Me.ToolStrip2SplitButtonSettings, Me.ToolStrip2SplitButtonView})
        ' Shifts the toolbar down by WindowCaptionHeight instead of placing it at the top edge of
        ' the client area.
        Me.ToolStrip2.Location = New System.Drawing.Point(0, WindowCaptionHeight)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(550, 33)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"

        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden

        Me.ToolStrip2SplitButtonView.Name = "ToolStrip2SplitButtonView"
        Me.ToolStrip2SplitButtonView.Text = "View"
        Me.ToolStrip2SplitButtonView.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStrip2SplitButtonView.AutoSize = True

        Me.ToolStrip2SplitButtonSettings.Name = "ToolStrip2SplitButtonSettings"
        Me.ToolStrip2SplitButtonSettings.Text = "Preferences"
        Me.ToolStrip2SplitButtonSettings.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right

        Me.ToolStrip2SplitButtonHelp.Name = "ToolStrip2SplitButtonHelp"
        Me.ToolStrip2SplitButtonHelp.Text = "Help"
        Me.ToolStrip2SplitButtonHelp.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        '// View ContextMenu

        Me.ContextMenuStripView.Name = "ContextMenuStripView"
        Me.ContextMenuStripView.Size = New System.Drawing.Size(153, 76)
        Me.ContextMenuStripView.BackColor = Color.WhiteSmoke

        Me.ContextMenuStripView.Font = MyFonts.FontSmall

        Me.View_BuddyVisible.Name = "View_BuddyVisible"
        Me.View_BuddyVisible.Size = New System.Drawing.Size(152, 22)
        Me.View_BuddyVisible.Text = "Buddy visible"
        Me.View_BuddyVisible.CheckOnClick = False

        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(550, 456)
        Me.DoubleBuffered = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show

        Me.ResumeLayout(False)

        ' A Left of -5000 places the form well off-screen, so it is not seen while the rest of
        ' startup runs.
        Me.Left = -5000

        StatusProgressLabel.Width = 20
        StatusConnection.Name = "StatusConnection"
        StatusConnection.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        StatusConnection.Font = MyFonts.FontSmall
        StatusConnection.Margin = New System.Windows.Forms.Padding(0, 0, 30, 0)

        StatusProgressLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Left
        StatusProgressLabel.Font = MyFonts.FontSmall
        StatusProgressLabel.Width = 20

        StatusProgressStop.Font = MyFonts.FontSmall
        StatusProgressStop.Visible = False
        StatusProgressStop.BackColor = System.Drawing.SystemColors.ControlLightLight

        StatusProgressBar.Alignment = ToolStripItemAlignment.Left
        StatusProgressBar.Visible = False

        MenuStrip1.SendToBack()

        StatusStrip1.BringToFront()
        StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {StatusConnection, StatusProgressBar, StatusProgressLabel, StatusProgressStop})

        ' Records the client size after ClientSize has been set to 550 by 456, so these hold that
        ' size unless scaling has changed it.
        frmHeight = Me.ClientRectangle.Height
        frmWidth = Me.ClientRectangle.Width

        For Each objControl In Me.Controls
            objControl.ResumeLayout(True)
        Next objControl

        Me.BringToFront()

        ' Ticks once per second. Its Tick handler in this class has an empty body.
        Date_Timer.Interval = 1000
        Date_Timer.Enabled = True
        Date_Timer.Start()

        Test_timer1.Stop()

    End Sub

    Private Sub MainForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Every close request, except when the Windows session ends, is cancelled and the window only hidden, including Close() calls from
    ''' code. The process ends only through End, in WindowsClose or the Disposed handler.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If e.CloseReason = CloseReason.WindowsShutDown Then Exit Sub
            e.Cancel = True
            Me.Hide()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' The handler returns early whenever Shift or Alt is held. Escape and Delete match a case but
    ''' do nothing, and only F6 acts, by clicking the trace menu item.
    ''' </summary>
    Private Sub MainForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.Shift = True Or e.Alt = True Then Exit Sub

            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Escape
                Case System.Windows.Forms.Keys.Delete
                Case System.Windows.Forms.Keys.F6
                    Me.TraceToolStripMenuItem.PerformClick()
            End Select

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Uses 1440 twips per inch. At 96 DPI each pixel is 1440/96 = 15 twips, so 10 pixels become
    ''' 150. The Single result is rounded when it is stored in the Integer coordinates.
    ''' </summary>
    Public Overloads Function PixelsToTwips(ByVal p As Point) As Point
        Dim grfx As System.Drawing.Graphics
        Dim pt As Point
        pt = New Point
        grfx = CreateGraphics()
        pt.X = (1440.0! / grfx.DpiX * p.X)
        pt.Y = (1440.0! / grfx.DpiY * p.Y)
        grfx.Dispose()
        Return pt
    End Function

    ''' <summary>
    ''' The inverse of PixelsToTwips. At 96 DPI, 150 twips give 10 pixels, while 100 twips give
    ''' 6.67, which rounds to 7, so a round trip can drift.
    ''' </summary>
    Public Overloads Function TwipsToPixels(ByVal t As Point) As Point
        Dim grfx As System.Drawing.Graphics
        Dim pt As Point
        pt = New Point
        grfx = CreateGraphics()
        pt.X = (t.X / 1440.0! * grfx.DpiX)
        pt.Y = (t.Y / 1440.0! * grfx.DpiY)
        grfx.Dispose()
        Return pt
    End Function

    Public Sub MainWindow_Visible(ByVal OnOff As Boolean)
        Try
            If OnOff = True Then
                '// make window visible
                Try
                    ' A minimized window is restored first; otherwise setting Visible would leave
                    ' it on the taskbar only.
                    If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
                Catch
                End Try
                Me.Visible = True
                ' Turning TopMost on and straight off brings the window to the front without
                ' leaving it always on top.
                TopMost = True
                TopMost = False
            Else
                Try
                Catch
                End Try

                '// set INVISIBLE-FLAG to true
                Me.Visible = False
            End If

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Stopping the timer makes this a one-shot. Elapsed may arrive on a worker thread, so
    ''' BeginInvoke posts the startup delegate to the form's UI thread and returns without waiting.
    ''' </summary>
    Private Sub StartupForm_timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles StartupForm_timer.Elapsed
        StartupForm_timer.Stop()
        StartupForm_timer.Enabled = False

        Me.BeginInvoke(objInitiate_FormMain_Delegate)
    End Sub

    Public Sub Initiate_MainForm()
        'Must be initiated in this sequence

        load_MainWindow()

        ' The steps from here on have no Try around them, so an exception in any of them stops the
        ' sequence, and gStartupInProgress stays True.
        Call clsGeneral.OS_Version()
        Start_LoadAllPhonebooks()
        Start_GUIGetSizeAndPositionOfWindows()
        Start_OtherParameters()
        Start_AutoStartConnection()

        Try
        Catch
        End Try

        gStartupInProgress = False

    End Sub

    Private Sub Date_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Date_Timer.Tick
    End Sub
End Class
