Partial Class PropertiesForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdAddressRemove As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Phonebook_cboDep As System.Windows.Forms.ComboBox
    Friend WithEvents Phonebook_lblDep As System.Windows.Forms.Label
    Friend WithEvents NumberingPlan_grpDepartment As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents NumberingPlan_chkDepUseNumberPlan As System.Windows.Forms.CheckBox
    Friend WithEvents NumberingPlan_lstDep As System.Windows.Forms.ListBox
    Friend WithEvents NumberingPlan_cmdDepNumberPlan As System.Windows.Forms.Button
    Friend WithEvents NumberingPlan_cmdDepRemove As System.Windows.Forms.Button
    Friend WithEvents NumberingPlan_cmdDepAdd As System.Windows.Forms.Button
    Friend WithEvents NumberingPlan_lblDepList As System.Windows.Forms.Label
    Friend WithEvents NumberingPlan_lblDepID As System.Windows.Forms.Label
    Friend WithEvents Numberingplan_cboDepID As System.Windows.Forms.ComboBox
    Friend WithEvents NumberingPlan_txtDep As System.Windows.Forms.TextBox
    Friend WithEvents NumberingPlan_lblDep As System.Windows.Forms.Label
    Friend WithEvents NumberingPlan_llMore As System.Windows.Forms.LinkLabel
    Friend WithEvents FeatureMaps_grpTarget As System.Windows.Forms.GroupBox
    Friend WithEvents FeatureMaps_radStart As System.Windows.Forms.RadioButton
    Friend WithEvents FeatureMaps_radTarget As System.Windows.Forms.RadioButton
    Friend WithEvents Feature_grpUser As System.Windows.Forms.GroupBox
    Friend WithEvents Feature_lstUser As System.Windows.Forms.ListView
    Friend WithEvents Feature_lblExtension As System.Windows.Forms.Label
    Friend WithEvents Feature_txtUser As System.Windows.Forms.TextBox
    Friend WithEvents Feature_txtExtension As System.Windows.Forms.TextBox
    Friend WithEvents Feature_lblUser As System.Windows.Forms.Label
    Friend WithEvents Feature_cmdUserRemove As System.Windows.Forms.Button
    Friend WithEvents Feature_cmdUserAdd As System.Windows.Forms.Button
    Friend WithEvents colUser As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDevice As System.Windows.Forms.ColumnHeader
    Friend WithEvents Phonebook_cboMatchMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Phonebook_grpMatchMethod As System.Windows.Forms.GroupBox
    Private WithEvents pnl As System.Windows.Forms.Panel
End Class
