' Keeps the shared look of the custom windows as module-level fields: a font set, fixed and theme
' colors, caption sizes, space-padding strings and saved splitter layouts, which any form can read
' or reassign. Four Paint handlers draw close, minimize and maximize/restore glyphs with new pens
' in the current theme colors, so a repaint picks up any color change. Fields initialized from
' another field copy its value once at startup.
Imports System.Windows.Forms.Control

Partial Module modGUI

    ''' <summary>
    ''' Each Font field is Nothing until assigned, so it must be set before any code draws with it.
    ''' </summary>
    Public MyFonts As strucMyFont
    Structure strucMyFont
        Public FontSmall As System.Drawing.Font
        Public FontSmallest As System.Drawing.Font
        Public FontNormal As System.Drawing.Font
        Public FontBig As System.Drawing.Font
        Public FontSmallItalic As System.Drawing.Font
        Public FontSmallUnderline As System.Drawing.Font
        Public FontNormalItalic As System.Drawing.Font
        Public FontBigItalic As System.Drawing.Font
        Public FontSmallBold As System.Drawing.Font
        Public FontNormalBold As System.Drawing.Font
        Public FontBigBold As System.Drawing.Font
        Public FontEricsson As System.Drawing.Font
        Public FontKeyboard As System.Drawing.Font
    End Structure

    Public TabSelectColorPhone As Color
    Public TabSelectColorPhone2 As Color
    Public TabSelectColorPhoneActive As Color

    Public WindowCaptionHeight As Integer = 23
    Public WindowBuddyCaptionHeight As Integer = 27
    Public LeftBuddyLogoOffset As Integer = 4
    Public gDragFullWindows As Boolean = True

    Public Light1Grey As System.Drawing.Color = System.Drawing.Color.FromArgb(228, 228, 228)

    ''' <summary>
    ''' Three-argument FromArgb gives opaque colors, and the numbered steps approach white; for
    ''' example, the orange green channel goes 160, 190, 213, 235, 248.
    ''' </summary>
    Public Light0Orange As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 160, 66)
    Public Light1Orange As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 190, 125)
    Public Light2Orange As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 213, 170)
    Public Light3Orange As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 235, 215)
    Public Light4Orange As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 248, 240)

    Public Light0Yellow As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 237, 123)
    Public Light1Yellow As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 244, 185)
    Public Light2Yellow As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 249, 213)
    Public Light3Yellow As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 251, 230)

    Public Light2SteelBlue As System.Drawing.Color = System.Drawing.Color.FromArgb(210, 221, 236)
    Public Light3SteelBlue As System.Drawing.Color = System.Drawing.Color.FromArgb(225, 233, 242)
    Public Light4SteelBlue As System.Drawing.Color = System.Drawing.Color.FromArgb(240, 240, 249)
    Public Light5SteelBlue As System.Drawing.Color = System.Drawing.Color.FromArgb(248, 248, 253)

    Public MiddleSteelBlue As System.Drawing.Color = System.Drawing.Color.FromArgb(201, 211, 225)

    Public Dark1SteelBlue As System.Drawing.Color = System.Drawing.Color.FromArgb(51, 96, 132)
    Public Dark2SteelBlue As System.Drawing.Color = System.Drawing.Color.FromArgb(25, 48, 66)

    Public GUIColor1 As Color = Color.WhiteSmoke
    Public GUIColor2 As Color = Color.LightSlateGray
    Public GUIColorHeader1 As Color = Color.LightSteelBlue
    Public GUIColorHeader2 As Color = Color.SlateGray
    Public GUIColorChecked As Color = Color.Gold
    ''' <summary>
    ''' Fields initialize in declaration order and Color is a structure, so this copies Gold once;
    ''' reassigning GUIColorChecked later leaves this unchanged, as with the two splitter colors
    ''' below.
    ''' </summary>
    Public GUIColorChecked2 As Color = GUIColorChecked
    Public GUIColorArrow As Color = Color.LightSteelBlue
    Public GUIColorBorder1 As Color = Color.DimGray
    Public GUIColorBorder2 As Color = Color.DarkSlateGray
    Public GUIColorBorder3 As Color = Color.DarkSlateGray
    Public GUIColorBorder4 As Color = Color.WhiteSmoke
    Public GUIColorText1 As Color = Color.Black
    Public GUIColorText2 As Color = Color.WhiteSmoke
    Public GUIColorList1 As Color = Color.FromArgb(244, 246, 248)
    Public GUIColorList2 As Color = Color.White
    Public GUIColorWindowsButton As Color = Color.Black
    Public GUIColorLogo As Color = Color.Black
    Public GUISplitterbarColor As Color = GUIColor1
    Public GUISplitterbarColor2 As Color = GUIColorHeader2
    Public GUIColorToolbar As Color = Color.WhiteSmoke
    ''' <summary>
    ''' Runs of 5, 7, 5, 7, 8 and 6 spaces, held as Strings in Object fields.
    ''' </summary>
    Public GUIBlankoffset1 As Object = New String(Chr(32), 5)
    Public GUIBlankoffset2 As Object = New String(Chr(32), 7)
    Public GUIBlankoffset3 As Object = New String(Chr(32), 5)
    Public GUIBlankoffset4 As Object = New String(Chr(32), 7)
    Public GUIBlankoffset5 As Object = New String(Chr(32), 8)
    Public GUIBlankoffset6 As Object = New String(Chr(32), 6)
    Public SplitterbarWidth As Integer = 3

    ''' <summary>
    ''' Being a structure, a local copy of GUI_SplitState does not write back to this field; each
    ''' screen's two panel flags and splitter distance start as False and 0.
    ''' </summary>
    Public GUI_SplitState As struc_GUI = New struc_GUI
    Structure struc_GUI
        Public LastSelectedToolbar As String

        Public Communications_Split2Panel1 As Boolean
        Public Communications_Split2Panel2 As Boolean
        Public Communications_SplitPanelDistance As Integer

        Public Buddy_Split2Panel1 As Boolean
        Public Buddy_Split2Panel2 As Boolean
        Public Buddy_SplitPanelDistance As Integer

        Public Journal_Split2Panel1 As Boolean
        Public Journal_Split2Panel2 As Boolean
        Public Journal_SplitPanelDistance As Integer

        Public Phonebook_Split2Panel1 As Boolean
        Public Phonebook_Split2Panel2 As Boolean
        Public Phonebook_SplitPanelDistance As Integer
    End Structure

    Public Const ICON_FREE As Integer = &H1
    Public Const ICON_RING As Integer = &H2
    Public Const ICON_SPEECH As Integer = &H3
    Public Const ICON_HOLD As Integer = &H4
    Public Const ICON_FORWARD As Integer = &H5

    Public gstrAllFemaleNames As String

    ''' <summary>
    ''' Same X as WindowsClosePaint, but drawn in GUIColorText1 rather than the window button color.
    ''' </summary>
    Public Sub WindowsClosePaint2(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            ' Lines (4,4)-(11,11) and (4,11)-(11,4) at width 2 cross into an X; a drawing error is
            ' swallowed, leaving the button blank.
            Using ThickPen As New Drawing.Pen(GUIColorText1, 2)
                e.Graphics.DrawLine(ThickPen, 4, 4, 11, 11)
                e.Graphics.DrawLine(ThickPen, 4, 11, 11, 4)
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Using disposes the pen after each paint, and the color is read fresh every time.
    ''' </summary>
    Public Sub WindowsClosePaint(ByVal sender As System.Object, _
                                 ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            Using ThickPen As New Drawing.Pen(GUIColorWindowsButton, 2)
                e.Graphics.DrawLine(ThickPen, 4, 4, 11, 11)
                e.Graphics.DrawLine(ThickPen, 4, 11, 11, 4)
            End Using
        Catch
        End Try
    End Sub

    Public Sub WindowsMinimizePaint(ByVal sender As System.Object, _
                       ByVal e As System.Windows.Forms.PaintEventArgs)
        ' One thick bar on y = 11 from x 4 to 11; with no Try here, a drawing exception reaches
        ' the caller.
        Using ThickPen As New Drawing.Pen(GUIColorWindowsButton, 2)
            e.Graphics.DrawLine(ThickPen, 4, 11, 11, 11)
        End Using
    End Sub

    Public Sub WindowsMaximizePaint(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.PaintEventArgs)
        Using ThickPen As New Drawing.Pen(GUIColorWindowsButton, 2)
        Using ThinPen As New Drawing.Pen(GUIColorWindowsButton, 1)
        ' Covers 4..11 on both axes and is the outline of the single window in the normal state.
        Dim rect As New Rectangle(4, 4, 7, 7)

        Dim dd As Object = rect
        Try
            ' This is a late-bound read of the sender's top-level form state; if sender lacks that
            ' member, the exception is caught and nothing is drawn.
            If sender.toplevelcontrol.WindowState = FormWindowState.Maximized Then
                ' Restore glyph: a front window outlined from (2,6) with its bar on y = 6, and a
                ' back window with its bar on y = 4 from x 6 to 14 and edges down to (13,11).
                rect.Location = New Point(2, 6)
                dd.Location = New Point(6, 4)
                e.Graphics.DrawRectangle(ThinPen, rect)
                e.Graphics.DrawLine(ThickPen, 2, 6, 10, 6)
                e.Graphics.DrawLine(ThickPen, 6, 4, 14, 4)
                e.Graphics.DrawLine(ThinPen, 6, 6, 6, 4)
                e.Graphics.DrawLine(ThinPen, 13, 4, 13, 11)
                e.Graphics.DrawLine(ThinPen, 13, 11, 9, 11)
            Else
                ' Maximize glyph: a thick title bar on y = 4 from x 4 to 12 over the 7 by 7
                ' outline.
                e.Graphics.DrawLine(ThickPen, 4, 4, 12, 4)
                e.Graphics.DrawRectangle(ThinPen, rect)
            End If
        Catch
        End Try
        End Using
        End Using
    End Sub


End Module
