<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Panel1 As System.Windows.Forms.Panel
        Dim PanelView As System.Windows.Forms.Panel
        Dim RadioButton1 As System.Windows.Forms.RadioButton
        Dim Node4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Toolbar")
        Dim Node1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("View", New System.Windows.Forms.TreeNode() {Node4})
        Dim Node2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Network & Servers")
        Dim Node3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Phonebooks")
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Outlook")
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        PanelView = New System.Windows.Forms.Panel()
        RadioButton1 = New System.Windows.Forms.RadioButton()
        Panel1 = New System.Windows.Forms.Panel()
        PanelView.SuspendLayout()
        Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(35, 28)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Node4.Name = "Node1"
        Node4.Text = "Toolbar"
        Node1.Name = "Node0"
        Node1.Text = "View"
        Node2.Name = "Node2"
        Node2.Text = "Network & Servers"
        Node3.Name = "Node3"
        Node3.Text = "Phonebooks"
        TreeNode1.Name = "Node4"
        TreeNode1.Text = "Outlook"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {Node1, Node2, Node3, TreeNode1})
        Me.TreeView1.Size = New System.Drawing.Size(121, 609)
        Me.TreeView1.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(121, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 609)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'PanelView
        '
        PanelView.BackColor = System.Drawing.SystemColors.ControlLightLight
        PanelView.Controls.Add(RadioButton1)
        PanelView.Location = New System.Drawing.Point(251, 0)
        PanelView.Name = "PanelView"
        PanelView.Size = New System.Drawing.Size(420, 437)
        PanelView.TabIndex = 2
        '
        'RadioButton1
        '
        RadioButton1.AutoSize = True
        RadioButton1.Location = New System.Drawing.Point(43, 41)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Size = New System.Drawing.Size(90, 17)
        RadioButton1.TabIndex = 4
        RadioButton1.TabStop = True
        RadioButton1.Text = "RadioButton1"
        RadioButton1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Panel1.Controls.Add(Me.TextBox1)
        Panel1.Location = New System.Drawing.Point(231, 12)
        Panel1.Name = "Panel1"
        Panel1.Size = New System.Drawing.Size(418, 462)
        Panel1.TabIndex = 3
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(683, 609)
        Me.Controls.Add(Panel1)
        Me.Controls.Add(PanelView)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TreeView1)
        Me.Name = "Settings"
        Me.Text = "Settings"
        PanelView.ResumeLayout(False)
        PanelView.PerformLayout()
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
