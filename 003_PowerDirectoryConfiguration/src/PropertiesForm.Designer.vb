Partial Class PropertiesForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Service")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("License")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Feature")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("NumberingPlan")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Phonebooks")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Security")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Trace")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Language")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Help (online)")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("About")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SIP")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Password")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("H.323")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SMS")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Communication", New System.Windows.Forms.TreeNode() {TreeNode15, TreeNode16})
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Mailbox")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IP-Phone")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Phone", New System.Windows.Forms.TreeNode() {TreeNode17, TreeNode18})
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Buddies")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Profile")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Connection to Applications")
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Presence Info")
        Dim TreeNode1Power As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Power Dialer")
        Dim TreeNodeColor As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Color")
        Dim TreeNodeUpdate As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Update")
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Others", New System.Windows.Forms.TreeNode() {TreeNode21, TreeNode22, TreeNode1Power, TreeNodeColor, TreeNodeUpdate})
        Me.GeneralPage = New System.Windows.Forms.TabPage
        Me.Phonebook_cboDep = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblDep = New System.Windows.Forms.Label
        Me.Phonebook_TabInvisible = New System.Windows.Forms.TabControl
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.Phonebook_PanelExcel1 = New System.Windows.Forms.Panel
        Me.Phonebook_lblExcelSheetName = New System.Windows.Forms.Label
        Me.Phonebook_cboExcelSheetName = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblExcelFileName = New System.Windows.Forms.Label
        Me.Phonebook_cboExcelFileName = New System.Windows.Forms.ComboBox
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.Phonebook_PanelSQL1 = New System.Windows.Forms.Panel
        Me.Phonebook_lblSQLTable = New System.Windows.Forms.Label
        Me.Phonebook_cboSQLTable = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblSQLDatabase = New System.Windows.Forms.Label
        Me.Phonebook_lblSQLServer = New System.Windows.Forms.Label
        Me.Phonebook_lblSQLPW = New System.Windows.Forms.Label
        Me.Phonebook_txtSQLPW = New System.Windows.Forms.TextBox
        Me.Phonebook_lblSQLUser = New System.Windows.Forms.Label
        Me.Phonebook_txtSQLUser = New System.Windows.Forms.TextBox
        Me.Phonebook_cboSQLDatabase = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboSQLServer = New System.Windows.Forms.ComboBox
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.Phonebook_PanelAccess1 = New System.Windows.Forms.Panel
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboAccessTableName = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblAccessTable = New System.Windows.Forms.Label
        Me.Phonebook_cboAccessFileName = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblAccessFile = New System.Windows.Forms.Label
        Me.Phonebook_lblAccessTableName = New System.Windows.Forms.Label
        Me.Phonebook_lblAccessFileName = New System.Windows.Forms.Label
        Me.TabPage10 = New System.Windows.Forms.TabPage
        Me.Phonebook_PanelODBC1 = New System.Windows.Forms.Panel
        Me.Phonebook_txtODBCPW = New System.Windows.Forms.TextBox
        Me.Phonebook_txtODBCUser = New System.Windows.Forms.TextBox
        Me.Phonebook_lblODBCPW = New System.Windows.Forms.Label
        Me.Phonebook_lblODBCUser = New System.Windows.Forms.Label
        Me.Phonebook_cboODBCTableName = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboODBCName = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblODBCTableName = New System.Windows.Forms.Label
        Me.Phonebook_lblODBCName = New System.Windows.Forms.Label
        Me.TabPage11 = New System.Windows.Forms.TabPage
        Me.Phonebook_PanelMSExchange = New System.Windows.Forms.Panel
        Me.Phonebook_txtMSExchangeFolderID = New System.Windows.Forms.TextBox
        Me.Phonebook_grpMSExchangeMethod = New System.Windows.Forms.GroupBox
        Me.Phonebook_chkMSExchangeSSL = New System.Windows.Forms.CheckBox
        Me.Phonebook_radMSExchangeMethod1 = New System.Windows.Forms.RadioButton
        Me.Phonebook_radMSExchangeMethod0 = New System.Windows.Forms.RadioButton
        Me.Phonebook_radMSExchangeUser2 = New System.Windows.Forms.RadioButton
        Me.Phonebook_radMSExchangeUser1 = New System.Windows.Forms.RadioButton
        Me.Phonebook_txtMSExchangeDataSource = New System.Windows.Forms.TextBox
        Me.Phoenbook_cmdMSExchangeFolder = New System.Windows.Forms.Button
        Me.Phonebook_txtMSExchangeServer = New System.Windows.Forms.TextBox
        Me.Phonebook_txtMSExchangeFoldername = New System.Windows.Forms.TextBox
        Me.Phonebook_txtMSExchangePW = New System.Windows.Forms.TextBox
        Me.Phonebook_txtMSExchangeUser = New System.Windows.Forms.TextBox
        Me.Phonebook_lblMSExchangePW = New System.Windows.Forms.Label
        Me.Phonebook_lblMSExchangeUser = New System.Windows.Forms.Label
        Me.Phonebook_lblMSExchangeServer = New System.Windows.Forms.Label
        Me.Phonebook_lblMSExchangeFoldername = New System.Windows.Forms.Label
        Me.TabPage12 = New System.Windows.Forms.TabPage
        Me.Phonebook_PanelLDAP1 = New System.Windows.Forms.Panel
        Me.Phonebook_lblLDAPPort = New System.Windows.Forms.Label
        Me.Phonebook_txtLDAPPort = New System.Windows.Forms.TextBox
        Me.Phonebook_lblLDAPPageSize = New System.Windows.Forms.Label
        Me.Phonebook_lblLDAPSizeLimit = New System.Windows.Forms.Label
        Me.Phonebook_lblLDAPFilter = New System.Windows.Forms.Label
        Me.Phonebook_lblLDAPDN = New System.Windows.Forms.Label
        Me.Phonebook_lblLDAPServer = New System.Windows.Forms.Label
        Me.Phonebook_lblLDAPPW = New System.Windows.Forms.Label
        Me.Phonebook_lblLDAPUser = New System.Windows.Forms.Label
        Me.Phonebook_txtLDAPPageSize = New System.Windows.Forms.TextBox
        Me.Phonebook_txtLDAPSizeLimit = New System.Windows.Forms.TextBox
        Me.Phonebook_txtLDAPFilter = New System.Windows.Forms.TextBox
        Me.Phonebook_txtLDAPDN = New System.Windows.Forms.TextBox
        Me.Phonebook_txtLDAPServer = New System.Windows.Forms.TextBox
        Me.Phonebook_txtLDAPPW = New System.Windows.Forms.TextBox
        Me.Phonebook_txtLDAPUser = New System.Windows.Forms.TextBox
        Me.TabPage13 = New System.Windows.Forms.TabPage
        Me.Phonebook_PanelLN = New System.Windows.Forms.Panel
        Me.Phonebook_txtLNServer = New System.Windows.Forms.TextBox
        Me.Phonebook_lblLNServer = New System.Windows.Forms.Label
        Me.Phonebook_txtLNPW = New System.Windows.Forms.TextBox
        Me.Phonebook_txtLNUser = New System.Windows.Forms.TextBox
        Me.Phonebook_lblLNPW = New System.Windows.Forms.Label
        Me.Phonebook_lblLNUser = New System.Windows.Forms.Label
        Me.Phonebook_txtLNFolderName = New System.Windows.Forms.TextBox
        Me.Phonebook_lblLNFolderName = New System.Windows.Forms.Label
        Me.TabPage15 = New System.Windows.Forms.TabPage
        Me.Phonebook_PanelGoogle = New System.Windows.Forms.Panel
        Me.Phonebook_txtGooglePW = New System.Windows.Forms.TextBox
        Me.Phonebook_txtGoogleUser = New System.Windows.Forms.TextBox
        Me.Phonebook_lblGooglePW = New System.Windows.Forms.Label
        Me.Phonebook_lblGoogleUser = New System.Windows.Forms.Label
        Me.TabPage18 = New System.Windows.Forms.TabPage
        Me.Phonebook_PanelFile = New System.Windows.Forms.Panel
        Me.Phonebook_chkFileFirstRecord = New System.Windows.Forms.CheckBox
        Me.Phonebook_lblFilename = New System.Windows.Forms.Label
        Me.Phonebook_cboFilename = New System.Windows.Forms.ComboBox
        Me.Phonebook_chkCommonBook = New System.Windows.Forms.CheckBox
        Me.Phonebook_grpGeneral = New System.Windows.Forms.GroupBox
        Me.Phonebook_chkACDLoggedOn = New System.Windows.Forms.CheckBox
        Me.Phonebook_chkAutolink = New System.Windows.Forms.CheckBox
        Me.Phonebook_lblRemarkText = New System.Windows.Forms.Label
        Me.Phonebook_lblRemark = New System.Windows.Forms.Label
        Me.Phonebook_chkPopup = New System.Windows.Forms.CheckBox
        Me.Phonebook_chkSynch = New System.Windows.Forms.CheckBox
        Me.Phonebook_txtUrlSearchName = New System.Windows.Forms.TextBox
        Me.Phonebook_lblUrlSearchName = New System.Windows.Forms.Label
        Me.Phonebook_lblDavidFolderName = New System.Windows.Forms.Label
        Me.Phonebook_txtOLFolderID = New System.Windows.Forms.TextBox
        Me.Phonebook_lblUrl = New System.Windows.Forms.Label
        Me.Phonebook_txtDavidFolderName = New System.Windows.Forms.TextBox
        Me.Phonebook_txtUrl = New System.Windows.Forms.TextBox
        Me.Phonebook_cmdOLFolderName = New System.Windows.Forms.Button
        Me.Phonebook_lblOLFolderName = New System.Windows.Forms.Label
        Me.Phonebook_lblUrlSearch = New System.Windows.Forms.Label
        Me.Phonebook_txtOLFolderName = New System.Windows.Forms.TextBox
        Me.Phonebook_txtUrlSearch = New System.Windows.Forms.TextBox
        Me.Phonebook_chkCutTrunkAccessCode = New System.Windows.Forms.CheckBox
        Me.Phonebook_chkSpeech = New System.Windows.Forms.CheckBox
        Me.Phonebook_cboType = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblType = New System.Windows.Forms.Label
        Me.Phonebook_txtPhonebookName = New System.Windows.Forms.TextBox
        Me.Phonebook_lblPhonebookName = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OpenFileDialogPhonebook = New System.Windows.Forms.OpenFileDialog
        Me.Panel_NumberingPlan = New System.Windows.Forms.Panel
        Me.NumberingPlan_llMore = New System.Windows.Forms.LinkLabel
        Me.Numberingplan_Tab = New System.Windows.Forms.TabControl
        Me.TabGeneral = New System.Windows.Forms.TabPage
        Me.Numberingplan_grpCOLP = New System.Windows.Forms.GroupBox
        Me.Numberingplan_chkCutAccessEstablished = New System.Windows.Forms.CheckBox
        Me.Numberingplan_chkCutAccessRingback = New System.Windows.Forms.CheckBox
        Me.Numberingplan_chkCOLP = New System.Windows.Forms.CheckBox
        Me.Numberingplan_grpEmergency = New System.Windows.Forms.GroupBox
        Me.Numberingplan_lblEmergencyList = New System.Windows.Forms.Label
        Me.Numberingplan_lblEmergencyNew = New System.Windows.Forms.Label
        Me.NumberingPlan_cmdRemove = New System.Windows.Forms.Button
        Me.NumberingPlan_cmdAdd = New System.Windows.Forms.Button
        Me.NumberingPlan_txtEmergencyNew = New System.Windows.Forms.TextBox
        Me.NumberingPlan_EmergencyList = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Numberingplan_lblMobile = New System.Windows.Forms.Label
        Me.Numberingplan_lblSubscriber = New System.Windows.Forms.Label
        Me.Numberingplan_cboComplete = New System.Windows.Forms.ComboBox
        Me.Numberingplan_lblComplete = New System.Windows.Forms.Label
        Me.TabAdvanced = New System.Windows.Forms.TabPage
        Me.Numberingplan_txtMobile = New System.Windows.Forms.TextBox
        Me.Numberingplan_grpNumbers = New System.Windows.Forms.GroupBox
        Me.Numberingplan_txtMaxDigits = New System.Windows.Forms.TextBox
        Me.Numberingplan_lblMaxDigits = New System.Windows.Forms.Label
        Me.Numberingplan_cboAccessDelivered = New System.Windows.Forms.ComboBox
        Me.Numberingplan_lblAccessDelivered = New System.Windows.Forms.Label
        Me.Numberingplan_txtInternational = New System.Windows.Forms.TextBox
        Me.Numberingplan_lblInternational = New System.Windows.Forms.Label
        Me.Numberingplan_txtAccess = New System.Windows.Forms.TextBox
        Me.Numberingplan_lblAccess = New System.Windows.Forms.Label
        Me.Numberingplan_txtNational = New System.Windows.Forms.TextBox
        Me.Numberingplan_lblNational = New System.Windows.Forms.Label
        Me.Numberingplan_txtArea2 = New System.Windows.Forms.TextBox
        Me.Numberingplan_lblArea2 = New System.Windows.Forms.Label
        Me.Numberingplan_txtArea = New System.Windows.Forms.TextBox
        Me.Numberingplan_lblCountry = New System.Windows.Forms.Label
        Me.Numberingplan_lblArea = New System.Windows.Forms.Label
        Me.Numberingplan_cboCountry = New System.Windows.Forms.ComboBox
        Me.Numberingplan_txtSubscriber = New System.Windows.Forms.TextBox
        Me.Panel_Bottom = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageList32 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel_Service = New System.Windows.Forms.Panel
        Me.Service_TabControl = New System.Windows.Forms.TabControl
        Me.Service_TabPageGeneral = New System.Windows.Forms.TabPage
        Me.Service_grp1 = New System.Windows.Forms.GroupBox
        Me.Config_pnlONOFF = New System.Windows.Forms.Panel
        Me.Service_cmdStop = New System.Windows.Forms.Button
        Me.Service_cmdStart = New System.Windows.Forms.Button
        Me.Service_lblNote = New System.Windows.Forms.Label
        Me.Service_grp2 = New System.Windows.Forms.GroupBox
        Me.SIP_cboMyIP = New System.Windows.Forms.ComboBox
        Me.phonebook_txtProxy = New System.Windows.Forms.TextBox
        Me.phonebook_lblProxy = New System.Windows.Forms.Label
        Me.SIP_lblMyIP = New System.Windows.Forms.Label
        Me.Service_lblError = New System.Windows.Forms.Label
        Me.Service_lblErrorIcon = New System.Windows.Forms.Label
        Me.Service_TabPageHTTP = New System.Windows.Forms.TabPage
        Me.Config_grpWeb = New System.Windows.Forms.GroupBox
        Me.Config_chkHTTPServer = New System.Windows.Forms.CheckBox
        Me.Config_txtPort = New System.Windows.Forms.TextBox
        Me.Config_lblPort = New System.Windows.Forms.Label
        Me.Service_TabPageLDAP = New System.Windows.Forms.TabPage
        Me.Config_grpLDAP = New System.Windows.Forms.GroupBox
        Me.Config_chkLDAPSeparateRecord = New System.Windows.Forms.CheckBox
        Me.Config_chkLDAPServer = New System.Windows.Forms.CheckBox
        Me.Config_lblLDAPServerPort = New System.Windows.Forms.Label
        Me.Config_txtLDAPServerPort = New System.Windows.Forms.TextBox
        Me.Service_TabPageSIP = New System.Windows.Forms.TabPage
        Me.SIP_grpServer = New System.Windows.Forms.GroupBox
        Me.SIP_chkSIPServer = New System.Windows.Forms.CheckBox
        Me.SIP_lblMyRegistrar = New System.Windows.Forms.Label
        Me.SIP_txtMyRegistrar = New System.Windows.Forms.TextBox
        Me.SIP_txtRegistrarPort = New System.Windows.Forms.TextBox
        Me.SIP_txtMyRegistrarPort = New System.Windows.Forms.TextBox
        Me.SIP_lblRegistrarPort = New System.Windows.Forms.Label
        Me.SIP_lblMyRegistrarPort = New System.Windows.Forms.Label
        Me.SIP_txtRegistrar = New System.Windows.Forms.TextBox
        Me.SIP_lblRegistrar = New System.Windows.Forms.Label
        Me.Service_TabPageExportFileServer = New System.Windows.Forms.TabPage
        Me.Config_grpExport = New System.Windows.Forms.GroupBox
        Me.Config_cmdExportAdvanced = New System.Windows.Forms.Button
        Me.Config_chkFileServer = New System.Windows.Forms.CheckBox
        Me.Config_cmdExportBrowse = New System.Windows.Forms.Button
        Me.Config_cboExportType = New System.Windows.Forms.ComboBox
        Me.Config_txtExportFile = New System.Windows.Forms.TextBox
        Me.Config_lblExportFile = New System.Windows.Forms.Label
        Me.Config_lblExportType = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Panel_License = New System.Windows.Forms.Panel
        Me.License_grLicenseConfirm = New System.Windows.Forms.GroupBox
        Me.License_cmdLoadFile = New System.Windows.Forms.Button
        Me.License_pnlOnline = New System.Windows.Forms.Panel
        Me.License_cmdRegister = New System.Windows.Forms.Button
        Me.License_lblChecking = New System.Windows.Forms.Label
        Me.License_cmdCheck = New System.Windows.Forms.Button
        Me.License_radConfirm2 = New System.Windows.Forms.RadioButton
        Me.License_radConfirm1 = New System.Windows.Forms.RadioButton
        Me.License_lblMessage2 = New System.Windows.Forms.Label
        Me.License_lblMessage = New System.Windows.Forms.Label
        Me.License_grp1 = New System.Windows.Forms.GroupBox
        Me.License_lblFeature = New System.Windows.Forms.Label
        Me.License_lblFeatureData = New System.Windows.Forms.Label
        Me.License_lblFootprint = New System.Windows.Forms.Label
        Me.License_txtFootprint = New System.Windows.Forms.TextBox
        Me.License_txtCompany = New System.Windows.Forms.Label
        Me.License_txtCode = New System.Windows.Forms.TextBox
        Me.License_lblCode = New System.Windows.Forms.Label
        Me.License_lblDateData = New System.Windows.Forms.Label
        Me.License_lblDate = New System.Windows.Forms.Label
        Me.License_lblTypeData = New System.Windows.Forms.Label
        Me.License_lblType = New System.Windows.Forms.Label
        Me.License_lblCompany = New System.Windows.Forms.Label
        Me.License_cmdUnSelecAll = New System.Windows.Forms.Button
        Me.License_cmdSelecAll = New System.Windows.Forms.Button
        Me.License_lblTotal = New System.Windows.Forms.Label
        Me.License_lblTotalData = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Panel_Security = New System.Windows.Forms.Panel
        Me.Security_Tab = New System.Windows.Forms.TabControl
        Me.Security_TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Security_lblDeviceHint2 = New System.Windows.Forms.Label
        Me.Security_lblDeviceCount = New System.Windows.Forms.Label
        Me.Security_lblDeviceHint = New System.Windows.Forms.Label
        Me.lstDevice = New System.Windows.Forms.ListBox
        Me.lblDeviceUserList = New System.Windows.Forms.Label
        Me.txtDevicefrom = New System.Windows.Forms.TextBox
        Me.txtDeviceto = New System.Windows.Forms.TextBox
        Me.lblDeviceto = New System.Windows.Forms.Label
        Me.cmdDeviceAdd = New System.Windows.Forms.Button
        Me.cmdDeviceRemove = New System.Windows.Forms.Button
        Me.lblDevicefrom = New System.Windows.Forms.Label
        Me.Security_TabPage2 = New System.Windows.Forms.TabPage
        Me.grpIPAddress = New System.Windows.Forms.GroupBox
        Me.Security_lblIPAddressesHint2 = New System.Windows.Forms.Label
        Me.Security_lblIPAddressesCount = New System.Windows.Forms.Label
        Me.Security_lblIPAddressesHint = New System.Windows.Forms.Label
        Me.lstIPAddresses = New System.Windows.Forms.ListBox
        Me.lblIPAddressList = New System.Windows.Forms.Label
        Me.txtIPfrom = New System.Windows.Forms.TextBox
        Me.txtIPto = New System.Windows.Forms.TextBox
        Me.lblIPto = New System.Windows.Forms.Label
        Me.cmdIPAddressAdd = New System.Windows.Forms.Button
        Me.cmdIPAddressRemove = New System.Windows.Forms.Button
        Me.lblIPfrom = New System.Windows.Forms.Label
        Me.txtWebListLimit = New System.Windows.Forms.TextBox
        Me.grpSubmitMethod = New System.Windows.Forms.GroupBox
        Me.radSubmitPOST = New System.Windows.Forms.RadioButton
        Me.radSubmitGET = New System.Windows.Forms.RadioButton
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Panel_Phonebook = New System.Windows.Forms.Panel
        Me.phonebook_TabControlMain = New System.Windows.Forms.TabControl
        Me.phonebook_tabmaingeneral = New System.Windows.Forms.TabPage
        Me.Panel_Phonebook2 = New System.Windows.Forms.Panel
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.Phonebook_lviewPhonebooks = New System.Windows.Forms.ListView
        Me.Header_Name_Book = New System.Windows.Forms.ColumnHeader
        Me.Phonebook_ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddPhonebookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.RemovePhonebookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Phonebook_TabControl = New System.Windows.Forms.TabControl
        Me.FieldPage = New System.Windows.Forms.TabPage
        Me.Phonebook_cboFieldLatitude = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblFieldLatitude = New System.Windows.Forms.Label
        Me.Phonebook_cboFieldCompany = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblFieldCompany = New System.Windows.Forms.Label
        Me.Phonebook_cboFieldAddress4 = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboFieldAddress3 = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboFieldAddress2 = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblFieldAddress = New System.Windows.Forms.Label
        Me.Phonebook_cboFieldAddress1 = New System.Windows.Forms.ComboBox
        Me.Phonebook_cmdFieldRemove = New System.Windows.Forms.Button
        Me.Phonebook_cmdFieldAdd = New System.Windows.Forms.Button
        Me.Phonebook_lviewFieldPhone = New System.Windows.Forms.ListView
        Me.ColumnName = New System.Windows.Forms.ColumnHeader
        Me.Phonebook_lblFieldPhone = New System.Windows.Forms.Label
        Me.Phonebook_cboFieldID = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboFieldTSAPIServer = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboFieldEmail = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboFieldName3 = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboFieldName2 = New System.Windows.Forms.ComboBox
        Me.Phonebook_cboFieldName1 = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblID = New System.Windows.Forms.Label
        Me.Phonebook_lblFieldTSAPIServer = New System.Windows.Forms.Label
        Me.Phonebook_lblEmail = New System.Windows.Forms.Label
        Me.Phonebook_lblFieldName = New System.Windows.Forms.Label
        Me.DataPage = New System.Windows.Forms.TabPage
        Me.Phonebook_pnlData = New System.Windows.Forms.Panel
        Me.Phonebook_cmdReadData = New System.Windows.Forms.Button
        Me.Phonebook_lblNoPhonebookSelected = New System.Windows.Forms.Label
        Me.phonebook_tabmainadvanced = New System.Windows.Forms.TabPage
        Me.Phonebook_grpMatchMethod = New System.Windows.Forms.GroupBox
        Me.Phonebook_cboMatchMethod = New System.Windows.Forms.ComboBox
        Me.NumberingPlan_grpDepartment = New System.Windows.Forms.GroupBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.NumberingPlan_chkDepUseNumberPlan = New System.Windows.Forms.CheckBox
        Me.NumberingPlan_lstDep = New System.Windows.Forms.ListBox
        Me.NumberingPlan_cmdDepNumberPlan = New System.Windows.Forms.Button
        Me.NumberingPlan_cmdDepRemove = New System.Windows.Forms.Button
        Me.NumberingPlan_cmdDepAdd = New System.Windows.Forms.Button
        Me.NumberingPlan_lblDepList = New System.Windows.Forms.Label
        Me.NumberingPlan_lblDepID = New System.Windows.Forms.Label
        Me.Numberingplan_cboDepID = New System.Windows.Forms.ComboBox
        Me.NumberingPlan_txtDep = New System.Windows.Forms.TextBox
        Me.NumberingPlan_lblDep = New System.Windows.Forms.Label
        Me.Phonebook_grpBestMatch = New System.Windows.Forms.GroupBox
        Me.Phonebook_chkBestMatch = New System.Windows.Forms.CheckBox
        Me.Phonebook_lblBestMatch = New System.Windows.Forms.Label
        Me.Phonebook_cboBestMatch = New System.Windows.Forms.ComboBox
        Me.Phonebook_grpRefresh = New System.Windows.Forms.GroupBox
        Me.Phonebook_chkRefresh = New System.Windows.Forms.CheckBox
        Me.Phonebook_cmdRefresh = New System.Windows.Forms.Button
        Me.Phonebook_lblRefresh = New System.Windows.Forms.Label
        Me.Phonebook_cboRefresh = New System.Windows.Forms.ComboBox
        Me.Phonebook_grpIntWeb = New System.Windows.Forms.GroupBox
        Me.phonebook_cmdCacheDelete = New System.Windows.Forms.Button
        Me.Phonebook_lblTimeout = New System.Windows.Forms.Label
        Me.Phonebook_cboTimeout = New System.Windows.Forms.ComboBox
        Me.phonebook_cmdListCountries = New System.Windows.Forms.Button
        Me.Phonebook_cboIntWebBook = New System.Windows.Forms.ComboBox
        Me.Phonebook_lblIntWebBook = New System.Windows.Forms.Label
        Me.Phonebook_chkIntWeb = New System.Windows.Forms.CheckBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.Panel_Trace = New System.Windows.Forms.Panel
        Me.Panel_SIP = New System.Windows.Forms.Panel
        Me.SIP_grpSecurity = New System.Windows.Forms.GroupBox
        Me.SIP_chkTLG = New System.Windows.Forms.CheckBox
        Me.SIP_grpLogon = New System.Windows.Forms.GroupBox
        Me.SIP_txtPassword = New System.Windows.Forms.TextBox
        Me.SIP_lblPassword = New System.Windows.Forms.Label
        Me.Panel_Password = New System.Windows.Forms.Panel
        Me.Password_grpUser = New System.Windows.Forms.GroupBox
        Me.Password_cmdUserOK = New System.Windows.Forms.Button
        Me.Password_lblUserNewConfirm = New System.Windows.Forms.Label
        Me.Password_lblUserNew = New System.Windows.Forms.Label
        Me.Password_lblUser = New System.Windows.Forms.Label
        Me.Password_txtUserNewConfirm = New System.Windows.Forms.TextBox
        Me.Password_txtUserNew = New System.Windows.Forms.TextBox
        Me.Password_txtUser = New System.Windows.Forms.TextBox
        Me.Password_cmdUserChange = New System.Windows.Forms.Button
        Me.Password_grpSuperUser = New System.Windows.Forms.GroupBox
        Me.Password_cmdSuperUserOK = New System.Windows.Forms.Button
        Me.Password_lblSuperUserNewConfirm = New System.Windows.Forms.Label
        Me.Password_lblSuperUserNew = New System.Windows.Forms.Label
        Me.Password_lblSuperUser = New System.Windows.Forms.Label
        Me.Password_txtSuperUserNewConfirm = New System.Windows.Forms.TextBox
        Me.Password_txtSuperUserNew = New System.Windows.Forms.TextBox
        Me.Password_txtSuperUser = New System.Windows.Forms.TextBox
        Me.Password_cmdSuperUserChange = New System.Windows.Forms.Button
        Me.TabPage14 = New System.Windows.Forms.TabPage
        Me.Panel_Help = New System.Windows.Forms.Panel
        Me.Help_Browser = New System.Windows.Forms.WebBrowser
        Me.TabPage16 = New System.Windows.Forms.TabPage
        Me.Panel_Language = New System.Windows.Forms.Panel
        Me.Language_grpLanguage = New System.Windows.Forms.GroupBox
        Me.Language_Rad7 = New System.Windows.Forms.RadioButton
        Me.Language_Rad6 = New System.Windows.Forms.RadioButton
        Me.Language_Rad5 = New System.Windows.Forms.RadioButton
        Me.Language_Rad3 = New System.Windows.Forms.RadioButton
        Me.Language_Rad4 = New System.Windows.Forms.RadioButton
        Me.Language_Rad2 = New System.Windows.Forms.RadioButton
        Me.Language_Rad1 = New System.Windows.Forms.RadioButton
        Me.Language_Rad0 = New System.Windows.Forms.RadioButton
        Me.TabPage17 = New System.Windows.Forms.TabPage
        Me.Panel_About = New System.Windows.Forms.Panel
        Me.About_pnlMail = New System.Windows.Forms.Panel
        Me.About_llblUpdate = New System.Windows.Forms.LinkLabel
        Me.About_lblUpdate = New System.Windows.Forms.Label
        Me.About_llblMail = New System.Windows.Forms.LinkLabel
        Me.About_lblMail = New System.Windows.Forms.Label
        Me.TabPage19 = New System.Windows.Forms.TabPage
        Me.Panel_Feature = New System.Windows.Forms.Panel
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.Tab_Feature = New System.Windows.Forms.TabPage
        Me.FeatureMaps_grpTarget = New System.Windows.Forms.GroupBox
        Me.FeatureMaps_radStart = New System.Windows.Forms.RadioButton
        Me.FeatureMaps_radTarget = New System.Windows.Forms.RadioButton
        Me.FeatureMaps_grpUnit = New System.Windows.Forms.GroupBox
        Me.FeatureMaps_radMI = New System.Windows.Forms.RadioButton
        Me.FeatureMaps_radKM = New System.Windows.Forms.RadioButton
        Me.FeatureMaps_grpRoute = New System.Windows.Forms.GroupBox
        Me.lstAddress = New System.Windows.Forms.ListBox
        Me.lblAddressList = New System.Windows.Forms.Label
        Me.cmdAddressAdd = New System.Windows.Forms.Button
        Me.cmdAddressRemove = New System.Windows.Forms.Button
        Me.FeatureMaps_lblRouteHomeAddressSample = New System.Windows.Forms.Label
        Me.FeatureMaps_txtRouteHomeAddress = New System.Windows.Forms.TextBox
        Me.FeatureMaps_lblRouteHomeAddress = New System.Windows.Forms.Label
        Me.FeatureMaps_lblNote = New System.Windows.Forms.Label
        Me.FeatureMaps_grpCalculate = New System.Windows.Forms.GroupBox
        Me.FeatureMaps_cmdGoogleKey = New System.Windows.Forms.Button
        Me.FeatureMaps_lblCalc2 = New System.Windows.Forms.Label
        Me.FeatureMaps_lblCalc1 = New System.Windows.Forms.Label
        Me.FeatureMaps_lblCalc0 = New System.Windows.Forms.Label
        Me.FeatureMaps_chkCalc2 = New System.Windows.Forms.CheckBox
        Me.FeatureMaps_chkCalc1 = New System.Windows.Forms.CheckBox
        Me.FeatureMaps_chkCalc0 = New System.Windows.Forms.CheckBox
        Me.Tab_AddIn = New System.Windows.Forms.TabPage
        Me.Feature_grpUser = New System.Windows.Forms.GroupBox
        Me.Feature_cmdUserRemove = New System.Windows.Forms.Button
        Me.Feature_cmdUserAdd = New System.Windows.Forms.Button
        Me.Feature_lblUser = New System.Windows.Forms.Label
        Me.Feature_lblExtension = New System.Windows.Forms.Label
        Me.Feature_txtUser = New System.Windows.Forms.TextBox
        Me.Feature_txtExtension = New System.Windows.Forms.TextBox
        Me.Feature_lstUser = New System.Windows.Forms.ListView
        Me.colUser = New System.Windows.Forms.ColumnHeader
        Me.colDevice = New System.Windows.Forms.ColumnHeader
        Me.FeatureAddIn_grpDial = New System.Windows.Forms.GroupBox
        Me.Feature_lblParameterHelp = New System.Windows.Forms.Label
        Me.Feature_lblDialParams = New System.Windows.Forms.Label
        Me.Feature_lblDialServer = New System.Windows.Forms.Label
        Me.Feature_lblDialMethod = New System.Windows.Forms.Label
        Me.Feature_cboDialMethod = New System.Windows.Forms.ComboBox
        Me.Feature_txtDialParams = New System.Windows.Forms.TextBox
        Me.Feature_txtDialServer = New System.Windows.Forms.TextBox
        Me.Profile_ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddNewProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.RemoveProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Profile_ContextMenuStripCopy = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer_Service = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialogLicense = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GeneralPage.SuspendLayout()
        Me.Phonebook_TabInvisible.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Phonebook_PanelExcel1.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.Phonebook_PanelSQL1.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.Phonebook_PanelAccess1.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.Phonebook_PanelODBC1.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.Phonebook_PanelMSExchange.SuspendLayout()
        Me.Phonebook_grpMSExchangeMethod.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.Phonebook_PanelLDAP1.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.Phonebook_PanelLN.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.Phonebook_PanelGoogle.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        Me.Phonebook_PanelFile.SuspendLayout()
        Me.Phonebook_grpGeneral.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel_NumberingPlan.SuspendLayout()
        Me.Numberingplan_Tab.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.Numberingplan_grpCOLP.SuspendLayout()
        Me.Numberingplan_grpEmergency.SuspendLayout()
        Me.Numberingplan_grpNumbers.SuspendLayout()
        Me.Panel_Bottom.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel_Service.SuspendLayout()
        Me.Service_TabControl.SuspendLayout()
        Me.Service_TabPageGeneral.SuspendLayout()
        Me.Service_grp1.SuspendLayout()
        Me.Service_grp2.SuspendLayout()
        Me.Service_TabPageHTTP.SuspendLayout()
        Me.Config_grpWeb.SuspendLayout()
        Me.Service_TabPageLDAP.SuspendLayout()
        Me.Config_grpLDAP.SuspendLayout()
        Me.Service_TabPageSIP.SuspendLayout()
        Me.SIP_grpServer.SuspendLayout()
        Me.Service_TabPageExportFileServer.SuspendLayout()
        Me.Config_grpExport.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel_License.SuspendLayout()
        Me.License_grLicenseConfirm.SuspendLayout()
        Me.License_pnlOnline.SuspendLayout()
        Me.License_grp1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel_Security.SuspendLayout()
        Me.Security_Tab.SuspendLayout()
        Me.Security_TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Security_TabPage2.SuspendLayout()
        Me.grpIPAddress.SuspendLayout()
        Me.grpSubmitMethod.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel_Phonebook.SuspendLayout()
        Me.phonebook_TabControlMain.SuspendLayout()
        Me.phonebook_tabmaingeneral.SuspendLayout()
        Me.Panel_Phonebook2.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.Phonebook_ContextMenuStrip.SuspendLayout()
        Me.Phonebook_TabControl.SuspendLayout()
        Me.FieldPage.SuspendLayout()
        Me.DataPage.SuspendLayout()
        Me.Phonebook_pnlData.SuspendLayout()
        Me.phonebook_tabmainadvanced.SuspendLayout()
        Me.Phonebook_grpMatchMethod.SuspendLayout()
        Me.NumberingPlan_grpDepartment.SuspendLayout()
        Me.Phonebook_grpBestMatch.SuspendLayout()
        Me.Phonebook_grpRefresh.SuspendLayout()
        Me.Phonebook_grpIntWeb.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.Panel_SIP.SuspendLayout()
        Me.SIP_grpSecurity.SuspendLayout()
        Me.SIP_grpLogon.SuspendLayout()
        Me.Panel_Password.SuspendLayout()
        Me.Password_grpUser.SuspendLayout()
        Me.Password_grpSuperUser.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.Panel_Help.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.Panel_Language.SuspendLayout()
        Me.Language_grpLanguage.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.Panel_About.SuspendLayout()
        Me.About_pnlMail.SuspendLayout()
        Me.TabPage19.SuspendLayout()
        Me.Panel_Feature.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.Tab_Feature.SuspendLayout()
        Me.FeatureMaps_grpTarget.SuspendLayout()
        Me.FeatureMaps_grpUnit.SuspendLayout()
        Me.FeatureMaps_grpRoute.SuspendLayout()
        Me.FeatureMaps_grpCalculate.SuspendLayout()
        Me.Tab_AddIn.SuspendLayout()
        Me.Feature_grpUser.SuspendLayout()
        Me.FeatureAddIn_grpDial.SuspendLayout()
        Me.Profile_ContextMenuStrip.SuspendLayout()
        Me.Profile_ContextMenuStripCopy.SuspendLayout()
        Me.SuspendLayout()
        '
        'GeneralPage
        '
        Me.GeneralPage.Controls.Add(Me.Phonebook_cboDep)
        Me.GeneralPage.Controls.Add(Me.Phonebook_lblDep)
        Me.GeneralPage.Controls.Add(Me.Phonebook_TabInvisible)
        Me.GeneralPage.Controls.Add(Me.Phonebook_chkCommonBook)
        Me.GeneralPage.Controls.Add(Me.Phonebook_grpGeneral)
        Me.GeneralPage.Controls.Add(Me.Phonebook_chkSpeech)
        Me.GeneralPage.Controls.Add(Me.Phonebook_cboType)
        Me.GeneralPage.Controls.Add(Me.Phonebook_lblType)
        Me.GeneralPage.Controls.Add(Me.Phonebook_txtPhonebookName)
        Me.GeneralPage.Controls.Add(Me.Phonebook_lblPhonebookName)
        Me.GeneralPage.Location = New System.Drawing.Point(4, 25)
        Me.GeneralPage.Name = "GeneralPage"
        Me.GeneralPage.Padding = New System.Windows.Forms.Padding(3)
        Me.GeneralPage.Size = New System.Drawing.Size(406, 555)
        Me.GeneralPage.TabIndex = 0
        Me.GeneralPage.Text = "General"
        Me.GeneralPage.UseVisualStyleBackColor = True
        '
        'Phonebook_cboDep
        '
        Me.Phonebook_cboDep.DropDownHeight = 175
        Me.Phonebook_cboDep.Enabled = False
        Me.Phonebook_cboDep.FormattingEnabled = True
        Me.Phonebook_cboDep.IntegralHeight = False
        Me.Phonebook_cboDep.ItemHeight = 13
        Me.Phonebook_cboDep.Items.AddRange(New Object() {"File", "MS Exchange Folder", "Lotus Notes Contacts", "David", "SQL", "LDAP", "MS Excel", "MS Access", "ODBC", "Google Contacts"})
        Me.Phonebook_cboDep.Location = New System.Drawing.Point(186, 78)
        Me.Phonebook_cboDep.MaxDropDownItems = 10
        Me.Phonebook_cboDep.Name = "Phonebook_cboDep"
        Me.Phonebook_cboDep.Size = New System.Drawing.Size(151, 21)
        Me.Phonebook_cboDep.TabIndex = 59
        '
        'Phonebook_lblDep
        '
        Me.Phonebook_lblDep.AutoSize = True
        Me.Phonebook_lblDep.Enabled = False
        Me.Phonebook_lblDep.Location = New System.Drawing.Point(186, 65)
        Me.Phonebook_lblDep.Name = "Phonebook_lblDep"
        Me.Phonebook_lblDep.Size = New System.Drawing.Size(30, 13)
        Me.Phonebook_lblDep.TabIndex = 58
        Me.Phonebook_lblDep.Text = "Dep:"
        '
        'Phonebook_TabInvisible
        '
        Me.Phonebook_TabInvisible.Controls.Add(Me.TabPage7)
        Me.Phonebook_TabInvisible.Controls.Add(Me.TabPage8)
        Me.Phonebook_TabInvisible.Controls.Add(Me.TabPage9)
        Me.Phonebook_TabInvisible.Controls.Add(Me.TabPage10)
        Me.Phonebook_TabInvisible.Controls.Add(Me.TabPage11)
        Me.Phonebook_TabInvisible.Controls.Add(Me.TabPage12)
        Me.Phonebook_TabInvisible.Controls.Add(Me.TabPage13)
        Me.Phonebook_TabInvisible.Controls.Add(Me.TabPage15)
        Me.Phonebook_TabInvisible.Controls.Add(Me.TabPage18)
        Me.Phonebook_TabInvisible.Location = New System.Drawing.Point(6, 116)
        Me.Phonebook_TabInvisible.Name = "Phonebook_TabInvisible"
        Me.Phonebook_TabInvisible.SelectedIndex = 0
        Me.Phonebook_TabInvisible.Size = New System.Drawing.Size(598, 342)
        Me.Phonebook_TabInvisible.TabIndex = 57
        Me.Phonebook_TabInvisible.Visible = False
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Phonebook_PanelExcel1)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(590, 316)
        Me.TabPage7.TabIndex = 0
        Me.TabPage7.Text = "TabPage7"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Phonebook_PanelExcel1
        '
        Me.Phonebook_PanelExcel1.Controls.Add(Me.Phonebook_lblExcelSheetName)
        Me.Phonebook_PanelExcel1.Controls.Add(Me.Phonebook_cboExcelSheetName)
        Me.Phonebook_PanelExcel1.Controls.Add(Me.Phonebook_lblExcelFileName)
        Me.Phonebook_PanelExcel1.Controls.Add(Me.Phonebook_cboExcelFileName)
        Me.Phonebook_PanelExcel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phonebook_PanelExcel1.Location = New System.Drawing.Point(3, 3)
        Me.Phonebook_PanelExcel1.Name = "Phonebook_PanelExcel1"
        Me.Phonebook_PanelExcel1.Size = New System.Drawing.Size(584, 310)
        Me.Phonebook_PanelExcel1.TabIndex = 50
        Me.Phonebook_PanelExcel1.Visible = False
        '
        'Phonebook_lblExcelSheetName
        '
        Me.Phonebook_lblExcelSheetName.AutoSize = True
        Me.Phonebook_lblExcelSheetName.Location = New System.Drawing.Point(9, 54)
        Me.Phonebook_lblExcelSheetName.Name = "Phonebook_lblExcelSheetName"
        Me.Phonebook_lblExcelSheetName.Size = New System.Drawing.Size(37, 13)
        Me.Phonebook_lblExcelSheetName.TabIndex = 3
        Me.Phonebook_lblExcelSheetName.Text = "Table:"
        '
        'Phonebook_cboExcelSheetName
        '
        Me.Phonebook_cboExcelSheetName.FormattingEnabled = True
        Me.Phonebook_cboExcelSheetName.Location = New System.Drawing.Point(13, 69)
        Me.Phonebook_cboExcelSheetName.Name = "Phonebook_cboExcelSheetName"
        Me.Phonebook_cboExcelSheetName.Size = New System.Drawing.Size(258, 21)
        Me.Phonebook_cboExcelSheetName.TabIndex = 11
        '
        'Phonebook_lblExcelFileName
        '
        Me.Phonebook_lblExcelFileName.AutoSize = True
        Me.Phonebook_lblExcelFileName.Location = New System.Drawing.Point(9, 5)
        Me.Phonebook_lblExcelFileName.Name = "Phonebook_lblExcelFileName"
        Me.Phonebook_lblExcelFileName.Size = New System.Drawing.Size(81, 13)
        Me.Phonebook_lblExcelFileName.TabIndex = 10
        Me.Phonebook_lblExcelFileName.Text = "Excel Filename:"
        '
        'Phonebook_cboExcelFileName
        '
        Me.Phonebook_cboExcelFileName.FormattingEnabled = True
        Me.Phonebook_cboExcelFileName.Location = New System.Drawing.Point(13, 21)
        Me.Phonebook_cboExcelFileName.Name = "Phonebook_cboExcelFileName"
        Me.Phonebook_cboExcelFileName.Size = New System.Drawing.Size(258, 21)
        Me.Phonebook_cboExcelFileName.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Phonebook_PanelSQL1)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(590, 316)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "TabPage8"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Phonebook_PanelSQL1
        '
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_lblSQLTable)
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_cboSQLTable)
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_lblSQLDatabase)
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_lblSQLServer)
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_lblSQLPW)
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_txtSQLPW)
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_lblSQLUser)
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_txtSQLUser)
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_cboSQLDatabase)
        Me.Phonebook_PanelSQL1.Controls.Add(Me.Phonebook_cboSQLServer)
        Me.Phonebook_PanelSQL1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phonebook_PanelSQL1.Location = New System.Drawing.Point(3, 3)
        Me.Phonebook_PanelSQL1.Name = "Phonebook_PanelSQL1"
        Me.Phonebook_PanelSQL1.Size = New System.Drawing.Size(584, 310)
        Me.Phonebook_PanelSQL1.TabIndex = 46
        Me.Phonebook_PanelSQL1.Visible = False
        '
        'Phonebook_lblSQLTable
        '
        Me.Phonebook_lblSQLTable.AutoSize = True
        Me.Phonebook_lblSQLTable.Location = New System.Drawing.Point(10, 184)
        Me.Phonebook_lblSQLTable.Name = "Phonebook_lblSQLTable"
        Me.Phonebook_lblSQLTable.Size = New System.Drawing.Size(33, 13)
        Me.Phonebook_lblSQLTable.TabIndex = 14
        Me.Phonebook_lblSQLTable.Text = "table:"
        '
        'Phonebook_cboSQLTable
        '
        Me.Phonebook_cboSQLTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_cboSQLTable.FormattingEnabled = True
        Me.Phonebook_cboSQLTable.Location = New System.Drawing.Point(13, 198)
        Me.Phonebook_cboSQLTable.Name = "Phonebook_cboSQLTable"
        Me.Phonebook_cboSQLTable.Size = New System.Drawing.Size(555, 21)
        Me.Phonebook_cboSQLTable.TabIndex = 4
        '
        'Phonebook_lblSQLDatabase
        '
        Me.Phonebook_lblSQLDatabase.AutoSize = True
        Me.Phonebook_lblSQLDatabase.Location = New System.Drawing.Point(10, 140)
        Me.Phonebook_lblSQLDatabase.Name = "Phonebook_lblSQLDatabase"
        Me.Phonebook_lblSQLDatabase.Size = New System.Drawing.Size(54, 13)
        Me.Phonebook_lblSQLDatabase.TabIndex = 13
        Me.Phonebook_lblSQLDatabase.Text = "database:"
        '
        'Phonebook_lblSQLServer
        '
        Me.Phonebook_lblSQLServer.AutoSize = True
        Me.Phonebook_lblSQLServer.Location = New System.Drawing.Point(9, 97)
        Me.Phonebook_lblSQLServer.Name = "Phonebook_lblSQLServer"
        Me.Phonebook_lblSQLServer.Size = New System.Drawing.Size(39, 13)
        Me.Phonebook_lblSQLServer.TabIndex = 12
        Me.Phonebook_lblSQLServer.Text = "server:"
        '
        'Phonebook_lblSQLPW
        '
        Me.Phonebook_lblSQLPW.AutoSize = True
        Me.Phonebook_lblSQLPW.Location = New System.Drawing.Point(9, 53)
        Me.Phonebook_lblSQLPW.Name = "Phonebook_lblSQLPW"
        Me.Phonebook_lblSQLPW.Size = New System.Drawing.Size(24, 13)
        Me.Phonebook_lblSQLPW.TabIndex = 11
        Me.Phonebook_lblSQLPW.Text = "pw:"
        '
        'Phonebook_txtSQLPW
        '
        Me.Phonebook_txtSQLPW.Location = New System.Drawing.Point(13, 69)
        Me.Phonebook_txtSQLPW.Name = "Phonebook_txtSQLPW"
        Me.Phonebook_txtSQLPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Phonebook_txtSQLPW.Size = New System.Drawing.Size(178, 20)
        Me.Phonebook_txtSQLPW.TabIndex = 1
        '
        'Phonebook_lblSQLUser
        '
        Me.Phonebook_lblSQLUser.AutoSize = True
        Me.Phonebook_lblSQLUser.Location = New System.Drawing.Point(9, 15)
        Me.Phonebook_lblSQLUser.Name = "Phonebook_lblSQLUser"
        Me.Phonebook_lblSQLUser.Size = New System.Drawing.Size(30, 13)
        Me.Phonebook_lblSQLUser.TabIndex = 10
        Me.Phonebook_lblSQLUser.Text = "user:"
        '
        'Phonebook_txtSQLUser
        '
        Me.Phonebook_txtSQLUser.Location = New System.Drawing.Point(13, 31)
        Me.Phonebook_txtSQLUser.Name = "Phonebook_txtSQLUser"
        Me.Phonebook_txtSQLUser.Size = New System.Drawing.Size(178, 20)
        Me.Phonebook_txtSQLUser.TabIndex = 0
        '
        'Phonebook_cboSQLDatabase
        '
        Me.Phonebook_cboSQLDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_cboSQLDatabase.FormattingEnabled = True
        Me.Phonebook_cboSQLDatabase.Location = New System.Drawing.Point(13, 155)
        Me.Phonebook_cboSQLDatabase.Name = "Phonebook_cboSQLDatabase"
        Me.Phonebook_cboSQLDatabase.Size = New System.Drawing.Size(555, 21)
        Me.Phonebook_cboSQLDatabase.TabIndex = 3
        '
        'Phonebook_cboSQLServer
        '
        Me.Phonebook_cboSQLServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_cboSQLServer.FormattingEnabled = True
        Me.Phonebook_cboSQLServer.Location = New System.Drawing.Point(13, 111)
        Me.Phonebook_cboSQLServer.Name = "Phonebook_cboSQLServer"
        Me.Phonebook_cboSQLServer.Size = New System.Drawing.Size(555, 21)
        Me.Phonebook_cboSQLServer.TabIndex = 2
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Phonebook_PanelAccess1)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(590, 316)
        Me.TabPage9.TabIndex = 2
        Me.TabPage9.Text = "TabPage9"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'Phonebook_PanelAccess1
        '
        Me.Phonebook_PanelAccess1.Controls.Add(Me.ComboBox2)
        Me.Phonebook_PanelAccess1.Controls.Add(Me.ComboBox1)
        Me.Phonebook_PanelAccess1.Controls.Add(Me.Phonebook_cboAccessTableName)
        Me.Phonebook_PanelAccess1.Controls.Add(Me.Phonebook_lblAccessTable)
        Me.Phonebook_PanelAccess1.Controls.Add(Me.Phonebook_cboAccessFileName)
        Me.Phonebook_PanelAccess1.Controls.Add(Me.Phonebook_lblAccessFile)
        Me.Phonebook_PanelAccess1.Controls.Add(Me.Phonebook_lblAccessTableName)
        Me.Phonebook_PanelAccess1.Controls.Add(Me.Phonebook_lblAccessFileName)
        Me.Phonebook_PanelAccess1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phonebook_PanelAccess1.Location = New System.Drawing.Point(3, 3)
        Me.Phonebook_PanelAccess1.Name = "Phonebook_PanelAccess1"
        Me.Phonebook_PanelAccess1.Size = New System.Drawing.Size(584, 310)
        Me.Phonebook_PanelAccess1.TabIndex = 51
        Me.Phonebook_PanelAccess1.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(13, 80)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(543, 21)
        Me.ComboBox2.TabIndex = 1
        '
        'ComboBox1
        '
        Me.ComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(13, 32)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(543, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'Phonebook_cboAccessTableName
        '
        Me.Phonebook_cboAccessTableName.FormattingEnabled = True
        Me.Phonebook_cboAccessTableName.Location = New System.Drawing.Point(19, 80)
        Me.Phonebook_cboAccessTableName.Name = "Phonebook_cboAccessTableName"
        Me.Phonebook_cboAccessTableName.Size = New System.Drawing.Size(258, 21)
        Me.Phonebook_cboAccessTableName.TabIndex = 4
        '
        'Phonebook_lblAccessTable
        '
        Me.Phonebook_lblAccessTable.AutoSize = True
        Me.Phonebook_lblAccessTable.Location = New System.Drawing.Point(10, 65)
        Me.Phonebook_lblAccessTable.Name = "Phonebook_lblAccessTable"
        Me.Phonebook_lblAccessTable.Size = New System.Drawing.Size(37, 13)
        Me.Phonebook_lblAccessTable.TabIndex = 3
        Me.Phonebook_lblAccessTable.Text = "Table:"
        '
        'Phonebook_cboAccessFileName
        '
        Me.Phonebook_cboAccessFileName.FormattingEnabled = True
        Me.Phonebook_cboAccessFileName.Location = New System.Drawing.Point(19, 32)
        Me.Phonebook_cboAccessFileName.Name = "Phonebook_cboAccessFileName"
        Me.Phonebook_cboAccessFileName.Size = New System.Drawing.Size(258, 21)
        Me.Phonebook_cboAccessFileName.TabIndex = 3
        '
        'Phonebook_lblAccessFile
        '
        Me.Phonebook_lblAccessFile.AutoSize = True
        Me.Phonebook_lblAccessFile.Location = New System.Drawing.Point(10, 16)
        Me.Phonebook_lblAccessFile.Name = "Phonebook_lblAccessFile"
        Me.Phonebook_lblAccessFile.Size = New System.Drawing.Size(90, 13)
        Me.Phonebook_lblAccessFile.TabIndex = 2
        Me.Phonebook_lblAccessFile.Text = "Access Filename:"
        '
        'Phonebook_lblAccessTableName
        '
        Me.Phonebook_lblAccessTableName.AutoSize = True
        Me.Phonebook_lblAccessTableName.Location = New System.Drawing.Point(15, 65)
        Me.Phonebook_lblAccessTableName.Name = "Phonebook_lblAccessTableName"
        Me.Phonebook_lblAccessTableName.Size = New System.Drawing.Size(37, 13)
        Me.Phonebook_lblAccessTableName.TabIndex = 2
        Me.Phonebook_lblAccessTableName.Text = "Table:"
        '
        'Phonebook_lblAccessFileName
        '
        Me.Phonebook_lblAccessFileName.AutoSize = True
        Me.Phonebook_lblAccessFileName.Location = New System.Drawing.Point(15, 16)
        Me.Phonebook_lblAccessFileName.Name = "Phonebook_lblAccessFileName"
        Me.Phonebook_lblAccessFileName.Size = New System.Drawing.Size(90, 13)
        Me.Phonebook_lblAccessFileName.TabIndex = 1
        Me.Phonebook_lblAccessFileName.Text = "Access Filename:"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.Phonebook_PanelODBC1)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage10.Size = New System.Drawing.Size(590, 316)
        Me.TabPage10.TabIndex = 3
        Me.TabPage10.Text = "TabPage10"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'Phonebook_PanelODBC1
        '
        Me.Phonebook_PanelODBC1.Controls.Add(Me.Phonebook_txtODBCPW)
        Me.Phonebook_PanelODBC1.Controls.Add(Me.Phonebook_txtODBCUser)
        Me.Phonebook_PanelODBC1.Controls.Add(Me.Phonebook_lblODBCPW)
        Me.Phonebook_PanelODBC1.Controls.Add(Me.Phonebook_lblODBCUser)
        Me.Phonebook_PanelODBC1.Controls.Add(Me.Phonebook_cboODBCTableName)
        Me.Phonebook_PanelODBC1.Controls.Add(Me.Phonebook_cboODBCName)
        Me.Phonebook_PanelODBC1.Controls.Add(Me.Phonebook_lblODBCTableName)
        Me.Phonebook_PanelODBC1.Controls.Add(Me.Phonebook_lblODBCName)
        Me.Phonebook_PanelODBC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phonebook_PanelODBC1.Location = New System.Drawing.Point(3, 3)
        Me.Phonebook_PanelODBC1.Name = "Phonebook_PanelODBC1"
        Me.Phonebook_PanelODBC1.Size = New System.Drawing.Size(584, 310)
        Me.Phonebook_PanelODBC1.TabIndex = 55
        Me.Phonebook_PanelODBC1.Visible = False
        '
        'Phonebook_txtODBCPW
        '
        Me.Phonebook_txtODBCPW.Location = New System.Drawing.Point(13, 69)
        Me.Phonebook_txtODBCPW.Name = "Phonebook_txtODBCPW"
        Me.Phonebook_txtODBCPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Phonebook_txtODBCPW.Size = New System.Drawing.Size(167, 20)
        Me.Phonebook_txtODBCPW.TabIndex = 1
        '
        'Phonebook_txtODBCUser
        '
        Me.Phonebook_txtODBCUser.Location = New System.Drawing.Point(13, 31)
        Me.Phonebook_txtODBCUser.Name = "Phonebook_txtODBCUser"
        Me.Phonebook_txtODBCUser.Size = New System.Drawing.Size(164, 20)
        Me.Phonebook_txtODBCUser.TabIndex = 0
        '
        'Phonebook_lblODBCPW
        '
        Me.Phonebook_lblODBCPW.AutoSize = True
        Me.Phonebook_lblODBCPW.Location = New System.Drawing.Point(9, 54)
        Me.Phonebook_lblODBCPW.Name = "Phonebook_lblODBCPW"
        Me.Phonebook_lblODBCPW.Size = New System.Drawing.Size(56, 13)
        Me.Phonebook_lblODBCPW.TabIndex = 43
        Me.Phonebook_lblODBCPW.Text = "Password:"
        '
        'Phonebook_lblODBCUser
        '
        Me.Phonebook_lblODBCUser.AutoSize = True
        Me.Phonebook_lblODBCUser.Location = New System.Drawing.Point(9, 15)
        Me.Phonebook_lblODBCUser.Name = "Phonebook_lblODBCUser"
        Me.Phonebook_lblODBCUser.Size = New System.Drawing.Size(32, 13)
        Me.Phonebook_lblODBCUser.TabIndex = 42
        Me.Phonebook_lblODBCUser.Text = "User:"
        '
        'Phonebook_cboODBCTableName
        '
        Me.Phonebook_cboODBCTableName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_cboODBCTableName.FormattingEnabled = True
        Me.Phonebook_cboODBCTableName.Location = New System.Drawing.Point(13, 155)
        Me.Phonebook_cboODBCTableName.Name = "Phonebook_cboODBCTableName"
        Me.Phonebook_cboODBCTableName.Size = New System.Drawing.Size(555, 21)
        Me.Phonebook_cboODBCTableName.TabIndex = 3
        '
        'Phonebook_cboODBCName
        '
        Me.Phonebook_cboODBCName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_cboODBCName.FormattingEnabled = True
        Me.Phonebook_cboODBCName.Location = New System.Drawing.Point(13, 111)
        Me.Phonebook_cboODBCName.Name = "Phonebook_cboODBCName"
        Me.Phonebook_cboODBCName.Size = New System.Drawing.Size(555, 21)
        Me.Phonebook_cboODBCName.TabIndex = 2
        '
        'Phonebook_lblODBCTableName
        '
        Me.Phonebook_lblODBCTableName.AutoSize = True
        Me.Phonebook_lblODBCTableName.Location = New System.Drawing.Point(9, 140)
        Me.Phonebook_lblODBCTableName.Name = "Phonebook_lblODBCTableName"
        Me.Phonebook_lblODBCTableName.Size = New System.Drawing.Size(37, 13)
        Me.Phonebook_lblODBCTableName.TabIndex = 45
        Me.Phonebook_lblODBCTableName.Text = "Table:"
        '
        'Phonebook_lblODBCName
        '
        Me.Phonebook_lblODBCName.AutoSize = True
        Me.Phonebook_lblODBCName.Location = New System.Drawing.Point(9, 97)
        Me.Phonebook_lblODBCName.Name = "Phonebook_lblODBCName"
        Me.Phonebook_lblODBCName.Size = New System.Drawing.Size(71, 13)
        Me.Phonebook_lblODBCName.TabIndex = 44
        Me.Phonebook_lblODBCName.Text = "ODBC Name:"
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.Phonebook_PanelMSExchange)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage11.Size = New System.Drawing.Size(590, 316)
        Me.TabPage11.TabIndex = 4
        Me.TabPage11.Text = "TabPage11"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'Phonebook_PanelMSExchange
        '
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_txtMSExchangeFolderID)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_grpMSExchangeMethod)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_radMSExchangeUser2)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_radMSExchangeUser1)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_txtMSExchangeDataSource)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phoenbook_cmdMSExchangeFolder)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_txtMSExchangeServer)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_txtMSExchangeFoldername)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_txtMSExchangePW)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_txtMSExchangeUser)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_lblMSExchangePW)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_lblMSExchangeUser)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_lblMSExchangeServer)
        Me.Phonebook_PanelMSExchange.Controls.Add(Me.Phonebook_lblMSExchangeFoldername)
        Me.Phonebook_PanelMSExchange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phonebook_PanelMSExchange.Location = New System.Drawing.Point(3, 3)
        Me.Phonebook_PanelMSExchange.Name = "Phonebook_PanelMSExchange"
        Me.Phonebook_PanelMSExchange.Size = New System.Drawing.Size(584, 310)
        Me.Phonebook_PanelMSExchange.TabIndex = 56
        Me.Phonebook_PanelMSExchange.Visible = False
        '
        'Phonebook_txtMSExchangeFolderID
        '
        Me.Phonebook_txtMSExchangeFolderID.Location = New System.Drawing.Point(11, 178)
        Me.Phonebook_txtMSExchangeFolderID.Name = "Phonebook_txtMSExchangeFolderID"
        Me.Phonebook_txtMSExchangeFolderID.Size = New System.Drawing.Size(283, 20)
        Me.Phonebook_txtMSExchangeFolderID.TabIndex = 51
        Me.Phonebook_txtMSExchangeFolderID.Visible = False
        '
        'Phonebook_grpMSExchangeMethod
        '
        Me.Phonebook_grpMSExchangeMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_grpMSExchangeMethod.Controls.Add(Me.Phonebook_chkMSExchangeSSL)
        Me.Phonebook_grpMSExchangeMethod.Controls.Add(Me.Phonebook_radMSExchangeMethod1)
        Me.Phonebook_grpMSExchangeMethod.Controls.Add(Me.Phonebook_radMSExchangeMethod0)
        Me.Phonebook_grpMSExchangeMethod.Location = New System.Drawing.Point(13, 195)
        Me.Phonebook_grpMSExchangeMethod.Name = "Phonebook_grpMSExchangeMethod"
        Me.Phonebook_grpMSExchangeMethod.Size = New System.Drawing.Size(553, 92)
        Me.Phonebook_grpMSExchangeMethod.TabIndex = 8
        Me.Phonebook_grpMSExchangeMethod.TabStop = False
        Me.Phonebook_grpMSExchangeMethod.Text = "Access Method"
        '
        'Phonebook_chkMSExchangeSSL
        '
        Me.Phonebook_chkMSExchangeSSL.AutoSize = True
        Me.Phonebook_chkMSExchangeSSL.Location = New System.Drawing.Point(20, 66)
        Me.Phonebook_chkMSExchangeSSL.Name = "Phonebook_chkMSExchangeSSL"
        Me.Phonebook_chkMSExchangeSSL.Size = New System.Drawing.Size(155, 17)
        Me.Phonebook_chkMSExchangeSSL.TabIndex = 2
        Me.Phonebook_chkMSExchangeSSL.Text = "Secure Socket Layer (SSL)"
        Me.Phonebook_chkMSExchangeSSL.UseVisualStyleBackColor = True
        '
        'Phonebook_radMSExchangeMethod1
        '
        Me.Phonebook_radMSExchangeMethod1.AutoSize = True
        Me.Phonebook_radMSExchangeMethod1.Location = New System.Drawing.Point(20, 40)
        Me.Phonebook_radMSExchangeMethod1.Name = "Phonebook_radMSExchangeMethod1"
        Me.Phonebook_radMSExchangeMethod1.Size = New System.Drawing.Size(186, 17)
        Me.Phonebook_radMSExchangeMethod1.TabIndex = 1
        Me.Phonebook_radMSExchangeMethod1.Text = "EWS          >=MS Exchange 2010"
        Me.Phonebook_radMSExchangeMethod1.UseVisualStyleBackColor = True
        '
        'Phonebook_radMSExchangeMethod0
        '
        Me.Phonebook_radMSExchangeMethod0.AutoSize = True
        Me.Phonebook_radMSExchangeMethod0.Checked = True
        Me.Phonebook_radMSExchangeMethod0.Location = New System.Drawing.Point(20, 19)
        Me.Phonebook_radMSExchangeMethod0.Name = "Phonebook_radMSExchangeMethod0"
        Me.Phonebook_radMSExchangeMethod0.Size = New System.Drawing.Size(185, 17)
        Me.Phonebook_radMSExchangeMethod0.TabIndex = 0
        Me.Phonebook_radMSExchangeMethod0.TabStop = True
        Me.Phonebook_radMSExchangeMethod0.Text = "WebDAV   <=MS Exchange 2007"
        Me.Phonebook_radMSExchangeMethod0.UseVisualStyleBackColor = True
        '
        'Phonebook_radMSExchangeUser2
        '
        Me.Phonebook_radMSExchangeUser2.AutoSize = True
        Me.Phonebook_radMSExchangeUser2.Location = New System.Drawing.Point(146, 139)
        Me.Phonebook_radMSExchangeUser2.Name = "Phonebook_radMSExchangeUser2"
        Me.Phonebook_radMSExchangeUser2.Size = New System.Drawing.Size(54, 17)
        Me.Phonebook_radMSExchangeUser2.TabIndex = 6
        Me.Phonebook_radMSExchangeUser2.Text = "Public"
        Me.Phonebook_radMSExchangeUser2.UseVisualStyleBackColor = True
        '
        'Phonebook_radMSExchangeUser1
        '
        Me.Phonebook_radMSExchangeUser1.AutoSize = True
        Me.Phonebook_radMSExchangeUser1.Checked = True
        Me.Phonebook_radMSExchangeUser1.Location = New System.Drawing.Point(93, 139)
        Me.Phonebook_radMSExchangeUser1.Name = "Phonebook_radMSExchangeUser1"
        Me.Phonebook_radMSExchangeUser1.Size = New System.Drawing.Size(47, 17)
        Me.Phonebook_radMSExchangeUser1.TabIndex = 5
        Me.Phonebook_radMSExchangeUser1.TabStop = True
        Me.Phonebook_radMSExchangeUser1.Text = "User"
        Me.Phonebook_radMSExchangeUser1.UseVisualStyleBackColor = True
        '
        'Phonebook_txtMSExchangeDataSource
        '
        Me.Phonebook_txtMSExchangeDataSource.AcceptsReturn = True
        Me.Phonebook_txtMSExchangeDataSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_txtMSExchangeDataSource.Location = New System.Drawing.Point(57, 2)
        Me.Phonebook_txtMSExchangeDataSource.Name = "Phonebook_txtMSExchangeDataSource"
        Me.Phonebook_txtMSExchangeDataSource.Size = New System.Drawing.Size(266, 20)
        Me.Phonebook_txtMSExchangeDataSource.TabIndex = 999
        Me.Phonebook_txtMSExchangeDataSource.Visible = False
        '
        'Phoenbook_cmdMSExchangeFolder
        '
        Me.Phoenbook_cmdMSExchangeFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phoenbook_cmdMSExchangeFolder.Location = New System.Drawing.Point(475, 136)
        Me.Phoenbook_cmdMSExchangeFolder.Name = "Phoenbook_cmdMSExchangeFolder"
        Me.Phoenbook_cmdMSExchangeFolder.Size = New System.Drawing.Size(91, 23)
        Me.Phoenbook_cmdMSExchangeFolder.TabIndex = 7
        Me.Phoenbook_cmdMSExchangeFolder.Text = "Browse"
        Me.Phoenbook_cmdMSExchangeFolder.UseVisualStyleBackColor = True
        '
        'Phonebook_txtMSExchangeServer
        '
        Me.Phonebook_txtMSExchangeServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_txtMSExchangeServer.Location = New System.Drawing.Point(12, 101)
        Me.Phonebook_txtMSExchangeServer.Name = "Phonebook_txtMSExchangeServer"
        Me.Phonebook_txtMSExchangeServer.Size = New System.Drawing.Size(554, 20)
        Me.Phonebook_txtMSExchangeServer.TabIndex = 3
        '
        'Phonebook_txtMSExchangeFoldername
        '
        Me.Phonebook_txtMSExchangeFoldername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_txtMSExchangeFoldername.Location = New System.Drawing.Point(13, 159)
        Me.Phonebook_txtMSExchangeFoldername.Name = "Phonebook_txtMSExchangeFoldername"
        Me.Phonebook_txtMSExchangeFoldername.Size = New System.Drawing.Size(553, 20)
        Me.Phonebook_txtMSExchangeFoldername.TabIndex = 4
        '
        'Phonebook_txtMSExchangePW
        '
        Me.Phonebook_txtMSExchangePW.Location = New System.Drawing.Point(12, 62)
        Me.Phonebook_txtMSExchangePW.Name = "Phonebook_txtMSExchangePW"
        Me.Phonebook_txtMSExchangePW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Phonebook_txtMSExchangePW.Size = New System.Drawing.Size(167, 20)
        Me.Phonebook_txtMSExchangePW.TabIndex = 2
        '
        'Phonebook_txtMSExchangeUser
        '
        Me.Phonebook_txtMSExchangeUser.Location = New System.Drawing.Point(12, 24)
        Me.Phonebook_txtMSExchangeUser.Name = "Phonebook_txtMSExchangeUser"
        Me.Phonebook_txtMSExchangeUser.Size = New System.Drawing.Size(164, 20)
        Me.Phonebook_txtMSExchangeUser.TabIndex = 0
        '
        'Phonebook_lblMSExchangePW
        '
        Me.Phonebook_lblMSExchangePW.AutoSize = True
        Me.Phonebook_lblMSExchangePW.Location = New System.Drawing.Point(8, 47)
        Me.Phonebook_lblMSExchangePW.Name = "Phonebook_lblMSExchangePW"
        Me.Phonebook_lblMSExchangePW.Size = New System.Drawing.Size(56, 13)
        Me.Phonebook_lblMSExchangePW.TabIndex = 43
        Me.Phonebook_lblMSExchangePW.Text = "Password:"
        '
        'Phonebook_lblMSExchangeUser
        '
        Me.Phonebook_lblMSExchangeUser.AutoSize = True
        Me.Phonebook_lblMSExchangeUser.Location = New System.Drawing.Point(8, 8)
        Me.Phonebook_lblMSExchangeUser.Name = "Phonebook_lblMSExchangeUser"
        Me.Phonebook_lblMSExchangeUser.Size = New System.Drawing.Size(32, 13)
        Me.Phonebook_lblMSExchangeUser.TabIndex = 42
        Me.Phonebook_lblMSExchangeUser.Text = "User:"
        '
        'Phonebook_lblMSExchangeServer
        '
        Me.Phonebook_lblMSExchangeServer.AutoSize = True
        Me.Phonebook_lblMSExchangeServer.Location = New System.Drawing.Point(8, 86)
        Me.Phonebook_lblMSExchangeServer.Name = "Phonebook_lblMSExchangeServer"
        Me.Phonebook_lblMSExchangeServer.Size = New System.Drawing.Size(111, 13)
        Me.Phonebook_lblMSExchangeServer.TabIndex = 44
        Me.Phonebook_lblMSExchangeServer.Text = "MS Exchange Server:"
        '
        'Phonebook_lblMSExchangeFoldername
        '
        Me.Phonebook_lblMSExchangeFoldername.AutoSize = True
        Me.Phonebook_lblMSExchangeFoldername.Location = New System.Drawing.Point(9, 143)
        Me.Phonebook_lblMSExchangeFoldername.Name = "Phonebook_lblMSExchangeFoldername"
        Me.Phonebook_lblMSExchangeFoldername.Size = New System.Drawing.Size(39, 13)
        Me.Phonebook_lblMSExchangeFoldername.TabIndex = 45
        Me.Phonebook_lblMSExchangeFoldername.Text = "Folder:"
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.Phonebook_PanelLDAP1)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage12.Size = New System.Drawing.Size(590, 316)
        Me.TabPage12.TabIndex = 5
        Me.TabPage12.Text = "TabPage12"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'Phonebook_PanelLDAP1
        '
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_lblLDAPPort)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_txtLDAPPort)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_lblLDAPPageSize)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_lblLDAPSizeLimit)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_lblLDAPFilter)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_lblLDAPDN)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_lblLDAPServer)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_lblLDAPPW)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_lblLDAPUser)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_txtLDAPPageSize)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_txtLDAPSizeLimit)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_txtLDAPFilter)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_txtLDAPDN)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_txtLDAPServer)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_txtLDAPPW)
        Me.Phonebook_PanelLDAP1.Controls.Add(Me.Phonebook_txtLDAPUser)
        Me.Phonebook_PanelLDAP1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phonebook_PanelLDAP1.Location = New System.Drawing.Point(3, 3)
        Me.Phonebook_PanelLDAP1.Name = "Phonebook_PanelLDAP1"
        Me.Phonebook_PanelLDAP1.Size = New System.Drawing.Size(584, 310)
        Me.Phonebook_PanelLDAP1.TabIndex = 47
        Me.Phonebook_PanelLDAP1.Visible = False
        '
        'Phonebook_lblLDAPPort
        '
        Me.Phonebook_lblLDAPPort.AutoSize = True
        Me.Phonebook_lblLDAPPort.Location = New System.Drawing.Point(184, 89)
        Me.Phonebook_lblLDAPPort.Name = "Phonebook_lblLDAPPort"
        Me.Phonebook_lblLDAPPort.Size = New System.Drawing.Size(29, 13)
        Me.Phonebook_lblLDAPPort.TabIndex = 44
        Me.Phonebook_lblLDAPPort.Text = "Port:"
        '
        'Phonebook_txtLDAPPort
        '
        Me.Phonebook_txtLDAPPort.Location = New System.Drawing.Point(187, 104)
        Me.Phonebook_txtLDAPPort.Name = "Phonebook_txtLDAPPort"
        Me.Phonebook_txtLDAPPort.Size = New System.Drawing.Size(50, 20)
        Me.Phonebook_txtLDAPPort.TabIndex = 3
        '
        'Phonebook_lblLDAPPageSize
        '
        Me.Phonebook_lblLDAPPageSize.AutoSize = True
        Me.Phonebook_lblLDAPPageSize.Location = New System.Drawing.Point(120, 199)
        Me.Phonebook_lblLDAPPageSize.Name = "Phonebook_lblLDAPPageSize"
        Me.Phonebook_lblLDAPPageSize.Size = New System.Drawing.Size(55, 13)
        Me.Phonebook_lblLDAPPageSize.TabIndex = 48
        Me.Phonebook_lblLDAPPageSize.Text = "page size:"
        '
        'Phonebook_lblLDAPSizeLimit
        '
        Me.Phonebook_lblLDAPSizeLimit.AutoSize = True
        Me.Phonebook_lblLDAPSizeLimit.Location = New System.Drawing.Point(9, 200)
        Me.Phonebook_lblLDAPSizeLimit.Name = "Phonebook_lblLDAPSizeLimit"
        Me.Phonebook_lblLDAPSizeLimit.Size = New System.Drawing.Size(48, 13)
        Me.Phonebook_lblLDAPSizeLimit.TabIndex = 47
        Me.Phonebook_lblLDAPSizeLimit.Text = "size limit:"
        '
        'Phonebook_lblLDAPFilter
        '
        Me.Phonebook_lblLDAPFilter.AutoSize = True
        Me.Phonebook_lblLDAPFilter.Location = New System.Drawing.Point(9, 164)
        Me.Phonebook_lblLDAPFilter.Name = "Phonebook_lblLDAPFilter"
        Me.Phonebook_lblLDAPFilter.Size = New System.Drawing.Size(32, 13)
        Me.Phonebook_lblLDAPFilter.TabIndex = 46
        Me.Phonebook_lblLDAPFilter.Text = "Filter:"
        '
        'Phonebook_lblLDAPDN
        '
        Me.Phonebook_lblLDAPDN.AutoSize = True
        Me.Phonebook_lblLDAPDN.Location = New System.Drawing.Point(9, 127)
        Me.Phonebook_lblLDAPDN.Name = "Phonebook_lblLDAPDN"
        Me.Phonebook_lblLDAPDN.Size = New System.Drawing.Size(26, 13)
        Me.Phonebook_lblLDAPDN.TabIndex = 45
        Me.Phonebook_lblLDAPDN.Text = "DN:"
        '
        'Phonebook_lblLDAPServer
        '
        Me.Phonebook_lblLDAPServer.AutoSize = True
        Me.Phonebook_lblLDAPServer.Location = New System.Drawing.Point(9, 90)
        Me.Phonebook_lblLDAPServer.Name = "Phonebook_lblLDAPServer"
        Me.Phonebook_lblLDAPServer.Size = New System.Drawing.Size(70, 13)
        Me.Phonebook_lblLDAPServer.TabIndex = 43
        Me.Phonebook_lblLDAPServer.Text = "LDAP server:"
        '
        'Phonebook_lblLDAPPW
        '
        Me.Phonebook_lblLDAPPW.AutoSize = True
        Me.Phonebook_lblLDAPPW.Location = New System.Drawing.Point(9, 52)
        Me.Phonebook_lblLDAPPW.Name = "Phonebook_lblLDAPPW"
        Me.Phonebook_lblLDAPPW.Size = New System.Drawing.Size(55, 13)
        Me.Phonebook_lblLDAPPW.TabIndex = 42
        Me.Phonebook_lblLDAPPW.Text = "password:"
        '
        'Phonebook_lblLDAPUser
        '
        Me.Phonebook_lblLDAPUser.AutoSize = True
        Me.Phonebook_lblLDAPUser.Location = New System.Drawing.Point(9, 13)
        Me.Phonebook_lblLDAPUser.Name = "Phonebook_lblLDAPUser"
        Me.Phonebook_lblLDAPUser.Size = New System.Drawing.Size(30, 13)
        Me.Phonebook_lblLDAPUser.TabIndex = 41
        Me.Phonebook_lblLDAPUser.Text = "user:"
        '
        'Phonebook_txtLDAPPageSize
        '
        Me.Phonebook_txtLDAPPageSize.Location = New System.Drawing.Point(123, 214)
        Me.Phonebook_txtLDAPPageSize.Name = "Phonebook_txtLDAPPageSize"
        Me.Phonebook_txtLDAPPageSize.Size = New System.Drawing.Size(46, 20)
        Me.Phonebook_txtLDAPPageSize.TabIndex = 7
        '
        'Phonebook_txtLDAPSizeLimit
        '
        Me.Phonebook_txtLDAPSizeLimit.Location = New System.Drawing.Point(13, 214)
        Me.Phonebook_txtLDAPSizeLimit.Name = "Phonebook_txtLDAPSizeLimit"
        Me.Phonebook_txtLDAPSizeLimit.Size = New System.Drawing.Size(96, 20)
        Me.Phonebook_txtLDAPSizeLimit.TabIndex = 6
        '
        'Phonebook_txtLDAPFilter
        '
        Me.Phonebook_txtLDAPFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_txtLDAPFilter.Location = New System.Drawing.Point(13, 178)
        Me.Phonebook_txtLDAPFilter.Name = "Phonebook_txtLDAPFilter"
        Me.Phonebook_txtLDAPFilter.Size = New System.Drawing.Size(550, 20)
        Me.Phonebook_txtLDAPFilter.TabIndex = 5
        '
        'Phonebook_txtLDAPDN
        '
        Me.Phonebook_txtLDAPDN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_txtLDAPDN.Location = New System.Drawing.Point(13, 141)
        Me.Phonebook_txtLDAPDN.Name = "Phonebook_txtLDAPDN"
        Me.Phonebook_txtLDAPDN.Size = New System.Drawing.Size(550, 20)
        Me.Phonebook_txtLDAPDN.TabIndex = 4
        '
        'Phonebook_txtLDAPServer
        '
        Me.Phonebook_txtLDAPServer.Location = New System.Drawing.Point(13, 104)
        Me.Phonebook_txtLDAPServer.Name = "Phonebook_txtLDAPServer"
        Me.Phonebook_txtLDAPServer.Size = New System.Drawing.Size(167, 20)
        Me.Phonebook_txtLDAPServer.TabIndex = 2
        '
        'Phonebook_txtLDAPPW
        '
        Me.Phonebook_txtLDAPPW.Location = New System.Drawing.Point(13, 67)
        Me.Phonebook_txtLDAPPW.Name = "Phonebook_txtLDAPPW"
        Me.Phonebook_txtLDAPPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Phonebook_txtLDAPPW.Size = New System.Drawing.Size(167, 20)
        Me.Phonebook_txtLDAPPW.TabIndex = 1
        '
        'Phonebook_txtLDAPUser
        '
        Me.Phonebook_txtLDAPUser.Location = New System.Drawing.Point(13, 29)
        Me.Phonebook_txtLDAPUser.Name = "Phonebook_txtLDAPUser"
        Me.Phonebook_txtLDAPUser.Size = New System.Drawing.Size(164, 20)
        Me.Phonebook_txtLDAPUser.TabIndex = 0
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.Phonebook_PanelLN)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage13.Size = New System.Drawing.Size(590, 316)
        Me.TabPage13.TabIndex = 6
        Me.TabPage13.Text = "TabPage13"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'Phonebook_PanelLN
        '
        Me.Phonebook_PanelLN.Controls.Add(Me.Phonebook_txtLNServer)
        Me.Phonebook_PanelLN.Controls.Add(Me.Phonebook_lblLNServer)
        Me.Phonebook_PanelLN.Controls.Add(Me.Phonebook_txtLNPW)
        Me.Phonebook_PanelLN.Controls.Add(Me.Phonebook_txtLNUser)
        Me.Phonebook_PanelLN.Controls.Add(Me.Phonebook_lblLNPW)
        Me.Phonebook_PanelLN.Controls.Add(Me.Phonebook_lblLNUser)
        Me.Phonebook_PanelLN.Controls.Add(Me.Phonebook_txtLNFolderName)
        Me.Phonebook_PanelLN.Controls.Add(Me.Phonebook_lblLNFolderName)
        Me.Phonebook_PanelLN.Dock = System.Windows.Forms.DockStyle.Top
        Me.Phonebook_PanelLN.Location = New System.Drawing.Point(3, 3)
        Me.Phonebook_PanelLN.Name = "Phonebook_PanelLN"
        Me.Phonebook_PanelLN.Size = New System.Drawing.Size(584, 263)
        Me.Phonebook_PanelLN.TabIndex = 53
        '
        'Phonebook_txtLNServer
        '
        Me.Phonebook_txtLNServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_txtLNServer.Location = New System.Drawing.Point(11, 103)
        Me.Phonebook_txtLNServer.Name = "Phonebook_txtLNServer"
        Me.Phonebook_txtLNServer.Size = New System.Drawing.Size(554, 20)
        Me.Phonebook_txtLNServer.TabIndex = 49
        '
        'Phonebook_lblLNServer
        '
        Me.Phonebook_lblLNServer.AutoSize = True
        Me.Phonebook_lblLNServer.Location = New System.Drawing.Point(7, 88)
        Me.Phonebook_lblLNServer.Name = "Phonebook_lblLNServer"
        Me.Phonebook_lblLNServer.Size = New System.Drawing.Size(38, 13)
        Me.Phonebook_lblLNServer.TabIndex = 50
        Me.Phonebook_lblLNServer.Text = "Server"
        '
        'Phonebook_txtLNPW
        '
        Me.Phonebook_txtLNPW.Location = New System.Drawing.Point(10, 65)
        Me.Phonebook_txtLNPW.Name = "Phonebook_txtLNPW"
        Me.Phonebook_txtLNPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Phonebook_txtLNPW.Size = New System.Drawing.Size(167, 20)
        Me.Phonebook_txtLNPW.TabIndex = 1
        '
        'Phonebook_txtLNUser
        '
        Me.Phonebook_txtLNUser.Location = New System.Drawing.Point(10, 27)
        Me.Phonebook_txtLNUser.Name = "Phonebook_txtLNUser"
        Me.Phonebook_txtLNUser.Size = New System.Drawing.Size(164, 20)
        Me.Phonebook_txtLNUser.TabIndex = 0
        '
        'Phonebook_lblLNPW
        '
        Me.Phonebook_lblLNPW.AutoSize = True
        Me.Phonebook_lblLNPW.Location = New System.Drawing.Point(6, 49)
        Me.Phonebook_lblLNPW.Name = "Phonebook_lblLNPW"
        Me.Phonebook_lblLNPW.Size = New System.Drawing.Size(56, 13)
        Me.Phonebook_lblLNPW.TabIndex = 47
        Me.Phonebook_lblLNPW.Text = "Password:"
        '
        'Phonebook_lblLNUser
        '
        Me.Phonebook_lblLNUser.AutoSize = True
        Me.Phonebook_lblLNUser.Location = New System.Drawing.Point(6, 11)
        Me.Phonebook_lblLNUser.Name = "Phonebook_lblLNUser"
        Me.Phonebook_lblLNUser.Size = New System.Drawing.Size(32, 13)
        Me.Phonebook_lblLNUser.TabIndex = 46
        Me.Phonebook_lblLNUser.Text = "User:"
        '
        'Phonebook_txtLNFolderName
        '
        Me.Phonebook_txtLNFolderName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_txtLNFolderName.Location = New System.Drawing.Point(9, 141)
        Me.Phonebook_txtLNFolderName.Name = "Phonebook_txtLNFolderName"
        Me.Phonebook_txtLNFolderName.Size = New System.Drawing.Size(545, 20)
        Me.Phonebook_txtLNFolderName.TabIndex = 2
        '
        'Phonebook_lblLNFolderName
        '
        Me.Phonebook_lblLNFolderName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_lblLNFolderName.AutoSize = True
        Me.Phonebook_lblLNFolderName.Location = New System.Drawing.Point(6, 125)
        Me.Phonebook_lblLNFolderName.Margin = New System.Windows.Forms.Padding(0)
        Me.Phonebook_lblLNFolderName.Name = "Phonebook_lblLNFolderName"
        Me.Phonebook_lblLNFolderName.Size = New System.Drawing.Size(105, 13)
        Me.Phonebook_lblLNFolderName.TabIndex = 48
        Me.Phonebook_lblLNFolderName.Text = "Contact folder name:"
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.Phonebook_PanelGoogle)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(590, 316)
        Me.TabPage15.TabIndex = 7
        Me.TabPage15.Text = "TabPage15"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'Phonebook_PanelGoogle
        '
        Me.Phonebook_PanelGoogle.Controls.Add(Me.Phonebook_txtGooglePW)
        Me.Phonebook_PanelGoogle.Controls.Add(Me.Phonebook_txtGoogleUser)
        Me.Phonebook_PanelGoogle.Controls.Add(Me.Phonebook_lblGooglePW)
        Me.Phonebook_PanelGoogle.Controls.Add(Me.Phonebook_lblGoogleUser)
        Me.Phonebook_PanelGoogle.Dock = System.Windows.Forms.DockStyle.Top
        Me.Phonebook_PanelGoogle.Location = New System.Drawing.Point(0, 0)
        Me.Phonebook_PanelGoogle.Name = "Phonebook_PanelGoogle"
        Me.Phonebook_PanelGoogle.Size = New System.Drawing.Size(590, 263)
        Me.Phonebook_PanelGoogle.TabIndex = 54
        '
        'Phonebook_txtGooglePW
        '
        Me.Phonebook_txtGooglePW.Location = New System.Drawing.Point(10, 65)
        Me.Phonebook_txtGooglePW.Name = "Phonebook_txtGooglePW"
        Me.Phonebook_txtGooglePW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Phonebook_txtGooglePW.Size = New System.Drawing.Size(167, 20)
        Me.Phonebook_txtGooglePW.TabIndex = 1
        '
        'Phonebook_txtGoogleUser
        '
        Me.Phonebook_txtGoogleUser.Location = New System.Drawing.Point(10, 27)
        Me.Phonebook_txtGoogleUser.Name = "Phonebook_txtGoogleUser"
        Me.Phonebook_txtGoogleUser.Size = New System.Drawing.Size(164, 20)
        Me.Phonebook_txtGoogleUser.TabIndex = 0
        '
        'Phonebook_lblGooglePW
        '
        Me.Phonebook_lblGooglePW.AutoSize = True
        Me.Phonebook_lblGooglePW.Location = New System.Drawing.Point(6, 49)
        Me.Phonebook_lblGooglePW.Name = "Phonebook_lblGooglePW"
        Me.Phonebook_lblGooglePW.Size = New System.Drawing.Size(56, 13)
        Me.Phonebook_lblGooglePW.TabIndex = 11
        Me.Phonebook_lblGooglePW.Text = "Password:"
        '
        'Phonebook_lblGoogleUser
        '
        Me.Phonebook_lblGoogleUser.AutoSize = True
        Me.Phonebook_lblGoogleUser.Location = New System.Drawing.Point(6, 11)
        Me.Phonebook_lblGoogleUser.Name = "Phonebook_lblGoogleUser"
        Me.Phonebook_lblGoogleUser.Size = New System.Drawing.Size(32, 13)
        Me.Phonebook_lblGoogleUser.TabIndex = 10
        Me.Phonebook_lblGoogleUser.Text = "User:"
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.Phonebook_PanelFile)
        Me.TabPage18.Location = New System.Drawing.Point(4, 22)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage18.Size = New System.Drawing.Size(590, 316)
        Me.TabPage18.TabIndex = 8
        Me.TabPage18.Text = "TabPage18"
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'Phonebook_PanelFile
        '
        Me.Phonebook_PanelFile.Controls.Add(Me.Phonebook_chkFileFirstRecord)
        Me.Phonebook_PanelFile.Controls.Add(Me.Phonebook_lblFilename)
        Me.Phonebook_PanelFile.Controls.Add(Me.Phonebook_cboFilename)
        Me.Phonebook_PanelFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.Phonebook_PanelFile.Location = New System.Drawing.Point(3, 3)
        Me.Phonebook_PanelFile.Name = "Phonebook_PanelFile"
        Me.Phonebook_PanelFile.Size = New System.Drawing.Size(584, 263)
        Me.Phonebook_PanelFile.TabIndex = 55
        '
        'Phonebook_chkFileFirstRecord
        '
        Me.Phonebook_chkFileFirstRecord.AutoSize = True
        Me.Phonebook_chkFileFirstRecord.Location = New System.Drawing.Point(12, 74)
        Me.Phonebook_chkFileFirstRecord.Name = "Phonebook_chkFileFirstRecord"
        Me.Phonebook_chkFileFirstRecord.Size = New System.Drawing.Size(80, 17)
        Me.Phonebook_chkFileFirstRecord.TabIndex = 0
        Me.Phonebook_chkFileFirstRecord.Text = "FirstRecord"
        Me.Phonebook_chkFileFirstRecord.UseVisualStyleBackColor = True
        '
        'Phonebook_lblFilename
        '
        Me.Phonebook_lblFilename.AutoSize = True
        Me.Phonebook_lblFilename.Location = New System.Drawing.Point(9, 18)
        Me.Phonebook_lblFilename.Margin = New System.Windows.Forms.Padding(0)
        Me.Phonebook_lblFilename.Name = "Phonebook_lblFilename"
        Me.Phonebook_lblFilename.Size = New System.Drawing.Size(57, 13)
        Me.Phonebook_lblFilename.TabIndex = 24
        Me.Phonebook_lblFilename.Text = "File Name:"
        '
        'Phonebook_cboFilename
        '
        Me.Phonebook_cboFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_cboFilename.FormattingEnabled = True
        Me.Phonebook_cboFilename.Location = New System.Drawing.Point(12, 34)
        Me.Phonebook_cboFilename.Name = "Phonebook_cboFilename"
        Me.Phonebook_cboFilename.Size = New System.Drawing.Size(548, 21)
        Me.Phonebook_cboFilename.TabIndex = 37
        '
        'Phonebook_chkCommonBook
        '
        Me.Phonebook_chkCommonBook.AutoSize = True
        Me.Phonebook_chkCommonBook.Location = New System.Drawing.Point(120, 6)
        Me.Phonebook_chkCommonBook.Name = "Phonebook_chkCommonBook"
        Me.Phonebook_chkCommonBook.Size = New System.Drawing.Size(96, 17)
        Me.Phonebook_chkCommonBook.TabIndex = 41
        Me.Phonebook_chkCommonBook.Text = "available for all"
        Me.Phonebook_chkCommonBook.UseVisualStyleBackColor = True
        Me.Phonebook_chkCommonBook.Visible = False
        '
        'Phonebook_grpGeneral
        '
        Me.Phonebook_grpGeneral.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_chkACDLoggedOn)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_chkAutolink)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_lblRemarkText)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_lblRemark)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_chkPopup)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_chkSynch)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_txtUrlSearchName)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_lblUrlSearchName)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_lblDavidFolderName)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_txtOLFolderID)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_lblUrl)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_txtDavidFolderName)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_txtUrl)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_cmdOLFolderName)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_lblOLFolderName)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_lblUrlSearch)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_txtOLFolderName)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_txtUrlSearch)
        Me.Phonebook_grpGeneral.Controls.Add(Me.Phonebook_chkCutTrunkAccessCode)
        Me.Phonebook_grpGeneral.Location = New System.Drawing.Point(10, 116)
        Me.Phonebook_grpGeneral.Name = "Phonebook_grpGeneral"
        Me.Phonebook_grpGeneral.Size = New System.Drawing.Size(381, 425)
        Me.Phonebook_grpGeneral.TabIndex = 40
        Me.Phonebook_grpGeneral.TabStop = False
        '
        'Phonebook_chkACDLoggedOn
        '
        Me.Phonebook_chkACDLoggedOn.AutoSize = True
        Me.Phonebook_chkACDLoggedOn.Location = New System.Drawing.Point(0, 57)
        Me.Phonebook_chkACDLoggedOn.Name = "Phonebook_chkACDLoggedOn"
        Me.Phonebook_chkACDLoggedOn.Size = New System.Drawing.Size(81, 17)
        Me.Phonebook_chkACDLoggedOn.TabIndex = 52
        Me.Phonebook_chkACDLoggedOn.Text = "CheckBox1"
        Me.Phonebook_chkACDLoggedOn.UseVisualStyleBackColor = True
        '
        'Phonebook_chkAutolink
        '
        Me.Phonebook_chkAutolink.AutoSize = True
        Me.Phonebook_chkAutolink.Location = New System.Drawing.Point(7, 8)
        Me.Phonebook_chkAutolink.Name = "Phonebook_chkAutolink"
        Me.Phonebook_chkAutolink.Size = New System.Drawing.Size(142, 17)
        Me.Phonebook_chkAutolink.TabIndex = 49
        Me.Phonebook_chkAutolink.Text = "Phone numbers are links"
        Me.Phonebook_chkAutolink.UseVisualStyleBackColor = True
        Me.Phonebook_chkAutolink.Visible = False
        '
        'Phonebook_lblRemarkText
        '
        Me.Phonebook_lblRemarkText.AutoSize = True
        Me.Phonebook_lblRemarkText.Location = New System.Drawing.Point(212, 273)
        Me.Phonebook_lblRemarkText.Name = "Phonebook_lblRemarkText"
        Me.Phonebook_lblRemarkText.Size = New System.Drawing.Size(60, 13)
        Me.Phonebook_lblRemarkText.TabIndex = 45
        Me.Phonebook_lblRemarkText.Text = "remarkText"
        '
        'Phonebook_lblRemark
        '
        Me.Phonebook_lblRemark.AutoSize = True
        Me.Phonebook_lblRemark.Location = New System.Drawing.Point(162, 272)
        Me.Phonebook_lblRemark.Name = "Phonebook_lblRemark"
        Me.Phonebook_lblRemark.Size = New System.Drawing.Size(44, 13)
        Me.Phonebook_lblRemark.TabIndex = 44
        Me.Phonebook_lblRemark.Text = "Remark"
        '
        'Phonebook_chkPopup
        '
        Me.Phonebook_chkPopup.AutoSize = True
        Me.Phonebook_chkPopup.Location = New System.Drawing.Point(89, 273)
        Me.Phonebook_chkPopup.Name = "Phonebook_chkPopup"
        Me.Phonebook_chkPopup.Size = New System.Drawing.Size(59, 17)
        Me.Phonebook_chkPopup.TabIndex = 43
        Me.Phonebook_chkPopup.Text = "pop up"
        Me.Phonebook_chkPopup.UseVisualStyleBackColor = True
        Me.Phonebook_chkPopup.Visible = False
        '
        'Phonebook_chkSynch
        '
        Me.Phonebook_chkSynch.AutoSize = True
        Me.Phonebook_chkSynch.Location = New System.Drawing.Point(12, 272)
        Me.Phonebook_chkSynch.Name = "Phonebook_chkSynch"
        Me.Phonebook_chkSynch.Size = New System.Drawing.Size(54, 17)
        Me.Phonebook_chkSynch.TabIndex = 42
        Me.Phonebook_chkSynch.Text = "synch"
        Me.Phonebook_chkSynch.UseVisualStyleBackColor = True
        '
        'Phonebook_txtUrlSearchName
        '
        Me.Phonebook_txtUrlSearchName.Location = New System.Drawing.Point(14, 128)
        Me.Phonebook_txtUrlSearchName.Name = "Phonebook_txtUrlSearchName"
        Me.Phonebook_txtUrlSearchName.Size = New System.Drawing.Size(259, 20)
        Me.Phonebook_txtUrlSearchName.TabIndex = 41
        '
        'Phonebook_lblUrlSearchName
        '
        Me.Phonebook_lblUrlSearchName.AutoSize = True
        Me.Phonebook_lblUrlSearchName.Location = New System.Drawing.Point(119, 103)
        Me.Phonebook_lblUrlSearchName.Margin = New System.Windows.Forms.Padding(0)
        Me.Phonebook_lblUrlSearchName.Name = "Phonebook_lblUrlSearchName"
        Me.Phonebook_lblUrlSearchName.Size = New System.Drawing.Size(75, 13)
        Me.Phonebook_lblUrlSearchName.TabIndex = 40
        Me.Phonebook_lblUrlSearchName.Text = "Url for Search:"
        '
        'Phonebook_lblDavidFolderName
        '
        Me.Phonebook_lblDavidFolderName.AutoSize = True
        Me.Phonebook_lblDavidFolderName.Location = New System.Drawing.Point(10, 235)
        Me.Phonebook_lblDavidFolderName.Margin = New System.Windows.Forms.Padding(0)
        Me.Phonebook_lblDavidFolderName.Name = "Phonebook_lblDavidFolderName"
        Me.Phonebook_lblDavidFolderName.Size = New System.Drawing.Size(105, 13)
        Me.Phonebook_lblDavidFolderName.TabIndex = 39
        Me.Phonebook_lblDavidFolderName.Text = "Contact folder name:"
        '
        'Phonebook_txtOLFolderID
        '
        Me.Phonebook_txtOLFolderID.Location = New System.Drawing.Point(199, 6)
        Me.Phonebook_txtOLFolderID.Name = "Phonebook_txtOLFolderID"
        Me.Phonebook_txtOLFolderID.Size = New System.Drawing.Size(22, 20)
        Me.Phonebook_txtOLFolderID.TabIndex = 31
        Me.Phonebook_txtOLFolderID.Visible = False
        '
        'Phonebook_lblUrl
        '
        Me.Phonebook_lblUrl.AutoSize = True
        Me.Phonebook_lblUrl.Location = New System.Drawing.Point(11, 64)
        Me.Phonebook_lblUrl.Margin = New System.Windows.Forms.Padding(0)
        Me.Phonebook_lblUrl.Name = "Phonebook_lblUrl"
        Me.Phonebook_lblUrl.Size = New System.Drawing.Size(23, 13)
        Me.Phonebook_lblUrl.TabIndex = 26
        Me.Phonebook_lblUrl.Text = "Url:"
        '
        'Phonebook_txtDavidFolderName
        '
        Me.Phonebook_txtDavidFolderName.Location = New System.Drawing.Point(13, 251)
        Me.Phonebook_txtDavidFolderName.Name = "Phonebook_txtDavidFolderName"
        Me.Phonebook_txtDavidFolderName.Size = New System.Drawing.Size(259, 20)
        Me.Phonebook_txtDavidFolderName.TabIndex = 38
        '
        'Phonebook_txtUrl
        '
        Me.Phonebook_txtUrl.Location = New System.Drawing.Point(14, 80)
        Me.Phonebook_txtUrl.Name = "Phonebook_txtUrl"
        Me.Phonebook_txtUrl.Size = New System.Drawing.Size(258, 20)
        Me.Phonebook_txtUrl.TabIndex = 25
        '
        'Phonebook_cmdOLFolderName
        '
        Me.Phonebook_cmdOLFolderName.Location = New System.Drawing.Point(156, 179)
        Me.Phonebook_cmdOLFolderName.Name = "Phonebook_cmdOLFolderName"
        Me.Phonebook_cmdOLFolderName.Size = New System.Drawing.Size(116, 23)
        Me.Phonebook_cmdOLFolderName.TabIndex = 28
        Me.Phonebook_cmdOLFolderName.Text = "Select Folder..."
        Me.Phonebook_cmdOLFolderName.UseVisualStyleBackColor = True
        '
        'Phonebook_lblOLFolderName
        '
        Me.Phonebook_lblOLFolderName.AutoSize = True
        Me.Phonebook_lblOLFolderName.Location = New System.Drawing.Point(11, 142)
        Me.Phonebook_lblOLFolderName.Margin = New System.Windows.Forms.Padding(0)
        Me.Phonebook_lblOLFolderName.Name = "Phonebook_lblOLFolderName"
        Me.Phonebook_lblOLFolderName.Size = New System.Drawing.Size(105, 13)
        Me.Phonebook_lblOLFolderName.TabIndex = 30
        Me.Phonebook_lblOLFolderName.Text = "Contact folder name:"
        '
        'Phonebook_lblUrlSearch
        '
        Me.Phonebook_lblUrlSearch.AutoSize = True
        Me.Phonebook_lblUrlSearch.Location = New System.Drawing.Point(11, 104)
        Me.Phonebook_lblUrlSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.Phonebook_lblUrlSearch.Name = "Phonebook_lblUrlSearch"
        Me.Phonebook_lblUrlSearch.Size = New System.Drawing.Size(75, 13)
        Me.Phonebook_lblUrlSearch.TabIndex = 35
        Me.Phonebook_lblUrlSearch.Text = "Url for Search:"
        '
        'Phonebook_txtOLFolderName
        '
        Me.Phonebook_txtOLFolderName.Location = New System.Drawing.Point(14, 158)
        Me.Phonebook_txtOLFolderName.Name = "Phonebook_txtOLFolderName"
        Me.Phonebook_txtOLFolderName.Size = New System.Drawing.Size(258, 20)
        Me.Phonebook_txtOLFolderName.TabIndex = 29
        '
        'Phonebook_txtUrlSearch
        '
        Me.Phonebook_txtUrlSearch.Location = New System.Drawing.Point(13, 119)
        Me.Phonebook_txtUrlSearch.Name = "Phonebook_txtUrlSearch"
        Me.Phonebook_txtUrlSearch.Size = New System.Drawing.Size(259, 20)
        Me.Phonebook_txtUrlSearch.TabIndex = 34
        '
        'Phonebook_chkCutTrunkAccessCode
        '
        Me.Phonebook_chkCutTrunkAccessCode.AutoSize = True
        Me.Phonebook_chkCutTrunkAccessCode.Location = New System.Drawing.Point(63, 10)
        Me.Phonebook_chkCutTrunkAccessCode.Name = "Phonebook_chkCutTrunkAccessCode"
        Me.Phonebook_chkCutTrunkAccessCode.Size = New System.Drawing.Size(139, 17)
        Me.Phonebook_chkCutTrunkAccessCode.TabIndex = 48
        Me.Phonebook_chkCutTrunkAccessCode.Text = "Cut Trunk Access Code"
        Me.Phonebook_chkCutTrunkAccessCode.UseVisualStyleBackColor = True
        '
        'Phonebook_chkSpeech
        '
        Me.Phonebook_chkSpeech.AutoSize = True
        Me.Phonebook_chkSpeech.Location = New System.Drawing.Point(227, 6)
        Me.Phonebook_chkSpeech.Name = "Phonebook_chkSpeech"
        Me.Phonebook_chkSpeech.Size = New System.Drawing.Size(63, 17)
        Me.Phonebook_chkSpeech.TabIndex = 36
        Me.Phonebook_chkSpeech.Text = "Speech"
        Me.Phonebook_chkSpeech.UseVisualStyleBackColor = True
        Me.Phonebook_chkSpeech.Visible = False
        '
        'Phonebook_cboType
        '
        Me.Phonebook_cboType.DropDownHeight = 175
        Me.Phonebook_cboType.FormattingEnabled = True
        Me.Phonebook_cboType.IntegralHeight = False
        Me.Phonebook_cboType.ItemHeight = 13
        Me.Phonebook_cboType.Items.AddRange(New Object() {"File", "MS Exchange Folder", "Lotus Notes Contacts", "David", "SQL", "LDAP", "MS Excel", "MS Access", "ODBC", "Google Contacts"})
        Me.Phonebook_cboType.Location = New System.Drawing.Point(23, 78)
        Me.Phonebook_cboType.MaxDropDownItems = 10
        Me.Phonebook_cboType.Name = "Phonebook_cboType"
        Me.Phonebook_cboType.Size = New System.Drawing.Size(150, 21)
        Me.Phonebook_cboType.TabIndex = 17
        '
        'Phonebook_lblType
        '
        Me.Phonebook_lblType.AutoSize = True
        Me.Phonebook_lblType.Location = New System.Drawing.Point(19, 65)
        Me.Phonebook_lblType.Name = "Phonebook_lblType"
        Me.Phonebook_lblType.Size = New System.Drawing.Size(34, 13)
        Me.Phonebook_lblType.TabIndex = 16
        Me.Phonebook_lblType.Text = "Type:"
        '
        'Phonebook_txtPhonebookName
        '
        Me.Phonebook_txtPhonebookName.Location = New System.Drawing.Point(23, 37)
        Me.Phonebook_txtPhonebookName.Name = "Phonebook_txtPhonebookName"
        Me.Phonebook_txtPhonebookName.Size = New System.Drawing.Size(314, 20)
        Me.Phonebook_txtPhonebookName.TabIndex = 14
        '
        'Phonebook_lblPhonebookName
        '
        Me.Phonebook_lblPhonebookName.AutoSize = True
        Me.Phonebook_lblPhonebookName.Location = New System.Drawing.Point(19, 22)
        Me.Phonebook_lblPhonebookName.Name = "Phonebook_lblPhonebookName"
        Me.Phonebook_lblPhonebookName.Size = New System.Drawing.Size(38, 13)
        Me.Phonebook_lblPhonebookName.TabIndex = 15
        Me.Phonebook_lblPhonebookName.Text = "Name:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(419, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(220, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(10, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Apply"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(120, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(89, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'OpenFileDialogPhonebook
        '
        Me.OpenFileDialogPhonebook.FileName = "OpenFileDialog1"
        '
        'Panel_NumberingPlan
        '
        Me.Panel_NumberingPlan.Controls.Add(Me.NumberingPlan_llMore)
        Me.Panel_NumberingPlan.Controls.Add(Me.Numberingplan_Tab)
        Me.Panel_NumberingPlan.Controls.Add(Me.Numberingplan_txtMobile)
        Me.Panel_NumberingPlan.Controls.Add(Me.Numberingplan_grpNumbers)
        Me.Panel_NumberingPlan.Controls.Add(Me.Numberingplan_txtSubscriber)
        Me.Panel_NumberingPlan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_NumberingPlan.Location = New System.Drawing.Point(3, 3)
        Me.Panel_NumberingPlan.Name = "Panel_NumberingPlan"
        Me.Panel_NumberingPlan.Size = New System.Drawing.Size(509, 616)
        Me.Panel_NumberingPlan.TabIndex = 3
        '
        'NumberingPlan_llMore
        '
        Me.NumberingPlan_llMore.AutoSize = True
        Me.NumberingPlan_llMore.Location = New System.Drawing.Point(16, 324)
        Me.NumberingPlan_llMore.Name = "NumberingPlan_llMore"
        Me.NumberingPlan_llMore.Size = New System.Drawing.Size(352, 13)
        Me.NumberingPlan_llMore.TabIndex = 18
        Me.NumberingPlan_llMore.TabStop = True
        Me.NumberingPlan_llMore.Text = "Create ""Departments"" to assign specific Numbering Plans to phonebooks"
        '
        'Numberingplan_Tab
        '
        Me.Numberingplan_Tab.Controls.Add(Me.TabGeneral)
        Me.Numberingplan_Tab.Controls.Add(Me.TabAdvanced)
        Me.Numberingplan_Tab.Location = New System.Drawing.Point(389, 315)
        Me.Numberingplan_Tab.Name = "Numberingplan_Tab"
        Me.Numberingplan_Tab.SelectedIndex = 0
        Me.Numberingplan_Tab.Size = New System.Drawing.Size(371, 514)
        Me.Numberingplan_Tab.TabIndex = 8
        Me.Numberingplan_Tab.Visible = False
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.Numberingplan_grpCOLP)
        Me.TabGeneral.Controls.Add(Me.Numberingplan_grpEmergency)
        Me.TabGeneral.Controls.Add(Me.Label3)
        Me.TabGeneral.Controls.Add(Me.Numberingplan_lblMobile)
        Me.TabGeneral.Controls.Add(Me.Numberingplan_lblSubscriber)
        Me.TabGeneral.Controls.Add(Me.Numberingplan_cboComplete)
        Me.TabGeneral.Controls.Add(Me.Numberingplan_lblComplete)
        Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGeneral.Size = New System.Drawing.Size(363, 488)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Text = "General"
        Me.TabGeneral.UseVisualStyleBackColor = True
        '
        'Numberingplan_grpCOLP
        '
        Me.Numberingplan_grpCOLP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Numberingplan_grpCOLP.Controls.Add(Me.Numberingplan_chkCutAccessEstablished)
        Me.Numberingplan_grpCOLP.Controls.Add(Me.Numberingplan_chkCutAccessRingback)
        Me.Numberingplan_grpCOLP.Controls.Add(Me.Numberingplan_chkCOLP)
        Me.Numberingplan_grpCOLP.Location = New System.Drawing.Point(302, 441)
        Me.Numberingplan_grpCOLP.Name = "Numberingplan_grpCOLP"
        Me.Numberingplan_grpCOLP.Size = New System.Drawing.Size(330, 110)
        Me.Numberingplan_grpCOLP.TabIndex = 0
        Me.Numberingplan_grpCOLP.TabStop = False
        Me.Numberingplan_grpCOLP.Text = "Number analysis"
        Me.Numberingplan_grpCOLP.Visible = False
        '
        'Numberingplan_chkCutAccessEstablished
        '
        Me.Numberingplan_chkCutAccessEstablished.AutoSize = True
        Me.Numberingplan_chkCutAccessEstablished.Location = New System.Drawing.Point(27, 82)
        Me.Numberingplan_chkCutAccessEstablished.Name = "Numberingplan_chkCutAccessEstablished"
        Me.Numberingplan_chkCutAccessEstablished.Size = New System.Drawing.Size(166, 17)
        Me.Numberingplan_chkCutAccessEstablished.TabIndex = 2
        Me.Numberingplan_chkCutAccessEstablished.Text = "Cut access code (connected)"
        Me.Numberingplan_chkCutAccessEstablished.UseVisualStyleBackColor = True
        '
        'Numberingplan_chkCutAccessRingback
        '
        Me.Numberingplan_chkCutAccessRingback.AutoSize = True
        Me.Numberingplan_chkCutAccessRingback.Location = New System.Drawing.Point(27, 59)
        Me.Numberingplan_chkCutAccessRingback.Name = "Numberingplan_chkCutAccessRingback"
        Me.Numberingplan_chkCutAccessRingback.Size = New System.Drawing.Size(156, 17)
        Me.Numberingplan_chkCutAccessRingback.TabIndex = 1
        Me.Numberingplan_chkCutAccessRingback.Text = "Cut access code (ringback)"
        Me.Numberingplan_chkCutAccessRingback.UseVisualStyleBackColor = True
        '
        'Numberingplan_chkCOLP
        '
        Me.Numberingplan_chkCOLP.AutoSize = True
        Me.Numberingplan_chkCOLP.Location = New System.Drawing.Point(27, 36)
        Me.Numberingplan_chkCOLP.Name = "Numberingplan_chkCOLP"
        Me.Numberingplan_chkCOLP.Size = New System.Drawing.Size(263, 17)
        Me.Numberingplan_chkCOLP.TabIndex = 0
        Me.Numberingplan_chkCOLP.Text = "COLP (Connected Line Identification Presentation)"
        Me.Numberingplan_chkCOLP.UseVisualStyleBackColor = True
        '
        'Numberingplan_grpEmergency
        '
        Me.Numberingplan_grpEmergency.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Numberingplan_grpEmergency.Controls.Add(Me.Numberingplan_lblEmergencyList)
        Me.Numberingplan_grpEmergency.Controls.Add(Me.Numberingplan_lblEmergencyNew)
        Me.Numberingplan_grpEmergency.Controls.Add(Me.NumberingPlan_cmdRemove)
        Me.Numberingplan_grpEmergency.Controls.Add(Me.NumberingPlan_cmdAdd)
        Me.Numberingplan_grpEmergency.Controls.Add(Me.NumberingPlan_txtEmergencyNew)
        Me.Numberingplan_grpEmergency.Controls.Add(Me.NumberingPlan_EmergencyList)
        Me.Numberingplan_grpEmergency.Location = New System.Drawing.Point(277, 338)
        Me.Numberingplan_grpEmergency.Name = "Numberingplan_grpEmergency"
        Me.Numberingplan_grpEmergency.Size = New System.Drawing.Size(486, 97)
        Me.Numberingplan_grpEmergency.TabIndex = 7
        Me.Numberingplan_grpEmergency.TabStop = False
        Me.Numberingplan_grpEmergency.Text = "Emergency Numbers"
        Me.Numberingplan_grpEmergency.Visible = False
        '
        'Numberingplan_lblEmergencyList
        '
        Me.Numberingplan_lblEmergencyList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Numberingplan_lblEmergencyList.AutoSize = True
        Me.Numberingplan_lblEmergencyList.Location = New System.Drawing.Point(203, 21)
        Me.Numberingplan_lblEmergencyList.Name = "Numberingplan_lblEmergencyList"
        Me.Numberingplan_lblEmergencyList.Size = New System.Drawing.Size(62, 13)
        Me.Numberingplan_lblEmergencyList.TabIndex = 18
        Me.Numberingplan_lblEmergencyList.Text = "Number list:"
        '
        'Numberingplan_lblEmergencyNew
        '
        Me.Numberingplan_lblEmergencyNew.AutoSize = True
        Me.Numberingplan_lblEmergencyNew.Location = New System.Drawing.Point(6, 24)
        Me.Numberingplan_lblEmergencyNew.Name = "Numberingplan_lblEmergencyNew"
        Me.Numberingplan_lblEmergencyNew.Size = New System.Drawing.Size(70, 13)
        Me.Numberingplan_lblEmergencyNew.TabIndex = 17
        Me.Numberingplan_lblEmergencyNew.Text = "New number:"
        '
        'NumberingPlan_cmdRemove
        '
        Me.NumberingPlan_cmdRemove.Location = New System.Drawing.Point(102, 68)
        Me.NumberingPlan_cmdRemove.Name = "NumberingPlan_cmdRemove"
        Me.NumberingPlan_cmdRemove.Size = New System.Drawing.Size(90, 23)
        Me.NumberingPlan_cmdRemove.TabIndex = 16
        Me.NumberingPlan_cmdRemove.Text = "Remove     <--"
        Me.NumberingPlan_cmdRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.NumberingPlan_cmdRemove.UseVisualStyleBackColor = True
        '
        'NumberingPlan_cmdAdd
        '
        Me.NumberingPlan_cmdAdd.Location = New System.Drawing.Point(102, 39)
        Me.NumberingPlan_cmdAdd.Name = "NumberingPlan_cmdAdd"
        Me.NumberingPlan_cmdAdd.Size = New System.Drawing.Size(90, 23)
        Me.NumberingPlan_cmdAdd.TabIndex = 15
        Me.NumberingPlan_cmdAdd.Text = "Add      -->"
        Me.NumberingPlan_cmdAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.NumberingPlan_cmdAdd.UseVisualStyleBackColor = True
        '
        'NumberingPlan_txtEmergencyNew
        '
        Me.NumberingPlan_txtEmergencyNew.Location = New System.Drawing.Point(9, 40)
        Me.NumberingPlan_txtEmergencyNew.Name = "NumberingPlan_txtEmergencyNew"
        Me.NumberingPlan_txtEmergencyNew.Size = New System.Drawing.Size(84, 20)
        Me.NumberingPlan_txtEmergencyNew.TabIndex = 14
        '
        'NumberingPlan_EmergencyList
        '
        Me.NumberingPlan_EmergencyList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberingPlan_EmergencyList.FormattingEnabled = True
        Me.NumberingPlan_EmergencyList.Location = New System.Drawing.Point(205, 37)
        Me.NumberingPlan_EmergencyList.Name = "NumberingPlan_EmergencyList"
        Me.NumberingPlan_EmergencyList.Size = New System.Drawing.Size(275, 56)
        Me.NumberingPlan_EmergencyList.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 482)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Mobile Phone (int. format):"
        Me.Label3.Visible = False
        '
        'Numberingplan_lblMobile
        '
        Me.Numberingplan_lblMobile.AutoSize = True
        Me.Numberingplan_lblMobile.Location = New System.Drawing.Point(141, 424)
        Me.Numberingplan_lblMobile.Name = "Numberingplan_lblMobile"
        Me.Numberingplan_lblMobile.Size = New System.Drawing.Size(130, 13)
        Me.Numberingplan_lblMobile.TabIndex = 16
        Me.Numberingplan_lblMobile.Text = "Mobile Phone (int. format):"
        Me.Numberingplan_lblMobile.Visible = False
        '
        'Numberingplan_lblSubscriber
        '
        Me.Numberingplan_lblSubscriber.AutoSize = True
        Me.Numberingplan_lblSubscriber.Location = New System.Drawing.Point(15, 434)
        Me.Numberingplan_lblSubscriber.Name = "Numberingplan_lblSubscriber"
        Me.Numberingplan_lblSubscriber.Size = New System.Drawing.Size(98, 13)
        Me.Numberingplan_lblSubscriber.TabIndex = 12
        Me.Numberingplan_lblSubscriber.Text = "Subscriber number:"
        Me.Numberingplan_lblSubscriber.Visible = False
        '
        'Numberingplan_cboComplete
        '
        Me.Numberingplan_cboComplete.FormattingEnabled = True
        Me.Numberingplan_cboComplete.ItemHeight = 13
        Me.Numberingplan_cboComplete.Items.AddRange(New Object() {"no", "yes"})
        Me.Numberingplan_cboComplete.Location = New System.Drawing.Point(201, 456)
        Me.Numberingplan_cboComplete.Name = "Numberingplan_cboComplete"
        Me.Numberingplan_cboComplete.Size = New System.Drawing.Size(85, 21)
        Me.Numberingplan_cboComplete.TabIndex = 10
        Me.Numberingplan_cboComplete.Visible = False
        '
        'Numberingplan_lblComplete
        '
        Me.Numberingplan_lblComplete.AutoSize = True
        Me.Numberingplan_lblComplete.Location = New System.Drawing.Point(15, 456)
        Me.Numberingplan_lblComplete.Name = "Numberingplan_lblComplete"
        Me.Numberingplan_lblComplete.Size = New System.Drawing.Size(127, 13)
        Me.Numberingplan_lblComplete.TabIndex = 9
        Me.Numberingplan_lblComplete.Text = "Complete number always:"
        Me.Numberingplan_lblComplete.Visible = False
        '
        'TabAdvanced
        '
        Me.TabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.TabAdvanced.Name = "TabAdvanced"
        Me.TabAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAdvanced.Size = New System.Drawing.Size(363, 488)
        Me.TabAdvanced.TabIndex = 1
        Me.TabAdvanced.Text = "Advanced"
        Me.TabAdvanced.UseVisualStyleBackColor = True
        '
        'Numberingplan_txtMobile
        '
        Me.Numberingplan_txtMobile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Numberingplan_txtMobile.Location = New System.Drawing.Point(208, 434)
        Me.Numberingplan_txtMobile.MaximumSize = New System.Drawing.Size(300, 30)
        Me.Numberingplan_txtMobile.Name = "Numberingplan_txtMobile"
        Me.Numberingplan_txtMobile.Size = New System.Drawing.Size(134, 20)
        Me.Numberingplan_txtMobile.TabIndex = 17
        Me.Numberingplan_txtMobile.Visible = False
        '
        'Numberingplan_grpNumbers
        '
        Me.Numberingplan_grpNumbers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_txtMaxDigits)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_lblMaxDigits)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_cboAccessDelivered)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_lblAccessDelivered)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_txtInternational)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_lblInternational)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_txtAccess)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_lblAccess)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_txtNational)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_lblNational)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_txtArea2)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_lblArea2)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_txtArea)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_lblCountry)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_lblArea)
        Me.Numberingplan_grpNumbers.Controls.Add(Me.Numberingplan_cboCountry)
        Me.Numberingplan_grpNumbers.Location = New System.Drawing.Point(14, 55)
        Me.Numberingplan_grpNumbers.Name = "Numberingplan_grpNumbers"
        Me.Numberingplan_grpNumbers.Size = New System.Drawing.Size(476, 241)
        Me.Numberingplan_grpNumbers.TabIndex = 6
        Me.Numberingplan_grpNumbers.TabStop = False
        Me.Numberingplan_grpNumbers.Text = "Phone Digits"
        '
        'Numberingplan_txtMaxDigits
        '
        Me.Numberingplan_txtMaxDigits.Location = New System.Drawing.Point(206, 181)
        Me.Numberingplan_txtMaxDigits.Name = "Numberingplan_txtMaxDigits"
        Me.Numberingplan_txtMaxDigits.Size = New System.Drawing.Size(64, 20)
        Me.Numberingplan_txtMaxDigits.TabIndex = 15
        '
        'Numberingplan_lblMaxDigits
        '
        Me.Numberingplan_lblMaxDigits.AutoSize = True
        Me.Numberingplan_lblMaxDigits.Location = New System.Drawing.Point(19, 184)
        Me.Numberingplan_lblMaxDigits.Name = "Numberingplan_lblMaxDigits"
        Me.Numberingplan_lblMaxDigits.Size = New System.Drawing.Size(150, 13)
        Me.Numberingplan_lblMaxDigits.TabIndex = 14
        Me.Numberingplan_lblMaxDigits.Text = "Max. digits for internal number:"
        '
        'Numberingplan_cboAccessDelivered
        '
        Me.Numberingplan_cboAccessDelivered.FormattingEnabled = True
        Me.Numberingplan_cboAccessDelivered.ItemHeight = 13
        Me.Numberingplan_cboAccessDelivered.Items.AddRange(New Object() {"no", "yes"})
        Me.Numberingplan_cboAccessDelivered.Location = New System.Drawing.Point(206, 207)
        Me.Numberingplan_cboAccessDelivered.Name = "Numberingplan_cboAccessDelivered"
        Me.Numberingplan_cboAccessDelivered.Size = New System.Drawing.Size(85, 21)
        Me.Numberingplan_cboAccessDelivered.TabIndex = 8
        '
        'Numberingplan_lblAccessDelivered
        '
        Me.Numberingplan_lblAccessDelivered.AutoSize = True
        Me.Numberingplan_lblAccessDelivered.Location = New System.Drawing.Point(18, 210)
        Me.Numberingplan_lblAccessDelivered.Name = "Numberingplan_lblAccessDelivered"
        Me.Numberingplan_lblAccessDelivered.Size = New System.Drawing.Size(156, 13)
        Me.Numberingplan_lblAccessDelivered.TabIndex = 7
        Me.Numberingplan_lblAccessDelivered.Text = "Access code delivered by PBX:"
        '
        'Numberingplan_txtInternational
        '
        Me.Numberingplan_txtInternational.Location = New System.Drawing.Point(206, 50)
        Me.Numberingplan_txtInternational.Name = "Numberingplan_txtInternational"
        Me.Numberingplan_txtInternational.Size = New System.Drawing.Size(63, 20)
        Me.Numberingplan_txtInternational.TabIndex = 11
        '
        'Numberingplan_lblInternational
        '
        Me.Numberingplan_lblInternational.AutoSize = True
        Me.Numberingplan_lblInternational.Location = New System.Drawing.Point(19, 53)
        Me.Numberingplan_lblInternational.Name = "Numberingplan_lblInternational"
        Me.Numberingplan_lblInternational.Size = New System.Drawing.Size(137, 13)
        Me.Numberingplan_lblInternational.TabIndex = 10
        Me.Numberingplan_lblInternational.Text = "International Number Prefix:"
        '
        'Numberingplan_txtAccess
        '
        Me.Numberingplan_txtAccess.Location = New System.Drawing.Point(206, 25)
        Me.Numberingplan_txtAccess.Name = "Numberingplan_txtAccess"
        Me.Numberingplan_txtAccess.Size = New System.Drawing.Size(63, 20)
        Me.Numberingplan_txtAccess.TabIndex = 9
        '
        'Numberingplan_lblAccess
        '
        Me.Numberingplan_lblAccess.AutoSize = True
        Me.Numberingplan_lblAccess.Location = New System.Drawing.Point(19, 29)
        Me.Numberingplan_lblAccess.Name = "Numberingplan_lblAccess"
        Me.Numberingplan_lblAccess.Size = New System.Drawing.Size(103, 13)
        Me.Numberingplan_lblAccess.TabIndex = 8
        Me.Numberingplan_lblAccess.Text = "Trunk Access code:"
        '
        'Numberingplan_txtNational
        '
        Me.Numberingplan_txtNational.Location = New System.Drawing.Point(206, 102)
        Me.Numberingplan_txtNational.Name = "Numberingplan_txtNational"
        Me.Numberingplan_txtNational.Size = New System.Drawing.Size(63, 20)
        Me.Numberingplan_txtNational.TabIndex = 7
        '
        'Numberingplan_lblNational
        '
        Me.Numberingplan_lblNational.AutoSize = True
        Me.Numberingplan_lblNational.Location = New System.Drawing.Point(19, 104)
        Me.Numberingplan_lblNational.Name = "Numberingplan_lblNational"
        Me.Numberingplan_lblNational.Size = New System.Drawing.Size(118, 13)
        Me.Numberingplan_lblNational.TabIndex = 6
        Me.Numberingplan_lblNational.Text = "National Number Prefix:"
        '
        'Numberingplan_txtArea2
        '
        Me.Numberingplan_txtArea2.Location = New System.Drawing.Point(206, 154)
        Me.Numberingplan_txtArea2.Name = "Numberingplan_txtArea2"
        Me.Numberingplan_txtArea2.Size = New System.Drawing.Size(64, 20)
        Me.Numberingplan_txtArea2.TabIndex = 5
        '
        'Numberingplan_lblArea2
        '
        Me.Numberingplan_lblArea2.AutoSize = True
        Me.Numberingplan_lblArea2.Location = New System.Drawing.Point(19, 157)
        Me.Numberingplan_lblArea2.Name = "Numberingplan_lblArea2"
        Me.Numberingplan_lblArea2.Size = New System.Drawing.Size(114, 13)
        Me.Numberingplan_lblArea2.TabIndex = 4
        Me.Numberingplan_lblArea2.Text = "Area code(alternative):"
        '
        'Numberingplan_txtArea
        '
        Me.Numberingplan_txtArea.Location = New System.Drawing.Point(206, 128)
        Me.Numberingplan_txtArea.Name = "Numberingplan_txtArea"
        Me.Numberingplan_txtArea.Size = New System.Drawing.Size(64, 20)
        Me.Numberingplan_txtArea.TabIndex = 3
        '
        'Numberingplan_lblCountry
        '
        Me.Numberingplan_lblCountry.AutoSize = True
        Me.Numberingplan_lblCountry.Location = New System.Drawing.Point(19, 78)
        Me.Numberingplan_lblCountry.Name = "Numberingplan_lblCountry"
        Me.Numberingplan_lblCountry.Size = New System.Drawing.Size(74, 13)
        Me.Numberingplan_lblCountry.TabIndex = 0
        Me.Numberingplan_lblCountry.Text = "Country Code:"
        '
        'Numberingplan_lblArea
        '
        Me.Numberingplan_lblArea.AutoSize = True
        Me.Numberingplan_lblArea.Location = New System.Drawing.Point(19, 131)
        Me.Numberingplan_lblArea.Name = "Numberingplan_lblArea"
        Me.Numberingplan_lblArea.Size = New System.Drawing.Size(59, 13)
        Me.Numberingplan_lblArea.TabIndex = 2
        Me.Numberingplan_lblArea.Text = "Area code:"
        '
        'Numberingplan_cboCountry
        '
        Me.Numberingplan_cboCountry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Numberingplan_cboCountry.FormattingEnabled = True
        Me.Numberingplan_cboCountry.ItemHeight = 13
        Me.Numberingplan_cboCountry.Location = New System.Drawing.Point(206, 75)
        Me.Numberingplan_cboCountry.MaximumSize = New System.Drawing.Size(300, 0)
        Me.Numberingplan_cboCountry.Name = "Numberingplan_cboCountry"
        Me.Numberingplan_cboCountry.Size = New System.Drawing.Size(250, 21)
        Me.Numberingplan_cboCountry.Sorted = True
        Me.Numberingplan_cboCountry.TabIndex = 1
        '
        'Numberingplan_txtSubscriber
        '
        Me.Numberingplan_txtSubscriber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Numberingplan_txtSubscriber.Location = New System.Drawing.Point(208, 377)
        Me.Numberingplan_txtSubscriber.MaximumSize = New System.Drawing.Size(300, 30)
        Me.Numberingplan_txtSubscriber.Name = "Numberingplan_txtSubscriber"
        Me.Numberingplan_txtSubscriber.Size = New System.Drawing.Size(109, 20)
        Me.Numberingplan_txtSubscriber.TabIndex = 13
        Me.Numberingplan_txtSubscriber.Visible = False
        '
        'Panel_Bottom
        '
        Me.Panel_Bottom.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel_Bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Bottom.Location = New System.Drawing.Point(0, 648)
        Me.Panel_Bottom.Name = "Panel_Bottom"
        Me.Panel_Bottom.Size = New System.Drawing.Size(651, 53)
        Me.Panel_Bottom.TabIndex = 4
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Margin = New System.Windows.Forms.Padding(0, 20, 0, 0)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(651, 648)
        Me.SplitContainer1.SplitterDistance = 124
        Me.SplitContainer1.TabIndex = 5
        '
        'TreeView1
        '
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList32
        Me.TreeView1.Location = New System.Drawing.Point(5, 13)
        Me.TreeView1.Margin = New System.Windows.Forms.Padding(3, 30, 3, 3)
        Me.TreeView1.Name = "TreeView1"
        TreeNode1.ImageKey = "SERVICE"
        TreeNode1.Name = "Service"
        TreeNode1.SelectedImageKey = "SERVICE"
        TreeNode1.Tag = "SERVICE"
        TreeNode1.Text = "Service"
        TreeNode10.ImageKey = "NOK"
        TreeNode10.Name = "License"
        TreeNode10.SelectedImageKey = "NOK"
        TreeNode10.Tag = "LICENSE"
        TreeNode10.Text = "License"
        TreeNode4.ImageKey = "FEATURE"
        TreeNode4.Name = "Feature"
        TreeNode4.SelectedImageKey = "FEATURE"
        TreeNode4.Tag = "FEATURE"
        TreeNode4.Text = "Feature"
        TreeNode5.ImageKey = "TEXT"
        TreeNode5.Name = "Numbering Plan"
        TreeNode5.SelectedImageKey = "TEXT"
        TreeNode5.Tag = "NUMBERINGPLAN"
        TreeNode5.Text = "NumberingPlan"
        TreeNode6.ImageKey = "BOOKS"
        TreeNode6.Name = "Phonebook"
        TreeNode6.SelectedImageKey = "BOOKS"
        TreeNode6.Tag = "PHONEBOOK"
        TreeNode6.Text = "Phonebooks"
        TreeNode7.ImageKey = "SECURITY"
        TreeNode7.Name = "Security"
        TreeNode7.SelectedImageIndex = 9
        TreeNode7.Tag = "SECURITY"
        TreeNode7.Text = "Security"
        TreeNode8.ImageKey = "TRACE"
        TreeNode8.Name = "Trace"
        TreeNode8.SelectedImageKey = "TRACE"
        TreeNode8.Tag = "TRACE"
        TreeNode8.Text = "Trace"
        TreeNode2.ImageKey = "GREATBRITAIN"
        TreeNode2.Name = "Language"
        TreeNode2.SelectedImageKey = "GREATBRITAIN"
        TreeNode2.Tag = "LANGUAGE"
        TreeNode2.Text = "Language"
        TreeNode9.ImageKey = "HELP"
        TreeNode9.Name = "Node0"
        TreeNode9.SelectedImageKey = "HELP"
        TreeNode9.Tag = "HELP"
        TreeNode9.Text = "Help (online)"
        TreeNode11.ImageKey = "POWERDIRECTORY"
        TreeNode11.Name = "About"
        TreeNode11.SelectedImageKey = "POWERDIRECTORY"
        TreeNode11.Tag = "ABOUT"
        TreeNode11.Text = "About"
        TreeNode3.ImageKey = "PHONE"
        TreeNode3.Name = "SIP"
        TreeNode3.SelectedImageKey = "PHONE"
        TreeNode3.Tag = "SIP"
        TreeNode3.Text = "SIP"
        TreeNode13.Name = "Password"
        TreeNode13.Tag = "PASSWORD"
        TreeNode13.Text = "Password"
        TreeNode15.Name = "H323"
        TreeNode15.Tag = "H323"
        TreeNode15.Text = "H.323"
        TreeNode16.Name = "SMS"
        TreeNode16.Tag = "SMS"
        TreeNode16.Text = "SMS"
        TreeNode12.Name = "Communication"
        TreeNode12.Tag = "COMMUNICATION"
        TreeNode12.Text = "Communication"
        TreeNode17.Name = "Mailbox"
        TreeNode17.Tag = "MAILBOX"
        TreeNode17.Text = "Mailbox"
        TreeNode18.Name = "IPPhone"
        TreeNode18.Tag = "IPPHONE"
        TreeNode18.Text = "IP-Phone"
        TreeNode14.Name = "Phone"
        TreeNode14.Tag = "PHONE"
        TreeNode14.Text = "Phone"
        TreeNode19.Name = "Buddy"
        TreeNode19.Tag = "BUDDY"
        TreeNode19.Text = "Buddies"
        TreeNode20.Name = "Profile"
        TreeNode20.Tag = "PROFILE"
        TreeNode20.Text = "Profile"
        TreeNode21.Name = "Applications"
        TreeNode21.Tag = "APPLICATION"
        TreeNode21.Text = "Connection to Applications"
        TreeNode22.Name = "PresenceInfo"
        TreeNode22.Tag = "PRESENCEINFO"
        TreeNode22.Text = "Presence Info"
        TreeNode1Power.Name = "PowerDialer"
        TreeNode1Power.Tag = "POWERDIALER"
        TreeNode1Power.Text = "Power Dialer"
        TreeNodeColor.Name = "Color"
        TreeNodeColor.Tag = "COLOR"
        TreeNodeColor.Text = "Color"
        TreeNodeUpdate.Name = "Update"
        TreeNodeUpdate.Tag = "UPDATE"
        TreeNodeUpdate.Text = "Update"
        TreeNode23.Name = "Others"
        TreeNode23.Tag = "OTHERS"
        TreeNode23.Text = "Others"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode10, TreeNode4, TreeNode5, TreeNode6, TreeNode7, TreeNode8, TreeNode2, TreeNode9, TreeNode11, TreeNode3, TreeNode13, TreeNode12, TreeNode14, TreeNode19, TreeNode20, TreeNode23})
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()

    End Sub
End Class
