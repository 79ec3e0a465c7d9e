<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportParamForm
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmd_Cancel = New System.Windows.Forms.Button
        Me.cmd_OK = New System.Windows.Forms.Button
        Me.grpFields = New System.Windows.Forms.GroupBox
        Me.lstField2 = New System.Windows.Forms.ListView
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.lblList2 = New System.Windows.Forms.Label
        Me.lblList1 = New System.Windows.Forms.Label
        Me.lstField1 = New System.Windows.Forms.ListBox
        Me.grpSeparator = New System.Windows.Forms.GroupBox
        Me.txtChar = New System.Windows.Forms.TextBox
        Me.radOther = New System.Windows.Forms.RadioButton
        Me.radTab = New System.Windows.Forms.RadioButton
        Me.chkQuotes = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpFields.SuspendLayout()
        Me.grpSeparator.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmd_Cancel, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmd_OK, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(212, 381)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(167, 31)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'cmd_Cancel
        '
        Me.cmd_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmd_Cancel.Location = New System.Drawing.Point(86, 3)
        Me.cmd_Cancel.Name = "cmd_Cancel"
        Me.cmd_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.cmd_Cancel.TabIndex = 1
        Me.cmd_Cancel.Text = "Cancel"
        Me.cmd_Cancel.UseVisualStyleBackColor = True
        '
        'cmd_OK
        '
        Me.cmd_OK.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmd_OK.Location = New System.Drawing.Point(3, 3)
        Me.cmd_OK.Name = "cmd_OK"
        Me.cmd_OK.Size = New System.Drawing.Size(77, 23)
        Me.cmd_OK.TabIndex = 0
        Me.cmd_OK.Text = "OK"
        Me.cmd_OK.UseVisualStyleBackColor = True
        '
        'grpFields
        '
        Me.grpFields.Controls.Add(Me.lstField2)
        Me.grpFields.Controls.Add(Me.cmdRemove)
        Me.grpFields.Controls.Add(Me.cmdAdd)
        Me.grpFields.Controls.Add(Me.lblList2)
        Me.grpFields.Controls.Add(Me.lblList1)
        Me.grpFields.Controls.Add(Me.lstField1)
        Me.grpFields.Location = New System.Drawing.Point(12, 12)
        Me.grpFields.Name = "grpFields"
        Me.grpFields.Size = New System.Drawing.Size(361, 240)
        Me.grpFields.TabIndex = 4
        Me.grpFields.TabStop = False
        Me.grpFields.Text = "Fields"
        '
        'lstField2
        '
        Me.lstField2.AllowDrop = True
        Me.lstField2.Location = New System.Drawing.Point(203, 33)
        Me.lstField2.MultiSelect = False
        Me.lstField2.Name = "lstField2"
        Me.lstField2.Size = New System.Drawing.Size(119, 186)
        Me.lstField2.TabIndex = 5
        Me.lstField2.UseCompatibleStateImageBehavior = False
        Me.lstField2.View = System.Windows.Forms.View.List
        '
        'cmdRemove
        '
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Location = New System.Drawing.Point(139, 91)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(48, 23)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.Text = "<<"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.Location = New System.Drawing.Point(139, 62)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(48, 23)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Text = ">>"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'lblList2
        '
        Me.lblList2.AutoSize = True
        Me.lblList2.Location = New System.Drawing.Point(200, 20)
        Me.lblList2.Name = "lblList2"
        Me.lblList2.Size = New System.Drawing.Size(74, 13)
        Me.lblList2.TabIndex = 3
        Me.lblList2.Text = "Field applieds:"
        '
        'lblList1
        '
        Me.lblList1.AutoSize = True
        Me.lblList1.Location = New System.Drawing.Point(18, 20)
        Me.lblList1.Name = "lblList1"
        Me.lblList1.Size = New System.Drawing.Size(80, 13)
        Me.lblList1.TabIndex = 2
        Me.lblList1.Text = "Field available::"
        '
        'lstField1
        '
        Me.lstField1.FormattingEnabled = True
        Me.lstField1.Items.AddRange(New Object() {"NAME", "PHONE", "COMPANY", "ID", "EMAIL", "ATTRIBUTE", "PICTUREPATH", "SERVER", "ADDRESS", "SOURCE"})
        Me.lstField1.Location = New System.Drawing.Point(18, 33)
        Me.lstField1.Name = "lstField1"
        Me.lstField1.Size = New System.Drawing.Size(105, 186)
        Me.lstField1.TabIndex = 2
        '
        'grpSeparator
        '
        Me.grpSeparator.Controls.Add(Me.txtChar)
        Me.grpSeparator.Controls.Add(Me.radOther)
        Me.grpSeparator.Controls.Add(Me.radTab)
        Me.grpSeparator.Controls.Add(Me.chkQuotes)
        Me.grpSeparator.Location = New System.Drawing.Point(12, 259)
        Me.grpSeparator.Name = "grpSeparator"
        Me.grpSeparator.Size = New System.Drawing.Size(361, 104)
        Me.grpSeparator.TabIndex = 5
        Me.grpSeparator.TabStop = False
        Me.grpSeparator.Text = "Separator"
        '
        'txtChar
        '
        Me.txtChar.Enabled = False
        Me.txtChar.Location = New System.Drawing.Point(127, 45)
        Me.txtChar.Name = "txtChar"
        Me.txtChar.Size = New System.Drawing.Size(100, 20)
        Me.txtChar.TabIndex = 8
        '
        'radOther
        '
        Me.radOther.AutoSize = True
        Me.radOther.Location = New System.Drawing.Point(18, 46)
        Me.radOther.Name = "radOther"
        Me.radOther.Size = New System.Drawing.Size(90, 17)
        Me.radOther.TabIndex = 7
        Me.radOther.Text = "RadioButton2"
        Me.radOther.UseVisualStyleBackColor = True
        '
        'radTab
        '
        Me.radTab.AutoSize = True
        Me.radTab.Location = New System.Drawing.Point(18, 23)
        Me.radTab.Name = "radTab"
        Me.radTab.Size = New System.Drawing.Size(90, 17)
        Me.radTab.TabIndex = 6
        Me.radTab.Text = "RadioButton1"
        Me.radTab.UseVisualStyleBackColor = True
        '
        'chkQuotes
        '
        Me.chkQuotes.AutoSize = True
        Me.chkQuotes.Location = New System.Drawing.Point(18, 80)
        Me.chkQuotes.Name = "chkQuotes"
        Me.chkQuotes.Size = New System.Drawing.Size(82, 17)
        Me.chkQuotes.TabIndex = 9
        Me.chkQuotes.Text = "Use Quotes"
        Me.chkQuotes.UseVisualStyleBackColor = True
        '
        'ExportParamForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmd_Cancel
        Me.ClientSize = New System.Drawing.Size(391, 424)
        Me.Controls.Add(Me.grpSeparator)
        Me.Controls.Add(Me.grpFields)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportParamForm"
        Me.Text = "ExportParamForm"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpFields.ResumeLayout(False)
        Me.grpFields.PerformLayout()
        Me.grpSeparator.ResumeLayout(False)
        Me.grpSeparator.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmd_Cancel As System.Windows.Forms.Button
    Friend WithEvents cmd_OK As System.Windows.Forms.Button
    Friend WithEvents grpFields As System.Windows.Forms.GroupBox
    Friend WithEvents lstField1 As System.Windows.Forms.ListBox
    Friend WithEvents lblList2 As System.Windows.Forms.Label
    Friend WithEvents lblList1 As System.Windows.Forms.Label
    Friend WithEvents grpSeparator As System.Windows.Forms.GroupBox
    Friend WithEvents txtChar As System.Windows.Forms.TextBox
    Friend WithEvents radOther As System.Windows.Forms.RadioButton
    Friend WithEvents radTab As System.Windows.Forms.RadioButton
    Friend WithEvents chkQuotes As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents lstField2 As System.Windows.Forms.ListView
End Class
