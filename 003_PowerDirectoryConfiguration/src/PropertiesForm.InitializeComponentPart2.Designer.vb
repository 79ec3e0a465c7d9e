Partial Public Class PropertiesForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertiesForm))
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.ShowLines = False
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(119, 635)
        Me.TreeView1.TabIndex = 0
        Me.ImageList32.ImageStream = CType(resources.GetObject("ImageList32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList32.TransparentColor = System.Drawing.Color.Black
        Me.ImageList32.Images.SetKeyName(0, "WARNING")
        Me.ImageList32.Images.SetKeyName(1, "OK")
        Me.ImageList32.Images.SetKeyName(2, "UP")
        Me.ImageList32.Images.SetKeyName(3, "BOOKS")
        Me.ImageList32.Images.SetKeyName(4, "PHONE")
        Me.ImageList32.Images.SetKeyName(5, "NOK")
        Me.ImageList32.Images.SetKeyName(6, "SERVICE")
        Me.ImageList32.Images.SetKeyName(7, "TEXT")
        Me.ImageList32.Images.SetKeyName(8, "POWERDIRECTORY")
        Me.ImageList32.Images.SetKeyName(9, "SECURITY")
        Me.ImageList32.Images.SetKeyName(10, "TRACE")
        Me.ImageList32.Images.SetKeyName(11, "FOLDER")
        Me.ImageList32.Images.SetKeyName(12, "HELP")
        Me.ImageList32.Images.SetKeyName(13, "SWEDEN")
        Me.ImageList32.Images.SetKeyName(14, "FRANCE")
        Me.ImageList32.Images.SetKeyName(15, "GERMANY")
        Me.ImageList32.Images.SetKeyName(16, "GREATBRITAIN")
        Me.ImageList32.Images.SetKeyName(17, "HUNGARY")
        Me.ImageList32.Images.SetKeyName(18, "ITALY")
        Me.ImageList32.Images.SetKeyName(19, "SLOVENIA")
        Me.ImageList32.Images.SetKeyName(20, "SPAIN")
        Me.ImageList32.Images.SetKeyName(21, "FEATURE")
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 13)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(5, 635)
        Me.Panel2.TabIndex = 28
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(124, 13)
        Me.Panel1.TabIndex = 27
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage14)
        Me.TabControl1.Controls.Add(Me.TabPage16)
        Me.TabControl1.Controls.Add(Me.TabPage17)
        Me.TabControl1.Controls.Add(Me.TabPage19)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(523, 648)
        Me.TabControl1.TabIndex = 30
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel_Service)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(515, 622)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel_Service
        '
        Me.Panel_Service.Controls.Add(Me.Service_TabControl)
        Me.Panel_Service.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Service.Location = New System.Drawing.Point(3, 3)
        Me.Panel_Service.Name = "Panel_Service"
        Me.Panel_Service.Size = New System.Drawing.Size(509, 616)
        Me.Panel_Service.TabIndex = 25
        '
        'Service_TabControl
        '
        Me.Service_TabControl.Controls.Add(Me.Service_TabPageGeneral)
        Me.Service_TabControl.Controls.Add(Me.Service_TabPageHTTP)
        Me.Service_TabControl.Controls.Add(Me.Service_TabPageLDAP)
        Me.Service_TabControl.Controls.Add(Me.Service_TabPageSIP)
        Me.Service_TabControl.Controls.Add(Me.Service_TabPageExportFileServer)
        Me.Service_TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Service_TabControl.Location = New System.Drawing.Point(0, 0)
        Me.Service_TabControl.Name = "Service_TabControl"
        Me.Service_TabControl.SelectedIndex = 0
        Me.Service_TabControl.Size = New System.Drawing.Size(509, 616)
        Me.Service_TabControl.TabIndex = 20
        '
        'Service_TabPageGeneral
        '
        Me.Service_TabPageGeneral.Controls.Add(Me.Service_grp1)
        Me.Service_TabPageGeneral.Controls.Add(Me.Service_grp2)
        Me.Service_TabPageGeneral.Controls.Add(Me.Service_lblError)
        Me.Service_TabPageGeneral.Controls.Add(Me.Service_lblErrorIcon)
        Me.Service_TabPageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.Service_TabPageGeneral.Name = "Service_TabPageGeneral"
        Me.Service_TabPageGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.Service_TabPageGeneral.Size = New System.Drawing.Size(501, 590)
        Me.Service_TabPageGeneral.TabIndex = 0
        Me.Service_TabPageGeneral.Text = "General"
        Me.Service_TabPageGeneral.UseVisualStyleBackColor = True
        '
        'Service_grp1
        '
        Me.Service_grp1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Service_grp1.Controls.Add(Me.Config_pnlONOFF)
        Me.Service_grp1.Controls.Add(Me.Service_cmdStop)
        Me.Service_grp1.Controls.Add(Me.Service_cmdStart)
        Me.Service_grp1.Controls.Add(Me.Service_lblNote)
        Me.Service_grp1.Location = New System.Drawing.Point(14, 10)
        Me.Service_grp1.Name = "Service_grp1"
        Me.Service_grp1.Size = New System.Drawing.Size(475, 102)
        Me.Service_grp1.TabIndex = 10
        Me.Service_grp1.TabStop = False
        Me.Service_grp1.Text = "Service control"
        '
        'Config_pnlONOFF
        '
        Me.Config_pnlONOFF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Config_pnlONOFF.BackColor = System.Drawing.Color.Red
        Me.Config_pnlONOFF.Location = New System.Drawing.Point(434, 10)
        Me.Config_pnlONOFF.Name = "Config_pnlONOFF"
        Me.Config_pnlONOFF.Size = New System.Drawing.Size(35, 86)
        Me.Config_pnlONOFF.TabIndex = 12
        '
        'Service_cmdStop
        '
        Me.Service_cmdStop.Enabled = False
        Me.Service_cmdStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Service_cmdStop.Location = New System.Drawing.Point(104, 55)
        Me.Service_cmdStop.Name = "Service_cmdStop"
        Me.Service_cmdStop.Size = New System.Drawing.Size(75, 23)
        Me.Service_cmdStop.TabIndex = 1
        Me.Service_cmdStop.Text = "Stop"
        Me.Service_cmdStop.UseVisualStyleBackColor = True
        '
        'Service_cmdStart
        '
        Me.Service_cmdStart.Enabled = False
        Me.Service_cmdStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Service_cmdStart.Location = New System.Drawing.Point(23, 54)
        Me.Service_cmdStart.Name = "Service_cmdStart"
        Me.Service_cmdStart.Size = New System.Drawing.Size(75, 23)
        Me.Service_cmdStart.TabIndex = 0
        Me.Service_cmdStart.Text = "Start"
        Me.Service_cmdStart.UseVisualStyleBackColor = True
        '
        'Service_lblNote
        '
        Me.Service_lblNote.Location = New System.Drawing.Point(200, 32)
        Me.Service_lblNote.Name = "Service_lblNote"
        Me.Service_lblNote.Size = New System.Drawing.Size(216, 49)
        Me.Service_lblNote.TabIndex = 11
        Me.Service_lblNote.Text = "Note:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You must restart the service after you have applied your changes to" & _
    " take effect."
        '
        'Service_grp2
        '
        Me.Service_grp2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Service_grp2.Controls.Add(Me.SIP_cboMyIP)
        Me.Service_grp2.Controls.Add(Me.phonebook_txtProxy)
        Me.Service_grp2.Controls.Add(Me.phonebook_lblProxy)
        Me.Service_grp2.Controls.Add(Me.SIP_lblMyIP)
        Me.Service_grp2.Location = New System.Drawing.Point(14, 180)
        Me.Service_grp2.Name = "Service_grp2"
        Me.Service_grp2.Size = New System.Drawing.Size(475, 70)
        Me.Service_grp2.TabIndex = 18
        Me.Service_grp2.TabStop = False
        Me.Service_grp2.Text = "My Network Parameters"
        '
        'SIP_cboMyIP
        '
        Me.SIP_cboMyIP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SIP_cboMyIP.FormattingEnabled = True
        Me.SIP_cboMyIP.Location = New System.Drawing.Point(16, 37)
        Me.SIP_cboMyIP.Name = "SIP_cboMyIP"
        Me.SIP_cboMyIP.Size = New System.Drawing.Size(138, 21)
        Me.SIP_cboMyIP.TabIndex = 23
        '
        'phonebook_txtProxy
        '
        Me.phonebook_txtProxy.Location = New System.Drawing.Point(179, 37)
        Me.phonebook_txtProxy.Name = "phonebook_txtProxy"
        Me.phonebook_txtProxy.Size = New System.Drawing.Size(212, 20)
        Me.phonebook_txtProxy.TabIndex = 4
        '
        'phonebook_lblProxy
        '
        Me.phonebook_lblProxy.AutoSize = True
        Me.phonebook_lblProxy.Location = New System.Drawing.Point(177, 21)
        Me.phonebook_lblProxy.Name = "phonebook_lblProxy"
        Me.phonebook_lblProxy.Size = New System.Drawing.Size(36, 13)
        Me.phonebook_lblProxy.TabIndex = 3
        Me.phonebook_lblProxy.Text = "Proxy:"
        '
        'SIP_lblMyIP
        '
        Me.SIP_lblMyIP.AutoSize = True
        Me.SIP_lblMyIP.Location = New System.Drawing.Point(15, 21)
        Me.SIP_lblMyIP.Name = "SIP_lblMyIP"
        Me.SIP_lblMyIP.Size = New System.Drawing.Size(60, 13)
        Me.SIP_lblMyIP.TabIndex = 12
        Me.SIP_lblMyIP.Text = "IP-address:"
        '
        'Service_lblError
        '
        Me.Service_lblError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Service_lblError.Location = New System.Drawing.Point(58, 123)
        Me.Service_lblError.Name = "Service_lblError"
        Me.Service_lblError.Size = New System.Drawing.Size(431, 46)
        Me.Service_lblError.TabIndex = 8
        '
        'Service_lblErrorIcon
        '
        Me.Service_lblErrorIcon.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Service_lblErrorIcon.ImageKey = "WARNING"
        Me.Service_lblErrorIcon.ImageList = Me.ImageList32
        Me.Service_lblErrorIcon.Location = New System.Drawing.Point(19, 123)
        Me.Service_lblErrorIcon.Name = "Service_lblErrorIcon"
        Me.Service_lblErrorIcon.Size = New System.Drawing.Size(33, 37)
        Me.Service_lblErrorIcon.TabIndex = 9
        Me.Service_lblErrorIcon.Visible = False
        '
        'Service_TabPageHTTP
        '
        Me.Service_TabPageHTTP.Controls.Add(Me.Config_grpWeb)
        Me.Service_TabPageHTTP.Location = New System.Drawing.Point(4, 22)
        Me.Service_TabPageHTTP.Name = "Service_TabPageHTTP"
        Me.Service_TabPageHTTP.Padding = New System.Windows.Forms.Padding(3)
        Me.Service_TabPageHTTP.Size = New System.Drawing.Size(501, 590)
        Me.Service_TabPageHTTP.TabIndex = 1
        Me.Service_TabPageHTTP.Text = "HTTP - Server"
        Me.Service_TabPageHTTP.UseVisualStyleBackColor = True
        '
        'Config_grpWeb
        '
        Me.Config_grpWeb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Config_grpWeb.Controls.Add(Me.Config_chkHTTPServer)
        Me.Config_grpWeb.Controls.Add(Me.Config_txtPort)
        Me.Config_grpWeb.Controls.Add(Me.Config_lblPort)
        Me.Config_grpWeb.Location = New System.Drawing.Point(14, 10)
        Me.Config_grpWeb.Name = "Config_grpWeb"
        Me.Config_grpWeb.Size = New System.Drawing.Size(475, 102)
        Me.Config_grpWeb.TabIndex = 12
        Me.Config_grpWeb.TabStop = False
        Me.Config_grpWeb.Text = "http - Server"
        '
        'Config_chkHTTPServer
        '
        Me.Config_chkHTTPServer.AutoSize = True
        Me.Config_chkHTTPServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Config_chkHTTPServer.Location = New System.Drawing.Point(19, 28)
        Me.Config_chkHTTPServer.Name = "Config_chkHTTPServer"
        Me.Config_chkHTTPServer.Size = New System.Drawing.Size(62, 17)
        Me.Config_chkHTTPServer.TabIndex = 5
        Me.Config_chkHTTPServer.Text = "Active"
        Me.Config_chkHTTPServer.UseVisualStyleBackColor = True
        '
        'Config_txtPort
        '
        Me.Config_txtPort.Enabled = False
        Me.Config_txtPort.Location = New System.Drawing.Point(102, 27)
        Me.Config_txtPort.MaxLength = 5
        Me.Config_txtPort.Name = "Config_txtPort"
        Me.Config_txtPort.Size = New System.Drawing.Size(88, 20)
        Me.Config_txtPort.TabIndex = 1
        '
        'Config_lblPort
        '
        Me.Config_lblPort.AutoSize = True
        Me.Config_lblPort.Enabled = False
        Me.Config_lblPort.Location = New System.Drawing.Point(101, 12)
        Me.Config_lblPort.Name = "Config_lblPort"
        Me.Config_lblPort.Size = New System.Drawing.Size(29, 13)
        Me.Config_lblPort.TabIndex = 0
        Me.Config_lblPort.Text = "Port:"
        '
        'Service_TabPageLDAP
        '
        Me.Service_TabPageLDAP.Controls.Add(Me.Config_grpLDAP)
        Me.Service_TabPageLDAP.Location = New System.Drawing.Point(4, 22)
        Me.Service_TabPageLDAP.Name = "Service_TabPageLDAP"
        Me.Service_TabPageLDAP.Size = New System.Drawing.Size(501, 590)
        Me.Service_TabPageLDAP.TabIndex = 2
        Me.Service_TabPageLDAP.Text = "LDAP - Server"
        Me.Service_TabPageLDAP.UseVisualStyleBackColor = True
        '
        'Config_grpLDAP
        '
        Me.Config_grpLDAP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Config_grpLDAP.Controls.Add(Me.Config_chkLDAPSeparateRecord)
        Me.Config_grpLDAP.Controls.Add(Me.Config_chkLDAPServer)
        Me.Config_grpLDAP.Controls.Add(Me.Config_lblLDAPServerPort)
        Me.Config_grpLDAP.Controls.Add(Me.Config_txtLDAPServerPort)
        Me.Config_grpLDAP.Location = New System.Drawing.Point(14, 10)
        Me.Config_grpLDAP.Name = "Config_grpLDAP"
        Me.Config_grpLDAP.Size = New System.Drawing.Size(475, 102)
        Me.Config_grpLDAP.TabIndex = 13
        Me.Config_grpLDAP.TabStop = False
        Me.Config_grpLDAP.Text = "LDAP - Server"
        '
        'Config_chkLDAPSeparateRecord
        '
        Me.Config_chkLDAPSeparateRecord.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Config_chkLDAPSeparateRecord.Location = New System.Drawing.Point(109, 53)
        Me.Config_chkLDAPSeparateRecord.Name = "Config_chkLDAPSeparateRecord"
        Me.Config_chkLDAPSeparateRecord.Size = New System.Drawing.Size(360, 30)
        Me.Config_chkLDAPSeparateRecord.TabIndex = 5
        Me.Config_chkLDAPSeparateRecord.Text = "All phone types as 'phoneNumber'"
        Me.Config_chkLDAPSeparateRecord.UseVisualStyleBackColor = True
        '
        'Config_chkLDAPServer
        '
        Me.Config_chkLDAPServer.AutoSize = True
        Me.Config_chkLDAPServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Config_chkLDAPServer.Location = New System.Drawing.Point(19, 28)
        Me.Config_chkLDAPServer.Name = "Config_chkLDAPServer"
        Me.Config_chkLDAPServer.Size = New System.Drawing.Size(62, 17)
        Me.Config_chkLDAPServer.TabIndex = 4
        Me.Config_chkLDAPServer.Text = "Active"
        Me.Config_chkLDAPServer.UseVisualStyleBackColor = True
        '
        'Config_lblLDAPServerPort
        '
        Me.Config_lblLDAPServerPort.AutoSize = True
        Me.Config_lblLDAPServerPort.Enabled = False
        Me.Config_lblLDAPServerPort.Location = New System.Drawing.Point(101, 12)
        Me.Config_lblLDAPServerPort.Name = "Config_lblLDAPServerPort"
        Me.Config_lblLDAPServerPort.Size = New System.Drawing.Size(29, 13)
        Me.Config_lblLDAPServerPort.TabIndex = 3
        Me.Config_lblLDAPServerPort.Text = "Port:"
        '
        'Config_txtLDAPServerPort
        '
        Me.Config_txtLDAPServerPort.Enabled = False
        Me.Config_txtLDAPServerPort.Location = New System.Drawing.Point(102, 27)
        Me.Config_txtLDAPServerPort.MaxLength = 5
        Me.Config_txtLDAPServerPort.Name = "Config_txtLDAPServerPort"
        Me.Config_txtLDAPServerPort.Size = New System.Drawing.Size(88, 20)
        Me.Config_txtLDAPServerPort.TabIndex = 2
        '
        'Service_TabPageSIP
        '
        Me.Service_TabPageSIP.Controls.Add(Me.SIP_grpServer)
        Me.Service_TabPageSIP.Location = New System.Drawing.Point(4, 22)
        Me.Service_TabPageSIP.Name = "Service_TabPageSIP"
        Me.Service_TabPageSIP.Size = New System.Drawing.Size(501, 590)
        Me.Service_TabPageSIP.TabIndex = 3
        Me.Service_TabPageSIP.Text = "SIP - Server"
        Me.Service_TabPageSIP.UseVisualStyleBackColor = True
        '
        'SIP_grpServer
        '
        Me.SIP_grpServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SIP_grpServer.Controls.Add(Me.SIP_chkSIPServer)
        Me.SIP_grpServer.Controls.Add(Me.SIP_lblMyRegistrar)
        Me.SIP_grpServer.Controls.Add(Me.SIP_txtMyRegistrar)
        Me.SIP_grpServer.Controls.Add(Me.SIP_txtRegistrarPort)
        Me.SIP_grpServer.Controls.Add(Me.SIP_txtMyRegistrarPort)
        Me.SIP_grpServer.Controls.Add(Me.SIP_lblRegistrarPort)
        Me.SIP_grpServer.Controls.Add(Me.SIP_lblMyRegistrarPort)
        Me.SIP_grpServer.Controls.Add(Me.SIP_txtRegistrar)
        Me.SIP_grpServer.Controls.Add(Me.SIP_lblRegistrar)
        Me.SIP_grpServer.Location = New System.Drawing.Point(14, 10)
        Me.SIP_grpServer.Name = "SIP_grpServer"
        Me.SIP_grpServer.Size = New System.Drawing.Size(475, 102)
        Me.SIP_grpServer.TabIndex = 10
        Me.SIP_grpServer.TabStop = False
        Me.SIP_grpServer.Text = "SIP - Server"
        '
        'SIP_chkSIPServer
        '
        Me.SIP_chkSIPServer.AutoSize = True
        Me.SIP_chkSIPServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SIP_chkSIPServer.Location = New System.Drawing.Point(19, 28)
        Me.SIP_chkSIPServer.Name = "SIP_chkSIPServer"
        Me.SIP_chkSIPServer.Size = New System.Drawing.Size(62, 17)
        Me.SIP_chkSIPServer.TabIndex = 25
        Me.SIP_chkSIPServer.Text = "Active"
        Me.SIP_chkSIPServer.UseVisualStyleBackColor = True
        '
        'SIP_lblMyRegistrar
        '
        Me.SIP_lblMyRegistrar.AutoSize = True
        Me.SIP_lblMyRegistrar.Enabled = False
        Me.SIP_lblMyRegistrar.Location = New System.Drawing.Point(101, 53)
        Me.SIP_lblMyRegistrar.Name = "SIP_lblMyRegistrar"
        Me.SIP_lblMyRegistrar.Size = New System.Drawing.Size(77, 13)
        Me.SIP_lblMyRegistrar.TabIndex = 24
        Me.SIP_lblMyRegistrar.Text = "My IP-address:"
        '
        'SIP_txtMyRegistrar
        '
        Me.SIP_txtMyRegistrar.Enabled = False
        Me.SIP_txtMyRegistrar.Location = New System.Drawing.Point(103, 68)
        Me.SIP_txtMyRegistrar.Name = "SIP_txtMyRegistrar"
        Me.SIP_txtMyRegistrar.Size = New System.Drawing.Size(139, 20)
        Me.SIP_txtMyRegistrar.TabIndex = 23
        '
        'SIP_txtRegistrarPort
        '
        Me.SIP_txtRegistrarPort.Enabled = False
        Me.SIP_txtRegistrarPort.Location = New System.Drawing.Point(250, 29)
        Me.SIP_txtRegistrarPort.Name = "SIP_txtRegistrarPort"
        Me.SIP_txtRegistrarPort.Size = New System.Drawing.Size(71, 20)
        Me.SIP_txtRegistrarPort.TabIndex = 22
        '
        'SIP_txtMyRegistrarPort
        '
        Me.SIP_txtMyRegistrarPort.Enabled = False
        Me.SIP_txtMyRegistrarPort.Location = New System.Drawing.Point(250, 68)
        Me.SIP_txtMyRegistrarPort.Name = "SIP_txtMyRegistrarPort"
        Me.SIP_txtMyRegistrarPort.Size = New System.Drawing.Size(71, 20)
        Me.SIP_txtMyRegistrarPort.TabIndex = 22
        '
        'SIP_lblRegistrarPort
        '
        Me.SIP_lblRegistrarPort.AutoSize = True
        Me.SIP_lblRegistrarPort.Enabled = False
        Me.SIP_lblRegistrarPort.Location = New System.Drawing.Point(247, 14)
        Me.SIP_lblRegistrarPort.Name = "SIP_lblRegistrarPort"
        Me.SIP_lblRegistrarPort.Size = New System.Drawing.Size(29, 13)
        Me.SIP_lblRegistrarPort.TabIndex = 21
        Me.SIP_lblRegistrarPort.Text = "Port:"
        '
        'SIP_lblMyRegistrarPort
        '
        Me.SIP_lblMyRegistrarPort.AutoSize = True
        Me.SIP_lblMyRegistrarPort.Enabled = False
        Me.SIP_lblMyRegistrarPort.Location = New System.Drawing.Point(247, 53)
        Me.SIP_lblMyRegistrarPort.Name = "SIP_lblMyRegistrarPort"
        Me.SIP_lblMyRegistrarPort.Size = New System.Drawing.Size(46, 13)
        Me.SIP_lblMyRegistrarPort.TabIndex = 21
        Me.SIP_lblMyRegistrarPort.Text = "My Port:"
        '
        'SIP_txtRegistrar
        '
        Me.SIP_txtRegistrar.Enabled = False
        Me.SIP_txtRegistrar.Location = New System.Drawing.Point(102, 29)
        Me.SIP_txtRegistrar.Name = "SIP_txtRegistrar"
        Me.SIP_txtRegistrar.Size = New System.Drawing.Size(140, 20)
        Me.SIP_txtRegistrar.TabIndex = 16
        '
        'SIP_lblRegistrar
        '
        Me.SIP_lblRegistrar.AutoSize = True
        Me.SIP_lblRegistrar.Enabled = False
        Me.SIP_lblRegistrar.Location = New System.Drawing.Point(101, 14)
        Me.SIP_lblRegistrar.Name = "SIP_lblRegistrar"
        Me.SIP_lblRegistrar.Size = New System.Drawing.Size(116, 13)
        Me.SIP_lblRegistrar.TabIndex = 12
        Me.SIP_lblRegistrar.Text = "Registrar Server (PBX):"
        '
        'Service_TabPageExportFileServer
        '
        Me.Service_TabPageExportFileServer.Controls.Add(Me.Config_grpExport)
        Me.Service_TabPageExportFileServer.Location = New System.Drawing.Point(4, 22)
        Me.Service_TabPageExportFileServer.Name = "Service_TabPageExportFileServer"
        Me.Service_TabPageExportFileServer.Size = New System.Drawing.Size(501, 590)
        Me.Service_TabPageExportFileServer.TabIndex = 4
        Me.Service_TabPageExportFileServer.Text = "Export File - Server"
        Me.Service_TabPageExportFileServer.UseVisualStyleBackColor = True
        '
        'Config_grpExport
        '
        Me.Config_grpExport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Config_grpExport.Controls.Add(Me.Config_cmdExportAdvanced)
        Me.Config_grpExport.Controls.Add(Me.Config_chkFileServer)
        Me.Config_grpExport.Controls.Add(Me.Config_cmdExportBrowse)
        Me.Config_grpExport.Controls.Add(Me.Config_cboExportType)
        Me.Config_grpExport.Controls.Add(Me.Config_txtExportFile)
        Me.Config_grpExport.Controls.Add(Me.Config_lblExportFile)
        Me.Config_grpExport.Controls.Add(Me.Config_lblExportType)
        Me.Config_grpExport.Location = New System.Drawing.Point(14, 10)
        Me.Config_grpExport.Name = "Config_grpExport"
        Me.Config_grpExport.Size = New System.Drawing.Size(475, 141)
        Me.Config_grpExport.TabIndex = 19
        Me.Config_grpExport.TabStop = False
        Me.Config_grpExport.Text = "Export File - Server"
        '
        'Config_cmdExportAdvanced
        '
        Me.Config_cmdExportAdvanced.AutoSize = True
        Me.Config_cmdExportAdvanced.Enabled = False
        Me.Config_cmdExportAdvanced.Location = New System.Drawing.Point(102, 105)
        Me.Config_cmdExportAdvanced.Name = "Config_cmdExportAdvanced"
        Me.Config_cmdExportAdvanced.Size = New System.Drawing.Size(93, 23)
        Me.Config_cmdExportAdvanced.TabIndex = 26
        Me.Config_cmdExportAdvanced.Text = "Advanced..."
        Me.Config_cmdExportAdvanced.UseVisualStyleBackColor = True
        '
        'Config_chkFileServer
        '
        Me.Config_chkFileServer.AutoSize = True
        Me.Config_chkFileServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Config_chkFileServer.Location = New System.Drawing.Point(19, 28)
        Me.Config_chkFileServer.Name = "Config_chkFileServer"
        Me.Config_chkFileServer.Size = New System.Drawing.Size(62, 17)
        Me.Config_chkFileServer.TabIndex = 25
        Me.Config_chkFileServer.Text = "Active"
        Me.Config_chkFileServer.UseVisualStyleBackColor = True
        '
        'Config_cmdExportBrowse
        '
        Me.Config_cmdExportBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Config_cmdExportBrowse.Enabled = False
        Me.Config_cmdExportBrowse.Location = New System.Drawing.Point(354, 70)
        Me.Config_cmdExportBrowse.Name = "Config_cmdExportBrowse"
        Me.Config_cmdExportBrowse.Size = New System.Drawing.Size(103, 23)
        Me.Config_cmdExportBrowse.TabIndex = 24
        Me.Config_cmdExportBrowse.Text = "Browse..."
        Me.Config_cmdExportBrowse.UseVisualStyleBackColor = True
        '
        'Config_cboExportType
        '
        Me.Config_cboExportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Config_cboExportType.Enabled = False
        Me.Config_cboExportType.FormattingEnabled = True
        Me.Config_cboExportType.Items.AddRange(New Object() {"CSV", "XML", "XLS", "XLSX"})
        Me.Config_cboExportType.Location = New System.Drawing.Point(102, 28)
        Me.Config_cboExportType.Name = "Config_cboExportType"
        Me.Config_cboExportType.Size = New System.Drawing.Size(88, 21)
        Me.Config_cboExportType.TabIndex = 23
        '
        'Config_txtExportFile
        '
        Me.Config_txtExportFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Config_txtExportFile.Enabled = False
        Me.Config_txtExportFile.Location = New System.Drawing.Point(102, 70)
        Me.Config_txtExportFile.Name = "Config_txtExportFile"
        Me.Config_txtExportFile.Size = New System.Drawing.Size(246, 20)
        Me.Config_txtExportFile.TabIndex = 4
        '
        'Config_lblExportFile
        '
        Me.Config_lblExportFile.AutoSize = True
        Me.Config_lblExportFile.Enabled = False
        Me.Config_lblExportFile.Location = New System.Drawing.Point(102, 55)
        Me.Config_lblExportFile.Name = "Config_lblExportFile"
        Me.Config_lblExportFile.Size = New System.Drawing.Size(57, 13)
        Me.Config_lblExportFile.TabIndex = 3
        Me.Config_lblExportFile.Text = "File Name:"
        '
        'Config_lblExportType
        '
        Me.Config_lblExportType.AutoSize = True
        Me.Config_lblExportType.Enabled = False
        Me.Config_lblExportType.Location = New System.Drawing.Point(101, 13)
        Me.Config_lblExportType.Name = "Config_lblExportType"
        Me.Config_lblExportType.Size = New System.Drawing.Size(53, 13)
        Me.Config_lblExportType.TabIndex = 12
        Me.Config_lblExportType.Text = "File Type:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel_License)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(515, 622)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel_License
        '
        Me.Panel_License.Controls.Add(Me.License_grLicenseConfirm)
        Me.Panel_License.Controls.Add(Me.License_grp1)
        Me.Panel_License.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_License.Location = New System.Drawing.Point(3, 3)
        Me.Panel_License.Name = "Panel_License"
        Me.Panel_License.Size = New System.Drawing.Size(509, 616)
        Me.Panel_License.TabIndex = 28
        '
        'License_grLicenseConfirm
        '
        Me.License_grLicenseConfirm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.License_grLicenseConfirm.Controls.Add(Me.License_cmdLoadFile)
        Me.License_grLicenseConfirm.Controls.Add(Me.License_pnlOnline)
        Me.License_grLicenseConfirm.Controls.Add(Me.License_radConfirm2)
        Me.License_grLicenseConfirm.Controls.Add(Me.License_radConfirm1)
        Me.License_grLicenseConfirm.Controls.Add(Me.License_lblMessage2)
        Me.License_grLicenseConfirm.Controls.Add(Me.License_lblMessage)
        Me.License_grLicenseConfirm.Enabled = False
        Me.License_grLicenseConfirm.Location = New System.Drawing.Point(14, 285)
        Me.License_grLicenseConfirm.Name = "License_grLicenseConfirm"
        Me.License_grLicenseConfirm.Size = New System.Drawing.Size(478, 319)
        Me.License_grLicenseConfirm.TabIndex = 18
        Me.License_grLicenseConfirm.TabStop = False
        Me.License_grLicenseConfirm.Text = "License Confirmation"
        '
        'License_cmdLoadFile
        '
        Me.License_cmdLoadFile.Enabled = False
        Me.License_cmdLoadFile.Location = New System.Drawing.Point(198, 57)
        Me.License_cmdLoadFile.Name = "License_cmdLoadFile"
        Me.License_cmdLoadFile.Size = New System.Drawing.Size(75, 23)
        Me.License_cmdLoadFile.TabIndex = 23
        Me.License_cmdLoadFile.Text = "Load file..."
        Me.License_cmdLoadFile.UseVisualStyleBackColor = True
        '
        'License_pnlOnline
        '
        Me.License_pnlOnline.Controls.Add(Me.License_cmdRegister)
        Me.License_pnlOnline.Controls.Add(Me.License_lblChecking)
        Me.License_pnlOnline.Controls.Add(Me.License_cmdCheck)
        Me.License_pnlOnline.Enabled = False
        Me.License_pnlOnline.Location = New System.Drawing.Point(102, 17)
        Me.License_pnlOnline.Name = "License_pnlOnline"
        Me.License_pnlOnline.Size = New System.Drawing.Size(264, 42)
        Me.License_pnlOnline.TabIndex = 24
        '
        'License_cmdRegister
        '
        Me.License_cmdRegister.Location = New System.Drawing.Point(177, 11)
        Me.License_cmdRegister.Name = "License_cmdRegister"
        Me.License_cmdRegister.Size = New System.Drawing.Size(75, 23)
        Me.License_cmdRegister.TabIndex = 21
        Me.License_cmdRegister.Text = "Activate"
        Me.License_cmdRegister.UseVisualStyleBackColor = True
        '
        'License_lblChecking
        '
        Me.License_lblChecking.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.License_lblChecking.Location = New System.Drawing.Point(4, 13)
        Me.License_lblChecking.Name = "License_lblChecking"
        Me.License_lblChecking.Size = New System.Drawing.Size(82, 16)
        Me.License_lblChecking.TabIndex = 19
        Me.License_lblChecking.Text = "Checking..."
        Me.License_lblChecking.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.License_lblChecking.Visible = False
        '
        'License_cmdCheck
        '
        Me.License_cmdCheck.Location = New System.Drawing.Point(96, 10)
        Me.License_cmdCheck.Name = "License_cmdCheck"
        Me.License_cmdCheck.Size = New System.Drawing.Size(75, 23)
        Me.License_cmdCheck.TabIndex = 22
        Me.License_cmdCheck.Text = "Check"
        Me.License_cmdCheck.UseVisualStyleBackColor = True
        '
        'License_radConfirm2
        '
        Me.License_radConfirm2.AutoSize = True
        Me.License_radConfirm2.Location = New System.Drawing.Point(14, 31)
        Me.License_radConfirm2.Name = "License_radConfirm2"
        Me.License_radConfirm2.Size = New System.Drawing.Size(55, 17)
        Me.License_radConfirm2.TabIndex = 19
        Me.License_radConfirm2.TabStop = True
        Me.License_radConfirm2.Text = "Online"
        Me.License_radConfirm2.UseVisualStyleBackColor = True
        '
        'License_radConfirm1
        '
        Me.License_radConfirm1.AutoSize = True
        Me.License_radConfirm1.Location = New System.Drawing.Point(14, 59)
        Me.License_radConfirm1.Name = "License_radConfirm1"
        Me.License_radConfirm1.Size = New System.Drawing.Size(78, 17)
        Me.License_radConfirm1.TabIndex = 18
        Me.License_radConfirm1.TabStop = True
        Me.License_radConfirm1.Text = "License file"
        Me.License_radConfirm1.UseVisualStyleBackColor = True
        '
        'License_lblMessage2
        '
        Me.License_lblMessage2.Location = New System.Drawing.Point(14, 162)
        Me.License_lblMessage2.Name = "License_lblMessage2"
        Me.License_lblMessage2.Size = New System.Drawing.Size(340, 100)
        Me.License_lblMessage2.TabIndex = 17
        Me.License_lblMessage2.Visible = False
        '
        'License_lblMessage
        '
        Me.License_lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.License_lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.License_lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.License_lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.License_lblMessage.Location = New System.Drawing.Point(14, 91)
        Me.License_lblMessage.Name = "License_lblMessage"
        Me.License_lblMessage.Size = New System.Drawing.Size(445, 55)
        Me.License_lblMessage.TabIndex = 16
        Me.License_lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'License_grp1
        '
        Me.License_grp1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.License_grp1.Controls.Add(Me.License_lblFeature)
        Me.License_grp1.Controls.Add(Me.License_lblFeatureData)
        Me.License_grp1.Controls.Add(Me.License_lblFootprint)
        Me.License_grp1.Controls.Add(Me.License_txtFootprint)
        Me.License_grp1.Controls.Add(Me.License_txtCompany)
        Me.License_grp1.Controls.Add(Me.License_txtCode)
        Me.License_grp1.Controls.Add(Me.License_lblCode)
        Me.License_grp1.Controls.Add(Me.License_lblDateData)
        Me.License_grp1.Controls.Add(Me.License_lblDate)
        Me.License_grp1.Controls.Add(Me.License_lblTypeData)
        Me.License_grp1.Controls.Add(Me.License_lblType)
        Me.License_grp1.Controls.Add(Me.License_lblCompany)
        Me.License_grp1.Controls.Add(Me.License_cmdUnSelecAll)
        Me.License_grp1.Controls.Add(Me.License_cmdSelecAll)
        Me.License_grp1.Controls.Add(Me.License_lblTotal)
        Me.License_grp1.Controls.Add(Me.License_lblTotalData)
        Me.License_grp1.Location = New System.Drawing.Point(14, 55)
        Me.License_grp1.Name = "License_grp1"
        Me.License_grp1.Size = New System.Drawing.Size(476, 224)
        Me.License_grp1.TabIndex = 15
        Me.License_grp1.TabStop = False
        Me.License_grp1.Text = "License"
        '
        'License_lblFeature
        '
        Me.License_lblFeature.AutoSize = True
        Me.License_lblFeature.Location = New System.Drawing.Point(19, 118)
        Me.License_lblFeature.Name = "License_lblFeature"
        Me.License_lblFeature.Size = New System.Drawing.Size(46, 13)
        Me.License_lblFeature.TabIndex = 24
        Me.License_lblFeature.Text = "Feature:"
        '
        'License_lblFeatureData
        '
        Me.License_lblFeatureData.AutoSize = True
        Me.License_lblFeatureData.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.License_lblFeatureData.ForeColor = System.Drawing.Color.RoyalBlue
        Me.License_lblFeatureData.Location = New System.Drawing.Point(125, 112)
        Me.License_lblFeatureData.Name = "License_lblFeatureData"
        Me.License_lblFeatureData.Size = New System.Drawing.Size(57, 24)
        Me.License_lblFeatureData.TabIndex = 25
        Me.License_lblFeatureData.Text = "0      "
        Me.License_lblFeatureData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'License_lblFootprint
        '
        Me.License_lblFootprint.AutoSize = True
        Me.License_lblFootprint.Location = New System.Drawing.Point(11, 168)
        Me.License_lblFootprint.Name = "License_lblFootprint"
        Me.License_lblFootprint.Size = New System.Drawing.Size(129, 13)
        Me.License_lblFootprint.TabIndex = 23
        Me.License_lblFootprint.Text = "Footprint of this computer:"
        '
        'License_txtFootprint
        '
        Me.License_txtFootprint.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.License_txtFootprint.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.License_txtFootprint.Location = New System.Drawing.Point(14, 184)
        Me.License_txtFootprint.Name = "License_txtFootprint"
        Me.License_txtFootprint.ReadOnly = True
        Me.License_txtFootprint.Size = New System.Drawing.Size(445, 20)
        Me.License_txtFootprint.TabIndex = 20
        '
        'License_txtCompany
        '
        Me.License_txtCompany.AutoSize = True
        Me.License_txtCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.License_txtCompany.ForeColor = System.Drawing.Color.RoyalBlue
        Me.License_txtCompany.Location = New System.Drawing.Point(125, 73)
        Me.License_txtCompany.Name = "License_txtCompany"
        Me.License_txtCompany.Size = New System.Drawing.Size(51, 24)
        Me.License_txtCompany.TabIndex = 16
        Me.License_txtCompany.Text = "0     "
        Me.License_txtCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'License_txtCode
        '
        Me.License_txtCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.License_txtCode.Location = New System.Drawing.Point(14, 39)
        Me.License_txtCode.MaxLength = 100
        Me.License_txtCode.Name = "License_txtCode"
        Me.License_txtCode.Size = New System.Drawing.Size(445, 20)
        Me.License_txtCode.TabIndex = 14
        '
        'License_lblCode
        '
        Me.License_lblCode.AutoSize = True
        Me.License_lblCode.Location = New System.Drawing.Point(11, 24)
        Me.License_lblCode.Name = "License_lblCode"
        Me.License_lblCode.Size = New System.Drawing.Size(159, 13)
        Me.License_lblCode.TabIndex = 13
        Me.License_lblCode.Text = "License code: (ask your vendor)"
        '
        'License_lblDateData
        '
        Me.License_lblDateData.AutoSize = True
        Me.License_lblDateData.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.License_lblDateData.ForeColor = System.Drawing.Color.RoyalBlue
        Me.License_lblDateData.Location = New System.Drawing.Point(125, 133)
        Me.License_lblDateData.Name = "License_lblDateData"
        Me.License_lblDateData.Size = New System.Drawing.Size(57, 24)
        Me.License_lblDateData.TabIndex = 18
        Me.License_lblDateData.Text = "0      "
        '
        'License_lblDate
        '
        Me.License_lblDate.AutoSize = True
        Me.License_lblDate.Location = New System.Drawing.Point(19, 140)
        Me.License_lblDate.Name = "License_lblDate"
        Me.License_lblDate.Size = New System.Drawing.Size(55, 13)
        Me.License_lblDate.TabIndex = 17
        Me.License_lblDate.Text = "Valid until:"
        '
        'License_lblTypeData
        '
        Me.License_lblTypeData.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.License_lblTypeData.ForeColor = System.Drawing.Color.RoyalBlue
        Me.License_lblTypeData.Location = New System.Drawing.Point(107, 160)
        Me.License_lblTypeData.Name = "License_lblTypeData"
        Me.License_lblTypeData.Size = New System.Drawing.Size(160, 35)
        Me.License_lblTypeData.TabIndex = 16
        Me.License_lblTypeData.Visible = False
        '
        'License_lblType
        '
        Me.License_lblType.AutoSize = True
        Me.License_lblType.Location = New System.Drawing.Point(439, 62)
        Me.License_lblType.Name = "License_lblType"
        Me.License_lblType.Size = New System.Drawing.Size(34, 13)
        Me.License_lblType.TabIndex = 15
        Me.License_lblType.Text = "Type:"
        Me.License_lblType.Visible = False
        '
        'License_lblCompany
        '
        Me.License_lblCompany.AutoSize = True
        Me.License_lblCompany.Location = New System.Drawing.Point(19, 76)
        Me.License_lblCompany.Name = "License_lblCompany"
        Me.License_lblCompany.Size = New System.Drawing.Size(48, 13)
        Me.License_lblCompany.TabIndex = 12
        Me.License_lblCompany.Text = "Valid for:"
        '
        'License_cmdUnSelecAll
        '
        Me.License_cmdUnSelecAll.Location = New System.Drawing.Point(97, 261)
        Me.License_cmdUnSelecAll.Name = "License_cmdUnSelecAll"
        Me.License_cmdUnSelecAll.Size = New System.Drawing.Size(80, 19)
        Me.License_cmdUnSelecAll.TabIndex = 14
        Me.License_cmdUnSelecAll.Text = "Unselect all"
        Me.License_cmdUnSelecAll.UseVisualStyleBackColor = True
        '
        'License_cmdSelecAll
        '
        Me.License_cmdSelecAll.Location = New System.Drawing.Point(14, 261)
        Me.License_cmdSelecAll.Name = "License_cmdSelecAll"
        Me.License_cmdSelecAll.Size = New System.Drawing.Size(77, 19)
        Me.License_cmdSelecAll.TabIndex = 14
        Me.License_cmdSelecAll.Text = "Select all"
        Me.License_cmdSelecAll.UseVisualStyleBackColor = True
        '
        'License_lblTotal
        '
        Me.License_lblTotal.AutoSize = True
        Me.License_lblTotal.Location = New System.Drawing.Point(19, 97)
        Me.License_lblTotal.Name = "License_lblTotal"
        Me.License_lblTotal.Size = New System.Drawing.Size(34, 13)
        Me.License_lblTotal.TabIndex = 4
        Me.License_lblTotal.Text = "Total:"
        '
        'License_lblTotalData
        '
        Me.License_lblTotalData.AutoSize = True
        Me.License_lblTotalData.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.License_lblTotalData.ForeColor = System.Drawing.Color.RoyalBlue
        Me.License_lblTotalData.Location = New System.Drawing.Point(125, 93)
        Me.License_lblTotalData.Name = "License_lblTotalData"
        Me.License_lblTotalData.Size = New System.Drawing.Size(21, 24)
        Me.License_lblTotalData.TabIndex = 7
        Me.License_lblTotalData.Text = "0"
        Me.License_lblTotalData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel_Security)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(515, 622)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel_Security
        '
        Me.Panel_Security.Controls.Add(Me.Security_Tab)
        Me.Panel_Security.Controls.Add(Me.txtWebListLimit)
        Me.Panel_Security.Controls.Add(Me.grpSubmitMethod)
        Me.Panel_Security.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Security.Location = New System.Drawing.Point(3, 3)
        Me.Panel_Security.Name = "Panel_Security"
        Me.Panel_Security.Size = New System.Drawing.Size(509, 616)
        Me.Panel_Security.TabIndex = 29
        Me.Panel_Security.Visible = False
        '
        'Security_Tab
        '
        Me.Security_Tab.Controls.Add(Me.Security_TabPage1)
        Me.Security_Tab.Controls.Add(Me.Security_TabPage2)
        Me.Security_Tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Security_Tab.Location = New System.Drawing.Point(0, 0)
        Me.Security_Tab.Name = "Security_Tab"
        Me.Security_Tab.SelectedIndex = 0
        Me.Security_Tab.Size = New System.Drawing.Size(509, 616)
        Me.Security_Tab.TabIndex = 48
        '
        'Security_TabPage1
        '
        Me.Security_TabPage1.Controls.Add(Me.GroupBox2)
        Me.Security_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.Security_TabPage1.Name = "Security_TabPage1"
        Me.Security_TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.Security_TabPage1.Size = New System.Drawing.Size(501, 590)
        Me.Security_TabPage1.TabIndex = 0
        Me.Security_TabPage1.Text = "User"
        Me.Security_TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Security_lblDeviceHint2)
        Me.GroupBox2.Controls.Add(Me.Security_lblDeviceCount)
        Me.GroupBox2.Controls.Add(Me.Security_lblDeviceHint)
        Me.GroupBox2.Controls.Add(Me.lstDevice)
        Me.GroupBox2.Controls.Add(Me.lblDeviceUserList)
        Me.GroupBox2.Controls.Add(Me.txtDevicefrom)
        Me.GroupBox2.Controls.Add(Me.txtDeviceto)
        Me.GroupBox2.Controls.Add(Me.lblDeviceto)
        Me.GroupBox2.Controls.Add(Me.cmdDeviceAdd)
        Me.GroupBox2.Controls.Add(Me.cmdDeviceRemove)
        Me.GroupBox2.Controls.Add(Me.lblDevicefrom)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(473, 565)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        '
        'Security_lblDeviceHint2
        '
        Me.Security_lblDeviceHint2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Security_lblDeviceHint2.Location = New System.Drawing.Point(153, 531)
        Me.Security_lblDeviceHint2.Name = "Security_lblDeviceHint2"
        Me.Security_lblDeviceHint2.Size = New System.Drawing.Size(305, 16)
        Me.Security_lblDeviceHint2.TabIndex = 46
        Me.Security_lblDeviceHint2.Text = "Drop or paste with Ctrl+V to the list"
        Me.Security_lblDeviceHint2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Security_lblDeviceCount
        '
        Me.Security_lblDeviceCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Security_lblDeviceCount.Location = New System.Drawing.Point(350, 29)
        Me.Security_lblDeviceCount.Name = "Security_lblDeviceCount"
        Me.Security_lblDeviceCount.Size = New System.Drawing.Size(107, 16)
        Me.Security_lblDeviceCount.TabIndex = 45
        Me.Security_lblDeviceCount.Text = "Counter: 0"
        Me.Security_lblDeviceCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Security_lblDeviceHint
        '
        Me.Security_lblDeviceHint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Security_lblDeviceHint.ForeColor = System.Drawing.Color.Red
        Me.Security_lblDeviceHint.Location = New System.Drawing.Point(6, 294)
        Me.Security_lblDeviceHint.Name = "Security_lblDeviceHint"
        Me.Security_lblDeviceHint.Size = New System.Drawing.Size(142, 123)
        Me.Security_lblDeviceHint.TabIndex = 44
        Me.Security_lblDeviceHint.Text = "An empty list means no restriction."
        Me.Security_lblDeviceHint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstDevice
        '
        Me.lstDevice.AllowDrop = True
        Me.lstDevice.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDevice.FormattingEnabled = True
    End Sub
End Class
