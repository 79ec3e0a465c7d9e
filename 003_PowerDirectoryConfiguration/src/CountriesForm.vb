' Lists countries with flag icons and closes on Escape. On load it sets a localized title, calls
' LoadVBCode, then, if gAssembly is set, takes the second comma-separated field of GetParamMain's
' result as the country list.
Imports System.Windows.Forms
Public Class CountriesForm

    Private Sub CountriesForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub CountriesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMainList As String
        Dim sCountryList() As String

        Me.Cursor = Cursors.WaitCursor
        Try
            Me.Text = arrRes(SettingsBS.resvar, 1787)
        Catch ex As Exception
        End Try
        Try
            LoadVBCode()
            If Not gAssembly Is Nothing Then
                strMainList = GetParamMain()
                sCountryList = Split(strMainList, ",")
                ' Fewer than two fields makes this index fail; the empty Catch leaves the list
                ' unfilled.
                fillCountryItemsListView(sCountryList(1))
            End If
        Catch
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub fillCountryItemsListView(ByVal strCountryList As String)

        Dim cntEntry As Integer = 0
        Dim sCountryArray() As String
        Dim sCountry() As String
        Dim n As Integer
        Dim listViewItem As ListViewItem
        Dim imgVar As System.Drawing.Image

        Try
            ' Entries are slash-separated; for an entry "A B C", the flag comes from "B".
            sCountry = Split(strCountryList, "/")
            ListView1.Items.Clear()
            ImageListCountry.Images.Clear()
            For n = 0 To UBound(sCountry)
                Try
                    sCountryArray = Split(sCountry(n), " ")
                    imgVar = getFlag(sCountryArray(1).Trim)
                    ' If getFlag fails, the item is still added, but its "FLAG" key has no image,
                    ' so it shows no icon.
                    ImageListCountry.Images.Add(CStr("FLAG" & n), imgVar)
                Catch
                End Try
                listViewItem = New ListViewItem
                listViewItem.Text = CStr(CStr(sCountry(n)))
                listViewItem.ImageKey = "FLAG" & n
                ListView1.Items.Add(listViewItem)
            Next n
        Catch
        End Try
    End Sub

End Class
