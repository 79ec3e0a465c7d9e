''' <summary>
''' A settings dialog that copies values from modOLAddIn.SettingsINI into its controls on Load, lets
''' the user edit them, and on OK writes them back before calling modOLAddIn.Write_INI. Server names
''' found by modOLAddIn.DetectServer come in through ServerAdd, which is also exposed through the
''' public delegate field so other code can invoke it. The dial-method combo index maps to
''' enumDialMethod by position, and ComposeParams enables only the fields the chosen method uses.
''' Each hotkey is stored as a key code plus a shift value of 0 or 2, and 2 is shown as a "Strg "
''' prefix.
''' </summary>
Public Class SetupForm

    ''' <summary>
    ''' Releases the native handle returned by GetHicon, because Icon.FromHandle does not take
    ''' ownership of it.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    Public Delegate Sub ServerDetection_Delegate(ByVal strItem As String)
    Public objServerDetection_Delegate As New ServerDetection_Delegate(AddressOf ServerAdd)
    ''' <summary>
    ''' Member order must match the order of items added to cboDialMethod in Load, because
    ''' SelectedIndex is stored and cast directly; NONE = -1 matches a combo with no selection.
    ''' </summary>
    Public Enum enumDialMethod
        FREE
        MX_ONE
        BACKSTAGE
        TEL
        WTAI
        TAPI
        TSAPI
        NONE = -1
    End Enum
    Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Try
            Dim hIcon As IntPtr = My.Resources.resPDCommon.logo.GetHicon
            ' The icon is cloned before the handle is destroyed so the form keeps a usable copy;
            ' if anything fails, the outer Catch leaves the designer icon in place.
            Try : Me.Icon = DirectCast(Drawing.Icon.FromHandle(hIcon).Clone, Drawing.Icon) : Finally : DestroyIcon(hIcon) : End Try
        Catch : End Try
    End Sub

    Public Sub ServerAdd(ByVal strItem As String)
        Try
            ' The name is trimmed before the duplicate check, so " srv " and "srv" count as one
            ' entry; a Nothing argument throws here and is swallowed, adding nothing.
            strItem = strItem.Trim
            ' Only the first non-empty name fills an empty server box, so a server the user
            ' already entered is not overwritten.
            If cboServer.Text.Length = 0 AndAlso strItem.Length > 0 Then cboServer.Text = strItem
            If Not cboServer.Items.Contains(strItem) Then cboServer.Items.Add(strItem)
        Catch
        End Try
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The result is set before saving, so the dialog still reports OK if storing or writing
        ' the settings fails.
        DialogResult = Windows.Forms.DialogResult.OK
        Dim arr As String()
        Try
            modOLAddIn.SettingsINI.Device = txtDevice.Text
            modOLAddIn.SettingsINI.Server = cboServer.Text
            ' Stores the raw index, which is -1 when nothing is selected.
            modOLAddIn.SettingsINI.DialMethod = cboDialMethod.SelectedIndex
            modOLAddIn.SettingsINI.DialParams = txtDialParams.Text
            modOLAddIn.SettingsINI.PBXServer = txtDialServer.Text
        Catch ex As Exception
        End Try
        Try

            cboHotkeyDial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
            ' Example: "Strg F5" splits into {"Strg", "F5"}, giving code "F5" and shift 2; "F5"
            ' gives code "F5" and shift 0; "" gives {""}, so the code is empty and shift is 0.
            arr = cboHotkeyDial.Text.Split(" ")
            If UBound(arr) > 0 Then
                modOLAddIn.SettingsINI.hotkeycodevar = arr(1).Trim
                modOLAddIn.SettingsINI.hotkeyshiftvar = 2
            Else
                modOLAddIn.SettingsINI.hotkeycodevar = arr(0).Trim
                modOLAddIn.SettingsINI.hotkeyshiftvar = 0
            End If
            cboHotkeySearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
            arr = cboHotkeySearch.Text.Split(" ")
            If UBound(arr) > 0 Then
                modOLAddIn.SettingsINI.hotkeycodesearchvar = arr(1).Trim
                modOLAddIn.SettingsINI.hotkeyshiftsearchvar = 2
            Else
                modOLAddIn.SettingsINI.hotkeycodesearchvar = arr(0).Trim
                modOLAddIn.SettingsINI.hotkeyshiftsearchvar = 0
            End If
        Catch ex As Exception
        End Try
        ' Runs even if either Try block above failed, so any settings assigned before the failure
        ' are still written.
        modOLAddIn.Write_INI()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SetupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As String
        Dim zaehler As Integer
        Try
            txtDevice.Text = modOLAddIn.SettingsINI.Device
            cboServer.Text = modOLAddIn.SettingsINI.Server
            txtDialParams.Text = modOLAddIn.SettingsINI.DialParams
            txtDialServer.Text = modOLAddIn.SettingsINI.PBXServer
            lblVersion.Text = "Power Directory Client  " & My.Application.Info.Version.ToString
            lblServerVersion.Text = "Power Directory Server  " & modOLAddIn.SettingsINI.ServerVersion

            Try
                Dim in1 As Integer
                ' Clearing the items resets the selection, so the current index is kept and
                ' restored afterwards; an index that is out of range is ignored by the inner
                ' Catch.
                in1 = cboDialMethod.SelectedIndex
                cboDialMethod.Items.Clear()
                ' The items are added in enumDialMethod order; only the first caption comes from
                ' arrRes.
                cboDialMethod.Items.Add(arrRes(res, 25))
                cboDialMethod.Items.Add("Aastra MX-ONE")
                cboDialMethod.Items.Add("Aastra BackStage Platinum")
                cboDialMethod.Items.Add("tel://")
                cboDialMethod.Items.Add("wtai://")
                cboDialMethod.Items.Add("TAPI")
                cboDialMethod.Items.Add("TSAPI")
                Try
                    cboDialMethod.SelectedIndex = in1
                Catch : End Try
            Catch ex As Exception
            End Try
            Try
                cboHotkeyDial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
                cboHotkeyDial.Items.Clear()
                cboHotkeyDial.Items.Add("")
                cboHotkeySearch.Items.Clear()
                cboHotkeySearch.Items.Add("")
                ' The dial list holds a blank entry, F1 to F12 and Strg F1 to Strg F12 (25 items),
                ' while the search list offers only the blank entry and Strg F1 to Strg F12 (13
                ' items).
                For zaehler = 1 To 12
                    cboHotkeyDial.Items.Add("F" & zaehler)
                Next
                For zaehler = 1 To 12
                    cboHotkeyDial.Items.Add("Strg F" & zaehler)
                Next
                For zaehler = 1 To 12
                    cboHotkeySearch.Items.Add("Strg F" & zaehler)
                Next

                s = ""
                Select Case modOLAddIn.SettingsINI.hotkeyshiftvar
                    Case 2
                        s = "Strg "
                End Select

                ' Rebuilds the shown text from the stored parts, the reverse of the split in
                ' OK_Button_Click, and then switches to DropDownList so the user can only pick
                ' listed entries.
                cboHotkeyDial.Text = s & modOLAddIn.SettingsINI.hotkeycodevar
                cboHotkeyDial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList

                s = ""
                Select Case modOLAddIn.SettingsINI.hotkeyshiftsearchvar
                    Case 2
                        s = "Strg "
                End Select
                cboHotkeySearch.Text = s & modOLAddIn.SettingsINI.hotkeycodesearchvar
                cboHotkeySearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Catch : End Try
            ' Setting the index raises SelectedIndexChanged, which runs ComposeParams; a stored
            ' value outside 0 to 6 throws and is swallowed by the outer Catch.
            cboDialMethod.SelectedIndex = modOLAddIn.SettingsINI.DialMethod

        Catch ex As Exception
        End Try
        Try
            Me.Text = arrRes(res, 21)
            lblServer.Text = arrRes(res, 24) & ":"
            lblDevice.Text = arrRes(res, 29) & ":"
            cmdFindServer.Text = arrRes(res, 30)
            TabGeneral.Text = arrRes(res, 31)
            TabDial.Text = arrRes(res, 24)
            TabInfo.Text = arrRes(res, 33)
            lblDialMethod.Text = arrRes(res, 24) & ":"
            lblDialServer.Text = arrRes(res, 26) & ":"
            lblDialParams.Text = arrRes(res, 27) & ":"
            lblInfo.Text = arrRes(res, 33)
            lblInfo.Text = arrRes(res, 34)
            lblHotkeyDial.Text = arrRes(res, 1) & ":"
            lblHotkeySearch.Text = arrRes(res, 3) & ":"
            llHelp.Text = arrRes(res, 101) & ":"
            OK_Button.Text = arrRes(res, 38)
            Cancel_Button.Text = arrRes(res, 39)
        Catch ex As Exception
        End Try
        ' Starts server detection after the form is filled; any names found arrive through
        ' ServerAdd.
        modOLAddIn.DetectServer()
    End Sub

    Private Sub cbolblDialMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDialMethod.SelectedIndexChanged
        ComposeParams(Me.cboDialMethod.SelectedIndex)
    End Sub
    Private Sub cmdFindServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindServer.Click
        modOLAddIn.DetectServer()
    End Sub
    ''' <summary>
    ''' Callers pass the combo's integer index; -1 or any other unmatched value leaves the text
    ''' boxes as they are, but the labels are still synced below.
    ''' </summary>
    Public Sub ComposeParams(ByVal enumMethod As enumDialMethod)
        Select Case enumMethod
            Case enumDialMethod.FREE
                txtDialParams.Enabled = True
                txtDialServer.Enabled = False
                ' Only the free method shows help, listing the placeholders PBXSERVER, DEVICE and
                ' PHONENUMBER that the user template may contain, with an example URL.
                lblParameterHelp.Text = arrRes(res, 28) & ":" & _
                    vbNewLine & "PBXSERVER, DEVICE, PHONENUMBER" & vbNewLine & vbNewLine & arrRes(res, 32) & ":" & vbNewLine & _
                    "https://PBXSERVER/dial?from=DEVICE&&to=PHONENUMBER"

            Case enumDialMethod.MX_ONE
                txtDialParams.Enabled = False
                txtDialServer.Enabled = True
            Case enumDialMethod.BACKSTAGE
                txtDialParams.Enabled = False
                txtDialServer.Enabled = False
            Case enumDialMethod.TEL
                txtDialParams.Enabled = False
                txtDialServer.Enabled = False
            Case enumDialMethod.WTAI
                txtDialParams.Enabled = False
                txtDialServer.Enabled = False
            Case enumDialMethod.TAPI
                txtDialParams.Enabled = False
                txtDialServer.Enabled = False
            Case enumDialMethod.TSAPI
                txtDialParams.Enabled = False
                txtDialServer.Enabled = False
        End Select
        ' The label and help visibility follow whatever state the parameter box was left in above.
        lblDialParams.Enabled = txtDialParams.Enabled
        lblDialParams.Enabled = txtDialParams.Enabled
        lblParameterHelp.Visible = txtDialParams.Enabled
    End Sub

    Private Sub cboServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServer.TextChanged

    End Sub
    Private Sub llWeb_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llWeb.LinkClicked
        Try
            llWeb.LinkVisited = True
            System.Diagnostics.Process.Start("http://www.lansario.com/PagePD.aspx")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub llInfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llInfo.LinkClicked
        Try
            llInfo.LinkVisited = True
            ' The form closes right away, and the timer opens the mail about 200 ms later from its
            ' Tick handler.
            TimerLaunchWebPage.Interval = 200
            TimerLaunchWebPage.Start()
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub panInfo_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panInfo.Paint
        Try
            ' Using disposes the pen even if drawing throws.
            Using myPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
            Dim srect As New Rectangle
            srect = panInfo.ClientRectangle
            srect = panInfo.ClientRectangle
            ' DrawRectangle covers Width+1 by Height+1 pixels, so shrinking by one keeps the right
            ' and bottom edges inside the panel.
            srect.Width -= 1
            srect.Height -= 1
            ' Alternating one-unit dash and gap lengths give a dotted border.
            myPen.DashPattern = New Single() {1.0F, 1.0F}
            e.Graphics.DrawRectangle(myPen, srect)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Friend WithEvents TimerLaunchWebPage As New System.Windows.Forms.Timer

    ''' <summary>
    ''' Started by llInfo after the dialog closes: opens a mail to the address the link shows.
    ''' </summary>
    Private Sub TimerLaunchWebPage_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerLaunchWebPage.Tick
        ' The timer is stopped first so the mail client is launched only once per start.
        TimerLaunchWebPage.Stop()
        Try
            System.Diagnostics.Process.Start("mailto:" & llInfo.Text)
        Catch
        End Try
    End Sub

    Private Sub picInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picInfo.Click
        ' Reuses the link handler; passing Nothing works because that handler never reads its
        ' arguments.
        llWeb_LinkClicked(Nothing, Nothing)
    End Sub

    Private Sub llHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llHelp.LinkClicked
        Try
            llHelp.LinkVisited = True
            System.Diagnostics.Process.Start("http://www.lansario.com/apps/RemoteAgent/Online/PowerDirectory/Help/EN/Index.html?ClientSupportGeneral.html")
        Catch ex As Exception
        End Try
    End Sub
End Class
