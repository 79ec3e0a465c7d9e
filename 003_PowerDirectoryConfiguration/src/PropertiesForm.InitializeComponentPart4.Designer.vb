Partial Class PropertiesForm

    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Sie kann mit dem Windows Form-Designer modifiziert werden.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'Phonebook_lblTimeout
        '
        Me.Phonebook_lblTimeout.Size = New System.Drawing.Size(74, 13)
        Me.Phonebook_lblTimeout.TabIndex = 7
        Me.Phonebook_lblTimeout.Text = "Timeout [sec]:"
        '
        'Phonebook_cboTimeout
        '
        Me.Phonebook_cboTimeout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Phonebook_cboTimeout.Enabled = False
        Me.Phonebook_cboTimeout.FormattingEnabled = True
        Me.Phonebook_cboTimeout.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "15", "20", "25", "30"})
        Me.Phonebook_cboTimeout.Location = New System.Drawing.Point(150, 34)
        Me.Phonebook_cboTimeout.MaxDropDownItems = 15
        Me.Phonebook_cboTimeout.Name = "Phonebook_cboTimeout"
        Me.Phonebook_cboTimeout.Size = New System.Drawing.Size(128, 21)
        Me.Phonebook_cboTimeout.TabIndex = 6
        '
        'phonebook_cmdListCountries
        '
        Me.phonebook_cmdListCountries.Enabled = False
        Me.phonebook_cmdListCountries.Location = New System.Drawing.Point(331, 32)
        Me.phonebook_cmdListCountries.Name = "phonebook_cmdListCountries"
        Me.phonebook_cmdListCountries.Size = New System.Drawing.Size(141, 23)
        Me.phonebook_cmdListCountries.TabIndex = 5
        Me.phonebook_cmdListCountries.Text = "List available countries"
        Me.phonebook_cmdListCountries.UseVisualStyleBackColor = True
        '
        'Phonebook_cboIntWebBook
        '
        Me.Phonebook_cboIntWebBook.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Phonebook_cboIntWebBook.Enabled = False
        Me.Phonebook_cboIntWebBook.FormattingEnabled = True
        Me.Phonebook_cboIntWebBook.Location = New System.Drawing.Point(16, 96)
        Me.Phonebook_cboIntWebBook.Name = "Phonebook_cboIntWebBook"
        Me.Phonebook_cboIntWebBook.Size = New System.Drawing.Size(159, 21)
        Me.Phonebook_cboIntWebBook.TabIndex = 2
        Me.Phonebook_cboIntWebBook.Visible = False
        '
        'Phonebook_lblIntWebBook
        '
        Me.Phonebook_lblIntWebBook.AutoSize = True
        Me.Phonebook_lblIntWebBook.Enabled = False
        Me.Phonebook_lblIntWebBook.Location = New System.Drawing.Point(13, 80)
        Me.Phonebook_lblIntWebBook.Name = "Phonebook_lblIntWebBook"
        Me.Phonebook_lblIntWebBook.Size = New System.Drawing.Size(130, 13)
        Me.Phonebook_lblIntWebBook.TabIndex = 1
        Me.Phonebook_lblIntWebBook.Text = "Hits added to phonebook:"
        Me.Phonebook_lblIntWebBook.Visible = False
        '
        'Phonebook_chkIntWeb
        '
        Me.Phonebook_chkIntWeb.AutoSize = True
        Me.Phonebook_chkIntWeb.Location = New System.Drawing.Point(19, 32)
        Me.Phonebook_chkIntWeb.Name = "Phonebook_chkIntWeb"
        Me.Phonebook_chkIntWeb.Size = New System.Drawing.Size(56, 17)
        Me.Phonebook_chkIntWeb.TabIndex = 0
        Me.Phonebook_chkIntWeb.Text = "Active"
        Me.Phonebook_chkIntWeb.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Panel_Trace)
        Me.TabPage6.Controls.Add(Me.Panel_SIP)
        Me.TabPage6.Controls.Add(Me.Panel_Password)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(515, 622)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "TabPage6"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Panel_Trace
        '
        Me.Panel_Trace.Location = New System.Drawing.Point(27, 30)
        Me.Panel_Trace.Name = "Panel_Trace"
        Me.Panel_Trace.Size = New System.Drawing.Size(62, 45)
        Me.Panel_Trace.TabIndex = 26
        Me.Panel_Trace.Visible = False
        '
        'Panel_SIP
        '
        Me.Panel_SIP.BackColor = System.Drawing.Color.Transparent
        Me.Panel_SIP.Controls.Add(Me.SIP_grpSecurity)
        Me.Panel_SIP.Controls.Add(Me.SIP_grpLogon)
        Me.Panel_SIP.Location = New System.Drawing.Point(213, 30)
        Me.Panel_SIP.Margin = New System.Windows.Forms.Padding(3, 30, 3, 3)
        Me.Panel_SIP.Name = "Panel_SIP"
        Me.Panel_SIP.Size = New System.Drawing.Size(80, 45)
        Me.Panel_SIP.TabIndex = 19
        '
        'SIP_grpSecurity
        '
        Me.SIP_grpSecurity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SIP_grpSecurity.Controls.Add(Me.SIP_chkTLG)
        Me.SIP_grpSecurity.Location = New System.Drawing.Point(6, 201)
        Me.SIP_grpSecurity.Name = "SIP_grpSecurity"
        Me.SIP_grpSecurity.Size = New System.Drawing.Size(59, 49)
        Me.SIP_grpSecurity.TabIndex = 12
        Me.SIP_grpSecurity.TabStop = False
        Me.SIP_grpSecurity.Text = "Security"
        Me.SIP_grpSecurity.Visible = False
        '
        'SIP_chkTLG
        '
        Me.SIP_chkTLG.AutoSize = True
        Me.SIP_chkTLG.Location = New System.Drawing.Point(20, 24)
        Me.SIP_chkTLG.Name = "SIP_chkTLG"
        Me.SIP_chkTLG.Size = New System.Drawing.Size(69, 17)
        Me.SIP_chkTLG.TabIndex = 21
        Me.SIP_chkTLG.Text = "Use TLG"
        Me.SIP_chkTLG.UseVisualStyleBackColor = True
        '
        'SIP_grpLogon
        '
        Me.SIP_grpLogon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SIP_grpLogon.Controls.Add(Me.SIP_txtPassword)
        Me.SIP_grpLogon.Controls.Add(Me.SIP_lblPassword)
        Me.SIP_grpLogon.Location = New System.Drawing.Point(390, 6)
        Me.SIP_grpLogon.Name = "SIP_grpLogon"
        Me.SIP_grpLogon.Size = New System.Drawing.Size(42, 64)
        Me.SIP_grpLogon.TabIndex = 11
        Me.SIP_grpLogon.TabStop = False
        Me.SIP_grpLogon.Text = "Logon"
        Me.SIP_grpLogon.Visible = False
        '
        'SIP_txtPassword
        '
        Me.SIP_txtPassword.Location = New System.Drawing.Point(20, 34)
        Me.SIP_txtPassword.Name = "SIP_txtPassword"
        Me.SIP_txtPassword.Size = New System.Drawing.Size(142, 20)
        Me.SIP_txtPassword.TabIndex = 17
        '
        'SIP_lblPassword
        '
        Me.SIP_lblPassword.AutoSize = True
        Me.SIP_lblPassword.Location = New System.Drawing.Point(19, 21)
        Me.SIP_lblPassword.Name = "SIP_lblPassword"
        Me.SIP_lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.SIP_lblPassword.TabIndex = 13
        Me.SIP_lblPassword.Text = "Password:"
        '
        'Panel_Password
        '
        Me.Panel_Password.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Password.Controls.Add(Me.Password_grpUser)
        Me.Panel_Password.Controls.Add(Me.Password_grpSuperUser)
        Me.Panel_Password.Location = New System.Drawing.Point(121, 30)
        Me.Panel_Password.Margin = New System.Windows.Forms.Padding(3, 30, 3, 3)
        Me.Panel_Password.Name = "Panel_Password"
        Me.Panel_Password.Size = New System.Drawing.Size(52, 56)
        Me.Panel_Password.TabIndex = 9
        '
        'Password_grpUser
        '
        Me.Password_grpUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Password_grpUser.Controls.Add(Me.Password_cmdUserOK)
        Me.Password_grpUser.Controls.Add(Me.Password_lblUserNewConfirm)
        Me.Password_grpUser.Controls.Add(Me.Password_lblUserNew)
        Me.Password_grpUser.Controls.Add(Me.Password_lblUser)
        Me.Password_grpUser.Controls.Add(Me.Password_txtUserNewConfirm)
        Me.Password_grpUser.Controls.Add(Me.Password_txtUserNew)
        Me.Password_grpUser.Controls.Add(Me.Password_txtUser)
        Me.Password_grpUser.Controls.Add(Me.Password_cmdUserChange)
        Me.Password_grpUser.Location = New System.Drawing.Point(6, 41)
        Me.Password_grpUser.Name = "Password_grpUser"
        Me.Password_grpUser.Size = New System.Drawing.Size(34, 155)
        Me.Password_grpUser.TabIndex = 5
        Me.Password_grpUser.TabStop = False
        Me.Password_grpUser.Text = "User"
        '
        'Password_cmdUserOK
        '
        Me.Password_cmdUserOK.Enabled = False
        Me.Password_cmdUserOK.Location = New System.Drawing.Point(322, 121)
        Me.Password_cmdUserOK.Name = "Password_cmdUserOK"
        Me.Password_cmdUserOK.Size = New System.Drawing.Size(75, 23)
        Me.Password_cmdUserOK.TabIndex = 24
        Me.Password_cmdUserOK.Text = "Apply"
        Me.Password_cmdUserOK.UseVisualStyleBackColor = True
        '
        'Password_lblUserNewConfirm
        '
        Me.Password_lblUserNewConfirm.AutoSize = True
        Me.Password_lblUserNewConfirm.Enabled = False
        Me.Password_lblUserNewConfirm.Location = New System.Drawing.Point(40, 123)
        Me.Password_lblUserNewConfirm.Name = "Password_lblUserNewConfirm"
        Me.Password_lblUserNewConfirm.Size = New System.Drawing.Size(116, 13)
        Me.Password_lblUserNewConfirm.TabIndex = 23
        Me.Password_lblUserNewConfirm.Text = "Confirm new password:"
        '
        'Password_lblUserNew
        '
        Me.Password_lblUserNew.AutoSize = True
        Me.Password_lblUserNew.Enabled = False
        Me.Password_lblUserNew.Location = New System.Drawing.Point(40, 98)
        Me.Password_lblUserNew.Name = "Password_lblUserNew"
        Me.Password_lblUserNew.Size = New System.Drawing.Size(81, 13)
        Me.Password_lblUserNew.TabIndex = 22
        Me.Password_lblUserNew.Text = "New Password:"
        '
        'Password_lblUser
        '
        Me.Password_lblUser.AutoSize = True
        Me.Password_lblUser.Enabled = False
        Me.Password_lblUser.Location = New System.Drawing.Point(40, 72)
        Me.Password_lblUser.Name = "Password_lblUser"
        Me.Password_lblUser.Size = New System.Drawing.Size(56, 13)
        Me.Password_lblUser.TabIndex = 21
        Me.Password_lblUser.Text = "Password:"
        '
        'Password_txtUserNewConfirm
        '
        Me.Password_txtUserNewConfirm.Enabled = False
        Me.Password_txtUserNewConfirm.Location = New System.Drawing.Point(174, 121)
        Me.Password_txtUserNewConfirm.Name = "Password_txtUserNewConfirm"
        Me.Password_txtUserNewConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password_txtUserNewConfirm.Size = New System.Drawing.Size(124, 20)
        Me.Password_txtUserNewConfirm.TabIndex = 20
        '
        'Password_txtUserNew
        '
        Me.Password_txtUserNew.Enabled = False
        Me.Password_txtUserNew.Location = New System.Drawing.Point(174, 95)
        Me.Password_txtUserNew.Name = "Password_txtUserNew"
        Me.Password_txtUserNew.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password_txtUserNew.Size = New System.Drawing.Size(124, 20)
        Me.Password_txtUserNew.TabIndex = 19
        '
        'Password_txtUser
        '
        Me.Password_txtUser.Enabled = False
        Me.Password_txtUser.Location = New System.Drawing.Point(174, 69)
        Me.Password_txtUser.Name = "Password_txtUser"
        Me.Password_txtUser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password_txtUser.Size = New System.Drawing.Size(124, 20)
        Me.Password_txtUser.TabIndex = 18
        '
        'Password_cmdUserChange
        '
        Me.Password_cmdUserChange.AutoSize = True
        Me.Password_cmdUserChange.Location = New System.Drawing.Point(43, 24)
        Me.Password_cmdUserChange.MinimumSize = New System.Drawing.Size(123, 24)
        Me.Password_cmdUserChange.Name = "Password_cmdUserChange"
        Me.Password_cmdUserChange.Size = New System.Drawing.Size(123, 24)
        Me.Password_cmdUserChange.TabIndex = 0
        Me.Password_cmdUserChange.Text = "Change"
        Me.Password_cmdUserChange.UseVisualStyleBackColor = True
        '
        'Password_grpSuperUser
        '
        Me.Password_grpSuperUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Password_grpSuperUser.Controls.Add(Me.Password_cmdSuperUserOK)
        Me.Password_grpSuperUser.Controls.Add(Me.Password_lblSuperUserNewConfirm)
        Me.Password_grpSuperUser.Controls.Add(Me.Password_lblSuperUserNew)
        Me.Password_grpSuperUser.Controls.Add(Me.Password_lblSuperUser)
        Me.Password_grpSuperUser.Controls.Add(Me.Password_txtSuperUserNewConfirm)
        Me.Password_grpSuperUser.Controls.Add(Me.Password_txtSuperUserNew)
        Me.Password_grpSuperUser.Controls.Add(Me.Password_txtSuperUser)
        Me.Password_grpSuperUser.Controls.Add(Me.Password_cmdSuperUserChange)
        Me.Password_grpSuperUser.Location = New System.Drawing.Point(7, 202)
        Me.Password_grpSuperUser.Name = "Password_grpSuperUser"
        Me.Password_grpSuperUser.Size = New System.Drawing.Size(34, 155)
        Me.Password_grpSuperUser.TabIndex = 4
        Me.Password_grpSuperUser.TabStop = False
        Me.Password_grpSuperUser.Text = "Superuser"
        Me.Password_grpSuperUser.Visible = False
        '
        'Password_cmdSuperUserOK
        '
        Me.Password_cmdSuperUserOK.Enabled = False
        Me.Password_cmdSuperUserOK.Location = New System.Drawing.Point(324, 122)
        Me.Password_cmdSuperUserOK.Name = "Password_cmdSuperUserOK"
        Me.Password_cmdSuperUserOK.Size = New System.Drawing.Size(75, 23)
        Me.Password_cmdSuperUserOK.TabIndex = 32
        Me.Password_cmdSuperUserOK.Text = "Apply"
        Me.Password_cmdSuperUserOK.UseVisualStyleBackColor = True
        '
        'Password_lblSuperUserNewConfirm
        '
        Me.Password_lblSuperUserNewConfirm.AutoSize = True
        Me.Password_lblSuperUserNewConfirm.Enabled = False
        Me.Password_lblSuperUserNewConfirm.Location = New System.Drawing.Point(42, 124)
        Me.Password_lblSuperUserNewConfirm.Name = "Password_lblSuperUserNewConfirm"
        Me.Password_lblSuperUserNewConfirm.Size = New System.Drawing.Size(116, 13)
        Me.Password_lblSuperUserNewConfirm.TabIndex = 31
        Me.Password_lblSuperUserNewConfirm.Text = "Confirm new password:"
        '
        'Password_lblSuperUserNew
        '
        Me.Password_lblSuperUserNew.AutoSize = True
        Me.Password_lblSuperUserNew.Enabled = False
        Me.Password_lblSuperUserNew.Location = New System.Drawing.Point(42, 99)
        Me.Password_lblSuperUserNew.Name = "Password_lblSuperUserNew"
        Me.Password_lblSuperUserNew.Size = New System.Drawing.Size(81, 13)
        Me.Password_lblSuperUserNew.TabIndex = 30
        Me.Password_lblSuperUserNew.Text = "New Password:"
        '
        'Password_lblSuperUser
        '
        Me.Password_lblSuperUser.AutoSize = True
        Me.Password_lblSuperUser.Enabled = False
        Me.Password_lblSuperUser.Location = New System.Drawing.Point(42, 73)
        Me.Password_lblSuperUser.Name = "Password_lblSuperUser"
        Me.Password_lblSuperUser.Size = New System.Drawing.Size(56, 13)
        Me.Password_lblSuperUser.TabIndex = 29
        Me.Password_lblSuperUser.Text = "Password:"
        '
        'Password_txtSuperUserNewConfirm
        '
        Me.Password_txtSuperUserNewConfirm.Enabled = False
        Me.Password_txtSuperUserNewConfirm.Location = New System.Drawing.Point(176, 122)
        Me.Password_txtSuperUserNewConfirm.Name = "Password_txtSuperUserNewConfirm"
        Me.Password_txtSuperUserNewConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password_txtSuperUserNewConfirm.Size = New System.Drawing.Size(124, 20)
        Me.Password_txtSuperUserNewConfirm.TabIndex = 28
        '
        'Password_txtSuperUserNew
        '
        Me.Password_txtSuperUserNew.Enabled = False
        Me.Password_txtSuperUserNew.Location = New System.Drawing.Point(176, 96)
        Me.Password_txtSuperUserNew.Name = "Password_txtSuperUserNew"
        Me.Password_txtSuperUserNew.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password_txtSuperUserNew.Size = New System.Drawing.Size(124, 20)
        Me.Password_txtSuperUserNew.TabIndex = 27
        '
        'Password_txtSuperUser
        '
        Me.Password_txtSuperUser.Enabled = False
        Me.Password_txtSuperUser.Location = New System.Drawing.Point(176, 70)
        Me.Password_txtSuperUser.Name = "Password_txtSuperUser"
        Me.Password_txtSuperUser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password_txtSuperUser.Size = New System.Drawing.Size(124, 20)
        Me.Password_txtSuperUser.TabIndex = 26
        '
        'Password_cmdSuperUserChange
        '
        Me.Password_cmdSuperUserChange.AutoSize = True
        Me.Password_cmdSuperUserChange.Location = New System.Drawing.Point(45, 25)
        Me.Password_cmdSuperUserChange.MinimumSize = New System.Drawing.Size(123, 24)
        Me.Password_cmdSuperUserChange.Name = "Password_cmdSuperUserChange"
        Me.Password_cmdSuperUserChange.Size = New System.Drawing.Size(123, 24)
        Me.Password_cmdSuperUserChange.TabIndex = 25
        Me.Password_cmdSuperUserChange.Text = "Change"
        Me.Password_cmdSuperUserChange.UseVisualStyleBackColor = True
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.Panel_Help)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage14.Size = New System.Drawing.Size(515, 622)
        Me.TabPage14.TabIndex = 6
        Me.TabPage14.Text = "TabPage14"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'Panel_Help
        '
        Me.Panel_Help.Controls.Add(Me.Help_Browser)
        Me.Panel_Help.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Help.Location = New System.Drawing.Point(3, 3)
        Me.Panel_Help.Name = "Panel_Help"
        Me.Panel_Help.Size = New System.Drawing.Size(509, 616)
        Me.Panel_Help.TabIndex = 0
        '
        'Help_Browser
        '
        Me.Help_Browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Help_Browser.Location = New System.Drawing.Point(0, 0)
        Me.Help_Browser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Help_Browser.Name = "Help_Browser"
        Me.Help_Browser.Size = New System.Drawing.Size(509, 616)
        Me.Help_Browser.TabIndex = 0
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.Panel_Language)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage16.Size = New System.Drawing.Size(515, 622)
        Me.TabPage16.TabIndex = 7
        Me.TabPage16.Text = "TabPage16"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'Panel_Language
        '
        Me.Panel_Language.Controls.Add(Me.Language_grpLanguage)
        Me.Panel_Language.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Language.Location = New System.Drawing.Point(3, 3)
        Me.Panel_Language.Name = "Panel_Language"
        Me.Panel_Language.Size = New System.Drawing.Size(509, 616)
        Me.Panel_Language.TabIndex = 21
        '
        'Language_grpLanguage
        '
        Me.Language_grpLanguage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Language_grpLanguage.Controls.Add(Me.Language_Rad7)
        Me.Language_grpLanguage.Controls.Add(Me.Language_Rad6)
        Me.Language_grpLanguage.Controls.Add(Me.Language_Rad5)
        Me.Language_grpLanguage.Controls.Add(Me.Language_Rad3)
        Me.Language_grpLanguage.Controls.Add(Me.Language_Rad4)
        Me.Language_grpLanguage.Controls.Add(Me.Language_Rad2)
        Me.Language_grpLanguage.Controls.Add(Me.Language_Rad1)
        Me.Language_grpLanguage.Controls.Add(Me.Language_Rad0)
        Me.Language_grpLanguage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Language_grpLanguage.Location = New System.Drawing.Point(14, 55)
        Me.Language_grpLanguage.Name = "Language_grpLanguage"
        Me.Language_grpLanguage.Size = New System.Drawing.Size(480, 357)
        Me.Language_grpLanguage.TabIndex = 7
        Me.Language_grpLanguage.TabStop = False
        Me.Language_grpLanguage.Text = "Language"
        '
        'Language_Rad7
        '
        Me.Language_Rad7.ImageKey = "SLOVENIA"
        Me.Language_Rad7.ImageList = Me.ImageList32
        Me.Language_Rad7.Location = New System.Drawing.Point(20, 302)
        Me.Language_Rad7.Name = "Language_Rad7"
        Me.Language_Rad7.Size = New System.Drawing.Size(114, 34)
        Me.Language_Rad7.TabIndex = 2
        Me.Language_Rad7.TabStop = True
        Me.Language_Rad7.Text = "Slovensko"
        Me.Language_Rad7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Language_Rad7.UseVisualStyleBackColor = True
        Me.Language_Rad7.Visible = False
        '
        'Language_Rad6
        '
        Me.Language_Rad6.ImageKey = "HUNGARY"
        Me.Language_Rad6.ImageList = Me.ImageList32
        Me.Language_Rad6.Location = New System.Drawing.Point(20, 264)
        Me.Language_Rad6.Name = "Language_Rad6"
        Me.Language_Rad6.Size = New System.Drawing.Size(99, 34)
        Me.Language_Rad6.TabIndex = 1
        Me.Language_Rad6.TabStop = True
        Me.Language_Rad6.Text = "Magyar"
        Me.Language_Rad6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Language_Rad6.UseVisualStyleBackColor = True
        Me.Language_Rad6.Visible = False
        '
        'Language_Rad5
        '
        Me.Language_Rad5.ImageKey = "ITALY"
        Me.Language_Rad5.ImageList = Me.ImageList32
        Me.Language_Rad5.Location = New System.Drawing.Point(20, 226)
        Me.Language_Rad5.Name = "Language_Rad5"
        Me.Language_Rad5.Size = New System.Drawing.Size(91, 34)
        Me.Language_Rad5.TabIndex = 0
        Me.Language_Rad5.TabStop = True
        Me.Language_Rad5.Text = "Italiano"
        Me.Language_Rad5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Language_Rad5.UseVisualStyleBackColor = True
        Me.Language_Rad5.Visible = False
        '
        'Language_Rad3
        '
        Me.Language_Rad3.ImageKey = "SWEDEN"
        Me.Language_Rad3.ImageList = Me.ImageList32
        Me.Language_Rad3.Location = New System.Drawing.Point(20, 151)
        Me.Language_Rad3.Name = "Language_Rad3"
        Me.Language_Rad3.Size = New System.Drawing.Size(93, 34)
        Me.Language_Rad3.TabIndex = 0
        Me.Language_Rad3.TabStop = True
        Me.Language_Rad3.Text = "Svensk"
        Me.Language_Rad3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Language_Rad3.UseVisualStyleBackColor = True
        Me.Language_Rad3.Visible = False
        '
        'Language_Rad4
        '
        Me.Language_Rad4.ImageKey = "SPAIN"
        Me.Language_Rad4.ImageList = Me.ImageList32
        Me.Language_Rad4.Location = New System.Drawing.Point(20, 188)
        Me.Language_Rad4.Name = "Language_Rad4"
        Me.Language_Rad4.Size = New System.Drawing.Size(95, 34)
        Me.Language_Rad4.TabIndex = 0
        Me.Language_Rad4.TabStop = True
        Me.Language_Rad4.Text = "Español"
        Me.Language_Rad4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Language_Rad4.UseVisualStyleBackColor = True
        Me.Language_Rad4.Visible = False
        '
        'Language_Rad2
        '
        Me.Language_Rad2.ImageKey = "FRANCE"
        Me.Language_Rad2.ImageList = Me.ImageList32
        Me.Language_Rad2.Location = New System.Drawing.Point(20, 113)
        Me.Language_Rad2.Name = "Language_Rad2"
        Me.Language_Rad2.Size = New System.Drawing.Size(103, 34)
        Me.Language_Rad2.TabIndex = 0
        Me.Language_Rad2.TabStop = True
        Me.Language_Rad2.Text = "Française"
        Me.Language_Rad2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Language_Rad2.UseVisualStyleBackColor = True
        Me.Language_Rad2.Visible = False
        '
        'Language_Rad1
        '
        Me.Language_Rad1.ImageKey = "GERMANY"
        Me.Language_Rad1.ImageList = Me.ImageList32
        Me.Language_Rad1.Location = New System.Drawing.Point(20, 78)
        Me.Language_Rad1.Name = "Language_Rad1"
        Me.Language_Rad1.Size = New System.Drawing.Size(97, 34)
        Me.Language_Rad1.TabIndex = 0
        Me.Language_Rad1.TabStop = True
        Me.Language_Rad1.Text = "Deutsch"
        Me.Language_Rad1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Language_Rad1.UseVisualStyleBackColor = True
        '
        'Language_Rad0
        '
        Me.Language_Rad0.ImageKey = "GREATBRITAIN"
        Me.Language_Rad0.ImageList = Me.ImageList32
        Me.Language_Rad0.Location = New System.Drawing.Point(20, 35)
        Me.Language_Rad0.Name = "Language_Rad0"
        Me.Language_Rad0.Size = New System.Drawing.Size(91, 34)
        Me.Language_Rad0.TabIndex = 0
        Me.Language_Rad0.TabStop = True
        Me.Language_Rad0.Text = "English"
        Me.Language_Rad0.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Language_Rad0.UseVisualStyleBackColor = True
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.Panel_About)
        Me.TabPage17.Location = New System.Drawing.Point(4, 22)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(515, 622)
        Me.TabPage17.TabIndex = 8
        Me.TabPage17.Text = "TabPage17"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'Panel_About
        '
        Me.Panel_About.Controls.Add(Me.About_pnlMail)
        Me.Panel_About.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_About.Location = New System.Drawing.Point(0, 0)
        Me.Panel_About.Name = "Panel_About"
        Me.Panel_About.Size = New System.Drawing.Size(515, 622)
        Me.Panel_About.TabIndex = 28
        Me.Panel_About.Visible = False
        '
        'About_pnlMail
        '
        Me.About_pnlMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.About_pnlMail.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.About_pnlMail.Controls.Add(Me.About_llblUpdate)
        Me.About_pnlMail.Controls.Add(Me.About_lblUpdate)
        Me.About_pnlMail.Controls.Add(Me.About_llblMail)
        Me.About_pnlMail.Controls.Add(Me.About_lblMail)
        Me.About_pnlMail.Location = New System.Drawing.Point(16, 516)
        Me.About_pnlMail.Name = "About_pnlMail"
        Me.About_pnlMail.Size = New System.Drawing.Size(483, 93)
        Me.About_pnlMail.TabIndex = 0
        '
        'About_llblUpdate
        '
        Me.About_llblUpdate.AutoSize = True
        Me.About_llblUpdate.Location = New System.Drawing.Point(9, 24)
        Me.About_llblUpdate.Name = "About_llblUpdate"
        Me.About_llblUpdate.Size = New System.Drawing.Size(120, 13)
        Me.About_llblUpdate.TabIndex = 3
        Me.About_llblUpdate.TabStop = True
        Me.About_llblUpdate.Text = "Update Power Directory"
        '
        'About_lblUpdate
        '
        Me.About_lblUpdate.AutoSize = True
        Me.About_lblUpdate.Location = New System.Drawing.Point(9, 8)
        Me.About_lblUpdate.Name = "About_lblUpdate"
        Me.About_lblUpdate.Size = New System.Drawing.Size(233, 13)
        Me.About_lblUpdate.TabIndex = 2
        Me.About_lblUpdate.Text = "Check out whether a newer version is available:"
        '
        'About_llblMail
        '
        Me.About_llblMail.AutoSize = True
        Me.About_llblMail.Location = New System.Drawing.Point(10, 69)
        Me.About_llblMail.Name = "About_llblMail"
        Me.About_llblMail.Size = New System.Drawing.Size(76, 13)
        Me.About_llblMail.TabIndex = 1
        Me.About_llblMail.TabStop = True
        Me.About_llblMail.Text = "Send us a mail"
        '
        'About_lblMail
        '
        Me.About_lblMail.AutoSize = True
        Me.About_lblMail.Location = New System.Drawing.Point(10, 53)
        Me.About_lblMail.Name = "About_lblMail"
        Me.About_lblMail.Size = New System.Drawing.Size(358, 13)
        Me.About_lblMail.TabIndex = 0
        Me.About_lblMail.Text = "If you need special requirements or you have suggestions for improvement:"
        '
        'TabPage19
        '
        Me.TabPage19.Controls.Add(Me.Panel_Feature)
        Me.TabPage19.Location = New System.Drawing.Point(4, 22)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage19.Size = New System.Drawing.Size(515, 622)
        Me.TabPage19.TabIndex = 9
        Me.TabPage19.Text = "TabPage19"
        Me.TabPage19.UseVisualStyleBackColor = True
        '
        'Panel_Feature
        '
        Me.Panel_Feature.Controls.Add(Me.TabControl2)
        Me.Panel_Feature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Feature.Location = New System.Drawing.Point(3, 3)
        Me.Panel_Feature.Name = "Panel_Feature"
        Me.Panel_Feature.Size = New System.Drawing.Size(509, 616)
        Me.Panel_Feature.TabIndex = 0
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.Tab_Feature)
        Me.TabControl2.Controls.Add(Me.Tab_AddIn)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.ImageList = Me.ImageList32
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(509, 616)
        Me.TabControl2.TabIndex = 49
        '
        'Tab_Feature
        '
        Me.Tab_Feature.Controls.Add(Me.FeatureMaps_grpTarget)
        Me.Tab_Feature.Controls.Add(Me.FeatureMaps_grpUnit)
        Me.Tab_Feature.Controls.Add(Me.FeatureMaps_grpRoute)
        Me.Tab_Feature.Controls.Add(Me.FeatureMaps_lblNote)
        Me.Tab_Feature.Controls.Add(Me.FeatureMaps_grpCalculate)
        Me.Tab_Feature.ImageKey = "NOK"
        Me.Tab_Feature.Location = New System.Drawing.Point(4, 39)
        Me.Tab_Feature.Name = "Tab_Feature"
        Me.Tab_Feature.Size = New System.Drawing.Size(501, 573)
        Me.Tab_Feature.TabIndex = 0
        Me.Tab_Feature.Text = "Google Maps"
        Me.Tab_Feature.UseVisualStyleBackColor = True
        '
        'FeatureMaps_grpTarget
        '
        Me.FeatureMaps_grpTarget.Controls.Add(Me.FeatureMaps_radStart)
        Me.FeatureMaps_grpTarget.Controls.Add(Me.FeatureMaps_radTarget)
        Me.FeatureMaps_grpTarget.Location = New System.Drawing.Point(122, 339)
        Me.FeatureMaps_grpTarget.Name = "FeatureMaps_grpTarget"
        Me.FeatureMaps_grpTarget.Size = New System.Drawing.Size(168, 74)
        Me.FeatureMaps_grpTarget.TabIndex = 50
        Me.FeatureMaps_grpTarget.TabStop = False
        Me.FeatureMaps_grpTarget.Text = "your office address is the"
        '
        'FeatureMaps_radStart
        '
        Me.FeatureMaps_radStart.AutoSize = True
        Me.FeatureMaps_radStart.Location = New System.Drawing.Point(15, 22)
        Me.FeatureMaps_radStart.Name = "FeatureMaps_radStart"
        Me.FeatureMaps_radStart.Size = New System.Drawing.Size(88, 17)
        Me.FeatureMaps_radStart.TabIndex = 1
        Me.FeatureMaps_radStart.TabStop = True
        Me.FeatureMaps_radStart.Text = "Start Address"
        Me.FeatureMaps_radStart.UseVisualStyleBackColor = True
        '
        'FeatureMaps_radTarget
        '
        Me.FeatureMaps_radTarget.AutoSize = True
        Me.FeatureMaps_radTarget.Location = New System.Drawing.Point(15, 45)
        Me.FeatureMaps_radTarget.Name = "FeatureMaps_radTarget"
        Me.FeatureMaps_radTarget.Size = New System.Drawing.Size(97, 17)
        Me.FeatureMaps_radTarget.TabIndex = 0
        Me.FeatureMaps_radTarget.TabStop = True
        Me.FeatureMaps_radTarget.Text = "Target Address"
        Me.FeatureMaps_radTarget.UseVisualStyleBackColor = True
        '
        'FeatureMaps_grpUnit
        '
        Me.FeatureMaps_grpUnit.Controls.Add(Me.FeatureMaps_radMI)
        Me.FeatureMaps_grpUnit.Controls.Add(Me.FeatureMaps_radKM)
        Me.FeatureMaps_grpUnit.Location = New System.Drawing.Point(11, 339)
        Me.FeatureMaps_grpUnit.Name = "FeatureMaps_grpUnit"
        Me.FeatureMaps_grpUnit.Size = New System.Drawing.Size(101, 74)
        Me.FeatureMaps_grpUnit.TabIndex = 49
        Me.FeatureMaps_grpUnit.TabStop = False
        Me.FeatureMaps_grpUnit.Text = "Unit"
        '
        'FeatureMaps_radMI
        '
        Me.FeatureMaps_radMI.AutoSize = True
        Me.FeatureMaps_radMI.Location = New System.Drawing.Point(16, 46)
        Me.FeatureMaps_radMI.Name = "FeatureMaps_radMI"
        Me.FeatureMaps_radMI.Size = New System.Drawing.Size(49, 17)
        Me.FeatureMaps_radMI.TabIndex = 1
        Me.FeatureMaps_radMI.TabStop = True
        Me.FeatureMaps_radMI.Text = "Miles"
        Me.FeatureMaps_radMI.UseVisualStyleBackColor = True
        '
        'FeatureMaps_radKM
        '
        Me.FeatureMaps_radKM.AutoSize = True
        Me.FeatureMaps_radKM.Location = New System.Drawing.Point(16, 22)
        Me.FeatureMaps_radKM.Name = "FeatureMaps_radKM"
        Me.FeatureMaps_radKM.Size = New System.Drawing.Size(73, 17)
        Me.FeatureMaps_radKM.TabIndex = 0
        Me.FeatureMaps_radKM.TabStop = True
        Me.FeatureMaps_radKM.Text = "Kilometers"
        Me.FeatureMaps_radKM.UseVisualStyleBackColor = True
        '
        'FeatureMaps_grpRoute
        '
        Me.FeatureMaps_grpRoute.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FeatureMaps_grpRoute.Controls.Add(Me.lstAddress)
        Me.FeatureMaps_grpRoute.Controls.Add(Me.lblAddressList)
        Me.FeatureMaps_grpRoute.Controls.Add(Me.cmdAddressAdd)
        Me.FeatureMaps_grpRoute.Controls.Add(Me.cmdAddressRemove)
        Me.FeatureMaps_grpRoute.Controls.Add(Me.FeatureMaps_lblRouteHomeAddressSample)
        Me.FeatureMaps_grpRoute.Controls.Add(Me.FeatureMaps_txtRouteHomeAddress)
        Me.FeatureMaps_grpRoute.Controls.Add(Me.FeatureMaps_lblRouteHomeAddress)
        Me.FeatureMaps_grpRoute.Location = New System.Drawing.Point(11, 16)
        Me.FeatureMaps_grpRoute.Name = "FeatureMaps_grpRoute"
        Me.FeatureMaps_grpRoute.Size = New System.Drawing.Size(487, 158)
        Me.FeatureMaps_grpRoute.TabIndex = 48
        Me.FeatureMaps_grpRoute.TabStop = False
        Me.FeatureMaps_grpRoute.Text = "Route"
        '
        'lstAddress
        '
        Me.lstAddress.AllowDrop = True
        Me.lstAddress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAddress.FormattingEnabled = True
        Me.lstAddress.Location = New System.Drawing.Point(249, 35)
        Me.lstAddress.Name = "lstAddress"
        Me.lstAddress.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAddress.Size = New System.Drawing.Size(229, 108)
        Me.lstAddress.Sorted = True
        Me.lstAddress.TabIndex = 46
        '
        'lblAddressList
        '
        Me.lblAddressList.AutoSize = True
        Me.lblAddressList.Location = New System.Drawing.Point(246, 19)
        Me.lblAddressList.Name = "lblAddressList"
        Me.lblAddressList.Size = New System.Drawing.Size(101, 13)
        Me.lblAddressList.TabIndex = 47
        Me.lblAddressList.Text = "All home addresses:"
        '
        'cmdAddressAdd
        '
        Me.cmdAddressAdd.Enabled = False
        Me.cmdAddressAdd.Location = New System.Drawing.Point(92, 90)
        Me.cmdAddressAdd.Name = "cmdAddressAdd"
        Me.cmdAddressAdd.Size = New System.Drawing.Size(148, 23)
        Me.cmdAddressAdd.TabIndex = 45
        Me.cmdAddressAdd.Text = "Add to list -->"
        Me.cmdAddressAdd.UseVisualStyleBackColor = True
        '
        'cmdAddressRemove
        '
        Me.cmdAddressRemove.AutoSize = True
        Me.cmdAddressRemove.Location = New System.Drawing.Point(92, 119)
        Me.cmdAddressRemove.MinimumSize = New System.Drawing.Size(123, 24)
        Me.cmdAddressRemove.Name = "cmdAddressRemove"
        Me.cmdAddressRemove.Size = New System.Drawing.Size(148, 24)
        Me.cmdAddressRemove.TabIndex = 44
        Me.cmdAddressRemove.Text = "Remove selected <--"
        Me.cmdAddressRemove.UseVisualStyleBackColor = True
        '
        'FeatureMaps_lblRouteHomeAddressSample
        '
        Me.FeatureMaps_lblRouteHomeAddressSample.AutoSize = True
        Me.FeatureMaps_lblRouteHomeAddressSample.Enabled = False
        Me.FeatureMaps_lblRouteHomeAddressSample.ForeColor = System.Drawing.Color.Gray
        Me.FeatureMaps_lblRouteHomeAddressSample.Location = New System.Drawing.Point(15, 56)
        Me.FeatureMaps_lblRouteHomeAddressSample.Name = "FeatureMaps_lblRouteHomeAddressSample"
        Me.FeatureMaps_lblRouteHomeAddressSample.Size = New System.Drawing.Size(120, 13)
        Me.FeatureMaps_lblRouteHomeAddressSample.TabIndex = 3
        Me.FeatureMaps_lblRouteHomeAddressSample.Text = "Berlin, Alexanderplatz 1 "
        '
        'FeatureMaps_txtRouteHomeAddress
        '
        Me.FeatureMaps_txtRouteHomeAddress.Location = New System.Drawing.Point(18, 35)
        Me.FeatureMaps_txtRouteHomeAddress.Name = "FeatureMaps_txtRouteHomeAddress"
        Me.FeatureMaps_txtRouteHomeAddress.Size = New System.Drawing.Size(216, 20)
        Me.FeatureMaps_txtRouteHomeAddress.TabIndex = 2
        '
        'FeatureMaps_lblRouteHomeAddress
        '
        Me.FeatureMaps_lblRouteHomeAddress.AutoSize = True
        Me.FeatureMaps_lblRouteHomeAddress.Location = New System.Drawing.Point(15, 19)
        Me.FeatureMaps_lblRouteHomeAddress.Name = "FeatureMaps_lblRouteHomeAddress"
        Me.FeatureMaps_lblRouteHomeAddress.Size = New System.Drawing.Size(79, 13)
        Me.FeatureMaps_lblRouteHomeAddress.TabIndex = 1
        Me.FeatureMaps_lblRouteHomeAddress.Text = "Home Address:"
        '
        'FeatureMaps_lblNote
        '
        Me.FeatureMaps_lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FeatureMaps_lblNote.ForeColor = System.Drawing.Color.Red
        Me.FeatureMaps_lblNote.Location = New System.Drawing.Point(8, 416)
        Me.FeatureMaps_lblNote.Name = "FeatureMaps_lblNote"
        Me.FeatureMaps_lblNote.Size = New System.Drawing.Size(341, 52)
        Me.FeatureMaps_lblNote.TabIndex = 44
        Me.FeatureMaps_lblNote.Text = "The http-server must be active to run this feature"
        Me.FeatureMaps_lblNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FeatureMaps_grpCalculate
        '
        Me.FeatureMaps_grpCalculate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FeatureMaps_grpCalculate.Controls.Add(Me.FeatureMaps_cmdGoogleKey)
        Me.FeatureMaps_grpCalculate.Controls.Add(Me.FeatureMaps_lblCalc2)
        Me.FeatureMaps_grpCalculate.Controls.Add(Me.FeatureMaps_lblCalc1)
        Me.FeatureMaps_grpCalculate.Controls.Add(Me.FeatureMaps_lblCalc0)
        Me.FeatureMaps_grpCalculate.Controls.Add(Me.FeatureMaps_chkCalc2)
        Me.FeatureMaps_grpCalculate.Controls.Add(Me.FeatureMaps_chkCalc1)
        Me.FeatureMaps_grpCalculate.Controls.Add(Me.FeatureMaps_chkCalc0)
        Me.FeatureMaps_grpCalculate.Location = New System.Drawing.Point(11, 180)
        Me.FeatureMaps_grpCalculate.Name = "FeatureMaps_grpCalculate"
        Me.FeatureMaps_grpCalculate.Size = New System.Drawing.Size(487, 153)
        Me.FeatureMaps_grpCalculate.TabIndex = 47
        Me.FeatureMaps_grpCalculate.TabStop = False
        Me.FeatureMaps_grpCalculate.Text = "Duration/Distance Calculation"
        '
        'FeatureMaps_cmdGoogleKey
        '
        Me.FeatureMaps_cmdGoogleKey.Location = New System.Drawing.Point(412, 26)
        Me.FeatureMaps_cmdGoogleKey.Name = "FeatureMaps_cmdGoogleKey"
        Me.FeatureMaps_cmdGoogleKey.Size = New System.Drawing.Size(116, 23)
        Me.FeatureMaps_cmdGoogleKey.TabIndex = 4
        Me.FeatureMaps_cmdGoogleKey.Text = "Key..."
        Me.FeatureMaps_cmdGoogleKey.UseVisualStyleBackColor = True
        '
        'FeatureMaps_lblCalc2
        '
        Me.FeatureMaps_lblCalc2.Location = New System.Drawing.Point(132, 102)
        Me.FeatureMaps_lblCalc2.Name = "FeatureMaps_lblCalc2"
        Me.FeatureMaps_lblCalc2.Size = New System.Drawing.Size(274, 48)
        Me.FeatureMaps_lblCalc2.TabIndex = 3
        Me.FeatureMaps_lblCalc2.Text = "very fast, but not exact. No internet access needed. Duration is not available."
        '
        'FeatureMaps_lblCalc1
        '
        Me.FeatureMaps_lblCalc1.Location = New System.Drawing.Point(132, 63)
        Me.FeatureMaps_lblCalc1.Name = "FeatureMaps_lblCalc1"
        Me.FeatureMaps_lblCalc1.Size = New System.Drawing.Size(274, 39)
        Me.FeatureMaps_lblCalc1.TabIndex = 2
        Me.FeatureMaps_lblCalc1.Text = "slower, bot not that exact. Unlimited, free access."
        '
        'FeatureMaps_lblCalc0
        '
        Me.FeatureMaps_lblCalc0.Location = New System.Drawing.Point(132, 26)
        Me.FeatureMaps_lblCalc0.Name = "FeatureMaps_lblCalc0"
        Me.FeatureMaps_lblCalc0.Size = New System.Drawing.Size(274, 37)
        Me.FeatureMaps_lblCalc0.TabIndex = 1
        Me.FeatureMaps_lblCalc0.Text = "Most precise and fast method. Free access is limited to 2500 request/day"
        '
        'FeatureMaps_chkCalc2
        '
        Me.FeatureMaps_chkCalc2.AutoSize = True
        Me.FeatureMaps_chkCalc2.Location = New System.Drawing.Point(18, 102)
        Me.FeatureMaps_chkCalc2.Name = "FeatureMaps_chkCalc2"
        Me.FeatureMaps_chkCalc2.Size = New System.Drawing.Size(70, 17)
        Me.FeatureMaps_chkCalc2.TabIndex = 0
        Me.FeatureMaps_chkCalc2.Text = "Calculate"
        Me.FeatureMaps_chkCalc2.UseVisualStyleBackColor = True
        '
        'FeatureMaps_chkCalc1
        '
        Me.FeatureMaps_chkCalc1.AutoSize = True
        Me.FeatureMaps_chkCalc1.Location = New System.Drawing.Point(18, 63)
        Me.FeatureMaps_chkCalc1.Name = "FeatureMaps_chkCalc1"
        Me.FeatureMaps_chkCalc1.Size = New System.Drawing.Size(75, 17)
        Me.FeatureMaps_chkCalc1.TabIndex = 0
        Me.FeatureMaps_chkCalc1.Text = "MapQuest"
        Me.FeatureMaps_chkCalc1.UseVisualStyleBackColor = True
        '
        'FeatureMaps_chkCalc0
        '
        Me.FeatureMaps_chkCalc0.AutoSize = True
        Me.FeatureMaps_chkCalc0.Location = New System.Drawing.Point(19, 26)
        Me.FeatureMaps_chkCalc0.Name = "FeatureMaps_chkCalc0"
        Me.FeatureMaps_chkCalc0.Size = New System.Drawing.Size(60, 17)
        Me.FeatureMaps_chkCalc0.TabIndex = 0
        Me.FeatureMaps_chkCalc0.Text = "Google"
        Me.FeatureMaps_chkCalc0.UseVisualStyleBackColor = True
        '
        'Tab_AddIn
        '
        Me.Tab_AddIn.Controls.Add(Me.Feature_grpUser)
        Me.Tab_AddIn.Controls.Add(Me.FeatureAddIn_grpDial)
        Me.Tab_AddIn.ImageKey = "NOK"
        Me.Tab_AddIn.Location = New System.Drawing.Point(4, 39)
        Me.Tab_AddIn.Name = "Tab_AddIn"
        Me.Tab_AddIn.Size = New System.Drawing.Size(501, 573)
        Me.Tab_AddIn.TabIndex = 1
        Me.Tab_AddIn.Text = "Plug-Ins"
        Me.Tab_AddIn.UseVisualStyleBackColor = True
        '
        'Feature_grpUser
        '
        Me.Feature_grpUser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Feature_grpUser.Controls.Add(Me.Feature_cmdUserRemove)
        Me.Feature_grpUser.Controls.Add(Me.Feature_cmdUserAdd)
        Me.Feature_grpUser.Controls.Add(Me.Feature_lblUser)
        Me.Feature_grpUser.Controls.Add(Me.Feature_lblExtension)
        Me.Feature_grpUser.Controls.Add(Me.Feature_txtUser)
        Me.Feature_grpUser.Controls.Add(Me.Feature_txtExtension)
        Me.Feature_grpUser.Controls.Add(Me.Feature_lstUser)
        Me.Feature_grpUser.Location = New System.Drawing.Point(11, 259)
        Me.Feature_grpUser.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Feature_grpUser.Name = "Feature_grpUser"
        Me.Feature_grpUser.Size = New System.Drawing.Size(468, 302)
        Me.Feature_grpUser.TabIndex = 50
        Me.Feature_grpUser.TabStop = False
        Me.Feature_grpUser.Text = "User"
        '
        'Feature_cmdUserRemove
        '
        Me.Feature_cmdUserRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Feature_cmdUserRemove.Enabled = False
        Me.Feature_cmdUserRemove.Location = New System.Drawing.Point(65, 256)
        Me.Feature_cmdUserRemove.Name = "Feature_cmdUserRemove"
        Me.Feature_cmdUserRemove.Size = New System.Drawing.Size(133, 23)
        Me.Feature_cmdUserRemove.TabIndex = 6
        Me.Feature_cmdUserRemove.Text = "Remove selection <--"
        Me.Feature_cmdUserRemove.UseVisualStyleBackColor = True
        '
        'Feature_cmdUserAdd
        '
        Me.Feature_cmdUserAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Feature_cmdUserAdd.Location = New System.Drawing.Point(65, 227)
        Me.Feature_cmdUserAdd.Name = "Feature_cmdUserAdd"
        Me.Feature_cmdUserAdd.Size = New System.Drawing.Size(133, 23)
        Me.Feature_cmdUserAdd.TabIndex = 5
        Me.Feature_cmdUserAdd.Text = "Add to list -->"
        Me.Feature_cmdUserAdd.UseVisualStyleBackColor = True
        '
        'Feature_lblUser
        '
        Me.Feature_lblUser.AutoSize = True
        Me.Feature_lblUser.Location = New System.Drawing.Point(15, 27)
        Me.Feature_lblUser.Name = "Feature_lblUser"
        Me.Feature_lblUser.Size = New System.Drawing.Size(110, 13)
        Me.Feature_lblUser.TabIndex = 4
        Me.Feature_lblUser.Text = "Windows User Name:"
        '
        'Feature_lblExtension
        '
        Me.Feature_lblExtension.AutoSize = True
        Me.Feature_lblExtension.Location = New System.Drawing.Point(15, 75)
        Me.Feature_lblExtension.Name = "Feature_lblExtension"
        Me.Feature_lblExtension.Size = New System.Drawing.Size(44, 13)
        Me.Feature_lblExtension.TabIndex = 3
        Me.Feature_lblExtension.Text = "Device:"
        '
        'Feature_txtUser
        '
        Me.Feature_txtUser.Location = New System.Drawing.Point(17, 44)
        Me.Feature_txtUser.Name = "Feature_txtUser"
        Me.Feature_txtUser.Size = New System.Drawing.Size(179, 20)
        Me.Feature_txtUser.TabIndex = 2
        '
        'Feature_txtExtension
        '
        Me.Feature_txtExtension.Location = New System.Drawing.Point(17, 91)
        Me.Feature_txtExtension.Name = "Feature_txtExtension"
        Me.Feature_txtExtension.Size = New System.Drawing.Size(120, 20)
        Me.Feature_txtExtension.TabIndex = 1
        '
        'Feature_lstUser
        '
        Me.Feature_lstUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Feature_lstUser.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colUser, Me.colDevice})
        Me.Feature_lstUser.FullRowSelect = True
        Me.Feature_lstUser.Location = New System.Drawing.Point(204, 19)
        Me.Feature_lstUser.Name = "Feature_lstUser"
        Me.Feature_lstUser.Size = New System.Drawing.Size(246, 260)
        Me.Feature_lstUser.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.Feature_lstUser.TabIndex = 0
        Me.Feature_lstUser.UseCompatibleStateImageBehavior = False
        Me.Feature_lstUser.View = System.Windows.Forms.View.Details
        '
        'colUser
        '
        Me.colUser.Text = "Windows User Name"
        Me.colUser.Width = 123
        '
        'colDevice
        '
        Me.colDevice.Text = "Device"
        '
        'FeatureAddIn_grpDial
        '
        Me.FeatureAddIn_grpDial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FeatureAddIn_grpDial.Controls.Add(Me.Feature_lblParameterHelp)
        Me.FeatureAddIn_grpDial.Controls.Add(Me.Feature_lblDialParams)
        Me.FeatureAddIn_grpDial.Controls.Add(Me.Feature_lblDialServer)
        Me.FeatureAddIn_grpDial.Controls.Add(Me.Feature_lblDialMethod)
        Me.FeatureAddIn_grpDial.Controls.Add(Me.Feature_cboDialMethod)
        Me.FeatureAddIn_grpDial.Controls.Add(Me.Feature_txtDialParams)
        Me.FeatureAddIn_grpDial.Controls.Add(Me.Feature_txtDialServer)
        Me.FeatureAddIn_grpDial.Location = New System.Drawing.Point(11, 16)
        Me.FeatureAddIn_grpDial.Name = "FeatureAddIn_grpDial"
    End Sub

End Class
