' Tests drive the main window as a user would. StartProgram sets the command line and rebuilds
' every default form instance, so no test sees another's windows. Answerer closes message boxes
' and clicks dialog buttons while a modal call waits, and keeps each message box text in Said.
' Each test builds its own temporary licence folder with LicenceFolder and WriteClf. The engine
' refuses every authorization, site key and check-out, so the tests assert what the program shows
' for those refusals.
Imports CrypKeyManagement

''' <summary>The main window's jobs, through the program's own forms and the refusing engine.</summary>
Public Class MainWindowTests

    <Fact>
    Sub Start_OpensOnTheSavedLicenceFolderWithBannerAndModules()
        Dim folder As String = NewFolder()
        ' Load reads LicenseFileDirectory, so the setting must be saved before StartProgram for
        ' the window to open on this folder.
        SaveSetting(ProductName, "Paths", "LicenseFileDirectory", folder)
        Dim main As FRM_CrypKeyManager = StartProgram()
        Assert.Equal(folder, main.TXT_SourcePath.Text)
        Assert.NotNull(main.PIC_Banner.Image)
        Assert.Equal([Enum].GetValues(GetType(Crypkey.eModuleName)).Length, main.CBO_Module.Items.Count)
    End Sub

    <Fact>
    Sub Browse_PutsThePickedFolderInSavesItAndReadsItsSiteCode()
        Dim folder As String = LicenceFolder(NewFolder("licence"))
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = folder
        ' Browse opens its folder dialog on TXT_SourcePath.Text, so clicking that modal form's
        ' AcceptButton at once picks the same folder, as the first assertion checks.
        Using New Answerer(Function(f) TryCast(f.AcceptButton, Button))
            main.BTN_Browse.PerformClick()
        End Using
        Assert.Equal(folder, main.TXT_SourcePath.Text)
        Assert.Equal(folder, GetSetting(ProductName, "Paths", "LicenseFileDirectory"))
        Assert.NotEqual("", main.TXT_SiteCode.Text)
    End Sub

    <Fact>
    Sub SiteCode_IsShownKeptAndWrittenToCK_SiteCode()
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = LicenceFolder(NewFolder("licence"))
        main.BTN_SiteCode.PerformClick()
        Assert.NotEqual("", main.TXT_SiteCode.Text)
        Assert.Equal(main.TXT_SiteCode.Text, CrypKeyModule.gSiteCode)
        ' CK_SiteCode.txt is looked for beside the program's assembly, not in the licence folder.
        Dim codeFile As String = Path.Combine(Path.GetDirectoryName(GetType(FRM_CrypKeyManager).Assembly.Location), "CK_SiteCode.txt")
        Assert.Equal(main.TXT_SiteCode.Text, File.ReadAllText(codeFile))
    End Sub

    <Theory>
    <InlineData("AFT_CK.Lic", "LIC file does not exist")>
    <InlineData("AFT_CK.CLF", "CLF file does not exist")>
    <InlineData("crp32002.ngn", "NGN file does not exist")>
    Sub SiteCode_FolderLackingALicenceFileShowsNoCodeAndLogsWhy(ByVal missing As String, ByVal why As String)
        Dim folder As String = LicenceFolder(NewFolder("licence"))
        ' Each case deletes just one of the files that LicenceFolder and WriteClf wrote.
        ' GetSiteCode clears TXT_SiteCode first, so an empty box shows that no code was produced.
        File.Delete(Path.Combine(folder, missing))
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.GetSiteCode(folder)
        Assert.Equal("", main.TXT_SiteCode.Text)
        Assert.Contains(why, CrypKeyModule.gError)
    End Sub

    <Fact>
    Sub Activate_SendsTheClfSiteKeyWhenItsSiteCodeIsTheFolders()
        Dim folder As String = LicenceFolder(NewFolder("licence"))
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.GetSiteCode(folder)
        ' The CLF gets the site code just read for this folder, so SaveSiteKeyFromPath skips the
        ' dialog and passes the CLF key straight to SaveSiteKey. That returns -3, giving the one
        ' expected message.
        WriteClf(folder, main.TXT_SiteCode.Text, "ABCDEFGHIJKLMNOPQRSTUVWXYZ", "LICENSE-7")
        main.TXT_SourcePath.Text = folder
        Using answers As New Answerer()
            main.BTN_Activate.PerformClick()
            Assert.Equal({"Site Key not saved - " & New CrypKeyCOM7Lib.CrypKeySDK7().ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKSiteKeyError, -3)}, answers.Said)
        End Using
    End Sub

    <Fact>
    Sub Activate_AsksForASiteKeyOfAtLeast26CharactersWhenTheClfSiteCodeDiffers()
        Dim folder As String = LicenceFolder(NewFolder("licence"))
        WriteClf(folder, "1111 2222", "ABCDEFGHIJKLMNOPQRSTUVWXYZ", "LICENSE-7")
        Dim main As FRM_CrypKeyManager = StartProgram()
        Dim shown As String = ""
        Dim message As String = ""
        ' The first step enters a short key and clicks OK; the dialog answers with a message box
        ' and stays open. The second step then enters 26 characters and clicks OK, which the
        ' engine still refuses.
        Using answers As New Answerer(
                Function(f)
                    Dim dlg As FRM_AutoActivate = CType(f, FRM_AutoActivate)
                    shown = String.Join("|", dlg.TXT_CurrentPath.Text, dlg.TXT_SiteCode.Text, dlg.TXT_CurrentPathSiteCode.Text, dlg.TXT_LicenseID.Text)
                    dlg.TXT_AFTSiteKey.Text = "TOO SHORT"
                    Return dlg.BTN_OK
                End Function,
                Function(f)
                    CType(f, FRM_AutoActivate).TXT_AFTSiteKey.Text = "12345678901234567890123456"
                    Return CType(f, FRM_AutoActivate).BTN_OK
                End Function)
            main.SaveSiteKeyFromPath(folder, message)
            Assert.Equal({"SiteKey must be 26 charcters"}, answers.Said)
        End Using
        ' The dialog shows, in order, the path, the CLF's site code, the folder's own site code
        ' and the licence ID.
        Assert.Equal(String.Join("|", folder, "1111 2222", CrypKeyModule.gSiteCode, "LICENSE-7"), shown)
        Assert.StartsWith("Site Key not saved - ", message)
        Assert.True(main.Enabled)
    End Sub

    <Fact>
    Sub Activate_CancelledSiteKeySavesNothing()
        Dim folder As String = LicenceFolder(NewFolder("licence"))
        Dim main As FRM_CrypKeyManager = StartProgram()
        Dim message As String = ""
        ' LicenceFolder's CLF holds the site code "0000 0000", two groups, while GetSiteCode
        ' yields six groups of four hex digits. The codes never match, so the dialog always opens
        ' here.
        Using New Answerer(Function(f) CType(f, FRM_AutoActivate).BTN_Cancel)
            main.SaveSiteKeyFromPath(folder, message)
        End Using
        Assert.Equal("No Site Key was entered; nothing was saved.", message)
    End Sub

    <Fact>
    Sub ControlFolderStart_UpdatesItsControlAftAndClosesTheProgram()
        Dim app As String = NewFolder("app")
        Dim licence As String = LicenceFolder(Path.Combine(app, "licence"))
        File.WriteAllText(Path.Combine(app, "control.aft"), "[SEARCH PATHS]" & vbCrLf & "CrypKeyPath = C:\old" & vbCrLf)
        Using answers As New Answerer()
            ' With app as the argument, Load runs RunDiagnostics, which should leave the search
            ' window showing.
            Dim main As FRM_CrypKeyManager = StartProgram(app)
            Dim search As FRM_LicenseSearch = Forms.FRM_LicenseSearch
            Assert.True(search.Visible)
            search.BTN_Update.PerformClick()
            Assert.Contains("Please re-start", answers.Said.Last())
            Assert.True(main.IsDisposed)
        End Using
        Dim lines As String() = File.ReadAllLines(Path.Combine(app, "control.aft"))
        ' Blank lines are skipped; only CrypKeyPath should change, to the licence subfolder.
        Assert.Equal({"[SEARCH PATHS]", "CrypKeyPath = " & licence}, lines.Where(Function(l) l <> ""))
    End Sub

    <Fact>
    Sub ModuleInfo_ShowsTheRefusedLicenceAndWhy()
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = LicenceFolder(NewFolder("licence"))
        main.CBO_Module.SelectedItem = Crypkey.eModuleName.Titan
        main.BTN_ModuleInfo.PerformClick()
        ' SetModule is refused, so the fields keep their defaults and the log line follows them.
        Assert.Contains("Restriction: None" & vbCrLf & "Start Date: Undefined" & vbCrLf & "Allowed: -", main.TXT_ModuleInfo.Text)
        Assert.Contains("Not Authorized - ", main.TXT_ModuleInfo.Text)
    End Sub

    <Fact>
    Sub CheckOut_ShowsTheEnginesAnswer()
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = LicenceFolder(NewFolder("licence"))
        ' The engine's CheckOutModule returns -1000 + -12 = -1012; below -1000, its last two
        ' digits are read as authorization error 12.
        main.BTN_CheckOut.PerformClick()
        Assert.Equal(New CrypKeyCOM7Lib.CrypKeySDK7().ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKAuthError, -12), main.TXT_ModuleInfo.Text)
        ' An empty folder has no licence file, so the session never starts and the engine returns
        ' INITCRYPKEY_NOT_CALLED, shown by that name.
        main.TXT_SourcePath.Text = NewFolder("empty")
        main.BTN_CheckOut.PerformClick()
        Assert.Equal("INITCRYPKEY_NOT_CALLED", main.TXT_ModuleInfo.Text)
    End Sub

    <Fact>
    Sub Log_ShowsTheEngineLogAndOkClosesIt()
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = LicenceFolder(NewFolder("licence"))
        ' Reading a site code first starts the engine, so its log holds an initialization entry.
        main.BTN_SiteCode.PerformClick()
        main.BTN_Log.PerformClick()
        Dim log As FRM_Log = Forms.FRM_Log
        Assert.True(log.Visible)
        Assert.Contains("CrypKey Initialized", log.RTB_Text.Text)
        log.BTN_OK.PerformClick()
        Assert.True(log.IsDisposed)
    End Sub
End Class
