<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TraceForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lstTrace = New System.Windows.Forms.ListBox
        Me.TraceContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TracePanel1 = New System.Windows.Forms.Panel
        Me.grpConnect = New System.Windows.Forms.GroupBox
        Me.cmdDump = New System.Windows.Forms.Button
        Me.cmdConnect = New System.Windows.Forms.Button
        Me.grpTimes = New System.Windows.Forms.GroupBox
        Me.chkTimes = New System.Windows.Forms.CheckBox
        Me.grpGarbage = New System.Windows.Forms.GroupBox
        Me.cmdGarbageCollect = New System.Windows.Forms.Button
        Me.grpFile = New System.Windows.Forms.GroupBox
        Me.cmdDeleteTraceFile = New System.Windows.Forms.Button
        Me.lblFileSize = New System.Windows.Forms.Label
        Me.chkTraceFile = New System.Windows.Forms.CheckBox
        Me.cmdOpenTraceFile = New System.Windows.Forms.Button
        Me.grpWindow = New System.Windows.Forms.GroupBox
        Me.cmdClearTrace = New System.Windows.Forms.Button
        Me.lblTraceScroll = New System.Windows.Forms.Label
        Me.txtTraceScroll = New System.Windows.Forms.TextBox
        Me.FileSize_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.TraceContextMenuStrip1.SuspendLayout()
        Me.TracePanel1.SuspendLayout()
        Me.grpConnect.SuspendLayout()
        Me.grpTimes.SuspendLayout()
        Me.grpGarbage.SuspendLayout()
        Me.grpFile.SuspendLayout()
        Me.grpWindow.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstTrace
        '
        Me.lstTrace.ContextMenuStrip = Me.TraceContextMenuStrip1
        Me.lstTrace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTrace.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTrace.FormattingEnabled = True
        Me.lstTrace.ItemHeight = 14
        Me.lstTrace.Location = New System.Drawing.Point(0, 0)
        Me.lstTrace.Name = "lstTrace"
        Me.lstTrace.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstTrace.Size = New System.Drawing.Size(669, 186)
        Me.lstTrace.TabIndex = 0
        '
        'TraceContextMenuStrip1
        '
        Me.TraceContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.SelectAllToolStripMenuItem})
        Me.TraceContextMenuStrip1.Name = "TraceContextMenuStrip1"
        Me.TraceContextMenuStrip1.Size = New System.Drawing.Size(128, 48)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select all"
        '
        'TracePanel1
        '
        Me.TracePanel1.Controls.Add(Me.grpConnect)
        Me.TracePanel1.Controls.Add(Me.grpTimes)
        Me.TracePanel1.Controls.Add(Me.grpGarbage)
        Me.TracePanel1.Controls.Add(Me.grpFile)
        Me.TracePanel1.Controls.Add(Me.grpWindow)
        Me.TracePanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TracePanel1.Location = New System.Drawing.Point(0, 191)
        Me.TracePanel1.Name = "TracePanel1"
        Me.TracePanel1.Size = New System.Drawing.Size(669, 180)
        Me.TracePanel1.TabIndex = 1
        '
        'grpConnect
        '
        Me.grpConnect.Controls.Add(Me.cmdDump)
        Me.grpConnect.Controls.Add(Me.cmdConnect)
        Me.grpConnect.Location = New System.Drawing.Point(12, 3)
        Me.grpConnect.Name = "grpConnect"
        Me.grpConnect.Size = New System.Drawing.Size(200, 152)
        Me.grpConnect.TabIndex = 11
        Me.grpConnect.TabStop = False
        Me.grpConnect.Text = "Power Directory Server"
        '
        'cmdDump
        '
        Me.cmdDump.Enabled = False
        Me.cmdDump.Location = New System.Drawing.Point(18, 49)
        Me.cmdDump.Name = "cmdDump"
        Me.cmdDump.Size = New System.Drawing.Size(104, 23)
        Me.cmdDump.TabIndex = 1
        Me.cmdDump.Text = "Dump"
        Me.cmdDump.UseVisualStyleBackColor = True
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(18, 19)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(104, 23)
        Me.cmdConnect.TabIndex = 0
        Me.cmdConnect.Text = "Connect"
        Me.cmdConnect.UseVisualStyleBackColor = True
        '
        'grpTimes
        '
        Me.grpTimes.Controls.Add(Me.chkTimes)
        Me.grpTimes.Location = New System.Drawing.Point(650, 145)
        Me.grpTimes.Name = "grpTimes"
        Me.grpTimes.Size = New System.Drawing.Size(135, 45)
        Me.grpTimes.TabIndex = 10
        Me.grpTimes.TabStop = False
        Me.grpTimes.Text = "Trace Parameter"
        Me.grpTimes.Visible = False
        '
        'chkTimes
        '
        Me.chkTimes.AutoSize = True
        Me.chkTimes.Location = New System.Drawing.Point(20, 19)
        Me.chkTimes.Name = "chkTimes"
        Me.chkTimes.Size = New System.Drawing.Size(84, 17)
        Me.chkTimes.TabIndex = 0
        Me.chkTimes.Text = "Show Times"
        Me.chkTimes.UseVisualStyleBackColor = True
        '
        'grpGarbage
        '
        Me.grpGarbage.Controls.Add(Me.cmdGarbageCollect)
        Me.grpGarbage.Location = New System.Drawing.Point(663, 19)
        Me.grpGarbage.Name = "grpGarbage"
        Me.grpGarbage.Size = New System.Drawing.Size(84, 45)
        Me.grpGarbage.TabIndex = 9
        Me.grpGarbage.TabStop = False
        Me.grpGarbage.Text = "Garbage Collector"
        Me.grpGarbage.Visible = False
        '
        'cmdGarbageCollect
        '
        Me.cmdGarbageCollect.Location = New System.Drawing.Point(18, 19)
        Me.cmdGarbageCollect.Name = "cmdGarbageCollect"
        Me.cmdGarbageCollect.Size = New System.Drawing.Size(104, 23)
        Me.cmdGarbageCollect.TabIndex = 0
        Me.cmdGarbageCollect.Text = "Collect"
        Me.cmdGarbageCollect.UseVisualStyleBackColor = True
        '
        'grpFile
        '
        Me.grpFile.Controls.Add(Me.cmdDeleteTraceFile)
        Me.grpFile.Controls.Add(Me.lblFileSize)
        Me.grpFile.Controls.Add(Me.chkTraceFile)
        Me.grpFile.Controls.Add(Me.cmdOpenTraceFile)
        Me.grpFile.Location = New System.Drawing.Point(218, 3)
        Me.grpFile.Name = "grpFile"
        Me.grpFile.Size = New System.Drawing.Size(287, 73)
        Me.grpFile.TabIndex = 8
        Me.grpFile.TabStop = False
        Me.grpFile.Text = "File"
        '
        'cmdDeleteTraceFile
        '
        Me.cmdDeleteTraceFile.Location = New System.Drawing.Point(117, 42)
        Me.cmdDeleteTraceFile.Name = "cmdDeleteTraceFile"
        Me.cmdDeleteTraceFile.Size = New System.Drawing.Size(80, 23)
        Me.cmdDeleteTraceFile.TabIndex = 8
        Me.cmdDeleteTraceFile.Text = "Delete File"
        Me.cmdDeleteTraceFile.UseVisualStyleBackColor = True
        '
        'lblFileSize
        '
        Me.lblFileSize.AutoSize = True
        Me.lblFileSize.Location = New System.Drawing.Point(218, 21)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(32, 13)
        Me.lblFileSize.TabIndex = 7
        Me.lblFileSize.Text = "0 MB"
        '
        'chkTraceFile
        '
        Me.chkTraceFile.AutoSize = True
        Me.chkTraceFile.Location = New System.Drawing.Point(6, 20)
        Me.chkTraceFile.Name = "chkTraceFile"
        Me.chkTraceFile.Size = New System.Drawing.Size(196, 17)
        Me.chkTraceFile.TabIndex = 3
        Me.chkTraceFile.Text = "Record to file PowerDirectoryLog.txt"
        Me.chkTraceFile.UseVisualStyleBackColor = True
        '
        'cmdOpenTraceFile
        '
        Me.cmdOpenTraceFile.Location = New System.Drawing.Point(20, 42)
        Me.cmdOpenTraceFile.Name = "cmdOpenTraceFile"
        Me.cmdOpenTraceFile.Size = New System.Drawing.Size(84, 23)
        Me.cmdOpenTraceFile.TabIndex = 6
        Me.cmdOpenTraceFile.Text = "Open File"
        Me.cmdOpenTraceFile.UseVisualStyleBackColor = True
        '
        'grpWindow
        '
        Me.grpWindow.Controls.Add(Me.cmdClearTrace)
        Me.grpWindow.Controls.Add(Me.lblTraceScroll)
        Me.grpWindow.Controls.Add(Me.txtTraceScroll)
        Me.grpWindow.Location = New System.Drawing.Point(218, 82)
        Me.grpWindow.Name = "grpWindow"
        Me.grpWindow.Size = New System.Drawing.Size(287, 73)
        Me.grpWindow.TabIndex = 7
        Me.grpWindow.TabStop = False
        Me.grpWindow.Text = "Screen"
        '
        'cmdClearTrace
        '
        Me.cmdClearTrace.Location = New System.Drawing.Point(18, 42)
        Me.cmdClearTrace.Name = "cmdClearTrace"
        Me.cmdClearTrace.Size = New System.Drawing.Size(104, 23)
        Me.cmdClearTrace.TabIndex = 0
        Me.cmdClearTrace.Text = "Clear Window"
        Me.cmdClearTrace.UseVisualStyleBackColor = True
        '
        'lblTraceScroll
        '
        Me.lblTraceScroll.AutoSize = True
        Me.lblTraceScroll.Location = New System.Drawing.Point(15, 20)
        Me.lblTraceScroll.Name = "lblTraceScroll"
        Me.lblTraceScroll.Size = New System.Drawing.Size(60, 13)
        Me.lblTraceScroll.TabIndex = 4
        Me.lblTraceScroll.Text = "Scroll lines:"
        '
        'txtTraceScroll
        '
        Me.txtTraceScroll.Location = New System.Drawing.Point(98, 16)
        Me.txtTraceScroll.Name = "txtTraceScroll"
        Me.txtTraceScroll.Size = New System.Drawing.Size(50, 20)
        Me.txtTraceScroll.TabIndex = 5
        Me.txtTraceScroll.Text = "1000"
        '
        'FileSize_Timer
        '
        Me.FileSize_Timer.Enabled = True
        Me.FileSize_Timer.Interval = 2000
        '
        'TraceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 371)
        Me.Controls.Add(Me.lstTrace)
        Me.Controls.Add(Me.TracePanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "TraceForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "TraceForm"
        Me.TraceContextMenuStrip1.ResumeLayout(False)
        Me.TracePanel1.ResumeLayout(False)
        Me.grpConnect.ResumeLayout(False)
        Me.grpTimes.ResumeLayout(False)
        Me.grpTimes.PerformLayout()
        Me.grpGarbage.ResumeLayout(False)
        Me.grpFile.ResumeLayout(False)
        Me.grpFile.PerformLayout()
        Me.grpWindow.ResumeLayout(False)
        Me.grpWindow.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstTrace As System.Windows.Forms.ListBox
    Friend WithEvents TracePanel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdClearTrace As System.Windows.Forms.Button
    Friend WithEvents TraceContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkTraceFile As System.Windows.Forms.CheckBox
    Friend WithEvents txtTraceScroll As System.Windows.Forms.TextBox
    Friend WithEvents lblTraceScroll As System.Windows.Forms.Label
    Friend WithEvents cmdOpenTraceFile As System.Windows.Forms.Button
    Friend WithEvents grpFile As System.Windows.Forms.GroupBox
    Friend WithEvents lblFileSize As System.Windows.Forms.Label
    Friend WithEvents FileSize_Timer As System.Windows.Forms.Timer
    Friend WithEvents cmdDeleteTraceFile As System.Windows.Forms.Button
    Friend WithEvents grpGarbage As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGarbageCollect As System.Windows.Forms.Button
    Friend WithEvents grpTimes As System.Windows.Forms.GroupBox
    Friend WithEvents chkTimes As System.Windows.Forms.CheckBox
    Friend WithEvents grpConnect As System.Windows.Forms.GroupBox
    Friend WithEvents cmdConnect As System.Windows.Forms.Button
    Friend WithEvents cmdDump As System.Windows.Forms.Button
    Friend WithEvents grpWindow As System.Windows.Forms.GroupBox
End Class
