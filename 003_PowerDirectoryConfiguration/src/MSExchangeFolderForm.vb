' A folder-picker dialog that connects to an Exchange server in one of two ways and writes the
' chosen folder back into fields on PropertiesWindow. One way opens an ADO connection and runs
' WebDAV-style SQL searches; the other uses the Exchange Web Services managed API. Load starts
' Timer1, and its first tick calls StartConnection, which sets the shared oCn, Service and URLBase
' and adds one root node holding a placeholder child. Expanding any node calls NodeAfterSelect,
' which replaces that node's children with its real subfolders, each given a placeholder so it can
' be expanded in turn. OK, or a double-click on a node, copies the selected node's clsNodeInfo
' into PropertiesWindow and closes the form.
Imports ADODB
Public Class MSExchangeFolderForm
    ''' <summary>
    ''' Opened by StartConnection only in the WebDAV mode and queried by NodeAfterSelect. In EWS
    ''' mode it stays Nothing, and the error from Close in FormClosed is swallowed.
    ''' </summary>
    Public oCn As ADODB.Connection
    Public URLBase As String = ""
    Public URLLogon As String = ""
    ''' <summary>
    ''' OLE DB provider name. StartConnection overwrites it with the PropertiesWindow data source
    ''' text, after filling that text with this same default if it is empty.
    ''' </summary>
    Public DataProvider As String = "MSDAIPP.DSO"
    Public Service As Microsoft.Exchange.WebServices.Data.ExchangeService

    Private Sub MSExchangeFolderForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Errors are ignored so closing never fails, whether the connection was never created
            ' or never opened.
            oCn.Close()
        Catch : End Try
    End Sub
    Private Sub MSExchangeFolderForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Resources
            OK_Button.Text = arrRes(SettingsBS.resvar, 30)
            Cancel_Button.Text = arrRes(SettingsBS.resvar, 31)
        Catch : End Try

        ' Connecting is deferred to the first Timer1 tick so Load can return and the form can
        ' appear first. StartConnection resets the wait cursor when it finishes.
        Timer1.Start()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
    End Sub
    ''' <summary>
    ''' Stored in every folder TreeNode's Tag. FolderName holds the raw search value (WebDAV) or the
    ''' display name (EWS). FolderID is filled only in EWS mode and is what the next expansion binds
    ''' to.
    ''' </summary>
    Public Class clsNodeInfo
        Public FolderName As String
        Public FolderID As String
    End Class
    Public Function getCompleteFolderString(ByVal Node As TreeNode, Optional ByVal withoutURLBase As Boolean = False) As String
        Dim Info As clsNodeInfo
        Dim TargetPath As String = ""
        Try
            Dim tmpNode As TreeNode
            tmpNode = Node
            Do
                Try
                    Info = CType(tmpNode.Tag, clsNodeInfo)
                    ' Adds a slash only when one is missing, so names that already end in "/" do
                    ' not produce "//".
                    If (Info.FolderName.EndsWith("/") = False) Then
                        TargetPath = Info.FolderName + "/" + TargetPath
                    Else
                        TargetPath = Info.FolderName + TargetPath
                    End If
                    tmpNode = tmpNode.Parent
                Catch
                    Exit Do
                End Try
            Loop While True
        Catch
        End Try
        ' With no named node on the path, the full URLBase is returned unless withoutURLBase is
        ' True.
        If (TargetPath.Length = 0) Then
            If withoutURLBase = False Then TargetPath = URLBase
        Else
            If withoutURLBase = False Then
                If (URLBase.EndsWith("/") = False) Then
                    TargetPath = URLBase + "/" + TargetPath
                Else
                    TargetPath = URLBase + TargetPath
                End If
            End If
        End If
        Return TargetPath
    End Function
    ''' <summary>
    ''' Wraps the text in double quotes, e.g. abc becomes "abc", as the SCOPE clause and the DAV
    ''' property name require.
    ''' </summary>
    Public Function QUOTE(ByVal strText As String) As String
        Return Chr(34) & strText & Chr(34)
    End Function
    ''' <summary>
    ''' Called from TreeViewFolder_AfterExpand with the expanded node. It clears the node's
    ''' children, including the placeholder, and reloads them every time the node expands. Both mode
    ''' checks are independent If blocks on PropertiesWindow radio buttons.
    ''' </summary>
    Public Sub NodeAfterSelect(ByVal ParentNode As TreeNode)
        Dim oRs As New Recordset
        Dim oRecord As ADODB.Record
        Dim arr As New ArrayList
        Dim sl As New SortedList
        ' Show the waiting cursor.
        Me.Cursor = Cursors.WaitCursor
        Try

            Dim child As TreeNode
            Dim SearchString As String
            Dim Field As Field

            Dim folder As Microsoft.Exchange.WebServices.Data.Folder
            Dim findResults As Microsoft.Exchange.WebServices.Data.FindFoldersResults
            Dim subfolder As Microsoft.Exchange.WebServices.Data.Folder
            Dim view As Microsoft.Exchange.WebServices.Data.FolderView
            Dim subnode As clsNodeInfo
            With PropertiesWindow
                If .Phonebook_radMSExchangeMethod0.Checked = True Then
                    'Native OWA
                    ' Find all the child nodes.


                    ' Clear any existing children.
                    ParentNode.Nodes.Clear()

                    ' Specify a query that selects all child folders
                    ' of the parent folder. Use a shallow traversal.
                    Dim ParentPath As String = getCompleteFolderString(ParentNode)
                    ParentPath = ParentPath
                    SearchString = "Select *"
                    SearchString = SearchString & " FROM SCOPE ('shallow traversal of " & QUOTE(ParentPath) & " ') WHERE " & QUOTE("DAV:isfolder") & "=true"

                    ' Open a Recordset to fill with the folders.

                    oRs.Open(SearchString, oCn)


                    ' Any error from here on jumps to the outer Catch, which closes oRs. The node,
                    ' already cleared, is then left with no children.
                    oRs.MoveFirst()

                    Do While oRs.EOF = False
                        Try
                            Field = oRs.Fields.Item(0)
                            Dim stringValue As String = Field.Value.ToString()
                            ' Keying the SortedList by the value sorts the children. A repeated
                            ' value makes Add throw, and the Catch skips that row, so duplicates
                            ' appear once.
                            sl.Add(stringValue, stringValue)
                        Catch
                        End Try
                        oRs.MoveNext()
                    Loop
                    Dim sdi As IDictionaryEnumerator = sl.GetEnumerator()
                    Do While sdi.MoveNext()
                        Dim sDictData As DictionaryEntry = CType(sdi.Current, DictionaryEntry)
                        Try
                            ' Each child also gets a single " " placeholder child, so the tree
                            ' shows it as expandable before its own subfolders are fetched.
                            Dim RealFolder As String = CStr(sDictData.Value)
                            ' Set the node properties.
                            child = New TreeNode
                            ' Only the displayed text is URL-decoded. FolderName keeps the raw
                            ' value so getCompleteFolderString rebuilds paths in their original
                            ' encoded form.
                            child.Text = clsGeneral.URLDecode(RealFolder)

                            ' Create a new FolderInfo object for the node.
                            subnode = New clsNodeInfo
                            subnode.FolderName = RealFolder
                      
                            ' Create the TreeNode.
                            child.Tag = subnode

                            ' Add the child Node to the Nodes collection.
                            ParentNode.Nodes.Add(child)

                            ' Find the child's children.
                            child.Nodes.Add(" ")
                        Catch : End Try
                    Loop

                    ' The recordset must be closed before oRs can be opened again for another
                    ' query.
                    oRs.Close()
                    Dim UseFullPath As Boolean = False
                    If UseFullPath = True Then
                        For Each child In ParentNode.Nodes
                            Dim ParentFolder As String = getCompleteFolderString(child)
                            SearchString = "Select *"
                            SearchString = SearchString & " FROM SCOPE ('shallow traversal of " & QUOTE(ParentFolder) & " ') WHERE " & QUOTE("DAV:isfolder") & "=true"

                            ' Open a Recordset to fill with the folders.
                            Try

                                oRs.Open(SearchString, oCn)
                                Do While oRs.EOF = False

                                    child.Nodes.Add(" ")
                                    Exit Do
                                Loop
                            Catch
                            End Try
                            Try
                                ' Clean up
                                oRs.Close()
                            Catch : End Try
                        Next child
                    End If
                    ParentNode.Expand()
                End If


                ' !!!!!!!!!!!!!! EWS !!!!!!!!!!!!!! EWS !!!!!!!!!!!!!!
                ' !!!!!!!!!!!!!! EWS !!!!!!!!!!!!!! EWS !!!!!!!!!!!!!!
                'EWS
                If .Phonebook_radMSExchangeMethod1.Checked = True Then
                    ' A page size of 99999 caps one FindFolders call at that many subfolders. A
                    ' folder with more would show only the first page.
                    view = New Microsoft.Exchange.WebServices.Data.FolderView(99999)
                    ' Clear any existing children.
                    ParentNode.Nodes.Clear()

                    ' The parent's FolderID comes from StartConnection for the root, or from an
                    ' earlier expansion. A node without clsNodeInfo throws here, the outer Catch
                    ' handles it, and the node stays empty.
                    subnode = CType(ParentNode.Tag, clsNodeInfo)

                    ' Bind to the folder.
                    folder = Microsoft.Exchange.WebServices.Data.Folder.Bind(Service, New Microsoft.Exchange.WebServices.Data.FolderId(subnode.FolderID))

                    ' Get all the subfolders.
                    findResults = Service.FindFolders(folder.Id, Nothing, view)

                    ' Generate a child node for each subfolder.
                    For Each subfolder In findResults.Folders
                        Dim DisplayName As String
                        Try
                            ' Get the subfolder's name.
                            DisplayName = subfolder.DisplayName
                            ' Set the node properties.
                            child = New TreeNode
                            child.Text = clsGeneral.URLDecode(DisplayName)

                            ' Create a new FolderInfo object for the node.
                            subnode = New clsNodeInfo
                            subnode.FolderName = DisplayName
                            ' The UniqueId is stored so that expanding this child later can bind
                            ' to it directly.
                            subnode.FolderID = subfolder.Id.UniqueId
                            ' Create the TreeNode.
                            child.Tag = subnode

                            ' Add the child Node to the Nodes collection.
                            ParentNode.Nodes.Add(child)

                            ' Find the child's children.
                            child.Nodes.Add(" ")
                        Catch
                        End Try

                    Next subfolder
                End If
            End With
        Catch
            ' In EWS mode, or when oRs was never opened, Close raises an error. That error is
            ' ignored.
            Try
                oRs.Close()
            Catch : End Try
        End Try

        ' Restore the default cursor.
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Expanding a node, including the root's programmatic Expand in StartConnection, drives all
    ''' folder loading.
    ''' </summary>
    Private Sub TreeViewFolder_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewFolder.AfterExpand
        NodeAfterSelect(e.Node)
    End Sub
    Private Sub TreeViewFolder_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewFolder.AfterSelect
    End Sub
    Private Sub TreeViewFolder_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeViewFolder.BeforeExpand
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim FolderData As clsNodeInfo
        Dim FolderName As String = ""
        Try
            With PropertiesWindow
                ' If no node is selected, the Tag access throws. The Catch then skips every field
                ' update, and the form still closes.
                FolderData = CType(TreeViewFolder.SelectedNode.Tag, clsNodeInfo)
                If .Phonebook_radMSExchangeMethod0.Checked = True Then
                    'Native OWA
                    FolderName = getCompleteFolderString(TreeViewFolder.SelectedNode, True)
                    FolderName = clsGeneral.URLDecode(FolderName)
                    If FolderName.EndsWith("/") Then
                        FolderName = FolderName.Substring(0, FolderName.Length - 1)
                    End If
                    .Phonebook_txtMSExchangeFoldername.Text = FolderName
                End If
                If .Phonebook_radMSExchangeMethod1.Checked = True Then
                    'EWS
                    .Phonebook_txtMSExchangeFoldername.Text = FolderData.FolderName
                    .Phonebook_txtMSExchangeFolderID.Text = FolderData.FolderID
                End If
            End With
        Catch
        End Try

        Me.Close()
    End Sub
    Public Sub StartConnection()
        Dim Domain As String
        Dim user As String = ""
        Dim newroot As System.Windows.Forms.TreeNode
        'create new first root
        Dim MyInfo As clsNodeInfo
        newroot = New TreeNode
        Dim errMessage As String = ""
        Dim FolderName As String = ""
        With PropertiesWindow
            Try

                Dim uarr() As String = Split(PropertiesWindow.Phonebook_txtMSExchangeUser.Text, "\")
                user = uarr(uarr.GetUpperBound(0))
                If uarr.GetUpperBound(0) > 0 Then
                    Domain = uarr(0)
                Else
                    Domain = ""
                End If

                '––––––––––––––––––––––––––––––––––
                '           MSExchange via WebDAV     
                '––––––––––––––––––––––––––––––––––
                If .Phonebook_radMSExchangeMethod0.Checked = True Then
                    'Native OWA
                    oCn = New Connection
                    If .Phonebook_chkMSExchangeSSL.Checked = True Then
                        URLBase = "https://"
                    Else
                        URLBase = "http://"
                    End If
                    URLBase = URLBase & .Phonebook_txtMSExchangeServer.Text.Trim & "/"

                    ' The per-user option roots the WebDAV URL at "Exchange/<user>/"; otherwise it
                    ' is rooted at "Public/". The same FolderName later becomes the root node's
                    ' text.
                    If .Phonebook_radMSExchangeUser1.Checked = True Then
                        FolderName = "Exchange/" & user
                    Else
                        FolderName = "Public"
                    End If
                    URLBase = URLBase & FolderName & "/"

                    ' An empty data source field is filled in on PropertiesWindow itself, so the
                    ' default is visible to the user.
                    If (PropertiesWindow.Phonebook_txtMSExchangeDataSource.Text.Length = 0) Then PropertiesWindow.Phonebook_txtMSExchangeDataSource.Text = "MSDAIPP.DSO"
                    DataProvider = PropertiesWindow.Phonebook_txtMSExchangeDataSource.Text
                    oCn.Provider = DataProvider
                    ' WebDAV authenticates with the unsplit user text, domain included, while EWS
                    ' uses the split parts.
                    oCn.Open(URLBase, PropertiesWindow.Phonebook_txtMSExchangeUser.Text, PropertiesWindow.Phonebook_txtMSExchangePW.Text, 0)
                End If

                '––––––––––––––––––––––––––––––––––
                '           MSExchange via EWS     
                '––––––––––––––––––––––––––––––––––
                'EWS
                If .Phonebook_radMSExchangeMethod1.Checked = True Then
                    Dim oFolderView As Microsoft.Exchange.WebServices.Data.FolderView
                    ' Set folder view properties. Set maximum folders to return
                    oFolderView = New Microsoft.Exchange.WebServices.Data.FolderView(99999)

                    ' Requests the Exchange 2007 SP1 schema version from the service.
                    Service = New Microsoft.Exchange.WebServices.Data.ExchangeService(Microsoft.Exchange.WebServices.Data.ExchangeVersion.Exchange2007_SP1)
                    Service.Credentials = New Microsoft.Exchange.WebServices.Data.WebCredentials(user, PropertiesWindow.Phonebook_txtMSExchangePW.Text, Domain)

                    If .Phonebook_chkMSExchangeSSL.Checked = True Then
                        URLBase = "https://"
                    Else
                        URLBase = "http://"
                    End If
                    URLBase = URLBase & .Phonebook_txtMSExchangeServer.Text.Trim & "/EWS/Exchange.asmx"

                    Service.Url = New Uri(URLBase)

                    ' Define the folder view.
                    oFolderView.Traversal = Microsoft.Exchange.WebServices.Data.FolderTraversal.Shallow

                    ' Create node for the contacts folder.
                    Dim inboxfolder As Microsoft.Exchange.WebServices.Data.Folder
                    ' The per-user option starts the tree at the mailbox's Contacts folder;
                    ' otherwise it starts at the public folders root.
                    If .Phonebook_radMSExchangeUser1.Checked = True Then
                        FolderName = "Exchange/" & user
                        inboxfolder = Microsoft.Exchange.WebServices.Data.Folder.Bind(Service, Microsoft.Exchange.WebServices.Data.WellKnownFolderName.Contacts)
                    Else
                        FolderName = "Public"
                        inboxfolder = Microsoft.Exchange.WebServices.Data.Folder.Bind(Service, Microsoft.Exchange.WebServices.Data.WellKnownFolderName.PublicFoldersRoot)
                    End If
                    ' The root's Tag carries the bound folder's ID and display name, which
                    ' NodeAfterSelect and OK use. The root's visible text is still FolderName.
                    MyInfo = New clsNodeInfo
                    MyInfo.FolderID = inboxfolder.Id.UniqueId
                    MyInfo.FolderName = inboxfolder.DisplayName
                    newroot.Tag = MyInfo

                End If
                ' !!!!!!!!!!!!!! EWS !!!!!!!!!!!!!! EWS !!!!!!!!!!!!!!
                ' !!!!!!!!!!!!!! EWS !!!!!!!!!!!!!! EWS !!!!!!!!!!!!!!
            Catch ex As Exception
                ' Connection failures restore the cursor, show the provider and URL, log the
                ' message, close the form, and skip building the tree.
                Me.Cursor = Cursors.Default
                errMessage = "Cannot connect to MSExchange " & URLBase & "  Provider=" & DataProvider & "  Exception: " & ex.Message
                MsgBox(errMessage)
                log_add("FILE", errMessage)
                Try
                    Me.Close()
                Catch : End Try
                Exit Sub
            End Try
        End With


        Try
            ' In WebDAV mode newroot has no Tag, so getCompleteFolderString stops at it and the
            ' root's path equals URLBase.
            newroot.Text = FolderName

            TreeViewFolder.Nodes.Add(newroot)
            ' The "dummy" child lets the root expand. Expand raises AfterExpand, and
            ' NodeAfterSelect replaces the dummy with the real subfolders.
            newroot.Nodes.Add("dummy")
            newroot.Expand()

        Catch ex As Exception
            MsgBox("Cannot connect to MS Exchange: " & URLBase & " - " & ex.Message)
        End Try

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped first so StartConnection runs only once.
        Timer1.Stop()
        StartConnection()
    End Sub
    Private Sub TreeViewFolder_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewFolder.NodeMouseDoubleClick
        ' A double-click on a node behaves exactly like OK for the selected node.
        OK_Button.PerformClick()
    End Sub
End Class
