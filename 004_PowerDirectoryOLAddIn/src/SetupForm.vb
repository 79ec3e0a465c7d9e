' A settings dialog for the add-in: on load it copies the values held in SettingsINI into its
' controls, fills and localizes its texts through arrRes, and starts server detection. OK copies
' the controls back into SettingsINI, persists them with Write_INI, reloads them with
' GetServerSettings and invalidates the Outlook ribbon so it redraws with the new values.
' ComposeParams enables the dial parameter and PBX server fields to suit the chosen dial method.
' ServerAdd is also reachable through a public delegate field, so other code can feed detected
' servers into the server list.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Core

Public Class SetupForm

    ''' <summary>
    ''' Values 0 to 6 follow the order in which SetupForm_Load adds items to cboDialMethod, so a
    ''' SelectedIndex converts straight to a method. NONE (-1) matches a combo box with nothing
    ''' selected, and the later names are aliases that share earlier values.
    ''' </summary>
    Public Enum enumDialMethod
        FREE = 0
        MX_ONE = 1
        BACKSTAGE = 2
        TEL = 3
        WTAI = 4
        TAPI = 5
        TSAPI = 6
        NONE = -1
        VBS = FREE
        CallBack = MX_ONE
        HotKey = BACKSTAGE
        WTAITEL = WTAI
        LXF = TSAPI
    End Enum

    ''' <summary>
    ''' Trims the item and adds it even when it is empty; it becomes the displayed text only if the
    ''' box is still blank. Example: with empty text, "  srv1 " sets Text and adds an item both
    ''' equal to "srv1". Any exception is swallowed.
    ''' </summary>
    Public Sub ServerAdd(ByVal strItem As String)
        Try
            strItem = strItem.Trim
            If cboServer.Text.Length = 0 AndAlso strItem.Length > 0 Then
                cboServer.Text = strItem
            End If
            Me.cboServer.Items.Add(strItem)
        Catch
        End Try
    End Sub

    Public Delegate Sub ServerDetection_Delegate(ByVal strItem As String)
    ''' <summary>
    ''' Bound to this form instance's ServerAdd, so callers can pass it on as a callback.
    ''' </summary>
    Public objServerDetection_Delegate As ServerDetection_Delegate = AddressOf Me.ServerAdd

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Set before the copy, so the result stays OK even if copying a control value fails and
        ' the exception is swallowed.
        DialogResult = Windows.Forms.DialogResult.OK
        Try
            SettingsINI.Device = Me.txtDevice.Text
            SettingsINI.Server = Me.cboServer.Text
            ' The stored method is the raw index, so it is -1 (NONE) when nothing is selected.
            SettingsINI.DialMethod = cboDialMethod.SelectedIndex
            SettingsINI.DialParams = txtDialParams.Text
            SettingsINI.PBXServer = txtDialServer.Text
        Catch ex As Exception

        End Try

        ' Write INI 
        Write_INI()
        ' INI einlesen
        GetServerSettings()

        ' Runs only after Write_INI and GetServerSettings, so the ribbon callbacks read the
        ' settings that were just saved.
        gobjRibbon.Invalidate()
        gobjRibbon.InvalidateControl("btProfile")

        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub SetupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Management
            Me.txtDevice.Text = SettingsINI.Device
            Me.cboServer.Text = SettingsINI.Server
            Me.txtDialParams.Text = SettingsINI.DialParams
            Me.txtDialServer.Text = SettingsINI.PBXServer
            ' Version
            Me.lblVersion.Text = My.Application.Info.ProductName & "  " & My.Application.Info.Version.ToString

            Try
                ' Items.Clear resets SelectedIndex to -1, so the old index is kept to restore it
                ' after refilling.
                Dim alterIdxDialMethod As Integer = cboDialMethod.SelectedIndex
                cboDialMethod.Items.Clear()
                cboDialMethod.Items.Add(arrRes(res, 25))      ' Free Definable
                cboDialMethod.Items.Add("Aastra MX-ONE")
                cboDialMethod.Items.Add("Aastra BackStage Platinum")
                cboDialMethod.Items.Add("tel://")
                cboDialMethod.Items.Add("wtai://")
                cboDialMethod.Items.Add("TAPI")
                cboDialMethod.Items.Add("TSAPI")
                Try
                    cboDialMethod.SelectedIndex = alterIdxDialMethod
                Catch
                End Try
            Catch ex As Exception
            End Try

            ' Overrides the restored index with the saved one. An out-of-range value throws and is
            ' caught by the outer Try. A change of index raises SelectedIndexChanged, which runs
            ' ComposeParams.
            cboDialMethod.SelectedIndex = SettingsINI.DialMethod

        Catch ex As Exception

        End Try

        ' Labels
        Try
            Me.Text = arrRes(res, 21)            ' Power Directory Setup
            Me.lblServer.Text = arrRes(res, 24) & ":" 'Power Directory server
            Me.lblDevice.Text = arrRes(res, 29) & ":" ' Your phone:
            Me.cmdFindServer.Text = arrRes(res, 30)   ' Find
            Me.TabPage1.Text = arrRes(res, 31)        ' General
            Me.TabPage2.Text = arrRes(res, 24)        ' Dial Method
            Me.TabPage3.Text = arrRes(res, 33)	    ' Info

            Me.lblDialMethod.Text = arrRes(res, 24) & ":" 'Dial Method:
            Me.lblDialServer.Text = arrRes(res, 26) & ":" 'PBX Server:
            Me.lblDialParams.Text = arrRes(res, 27) & ":" ' Parameter:

            Me.lblInfo.Text = arrRes(res, 33)	         ' Info
            Me.lblInfo.Text = arrRes(res, 34)           ' Ressource version 28 variables
            Me.OK_Button.Text = arrRes(res, 38)         ' ok
            Me.Cancel_Button.Text = arrRes(res, 39)     ' Cancel
        Catch ex As Exception

        End Try

        ' Called outside the Try blocks, after the labels are set, so an exception here is not
        ' swallowed by this method.
        Call DetectServer()
    End Sub

    Private Sub cbolblDialMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDialMethod.SelectedIndexChanged
        ComposeParams(cboDialMethod.SelectedIndex)
    End Sub

    Private Sub cmdFindServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindServer.Click
        Call DetectServer()
    End Sub


    ''' <summary>
    ''' Only FREE enables the parameter box and only MX_ONE enables the PBX server box. NONE or any
    ''' other value matches no case and leaves the previous Enabled states as they were.
    ''' </summary>
    Public Sub ComposeParams(ByVal enumMethod As enumDialMethod)

        Select Case enumMethod
            Case enumDialMethod.FREE
                Me.txtDialParams.Enabled = True
                Me.txtDialServer.Enabled = False
                ' Lists the placeholder names the free parameter string may use, followed by a
                ' sample template.
                lblParameterHelp.Text = arrRes(res, 28) & ":" & vbCrLf & "PBXSERVER, DEVICE, PHONENUMBER" & vbCrLf & vbCrLf & arrRes(res, 32) & ":" & vbCrLf & "https://PBXSERVER/dial?from=DEVICE&&to=PHONENUMBER"  ' Ressource version 28 variables   Default Dial Method:
            Case enumDialMethod.MX_ONE
                Me.txtDialParams.Enabled = False
                Me.txtDialServer.Enabled = True
            Case enumDialMethod.BACKSTAGE
                Me.txtDialParams.Enabled = False
                Me.txtDialServer.Enabled = False

            Case enumDialMethod.TEL
                Me.txtDialParams.Enabled = False
                Me.txtDialServer.Enabled = False

            Case enumDialMethod.WTAI
                Me.txtDialParams.Enabled = False
                Me.txtDialServer.Enabled = False

            Case enumDialMethod.TAPI
                Me.txtDialParams.Enabled = False
                Me.txtDialServer.Enabled = False
            Case enumDialMethod.TSAPI
                Me.txtDialParams.Enabled = False
                Me.txtDialServer.Enabled = False

        End Select
        Me.lblDialParams.Enabled = Me.txtDialParams.Enabled
        lblDialParams.Enabled = Me.txtDialParams.Enabled
        ' The help text is shown only while free parameters can be edited.
        lblParameterHelp.Visible = Me.txtDialParams.Enabled
    End Sub


    Private Sub cboServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServer.TextChanged
    End Sub

    Private Sub llWeb_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llWeb.LinkClicked
        Try
            Me.llWeb.LinkVisited = True
            System.Diagnostics.Process.Start("http://www.vendor.example/PagePD.aspx")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub llInfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llInfo.LinkClicked
        Try
            Me.llInfo.LinkVisited = True
            ' Starts a 200 ms timer and then closes the form; the timer's Tick handler does the
            ' follow-up work.
            TimerLaunchWebPage.Interval = 200
            TimerLaunchWebPage.Start()
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws a dotted one-pixel border around the info panel.
    ''' </summary>
    Private Sub panInfo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panInfo.Paint

        Try
            Using penBlue As New Pen(Color.Black, 1)
            Dim myRectangle As Rectangle

            myRectangle = New Rectangle()
            myRectangle = e.ClipRectangle
            ' The client rectangle replaces the earlier assignments. Width and Height are cut by 1
            ' because DrawRectangle covers Width+1 by Height+1 pixels. Example: a 200x100 panel
            ' gives 199x99, which draws pixels 0 to 199 across and keeps the right and bottom
            ' edges visible.
            myRectangle = panInfo.ClientRectangle
            myRectangle.Width = myRectangle.Width - 1
            myRectangle.Height = myRectangle.Height - 1


            ' One pixel on and one pixel off gives the dotted line.
            Dim dashValues() As Single = {1, 1}
            ' Set the DashPattern property to an array of floating-point numbers.
            penBlue.DashPattern = dashValues

            e.Graphics.DrawRectangle(penBlue, myRectangle)
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub picInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picInfo.Click
        ' Reuses the web link handler, which ignores its sender and event arguments, so passing
        ' Nothing is enough.
        llWeb_LinkClicked(Nothing, Nothing)
    End Sub

End Class
