<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GoogleKeyForm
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
        Me.txtGoogleKey = New System.Windows.Forms.TextBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lblGoogleKey = New System.Windows.Forms.Label
        Me.lblComment = New System.Windows.Forms.Label
        Me.llGooglePremier = New System.Windows.Forms.LinkLabel
        Me.llGoogleUsage = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'txtGoogleKey
        '
        Me.txtGoogleKey.Location = New System.Drawing.Point(12, 36)
        Me.txtGoogleKey.Name = "txtGoogleKey"
        Me.txtGoogleKey.Size = New System.Drawing.Size(396, 20)
        Me.txtGoogleKey.TabIndex = 0
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(322, 177)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lblGoogleKey
        '
        Me.lblGoogleKey.AutoSize = True
        Me.lblGoogleKey.Location = New System.Drawing.Point(12, 20)
        Me.lblGoogleKey.Name = "lblGoogleKey"
        Me.lblGoogleKey.Size = New System.Drawing.Size(65, 13)
        Me.lblGoogleKey.TabIndex = 2
        Me.lblGoogleKey.Text = "Google Key:"
        '
        'lblComment
        '
        Me.lblComment.Location = New System.Drawing.Point(12, 83)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(396, 36)
        Me.lblComment.TabIndex = 3
        Me.lblComment.Text = "Google Key"
        '
        'llGooglePremier
        '
        Me.llGooglePremier.AutoSize = True
        Me.llGooglePremier.Location = New System.Drawing.Point(12, 167)
        Me.llGooglePremier.Name = "llGooglePremier"
        Me.llGooglePremier.Size = New System.Drawing.Size(42, 13)
        Me.llGooglePremier.TabIndex = 5
        Me.llGooglePremier.TabStop = True
        Me.llGooglePremier.Text = "Premier"
        '
        'llGoogleUsage
        '
        Me.llGoogleUsage.AutoSize = True
        Me.llGoogleUsage.Location = New System.Drawing.Point(12, 144)
        Me.llGoogleUsage.Name = "llGoogleUsage"
        Me.llGoogleUsage.Size = New System.Drawing.Size(67, 13)
        Me.llGoogleUsage.TabIndex = 6
        Me.llGoogleUsage.TabStop = True
        Me.llGoogleUsage.Text = "Usage Limits"
        '
        'GoogleKeyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(422, 221)
        Me.Controls.Add(Me.llGoogleUsage)
        Me.Controls.Add(Me.llGooglePremier)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.lblGoogleKey)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtGoogleKey)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GoogleKeyForm"
        Me.Text = "Google Key"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtGoogleKey As System.Windows.Forms.TextBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblGoogleKey As System.Windows.Forms.Label
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents llGooglePremier As System.Windows.Forms.LinkLabel
    Friend WithEvents llGoogleUsage As System.Windows.Forms.LinkLabel
End Class
