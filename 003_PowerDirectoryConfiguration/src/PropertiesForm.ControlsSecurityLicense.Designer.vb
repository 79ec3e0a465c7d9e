Partial Class PropertiesForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents License_lblMessage As System.Windows.Forms.Label
    Friend WithEvents License_lblChecking As System.Windows.Forms.Label

    Friend WithEvents Panel_Security As System.Windows.Forms.Panel
    Friend WithEvents grpIPAddress As System.Windows.Forms.GroupBox
    Friend WithEvents lstIPAddresses As System.Windows.Forms.ListBox
    Friend WithEvents lblIPAddressList As System.Windows.Forms.Label
    Friend WithEvents txtIPfrom As System.Windows.Forms.TextBox
    Friend WithEvents txtIPto As System.Windows.Forms.TextBox
    Friend WithEvents lblIPto As System.Windows.Forms.Label
    Friend WithEvents cmdIPAddressAdd As System.Windows.Forms.Button
    Friend WithEvents cmdIPAddressRemove As System.Windows.Forms.Button
    Friend WithEvents lblIPfrom As System.Windows.Forms.Label
    Friend WithEvents grpSubmitMethod As System.Windows.Forms.GroupBox
    Friend WithEvents radSubmitPOST As System.Windows.Forms.RadioButton
    Friend WithEvents radSubmitGET As System.Windows.Forms.RadioButton
    Friend WithEvents txtWebListLimit As System.Windows.Forms.TextBox
    Friend WithEvents Security_Tab As System.Windows.Forms.TabControl
    Friend WithEvents Security_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Security_TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstDevice As System.Windows.Forms.ListBox
    Friend WithEvents lblDeviceUserList As System.Windows.Forms.Label
    Friend WithEvents txtDevicefrom As System.Windows.Forms.TextBox
    Friend WithEvents txtDeviceto As System.Windows.Forms.TextBox
    Friend WithEvents lblDeviceto As System.Windows.Forms.Label
    Friend WithEvents cmdDeviceAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDeviceRemove As System.Windows.Forms.Button
    Friend WithEvents lblDevicefrom As System.Windows.Forms.Label
    Friend WithEvents Security_lblDeviceHint As System.Windows.Forms.Label
    Friend WithEvents Security_lblDeviceCount As System.Windows.Forms.Label
    Friend WithEvents Security_lblIPAddressesCount As System.Windows.Forms.Label
    Friend WithEvents Security_lblIPAddressesHint As System.Windows.Forms.Label
    Friend WithEvents Security_lblDeviceHint2 As System.Windows.Forms.Label
    Friend WithEvents Security_lblIPAddressesHint2 As System.Windows.Forms.Label
    Friend WithEvents Phonebook_grpRefresh As System.Windows.Forms.GroupBox
    Friend WithEvents Phonebook_cboRefresh As System.Windows.Forms.ComboBox
    Friend WithEvents Phonebook_lblRefresh As System.Windows.Forms.Label
    Friend WithEvents Phonebook_cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents DataPage As System.Windows.Forms.TabPage
    Friend WithEvents License_txtFootprint As System.Windows.Forms.TextBox
    Friend WithEvents License_cmdRegister As System.Windows.Forms.Button
    Friend WithEvents License_cmdCheck As System.Windows.Forms.Button
    Friend WithEvents License_lblFootprint As System.Windows.Forms.Label
    Friend WithEvents License_grLicenseConfirm As System.Windows.Forms.GroupBox
    Friend WithEvents License_radConfirm2 As System.Windows.Forms.RadioButton
    Friend WithEvents License_radConfirm1 As System.Windows.Forms.RadioButton
    Friend WithEvents License_lblMessage2 As System.Windows.Forms.Label
    Friend WithEvents License_cmdLoadFile As System.Windows.Forms.Button
    Friend WithEvents License_pnlOnline As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialogLicense As System.Windows.Forms.OpenFileDialog

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Phonebook_PanelMSExchange As System.Windows.Forms.Panel
    Friend WithEvents Phonebook_txtMSExchangePW As System.Windows.Forms.TextBox
    Friend WithEvents Phonebook_txtMSExchangeUser As System.Windows.Forms.TextBox
    Friend WithEvents Phonebook_lblMSExchangePW As System.Windows.Forms.Label
    Friend WithEvents Phonebook_lblMSExchangeUser As System.Windows.Forms.Label

End Class
