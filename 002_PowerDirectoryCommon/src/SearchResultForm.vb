''' <summary>
''' Shows phonebook search results in a grid, one row per entry, with the phone and email cells as
''' clickable links that dial or open a mail message and then close the form. A caller fills the
''' public fields (oList, DisplayStyle, Header, SearchedFor), which FillList and the Load handler
''' read to build rows, title, headers and visible columns. When the list is empty, FillList turns
''' the form into a small notice that fades out by itself: TimerDisplayed fires once and hands over
''' to TimerFadeOut, and a click on the form stops both. Row colours alternate by row index and are
''' applied again after every sort.
''' </summary>
Public Class SearchResultForm
    ''' <summary>
    ''' Values are grid column indices, so FillList must add its cells in this same order.
    ''' </summary>
    Private Enum enumCols
        NAME = 0
        PHONE = 1
        EMAIL = 2
        ADDRESS = 3
        WEBSOURCE = 4
    End Enum

    ''' <summary>
    ''' Must be set before FillList runs; if it is Nothing, both blocks of FillList fail silently
    ''' and no rows are added.
    ''' </summary>
    Public oList As Generic.List(Of modDefinitions.strucPhonebookData)
    Public DisplayStyle As modDefinitions.enumDisplayStyle
    Public Header As String = ""
    Public SearchedFor As String = ""

    ''' <summary>
    ''' FillList and the Sorted handler both give the first row GUIColorList1, then alternate.
    ''' </summary>
    Private GUIColorList1 As Color = Color.Beige
    Private GUIColorList2 As Color = Color.White

    ''' <summary>
    ''' Frees the unmanaged icon handle that Bitmap.GetHicon creates in the constructor.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    Public Sub FillList()
        Try
            With DataGridView1

                Dim cell As DataGridViewCell
                Dim row As DataGridViewRow
                Dim namesCount As Integer

                For Each User As modDefinitions.strucPhonebookData In oList
                    ' A failing entry is skipped, while the entries before and after it are still
                    ' added.
                    Try
                        row = New DataGridViewRow

                        'Name:
                        cell = New DataGridViewTextBoxCell
                        cell.Value = User.Name
                        row.Cells.Add(cell)

                        'Phone:
                        cell = New DataGridViewLinkCell
                        cell.Value = User.Number
                        ' The Tag holds the string to dial, which can differ from the number
                        ' shown; the click handler falls back to the shown number when the Tag is
                        ' empty.
                        cell.Tag = User.NumberToDial
                        row.Cells.Add(cell)

                        'Email:
                        cell = New DataGridViewLinkCell
                        cell.Value = User.Email
                        row.Cells.Add(cell)

                        'Address:
                        cell = New DataGridViewTextBoxCell
                        cell.Value = User.Address
                        row.Cells.Add(cell)

                        'Phonebook Web:
                        cell = New DataGridViewTextBoxCell
                        cell.Value = User.DataWebSource
                        row.Cells.Add(cell)

                        DataGridView1.Rows.Add(row)
                        ' The count is raised before the test, so the first row (count 1) is odd
                        ' and gets GUIColorList1.
                        namesCount += 1
                        If namesCount Mod 2 = 0 Then
                            row.DefaultCellStyle.BackColor = GUIColorList2
                        Else
                            row.DefaultCellStyle.BackColor = GUIColorList1
                        End If
                    Catch

                    End Try
                Next
            End With
        Catch

        End Try

        Try
            If oList.Count = 0 Then
                With DataGridView1
                    ' This adds an empty row first, so the message goes into the row below it.
                    .Rows.Add(1)
                    Dim row As DataGridViewRow
                    Dim cell As DataGridViewCell
                    row = New DataGridViewRow

                    'Name:
                    cell = New DataGridViewTextBoxCell
                    cell.Value = "   " & modResourceAddIn.arrRes(modDefinitions.res, 63)
                    row.Cells.Add(cell)
                    .Rows.Add(row)

                    ' Only the PHONE, EMAIL, ADDRESS and WEBSOURCE columns are hidden, leaving the
                    ' message in the NAME column.
                    Me.DisplayStyle = modDefinitions.enumDisplayStyle.SMALL
                    .Columns(enumCols.PHONE).Visible = False
                    .Columns(enumCols.EMAIL).Visible = False
                    .Columns(enumCols.ADDRESS).Visible = False
                    .Columns(enumCols.WEBSOURCE).Visible = False

                    .Columns(enumCols.NAME).HeaderText = ""
                    .ColumnHeadersVisible = False
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                    Me.Width = 300
                    Me.Height = 80
                    .Height = 300

                    ' Disabling the grid blocks clicks and selection on the notice.
                    .Enabled = False
                End With
                ' Starts the one-shot timer; when it fires, the fade-out begins.
                Me.TimerDisplayed.Enabled = True
            Else 'Height of whole form is build to the minimum height of data
                Dim viewHeight As Integer
                Dim row As DataGridViewRow
                With DataGridView1
                    ' Fits the form to its data. For example, 4 rows of 22 px, with a grid top of
                    ' 10 and a 23 px header, gives 121; adding 50 gives a form height of 171. With
                    ' 20 such rows the total is 523, which is capped at 500.
                    For Each row In .Rows
                        viewHeight += row.Height
                    Next
                    viewHeight += .Top + .ColumnHeadersHeight
                End With
                Dim formHeight As Integer = viewHeight + 50
                If formHeight > 500 Then
                    formHeight = 500
                End If
                Me.Height = formHeight
            End If
        Catch
        End Try
        ' Recolours the rows by index so the pattern matches the one the Sorted event gives.
        DataGridView1_Sorted(Nothing, Nothing)
        CorrectWindowsPosition(Me)
    End Sub


#Region "Events"

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.RowIndex < 0 Then Exit Sub
        Dim cell As DataGridViewCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' Subtracting 1 on both sides makes this a plain match on the column index. Clicks in the
        ' Name, Address and Web source columns do nothing.
        Select Case e.ColumnIndex - 1
            Case enumCols.PHONE - 1
                ' CStr turns a Nothing Tag into "", so the fallback also covers rows whose Tag was
                ' never set.
                Dim tag As String = CStr(cell.Tag)
                If tag = "" Then tag = cell.Value.ToString
                ClickDial(tag)
                Me.Close()

            Case enumCols.EMAIL - 1
                ' Closes the form before the shell opens the default mail handler for the mailto
                ' address.
                Me.Close()
                System.Diagnostics.Process.Start("mailto:" & cell.Value)
        End Select
    End Sub

    Private Sub DataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        Try
            ' The Add button is enabled only while at least one row is selected.
            If DataGridView1.SelectedRows.Count >= 1 Then
                cmdAdd.Enabled = True
            Else
                cmdAdd.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the form stops both timers and restores full opacity, so the notice stays open.
    ''' </summary>
    Private Sub SearchResultForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Try
            TimerFadeOut.Enabled = False
            TimerDisplayed.Enabled = False
            Me.Opacity = 1
        Catch
        End Try
    End Sub
    Private Sub SearchResultForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            Select Case e.KeyCode
                Case Keys.Escape
                    Me.Close()
            End Select
        Catch

        End Try
    End Sub
    Private Sub SearchResultForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The title is built from a fixed prefix, resource 75 and the quoted search term; a
            ' non-empty Header replaces the whole title.
            Me.Text = "Power Directory - " & modResourceAddIn.arrRes(modDefinitions.res, 75) & "   '" & Me.SearchedFor & "'"
            If Me.Header.Length > 0 Then Me.Text = Me.Header
            Me.DataGridView1.Columns(enumCols.NAME).HeaderText = modResourceAddIn.arrRes(modDefinitions.res, 76)
            Me.DataGridView1.Columns(enumCols.PHONE).HeaderText = modResourceAddIn.arrRes(modDefinitions.res, 77)
            Me.DataGridView1.Columns(enumCols.EMAIL).HeaderText = modResourceAddIn.arrRes(modDefinitions.res, 78)
            Me.DataGridView1.Columns(enumCols.ADDRESS).HeaderText = modResourceAddIn.arrRes(modDefinitions.res, 79)
            Me.DataGridView1.Columns(enumCols.WEBSOURCE).HeaderText = modResourceAddIn.arrRes(modDefinitions.res, 80)
            Me.cmdAdd.Text = modResourceAddIn.arrRes(modDefinitions.res, 83)

            Me.Cancel_Button.Text = modResourceAddIn.arrRes(modDefinitions.res, 41)
        Catch ex As Exception
            'Exception: AddIn not installed completely ...
        End Try
        Try
            Select Case Me.DisplayStyle
                Case modDefinitions.enumDisplayStyle.SMALL
                    Me.DataGridView1.Columns(enumCols.EMAIL).Visible = False
                    Me.DataGridView1.Columns(enumCols.ADDRESS).Visible = False
                    Me.DataGridView1.Columns(enumCols.WEBSOURCE).Visible = False
                    Me.DataGridView1.Columns(enumCols.NAME).HeaderText = ""
                    ' Sizes the form to the title at about 11 px per character. A 25-character
                    ' title gives 275 px, while a 12-character title gives 132 px, which is raised
                    ' to the 200 px minimum.
                    Me.Width = Me.Text.Length * 11
                    If Me.Width < 200 Then Me.Width = 200
            End Select

        Catch ex As Exception

        End Try

        Try
            ' Limits the form to half the width and height of the primary screen's working area.
            Me.MaximumSize = New Size(CInt(My.Computer.Screen.WorkingArea.Width / 2), CInt(My.Computer.Screen.WorkingArea.Height / 2))

        Catch

        End Try

        DataGridView1_Sorted(Nothing, Nothing)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        Dim row As Integer
        Try
            With DataGridView1
                ' Even indices get GUIColorList1, so after a sort the colours follow the new
                ' display order.
                For row = 0 To .RowCount - 1
                    If row Mod 2 = 0 Then
                        .Rows(row).DefaultCellStyle.BackColor = GUIColorList1
                    Else
                        .Rows(row).DefaultCellStyle.BackColor = GUIColorList2
                    End If
                Next
            End With
        Catch

        End Try

    End Sub

#End Region


#Region "init form"


    Public Sub New()

        ' Der Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        Try   ' Fügen Sie Initialisierungen nach dem Aufruf von InitializeComponent() hinzu.
            Me.Text = "Search Results"
            ' Icon.FromHandle does not take ownership of the handle, so a clone is kept and the
            ' Finally block frees the handle even when cloning fails.
            Dim hIcon As IntPtr = My.Resources.resPDCommon.logo.GetHicon
            Try
                Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
            Finally
                DestroyIcon(hIcon)
            End Try
        Catch
        End Try

    End Sub


#Region "simulate hover"

    Private Sub TimerFadeOut_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerFadeOut.Tick
        Try
            ' Each tick lowers the opacity by 0.1, so the form closes after about ten ticks from
            ' full opacity, or sooner once it sits below the primary screen's working area.
            If Me.Opacity = 0 Or Me.Top > Screen.PrimaryScreen.WorkingArea.Height Then
                TimerFadeOut.Enabled = False
                Me.Close()
            Else
                Me.Opacity = Me.Opacity - 0.1
            End If
        Catch
            ' If closing or changing the opacity throws, the form is disposed instead.
            Me.Dispose()
        End Try
    End Sub

    Private Sub TimerDisplayed_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerDisplayed.Tick
        ' Disables itself so it runs only once, then starts the fade-out.
        Me.TimerDisplayed.Enabled = False
        Me.TimerFadeOut.Enabled = True
    End Sub

#End Region

#End Region
End Class
