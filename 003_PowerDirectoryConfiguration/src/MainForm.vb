' Declares the main window's controls and state: timers, image lists at several icon sizes, menu
' and tool strip items, status labels, integer fields for position and size, and native imports
' from user32 and gdi32 for raising a window to the front and copying pixels. Controls declared
' WithEvents can be bound by Handles clauses. Dispose releases the designer container before the
' base form is torn down.
Imports PowerDirectoryConfiguration.clsFreigabeDaten_V9
Imports PowerDirectoryConfiguration.clsFreigabeDaten_V10
Imports PowerDirectoryConfiguration.AllTypes
Imports System.Threading
Imports System.Timers
Imports VB = Microsoft.VisualBasic
Imports System.Web.HttpUtility
Imports System.Net.NetworkInformation
Imports Google.GData.Client
Imports Google.GData.Extensions
Imports ADODB
Imports System.Runtime.InteropServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Holds the designer components container, which Dispose disposes only if it has been created.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Fully qualified because System.Threading and System.Timers are both imported and each
    ''' defines its own Timer, so the bare name would be ambiguous; this Windows Forms timer raises
    ''' Tick on the UI thread.
    ''' </summary>
    Friend WithEvents Timer_BLFResize As System.Windows.Forms.Timer
    Friend WithEvents ImageListGeneral32 As System.Windows.Forms.ImageList
    Friend WithEvents ImageListGeneral16 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList42_26 As System.Windows.Forms.ImageList

    Friend WithEvents ImageListGeneral24 As System.Windows.Forms.ImageList
    Friend WithEvents ImageListJournal24 As System.Windows.Forms.ImageList
    Friend WithEvents ImageListGeneral48 As System.Windows.Forms.ImageList
    Friend WithEvents ImageListAttribute As System.Windows.Forms.ImageList
    Friend WithEvents ImageListAttributeSmall As System.Windows.Forms.ImageList
    Friend WithEvents ImageListCommunication As System.Windows.Forms.ImageList
    Friend WithEvents ImageListCommunication16 As System.Windows.Forms.ImageList
    Friend WithEvents ImageListMSOutlook16 As System.Windows.Forms.ImageList
    Friend WithEvents ImageListMSOutlook32 As System.Windows.Forms.ImageList
    Friend WithEvents ImageListJournal16 As System.Windows.Forms.ImageList
    Friend WithEvents SecondTimer As System.Windows.Forms.Timer
    Friend WithEvents ImageListGeneral15_Buddy As System.Windows.Forms.ImageList
    Friend WithEvents ImageListGeneral15 As System.Windows.Forms.ImageList

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneralToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only when disposing is True, meaning an explicit Dispose call
        ' rather than finalization, and only if it exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs last whatever the value of disposing, so the form's own handle and
        ' child controls are released after the container.
        MyBase.Dispose(disposing)
    End Sub
#End Region
#Region "Initialisierung"
    Friend WithEvents StatusGroup As System.Windows.Forms.GroupBox
    Friend WithEvents StatuslblRecordValue As System.Windows.Forms.Label
    Friend WithEvents StatuslblRecord As System.Windows.Forms.Label
    Friend WithEvents StatuslblBookValue As System.Windows.Forms.Label
    Friend WithEvents StatuslblBook As System.Windows.Forms.Label
    Friend WithEvents StatuslblTimeValue As System.Windows.Forms.Label
    Friend WithEvents StatuslblTime As System.Windows.Forms.Label
    Friend WithEvents StatuslblConnectionValue As System.Windows.Forms.Label
    Friend WithEvents StatuslblConnection As System.Windows.Forms.Label
    Friend WithEvents UpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As clsToolStripEx


    ' *** Setzt den Focus auf das gewünschte windowsForm
    Public Declare Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" () As Integer
    ''' <summary>
    ''' These functions take and return window handles as 32-bit Integers, matching the type of
    ''' globhwndForeground1 and globhwndForeground2; a nonzero return means success.
    ''' </summary>
    Public Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As Integer) As Integer
    Public Declare Function BringWindowToTop Lib "user32" Alias "BringWindowToTop" (ByVal hwnd As Integer) As Integer
    Public globhwndForeground1 As Integer
    Public globhwndForeground2 As Integer

    ''' <summary>
    ''' Stays Nothing until assigned, and invoking it while Nothing throws a NullReferenceException.
    ''' </summary>
    Public objInitiate_FormMain_Delegate As Initiate_FormMain_Delegate

    ''' <summary>
    ''' The Boolean starts as False and the Integer fields start at 0, so reading them before code
    ''' assigns them yields zeros.
    ''' </summary>
    Private dragging As Boolean
    Private offsetX As Integer
    Private offsetY As Integer
    Private newWidth As Integer
    Private newHeight As Integer
    Private rect As Rectangle
    Private frmLastWidth As Integer
    Private frmLastHeight As Integer
    Private frmWidth As Integer
    Private frmHeight As Integer
    Private frmLastX As Integer
    Private frmLastY As Integer
    Private frmX As Integer
    Private frmY As Integer

    ''' <summary>
    ''' SetLastError=True lets a caller read the Win32 error with Marshal.GetLastWin32Error after a
    ''' False result; dwRop selects the raster operation that combines source and destination
    ''' pixels.
    ''' </summary>
    <DllImport("gdi32.DLL", EntryPoint:="BitBlt", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function BitBlt(ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    End Function

    Public HeaderNewCommunication As clsHeaderTemplate
#End Region
    Private rcount As Integer

    'For setting phonebookData in frmBookProperties
    Private do_not_resize As Boolean
    Private curPhoneDataEdit As AllPhoneBooks.strucPhonebookData
    Friend WithEvents Tray_Logon As System.Windows.Forms.MenuItem
    Friend WithEvents ToolStrip2 As clsToolStripEx
    Friend WithEvents ToolStrip2SplitButtonView As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2SplitButtonSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2SplitButtonHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStripView As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind to this item; any handler for it
    ''' must be attached with AddHandler.
    ''' </summary>
    Friend View_BuddyVisible As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButtonCommunicationNew As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents PanelCommunicationNew As System.Windows.Forms.Panel

End Class
