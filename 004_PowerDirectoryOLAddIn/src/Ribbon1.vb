' Builds the ribbon XML for a "Power Directory" tab in Outlook and answers the ribbon callbacks
' that the XML names. GetCustomUI runs once for each ribbon ID. It enables the route and latitude
' buttons only in contact inspectors, and shows the profile button only in appointment inspectors
' when the dial method is BACKSTAGE. Ribbon_Load stores the IRibbonUI both in the ribbon field and
' in the shared gobjRibbon. Most button handlers reload settings with Read_INI, stop if
' CheckAddInLicense fails, clear the message area with ErrorDisplay and then pass control to a
' shared routine. The image and label callbacks read shared state such as isError, LabelText and
' LabelPic.
Imports System.Reflection
Imports System.IO
Imports Microsoft.Office.Core
Imports System.Text
Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core


''' <summary>
''' Office finds GetCustomUI and every callback named in the XML (onAction, getImage, getLabel,
''' getText, onChange, onLoad) through COM by its name, so renaming a public method breaks the
''' attribute that points to it.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Ribbon1
    Implements Office.IRibbonExtensibility
    ''' <summary>
    ''' Stays Nothing until Office has loaded the markup and called Ribbon_Load.
    ''' </summary>
    Public ribbon As Office.IRibbonUI
    ''' <summary>
    ''' Labels and screentips come from arrRes(res, n) and pass through FormatXML before they are
    ''' put inside attribute quotes. If anything throws while the markup is built, custom stays
    ''' empty and Office gets an empty string for that ribbon ID.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI

        Dim xml As New StringBuilder
        Dim custom As String = ""
        Dim btRoute As String = "true"
        Dim btProfile As String = "true"

        ' Disable the custom Route and Latitude Buttons if the context is not a contact item
        Select Case ribbonID
            ' For example, a mail inspector falls to Case Else, gets "false", and both the route
            ' and latitude buttons appear greyed out.
            Case "Microsoft.Outlook.Contact"
                btRoute = "true"
            Case Else
                btRoute = "false"
        End Select


        ' Hide Profile Button when not in a appointment item
        Select Case ribbonID
            Case "Microsoft.Outlook.Appointment"
                ' Both conditions must hold: an appointment inspector whose dial method is not
                ' BACKSTAGE still hides the button.
                If SettingsINI.DialMethod = SetupForm.enumDialMethod.BACKSTAGE Then
                    btProfile = "true"
                Else
                    btProfile = "false"
                End If

            Case Else
                btProfile = "false"
        End Select

        Try
            xml.AppendLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            ' The onLoad name must match Ribbon_Load exactly, or the ribbon reference is never
            ' stored.
            xml.AppendLine("<customUI xmlns=""http://schemas.microsoft.com/office/2006/01/customui"" onLoad=""Ribbon_Load"">")
            xml.AppendLine("  <ribbon startFromScratch=""false"">")
            xml.AppendLine("    <tabs>")

            xml.AppendLine("      <tab id=""TabPowerDirectory"" getLabel=""getRibbonLabel"" visible=""true"">")
            xml.AppendLine("        <group id=""PowerDirectory""")
            xml.AppendLine("               label=""Power Directory"">")

            ' Resource index pairs (label, screentip): dial 1/2, large search 3/4, list 5/6,
            ' profile 7/8, route 11/12, latitude 13/14; the small search button uses only 10.
            xml.AppendLine("          <button id=""btDial"" size=""large"" label=""" & FormatXML(arrRes(res, 1)) & """ getImage=""getImageDial"" screentip=""" & FormatXML(arrRes(res, 2)) & """ onAction=""ClickOnDial"" />")
            xml.AppendLine("             <button id=""btSearch2""   label=""" & FormatXML(arrRes(res, 3)) & """ size=""large""  imageMso = ""ZoomPrintPreviewExcel"" screentip=""" & FormatXML(arrRes(res, 4)) & """  onAction=""ClickOnSearch"" />")

            ' The btRoute string goes into the XML literally, so it must stay "true" or "false",
            ' the only values the schema accepts; it drives both route and latitude.
            xml.AppendLine("             <button id=""btRoute"" enabled=""" & btRoute & """ label=""" & FormatXML(arrRes(res, 11)) & """ size=""large"" getImage = ""getImageRoute"" screentip=""" & FormatXML(arrRes(res, 12)) & """  onAction=""ClickOnRoute"" />")
            xml.AppendLine("             <button id=""btLatitude"" enabled=""" & btRoute & """ label=""" & FormatXML(arrRes(res, 13)) & """ size=""large"" getImage = ""getImageLatitude"" screentip=""" & FormatXML(arrRes(res, 14)) & """  onAction=""ClickOnLatitude"" />")
            ' Uses visible rather than enabled, so outside the allowed context the profile button
            ' is removed from view instead of greyed out.
            xml.AppendLine("             <button id=""btProfile"" visible=""" & btProfile & """ label=""" & FormatXML(arrRes(res, 7)) & """ size=""large"" getImage = ""getImageProfile"" screentip=""" & FormatXML(arrRes(res, 8)) & """  onAction=""ClickOnProfile"" />")

            xml.AppendLine("          <separator id=""sep1"" />")
            xml.AppendLine("            <button id=""btList"" label=""" & FormatXML(arrRes(res, 5)) & """ getImage=""getImageList"" screentip=""" & FormatXML(arrRes(res, 6)) & """ onAction=""ClickOnList"" />")

            xml.AppendLine("          <box boxStyle=""horizontal"" id=""Box1"">")
            ' getText always returns an empty string, and every edit is stored by ChangeEditText
            ' for the small search button to use.
            xml.AppendLine("             <editBox id=""MyEditBox"" getText=""getEditBoxText"" label=""Name or Number:""  onChange=""ChangeEditText""/>")

            ' The small search button calls ClickOnSearch2, which passes mode 1 to ClickSearch;
            ' the large one passes 0.
            xml.AppendLine("             <button id=""btSearch"" size=""normal"" imageMso = ""ZoomPrintPreviewExcel"" screentip=""" & FormatXML(arrRes(res, 10)) & """  onAction=""ClickOnSearch2"" />")


            xml.AppendLine("          </box>")

            xml.AppendLine("          <box boxStyle=""horizontal"" id=""Box2"">")


            ' The image and label are empty unless isError is true, so this box shows only error
            ' messages.
            xml.AppendLine("              <button id=""btMessage"" getImage=""getImageLabel"" />")
            xml.AppendLine("              <labelControl id=""lbMessage"" getLabel=""getLabelText"" />")

            xml.AppendLine("          </box>")
            xml.AppendLine("          <dialogBoxLauncher>")
            xml.AppendLine("               <button id=""Launcher1"" screentip=""My Launcher"" onAction=""MyLauncherMacro"" />")
            xml.AppendLine("           </dialogBoxLauncher>")

            xml.AppendLine("        </group>")
            xml.AppendLine("      </tab>")
            xml.AppendLine("    </tabs>")
            xml.AppendLine(" </ribbon>")
            xml.AppendLine("</customUI>")

            custom = xml.ToString

        Catch

        End Try

        Dim oStream As Object = Stream.Null

        Return custom

    End Function
    ''' <summary>
    ''' Clears the message area and then reuses ClickOnSetup; unlike most buttons, it does not read
    ''' the INI file or check the license.
    ''' </summary>
    Sub MyLauncherMacro(ByVal control As Office.IRibbonControl)
        ErrorDisplay(False, "", enumError.NONE, False)

        ClickOnSetup(control)
    End Sub

    ''' <summary>
    ''' Read_INI runs first so the license check and the dial use current settings; the text from
    ''' HotkeyPressed is passed unchanged to ClickDial.
    ''' </summary>
    Public Sub ClickOnDial(ByVal control As Office.IRibbonControl)

        Read_INI(Nothing)

        If CheckAddInLicense() = False Then Exit Sub

        ErrorDisplay(False, "", enumError.NONE, False)

        Dim strText As String = Nothing
        strText = HotkeyPressed()

        ClickDial(strText)

    End Sub


    Public Sub ClickOnList(ByVal control As Office.IRibbonControl)

        Read_INI(Nothing)

        If CheckAddInLicense() = False Then Exit Sub


        ErrorDisplay(False, "", enumError.NONE, False)
        ClickList(control)

    End Sub

    ''' <summary>
    ''' Both search handlers skip the license check and ErrorDisplay, and differ only in the mode
    ''' argument.
    ''' </summary>
    Public Sub ClickOnSearch(ByVal control As Office.IRibbonControl)

        Read_INI(Nothing)

        ClickSearch(control, 0)

    End Sub
    Public Sub ClickOnSearch2(ByVal control As Office.IRibbonControl)

        Read_INI(Nothing)

        ClickSearch(control, 1)

    End Sub
    Public Sub ClickOnMap(ByVal control As Office.IRibbonControl)

    End Sub


    Public Sub ClickOnProfile(ByVal control As Office.IRibbonControl)

        Read_INI(Nothing)

        If CheckAddInLicense() = False Then Exit Sub


        ErrorDisplay(False, "", enumError.NONE, False)
        ClickProfile(control)
    End Sub
    ''' <summary>
    ''' The casts have their own Try, so a context that is not a contact inspector leaves insp or
    ''' cItem as Nothing; the next block then throws on first use, and that exception is swallowed,
    ''' so no window opens.
    ''' </summary>
    Public Sub ClickOnRoute(ByVal control As Office.IRibbonControl)

        Dim Address As String
        Dim cItem As Outlook.ContactItem = Nothing
        Dim insp As Outlook.Inspector = Nothing
        Address = ""


        Read_INI(Nothing)

        If CheckAddInLicense() = False Then Exit Sub


        ErrorDisplay(False, "", enumError.NONE, False)
        Try
            insp = DirectCast(control.Context, Outlook.Inspector)
            cItem = DirectCast(insp.CurrentItem, Outlook.ContactItem)
        Catch ex As Exception

        End Try


        Try
            ' One shared BrowserWindow is reused, so the previous form is disposed before a new
            ' one replaces it.
            If BrowserWindow IsNot Nothing Then BrowserWindow.Dispose()
            BrowserWindow = Nothing

            BrowserWindow = New BrowserForm
            BrowserWindow.Size = New System.Drawing.Size(750, 750)
            ' Example: Left 100 and Width 800 give X = 100 + 800 / 2 - 375 = 125. Y is 20 pixels below
            ' the inspector top.
            BrowserWindow.Location = New System.Drawing.Point(CInt(insp.Left + insp.Width / 2 - BrowserWindow.Width / 2), insp.Top + 20)

            CorrectWindowsPosition(BrowserWindow)


            Address = cItem.BusinessAddress
            ' CR and LF are each replaced by a space, so "1 Main St" CR LF "Town" becomes "1 Main
            ' St  Town" with two spaces.
            Address = Address.Replace(vbCr, " ").Replace(vbLf, " ")

            BrowserWindow.Text = cItem.FullNameAndCompany & "          " & Address

            ' EscapeDataString percent-encodes the address, for example a space becomes %20. The
            ' host comes from SettingsINI.Server, and ShowDialog blocks until the user closes the
            ' window.
            BrowserWindow.WebBrowser.Navigate("http://" & SettingsINI.Server & "/?Command=Route&Address=" & System.Uri.EscapeDataString(Address))

            BrowserWindow.ShowDialog()

        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Works like ClickOnRoute, but sends Command=Latitude to the same server.
    ''' </summary>
    Public Sub ClickOnLatitude(ByVal control As Office.IRibbonControl)

        Dim Address As String
        Dim cItem As Outlook.ContactItem = Nothing
        Dim insp As Outlook.Inspector = Nothing
        Address = ""


        Read_INI(Nothing)

        If CheckAddInLicense() = False Then Exit Sub


        ErrorDisplay(False, "", enumError.NONE, False)
        Try
            insp = DirectCast(control.Context, Outlook.Inspector)
            cItem = DirectCast(insp.CurrentItem, Outlook.ContactItem)
        Catch ex As Exception

        End Try


        Try
            If BrowserWindow IsNot Nothing Then BrowserWindow.Dispose()
            BrowserWindow = Nothing

            BrowserWindow = New BrowserForm
            BrowserWindow.Size = New System.Drawing.Size(750, 750)
            BrowserWindow.Location = New System.Drawing.Point(CInt(insp.Left + insp.Width / 2 - BrowserWindow.Width / 2), insp.Top + 20)

            CorrectWindowsPosition(BrowserWindow)


            Address = cItem.BusinessAddress
            Address = Address.Replace(vbCr, " ").Replace(vbLf, " ")

            BrowserWindow.Text = cItem.FullNameAndCompany & "          " & Address

            BrowserWindow.WebBrowser.Navigate("http://" & SettingsINI.Server & "/?Command=Latitude&Address=" & System.Uri.EscapeDataString(Address))

            BrowserWindow.ShowDialog()

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Shell starts PDOpenSetup.exe with the argument Setup, minimized with focus, and does not
    ''' wait (Wait False, timeout -1). The path is joined directly, so appPath must end with a
    ''' directory separator; any failure is swallowed.
    ''' </summary>
    Public Sub ClickOnSetup(ByVal control As Office.IRibbonControl)
        Dim insp As Outlook.Inspector = Nothing


        ErrorDisplay(False, "", enumError.NONE, False)
        Try
            insp = DirectCast(control.Context, Outlook.Inspector)
        Catch

        End Try

        Try
            Shell(appPath & "PDOpenSetup.exe Setup", AppWinStyle.MinimizedFocus, False, -1)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Office passes the edit box's committed text, and keeping it in the shared SearchStringRibbon
    ''' makes it available to the search routines.
    ''' </summary>
    Public Sub ChangeEditText(ByVal control As Office.IRibbonControl, strText As String)

        SearchStringRibbon = strText

    End Sub

    ''' <summary>
    ''' The tab label is fixed and does not use the arrRes resources.
    ''' </summary>
    Public Function getRibbonLabel(ByVal ControlChars As Office.IRibbonControl) As String

        getRibbonLabel = "Power Directory"

    End Function
    Public Function getEditBoxText(ByVal ControlChars As Office.IRibbonControl) As String

        getEditBoxText = ""

    End Function

    ''' <summary>
    ''' Each getImage callback converts a resource picture through clsAxHost2; if that throws, it
    ''' returns Nothing and Office shows the control without an image.
    ''' </summary>
    Public Function getImageDial(ByVal ControlChars As Office.IRibbonControl) As stdole.IPictureDisp
        getImageDial = Nothing
        Try
            getImageDial = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.up)
        Catch

        End Try
    End Function
    Public Function getImageList(ByVal ControlChars As Office.IRibbonControl) As stdole.IPictureDisp
        getImageList = Nothing
        Try
            getImageList = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.list)
        Catch

        End Try

    End Function
    Public Function getImageSearch(ByVal ControlChars As Office.IRibbonControl) As stdole.IPictureDisp
        getImageSearch = Nothing
        Try
            getImageSearch = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.search)
        Catch

        End Try

    End Function
    Public Function getImageSetup(ByVal ControlChars As Office.IRibbonControl) As stdole.IPictureDisp
        getImageSetup = Nothing

        Try
            getImageSetup = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.gear)
        Catch

        End Try


    End Function
    Public Function getImageRoute(ByVal ControlChars As Office.IRibbonControl) As stdole.IPictureDisp
        getImageRoute = Nothing

        Try
            getImageRoute = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.map)
        Catch

        End Try


    End Function
    Public Function getImageLatitude(ByVal ControlChars As Office.IRibbonControl) As stdole.IPictureDisp
        getImageLatitude = Nothing

        Try
            getImageLatitude = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.latitude)
        Catch

        End Try


    End Function
    Public Function getImageProfile(ByVal ControlChars As Office.IRibbonControl) As stdole.IPictureDisp
        getImageProfile = Nothing
        Try
            getImageProfile = clsAxHost2.GetIPictureDispFromPicture(My.Resources.resAddIn.profile)
        Catch

        End Try

    End Function

    ''' <summary>
    ''' LabelPic is returned only while isError is true; otherwise Nothing clears the icon.
    ''' </summary>
    Public Function getImageLabel(ByVal ControlChars As Office.IRibbonControl) As stdole.IPictureDisp
        getImageLabel = Nothing

        Try
            If isError Then getImageLabel = LabelPic
        Catch

        End Try


    End Function
    ''' <summary>
    ''' Follows the same isError rule as getImageLabel, so the icon and the text appear and clear
    ''' together.
    ''' </summary>
    Public Function getLabelText(ByVal ControlChars As Office.IRibbonControl) As String

        If isError Then
            getLabelText = LabelText
        Else
            getLabelText = ""
        End If


    End Function

    ''' <summary>
    ''' Keeping the reference in gobjRibbon as well lets code outside this class reach the ribbon,
    ''' for example to refresh the message controls.
    ''' </summary>
    Public Sub Ribbon_Load(ByVal ribbonUI As Office.IRibbonUI)

        ribbon = ribbonUI
        gobjRibbon = ribbonUI

    End Sub
    ''' <summary>
    ''' Compares manifest resource names ordinally, ignoring case, and reads the first match to the
    ''' end as text; returns Nothing when no name matches.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As System.IO.StreamReader = New System.IO.StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        Return Nothing
    End Function
End Class
