Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        '
        'LstDevice
        '
        Me.lstDevice.Location = New System.Drawing.Point(154, 47)
        Me.lstDevice.Name = "lstDevice"
        Me.lstDevice.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDevice.Size = New System.Drawing.Size(303, 446)
        Me.lstDevice.Sorted = True
        Me.lstDevice.TabIndex = 42
        '
        'lblDeviceUserList
        '
        Me.lblDeviceUserList.AutoSize = True
        Me.lblDeviceUserList.Location = New System.Drawing.Point(150, 32)
        Me.lblDeviceUserList.Name = "lblDeviceUserList"
        Me.lblDeviceUserList.Size = New System.Drawing.Size(76, 13)
        Me.lblDeviceUserList.TabIndex = 43
        Me.lblDeviceUserList.Text = "Users allowed:"
        '
        'txtDevicefrom
        '
        Me.txtDevicefrom.Location = New System.Drawing.Point(11, 48)
        Me.txtDevicefrom.Name = "txtDevicefrom"
        Me.txtDevicefrom.Size = New System.Drawing.Size(124, 20)
        Me.txtDevicefrom.TabIndex = 34
        '
        'txtDeviceto
        '
        Me.txtDeviceto.Location = New System.Drawing.Point(11, 91)
        Me.txtDeviceto.Name = "txtDeviceto"
        Me.txtDeviceto.Size = New System.Drawing.Size(124, 20)
        Me.txtDeviceto.TabIndex = 35
        '
        'lblDeviceto
        '
        Me.lblDeviceto.AutoSize = True
        Me.lblDeviceto.Location = New System.Drawing.Point(10, 75)
        Me.lblDeviceto.Name = "lblDeviceto"
        Me.lblDeviceto.Size = New System.Drawing.Size(23, 13)
        Me.lblDeviceto.TabIndex = 41
        Me.lblDeviceto.Text = "To:"
        '
        'cmdDeviceAdd
        '
        Me.cmdDeviceAdd.Enabled = False
        Me.cmdDeviceAdd.Location = New System.Drawing.Point(11, 133)
        Me.cmdDeviceAdd.Name = "cmdDeviceAdd"
        Me.cmdDeviceAdd.Size = New System.Drawing.Size(124, 23)
        Me.cmdDeviceAdd.TabIndex = 40
        Me.cmdDeviceAdd.Text = "Add to list -->"
        Me.cmdDeviceAdd.UseVisualStyleBackColor = True
        '
        'cmdDeviceRemove
        '
        Me.cmdDeviceRemove.AutoSize = True
        Me.cmdDeviceRemove.Location = New System.Drawing.Point(11, 170)
        Me.cmdDeviceRemove.MinimumSize = New System.Drawing.Size(123, 24)
        Me.cmdDeviceRemove.Name = "cmdDeviceRemove"
        Me.cmdDeviceRemove.Size = New System.Drawing.Size(124, 24)
        Me.cmdDeviceRemove.TabIndex = 33
        Me.cmdDeviceRemove.Text = "Remove selected <--"
        Me.cmdDeviceRemove.UseVisualStyleBackColor = True
        '
        'lblDevicefrom
        '
        Me.lblDevicefrom.AutoSize = True
        Me.lblDevicefrom.Location = New System.Drawing.Point(10, 32)
        Me.lblDevicefrom.Name = "lblDevicefrom"
        Me.lblDevicefrom.Size = New System.Drawing.Size(33, 13)
        Me.lblDevicefrom.TabIndex = 37
        Me.lblDevicefrom.Text = "From:"
        '
        'Security_TabPage2
        '
        Me.Security_TabPage2.Controls.Add(Me.grpIPAddress)
        Me.Security_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.Security_TabPage2.Name = "Security_TabPage2"
        Me.Security_TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.Security_TabPage2.Size = New System.Drawing.Size(501, 590)
        Me.Security_TabPage2.TabIndex = 1
        Me.Security_TabPage2.Text = "IP-Address"
        Me.Security_TabPage2.UseVisualStyleBackColor = True
        '
        'grpIPAddress
        '
        Me.grpIPAddress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpIPAddress.Controls.Add(Me.Security_lblIPAddressesHint2)
        Me.grpIPAddress.Controls.Add(Me.Security_lblIPAddressesCount)
        Me.grpIPAddress.Controls.Add(Me.Security_lblIPAddressesHint)
        Me.grpIPAddress.Controls.Add(Me.lstIPAddresses)
        Me.grpIPAddress.Controls.Add(Me.lblIPAddressList)
        Me.grpIPAddress.Controls.Add(Me.txtIPfrom)
        Me.grpIPAddress.Controls.Add(Me.txtIPto)
        Me.grpIPAddress.Controls.Add(Me.lblIPto)
        Me.grpIPAddress.Controls.Add(Me.cmdIPAddressAdd)
        Me.grpIPAddress.Controls.Add(Me.cmdIPAddressRemove)
        Me.grpIPAddress.Controls.Add(Me.lblIPfrom)
        Me.grpIPAddress.Location = New System.Drawing.Point(14, 10)
        Me.grpIPAddress.Name = "grpIPAddress"
        Me.grpIPAddress.Size = New System.Drawing.Size(473, 565)
        Me.grpIPAddress.TabIndex = 46
        Me.grpIPAddress.TabStop = False
        '
        'Security_lblIPAddressesHint2
        '
        Me.Security_lblIPAddressesHint2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Security_lblIPAddressesHint2.Location = New System.Drawing.Point(153, 531)
        Me.Security_lblIPAddressesHint2.Name = "Security_lblIPAddressesHint2"
        Me.Security_lblIPAddressesHint2.Size = New System.Drawing.Size(366, 16)
        Me.Security_lblIPAddressesHint2.TabIndex = 48
        Me.Security_lblIPAddressesHint2.Text = "Drop or paste with Ctrl+V to the list"
        Me.Security_lblIPAddressesHint2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Security_lblIPAddressesCount
        '
        Me.Security_lblIPAddressesCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Security_lblIPAddressesCount.Location = New System.Drawing.Point(350, 29)
        Me.Security_lblIPAddressesCount.Name = "Security_lblIPAddressesCount"
        Me.Security_lblIPAddressesCount.Size = New System.Drawing.Size(107, 16)
        Me.Security_lblIPAddressesCount.TabIndex = 47
        Me.Security_lblIPAddressesCount.Text = "Counter: 0"
        Me.Security_lblIPAddressesCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Security_lblIPAddressesCount.Visible = False
        '
        'Security_lblIPAddressesHint
        '
        Me.Security_lblIPAddressesHint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Security_lblIPAddressesHint.ForeColor = System.Drawing.Color.Red
        Me.Security_lblIPAddressesHint.Location = New System.Drawing.Point(6, 294)
        Me.Security_lblIPAddressesHint.Name = "Security_lblIPAddressesHint"
        Me.Security_lblIPAddressesHint.Size = New System.Drawing.Size(142, 123)
        Me.Security_lblIPAddressesHint.TabIndex = 46
        Me.Security_lblIPAddressesHint.Text = "An empty list means no restriction."
        Me.Security_lblIPAddressesHint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstIPAddresses
        '
        Me.lstIPAddresses.AllowDrop = True
        Me.lstIPAddresses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstIPAddresses.FormattingEnabled = True
        Me.lstIPAddresses.Location = New System.Drawing.Point(154, 47)
        Me.lstIPAddresses.Name = "lstIPAddresses"
        Me.lstIPAddresses.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstIPAddresses.Size = New System.Drawing.Size(303, 446)
        Me.lstIPAddresses.Sorted = True
        Me.lstIPAddresses.TabIndex = 42
        '
        'lblIPAddressList
        '
        Me.lblIPAddressList.AutoSize = True
        Me.lblIPAddressList.Location = New System.Drawing.Point(150, 32)
        Me.lblIPAddressList.Name = "lblIPAddressList"
        Me.lblIPAddressList.Size = New System.Drawing.Size(111, 13)
        Me.lblIPAddressList.TabIndex = 43
        Me.lblIPAddressList.Text = "Allowed IP-addresses:"
        '
        'txtIPfrom
        '
        Me.txtIPfrom.Location = New System.Drawing.Point(11, 48)
        Me.txtIPfrom.Name = "txtIPfrom"
        Me.txtIPfrom.Size = New System.Drawing.Size(124, 20)
        Me.txtIPfrom.TabIndex = 34
        '
        'txtIPto
        '
        Me.txtIPto.Location = New System.Drawing.Point(11, 91)
        Me.txtIPto.Name = "txtIPto"
        Me.txtIPto.Size = New System.Drawing.Size(124, 20)
        Me.txtIPto.TabIndex = 35
        '
        'lblIPto
        '
        Me.lblIPto.AutoSize = True
        Me.lblIPto.Location = New System.Drawing.Point(10, 75)
        Me.lblIPto.Name = "lblIPto"
        Me.lblIPto.Size = New System.Drawing.Size(23, 13)
        Me.lblIPto.TabIndex = 41
        Me.lblIPto.Text = "To:"
        '
        'cmdIPAddressAdd
        '
        Me.cmdIPAddressAdd.Enabled = False
        Me.cmdIPAddressAdd.Location = New System.Drawing.Point(11, 133)
        Me.cmdIPAddressAdd.Name = "cmdIPAddressAdd"
        Me.cmdIPAddressAdd.Size = New System.Drawing.Size(124, 23)
        Me.cmdIPAddressAdd.TabIndex = 40
        Me.cmdIPAddressAdd.Text = "Add to list -->"
        Me.cmdIPAddressAdd.UseVisualStyleBackColor = True
        '
        'cmdIPAddressRemove
        '
        Me.cmdIPAddressRemove.AutoSize = True
        Me.cmdIPAddressRemove.Location = New System.Drawing.Point(11, 170)
        Me.cmdIPAddressRemove.MinimumSize = New System.Drawing.Size(124, 24)
        Me.cmdIPAddressRemove.Name = "cmdIPAddressRemove"
        Me.cmdIPAddressRemove.Size = New System.Drawing.Size(124, 24)
        Me.cmdIPAddressRemove.TabIndex = 33
        Me.cmdIPAddressRemove.Text = "Remove selected <--"
        Me.cmdIPAddressRemove.UseVisualStyleBackColor = True
        '
        'lblIPfrom
        '
        Me.lblIPfrom.AutoSize = True
        Me.lblIPfrom.Location = New System.Drawing.Point(10, 32)
        Me.lblIPfrom.Name = "lblIPfrom"
        Me.lblIPfrom.Size = New System.Drawing.Size(33, 13)
        Me.lblIPfrom.TabIndex = 37
        Me.lblIPfrom.Text = "From:"
        '
        'txtWebListLimit
        '
        Me.txtWebListLimit.Location = New System.Drawing.Point(0, 278)
        Me.txtWebListLimit.Name = "txtWebListLimit"
        Me.txtWebListLimit.Size = New System.Drawing.Size(100, 20)
        Me.txtWebListLimit.TabIndex = 47
        Me.txtWebListLimit.Visible = False
        '
        'grpSubmitMethod
        '
        Me.grpSubmitMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSubmitMethod.Controls.Add(Me.radSubmitPOST)
        Me.grpSubmitMethod.Controls.Add(Me.radSubmitGET)
        Me.grpSubmitMethod.Location = New System.Drawing.Point(3, 104)
        Me.grpSubmitMethod.Name = "grpSubmitMethod"
        Me.grpSubmitMethod.Size = New System.Drawing.Size(473, 56)
        Me.grpSubmitMethod.TabIndex = 45
        Me.grpSubmitMethod.TabStop = False
        Me.grpSubmitMethod.Text = "Submit Method"
        '
        'radSubmitPOST
        '
        Me.radSubmitPOST.AutoSize = True
        Me.radSubmitPOST.Location = New System.Drawing.Point(111, 26)
        Me.radSubmitPOST.Name = "radSubmitPOST"
        Me.radSubmitPOST.Size = New System.Drawing.Size(54, 17)
        Me.radSubmitPOST.TabIndex = 1
        Me.radSubmitPOST.Text = "POST"
        Me.radSubmitPOST.UseVisualStyleBackColor = True
        '
        'radSubmitGET
        '
        Me.radSubmitGET.AutoSize = True
        Me.radSubmitGET.Checked = True
        Me.radSubmitGET.Location = New System.Drawing.Point(22, 24)
        Me.radSubmitGET.Name = "radSubmitGET"
        Me.radSubmitGET.Size = New System.Drawing.Size(47, 17)
        Me.radSubmitGET.TabIndex = 0
        Me.radSubmitGET.TabStop = True
        Me.radSubmitGET.Text = "GET"
        Me.radSubmitGET.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel_NumberingPlan)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(515, 622)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Panel_Phonebook)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(515, 622)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Panel_Phonebook
        '
        Me.Panel_Phonebook.Controls.Add(Me.phonebook_TabControlMain)
        Me.Panel_Phonebook.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Phonebook.Location = New System.Drawing.Point(3, 3)
        Me.Panel_Phonebook.Name = "Panel_Phonebook"
        Me.Panel_Phonebook.Size = New System.Drawing.Size(509, 616)
        Me.Panel_Phonebook.TabIndex = 24
        '
        'phonebook_TabControlMain
        '
        Me.phonebook_TabControlMain.Controls.Add(Me.phonebook_tabmaingeneral)
        Me.phonebook_TabControlMain.Controls.Add(Me.phonebook_tabmainadvanced)
        Me.phonebook_TabControlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.phonebook_TabControlMain.Location = New System.Drawing.Point(0, 0)
        Me.phonebook_TabControlMain.Multiline = True
        Me.phonebook_TabControlMain.Name = "phonebook_TabControlMain"
        Me.phonebook_TabControlMain.SelectedIndex = 0
        Me.phonebook_TabControlMain.Size = New System.Drawing.Size(509, 616)
        Me.phonebook_TabControlMain.TabIndex = 0
        '
        'phonebook_tabmaingeneral
        '
        Me.phonebook_tabmaingeneral.Controls.Add(Me.Panel_Phonebook2)
        Me.phonebook_tabmaingeneral.Location = New System.Drawing.Point(4, 22)
        Me.phonebook_tabmaingeneral.Name = "phonebook_tabmaingeneral"
        Me.phonebook_tabmaingeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.phonebook_tabmaingeneral.Size = New System.Drawing.Size(501, 590)
        Me.phonebook_tabmaingeneral.TabIndex = 0
        Me.phonebook_tabmaingeneral.Text = "Phonebooks"
        Me.phonebook_tabmaingeneral.UseVisualStyleBackColor = True
        '
        'Panel_Phonebook2
        '
        Me.Panel_Phonebook2.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Phonebook2.Controls.Add(Me.SplitContainer3)
        Me.Panel_Phonebook2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Phonebook2.Location = New System.Drawing.Point(3, 3)
        Me.Panel_Phonebook2.Margin = New System.Windows.Forms.Padding(3, 30, 3, 3)
        Me.Panel_Phonebook2.Name = "Panel_Phonebook2"
        Me.Panel_Phonebook2.Size = New System.Drawing.Size(495, 584)
        Me.Panel_Phonebook2.TabIndex = 16
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.Phonebook_lviewPhonebooks)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.Phonebook_TabControl)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Phonebook_lblNoPhonebookSelected)
        Me.SplitContainer3.Size = New System.Drawing.Size(495, 584)
        Me.SplitContainer3.SplitterDistance = 77
        Me.SplitContainer3.TabIndex = 0
        '
        'Phonebook_lviewPhonebooks
        '
        Me.Phonebook_lviewPhonebooks.AllowDrop = True
        Me.Phonebook_lviewPhonebooks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Phonebook_lviewPhonebooks.CheckBoxes = True
        Me.Phonebook_lviewPhonebooks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Header_Name_Book})
        Me.Phonebook_lviewPhonebooks.ContextMenuStrip = Me.Phonebook_ContextMenuStrip
        Me.Phonebook_lviewPhonebooks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phonebook_lviewPhonebooks.FullRowSelect = True
        Me.Phonebook_lviewPhonebooks.HideSelection = False
        Me.Phonebook_lviewPhonebooks.LabelWrap = False
        Me.Phonebook_lviewPhonebooks.Location = New System.Drawing.Point(0, 0)
        Me.Phonebook_lviewPhonebooks.MultiSelect = False
        Me.Phonebook_lviewPhonebooks.Name = "Phonebook_lviewPhonebooks"
        Me.Phonebook_lviewPhonebooks.ShowGroups = False
        Me.Phonebook_lviewPhonebooks.Size = New System.Drawing.Size(77, 584)
        Me.Phonebook_lviewPhonebooks.TabIndex = 0
        Me.Phonebook_lviewPhonebooks.UseCompatibleStateImageBehavior = False
        Me.Phonebook_lviewPhonebooks.View = System.Windows.Forms.View.Details
        '
        'Header_Name_Book
        '
        Me.Header_Name_Book.Text = "Phonebook Name"
        Me.Header_Name_Book.Width = 150
        '
        'Phonebook_ContextMenuStrip
        '
        Me.Phonebook_ContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddPhonebookToolStripMenuItem, Me.ToolStripSeparator1, Me.RemovePhonebookToolStripMenuItem})
        Me.Phonebook_ContextMenuStrip.Name = "Phonebook_ContextMenuStrip"
        Me.Phonebook_ContextMenuStrip.Size = New System.Drawing.Size(185, 54)
        '
        'AddPhonebookToolStripMenuItem
        '
        Me.AddPhonebookToolStripMenuItem.Name = "AddPhonebookToolStripMenuItem"
        Me.AddPhonebookToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.AddPhonebookToolStripMenuItem.Text = "Add New Phonebook"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        'RemovePhonebookToolStripMenuItem
        '
        Me.RemovePhonebookToolStripMenuItem.Name = "RemovePhonebookToolStripMenuItem"
        Me.RemovePhonebookToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.RemovePhonebookToolStripMenuItem.Text = "Remove Phonebook"
        '
        'Phonebook_TabControl
        '
        Me.Phonebook_TabControl.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.Phonebook_TabControl.Controls.Add(Me.GeneralPage)
        Me.Phonebook_TabControl.Controls.Add(Me.FieldPage)
        Me.Phonebook_TabControl.Controls.Add(Me.DataPage)
        Me.Phonebook_TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phonebook_TabControl.Location = New System.Drawing.Point(0, 0)
        Me.Phonebook_TabControl.Name = "Phonebook_TabControl"
        Me.Phonebook_TabControl.SelectedIndex = 0
        Me.Phonebook_TabControl.Size = New System.Drawing.Size(414, 584)
        Me.Phonebook_TabControl.TabIndex = 0
        Me.Phonebook_TabControl.Visible = False
        '
        'FieldPage
        '
        Me.FieldPage.BackColor = System.Drawing.SystemColors.Control
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldLatitude)
        Me.FieldPage.Controls.Add(Me.Phonebook_lblFieldLatitude)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldCompany)
        Me.FieldPage.Controls.Add(Me.Phonebook_lblFieldCompany)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldAddress4)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldAddress3)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldAddress2)
        Me.FieldPage.Controls.Add(Me.Phonebook_lblFieldAddress)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldAddress1)
        Me.FieldPage.Controls.Add(Me.Phonebook_cmdFieldRemove)
        Me.FieldPage.Controls.Add(Me.Phonebook_cmdFieldAdd)
        Me.FieldPage.Controls.Add(Me.Phonebook_lviewFieldPhone)
        Me.FieldPage.Controls.Add(Me.Phonebook_lblFieldPhone)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldID)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldTSAPIServer)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldEmail)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldName3)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldName2)
        Me.FieldPage.Controls.Add(Me.Phonebook_cboFieldName1)
        Me.FieldPage.Controls.Add(Me.Phonebook_lblID)
        Me.FieldPage.Controls.Add(Me.Phonebook_lblFieldTSAPIServer)
        Me.FieldPage.Controls.Add(Me.Phonebook_lblEmail)
        Me.FieldPage.Controls.Add(Me.Phonebook_lblFieldName)
        Me.FieldPage.Location = New System.Drawing.Point(4, 25)
        Me.FieldPage.Name = "FieldPage"
        Me.FieldPage.Size = New System.Drawing.Size(406, 555)
        Me.FieldPage.TabIndex = 1
        Me.FieldPage.Text = "Fields"
        Me.FieldPage.UseVisualStyleBackColor = True
        '
        'Phonebook_cboFieldLatitude
        '
        Me.Phonebook_cboFieldLatitude.FormattingEnabled = True
        Me.Phonebook_cboFieldLatitude.Location = New System.Drawing.Point(21, 390)
        Me.Phonebook_cboFieldLatitude.Name = "Phonebook_cboFieldLatitude"
        Me.Phonebook_cboFieldLatitude.Size = New System.Drawing.Size(144, 21)
        Me.Phonebook_cboFieldLatitude.TabIndex = 26
        '
        'Phonebook_lblFieldLatitude
        '
        Me.Phonebook_lblFieldLatitude.AutoSize = True
        Me.Phonebook_lblFieldLatitude.Location = New System.Drawing.Point(19, 376)
        Me.Phonebook_lblFieldLatitude.Name = "Phonebook_lblFieldLatitude"
        Me.Phonebook_lblFieldLatitude.Size = New System.Drawing.Size(124, 13)
        Me.Phonebook_lblFieldLatitude.TabIndex = 25
        Me.Phonebook_lblFieldLatitude.Text = "Google Latitude User ID:"
        '
        'Phonebook_cboFieldCompany
        '
        Me.Phonebook_cboFieldCompany.FormattingEnabled = True
        Me.Phonebook_cboFieldCompany.Location = New System.Drawing.Point(20, 277)
        Me.Phonebook_cboFieldCompany.Name = "Phonebook_cboFieldCompany"
        Me.Phonebook_cboFieldCompany.Size = New System.Drawing.Size(144, 21)
        Me.Phonebook_cboFieldCompany.TabIndex = 24
        '
        'Phonebook_lblFieldCompany
        '
        Me.Phonebook_lblFieldCompany.AutoSize = True
        Me.Phonebook_lblFieldCompany.Location = New System.Drawing.Point(18, 263)
        Me.Phonebook_lblFieldCompany.Name = "Phonebook_lblFieldCompany"
        Me.Phonebook_lblFieldCompany.Size = New System.Drawing.Size(53, 13)
        Me.Phonebook_lblFieldCompany.TabIndex = 23
        Me.Phonebook_lblFieldCompany.Text = "company:"
        '
        'Phonebook_cboFieldAddress4
        '
        Me.Phonebook_cboFieldAddress4.FormattingEnabled = True
        Me.Phonebook_cboFieldAddress4.Location = New System.Drawing.Point(189, 357)
        Me.Phonebook_cboFieldAddress4.Name = "Phonebook_cboFieldAddress4"
        Me.Phonebook_cboFieldAddress4.Size = New System.Drawing.Size(143, 21)
        Me.Phonebook_cboFieldAddress4.TabIndex = 22
        '
        'Phonebook_cboFieldAddress3
        '
        Me.Phonebook_cboFieldAddress3.FormattingEnabled = True
        Me.Phonebook_cboFieldAddress3.Location = New System.Drawing.Point(189, 330)
        Me.Phonebook_cboFieldAddress3.Name = "Phonebook_cboFieldAddress3"
        Me.Phonebook_cboFieldAddress3.Size = New System.Drawing.Size(143, 21)
        Me.Phonebook_cboFieldAddress3.TabIndex = 21
        '
        'Phonebook_cboFieldAddress2
        '
        Me.Phonebook_cboFieldAddress2.FormattingEnabled = True
        Me.Phonebook_cboFieldAddress2.Location = New System.Drawing.Point(189, 303)
        Me.Phonebook_cboFieldAddress2.Name = "Phonebook_cboFieldAddress2"
        Me.Phonebook_cboFieldAddress2.Size = New System.Drawing.Size(143, 21)
        Me.Phonebook_cboFieldAddress2.TabIndex = 20
        '
        'Phonebook_lblFieldAddress
        '
        Me.Phonebook_lblFieldAddress.AutoSize = True
        Me.Phonebook_lblFieldAddress.Location = New System.Drawing.Point(186, 263)
        Me.Phonebook_lblFieldAddress.Name = "Phonebook_lblFieldAddress"
        Me.Phonebook_lblFieldAddress.Size = New System.Drawing.Size(45, 13)
        Me.Phonebook_lblFieldAddress.TabIndex = 19
        Me.Phonebook_lblFieldAddress.Text = "Address"
        '
        'Phonebook_cboFieldAddress1
        '
        Me.Phonebook_cboFieldAddress1.FormattingEnabled = True
        Me.Phonebook_cboFieldAddress1.Location = New System.Drawing.Point(189, 277)
        Me.Phonebook_cboFieldAddress1.Name = "Phonebook_cboFieldAddress1"
        Me.Phonebook_cboFieldAddress1.Size = New System.Drawing.Size(143, 21)
        Me.Phonebook_cboFieldAddress1.TabIndex = 18
        '
        'Phonebook_cmdFieldRemove
        '
        Me.Phonebook_cmdFieldRemove.Enabled = False
        Me.Phonebook_cmdFieldRemove.Location = New System.Drawing.Point(181, 178)
        Me.Phonebook_cmdFieldRemove.Name = "Phonebook_cmdFieldRemove"
        Me.Phonebook_cmdFieldRemove.Size = New System.Drawing.Size(92, 23)
        Me.Phonebook_cmdFieldRemove.TabIndex = 17
        Me.Phonebook_cmdFieldRemove.Text = "remove"
        Me.Phonebook_cmdFieldRemove.UseVisualStyleBackColor = True
        '
        'Phonebook_cmdFieldAdd
        '
        Me.Phonebook_cmdFieldAdd.Location = New System.Drawing.Point(180, 149)
        Me.Phonebook_cmdFieldAdd.Name = "Phonebook_cmdFieldAdd"
        Me.Phonebook_cmdFieldAdd.Size = New System.Drawing.Size(93, 23)
        Me.Phonebook_cmdFieldAdd.TabIndex = 16
        Me.Phonebook_cmdFieldAdd.Text = "add"
        Me.Phonebook_cmdFieldAdd.UseVisualStyleBackColor = True
        '
        'Phonebook_lviewFieldPhone
        '
        Me.Phonebook_lviewFieldPhone.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnName})
        Me.Phonebook_lviewFieldPhone.FullRowSelect = True
        Me.Phonebook_lviewFieldPhone.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.Phonebook_lviewFieldPhone.Location = New System.Drawing.Point(21, 152)
        Me.Phonebook_lviewFieldPhone.Name = "Phonebook_lviewFieldPhone"
        Me.Phonebook_lviewFieldPhone.Size = New System.Drawing.Size(153, 82)
        Me.Phonebook_lviewFieldPhone.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.Phonebook_lviewFieldPhone.TabIndex = 15
        Me.Phonebook_lviewFieldPhone.UseCompatibleStateImageBehavior = False
        Me.Phonebook_lviewFieldPhone.View = System.Windows.Forms.View.Details
        '
        'ColumnName
        '
        Me.ColumnName.Width = 140
        '
        'Phonebook_lblFieldPhone
        '
        Me.Phonebook_lblFieldPhone.AutoSize = True
        Me.Phonebook_lblFieldPhone.Location = New System.Drawing.Point(19, 137)
        Me.Phonebook_lblFieldPhone.Name = "Phonebook_lblFieldPhone"
        Me.Phonebook_lblFieldPhone.Size = New System.Drawing.Size(40, 13)
        Me.Phonebook_lblFieldPhone.TabIndex = 14
        Me.Phonebook_lblFieldPhone.Text = "phone:"
        '
        'Phonebook_cboFieldID
        '
        Me.Phonebook_cboFieldID.FormattingEnabled = True
        Me.Phonebook_cboFieldID.Location = New System.Drawing.Point(20, 352)
        Me.Phonebook_cboFieldID.Name = "Phonebook_cboFieldID"
        Me.Phonebook_cboFieldID.Size = New System.Drawing.Size(143, 21)
        Me.Phonebook_cboFieldID.TabIndex = 11
        '
        'Phonebook_cboFieldTSAPIServer
        '
        Me.Phonebook_cboFieldTSAPIServer.FormattingEnabled = True
        Me.Phonebook_cboFieldTSAPIServer.Location = New System.Drawing.Point(21, 446)
        Me.Phonebook_cboFieldTSAPIServer.Name = "Phonebook_cboFieldTSAPIServer"
        Me.Phonebook_cboFieldTSAPIServer.Size = New System.Drawing.Size(144, 21)
        Me.Phonebook_cboFieldTSAPIServer.TabIndex = 10
        Me.Phonebook_cboFieldTSAPIServer.Visible = False
        '
        'Phonebook_cboFieldEmail
        '
        Me.Phonebook_cboFieldEmail.FormattingEnabled = True
        Me.Phonebook_cboFieldEmail.Location = New System.Drawing.Point(20, 313)
        Me.Phonebook_cboFieldEmail.Name = "Phonebook_cboFieldEmail"
        Me.Phonebook_cboFieldEmail.Size = New System.Drawing.Size(143, 21)
        Me.Phonebook_cboFieldEmail.TabIndex = 9
        '
        'Phonebook_cboFieldName3
        '
        Me.Phonebook_cboFieldName3.FormattingEnabled = True
        Me.Phonebook_cboFieldName3.Location = New System.Drawing.Point(20, 92)
        Me.Phonebook_cboFieldName3.Name = "Phonebook_cboFieldName3"
        Me.Phonebook_cboFieldName3.Size = New System.Drawing.Size(152, 21)
        Me.Phonebook_cboFieldName3.TabIndex = 7
        '
        'Phonebook_cboFieldName2
        '
        Me.Phonebook_cboFieldName2.FormattingEnabled = True
        Me.Phonebook_cboFieldName2.Location = New System.Drawing.Point(20, 65)
        Me.Phonebook_cboFieldName2.Name = "Phonebook_cboFieldName2"
        Me.Phonebook_cboFieldName2.Size = New System.Drawing.Size(152, 21)
        Me.Phonebook_cboFieldName2.TabIndex = 6
        '
        'Phonebook_cboFieldName1
        '
        Me.Phonebook_cboFieldName1.FormattingEnabled = True
        Me.Phonebook_cboFieldName1.Location = New System.Drawing.Point(20, 39)
        Me.Phonebook_cboFieldName1.Name = "Phonebook_cboFieldName1"
        Me.Phonebook_cboFieldName1.Size = New System.Drawing.Size(152, 21)
        Me.Phonebook_cboFieldName1.TabIndex = 5
        '
        'Phonebook_lblID
        '
        Me.Phonebook_lblID.AutoSize = True
        Me.Phonebook_lblID.Location = New System.Drawing.Point(17, 337)
        Me.Phonebook_lblID.Name = "Phonebook_lblID"
        Me.Phonebook_lblID.Size = New System.Drawing.Size(18, 13)
        Me.Phonebook_lblID.TabIndex = 4
        Me.Phonebook_lblID.Text = "id:"
        '
        'Phonebook_lblFieldTSAPIServer
        '
        Me.Phonebook_lblFieldTSAPIServer.AutoSize = True
        Me.Phonebook_lblFieldTSAPIServer.Location = New System.Drawing.Point(19, 432)
        Me.Phonebook_lblFieldTSAPIServer.Name = "Phonebook_lblFieldTSAPIServer"
        Me.Phonebook_lblFieldTSAPIServer.Size = New System.Drawing.Size(64, 13)
        Me.Phonebook_lblFieldTSAPIServer.TabIndex = 3
        Me.Phonebook_lblFieldTSAPIServer.Text = "tsapi-server:"
        Me.Phonebook_lblFieldTSAPIServer.Visible = False
        '
        'Phonebook_lblEmail
        '
        Me.Phonebook_lblEmail.AutoSize = True
        Me.Phonebook_lblEmail.Location = New System.Drawing.Point(17, 299)
        Me.Phonebook_lblEmail.Name = "Phonebook_lblEmail"
        Me.Phonebook_lblEmail.Size = New System.Drawing.Size(34, 13)
        Me.Phonebook_lblEmail.TabIndex = 2
        Me.Phonebook_lblEmail.Text = "email:"
        '
        'Phonebook_lblFieldName
        '
        Me.Phonebook_lblFieldName.AutoSize = True
        Me.Phonebook_lblFieldName.Location = New System.Drawing.Point(17, 25)
        Me.Phonebook_lblFieldName.Name = "Phonebook_lblFieldName"
        Me.Phonebook_lblFieldName.Size = New System.Drawing.Size(36, 13)
        Me.Phonebook_lblFieldName.TabIndex = 0
        Me.Phonebook_lblFieldName.Text = "name:"
        '
        'DataPage
        '
        Me.DataPage.Controls.Add(Me.Phonebook_pnlData)
        Me.DataPage.Location = New System.Drawing.Point(4, 25)
        Me.DataPage.Name = "DataPage"
        Me.DataPage.Size = New System.Drawing.Size(406, 555)
        Me.DataPage.TabIndex = 2
        Me.DataPage.Text = "Data Preview"
        Me.DataPage.UseVisualStyleBackColor = True
        '
        'Phonebook_pnlData
        '
        Me.Phonebook_pnlData.BackColor = System.Drawing.Color.Transparent
        Me.Phonebook_pnlData.Controls.Add(Me.Phonebook_cmdReadData)
        Me.Phonebook_pnlData.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Phonebook_pnlData.Location = New System.Drawing.Point(0, 520)
        Me.Phonebook_pnlData.MinimumSize = New System.Drawing.Size(1, 35)
        Me.Phonebook_pnlData.Name = "Phonebook_pnlData"
        Me.Phonebook_pnlData.Size = New System.Drawing.Size(406, 35)
        Me.Phonebook_pnlData.TabIndex = 0
        '
        'Phonebook_cmdReadData
        '
        Me.Phonebook_cmdReadData.Location = New System.Drawing.Point(18, 5)
        Me.Phonebook_cmdReadData.Name = "Phonebook_cmdReadData"
        Me.Phonebook_cmdReadData.Size = New System.Drawing.Size(130, 25)
        Me.Phonebook_cmdReadData.TabIndex = 0
        Me.Phonebook_cmdReadData.Text = "Reload Contacts"
        Me.Phonebook_cmdReadData.UseVisualStyleBackColor = True
        '
        'Phonebook_lblNoPhonebookSelected
        '
        Me.Phonebook_lblNoPhonebookSelected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phonebook_lblNoPhonebookSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Phonebook_lblNoPhonebookSelected.ForeColor = System.Drawing.Color.Gainsboro
        Me.Phonebook_lblNoPhonebookSelected.Location = New System.Drawing.Point(0, 0)
        Me.Phonebook_lblNoPhonebookSelected.Name = "Phonebook_lblNoPhonebookSelected"
        Me.Phonebook_lblNoPhonebookSelected.Size = New System.Drawing.Size(414, 584)
        Me.Phonebook_lblNoPhonebookSelected.TabIndex = 2
        Me.Phonebook_lblNoPhonebookSelected.Text = "No profile selected"
        Me.Phonebook_lblNoPhonebookSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'phonebook_tabmainadvanced
        '
        Me.phonebook_tabmainadvanced.Controls.Add(Me.Phonebook_grpMatchMethod)
        Me.phonebook_tabmainadvanced.Controls.Add(Me.NumberingPlan_grpDepartment)
        Me.phonebook_tabmainadvanced.Controls.Add(Me.Phonebook_grpBestMatch)
        Me.phonebook_tabmainadvanced.Controls.Add(Me.Phonebook_grpRefresh)
        Me.phonebook_tabmainadvanced.Controls.Add(Me.Phonebook_grpIntWeb)
        Me.phonebook_tabmainadvanced.Location = New System.Drawing.Point(4, 22)
        Me.phonebook_tabmainadvanced.Name = "phonebook_tabmainadvanced"
        Me.phonebook_tabmainadvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.phonebook_tabmainadvanced.Size = New System.Drawing.Size(501, 590)
        Me.phonebook_tabmainadvanced.TabIndex = 1
        Me.phonebook_tabmainadvanced.Text = "Advanced"
        Me.phonebook_tabmainadvanced.UseVisualStyleBackColor = True
        '
        'Phonebook_grpMatchMethod
        '
        Me.Phonebook_grpMatchMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_grpMatchMethod.Controls.Add(Me.Phonebook_cboMatchMethod)
        Me.Phonebook_grpMatchMethod.Location = New System.Drawing.Point(312, 196)
        Me.Phonebook_grpMatchMethod.Name = "Phonebook_grpMatchMethod"
        Me.Phonebook_grpMatchMethod.Size = New System.Drawing.Size(178, 66)
        Me.Phonebook_grpMatchMethod.TabIndex = 5
        Me.Phonebook_grpMatchMethod.TabStop = False
        Me.Phonebook_grpMatchMethod.Text = "Best Match"
        '
        'Phonebook_cboMatchMethod
        '
        Me.Phonebook_cboMatchMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_cboMatchMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Phonebook_cboMatchMethod.FormattingEnabled = True
        Me.Phonebook_cboMatchMethod.Location = New System.Drawing.Point(7, 28)
        Me.Phonebook_cboMatchMethod.MaxDropDownItems = 15
        Me.Phonebook_cboMatchMethod.Name = "Phonebook_cboMatchMethod"
        Me.Phonebook_cboMatchMethod.Size = New System.Drawing.Size(162, 21)
        Me.Phonebook_cboMatchMethod.TabIndex = 0
        '
        'NumberingPlan_grpDepartment
        '
        Me.NumberingPlan_grpDepartment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.Panel3)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.NumberingPlan_chkDepUseNumberPlan)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.NumberingPlan_lstDep)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.NumberingPlan_cmdDepNumberPlan)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.NumberingPlan_cmdDepRemove)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.NumberingPlan_cmdDepAdd)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.NumberingPlan_lblDepList)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.NumberingPlan_lblDepID)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.Numberingplan_cboDepID)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.NumberingPlan_txtDep)
        Me.NumberingPlan_grpDepartment.Controls.Add(Me.NumberingPlan_lblDep)
        Me.NumberingPlan_grpDepartment.Location = New System.Drawing.Point(9, 269)
        Me.NumberingPlan_grpDepartment.Name = "NumberingPlan_grpDepartment"
        Me.NumberingPlan_grpDepartment.Size = New System.Drawing.Size(482, 306)
        Me.NumberingPlan_grpDepartment.TabIndex = 4
        Me.NumberingPlan_grpDepartment.TabStop = False
        Me.NumberingPlan_grpDepartment.Text = "Dept"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Location = New System.Drawing.Point(14, 70)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(460, 4)
        Me.Panel3.TabIndex = 60
        '
        'NumberingPlan_chkDepUseNumberPlan
        '
        Me.NumberingPlan_chkDepUseNumberPlan.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.NumberingPlan_chkDepUseNumberPlan.AutoSize = True
        Me.NumberingPlan_chkDepUseNumberPlan.Location = New System.Drawing.Point(310, 36)
        Me.NumberingPlan_chkDepUseNumberPlan.Name = "NumberingPlan_chkDepUseNumberPlan"
        Me.NumberingPlan_chkDepUseNumberPlan.Size = New System.Drawing.Size(15, 14)
        Me.NumberingPlan_chkDepUseNumberPlan.TabIndex = 59
        Me.NumberingPlan_chkDepUseNumberPlan.UseVisualStyleBackColor = True
        '
        'NumberingPlan_lstDep
        '
        Me.NumberingPlan_lstDep.AllowDrop = True
        Me.NumberingPlan_lstDep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NumberingPlan_lstDep.FormattingEnabled = True
        Me.NumberingPlan_lstDep.Location = New System.Drawing.Point(181, 101)
        Me.NumberingPlan_lstDep.Name = "NumberingPlan_lstDep"
        Me.NumberingPlan_lstDep.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.NumberingPlan_lstDep.Size = New System.Drawing.Size(291, 199)
        Me.NumberingPlan_lstDep.Sorted = True
        Me.NumberingPlan_lstDep.TabIndex = 52
        '
        'NumberingPlan_cmdDepNumberPlan
        '
        Me.NumberingPlan_cmdDepNumberPlan.Enabled = False
        Me.NumberingPlan_cmdDepNumberPlan.Location = New System.Drawing.Point(331, 32)
        Me.NumberingPlan_cmdDepNumberPlan.Name = "NumberingPlan_cmdDepNumberPlan"
        Me.NumberingPlan_cmdDepNumberPlan.Size = New System.Drawing.Size(141, 23)
        Me.NumberingPlan_cmdDepNumberPlan.TabIndex = 58
        Me.NumberingPlan_cmdDepNumberPlan.Text = "Numbering Plan..."
        Me.NumberingPlan_cmdDepNumberPlan.UseVisualStyleBackColor = True
        '
        'NumberingPlan_cmdDepRemove
        '
        Me.NumberingPlan_cmdDepRemove.AutoSize = True
        Me.NumberingPlan_cmdDepRemove.Enabled = False
        Me.NumberingPlan_cmdDepRemove.Location = New System.Drawing.Point(14, 127)
        Me.NumberingPlan_cmdDepRemove.MinimumSize = New System.Drawing.Size(123, 24)
        Me.NumberingPlan_cmdDepRemove.Name = "NumberingPlan_cmdDepRemove"
        Me.NumberingPlan_cmdDepRemove.Size = New System.Drawing.Size(148, 24)
        Me.NumberingPlan_cmdDepRemove.TabIndex = 50
        Me.NumberingPlan_cmdDepRemove.Text = "Remove selected <--"
        Me.NumberingPlan_cmdDepRemove.UseVisualStyleBackColor = True
        '
        'NumberingPlan_cmdDepAdd
        '
        Me.NumberingPlan_cmdDepAdd.Enabled = False
        Me.NumberingPlan_cmdDepAdd.Location = New System.Drawing.Point(14, 98)
        Me.NumberingPlan_cmdDepAdd.Name = "NumberingPlan_cmdDepAdd"
        Me.NumberingPlan_cmdDepAdd.Size = New System.Drawing.Size(148, 23)
        Me.NumberingPlan_cmdDepAdd.TabIndex = 51
        Me.NumberingPlan_cmdDepAdd.Text = "Add to list -->"
        Me.NumberingPlan_cmdDepAdd.UseVisualStyleBackColor = True
        '
        'NumberingPlan_lblDepList
        '
        Me.NumberingPlan_lblDepList.AutoSize = True
        Me.NumberingPlan_lblDepList.Location = New System.Drawing.Point(178, 85)
        Me.NumberingPlan_lblDepList.Name = "NumberingPlan_lblDepList"
        Me.NumberingPlan_lblDepList.Size = New System.Drawing.Size(101, 13)
        Me.NumberingPlan_lblDepList.TabIndex = 53
        Me.NumberingPlan_lblDepList.Text = "All home addresses:"
        '
        'NumberingPlan_lblDepID
        '
        Me.NumberingPlan_lblDepID.AutoSize = True
        Me.NumberingPlan_lblDepID.Location = New System.Drawing.Point(12, 19)
        Me.NumberingPlan_lblDepID.Name = "NumberingPlan_lblDepID"
        Me.NumberingPlan_lblDepID.Size = New System.Drawing.Size(30, 13)
        Me.NumberingPlan_lblDepID.TabIndex = 55
        Me.NumberingPlan_lblDepID.Text = "Dep:"
        '
        'Numberingplan_cboDepID
        '
        Me.Numberingplan_cboDepID.FormattingEnabled = True
        Me.Numberingplan_cboDepID.Location = New System.Drawing.Point(13, 34)
        Me.Numberingplan_cboDepID.Name = "Numberingplan_cboDepID"
        Me.Numberingplan_cboDepID.Size = New System.Drawing.Size(58, 21)
        Me.Numberingplan_cboDepID.TabIndex = 54
        '
        'NumberingPlan_txtDep
        '
        Me.NumberingPlan_txtDep.Location = New System.Drawing.Point(77, 35)
        Me.NumberingPlan_txtDep.Name = "NumberingPlan_txtDep"
        Me.NumberingPlan_txtDep.Size = New System.Drawing.Size(201, 20)
        Me.NumberingPlan_txtDep.TabIndex = 49
        '
        'NumberingPlan_lblDep
        '
        Me.NumberingPlan_lblDep.AutoSize = True
        Me.NumberingPlan_lblDep.Location = New System.Drawing.Point(74, 19)
        Me.NumberingPlan_lblDep.Name = "NumberingPlan_lblDep"
        Me.NumberingPlan_lblDep.Size = New System.Drawing.Size(30, 13)
        Me.NumberingPlan_lblDep.TabIndex = 48
        Me.NumberingPlan_lblDep.Text = "Dep:"
        '
        'Phonebook_grpBestMatch
        '
        Me.Phonebook_grpBestMatch.Controls.Add(Me.Phonebook_chkBestMatch)
        Me.Phonebook_grpBestMatch.Controls.Add(Me.Phonebook_lblBestMatch)
        Me.Phonebook_grpBestMatch.Controls.Add(Me.Phonebook_cboBestMatch)
        Me.Phonebook_grpBestMatch.Location = New System.Drawing.Point(9, 196)
        Me.Phonebook_grpBestMatch.Name = "Phonebook_grpBestMatch"
        Me.Phonebook_grpBestMatch.Size = New System.Drawing.Size(297, 66)
        Me.Phonebook_grpBestMatch.TabIndex = 3
        Me.Phonebook_grpBestMatch.TabStop = False
        Me.Phonebook_grpBestMatch.Text = "Best Match"
        '
        'Phonebook_chkBestMatch
        '
        Me.Phonebook_chkBestMatch.AutoSize = True
        Me.Phonebook_chkBestMatch.Location = New System.Drawing.Point(19, 32)
        Me.Phonebook_chkBestMatch.Name = "Phonebook_chkBestMatch"
        Me.Phonebook_chkBestMatch.Size = New System.Drawing.Size(56, 17)
        Me.Phonebook_chkBestMatch.TabIndex = 3
        Me.Phonebook_chkBestMatch.Text = "Active"
        Me.Phonebook_chkBestMatch.UseVisualStyleBackColor = True
        '
        'Phonebook_lblBestMatch
        '
        Me.Phonebook_lblBestMatch.AutoSize = True
        Me.Phonebook_lblBestMatch.Enabled = False
        Me.Phonebook_lblBestMatch.Location = New System.Drawing.Point(147, 16)
        Me.Phonebook_lblBestMatch.Name = "Phonebook_lblBestMatch"
        Me.Phonebook_lblBestMatch.Size = New System.Drawing.Size(126, 13)
        Me.Phonebook_lblBestMatch.TabIndex = 1
        Me.Phonebook_lblBestMatch.Text = "No. of DDI digits ignored:"
        '
        'Phonebook_cboBestMatch
        '
        Me.Phonebook_cboBestMatch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Phonebook_cboBestMatch.Enabled = False
        Me.Phonebook_cboBestMatch.FormattingEnabled = True
        Me.Phonebook_cboBestMatch.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.Phonebook_cboBestMatch.Location = New System.Drawing.Point(150, 32)
        Me.Phonebook_cboBestMatch.MaxDropDownItems = 15
        Me.Phonebook_cboBestMatch.Name = "Phonebook_cboBestMatch"
        Me.Phonebook_cboBestMatch.Size = New System.Drawing.Size(128, 21)
        Me.Phonebook_cboBestMatch.TabIndex = 0
        '
        'Phonebook_grpRefresh
        '
        Me.Phonebook_grpRefresh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_grpRefresh.Controls.Add(Me.Phonebook_chkRefresh)
        Me.Phonebook_grpRefresh.Controls.Add(Me.Phonebook_cmdRefresh)
        Me.Phonebook_grpRefresh.Controls.Add(Me.Phonebook_lblRefresh)
        Me.Phonebook_grpRefresh.Controls.Add(Me.Phonebook_cboRefresh)
        Me.Phonebook_grpRefresh.Location = New System.Drawing.Point(9, 7)
        Me.Phonebook_grpRefresh.Name = "Phonebook_grpRefresh"
        Me.Phonebook_grpRefresh.Size = New System.Drawing.Size(481, 80)
        Me.Phonebook_grpRefresh.TabIndex = 2
        Me.Phonebook_grpRefresh.TabStop = False
        Me.Phonebook_grpRefresh.Text = "Contact Data Reload"
        '
        'Phonebook_chkRefresh
        '
        Me.Phonebook_chkRefresh.AutoSize = True
        Me.Phonebook_chkRefresh.Location = New System.Drawing.Point(19, 34)
        Me.Phonebook_chkRefresh.Name = "Phonebook_chkRefresh"
        Me.Phonebook_chkRefresh.Size = New System.Drawing.Size(105, 17)
        Me.Phonebook_chkRefresh.TabIndex = 3
        Me.Phonebook_chkRefresh.Text = "Automatic reload"
        Me.Phonebook_chkRefresh.UseVisualStyleBackColor = True
        '
        'Phonebook_cmdRefresh
        '
        Me.Phonebook_cmdRefresh.Location = New System.Drawing.Point(331, 30)
        Me.Phonebook_cmdRefresh.Name = "Phonebook_cmdRefresh"
        Me.Phonebook_cmdRefresh.Size = New System.Drawing.Size(141, 23)
        Me.Phonebook_cmdRefresh.TabIndex = 2
        Me.Phonebook_cmdRefresh.Text = "Reload now"
        Me.Phonebook_cmdRefresh.UseVisualStyleBackColor = True
        '
        'Phonebook_lblRefresh
        '
        Me.Phonebook_lblRefresh.AutoSize = True
        Me.Phonebook_lblRefresh.Enabled = False
        Me.Phonebook_lblRefresh.Location = New System.Drawing.Point(147, 16)
        Me.Phonebook_lblRefresh.Name = "Phonebook_lblRefresh"
        Me.Phonebook_lblRefresh.Size = New System.Drawing.Size(80, 13)
        Me.Phonebook_lblRefresh.TabIndex = 1
        Me.Phonebook_lblRefresh.Text = "Refresh Period:"
        '
        'Phonebook_cboRefresh
        '
        Me.Phonebook_cboRefresh.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Phonebook_cboRefresh.Enabled = False
        Me.Phonebook_cboRefresh.FormattingEnabled = True
        Me.Phonebook_cboRefresh.Items.AddRange(New Object() {"1 min", "10 min", "30 min", "1  hour", "2  hours", "4  hours", "8  hours", "12 hours", "1  day", "2  days", "3  days", "4 days", "1  week", "2 week", "1 month"})
        Me.Phonebook_cboRefresh.Location = New System.Drawing.Point(150, 32)
        Me.Phonebook_cboRefresh.MaxDropDownItems = 15
        Me.Phonebook_cboRefresh.Name = "Phonebook_cboRefresh"
        Me.Phonebook_cboRefresh.Size = New System.Drawing.Size(128, 21)
        Me.Phonebook_cboRefresh.TabIndex = 0
        '
        'Phonebook_grpIntWeb
        '
        Me.Phonebook_grpIntWeb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_grpIntWeb.Controls.Add(Me.phonebook_cmdCacheDelete)
        Me.Phonebook_grpIntWeb.Controls.Add(Me.Phonebook_lblTimeout)
        Me.Phonebook_grpIntWeb.Controls.Add(Me.Phonebook_cboTimeout)
        Me.Phonebook_grpIntWeb.Controls.Add(Me.phonebook_cmdListCountries)
        Me.Phonebook_grpIntWeb.Controls.Add(Me.Phonebook_cboIntWebBook)
        Me.Phonebook_grpIntWeb.Controls.Add(Me.Phonebook_lblIntWebBook)
        Me.Phonebook_grpIntWeb.Controls.Add(Me.Phonebook_chkIntWeb)
        Me.Phonebook_grpIntWeb.Location = New System.Drawing.Point(9, 93)
        Me.Phonebook_grpIntWeb.Name = "Phonebook_grpIntWeb"
        Me.Phonebook_grpIntWeb.Size = New System.Drawing.Size(481, 97)
        Me.Phonebook_grpIntWeb.TabIndex = 1
        Me.Phonebook_grpIntWeb.TabStop = False
        Me.Phonebook_grpIntWeb.Text = "International Web Lookup"
        '
        'phonebook_cmdCacheDelete
        '
        Me.phonebook_cmdCacheDelete.Enabled = False
        Me.phonebook_cmdCacheDelete.Location = New System.Drawing.Point(331, 57)
        Me.phonebook_cmdCacheDelete.Name = "phonebook_cmdCacheDelete"
        Me.phonebook_cmdCacheDelete.Size = New System.Drawing.Size(141, 23)
        Me.phonebook_cmdCacheDelete.TabIndex = 8
        Me.phonebook_cmdCacheDelete.Text = "Delete Cache"
        Me.phonebook_cmdCacheDelete.UseVisualStyleBackColor = True
        '
        'Phonebook_lblTimeout
        '
        Me.Phonebook_lblTimeout.AutoSize = True
        Me.Phonebook_lblTimeout.Enabled = False
        Me.Phonebook_lblTimeout.Location = New System.Drawing.Point(147, 18)
        Me.Phonebook_lblTimeout.Name = "Phonebook_lblTimeout"
    End Sub
End Class
