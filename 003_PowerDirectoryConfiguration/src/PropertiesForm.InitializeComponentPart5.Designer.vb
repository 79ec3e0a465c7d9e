Partial Class PropertiesForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()

        'PropertiesForm
        '===================================================================================================
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertiesForm))
     
        Me.FeatureAddIn_grpDial.Size = New System.Drawing.Size(468, 237)
        Me.FeatureAddIn_grpDial.TabIndex = 49
        Me.FeatureAddIn_grpDial.TabStop = False
        Me.FeatureAddIn_grpDial.Text = "Dial Method"
        '
        'Feature_lblParameterHelp
        '
        Me.Feature_lblParameterHelp.Location = New System.Drawing.Point(62, 167)
        Me.Feature_lblParameterHelp.Name = "Feature_lblParameterHelp"
        Me.Feature_lblParameterHelp.Size = New System.Drawing.Size(388, 62)
        Me.Feature_lblParameterHelp.TabIndex = 7
        Me.Feature_lblParameterHelp.Text = "Label3"
        '
        'Feature_lblDialParams
        '
        Me.Feature_lblDialParams.AutoSize = True
        Me.Feature_lblDialParams.Location = New System.Drawing.Point(16, 119)
        Me.Feature_lblDialParams.Name = "Feature_lblDialParams"
        Me.Feature_lblDialParams.Size = New System.Drawing.Size(55, 13)
        Me.Feature_lblDialParams.TabIndex = 6
        Me.Feature_lblDialParams.Text = "Parameter"
        '
        'Feature_lblDialServer
        '
        Me.Feature_lblDialServer.AutoSize = True
        Me.Feature_lblDialServer.Location = New System.Drawing.Point(16, 71)
        Me.Feature_lblDialServer.Name = "Feature_lblDialServer"
        Me.Feature_lblDialServer.Size = New System.Drawing.Size(62, 13)
        Me.Feature_lblDialServer.TabIndex = 5
        Me.Feature_lblDialServer.Text = "PBX Server"
        '
        'Feature_lblDialMethod
        '
        Me.Feature_lblDialMethod.AutoSize = True
        Me.Feature_lblDialMethod.Location = New System.Drawing.Point(16, 24)
        Me.Feature_lblDialMethod.Name = "Feature_lblDialMethod"
        Me.Feature_lblDialMethod.Size = New System.Drawing.Size(64, 13)
        Me.Feature_lblDialMethod.TabIndex = 4
        Me.Feature_lblDialMethod.Text = "Dial Method"
        '
        'Feature_cboDialMethod
        '
        Me.Feature_cboDialMethod.FormattingEnabled = True
        Me.Feature_cboDialMethod.Location = New System.Drawing.Point(18, 40)
        Me.Feature_cboDialMethod.Name = "Feature_cboDialMethod"
        Me.Feature_cboDialMethod.Size = New System.Drawing.Size(258, 21)
        Me.Feature_cboDialMethod.TabIndex = 3
        '
        'Feature_txtDialParams
        '
        Me.Feature_txtDialParams.Location = New System.Drawing.Point(19, 135)
        Me.Feature_txtDialParams.Name = "Feature_txtDialParams"
        Me.Feature_txtDialParams.Size = New System.Drawing.Size(431, 20)
        Me.Feature_txtDialParams.TabIndex = 2
        '
        'Feature_txtDialServer
        '
        Me.Feature_txtDialServer.Location = New System.Drawing.Point(19, 88)
        Me.Feature_txtDialServer.Name = "Feature_txtDialServer"
        Me.Feature_txtDialServer.Size = New System.Drawing.Size(257, 20)
        Me.Feature_txtDialServer.TabIndex = 1
        '
        'Profile_ContextMenuStrip
        '
        Me.Profile_ContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewProfileToolStripMenuItem, Me.CopyProfileToolStripMenuItem, Me.ToolStripMenuItem1, Me.RemoveProfileToolStripMenuItem})
        Me.Profile_ContextMenuStrip.Name = "Profile_ContextMenuStrip"
        Me.Profile_ContextMenuStrip.Size = New System.Drawing.Size(162, 76)
        '
        'AddNewProfileToolStripMenuItem
        '
        Me.AddNewProfileToolStripMenuItem.Name = "AddNewProfileToolStripMenuItem"
        Me.AddNewProfileToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AddNewProfileToolStripMenuItem.Text = "Add New Profile"
        '
        'CopyProfileToolStripMenuItem
        '
        Me.CopyProfileToolStripMenuItem.Name = "CopyProfileToolStripMenuItem"
        Me.CopyProfileToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.CopyProfileToolStripMenuItem.Text = "Copy Profile"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(158, 6)
        '
        'RemoveProfileToolStripMenuItem
        '
        Me.RemoveProfileToolStripMenuItem.Name = "RemoveProfileToolStripMenuItem"
        Me.RemoveProfileToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.RemoveProfileToolStripMenuItem.Text = "Remove Profile"
        '
        'Profile_ContextMenuStripCopy
        '
        Me.Profile_ContextMenuStripCopy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectToolStripMenuItem, Me.ToolStripSeparator2, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ToolStripMenuItem2, Me.DeleteToolStripMenuItem})
        Me.Profile_ContextMenuStripCopy.Name = "Profile_ContextMenuStripCopy"
        Me.Profile_ContextMenuStripCopy.Size = New System.Drawing.Size(117, 104)
        '
        'SelectToolStripMenuItem
        '
        Me.SelectToolStripMenuItem.Name = "SelectToolStripMenuItem"
        Me.SelectToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.SelectToolStripMenuItem.Text = "Select"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(113, 6)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(113, 6)
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'Timer_Service
        '
        Me.Timer_Service.Enabled = True
        Me.Timer_Service.Interval = 500
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Enabled = False
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(168, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Berlin, Alexanderplatz 1 "
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(18, 40)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(685, 20)
        Me.TextBox1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Home Address:"
        '
        'PropertiesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(651, 701)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel_Bottom)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PropertiesForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "PropertiesForm"
        Me.GeneralPage.ResumeLayout(False)
        Me.GeneralPage.PerformLayout()
        Me.Phonebook_TabInvisible.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.Phonebook_PanelExcel1.ResumeLayout(False)
        Me.Phonebook_PanelExcel1.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.Phonebook_PanelSQL1.ResumeLayout(False)
        Me.Phonebook_PanelSQL1.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.Phonebook_PanelAccess1.ResumeLayout(False)
        Me.Phonebook_PanelAccess1.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.Phonebook_PanelODBC1.ResumeLayout(False)
        Me.Phonebook_PanelODBC1.PerformLayout()
        Me.TabPage11.ResumeLayout(False)
        Me.Phonebook_PanelMSExchange.ResumeLayout(False)
        Me.Phonebook_PanelMSExchange.PerformLayout()
        Me.Phonebook_grpMSExchangeMethod.ResumeLayout(False)
        Me.Phonebook_grpMSExchangeMethod.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me.Phonebook_PanelLDAP1.ResumeLayout(False)
        Me.Phonebook_PanelLDAP1.PerformLayout()
        Me.TabPage13.ResumeLayout(False)
        Me.Phonebook_PanelLN.ResumeLayout(False)
        Me.Phonebook_PanelLN.PerformLayout()
        Me.TabPage15.ResumeLayout(False)
        Me.Phonebook_PanelGoogle.ResumeLayout(False)
        Me.Phonebook_PanelGoogle.PerformLayout()
        Me.TabPage18.ResumeLayout(False)
        Me.Phonebook_PanelFile.ResumeLayout(False)
        Me.Phonebook_PanelFile.PerformLayout()
        Me.Phonebook_grpGeneral.ResumeLayout(False)
        Me.Phonebook_grpGeneral.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel_NumberingPlan.ResumeLayout(False)
        Me.Panel_NumberingPlan.PerformLayout()
        Me.Numberingplan_Tab.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.Numberingplan_grpCOLP.ResumeLayout(False)
        Me.Numberingplan_grpCOLP.PerformLayout()
        Me.Numberingplan_grpEmergency.ResumeLayout(False)
        Me.Numberingplan_grpEmergency.PerformLayout()
        Me.Numberingplan_grpNumbers.ResumeLayout(False)
        Me.Numberingplan_grpNumbers.PerformLayout()
        Me.Panel_Bottom.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel_Service.ResumeLayout(False)
        Me.Service_TabControl.ResumeLayout(False)
        Me.Service_TabPageGeneral.ResumeLayout(False)
        Me.Service_grp1.ResumeLayout(False)
        Me.Service_grp2.ResumeLayout(False)
        Me.Service_grp2.PerformLayout()
        Me.Service_TabPageHTTP.ResumeLayout(False)
        Me.Config_grpWeb.ResumeLayout(False)
        Me.Config_grpWeb.PerformLayout()
        Me.Service_TabPageLDAP.ResumeLayout(False)
        Me.Config_grpLDAP.ResumeLayout(False)
        Me.Config_grpLDAP.PerformLayout()
        Me.Service_TabPageSIP.ResumeLayout(False)
        Me.SIP_grpServer.ResumeLayout(False)
        Me.SIP_grpServer.PerformLayout()
        Me.Service_TabPageExportFileServer.ResumeLayout(False)
        Me.Config_grpExport.ResumeLayout(False)
        Me.Config_grpExport.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel_License.ResumeLayout(False)
        Me.License_grLicenseConfirm.ResumeLayout(False)
        Me.License_grLicenseConfirm.PerformLayout()
        Me.License_pnlOnline.ResumeLayout(False)
        Me.License_grp1.ResumeLayout(False)
        Me.License_grp1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel_Security.ResumeLayout(False)
        Me.Panel_Security.PerformLayout()
        Me.Security_Tab.ResumeLayout(False)
        Me.Security_TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Security_TabPage2.ResumeLayout(False)
        Me.grpIPAddress.ResumeLayout(False)
        Me.grpIPAddress.PerformLayout()
        Me.grpSubmitMethod.ResumeLayout(False)
        Me.grpSubmitMethod.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.Panel_Phonebook.ResumeLayout(False)
        Me.phonebook_TabControlMain.ResumeLayout(False)
        Me.phonebook_tabmaingeneral.ResumeLayout(False)
        Me.Panel_Phonebook2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.Phonebook_ContextMenuStrip.ResumeLayout(False)
        Me.Phonebook_TabControl.ResumeLayout(False)
        Me.FieldPage.ResumeLayout(False)
        Me.FieldPage.PerformLayout()
        Me.DataPage.ResumeLayout(False)
        Me.Phonebook_pnlData.ResumeLayout(False)
        Me.phonebook_tabmainadvanced.ResumeLayout(False)
        Me.Phonebook_grpMatchMethod.ResumeLayout(False)
        Me.NumberingPlan_grpDepartment.ResumeLayout(False)
        Me.NumberingPlan_grpDepartment.PerformLayout()
        Me.Phonebook_grpBestMatch.ResumeLayout(False)
        Me.Phonebook_grpBestMatch.PerformLayout()
        Me.Phonebook_grpRefresh.ResumeLayout(False)
        Me.Phonebook_grpRefresh.PerformLayout()
        Me.Phonebook_grpIntWeb.ResumeLayout(False)
        Me.Phonebook_grpIntWeb.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.Panel_SIP.ResumeLayout(False)
        Me.SIP_grpSecurity.ResumeLayout(False)
        Me.SIP_grpSecurity.PerformLayout()
        Me.SIP_grpLogon.ResumeLayout(False)
        Me.SIP_grpLogon.PerformLayout()
        Me.Panel_Password.ResumeLayout(False)
        Me.Password_grpUser.ResumeLayout(False)
        Me.Password_grpUser.PerformLayout()
        Me.Password_grpSuperUser.ResumeLayout(False)
        Me.Password_grpSuperUser.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me.Panel_Help.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        Me.Panel_Language.ResumeLayout(False)
        Me.Language_grpLanguage.ResumeLayout(False)
        Me.TabPage17.ResumeLayout(False)
        Me.Panel_About.ResumeLayout(False)
        Me.About_pnlMail.ResumeLayout(False)
        Me.About_pnlMail.PerformLayout()
        Me.TabPage19.ResumeLayout(False)
        Me.Panel_Feature.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.Tab_Feature.ResumeLayout(False)
        Me.FeatureMaps_grpTarget.ResumeLayout(False)
        Me.FeatureMaps_grpTarget.PerformLayout()
        Me.FeatureMaps_grpUnit.ResumeLayout(False)
        Me.FeatureMaps_grpUnit.PerformLayout()
        Me.FeatureMaps_grpRoute.ResumeLayout(False)
        Me.FeatureMaps_grpRoute.PerformLayout()
        Me.FeatureMaps_grpCalculate.ResumeLayout(False)
        Me.FeatureMaps_grpCalculate.PerformLayout()
        Me.Tab_AddIn.ResumeLayout(False)
        Me.Feature_grpUser.ResumeLayout(False)
        Me.Feature_grpUser.PerformLayout()
        Me.FeatureAddIn_grpDial.ResumeLayout(False)
        Me.FeatureAddIn_grpDial.PerformLayout()
        Me.Profile_ContextMenuStrip.ResumeLayout(False)
        Me.Profile_ContextMenuStripCopy.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
