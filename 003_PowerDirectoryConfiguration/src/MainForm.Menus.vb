' Handles the main form's tray and menu clicks, shows progress for background loading of Outlook
' address lists, and keeps the window's position and size in SettingsBS. Menu strip items forward
' to the tray items through PerformClick, so each action has one handler. The progress handler
' reads negative percentages as control codes. When a book finishes loading, its data is copied
' into the stored book, which is then shown and written, and the next asynchronous Outlook load is
' started. The stop controls and Refresh work through the shared gStartUp and gStopSynchronization
' flags.
Imports System.ComponentModel
Imports System.IO.File
Imports System.IO.StringWriter
Imports System.Xml.Serialization
Imports System.Environment
Imports System.DirectoryServices
Imports System.DirectoryServices.ActiveDirectory
Imports System.Runtime.InteropServices
Imports PowerDirectoryConfiguration.clsLDAP
Imports PowerDirectoryConfiguration.clsInternet
Imports PowerDirectoryConfiguration.clsComputer
Imports PowerDirectoryConfiguration.AllPhoneBooks
Imports PowerDirectoryConfiguration.modApplication
Imports PowerDirectoryConfiguration.modOutlook
Imports Microsoft.Exchange.WebServices

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Delegate Sub Initiate_FormMain_Delegate()

    Public Enum enumConnectCommand
        PERFORM_CLICK
        CONNECT
        CONNECT_FORCED
        DISCONNECT
        DISCONNECT_FORCED
    End Enum

    Public Structure strucFlashingParam
        Dim Width As Integer
        Dim Height As Integer
        Dim Enabled As Boolean
        Dim UpDown As Boolean
        Dim myColor1 As Color
        Dim myColor2 As Color
    End Structure

    ''' <summary>
    ''' UserState must be a strucPhonebook or Nothing; any other type makes CType throw, and the
    ''' outer Catch logs it. The codes are: -1 resets and shows the bar, -2 hides it and saves the
    ''' book, -3 hides it and moves on without saving, and any other value sets the bar position.
    ''' </summary>
    Private Sub OutlookAddressListBackGroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles OutlookAddressListBackGroundWorker.ProgressChanged
        'Read progression status and update ProgressBar
        Dim Book As strucPhonebook
        Dim BookName As String = ""
        Try
            ' The status strip is moved into the properties window's phonebook panel on every
            ' report. Errors here are swallowed so the progress itself is still handled.
            With StatusStrip1
                .Parent = PropertiesWindow.Phonebook_pnlData
                .Height = PropertiesWindow.Phonebook_pnlData.Height
                .BackColor = Color.Transparent
                StatusProgressBar.Alignment = ToolStripItemAlignment.Right
                StatusProgressStop.Alignment = ToolStripItemAlignment.Right
                StatusConnection.Visible = False
            End With
        Catch ex As Exception

        End Try

        Try

            Book = CType(e.UserState, strucPhonebook)

            ' Book can be Nothing. Case -3 and the save block then throw, and the outer Catch logs
            ' it.
            If Not Book Is Nothing Then BookName = Book.Name

            Select Case e.ProgressPercentage
                Case -1
                    Try
                        StatusProgressLabel.Text = ""
                        StatusProgressBar.Style = ProgressBarStyle.Blocks
                        StatusProgressLabel.Visible = True
                        StatusProgressBar.Visible = True
                        StatusProgressStop.Visible = True
                        ' Maximum is fixed at 100 so that later percentages map straight onto the
                        ' bar value.
                        StatusProgressBar.Maximum = 100
                        StatusProgressBar.Value = 0
                    Catch
                    End Try
                    Exit Sub
                ' This case has no Exit Sub, so control falls through to the save block below.
                Case -2
                    Try
                        StatusProgressBar.Value = 100
                        StatusProgressLabel.Text = ""
                        StatusProgressBar.Visible = False
                        StatusProgressLabel.Visible = False
                        StatusProgressStop.Visible = False
                    Catch : End Try
                ' Marks the book finished, clears the stop flag and starts the next load, all
                ' without writing the book's data.
                Case -3
                    Try
                        StatusProgressBar.Value = 0
                        StatusProgressLabel.Text = ""
                        StatusProgressBar.Visible = False
                        StatusProgressLabel.Visible = False
                        StatusProgressStop.Visible = False
                    Catch : End Try
                    modApplication.gStopSynchronization = False
                    Book.OutlookAsychLoadFinshed = True
                    Books.AddAllOutlookBooksAsynchStart(modStartUp.gStartUp)
                    Exit Sub
                Case Else
                    Try
                        ' A value outside 0..Maximum throws and is swallowed, so the bar keeps its
                        ' old position. For example, 150 against a Maximum of 100 leaves the bar
                        ' unchanged.
                        StatusProgressBar.Value = e.ProgressPercentage
                    Catch : End Try
                    Exit Sub
            End Select

            Try
                ' The new instance is replaced at once by the book stored under the same GUID. The
                ' loaded Data is copied onto that stored book, which is then shown in the grid and
                ' written.
                Dim NewBook As New strucPhonebook
                modApplication.gStopSynchronization = False
                NewBook = Books.GetBookByGUID(Book.GUID)
                NewBook.Data = Book.Data
                Books.FillDataGrid(NewBook)
                Books.WriteBook(NewBook.GUID, Nothing)

                ' The finished flag is set on the stored book, not the worker's copy, before the
                ' next asynchronous load starts with the current startup flag.
                NewBook.OutlookAsychLoadFinshed = True
                Books.AddAllOutlookBooksAsynchStart(modStartUp.gStartUp)

            Catch ex As Exception
                modApplication.log_add("INTERN", "Error while creating new book in ProgressChanged: " & ex.Message)
            End Try

        Catch ex As Exception
            modApplication.log_add("INTERN", "general error in ProgressChanged: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Completion is already handled through the -2 and -3 progress codes, so nothing runs here.
    ''' </summary>
    Private Sub OutlookAddressListBackGroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles OutlookAddressListBackGroundWorker.RunWorkerCompleted

    End Sub

    ''' <summary>
    ''' Only copies the current bounds into SettingsBS fields. Any failure is ignored and leaves the
    ''' earlier values.
    ''' </summary>
    Public Sub Save_WindowsParameter()
        Try
            With Me
                Try
                    SettingsBS.mainleftvar = .Left
                    SettingsBS.mainwidthvar = .Width
                    SettingsBS.maintopvar = .Top
                    SettingsBS.mainheightvar = .Height
                Catch
                End Try
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Only the settings split button is handled; the wait cursor covers the opening of the
    ''' properties window.
    ''' </summary>
    Private Sub ToolStrip2_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip2.ItemClicked
        Try
            Select Case e.ClickedItem.Name
                Case ToolStrip2SplitButtonSettings.Name
                    Me.Cursor = Cursors.WaitCursor
                    Me.Cursor = Cursors.WaitCursor
                    modApplication.OpenPropertiesWindow()
                    Me.Cursor = Cursors.Arrow
            End Select
        Catch
        End Try
    End Sub

    Private Sub Tray_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tray_Exit.Click
        Try
            WindowsClose()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Samples the foreground window on every tick, so the last sample shows which window was
    ''' active before the tray menu took focus.
    ''' </summary>
    Private Sub SecondTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecondTimer.Tick
        Try
            globhwndForeground1 = GetForegroundWindow()
        Catch
        End Try
    End Sub

    Private Sub Tray_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tray_Open.Click
        Try
            Me.Visible = True
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Freezes the last foreground sample as the menu opens; later ticks keep overwriting
    ''' globhwndForeground1 but leave this copy alone.
    ''' </summary>
    Private Sub ContextMenuSystemTray_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuSystemTray.Popup
        globhwndForeground2 = globhwndForeground1
    End Sub


    Private Sub ContextMenuStripHelp_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Try
            Select Case e.ClickedItem.Name
            End Select
        Catch
        End Try
    End Sub

    'Start Settings Window
    Private Sub Tray_Settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tray_Settings.Click

        ' The cursor is reset at the end on every path, because each step swallows its own errors.
        Me.Cursor = Cursors.WaitCursor

        ' Setting Visible on a closed or disposed form throws. The Catch then discards it and
        ' builds a new PropertiesForm.
        Try
            PropertiesWindow.Visible = True
        Catch
            Try
                PropertiesWindow.Close()
                PropertiesWindow.Dispose()
            Catch
            End Try
            Try
                PropertiesWindow = New PropertiesForm
            Catch
            End Try
        End Try

        Try

            ' Places the window 50 pixels right of and below the main form, then pulls it back
            ' inside the screen if needed.
            PropertiesWindow.StartPosition = Windows.Forms.FormStartPosition.Manual
            PropertiesWindow.Left = Me.Left + 50
            PropertiesWindow.Top = Me.Top + 50

            AvoidWindowOutsideTheScreen(PropertiesWindow)

            PropertiesWindow.Visible = True
            PropertiesWindow.BringToFront()

        Catch
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    
    ''' <summary>
    ''' Clears gStartUp and raises gStopSynchronization. The progress handler clears the stop flag
    ''' again after a save or a -3 report.
    ''' </summary>
    Private Sub StatusProgressBar_Click(Byval sender as Object, Byval e as System.EventArgs) handles StatusProgressBar.Click
        try
            modStartUp.gStartUp = False
            modApplication.gStopSynchronization = True
        Catch
        End Try
    End sub

    ''' <summary>
    ''' Reads only the top-level nodes and keeps nothing, so calling it has no effect.
    ''' </summary>
    Public Sub TreeViewCopy(ByVal TV As TreeView)
        For Each Node As TreeNode In TV.Nodes
            Dim Clickedname As String
            Clickedname = Node.Text
        Next

    End Sub

    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Tray_Settings_Click(Nothing, Nothing)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' gStartUp is set to False so the reload is not treated as the startup load.
    ''' </summary>
    Private Sub Tray_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tray_Refresh.Click
        modStartUp.gStartUp = False
        Try

            colPhonebooksToBeInitialize.Clear()


            ' Set variable forcing the reload for each phonebook
            For Each Book As strucPhonebook In Books.colPhonebooks
                Book.OutlookAsychLoadFinshed = False
                colPhonebooksToBeInitialize.Add(Book)
            Next

            Books.colPhonebooks.Clear()
     
            ' The full load runs first, followed by the asynchronous Outlook loads.
            Start_LoadAllPhonebooks()
            Start_LoadAsychPhonebooks()

        Catch
        End Try

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WindowsClose()
    End Sub

    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Tray_Refresh_Click(Nothing, Nothing)
    End Sub

    Private Sub LogonToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Tray_Logon.PerformClick()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Menu strip items call PerformClick on the matching tray item, so both menus share one
    ''' handler per action.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Try
            Tray_Exit.PerformClick()
        Catch
        End Try
    End Sub

    Private Sub LogonToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles LogonToolStripMenuItem.Click
        Try
            Tray_Logon.PerformClick()
        Catch
        End Try
    End Sub
    Private Sub SettingsToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles SettingsToolStripMenuItem.Click
        Try
            Tray_Settings.PerformClick()
        Catch
        End Try
    End Sub
    Private Sub RefreshToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshToolStripMenuItem.Click
        Try
            Tray_Refresh.PerformClick()
        Catch
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
        Try
            ' A single Splash instance is reused and only created on first use.
            If SplashWindow Is Nothing Then
                SplashWindow = New Splash
            End If

            SplashWindow.StartPosition = Windows.Forms.FormStartPosition.Manual
            ' Centres the splash horizontally on the main form. For example, Left 100, Width 800
            ' and a splash width of 400 give 100 + (800 - 400) / 2 = 300.
            SplashWindow.Left = CInt(Me.Left + ((Me.Width - SplashWindow.Width) / 2))
            SplashWindow.Top = Me.Top + 50
            ' The close button is shown here, where the splash is opened on request.
            SplashWindow.cmdClose.Visible = True
            SplashWindow.SmoothVisibility.ChangeVisibilty(SplashWindow, clsSmoothVisibility.enumVisibility.Visible, clsSmoothVisibility.enumHiddenMode.DoNothing)
            SplashWindow.BringToFront()

        Catch
        End Try
    End Sub

    Private Sub TraceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TraceToolStripMenuItem.Click
        Try
            TraceWindow.Text = ApplicationName & " Trace"
            TraceWindow.Show()
            TraceWindow.BringToFront()
            ' Switching TopMost on and then off raises the trace window above other windows once,
            ' without leaving it always on top.
            TraceWindow.TopMost = True
            TraceWindow.TopMost = False
            ' Restores the window if it was minimized, since Show alone leaves it minimized.
            TraceWindow.WindowState = FormWindowState.Normal
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as a click on the progress bar: it clears gStartUp and sets
    ''' gStopSynchronization.
    ''' </summary>
    Private Sub StatusProgressStop_Click(sender As Object, e As EventArgs) Handles StatusProgressStop.Click
        Try
            modStartUp.gStartUp = False
            modApplication.gStopSynchronization = True
        Catch
        End Try
    End Sub

End Class
