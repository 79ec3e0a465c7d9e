<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tray client started as its application starts it (the form's Load), with PDCommon created
''' through CreateObject and a loopback stand-in of the server.
''' </summary>
Public Class ClientJobs
    Implements IDisposable

    Private ReadOnly srv As New LoopbackServer
    Private ReadOnly client As PDClientForm
    Private ReadOnly selection As New Form With {.Text = "selection"}
    Private ReadOnly box As New TextBox

    Public Sub New()
        Reset()
        srv.Answer = Function(p) "<xml><Item><Name>Meier, Anna</Name><Number>0891234</Number></Item></xml>"
        WriteIni("Server=" & srv.Address, "Device=4711", "DialMethod=6", "Hotkey=F7", "HotkeyShift=0", "HotkeySearch=F8", "HotkeyShiftSearch=2")
        client = New PDClientForm
        client.Show()
        selection.Controls.Add(box)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the client would end the test process (FormClosed calls End).
        client.Hide()
        client.Hotkey1.Dispose()
        client.Hotkey4.Dispose()
        selection.Dispose()
        srv.Dispose()
        If modOLAddIn.SearchResultWindow IsNot Nothing Then modOLAddIn.SearchResultWindow.Dispose()
    End Sub

    ''' <summary>
    ''' Text selected in another window, as the copy keystroke of the hotkeys finds it.
    ''' </summary>
    Private Sub SelectText(ByVal text As String)
        box.Text = text
        selection.Show()
        selection.Activate()
        box.Focus()
        box.SelectAll()
        ' Give the window the X input focus, as a click on it would.
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        XSetInputFocus(display, selection.Handle, 2, IntPtr.Zero)
        XCloseDisplay(display)
        Pump(300)
    End Sub

    <Runtime.InteropServices.DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")> Private Shared Function XSetInputFocus(ByVal display As IntPtr, ByVal window As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")> Private Shared Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    <Fact>
    Public Sub Start_TextsFromRc_PDCommonCreated_HotkeysFromSettings()
        Assert.Equal({"Dial", "Search", "Settings...", "Exit"}, {client.Tray_Dial.Text, client.Tray_Search.Text, client.Tray_Settings.Text, client.Tray_Exit.Text})
        Assert.Same(client.ContextMenuSystemTray, client.NotifyIconMain.ContextMenu)
        Assert.Equal("PDCommon", TypeName(modPDClient.PDCommon))
        Assert.NotNull(srv.WaitFor("/General/XML/Settings.xml"))
        Assert.Equal({&H76, 0, &H77, 1}, {client.Hotkey1.HotKey, CInt(client.Hotkey1.ControlKey) And 1, client.Hotkey4.HotKey, CInt(client.Hotkey4.ControlKey) And 1})
    End Sub

    <Fact>
    Public Sub DialHotkey_DialsTheSelectedText()
        SelectText("0891234")
        client.Hotkey1.PerformHotkeyPressed()
        Assert.Equal("/?Command=DIAL&Device=4711&Target=0891234", srv.WaitFor("/?Command"))
    End Sub

    <Fact>
    Public Sub SearchHotkey_SearchesTheSelectedText()
        SelectText("Meier")
        client.Hotkey4.PerformHotkeyPressed()
        Assert.Equal("/Addin/XML/Search.xml?SearchFor=Meier", srv.WaitFor("/Addin"))
        Assert.True(modOLAddIn.SearchResultWindow.Visible)
    End Sub

    <Fact>
    Public Sub TrayDial_ClosesTheResultsAndDials()
        SelectText("Meier")
        client.Hotkey4.PerformHotkeyPressed()
        Dim results As Form = modOLAddIn.SearchResultWindow
        SelectText("0891234")
        client.Tray_Dial.PerformClick()
        Assert.True(results.IsDisposed)
        Assert.Equal("/?Command=DIAL&Device=4711&Target=0891234", srv.WaitFor("/?Command"))
    End Sub

    <Fact>
    Public Sub TraySearch_ReplacesTheResults()
        SelectText("Meier")
        client.Hotkey4.PerformHotkeyPressed()
        Dim results As Form = modOLAddIn.SearchResultWindow
        SelectText("Schulz")
        client.Tray_Search.PerformClick()
        Assert.True(results.IsDisposed)
        Assert.Equal("/Addin/XML/Search.xml?SearchFor=Schulz", srv.WaitFor("/Addin/XML/Search.xml?SearchFor=Schulz"))
        Assert.True(modOLAddIn.SearchResultWindow.Visible)
    End Sub

    <Fact>
    Public Sub TraySettings_OpensSetupAndAppliesTheNewHotkeys()
        WhenOpen(Of SetupForm)(Sub(f)
                                   f.cboHotkeyDial.SelectedItem = "Strg F11"
                                   f.OK_Button.PerformClick()
                               End Sub)
        client.Tray_Settings.PerformClick()
        Assert.Contains("Hotkey=F11", File.ReadAllText(IniFile))
        Assert.Equal({&H7A, 1}, {client.Hotkey1.HotKey, CInt(client.Hotkey1.ControlKey) And 1})
        Assert.False(modPDClient.WaitWindow.Visible)
    End Sub

    <Fact>
    Public Sub PDOpenSetup_OpensTheSetupDialog()
        srv.AnswerLookup()
        Dim psi As New ProcessStartInfo("mono", "PDOpenSetup.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Using p As Process = Process.Start(psi)
            Try
                ' The dialog asks for servers when it loads.
                Assert.Equal("UDP LOOKUPPDSERVER", srv.WaitFor("UDP", 30))
            Finally
                p.Kill()
            End Try
        End Using
    End Sub
End Class
