Imports CrypKeyManagement

''' <summary>The main window's jobs, through the program's own forms and the refusing engine.</summary>
Public Class MainWindowTests

    <Fact>
    Sub Start_OpensOnTheSavedLicenceFolderWithBannerAndModules()
        Dim folder As String = NewFolder()
        SaveSetting(ProductName, "Paths", "LicenseFileDirectory", folder)
        Dim main As FRM_CrypKeyManager = StartProgram()
        Assert.Equal(folder, main.TXT_SourcePath.Text)
        Assert.NotNull(main.PIC_Banner.Image)
        Assert.Equal([Enum].GetValues(GetType(Crypkey.eModuleName)).Length, main.CBO_Module.Items.Count)
    End Sub

    <Fact>
    Sub SiteCode_IsShownKeptAndWrittenToCK_SiteCode()
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = LicenceFolder(NewFolder("licence"))
        main.BTN_SiteCode.PerformClick()
        Assert.NotEqual("", main.TXT_SiteCode.Text)
        Assert.Equal(main.TXT_SiteCode.Text, CrypKeyModule.gSiteCode)
        Dim codeFile As String = Path.Combine(Path.GetDirectoryName(GetType(FRM_CrypKeyManager).Assembly.Location), "CK_SiteCode.txt")
        Assert.Equal(main.TXT_SiteCode.Text, File.ReadAllText(codeFile))
    End Sub

    <Theory>
    <InlineData("AFT_CK.Lic", "LIC file does not exist")>
    <InlineData("AFT_CK.CLF", "CLF file does not exist")>
    <InlineData("crp32002.ngn", "NGN file does not exist")>
    Sub SiteCode_FolderLackingALicenceFileShowsNoCodeAndLogsWhy(ByVal missing As String, ByVal why As String)
        Dim folder As String = LicenceFolder(NewFolder("licence"))
        File.Delete(Path.Combine(folder, missing))
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.GetSiteCode(folder)
        Assert.Equal("", main.TXT_SiteCode.Text)
        Assert.Contains(why, CrypKeyModule.gError)
    End Sub

    <Fact>
    Sub ModuleInfo_ShowsTheRefusedLicenceAndWhy()
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = LicenceFolder(NewFolder("licence"))
        main.CBO_Module.SelectedItem = Crypkey.eModuleName.Titan
        main.BTN_ModuleInfo.PerformClick()
        Assert.Contains("Restriction: None" & vbCrLf & "Start Date: Undefined" & vbCrLf & "Allowed: -", main.TXT_ModuleInfo.Text)
        Assert.Contains("Not Authorized - ", main.TXT_ModuleInfo.Text)
    End Sub

    <Fact>
    Sub CheckOut_ShowsTheEnginesAnswer()
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = LicenceFolder(NewFolder("licence"))
        main.BTN_CheckOut.PerformClick()
        Assert.Equal(New CrypKeyCOM7Lib.CrypKeySDK7().ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKAuthError, -12), main.TXT_ModuleInfo.Text)
        main.TXT_SourcePath.Text = NewFolder("empty")
        main.BTN_CheckOut.PerformClick()
        Assert.Equal("INITCRYPKEY_NOT_CALLED", main.TXT_ModuleInfo.Text)
    End Sub

    <Fact>
    Sub Log_ShowsTheEngineLogAndOkClosesIt()
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = LicenceFolder(NewFolder("licence"))
        main.BTN_SiteCode.PerformClick()
        main.BTN_Log.PerformClick()
        Dim log As FRM_Log = Forms.FRM_Log
        Assert.True(log.Visible)
        Assert.Contains("CrypKey Initialized", log.RTB_Text.Text)
        log.BTN_OK.PerformClick()
        Assert.True(log.IsDisposed)
    End Sub
End Class
