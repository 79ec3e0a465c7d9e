' Shows trace log lines in a list box, manages the local trace file and talks to a trace server
' over UDP. Connecting creates a clsUDP2 listener and sends TRACESTART. The server's TRACEDATA
' replies reach UDPClientTrace_DataArrival, are split on commas, decoded by prepareFromSend and
' passed to log_add through Invoke. boolUDPDatareceived holds the connection state: SetTextConnect
' and DataArrival set it, and cmdConnect_Click reads it to decide between connecting and
' disconnecting. Closing the form only hides it, so the UDP client and the list contents survive
' between showings.
Imports System.Net
Public Class TraceForm
    Public WithEvents UDPClientTrace As clsUDP2
    Public oStreamWriter As System.IO.StreamWriter
    Public strIPAddress As String
    ''' <summary>
    ''' Port of the trace server, used for every TRACESTART, TRACESTOP and TRACEDUMP message.
    ''' </summary>
    Public intIPPort As Integer = 2631
    Public boolUDPDatareceived As Boolean
    ''' <summary>
    ''' Bound to modApplication.log_add so addLog can marshal log lines onto the form's thread with
    ''' Invoke.
    ''' </summary>
    Public oLog_Add_Delegate As New Log_Add_Delegate(AddressOf PowerDirectoryConfiguration.modApplication.log_add)
    Public Delegate Sub Log_Add_Delegate(ByVal strType As String, ByVal strErrorText As String)

#Region "Traceserver connection"
    ''' <summary>
    ''' SetTextConnect is queued through this delegate with BeginInvoke, so the button, flag and
    ''' cursor are updated on the UI thread.
    ''' </summary>
    Private Delegate Sub SetTextConnectDelegate(ByVal isConnected As Boolean)
    'Zugriff von verschiedenen Threads!
    Private Sub SetTextConnect(ByVal isConnected As Boolean)
        If isConnected Then
            cmdConnect.Text = arrRes(SettingsBS.resvar, 1821)
        Else
            cmdConnect.Text = arrRes(SettingsBS.resvar, 1820)
        End If
        ' This flag is what cmdConnect_Click reads, so the next click disconnects only after a
        ' connect has been confirmed here.
        boolUDPDatareceived = isConnected
        cmdDump.Enabled = isConnected
        Me.Cursor = Cursors.Default
    End Sub

#End Region

    Public Sub ScrollBottom()
        Try
            ' Item count minus the number of rows that fit gives the top index that shows the last
            ' item, e.g. 100 items, height 260, item height 13 gives 100 - 20 = 80. Any exception,
            ' e.g. on an empty list, is swallowed.
            Dim scroll As Integer = CInt(lstTrace.Items.Count - lstTrace.Bounds.Height / lstTrace.GetItemHeight(0))
            lstTrace.TopIndex = scroll
        Catch
        End Try
    End Sub
    Public Function GetTraceFileSize() As String

        Dim FileSize As Long = 0
        Dim FileSizeRed As Single = 0
        Try
            FileSize = FileLen(appPathData & "PowerDirectoryLog.txt")
            ' Bytes divided by 1048576 gives MB rounded to two places, e.g. 5242880 bytes gives 5.
            ' A missing file leaves 0, giving "0 MB".
            FileSizeRed = CSng(Math.Round((FileSize) / 1048576, 2))
        Catch
        End Try

        Return CStr(FileSizeRed) & " MB"
    End Function

    Private Sub cmdClearTrace_Click(sender As Object, e As EventArgs) Handles cmdClearTrace.Click
        Try
            lstTrace.Items.Clear()
        Catch
        End Try
    End Sub

    Private Sub TraceForm_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        ScrollBottom()
    End Sub

    Private Sub TraceForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Windows shutdown is let through; any other close is cancelled and the form is
            ' hidden, so the instance and its UDP client stay alive.
            If e.CloseReason = CloseReason.WindowsShutDown Then Exit Sub
            e.Cancel = True
            Hide()
        Catch
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Dim selectedItems As System.Collections.ArrayList = New System.Collections.ArrayList()
        Dim item As String

        Try
            For Each item In lstTrace.SelectedItems
                selectedItems.Add(item)
            Next
            ' Selected lines are joined with CRLF. With nothing selected the text is empty,
            ' Clipboard.SetText throws, and the clipboard is left unchanged.
            Dim text As String = Join(selectedItems.ToArray, vbCrLf)
            Clipboard.SetText(text)
        Catch
        End Try
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllToolStripMenuItem.Click
        Try
            Dim index As Integer
            For index = 0 To lstTrace.Items.Count - 1
                lstTrace.SetSelected(index, True)
            Next
        Catch
        End Try
    End Sub

    Private Sub chkTraceFile_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chkTraceFile.MouseUp
        Try
            ' Checked already holds the new state when MouseUp fires.
            SettingsBS.TraceOn = chkTraceFile.Checked
            If Me.Visible Then write_ini(False) ' Do not write ini on Load
        Catch
        End Try
    End Sub

    Private Sub TraceForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Escape
                    ' Close goes through TraceForm_FormClosing, so Escape hides the form.
                    Close()
                Case Keys.F6
            End Select
        Catch
        End Try
    End Sub

    Private Sub txtTraceScroll_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTraceScroll.KeyUp
        Try
            ' Val reads leading digits only, so "12x" gives 12 and non-numeric text gives 0.
            SettingsBS.TraceScrollLines = CInt(Val(txtTraceScroll.Text))
            If Me.Visible Then write_ini(False) ' Do not write ini on Load
        Catch
        End Try
    End Sub

    Private Sub cmdOpenTraceFile_Click(sender As Object, e As EventArgs) Handles cmdOpenTraceFile.Click
        Try
            Shell("notepad " & appPathData & "PowerDirectoryLog.txt", 1)
        Catch
        End Try
    End Sub

    Private Sub FileSize_Timer_Tick(sender As Object, e As EventArgs) Handles FileSize_Timer.Tick
        Try
            lblFileSize.Text = GetTraceFileSize()
        Catch
        End Try
    End Sub

    Private Sub cmdDeleteTraceFile_Click(sender As Object, e As EventArgs) Handles cmdDeleteTraceFile.Click
        Try
            If MsgBox("Do you want to delete the trace file?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    ' The writer is closed first so its handle on the file is released before the
                    ' delete. Failures here are ignored so the delete still runs.
                    oStreamWriter.Close()
                    oStreamWriter.Dispose()
                Catch
                End Try
                oStreamWriter = Nothing
                IO.File.Delete(appPathData & "PowerDirectoryLog.txt")
                ' Create returns an open FileStream; disposing it leaves an empty file without
                ' holding a handle.
                IO.File.Create(appPathData & "PowerDirectoryLog.txt").Dispose()
            End If
        Catch
        End Try
    End Sub

    Private Sub cmdGarbageCollect_Click(sender As Object, e As EventArgs) Handles cmdGarbageCollect.Click
        Try
            Dim dateStartCollection As Double
            ' Timer gives seconds since midnight, so the difference below is the collection time
            ' in seconds.
            dateStartCollection = Microsoft.VisualBasic.Timer
            log_add("SYSTEM", "Memory before Collecting: " & CStr(GC.GetTotalMemory(False)))
            GC.Collect()
            GC.WaitForPendingFinalizers()
            log_add("SYSTEM", "Memory after Collecting: " & CStr(GC.GetTotalMemory(False)))
            log_add("SYSTEM", "Collection lastet: " & CStr(Microsoft.VisualBasic.Timer - dateStartCollection) & " sec")
        Catch ex As Exception
            log_add("SYSTEM", "Error while Collecting " & ex.Message)
        End Try
    End Sub

    Private Sub chkTimes_CheckedChanged(sender As Object, e As EventArgs) Handles chkTimes.CheckedChanged
        Try
            SettingsBS.TraceTimes = chkTimes.Checked
            If Me.Visible Then write_ini(False) ' Do not write ini on Load
        Catch
        End Try
    End Sub

    Public Sub cmdConnect_Click(sender As Object, e As EventArgs) Handles cmdConnect.Click
        Try
            'If the Button is Connect or else Disconnect
            Dim isConnected As Boolean = boolUDPDatareceived
            ' The target address comes from the properties window; an address that IPAddress2Long
            ' rejects falls back to the local loopback address.
            strIPAddress = PropertiesWindow.SIP_cboMyIP.Text.Trim
            Dim dms As String
            Dim intTrace As Long
            Try 'Check ip address
                intTrace = IPAddress2Long(strIPAddress)
                If intTrace = 0 Then
                    strIPAddress = "127.0.0.1"
                End If
            Catch
            End Try

            If isConnected Then
                'Disconnect
                dms = "TRACESTOP"
                Try
                    UDPClientTrace.UDP_Send(strIPAddress, intIPPort, dms)
                    UDPClientTrace.CloseSock()
                Catch
                End Try
                UDPClientTrace = Nothing
                BeginInvoke(New SetTextConnectDelegate(AddressOf SetTextConnect), New Object() {False})
            Else
                'Connect
                Try
                    ' Any earlier client is closed before a new one is made, so repeated connect
                    ' clicks do not leave an old socket open.
                    UDPClientTrace.CloseSock()
                Catch
                End Try
                UDPClientTrace = Nothing
                UDPClientTrace = New clsUDP2
                UDPClientTrace.UDP_Listen(0)
                dms = "TRACESTART"
                ' The button text is not changed here; it changes only when the server answers
                ' with a TRACEDATA line starting with TRACESTART.
                UDPClientTrace.UDP_Send(strIPAddress, intIPPort, dms)

            End If
        Catch
        End Try
    End Sub

    Public Function prepareToSend(ByVal mystring As String) As String
        Dim tempstring As String
        tempstring = mystring
        ' Line breaks and commas are swapped for bracket tokens so the text can travel as one
        ' comma-separated field, e.g. "a,b" becomes "a[cOMMa]b".
        tempstring = Replace(tempstring, vbLf, "[vBLf]")
        tempstring = Replace(tempstring, vbCr, "[vBCr]")
        tempstring = Replace(tempstring, ",", "[cOMMa]")
        prepareToSend = tempstring
    End Function
    Public Function prepareFromSend(ByVal mystring As String) As String
        Dim tempstring As String
        tempstring = mystring
        ' Tokens are restored in the reverse order of prepareToSend.
        tempstring = Replace(tempstring, "[cOMMa]", ",")
        tempstring = Replace(tempstring, "[vBCr]", vbCr)
        tempstring = Replace(tempstring, "[vBLf]", vbLf)
        prepareFromSend = tempstring
    End Function

    Public Sub main()

    End Sub

    Public Function IPAddress2Long(ByVal strIPAddress As String) As Long
        IPAddress2Long = 0
        Try
            Dim mySplit() As String
            mySplit = Split(strIPAddress, ".")
            ' Exactly four dot-separated parts are needed, each at most 255. Otherwise the result
            ' stays 0, which cmdConnect_Click treats as invalid.
            If UBound(mySplit) <> 3 Then
                Exit Function
            End If
            If Val(mySplit(0)) > 255 Then
                Exit Function
            End If
            If Val(mySplit(1)) > 255 Then
                Exit Function
            End If
            If Val(mySplit(2)) > 255 Then
                Exit Function
            End If
            If Val(mySplit(3)) > 255 Then
                Exit Function
            End If
            IPAddress2Long = IPAddress2Long + Val(mySplit(3)) * 256 * 256 * 256
            IPAddress2Long = IPAddress2Long + Val(mySplit(2)) * 256 * 256
            IPAddress2Long = IPAddress2Long + Val(mySplit(1)) * 256
            IPAddress2Long = IPAddress2Long + Val(mySplit(0)) * 1
        Catch
        End Try
    End Function

    Public Sub addLog(ByVal arrData As String())
        Dim tempListViewItem As New ListViewItem
        Dim tempTime As String
        Dim tempText As String
        ' Fields 1 and 3 were escaped by the sender, so they are decoded here; the type in field 2
        ' is used as it arrived.
        tempTime = prepareFromSend(arrData(1))
        Dim strType As String
        strType = arrData(2)
        tempText = "SERVER: " & prepareFromSend(arrData(3))
        Try
            ' Invoke runs log_add on the form's thread and waits for it. Field 2 is passed as the
            ' type.
            Me.Invoke(oLog_Add_Delegate, New String() {strType, tempText})
        Catch ex As Exception
        End Try
        ' Lets pending window messages run so the list redraws while data keeps arriving.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub cmdDump_Click(sender As Object, e As EventArgs) Handles cmdDump.Click
        Dim dms As String
        Try
            dms = "TRACEDUMP"
            ' Uses the address chosen at the last connect; the button is enabled only while
            ' connected.
            UDPClientTrace.UDP_Send(strIPAddress, intIPPort, dms)
        Catch
        End Try
    End Sub

    Private Sub UDPClientTrace_DataArrival(ByVal Data As String, ByVal IPAddr As System.Net.IPAddress) Handles UDPClientTrace.DataArrival
        Try
            Dim arrData As String()
            ' Expected format is TRACEDATA,time,type,text. Fewer than four fields throws in
            ' addLog and is swallowed here.
            arrData = Split(Data, ",")
            Select Case arrData(0)
                Case "TRACEDATA"
                    addLog(arrData)
                    Try
                        ' The raw field 3 is tested, not the decoded text. A TRACESTART or
                        ' TRACESTOP echo from the server is what switches the connection state and
                        ' the button.
                        If arrData(3).StartsWith("TRACESTART") Then
                            boolUDPDatareceived = True
                            BeginInvoke(New SetTextConnectDelegate(AddressOf SetTextConnect), New Object() {boolUDPDatareceived})
                        End If
                        If arrData(3).StartsWith("TRACESTOP") Then
                            boolUDPDatareceived = False
                            BeginInvoke(New SetTextConnectDelegate(AddressOf SetTextConnect), New Object() {boolUDPDatareceived})
                            cmdDump.Enabled = False
                        End If
                    Catch ex As Exception
                    End Try
            End Select
        Catch
        End Try
    End Sub
End Class
