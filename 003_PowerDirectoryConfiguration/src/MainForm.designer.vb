Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.Timer_BLFResize = New System.Windows.Forms.Timer(Me.components)
        Me.ImageListGeneral16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListGeneral32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList42_26 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListGeneral24 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListJournal24 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListGeneral48 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListAttribute = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListAttributeSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListCommunication = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListCommunication16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListMSOutlook16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListMSOutlook32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListJournal16 = New System.Windows.Forms.ImageList(Me.components)
        Me.SecondTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ImageListGeneral15_Buddy = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListGeneral15 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.GeneralToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusGroup = New System.Windows.Forms.GroupBox()
        Me.StatuslblConnectionValue = New System.Windows.Forms.Label()
        Me.StatuslblConnection = New System.Windows.Forms.Label()
        Me.StatuslblRecordValue = New System.Windows.Forms.Label()
        Me.StatuslblRecord = New System.Windows.Forms.Label()
        Me.StatuslblBookValue = New System.Windows.Forms.Label()
        Me.StatuslblBook = New System.Windows.Forms.Label()
        Me.StatuslblTimeValue = New System.Windows.Forms.Label()
        Me.StatuslblTime = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New PowerDirectoryConfiguration.clsToolStripEx()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer_BLFResize
        '
        Me.Timer_BLFResize.Enabled = True
        Me.Timer_BLFResize.Interval = 1000
        '
        'ImageListGeneral16
        '
        Me.ImageListGeneral16.ImageStream = CType(resources.GetObject("ImageListGeneral16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListGeneral16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListGeneral16.Images.SetKeyName(0, "DELETE")
        Me.ImageListGeneral16.Images.SetKeyName(1, "EMPTY")
        Me.ImageListGeneral16.Images.SetKeyName(2, "JOURNAL")
        Me.ImageListGeneral16.Images.SetKeyName(3, "SORTDOWN")
        Me.ImageListGeneral16.Images.SetKeyName(4, "SORTUP")
        Me.ImageListGeneral16.Images.SetKeyName(5, "MOBILE")
        Me.ImageListGeneral16.Images.SetKeyName(6, "DIVERSION")
        Me.ImageListGeneral16.Images.SetKeyName(7, "INFO")
        Me.ImageListGeneral16.Images.SetKeyName(8, "SEARCH")
        Me.ImageListGeneral16.Images.SetKeyName(9, "RESOLVE")
        Me.ImageListGeneral16.Images.SetKeyName(10, "RECORDORANGE")
        Me.ImageListGeneral16.Images.SetKeyName(11, "PAUSE")
        Me.ImageListGeneral16.Images.SetKeyName(12, "PLAY")
        Me.ImageListGeneral16.Images.SetKeyName(13, "RECORD")
        Me.ImageListGeneral16.Images.SetKeyName(14, "STOP")
        Me.ImageListGeneral16.Images.SetKeyName(15, "SAVE")
        '
        'ImageListGeneral32
        '
        Me.ImageListGeneral32.ImageStream = CType(resources.GetObject("ImageListGeneral32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListGeneral32.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListGeneral32.Images.SetKeyName(0, "SEARCH")
        Me.ImageListGeneral32.Images.SetKeyName(1, "EDGE")
        Me.ImageListGeneral32.Images.SetKeyName(2, "ALERTING1")
        Me.ImageListGeneral32.Images.SetKeyName(3, "DUPLICATEWARNING")
        Me.ImageListGeneral32.Images.SetKeyName(4, "BOOKS")
        Me.ImageListGeneral32.Images.SetKeyName(5, "BOOK")
        Me.ImageListGeneral32.Images.SetKeyName(6, "JOURNAL1")
        Me.ImageListGeneral32.Images.SetKeyName(7, "JOURNAL")
        Me.ImageListGeneral32.Images.SetKeyName(8, "INFO")
        Me.ImageListGeneral32.Images.SetKeyName(9, "DIVERSION")
        Me.ImageListGeneral32.Images.SetKeyName(10, "BOOKRESULT")
        Me.ImageListGeneral32.Images.SetKeyName(11, "MAN")
        Me.ImageListGeneral32.Images.SetKeyName(12, "WOMAN")
        Me.ImageListGeneral32.Images.SetKeyName(13, "VOLUMEUP")
        Me.ImageListGeneral32.Images.SetKeyName(14, "VOLUMEDOWN")
        Me.ImageListGeneral32.Images.SetKeyName(15, "MANWHITE")
        Me.ImageListGeneral32.Images.SetKeyName(16, "WOMANWHITE")
        Me.ImageListGeneral32.Images.SetKeyName(17, "CONNECTED")
        Me.ImageListGeneral32.Images.SetKeyName(18, "DISCONNECTED")
        '
        'ImageList42_26
        '
        Me.ImageList42_26.ImageStream = CType(resources.GetObject("ImageList42_26.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList42_26.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList42_26.Images.SetKeyName(0, "DOWN")
        Me.ImageList42_26.Images.SetKeyName(1, "UP")
        Me.ImageList42_26.Images.SetKeyName(2, "TRANSFER")
        '
        'ImageListGeneral24
        '
        Me.ImageListGeneral24.ImageStream = CType(resources.GetObject("ImageListGeneral24.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListGeneral24.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListGeneral24.Images.SetKeyName(0, "INFO")
        Me.ImageListGeneral24.Images.SetKeyName(1, "CALENDAR")
        Me.ImageListGeneral24.Images.SetKeyName(2, "DIVERSION")
        Me.ImageListGeneral24.Images.SetKeyName(3, "MAN")
        Me.ImageListGeneral24.Images.SetKeyName(4, "GROUP")
        Me.ImageListGeneral24.Images.SetKeyName(5, "WOMAN")
        Me.ImageListGeneral24.Images.SetKeyName(6, "VOLUMEUP")
        Me.ImageListGeneral24.Images.SetKeyName(7, "LOUDSPEAKER")
        Me.ImageListGeneral24.Images.SetKeyName(8, "MICROPHONE")
        Me.ImageListGeneral24.Images.SetKeyName(9, "DUPLICATEWARNING")
        '
        'ImageListJournal24
        '
        Me.ImageListJournal24.ImageStream = CType(resources.GetObject("ImageListJournal24.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListJournal24.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListJournal24.Images.SetKeyName(0, "MAIL_ERROR")
        Me.ImageListJournal24.Images.SetKeyName(1, "MAIL_OK")
        Me.ImageListJournal24.Images.SetKeyName(2, "MAIL_SENDING")
        Me.ImageListJournal24.Images.SetKeyName(3, "ARROWMISSED")
        Me.ImageListJournal24.Images.SetKeyName(4, "ARROWLEFT")
        Me.ImageListJournal24.Images.SetKeyName(5, "ARROWRIGHT")
        '
        'ImageListGeneral48
        '
        Me.ImageListGeneral48.ImageStream = CType(resources.GetObject("ImageListGeneral48.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListGeneral48.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListGeneral48.Images.SetKeyName(0, "WOMAN")
        Me.ImageListGeneral48.Images.SetKeyName(1, "MAN")
        Me.ImageListGeneral48.Images.SetKeyName(2, "GROUP")
        '
        'ImageListAttribute
        '
        Me.ImageListAttribute.ImageStream = CType(resources.GetObject("ImageListAttribute.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListAttribute.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListAttribute.Images.SetKeyName(0, "MOBILE")
        Me.ImageListAttribute.Images.SetKeyName(1, "FAX")
        Me.ImageListAttribute.Images.SetKeyName(2, "HOME")
        Me.ImageListAttribute.Images.SetKeyName(3, "INTERN")
        Me.ImageListAttribute.Images.SetKeyName(4, "BUSINESS")
        Me.ImageListAttribute.Images.SetKeyName(5, "QUEUE")
        '
        'ImageListAttributeSmall
        '
        Me.ImageListAttributeSmall.ImageStream = CType(resources.GetObject("ImageListAttributeSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListAttributeSmall.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListAttributeSmall.Images.SetKeyName(0, "HOME")
        Me.ImageListAttributeSmall.Images.SetKeyName(1, "MOBILE")
        Me.ImageListAttributeSmall.Images.SetKeyName(2, "FAX")
        Me.ImageListAttributeSmall.Images.SetKeyName(3, "BUSINESS")
        Me.ImageListAttributeSmall.Images.SetKeyName(4, "INTERN")
        Me.ImageListAttributeSmall.Images.SetKeyName(5, "QUEUE")
        '
        'ImageListCommunication
        '
        Me.ImageListCommunication.ImageStream = CType(resources.GetObject("ImageListCommunication.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCommunication.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCommunication.Images.SetKeyName(0, "SMS")
        Me.ImageListCommunication.Images.SetKeyName(1, "PHONE")
        Me.ImageListCommunication.Images.SetKeyName(2, "FAX")
        Me.ImageListCommunication.Images.SetKeyName(3, "NEWCOMMUNICATIO1")
        Me.ImageListCommunication.Images.SetKeyName(4, "NEWCOMMUNICATION2")
        Me.ImageListCommunication.Images.SetKeyName(5, "NEWCOMMUNICATION")
        Me.ImageListCommunication.Images.SetKeyName(6, "CALLBACK")
        Me.ImageListCommunication.Images.SetKeyName(7, "TEXT")
        Me.ImageListCommunication.Images.SetKeyName(8, "VOICE")
        Me.ImageListCommunication.Images.SetKeyName(9, "POWERDIALER")
        '
        'ImageListCommunication16
        '
        Me.ImageListCommunication16.ImageStream = CType(resources.GetObject("ImageListCommunication16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCommunication16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCommunication16.Images.SetKeyName(0, "PHONE")
        Me.ImageListCommunication16.Images.SetKeyName(1, "SMS")
        Me.ImageListCommunication16.Images.SetKeyName(2, "FAX")
        Me.ImageListCommunication16.Images.SetKeyName(3, "VOICE")
        Me.ImageListCommunication16.Images.SetKeyName(4, "CALLBACK")
        Me.ImageListCommunication16.Images.SetKeyName(5, "TEXT")
        Me.ImageListCommunication16.Images.SetKeyName(6, "IM")
        '
        'ImageListMSOutlook16
        '
        Me.ImageListMSOutlook16.ImageStream = CType(resources.GetObject("ImageListMSOutlook16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMSOutlook16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMSOutlook16.Images.SetKeyName(0, "CONTACT")
        Me.ImageListMSOutlook16.Images.SetKeyName(1, "CALENDAR")
        Me.ImageListMSOutlook16.Images.SetKeyName(2, "EMAIL")
        '
        'ImageListMSOutlook32
        '
        Me.ImageListMSOutlook32.ImageStream = CType(resources.GetObject("ImageListMSOutlook32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMSOutlook32.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMSOutlook32.Images.SetKeyName(0, "CONTACT")
        Me.ImageListMSOutlook32.Images.SetKeyName(1, "EMAIL")
        Me.ImageListMSOutlook32.Images.SetKeyName(2, "CALENDAR")
        '
        'ImageListJournal16
        '
        Me.ImageListJournal16.ImageStream = CType(resources.GetObject("ImageListJournal16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListJournal16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListJournal16.Images.SetKeyName(0, "WARNING")
        Me.ImageListJournal16.Images.SetKeyName(1, "OK")
        Me.ImageListJournal16.Images.SetKeyName(2, "ARROWLEFT")
        Me.ImageListJournal16.Images.SetKeyName(3, "ARROWRIGHT")
        Me.ImageListJournal16.Images.SetKeyName(4, "MAIL_OK")
        Me.ImageListJournal16.Images.SetKeyName(5, "MAIL_ERROR")
        Me.ImageListJournal16.Images.SetKeyName(6, "MAIL_SENDING")
        '
        'SecondTimer
        '
        Me.SecondTimer.Enabled = True
        Me.SecondTimer.Interval = 1000
        '
        'ImageListGeneral15_Buddy
        '
        Me.ImageListGeneral15_Buddy.ImageStream = CType(resources.GetObject("ImageListGeneral15_Buddy.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListGeneral15_Buddy.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(0, "EMPTY")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(1, "BUTTONRED")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(2, "BUTTONGREEN")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(3, "BUTTONBLUE")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(4, "BUTTONGREY")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(5, "BUTTONYELLOW")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(6, "SQUAREGREEN")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(7, "SQUAREGREY")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(8, "GROUP")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(9, "MAN")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(10, "WOMAN")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(11, "INTERN")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(12, "QUEUE")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(13, "BUTTONRED2")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(14, "MOBILE")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(15, "HOME")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(16, "BUSINESS")
        Me.ImageListGeneral15_Buddy.Images.SetKeyName(17, "FAX")
        '
        'ImageListGeneral15
        '
        Me.ImageListGeneral15.ImageStream = CType(resources.GetObject("ImageListGeneral15.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListGeneral15.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListGeneral15.Images.SetKeyName(0, "EMPTY")
        Me.ImageListGeneral15.Images.SetKeyName(1, "BUTTONRED")
        Me.ImageListGeneral15.Images.SetKeyName(2, "BUTTONGREEN")
        Me.ImageListGeneral15.Images.SetKeyName(3, "BUTTONBLUE")
        Me.ImageListGeneral15.Images.SetKeyName(4, "BUTTONGREY")
        Me.ImageListGeneral15.Images.SetKeyName(5, "BUTTONYELLOW")
        Me.ImageListGeneral15.Images.SetKeyName(6, "SQUAREGREEN")
        Me.ImageListGeneral15.Images.SetKeyName(7, "SQUAREGREY")
        Me.ImageListGeneral15.Images.SetKeyName(8, "GROUP")
        Me.ImageListGeneral15.Images.SetKeyName(9, "MAN")
        Me.ImageListGeneral15.Images.SetKeyName(10, "WOMAN")
        Me.ImageListGeneral15.Images.SetKeyName(11, "INTERN")
        Me.ImageListGeneral15.Images.SetKeyName(12, "QUEUE")
        Me.ImageListGeneral15.Images.SetKeyName(13, "BUTTONRED2")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Transparent
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneralToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(4, 4)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(489, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'GeneralToolStripMenuItem
        '
        Me.GeneralToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogonToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ToolStripMenuItem1, Me.RefreshToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.GeneralToolStripMenuItem.Name = "GeneralToolStripMenuItem"
        Me.GeneralToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.GeneralToolStripMenuItem.Text = "General"
        Me.GeneralToolStripMenuItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LogonToolStripMenuItem
        '
        Me.LogonToolStripMenuItem.Name = "LogonToolStripMenuItem"
        Me.LogonToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.LogonToolStripMenuItem.Text = "Logon"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(133, 6)
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.RefreshToolStripMenuItem.Text = "Refresh"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(133, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TraceToolStripMenuItem, Me.UpdateToolStripMenuItem, Me.ToolStripMenuItem3, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        Me.HelpToolStripMenuItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TraceToolStripMenuItem
        '
        Me.TraceToolStripMenuItem.Name = "TraceToolStripMenuItem"
        Me.TraceToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.TraceToolStripMenuItem.Text = "Trace"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.UpdateToolStripMenuItem.Text = "Update..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(129, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'StatusGroup
        '
        Me.StatusGroup.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StatusGroup.Controls.Add(Me.StatuslblConnectionValue)
        Me.StatusGroup.Controls.Add(Me.StatuslblConnection)
        Me.StatusGroup.Controls.Add(Me.StatuslblRecordValue)
        Me.StatusGroup.Controls.Add(Me.StatuslblRecord)
        Me.StatusGroup.Controls.Add(Me.StatuslblBookValue)
        Me.StatusGroup.Controls.Add(Me.StatuslblBook)
        Me.StatusGroup.Controls.Add(Me.StatuslblTimeValue)
        Me.StatusGroup.Controls.Add(Me.StatuslblTime)
        Me.StatusGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.StatusGroup.Location = New System.Drawing.Point(4, 28)
        Me.StatusGroup.Margin = New System.Windows.Forms.Padding(1)
        Me.StatusGroup.Name = "StatusGroup"
        Me.StatusGroup.Size = New System.Drawing.Size(489, 176)
        Me.StatusGroup.TabIndex = 1
        Me.StatusGroup.TabStop = False
        Me.StatusGroup.Text = "Status"
        '
        'StatuslblConnectionValue
        '
        Me.StatuslblConnectionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatuslblConnectionValue.Location = New System.Drawing.Point(103, 105)
        Me.StatuslblConnectionValue.Name = "StatuslblConnectionValue"
        Me.StatuslblConnectionValue.Size = New System.Drawing.Size(369, 55)
        Me.StatuslblConnectionValue.TabIndex = 7
        Me.StatuslblConnectionValue.Text = "Label1"
        '
        'StatuslblConnection
        '
        Me.StatuslblConnection.AutoSize = True
        Me.StatuslblConnection.Location = New System.Drawing.Point(16, 105)
        Me.StatuslblConnection.Name = "StatuslblConnection"
        Me.StatuslblConnection.Size = New System.Drawing.Size(61, 13)
        Me.StatuslblConnection.TabIndex = 6
        Me.StatuslblConnection.Text = "Connection"
        '
        'StatuslblRecordValue
        '
        Me.StatuslblRecordValue.Location = New System.Drawing.Point(103, 71)
        Me.StatuslblRecordValue.Name = "StatuslblRecordValue"
        Me.StatuslblRecordValue.Size = New System.Drawing.Size(157, 23)
        Me.StatuslblRecordValue.TabIndex = 5
        '
        'StatuslblRecord
        '
        Me.StatuslblRecord.AutoSize = True
        Me.StatuslblRecord.Location = New System.Drawing.Point(16, 72)
        Me.StatuslblRecord.Name = "StatuslblRecord"
        Me.StatuslblRecord.Size = New System.Drawing.Size(50, 13)
        Me.StatuslblRecord.TabIndex = 4
        Me.StatuslblRecord.Text = "Records:"
        '
        'StatuslblBookValue
        '
        Me.StatuslblBookValue.Location = New System.Drawing.Point(103, 49)
        Me.StatuslblBookValue.Name = "StatuslblBookValue"
        Me.StatuslblBookValue.Size = New System.Drawing.Size(157, 23)
        Me.StatuslblBookValue.TabIndex = 3
        '
        'StatuslblBook
        '
        Me.StatuslblBook.AutoSize = True
        Me.StatuslblBook.Location = New System.Drawing.Point(16, 50)
        Me.StatuslblBook.Name = "StatuslblBook"
        Me.StatuslblBook.Size = New System.Drawing.Size(62, 13)
        Me.StatuslblBook.TabIndex = 2
        Me.StatuslblBook.Text = "Phonebook"
        '
        'StatuslblTimeValue
        '
        Me.StatuslblTimeValue.Location = New System.Drawing.Point(103, 26)
        Me.StatuslblTimeValue.Name = "StatuslblTimeValue"
        Me.StatuslblTimeValue.Size = New System.Drawing.Size(157, 23)
        Me.StatuslblTimeValue.TabIndex = 1
        '
        'StatuslblTime
        '
        Me.StatuslblTime.AutoSize = True
        Me.StatuslblTime.Location = New System.Drawing.Point(16, 27)
        Me.StatuslblTime.Name = "StatuslblTime"
        Me.StatuslblTime.Size = New System.Drawing.Size(33, 13)
        Me.StatuslblTime.TabIndex = 0
        Me.StatuslblTime.Text = "Date:"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.StatusStrip1.Location = New System.Drawing.Point(4, 216)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.StatusStrip1.Size = New System.Drawing.Size(489, 25)
        Me.StatusStrip1.TabIndex = 2
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(497, 245)
        Me.Controls.Add(Me.StatusGroup)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "PowerDirectory Configuration"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusGroup.ResumeLayout(False)
        Me.StatusGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
