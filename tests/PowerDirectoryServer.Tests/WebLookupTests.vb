''' <summary>
''' The internet reverse lookup of FindName (modPPL). The lookup code is downloaded and compiled at
''' run time, which can't be done here; the tests hand the lookup the assembly of its stand-in
''' (stubs/PolyPhoneLocator) the way Compile does, and give that a directory file.
''' </summary>
<Collection("PowerDirectoryServer")>
Public Class WebLookupTests

    Public Sub New()
        WebTestData.Load()
        IO.Directory.CreateDirectory(appPathData)
        IO.File.WriteAllText(appPathData & "PolyPhoneLocator.txt", "Alice Web,+4930123456,1 Web Street Berlin,DE,2026-01-01,Directory" & vbCrLf)
        SettingsBS.strCountryCode = "49"
        SettingsBS.IntWebLookup = True
        SettingsBS.IntWebTimeOut = 10
        SettingsBS.IntWebLookupBook = ""
        SettingsBS.LookupSubstringvar = False
        modPPL.gAssembly = GetType(PolyPhoneLocatorService).Assembly
        modPPL.arrCacheOK.Clear()
        modPPL.arrCacheNOK.Clear()
    End Sub

    <Fact>
    Public Sub UnknownCaller_IsFoundOnTheWebAndBothCachesSurviveARestart()
        Dim hit As AllPhoneBooks.strucPhonebookData = CType(FindName("+4930123456")(0), AllPhoneBooks.strucPhonebookData)
        Assert.Equal("Alice Web", hit.Name)
        Assert.Equal("Internet", hit.DataWebSource)
        Assert.Empty(FindName("+4930999999"))
        Assert.Equal(1, modPPL.arrCacheOK.Count)
        Assert.Equal(1, modPPL.arrCacheNOK.Count)

        MainEnd()
        modPPL.arrCacheOK.Clear()
        modPPL.arrCacheNOK.Clear()
        LoadVBCode()
        Assert.Equal("Alice Web", CType(modPPL.arrCacheOK.Values.Cast(Of Object).First, clsNavigate.clsContact).NameTotal)
        Assert.Equal(1, modPPL.arrCacheNOK.Count)
    End Sub

    <Fact>
    Public Sub CachedNumbers_AreAnsweredFromTheCacheWithoutAskingTheWeb()
        FindName("+4930123456")
        FindName("+4930999999")
        IO.File.WriteAllText(appPathData & "PolyPhoneLocator.txt", "Bob Other,+4930123456,,DE,,Directory" & vbCrLf & "Carol New,+4930999999,,DE,,Directory" & vbCrLf)
        Assert.Equal("Alice Web", CType(FindName("+4930123456")(0), AllPhoneBooks.strucPhonebookData).Name)
        Assert.Empty(FindName("+4930999999"))
        ' a manual search asks the web again
        Assert.Equal("Carol New", CType(FindName("+4930999999", True)(0), AllPhoneBooks.strucPhonebookData).Name)
    End Sub

End Class
