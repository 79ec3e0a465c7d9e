<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.cboDialMethod = New System.Windows.Forms.ComboBox()
        Me.lblDialMethod = New System.Windows.Forms.Label()
        Me.txtDialParams = New System.Windows.Forms.TextBox()
        Me.lblDialParams = New System.Windows.Forms.Label()
        Me.TabSetup = New System.Windows.Forms.TabControl()
        Me.TabGeneral = New System.Windows.Forms.TabPage()
        Me.cmdFindServer = New System.Windows.Forms.Button()
        Me.cboServer = New System.Windows.Forms.ComboBox()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.TabDial = New System.Windows.Forms.TabPage()
        Me.txtDevice = New System.Windows.Forms.TextBox()
        Me.cboTAPI = New System.Windows.Forms.ComboBox()
        Me.lblParameterHelp = New System.Windows.Forms.Label()
        Me.lblDevice = New System.Windows.Forms.Label()
        Me.txtDialServer = New System.Windows.Forms.TextBox()
        Me.lblDialServer = New System.Windows.Forms.Label()
        Me.TabHotkey = New System.Windows.Forms.TabPage()
        Me.cboHotkeySearch = New System.Windows.Forms.ComboBox()
        Me.lblHotkeySearch = New System.Windows.Forms.Label()
        Me.cboHotkeyClear = New System.Windows.Forms.ComboBox()
        Me.cboHotkeyDial = New System.Windows.Forms.ComboBox()
        Me.lblHotkeyClear = New System.Windows.Forms.Label()
        Me.lblHotkeyDial = New System.Windows.Forms.Label()
        Me.TabInfo = New System.Windows.Forms.TabPage()
        Me.lblServerVersion = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.panInfo = New System.Windows.Forms.Panel()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.llInfo = New System.Windows.Forms.LinkLabel()
        Me.llWeb = New System.Windows.Forms.LinkLabel()
        Me.picInfo = New System.Windows.Forms.PictureBox()
        Me.llHelp = New System.Windows.Forms.LinkLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabSetup.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.TabDial.SuspendLayout()
        Me.TabHotkey.SuspendLayout()
        Me.TabInfo.SuspendLayout()
        Me.panInfo.SuspendLayout()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(249, 261)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'cboDialMethod
        '
        Me.cboDialMethod.FormattingEnabled = True
        Me.cboDialMethod.Items.AddRange(New Object() {"Free Definable", "MX-ONE", "BackStage Platinum", "tel://", "wtai://"})
        Me.cboDialMethod.Location = New System.Drawing.Point(18, 38)
        Me.cboDialMethod.Name = "cboDialMethod"
        Me.cboDialMethod.Size = New System.Drawing.Size(232, 21)
        Me.cboDialMethod.TabIndex = 1
        '
        'lblDialMethod
        '
        Me.lblDialMethod.AutoSize = True
        Me.lblDialMethod.Location = New System.Drawing.Point(15, 22)
        Me.lblDialMethod.Name = "lblDialMethod"
        Me.lblDialMethod.Size = New System.Drawing.Size(67, 13)
        Me.lblDialMethod.TabIndex = 2
        Me.lblDialMethod.Text = "Dial Method:"
        '
        'txtDialParams
        '
        Me.txtDialParams.Location = New System.Drawing.Point(18, 124)
        Me.txtDialParams.Name = "txtDialParams"
        Me.txtDialParams.Size = New System.Drawing.Size(367, 20)
        Me.txtDialParams.TabIndex = 3
        '
        'lblDialParams
        '
        Me.lblDialParams.AutoSize = True
        Me.lblDialParams.Location = New System.Drawing.Point(15, 108)
        Me.lblDialParams.Name = "lblDialParams"
        Me.lblDialParams.Size = New System.Drawing.Size(58, 13)
        Me.lblDialParams.TabIndex = 4
        Me.lblDialParams.Text = "Parameter:"
        '
        'TabSetup
        '
        Me.TabSetup.Controls.Add(Me.TabGeneral)
        Me.TabSetup.Controls.Add(Me.TabDial)
        Me.TabSetup.Controls.Add(Me.TabHotkey)
        Me.TabSetup.Controls.Add(Me.TabInfo)
        Me.TabSetup.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabSetup.Location = New System.Drawing.Point(0, 0)
        Me.TabSetup.Name = "TabSetup"
        Me.TabSetup.SelectedIndex = 0
        Me.TabSetup.Size = New System.Drawing.Size(407, 255)
        Me.TabSetup.TabIndex = 6
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.cmdFindServer)
        Me.TabGeneral.Controls.Add(Me.cboServer)
        Me.TabGeneral.Controls.Add(Me.lblServer)
        Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGeneral.Size = New System.Drawing.Size(399, 229)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Text = "General"
        Me.TabGeneral.UseVisualStyleBackColor = True
        '
        'cmdFindServer
        '
        Me.cmdFindServer.Location = New System.Drawing.Point(280, 38)
        Me.cmdFindServer.Name = "cmdFindServer"
        Me.cmdFindServer.Size = New System.Drawing.Size(75, 23)
        Me.cmdFindServer.TabIndex = 4
        Me.cmdFindServer.Text = "Find"
        Me.cmdFindServer.UseVisualStyleBackColor = True
        '
        'cboServer
        '
        Me.cboServer.FormattingEnabled = True
        Me.cboServer.Location = New System.Drawing.Point(18, 38)
        Me.cboServer.Name = "cboServer"
        Me.cboServer.Size = New System.Drawing.Size(256, 21)
        Me.cboServer.TabIndex = 0
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(15, 22)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(119, 13)
        Me.lblServer.TabIndex = 3
        Me.lblServer.Text = "Power Directory Server:"
        '
        'TabDial
        '
        Me.TabDial.Controls.Add(Me.txtDevice)
        Me.TabDial.Controls.Add(Me.cboTAPI)
        Me.TabDial.Controls.Add(Me.lblParameterHelp)
        Me.TabDial.Controls.Add(Me.lblDevice)
        Me.TabDial.Controls.Add(Me.cboDialMethod)
        Me.TabDial.Controls.Add(Me.txtDialParams)
        Me.TabDial.Controls.Add(Me.txtDialServer)
        Me.TabDial.Controls.Add(Me.lblDialServer)
        Me.TabDial.Controls.Add(Me.lblDialParams)
        Me.TabDial.Controls.Add(Me.lblDialMethod)
        Me.TabDial.Location = New System.Drawing.Point(4, 22)
        Me.TabDial.Name = "TabDial"
        Me.TabDial.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDial.Size = New System.Drawing.Size(399, 229)
        Me.TabDial.TabIndex = 1
        Me.TabDial.Text = "Dial Method"
        Me.TabDial.UseVisualStyleBackColor = True
        '
        'txtDevice
        '
        Me.txtDevice.Enabled = False
        Me.txtDevice.Location = New System.Drawing.Point(271, 83)
        Me.txtDevice.Name = "txtDevice"
        Me.txtDevice.Size = New System.Drawing.Size(114, 20)
        Me.txtDevice.TabIndex = 7
        '
        'cboTAPI
        '
        Me.cboTAPI.FormattingEnabled = True
        Me.cboTAPI.Location = New System.Drawing.Point(329, 6)
        Me.cboTAPI.Name = "cboTAPI"
        Me.cboTAPI.Size = New System.Drawing.Size(54, 21)
        Me.cboTAPI.TabIndex = 8
        Me.cboTAPI.Visible = False
        '
        'lblParameterHelp
        '
        Me.lblParameterHelp.Enabled = False
        Me.lblParameterHelp.Location = New System.Drawing.Point(27, 147)
        Me.lblParameterHelp.Name = "lblParameterHelp"
        Me.lblParameterHelp.Size = New System.Drawing.Size(369, 79)
        Me.lblParameterHelp.TabIndex = 7
        Me.lblParameterHelp.Text = "Variables:"
        '
        'lblDevice
        '
        Me.lblDevice.AutoSize = True
        Me.lblDevice.Location = New System.Drawing.Point(268, 67)
        Me.lblDevice.Name = "lblDevice"
        Me.lblDevice.Size = New System.Drawing.Size(65, 13)
        Me.lblDevice.TabIndex = 6
        Me.lblDevice.Text = "Your phone:"
        '
        'txtDialServer
        '
        Me.txtDialServer.Location = New System.Drawing.Point(18, 83)
        Me.txtDialServer.Name = "txtDialServer"
        Me.txtDialServer.Size = New System.Drawing.Size(232, 20)
        Me.txtDialServer.TabIndex = 5
        '
        'lblDialServer
        '
        Me.lblDialServer.AutoSize = True
        Me.lblDialServer.Location = New System.Drawing.Point(15, 67)
        Me.lblDialServer.Name = "lblDialServer"
        Me.lblDialServer.Size = New System.Drawing.Size(65, 13)
        Me.lblDialServer.TabIndex = 6
        Me.lblDialServer.Text = "PBX Server:"
        '
        'TabHotkey
        '
        Me.TabHotkey.Controls.Add(Me.cboHotkeySearch)
        Me.TabHotkey.Controls.Add(Me.lblHotkeySearch)
        Me.TabHotkey.Controls.Add(Me.cboHotkeyClear)
        Me.TabHotkey.Controls.Add(Me.cboHotkeyDial)
        Me.TabHotkey.Controls.Add(Me.lblHotkeyClear)
        Me.TabHotkey.Controls.Add(Me.lblHotkeyDial)
        Me.TabHotkey.Location = New System.Drawing.Point(4, 22)
        Me.TabHotkey.Name = "TabHotkey"
        Me.TabHotkey.Size = New System.Drawing.Size(399, 229)
        Me.TabHotkey.TabIndex = 3
        Me.TabHotkey.Text = "Hotkey"
        Me.TabHotkey.UseVisualStyleBackColor = True
        '
        'cboHotkeySearch
        '
        Me.cboHotkeySearch.FormattingEnabled = True
        Me.cboHotkeySearch.Location = New System.Drawing.Point(27, 109)
        Me.cboHotkeySearch.Name = "cboHotkeySearch"
        Me.cboHotkeySearch.Size = New System.Drawing.Size(121, 21)
        Me.cboHotkeySearch.TabIndex = 5
        '
        'lblHotkeySearch
        '
        Me.lblHotkeySearch.AutoSize = True
        Me.lblHotkeySearch.Location = New System.Drawing.Point(24, 93)
        Me.lblHotkeySearch.Name = "lblHotkeySearch"
        Me.lblHotkeySearch.Size = New System.Drawing.Size(41, 13)
        Me.lblHotkeySearch.TabIndex = 4
        Me.lblHotkeySearch.Text = "Search"
        '
        'cboHotkeyClear
        '
        Me.cboHotkeyClear.FormattingEnabled = True
        Me.cboHotkeyClear.Location = New System.Drawing.Point(217, 54)
        Me.cboHotkeyClear.Name = "cboHotkeyClear"
        Me.cboHotkeyClear.Size = New System.Drawing.Size(121, 21)
        Me.cboHotkeyClear.TabIndex = 3
        Me.cboHotkeyClear.Visible = False
        '
        'cboHotkeyDial
        '
        Me.cboHotkeyDial.FormattingEnabled = True
        Me.cboHotkeyDial.Location = New System.Drawing.Point(27, 54)
        Me.cboHotkeyDial.Name = "cboHotkeyDial"
        Me.cboHotkeyDial.Size = New System.Drawing.Size(121, 21)
        Me.cboHotkeyDial.TabIndex = 2
        '
        'lblHotkeyClear
        '
        Me.lblHotkeyClear.AutoSize = True
        Me.lblHotkeyClear.Location = New System.Drawing.Point(214, 38)
        Me.lblHotkeyClear.Name = "lblHotkeyClear"
        Me.lblHotkeyClear.Size = New System.Drawing.Size(34, 13)
        Me.lblHotkeyClear.TabIndex = 1
        Me.lblHotkeyClear.Text = "Clear:"
        Me.lblHotkeyClear.Visible = False
        '
        'lblHotkeyDial
        '
        Me.lblHotkeyDial.AutoSize = True
        Me.lblHotkeyDial.Location = New System.Drawing.Point(24, 38)
        Me.lblHotkeyDial.Name = "lblHotkeyDial"
        Me.lblHotkeyDial.Size = New System.Drawing.Size(25, 13)
        Me.lblHotkeyDial.TabIndex = 0
        Me.lblHotkeyDial.Text = "Dial"
        '
        'TabInfo
        '
        Me.TabInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.TabInfo.Controls.Add(Me.llHelp)
        Me.TabInfo.Controls.Add(Me.lblServerVersion)
        Me.TabInfo.Controls.Add(Me.lblVersion)
        Me.TabInfo.Controls.Add(Me.panInfo)
        Me.TabInfo.Controls.Add(Me.picInfo)
        Me.TabInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabInfo.Name = "TabInfo"
        Me.TabInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabInfo.Size = New System.Drawing.Size(399, 229)
        Me.TabInfo.TabIndex = 2
        Me.TabInfo.Text = "Info"
        '
        'lblServerVersion
        '
        Me.lblServerVersion.Location = New System.Drawing.Point(8, 35)
        Me.lblServerVersion.Name = "lblServerVersion"
        Me.lblServerVersion.Size = New System.Drawing.Size(373, 19)
        Me.lblServerVersion.TabIndex = 7
        Me.lblServerVersion.Text = "Server Version:"
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(8, 16)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(373, 19)
        Me.lblVersion.TabIndex = 6
        Me.lblVersion.Text = "Version:"
        '
        'panInfo
        '
        Me.panInfo.BackColor = System.Drawing.Color.LemonChiffon
        Me.panInfo.Controls.Add(Me.lblInfo)
        Me.panInfo.Controls.Add(Me.llInfo)
        Me.panInfo.Controls.Add(Me.llWeb)
        Me.panInfo.Location = New System.Drawing.Point(7, 158)
        Me.panInfo.Name = "panInfo"
        Me.panInfo.Size = New System.Drawing.Size(385, 63)
        Me.panInfo.TabIndex = 5
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(7, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(357, 31)
        Me.lblInfo.TabIndex = 4
        Me.lblInfo.Text = "lblInfo"
        '
        'llInfo
        '
        Me.llInfo.AutoSize = True
        Me.llInfo.Location = New System.Drawing.Point(241, 44)
        Me.llInfo.Name = "llInfo"
        Me.llInfo.Size = New System.Drawing.Size(117, 13)
        Me.llInfo.TabIndex = 1
        Me.llInfo.TabStop = True
        Me.llInfo.Text = "office@lansario.com"
        '
        'llWeb
        '
        Me.llWeb.AutoSize = True
        Me.llWeb.Location = New System.Drawing.Point(12, 44)
        Me.llWeb.Name = "llWeb"
        Me.llWeb.Size = New System.Drawing.Size(111, 13)
        Me.llWeb.TabIndex = 2
        Me.llWeb.TabStop = True
        Me.llWeb.Text = "http://lansario.com"
        '
        'picInfo
        '
        Me.picInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picInfo.ErrorImage = My.Resources.resPDCommon.logo
        Me.picInfo.Image = My.Resources.resPDCommon.logo
        Me.picInfo.Location = New System.Drawing.Point(160, 72)
        Me.picInfo.Name = "picInfo"
        Me.picInfo.Size = New System.Drawing.Size(72, 71)
        Me.picInfo.TabIndex = 3
        Me.picInfo.TabStop = False
        '
        'llHelp
        '
        Me.llHelp.AutoSize = True
        Me.llHelp.Location = New System.Drawing.Point(321, 19)
        Me.llHelp.Name = "llHelp"
        Me.llHelp.Size = New System.Drawing.Size(29, 13)
        Me.llHelp.TabIndex = 8
        Me.llHelp.TabStop = True
        Me.llHelp.Text = "Help"
        '
        'SetupForm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(407, 299)
        Me.Controls.Add(Me.TabSetup)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetupForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Power Directory Add-In Setup"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabSetup.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.TabDial.ResumeLayout(False)
        Me.TabDial.PerformLayout()
        Me.TabHotkey.ResumeLayout(False)
        Me.TabHotkey.PerformLayout()
        Me.TabInfo.ResumeLayout(False)
        Me.TabInfo.PerformLayout()
        Me.panInfo.ResumeLayout(False)
        Me.panInfo.PerformLayout()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cboDialMethod As System.Windows.Forms.ComboBox
    Friend WithEvents lblDialMethod As System.Windows.Forms.Label
    Friend WithEvents txtDialParams As System.Windows.Forms.TextBox
    Friend WithEvents lblDialParams As System.Windows.Forms.Label
    Friend WithEvents TabSetup As System.Windows.Forms.TabControl
    Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents cmdFindServer As System.Windows.Forms.Button
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents TabDial As System.Windows.Forms.TabPage
    Friend WithEvents txtDevice As System.Windows.Forms.TextBox
    Friend WithEvents lblDevice As System.Windows.Forms.Label
    Friend WithEvents lblDialServer As System.Windows.Forms.Label
    Friend WithEvents txtDialServer As System.Windows.Forms.TextBox
    Friend WithEvents lblParameterHelp As System.Windows.Forms.Label
    Friend WithEvents TabInfo As System.Windows.Forms.TabPage
    Friend WithEvents llWeb As System.Windows.Forms.LinkLabel
    Friend WithEvents llInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents panInfo As System.Windows.Forms.Panel
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents cboTAPI As System.Windows.Forms.ComboBox
    Friend WithEvents TabHotkey As System.Windows.Forms.TabPage
    Friend WithEvents cboHotkeyClear As System.Windows.Forms.ComboBox
    Friend WithEvents cboHotkeyDial As System.Windows.Forms.ComboBox
    Friend WithEvents lblHotkeyClear As System.Windows.Forms.Label
    Friend WithEvents lblHotkeyDial As System.Windows.Forms.Label
    Friend WithEvents lblServerVersion As System.Windows.Forms.Label
    Friend WithEvents cboHotkeySearch As System.Windows.Forms.ComboBox
    Friend WithEvents lblHotkeySearch As System.Windows.Forms.Label
    Friend WithEvents llHelp As System.Windows.Forms.LinkLabel

End Class
