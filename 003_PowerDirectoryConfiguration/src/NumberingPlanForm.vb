''' <summary>
''' Edits the shared interim dial number plan held on Departments through a dialog. On load, labels
''' are localised from arrRes using SettingsBS.resvar, and the plan's fields are copied into the
''' controls. On closing, a fresh plan is built from the controls. The Close button only calls
''' Close, so the FormClosing handler saves the edits however the form is closed. The two
''' access-delivered items map index 0 to boolCutAccessCode False and index 1 to True in both
''' directions. Exceptions in either handler are swallowed, so a partly filled form or plan can
''' remain.
''' </summary>
Public Class NumberingPlanForm

   Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
      Me.Close()
   End Sub

   Private Sub NumberingPlanForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
      Try
         ' Closing always replaces the plan with a new clsDialNumberPlan, so any field not copied
         ' below keeps that class's defaults. An empty or non-numeric max-digits entry leaves that
         ' field at its default, and the remaining fields are still copied.
         Departments.InterimNumberPlan = New clsDialNumberPlan
         Departments.InterimNumberPlan.strLineAccess = Me.Numberingplan_txtAccess.Text
         Departments.InterimNumberPlan.strAreaCode = Me.Numberingplan_txtArea.Text
         Departments.InterimNumberPlan.strAreaCodeAlternative = Me.Numberingplan_txtArea2.Text
         Departments.InterimNumberPlan.strPredigitsNational = Me.Numberingplan_txtNational.Text
         Departments.InterimNumberPlan.strPredigitsInternational = Me.Numberingplan_txtInternational.Text
         Try
            ' CInt accepts decimal text and rounds half to even, so "4.5" stores 4 and "5.5"
            ' stores 6.
            Departments.InterimNumberPlan.intMaxDigitInternalNumber = CInt(Me.Numberingplan_txtMaxDigits.Text)
         Catch
         End Try
         Departments.InterimNumberPlan.strCountryCodeName = Me.Numberingplan_cboCountry.Text
         Try
            ' The country code is the last space-separated token of the combo text with any "+"
            ' removed, so "Country +49" gives "49". Text without spaces is used whole.
            Dim tmpCountryCode As String = Me.Numberingplan_cboCountry.Text.Trim
            Dim tmpArr() As String = tmpCountryCode.Split(New Char() {" "c})
            Departments.InterimNumberPlan.strCountryCode = tmpArr(tmpArr.Length - 1).Trim
            Departments.InterimNumberPlan.strCountryCode = Departments.InterimNumberPlan.strCountryCode.Replace("+", "")
         Catch
         End Try
         ' Only index 1 sets the flag. Index 0, or no selection (-1), stores False.
         If Me.Numberingplan_cboAccessDelivered.SelectedIndex = 1 Then
            Departments.InterimNumberPlan.boolCutAccessCode = True
         Else
            Departments.InterimNumberPlan.boolCutAccessCode = False
         End If
      Catch
      End Try
   End Sub

   Private Sub NumberingPlanForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Try
         NumberingPlan_grpNumbers.Text = ""
         Me.Numberingplan_lblAccess.Text = arrRes(SettingsBS.resvar, 231) & ":"
         Me.Numberingplan_lblCountry.Text = arrRes(SettingsBS.resvar, 236) & ":"
         Me.Numberingplan_lblInternational.Text = arrRes(SettingsBS.resvar, 232) & ":"
         Me.Numberingplan_lblNational.Text = arrRes(SettingsBS.resvar, 233) & ":"
         Me.Numberingplan_lblArea.Text = arrRes(SettingsBS.resvar, 234) & ":"
         Me.Numberingplan_lblArea2.Text = arrRes(SettingsBS.resvar, 235) & ":"
         Me.Numberingplan_lblMaxDigits.Text = arrRes(SettingsBS.resvar, 237) & ":"
         Me.Numberingplan_lblAccessDelivered.Text = arrRes(SettingsBS.resvar, 239) & ":"
         Try
            Me.Numberingplan_cboAccessDelivered.Items.Clear()
            ' Item 0 comes from resource 34 and item 1 from resource 33, with "&" mnemonic markers
            ' stripped. This order must match the index test in FormClosing and the Items lookups
            ' below.
            Me.Numberingplan_cboAccessDelivered.Items.Add(arrRes(SettingsBS.resvar, 34).Replace("&", ""))
            Me.Numberingplan_cboAccessDelivered.Items.Add(arrRes(SettingsBS.resvar, 33).Replace("&", ""))
         Catch
         End Try
         Me.cmdClose.Text = arrRes(SettingsBS.resvar, 32)
      Catch
      End Try
      Try
         Me.Numberingplan_txtAccess.Text = Departments.InterimNumberPlan.strLineAccess
         Me.Numberingplan_txtArea.Text = Departments.InterimNumberPlan.strAreaCode
         Me.Numberingplan_txtArea2.Text = Departments.InterimNumberPlan.strAreaCodeAlternative
         Me.Numberingplan_txtNational.Text = Departments.InterimNumberPlan.strPredigitsNational
         Me.Numberingplan_txtInternational.Text = Departments.InterimNumberPlan.strPredigitsInternational
         Me.Numberingplan_txtMaxDigits.Text = CStr(Departments.InterimNumberPlan.intMaxDigitInternalNumber)
         ' The country list is filled only while the combo holds fewer than 200 entries, so a
         ' combo already holding that many is not filled again.
         If Numberingplan_cboCountry.Items.Count < 200 Then FillCountryCode(Me.Numberingplan_cboCountry)
         Me.Numberingplan_cboCountry.Text = Departments.InterimNumberPlan.strCountryCodeName
         If Departments.InterimNumberPlan.boolCutAccessCode = True Then
            ' Items(1) needs both items added above. If that step failed, this throws and is
            ' caught, and the combo stays unset.
            Me.Numberingplan_cboAccessDelivered.Text = CStr(Me.Numberingplan_cboAccessDelivered.Items(1))
         Else
            Me.Numberingplan_cboAccessDelivered.Text = CStr(Me.Numberingplan_cboAccessDelivered.Items(0))
         End If
      Catch ex As Exception

      End Try
   End Sub
End Class
