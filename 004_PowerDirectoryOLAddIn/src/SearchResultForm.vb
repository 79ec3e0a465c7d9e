' Shows phonebook search results in a striped grid and lets the user act on them. The caller sets
' oList and then calls FillList, which builds one row per entry, repaints the stripes through the
' Sorted handler and sizes the form to its rows. Clicking a phone link closes the form and dials,
' and an email link opens a mailto address. The add button turns each selected row into an Outlook
' contact that is shown for editing. Load replaces the captions with localized text, and every
' re-sort repaints the alternating row colors by position.
Imports System.Windows.Forms
Imports Outlook = Microsoft.Office.Interop.Outlook
Public Class SearchResultForm

#Region "Declarations"
    ''' <summary>
    ''' Must be assigned before FillList runs; its order sets the initial row order.
    ''' </summary>
    Public oList As List(Of modDefinitions.strucPhonebookData)
    ''' <summary>
    ''' Values match column indexes because FillList adds cells in this same order, so NAME is
    ''' column 0 and WEBSOURCE is column 4.
    ''' </summary>
    Private Enum enumCols
        NAME
        PHONE
        EMAIL
        ADDRESS
        WEBSOURCE
    End Enum
    ''' <summary>
    ''' Rows at even positions get this color, and odd ones get GUIColorList2.
    ''' </summary>
    Private GUIColorList1 As Color = Color.Beige '   Beige
    Private GUIColorList2 As Color = Color.White '   White
    ''' <summary>
    ''' Frees the native icon handle created by GetHicon in New.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
#End Region


#Region "Methods"
    Public Sub FillList()
        Try
            For Each Entry As modDefinitions.strucPhonebookData In oList
                ' An entry that throws is skipped without a message, and the remaining entries
                ' still load.
                Try
                    Dim dgvr As New DataGridViewRow
                    Dim dgvc As DataGridViewCell
                    dgvc = New DataGridViewTextBoxCell
                    dgvc.Value = Entry.Name
                    dgvr.Cells.Add(dgvc)

                    dgvc = New DataGridViewLinkCell
                    dgvc.Value = Entry.Number
                    ' The Tag keeps the dialable form of the number for CellContentClick, while
                    ' the cell shows Entry.Number.
                    dgvc.Tag = Entry.NumberToDial
                    dgvr.Cells.Add(dgvc)

                    dgvc = New DataGridViewLinkCell
                    dgvc.Value = Entry.Email
                    dgvr.Cells.Add(dgvc)

                    dgvc = New DataGridViewTextBoxCell
                    dgvc.Value = Entry.Address
                    dgvr.Cells.Add(dgvc)

                    dgvc = New DataGridViewTextBoxCell
                    dgvc.Value = Entry.DataWebSource
                    dgvr.Cells.Add(dgvc)

                    DataGridView1.Rows.Add(dgvr)
                    Dim counter As Integer
                    counter += 1
                    If counter Mod 2 = 0 Then
                        dgvr.DefaultCellStyle.BackColor = GUIColorList2
                    Else
                        dgvr.DefaultCellStyle.BackColor = GUIColorList1
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
        ' Repaints the stripes by final row position, since adding rows does not raise Sorted.
        DataGridView1_Sorted(Nothing, Nothing)
        Dim intHeight As Integer
        For Each dgvr As DataGridViewRow In DataGridView1.Rows
            intHeight += dgvr.Height
        Next
        intHeight += DataGridView1.Top + DataGridView1.ColumnHeadersHeight
        ' Example: three rows of 22 px, a grid top of 10 and a header of 23 give 99; with a 40 px
        ' panel the form is 40 + 99 + 50 = 189 px, capped at 500.
        Dim intTotalHeight As Integer = Panel1.Height + intHeight + 50
        If intTotalHeight > 500 Then intTotalHeight = 500
        Me.Height = intTotalHeight
        CorrectWindowsPosition(Me)
    End Sub
#End Region

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.RowIndex < 0 Then Exit Sub
        Dim cell As System.Windows.Forms.DataGridViewCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' Subtracting 1 on both sides still compares ColumnIndex directly with the enum, so column
        ' 1 is PHONE and column 2 is EMAIL; other columns do nothing.
        Select Case e.ColumnIndex - 1
            Case enumCols.PHONE - 1
                Me.Close()
                ' CStr of an empty Tag yields an empty string, so the displayed number is dialed
                ' instead.
                Dim number As String = CStr(cell.Tag)
                If number = "" Then number = cell.Value.ToString
                ClickDial(number)
            Case enumCols.EMAIL - 1
                Me.Close()
                ' The mailto URI goes to the shell, which opens the default mail handler.
                Process.Start("mailto:" & cell.Value)
        End Select
    End Sub

    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        Try
            ' Add only makes sense with whole rows selected, because cmdAdd_Click reads
            ' SelectedRows.
            If DataGridView1.SelectedRows.Count >= 1 Then
                cmdAdd.Enabled = True
            Else
                cmdAdd.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SearchResultForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Captions come from arrRes by fixed index; if a lookup throws, the later captions
            ' keep their designer text.
            Me.Text = arrRes(res, 75)
            DataGridView1.Columns(0).HeaderText = arrRes(res, 76)
            DataGridView1.Columns(1).HeaderText = arrRes(res, 77)
            DataGridView1.Columns(2).HeaderText = arrRes(res, 78)
            DataGridView1.Columns(3).HeaderText = arrRes(res, 79)
            DataGridView1.Columns(4).HeaderText = arrRes(res, 80)
            cmdAdd.Text = arrRes(res, 83)
            Cancel_Button.Text = arrRes(res, 41)
        Catch ex As Exception

        End Try
        DataGridView1_Sorted(Nothing, Nothing)
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Try
            For Each dgvr As DataGridViewRow In DataGridView1.SelectedRows
                ' Creates one contact per selected row and displays it unsaved, so the user
                ' decides whether to keep it. The phone field takes the shown number, not the Tag.
                Dim item As Outlook.ContactItem = objOutlook.CreateItem(Outlook.OlItemType.olContactItem)
                item.FullName = dgvr.Cells(0).Value.ToString
                item.BusinessTelephoneNumber = dgvr.Cells(1).Value.ToString
                item.BusinessAddress = dgvr.Cells(3).Value.ToString
                item.Email1Address = dgvr.Cells(2).Value.ToString
                item.Display()
            Next
        Catch ex As Exception
            ' An error stops the remaining rows, and the form closes either way.
            MsgBox(ex.Message)
        End Try
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        Try
            Dim dgv As DataGridView = DataGridView1
            For i As Integer = 0 To dgv.RowCount - 1
                ' Stripes depend only on position, so they stay alternating after any column sort.
                If i Mod 2 = 0 Then
                    dgv.Rows(i).DefaultCellStyle.BackColor = GUIColorList1
                Else
                    dgv.Rows(i).DefaultCellStyle.BackColor = GUIColorList2
                End If
            Next
        Catch
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Placeholder title until Load sets the localized one.
        Me.Text = "Search Results"
        Dim hIcon As IntPtr = My.Resources.resAddIn.view.GetHicon()
        ' Icon.FromHandle does not own the handle, so a clone is kept and the GetHicon handle is
        ' freed right after.
        Me.Icon = CType(Icon.FromHandle(hIcon).Clone(), Icon)
        Try : DestroyIcon(hIcon) : Catch : End Try
    End Sub
End Class
