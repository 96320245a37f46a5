Imports System.Reflection
Imports CrypKeyManagement

''' <summary>License Search's jobs, from the main window's Search.</summary>
Public Class LicenseSearchTests

    <Fact>
    Sub Search_FillsOneRowPerLicenceFolderFoundBelowTheRoot()
        Dim root As String = NewFolder()
        Dim full As String = LicenceFolder(Path.Combine(root, "a", "full"))
        Dim noClf As String = LicenceFolder(Path.Combine(root, "b", "c", "noclf"), withoutClf:=True)
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = root
        main.BTN_Search.PerformClick()
        Dim rows As Dictionary(Of String, String) = Forms.FRM_LicenseSearch.GRD_Diag.Rows.Cast(Of DataGridViewRow)().ToDictionary(
            Function(r) CStr(r.Cells(0).Value), Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell)().Skip(1).Select(Function(c) c.Value)))
        Assert.Equal(2, rows.Count)
        Assert.Equal("Yes,Yes,Yes,No", rows(full))
        Assert.Equal("Yes,Yes,No,No", rows(noClf))
    End Sub

    <Fact>
    Sub DoubleClick_LoadsTheClickedFolderIntoTheMainWindow()
        Dim root As String = NewFolder()
        Dim found As String() = {LicenceFolder(Path.Combine(root, "a")), LicenceFolder(Path.Combine(root, "b"))}
        Dim main As FRM_CrypKeyManager = StartProgram()
        main.TXT_SourcePath.Text = root
        main.BTN_Search.PerformClick()
        Dim search As FRM_LicenseSearch = Forms.FRM_LicenseSearch
        Dim clicked As String = CStr(search.GRD_Diag.Item(0, 1).Value)
        search.GRD_Diag.CurrentCell = search.GRD_Diag.Item(0, 1)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(search.GRD_Diag, {New DataGridViewCellEventArgs(0, 1)})
        Assert.Contains(clicked, found)
        Assert.Equal(clicked, main.TXT_SourcePath.Text)
        Assert.Equal(clicked, GetSetting(ProductName, "Paths", "LicenseFileDirectory"))
        Assert.NotEqual("", main.TXT_SiteCode.Text)
        Assert.True(search.IsDisposed)
    End Sub

    ''' <summary>
    ''' UpdateControlAFT is called directly here, so the program is started without arguments and no
    ''' search runs first.
    ''' </summary>
    <Fact>
    Sub UpdateControlAft_ReplacesTheCrypKeyPathUnderSearchPaths()
        Dim control As String = Path.Combine(NewFolder(), "control.aft")
        File.WriteAllLines(control, {"[GENERAL]", "Name = Arrow", "[SEARCH PATHS]", "CrypKeyPath = C:\old", "DataPath = C:\data", "[OTHER]", "CrypKeyPath = keep"})
        StartProgram()
        Using answers As New Answerer()
            Forms.FRM_LicenseSearch.UpdateControlAFT(control, "/srv/licence")
            Assert.Equal({control & " updated."}, answers.Said)
        End Using
        Assert.Equal({"[GENERAL]", "Name = Arrow", "[SEARCH PATHS]", "DataPath = C:\data", "CrypKeyPath = /srv/licence", "[OTHER]", "CrypKeyPath = keep"}, File.ReadAllLines(control))
    End Sub
End Class
