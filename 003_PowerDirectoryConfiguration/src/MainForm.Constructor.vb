' Builds the main window together with its tray menu items, timers and status-strip controls. The
' constructor creates a delegate to Initiate_MainForm and several controls before calling
' InitializeComponent. The WithEvents fields below are created by their initializers, which VB
' runs at the start of the constructor, before its own statements. A left mouse press handled by
' NotifyIconMain_MouseDown toggles the window through MainWindow_Visible.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Sub New()

        ' These objects are created before InitializeComponent, so they already exist when it
        ' runs.
        objInitiate_FormMain_Delegate = New Initiate_FormMain_Delegate(AddressOf Initiate_MainForm)
        HeaderNewCommunication = New clsHeaderTemplate()
        Tray_Logon = New System.Windows.Forms.MenuItem()
        ToolStripSplitButtonCommunicationNew = New System.Windows.Forms.ToolStripSplitButton()
        PanelCommunicationNew = New System.Windows.Forms.Panel()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Try

        Catch
        End Try

    End Sub

    Private Sub NotifyIconMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try

            ' Only the left button acts, and it passes the opposite of the current visibility, so
            ' a shown window is hidden and a hidden one shown.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                MainWindow_Visible(Not Me.Visible)
            End If
        Catch

        End Try
    End Sub

    Public WithEvents Date_Timer As New System.Windows.Forms.Timer
    Friend WithEvents OutlookAddressListBackGroundWorker As New System.ComponentModel.BackgroundWorker
    Friend WithEvents NotifyIconDoubleClickTimer As New System.Windows.Forms.Timer
    Public WithEvents StatusProgressBar As New System.Windows.Forms.ToolStripProgressBar
    Public WithEvents StatusProgressLabel As New System.Windows.Forms.ToolStripLabel
    Public WithEvents StatusProgressStop As New System.Windows.Forms.ToolStripButton
    Public WithEvents StatusConnection As New System.Windows.Forms.ToolStripButton
    Public WithEvents Test_timer1 As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Unlike the Windows Forms timers above, this System.Timers.Timer raises Elapsed on a
    ''' thread-pool thread unless its SynchronizingObject is set.
    ''' </summary>
    Private WithEvents StartupForm_timer As New System.Timers.Timer
    Friend WithEvents ContextMenuSystemTray As New System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Tray_Logon, the other tray item, is assigned in the constructor instead of by an initializer
    ''' here.
    ''' </summary>
    Friend WithEvents Tray_Exit As New System.Windows.Forms.MenuItem
    Friend WithEvents Tray_Open As New System.Windows.Forms.MenuItem
    Friend WithEvents Tray_Settings As New System.Windows.Forms.MenuItem
    Friend WithEvents Tray_Refresh As New System.Windows.Forms.MenuItem
End Class
