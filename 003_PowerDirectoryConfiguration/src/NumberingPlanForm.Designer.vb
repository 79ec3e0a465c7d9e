<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumberingPlanForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NumberingPlan_grpNumbers = New System.Windows.Forms.GroupBox()
        Me.Numberingplan_txtMaxDigits = New System.Windows.Forms.TextBox()
        Me.Numberingplan_lblMaxDigits = New System.Windows.Forms.Label()
        Me.Numberingplan_cboAccessDelivered = New System.Windows.Forms.ComboBox()
        Me.Numberingplan_lblAccessDelivered = New System.Windows.Forms.Label()
        Me.Numberingplan_txtInternational = New System.Windows.Forms.TextBox()
        Me.Numberingplan_lblInternational = New System.Windows.Forms.Label()
        Me.Numberingplan_txtAccess = New System.Windows.Forms.TextBox()
        Me.Numberingplan_lblAccess = New System.Windows.Forms.Label()
        Me.Numberingplan_txtNational = New System.Windows.Forms.TextBox()
        Me.Numberingplan_lblNational = New System.Windows.Forms.Label()
        Me.Numberingplan_txtArea2 = New System.Windows.Forms.TextBox()
        Me.Numberingplan_lblArea2 = New System.Windows.Forms.Label()
        Me.Numberingplan_txtArea = New System.Windows.Forms.TextBox()
        Me.Numberingplan_lblCountry = New System.Windows.Forms.Label()
        Me.Numberingplan_lblArea = New System.Windows.Forms.Label()
        Me.Numberingplan_cboCountry = New System.Windows.Forms.ComboBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.NumberingPlan_grpNumbers.SuspendLayout()
        Me.SuspendLayout()
        '
        'NumberingPlan_grpNumbers
        '
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_txtMaxDigits)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_lblMaxDigits)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_cboAccessDelivered)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_lblAccessDelivered)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_txtInternational)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_lblInternational)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_txtAccess)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_lblAccess)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_txtNational)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_lblNational)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_txtArea2)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_lblArea2)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_txtArea)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_lblCountry)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_lblArea)
        Me.NumberingPlan_grpNumbers.Controls.Add(Me.Numberingplan_cboCountry)
        Me.NumberingPlan_grpNumbers.Location = New System.Drawing.Point(12, 12)
        Me.NumberingPlan_grpNumbers.Name = "NumberingPlan_grpNumbers"
        Me.NumberingPlan_grpNumbers.Size = New System.Drawing.Size(421, 262)
        Me.NumberingPlan_grpNumbers.TabIndex = 58
        Me.NumberingPlan_grpNumbers.TabStop = False
        Me.NumberingPlan_grpNumbers.Text = "Phone Digits"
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
        Me.Numberingplan_lblNational.AccessibleRole = System.Windows.Forms.AccessibleRole.None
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
        Me.Numberingplan_cboCountry.Size = New System.Drawing.Size(195, 21)
        Me.Numberingplan_cboCountry.Sorted = True
        Me.Numberingplan_cboCountry.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(309, 289)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(104, 23)
        Me.cmdClose.TabIndex = 59
        Me.cmdClose.Text = "close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'NumberingPlanForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(446, 326)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.NumberingPlan_grpNumbers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NumberingPlanForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "NumberingPlanForm"
        Me.NumberingPlan_grpNumbers.ResumeLayout(False)
        Me.NumberingPlan_grpNumbers.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NumberingPlan_grpNumbers As System.Windows.Forms.GroupBox
    Friend WithEvents Numberingplan_txtMaxDigits As System.Windows.Forms.TextBox
    Friend WithEvents Numberingplan_lblMaxDigits As System.Windows.Forms.Label
    Friend WithEvents Numberingplan_cboAccessDelivered As System.Windows.Forms.ComboBox
    Friend WithEvents Numberingplan_lblAccessDelivered As System.Windows.Forms.Label
    Friend WithEvents Numberingplan_txtInternational As System.Windows.Forms.TextBox
    Friend WithEvents Numberingplan_lblInternational As System.Windows.Forms.Label
    Friend WithEvents Numberingplan_txtAccess As System.Windows.Forms.TextBox
    Friend WithEvents Numberingplan_lblAccess As System.Windows.Forms.Label
    Friend WithEvents Numberingplan_txtNational As System.Windows.Forms.TextBox
    Friend WithEvents Numberingplan_lblNational As System.Windows.Forms.Label
    Friend WithEvents Numberingplan_txtArea2 As System.Windows.Forms.TextBox
    Friend WithEvents Numberingplan_lblArea2 As System.Windows.Forms.Label
    Friend WithEvents Numberingplan_txtArea As System.Windows.Forms.TextBox
    Friend WithEvents Numberingplan_lblCountry As System.Windows.Forms.Label
    Friend WithEvents Numberingplan_lblArea As System.Windows.Forms.Label
    Friend WithEvents Numberingplan_cboCountry As System.Windows.Forms.ComboBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
