''' <summary>
''' The rules the jobs rest on: number preparation, the multi-number check, the INI round trip and
''' the parsing of the search reply.
''' </summary>
Public Class PDCommonRules

    <Fact>
    Public Sub PrepareNumber_NormalisesByTheServersNumberingPlan()
        modOLAddIn.ServerSettingsINI = New clsServerSettingsINI With {.strCountryCode = "49", .strPredigitsInternational = "00", .strPredigitsNational = "0", .strAreaCode = "89", .strLineAccess = "0", .intMaxDigitInternalNumber = 4, .EmergencyListvar = "112,110"}
        Dim business = Function(n As String) modOLAddIn.prepare_number("", New modDefinitions.strucPhonebookData With {.Number = n, .Attribute = modDefinitions.enumAttribute.Business})
        ' own area: area code dropped, line access added
        Assert.Equal("01234", business("+49 89 1234"))
        ' other area of the own country: national form
        Assert.Equal("00305555", business("+49 30 5555"))
        ' abroad: international form
        Assert.Equal("000331234", business("+33 1234"))
        ' internal short number, by "@" prefix
        Assert.Equal("4711", modOLAddIn.prepare_number("@4711"))
        ' text from the clipboard has no attribute: only the blanks go
        Assert.Equal("+49891234", modOLAddIn.prepare_number("+49 89 1234"))
        ' an emergency number counts as business
        Assert.Equal("0112", modOLAddIn.prepare_number("112"))
        Assert.Equal("", modOLAddIn.prepare_number(""))
    End Sub

    <Fact>
    Public Sub HasMoreNumbers_OnlyFromTwoLabelledNumbersOn()
        Dim hasMore = Function(t As String) CBool(GetType(PDCommon).Assembly.GetType("PowerDirectoryCommon.modOLAddIn").GetMethod("HasMoreNumbers", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).Invoke(Nothing, {t}))
        Assert.False(hasMore("0891234"))
        Assert.False(hasMore("Meier" & vbCr & "Office:0891234"))
        Assert.False(hasMore("Meier" & vbCr & "Office:0891234" & vbCr & "no colon 01701234"))
        Assert.True(hasMore("Meier" & vbCr & "Office:0891234" & vbCr & "Mobile:01701234"))
        modOLAddIn.SearchResultWindow.Dispose()
    End Sub

    <Fact>
    Public Sub Ini_RoundTripKeepsEveryKeyAndSkipsComments()
        Reset()
        modOLAddIn.SettingsINI = New clsSettingsINI With {.Device = "4711", .Server = "pd:8080", .DialMethod = 6, .DialParams = "http://x/?a=PHONENUMBER&b=c", .PBXServer = "pbx", .hotkeycodevar = "F9", .hotkeyshiftvar = 0, .hotkeycodeclearvar = "F10", .hotkeyshiftclearvar = 0, .hotkeycodesearchvar = "F11", .hotkeyshiftsearchvar = 2, .DetectServerAddress = "127.0.0.1"}
        modOLAddIn.Write_INI()
        File.AppendAllText(IniFile, "; Server=comment" & vbCrLf & "REM Device=comment" & vbCrLf)
        modOLAddIn.SettingsINI = New clsSettingsINI
        modOLAddIn.Read_INI()
        With modOLAddIn.SettingsINI
            Assert.Equal({"4711", "pd:8080", "6", "http://x/?a=PHONENUMBER&b=c", "pbx", "F9", "0", "F10", "0", "F11", "2", "127.0.0.1"},
                         {.Device, .Server, CStr(.DialMethod), .DialParams, .PBXServer, .hotkeycodevar, CStr(.hotkeyshiftvar), .hotkeycodeclearvar, CStr(.hotkeyshiftclearvar), .hotkeycodesearchvar, CStr(.hotkeyshiftsearchvar), .DetectServerAddress})
        End With
    End Sub

    <Fact>
    Public Sub SearchReply_ParsesCaseInsensitiveAndDropsItemsWithoutName()
        modOLAddIn.DisplayResult("<XML><item><NAME>Meier, Anna</NAME><number>0891234</number><NumberToDial>1234</NumberToDial><Attribute>3</Attribute><Company>ACME</Company></item><Item><Number>0895678</Number></Item><Error>partly</Error></XML>", New Point(-1, -1), modDefinitions.enumDisplayStyle.NORMAL, "Meier", "")
        Dim items = modOLAddIn.SearchResultWindow.oList
        Assert.Single(items)
        Assert.Equal({"Meier, Anna", "0891234", "1234", "ACME"}, {items(0).Name, items(0).Number, items(0).NumberToDial, items(0).Company})
        Assert.Equal(modDefinitions.enumAttribute.Mobile, items(0).Attribute)
        modOLAddIn.DisplayResult("not xml", New Point(-1, -1), modDefinitions.enumDisplayStyle.NORMAL, "Meier", "")
        Assert.Empty(modOLAddIn.SearchResultWindow.oList)
        modOLAddIn.SearchResultWindow.Dispose()
    End Sub
End Class
