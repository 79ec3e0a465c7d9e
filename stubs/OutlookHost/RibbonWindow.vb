''' <summary>
''' An Outlook window with the add-in's ribbon: the controls of GetCustomUI's XML for the window's
''' ribbon ID, each callback called by the name the XML gives, with this window as Context.
''' </summary>
Public MustInherit Class RibbonWindow
    Inherits Form

    Protected ReadOnly app As OutlookApplication
    Private ReadOnly bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .BackColor = Color.WhiteSmoke}
    Private ReadOnly controlsById As New Dictionary(Of String, Control)
    Private ReadOnly callbacks As New Dictionary(Of String, XElement)
    Public ReadOnly Property RibbonID As String

    Protected Sub New(ByVal app As OutlookApplication, ByVal ribbonID As String)
        Me.app = app
        Me.RibbonID = ribbonID
        Me.Size = New Size(760, 300)
        Me.StartPosition = FormStartPosition.Manual
        Me.Controls.Add(bar)
    End Sub

    ''' <summary>Asks the add-in for the XML of this ribbon ID, builds the controls, calls onLoad.</summary>
    Public Sub LoadRibbon()
        Dim xml As String = app.Ribbon.GetCustomUI(RibbonID)
        If xml.Length = 0 Then Exit Sub
        Dim doc As XDocument = XDocument.Parse(xml)
        For Each tab As XElement In doc.Descendants.Where(Function(x) x.Name.LocalName = "tab")
            bar.Controls.Add(New Label With {.Text = CStr(Callback(tab, "getLabel", tab.@label)) & ":", .AutoSize = True, .Font = New Font(Font, FontStyle.Bold)})
        Next
        For Each x As XElement In doc.Descendants
            Dim id As String = x.@id
            Dim c As Control = Nothing
            Select Case x.Name.LocalName
                Case "button"
                    c = New Button With {.AutoSize = True, .Text = If(x.Parent.Name.LocalName = "dialogBoxLauncher", "...", "")}
                    AddHandler c.Click, Sub() Press(id)
                Case "editBox"
                    bar.Controls.Add(New Label With {.Text = x.@label, .AutoSize = True})
                    c = New TextBox With {.Width = 120}
                    AddHandler c.Leave, Sub() SetText(id, c.Text)
                    AddHandler c.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then SetText(id, c.Text)
                Case "labelControl"
                    c = New Label With {.AutoSize = True, .ForeColor = Color.DarkRed}
            End Select
            If c Is Nothing Then Continue For
            c.Name = id
            c.Visible = x.@visible <> "false"
            c.Enabled = x.@enabled <> "false"
            controlsById(id) = c
            callbacks(id) = x
            bar.Controls.Add(c)
            Refresh(id)
        Next
        Dim onLoad As String = doc.Root.@onLoad
        If onLoad IsNot Nothing Then CallByName(app.Ribbon, onLoad, CallType.Method, app.RibbonUI)
    End Sub

    ''' <summary>Calls a callback of the XML element by name, or gives the fixed value when it has none.</summary>
    Private Function Callback(ByVal x As XElement, ByVal attr As String, ByVal fixed As Object, ParamArray args() As Object) As Object
        Dim name As String = x.Attribute(attr)?.Value
        If name Is Nothing Then Return fixed
        Return CallByName(app.Ribbon, name, CallType.Method, New Object() {New RibbonControl(x.@id, Me)}.Concat(args).ToArray)
    End Function

    ''' <summary>Asks the callbacks again for the label, text and image of a control (after invalidation).</summary>
    Public Overloads Sub Refresh(ByVal id As String)
        If InvokeRequired Then
            BeginInvoke(Sub() Refresh(id))
            Exit Sub
        End If
        If Not controlsById.ContainsKey(id) Then Exit Sub
        Dim x As XElement = callbacks(id)
        Dim c As Control = controlsById(id)
        If TypeOf c Is TextBox Then
            c.Text = CStr(Callback(x, "getText", c.Text))
        Else
            c.Text = CStr(Callback(x, "getLabel", If(x.@label, c.Text)))
            Dim pic As stdole.IPictureDisp = Callback(x, "getImage", Nothing)
            c.Tag = pic
            If c.Text = "" Then c.Text = If(x.@imageMso, If(pic IsNot Nothing, "[i]", ""))
        End If
        If x.@screentip IsNot Nothing Then ToolTip.SetToolTip(c, x.@screentip)
    End Sub
    Private ReadOnly ToolTip As New ToolTip

    Public Sub RefreshAll()
        For Each id As String In controlsById.Keys.ToList
            Refresh(id)
        Next
    End Sub

    ''' <summary>What a click on the control does: its onAction callback (not for a hidden or disabled control).</summary>
    Public Sub Press(ByVal id As String)
        If ControlShown(id) Then Callback(callbacks(id), "onAction", Nothing)
    End Sub

    ''' <summary>What committing an edit box does: its onChange callback with the text.</summary>
    Public Sub SetText(ByVal id As String, ByVal text As String)
        controlsById(id).Text = text
        Callback(callbacks(id), "onChange", Nothing, text)
    End Sub

    Public Function ControlText(ByVal id As String) As String
        Return controlsById(id).Text
    End Function

    Public Function ControlImage(ByVal id As String) As stdole.IPictureDisp
        Return CType(controlsById(id).Tag, stdole.IPictureDisp)
    End Function

    Public Function ControlShown(ByVal id As String) As Boolean
        Return controlsById.ContainsKey(id) AndAlso controlsById(id).Enabled AndAlso callbacks(id).@visible <> "false"
    End Function
End Class

Public Class ExplorerWindow
    Inherits RibbonWindow
    Implements Outlook.Explorer

    Public Event ExplorerDeactivate() Implements Outlook.Explorer.Deactivate

    Public Sub New(ByVal app As OutlookApplication)
        MyBase.New(app, "Microsoft.Outlook.Explorer")
        Text = "Outlook (host example)"
    End Sub

    Protected Overrides Sub OnDeactivate(ByVal e As EventArgs)
        MyBase.OnDeactivate(e)
        RaiseEvent ExplorerDeactivate()
    End Sub
End Class

Public Class InspectorWindow
    Inherits RibbonWindow
    Implements Outlook.Inspector

    Public Event InspectorDeactivate() Implements Outlook.Inspector.Deactivate
    Public ReadOnly Property CurrentItem As Object Implements Outlook.Inspector.CurrentItem

    Public Sub New(ByVal app As OutlookApplication, ByVal item As Object)
        MyBase.New(app, "Microsoft.Outlook." & CType(item.Class, Outlook.OlObjectClass).ToString.Substring(2).Replace("Mail", "Mail.Read"))
        CurrentItem = item
        Text = RibbonID
        Dim view As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .Text = item.ToString}
        Controls.Add(view)
        view.BringToFront()
        Location = New Point(60 + 30 * app.Open_Inspectors.Count, 320)
    End Sub

    Public ReadOnly Property InspectorLeft As Integer Implements Outlook.Inspector.Left
        Get
            Return Left
        End Get
    End Property
    Public ReadOnly Property InspectorTop As Integer Implements Outlook.Inspector.Top
        Get
            Return Top
        End Get
    End Property
    Public ReadOnly Property InspectorWidth As Integer Implements Outlook.Inspector.Width
        Get
            Return Width
        End Get
    End Property
    Public Function IsWordMail() As Boolean Implements Outlook.Inspector.IsWordMail
        Return False
    End Function

    Protected Overrides Sub OnDeactivate(ByVal e As EventArgs)
        MyBase.OnDeactivate(e)
        RaiseEvent InspectorDeactivate()
    End Sub
End Class

''' <summary>The control handed to a callback: its id and the window it sits in.</summary>
Public Class RibbonControl
    Implements Office.IRibbonControl
    Public ReadOnly Id As String
    Public ReadOnly Property Context As Object Implements Office.IRibbonControl.Context
    Public Sub New(ByVal id As String, ByVal context As Object)
        Me.Id = id
        Me.Context = context
    End Sub
End Class

''' <summary>The ribbon handed to onLoad: invalidating asks every window's callbacks again.</summary>
Public Class HostRibbonUI
    Implements Office.IRibbonUI
    Private ReadOnly app As OutlookApplication
    Public ReadOnly Invalidated As New List(Of String)
    Public Sub New(ByVal app As OutlookApplication)
        Me.app = app
    End Sub
    Private Function Windows() As IEnumerable(Of RibbonWindow)
        Return New RibbonWindow() {app.Explorer}.Concat(app.Open_Inspectors).Where(Function(w) Not w.IsDisposed)
    End Function
    Public Sub Invalidate() Implements Office.IRibbonUI.Invalidate
        Invalidated.Add("*")
        For Each w In Windows()
            w.RefreshAll()
        Next
    End Sub
    Public Sub InvalidateControl(ByVal ControlID As String) Implements Office.IRibbonUI.InvalidateControl
        Invalidated.Add(ControlID)
        For Each w In Windows()
            w.Refresh(ControlID)
        Next
    End Sub
End Class
