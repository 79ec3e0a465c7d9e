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
        Me.components = New System.ComponentModel.Container
        Me.TimerLaunchWebPage = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.cboDialMethod = New System.Windows.Forms.ComboBox
        Me.lblDialMethod = New System.Windows.Forms.Label
        Me.txtDialParams = New System.Windows.Forms.TextBox
        Me.lblDialParams = New System.Windows.Forms.Label
        Me.TabSetup = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtDevice = New System.Windows.Forms.TextBox
        Me.lblDevice = New System.Windows.Forms.Label
        Me.cmdFindServer = New System.Windows.Forms.Button
        Me.cboServer = New System.Windows.Forms.ComboBox
        Me.lblServer = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cboTAPI = New System.Windows.Forms.ComboBox
        Me.lblParameterHelp = New System.Windows.Forms.Label
        Me.txtDialServer = New System.Windows.Forms.TextBox
        Me.lblDialServer = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lblVersion = New System.Windows.Forms.Label
        Me.panInfo = New System.Windows.Forms.Panel
        Me.lblInfo = New System.Windows.Forms.Label
        Me.llInfo = New System.Windows.Forms.LinkLabel
        Me.llWeb = New System.Windows.Forms.LinkLabel
        Me.picInfo = New System.Windows.Forms.PictureBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabSetup.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(249, 244)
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
        Me.TabSetup.Controls.Add(Me.TabPage1)
        Me.TabSetup.Controls.Add(Me.TabPage2)
        Me.TabSetup.Controls.Add(Me.TabPage3)
        Me.TabSetup.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabSetup.Location = New System.Drawing.Point(0, 0)
        Me.TabSetup.Name = "TabSetup"
        Me.TabSetup.SelectedIndex = 0
        Me.TabSetup.Size = New System.Drawing.Size(407, 238)
        Me.TabSetup.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtDevice)
        Me.TabPage1.Controls.Add(Me.lblDevice)
        Me.TabPage1.Controls.Add(Me.cmdFindServer)
        Me.TabPage1.Controls.Add(Me.cboServer)
        Me.TabPage1.Controls.Add(Me.lblServer)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(396, 212)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtDevice
        '
        Me.txtDevice.Location = New System.Drawing.Point(18, 84)
        Me.txtDevice.Name = "txtDevice"
        Me.txtDevice.Size = New System.Drawing.Size(173, 20)
        Me.txtDevice.TabIndex = 7
        '
        'lblDevice
        '
        Me.lblDevice.AutoSize = True
        Me.lblDevice.Location = New System.Drawing.Point(15, 68)
        Me.lblDevice.Name = "lblDevice"
        Me.lblDevice.Size = New System.Drawing.Size(65, 13)
        Me.lblDevice.TabIndex = 6
        Me.lblDevice.Text = "Your phone:"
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
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cboTAPI)
        Me.TabPage2.Controls.Add(Me.lblParameterHelp)
        Me.TabPage2.Controls.Add(Me.cboDialMethod)
        Me.TabPage2.Controls.Add(Me.txtDialParams)
        Me.TabPage2.Controls.Add(Me.txtDialServer)
        Me.TabPage2.Controls.Add(Me.lblDialServer)
        Me.TabPage2.Controls.Add(Me.lblDialParams)
        Me.TabPage2.Controls.Add(Me.lblDialMethod)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(399, 212)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Dial Method"
        Me.TabPage2.UseVisualStyleBackColor = True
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
        Me.lblParameterHelp.Size = New System.Drawing.Size(366, 52)
        Me.lblParameterHelp.TabIndex = 7
        Me.lblParameterHelp.Text = "Variables:"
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
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.lblVersion)
        Me.TabPage3.Controls.Add(Me.panInfo)
        Me.TabPage3.Controls.Add(Me.picInfo)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(399, 212)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Info"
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
        Me.panInfo.Location = New System.Drawing.Point(7, 141)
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
        Me.llInfo.Text = "office@vendor.example"
        '
        'llWeb
        '
        Me.llWeb.AutoSize = True
        Me.llWeb.Location = New System.Drawing.Point(12, 44)
        Me.llWeb.Name = "llWeb"
        Me.llWeb.Size = New System.Drawing.Size(111, 13)
        Me.llWeb.TabIndex = 2
        Me.llWeb.TabStop = True
        Me.llWeb.Text = "http://vendor.example"
        '
        'picInfo
        '
        Me.picInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picInfo.Image = My.Resources.resAddIn.logo
        Me.picInfo.Location = New System.Drawing.Point(71, 38)
        Me.picInfo.Name = "picInfo"
        Me.picInfo.Size = New System.Drawing.Size(253, 98)
        Me.picInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picInfo.TabIndex = 3
        Me.picInfo.TabStop = False
        '
        'SetupForm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(407, 282)
        Me.Controls.Add(Me.TabSetup)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetupForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Power Directory Add-In Setup"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabSetup.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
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
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cmdFindServer As System.Windows.Forms.Button
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtDevice As System.Windows.Forms.TextBox
    Friend WithEvents lblDevice As System.Windows.Forms.Label
    Friend WithEvents lblDialServer As System.Windows.Forms.Label
    Friend WithEvents txtDialServer As System.Windows.Forms.TextBox
    Friend WithEvents lblParameterHelp As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents llWeb As System.Windows.Forms.LinkLabel
    Friend WithEvents llInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents panInfo As System.Windows.Forms.Panel
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents cboTAPI As System.Windows.Forms.ComboBox
    Friend WithEvents TimerLaunchWebPage As System.Windows.Forms.Timer

End Class
