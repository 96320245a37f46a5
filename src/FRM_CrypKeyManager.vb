''' <summary>
''' Main window. One Crypkey object serves every engine call; each job ends the engine after it.
''' </summary>
Public Class FRM_CrypKeyManager
    Private CK As New Crypkey

    ''' <summary>
    ''' The licence folder is the one LoadPath last saved, else the program's folder. An argument
    ''' is an application's folder holding control.aft: License Search then sets its CrypKeyPath.
    ''' </summary>
    Private Sub FRM_CrypKeyManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TXT_SourcePath.Text = GetSetting(Application.ProductName, "Paths", "LicenseFileDirectory", My.Application.Info.DirectoryPath)
        CBO_Module.DataSource = [Enum].GetValues(GetType(Crypkey.eModuleName))
        If My.Application.CommandLineArgs.Count > 0 Then
            FRM_LicenseSearch.RunDiagnostics(My.Application.CommandLineArgs(0), My.Application.CommandLineArgs(0))
        End If
    End Sub

    ''' <summary>
    ''' Starts the engine on spath. None when it can't start (gError holds the log), else SiteKey
    ''' when the licence is authorized and SiteCode when not. The caller ends the engine.
    ''' </summary>
    Friend Function InitializeAuthorize(ByVal spath As String, ByVal bGetSiteCode As Boolean) As AuthLevel
        If Not CK.InitCrypKey(spath) Then
            gError = CK.Message
            Return AuthLevel.None
        End If
        If bGetSiteCode Then gSiteCode = CK.CKObj.GetSiteCode()
        If CK.CKObj.GetAuthorization2(0) = 0 Then Return AuthLevel.SiteKey
        Return AuthLevel.SiteCode
    End Function

    Public Sub CKEndCrypKey()
        CK.EndCrypKey()
    End Sub

    ''' <summary>
    ''' Shows this computer's site code for spath and writes it to CK_SiteCode.txt. A folder the
    ''' engine can't start on shows none; the log tells why.
    ''' </summary>
    Public Sub GetSiteCode(ByVal spath As String)
        TXT_SiteCode.Text = ""
        If InitializeAuthorize(spath, True) <> AuthLevel.None Then
            TXT_SiteCode.Text = gSiteCode
            WriteSiteCodeToFile(gSiteCode)
            CKEndCrypKey()
        End If
    End Sub

    ''' <summary>
    ''' AFT_CK.CLF holds the licence's site code, site key and licence ID (fields 1, 2 and 3). Its
    ''' site key goes to the engine when its site code is the folder's own; else FRM_AutoActivate
    ''' asks for one, and a cancelled dialog saves nothing. sMessage says what became of the key.
    ''' </summary>
    Public Sub SaveSiteKeyFromPath(ByVal spath As String, ByRef sMessage As String)
        Dim sCLFSiteCode As String = GetBypassInfo(spath & "\AFT_CK.CLF", 1)
        Dim sSiteKey As String = GetBypassInfo(spath & "\AFT_CK.CLF", 2)
        Dim sLicenseID As String = GetBypassInfo(spath & "\AFT_CK.CLF", 3)
        Dim Retcode As Integer

        If InitializeAuthorize(spath, True) = AuthLevel.None Then
            sMessage = "CrypKey could not start in " & spath & vbNewLine & gError
            Exit Sub
        End If
        If sCLFSiteCode <> gSiteCode Then
            FRM_AutoActivate.TXT_CurrentPath.Text = spath
            FRM_AutoActivate.TXT_SiteCode.Text = sCLFSiteCode
            FRM_AutoActivate.TXT_CurrentPathSiteCode.Text = gSiteCode
            FRM_AutoActivate.TXT_LicenseID.Text = sLicenseID
            FRM_AutoActivate.TXT_AFTSiteKey.Text = ""
            FRM_AutoActivate.ShowDialog()
            sSiteKey = FRM_AutoActivate.TXT_AFTSiteKey.Text
        End If
        If sSiteKey = "" Then
            sMessage = "No Site Key was entered; nothing was saved."
        Else
            Retcode = CK.CKObj.SaveSiteKey(sSiteKey)
            If Retcode = 0 Then
                sMessage = "Site Key saved in " & spath
            Else
                sMessage = "Site Key not saved - " & CK.CKObj.ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKSiteKeyError, Retcode)
            End If
        End If
        CKEndCrypKey()
    End Sub

    Private Sub BTN_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Browse.Click
        Dim sPath As String = GetPathString(1, "Select the CrypKey License folder", TXT_SourcePath.Text)
        If sPath = "*/*Error" Then Exit Sub
        TXT_SourcePath.Text = sPath
        SaveSetting(Application.ProductName, "Paths", "LicenseFileDirectory", sPath)
        GetSiteCode(sPath)
    End Sub

    Private Sub BTN_SiteCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SiteCode.Click
        GetSiteCode(TXT_SourcePath.Text)
    End Sub

    Private Sub BTN_Activate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Activate.Click
        Dim CMessage As String
        SaveSiteKeyFromPath(TXT_SourcePath.Text, CMessage)
        MsgBox(CMessage)
    End Sub

    Private Sub BTN_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Search.Click
        FRM_LicenseSearch.RunDiagnostics(TXT_SourcePath.Text, "")
    End Sub

    Private Sub BTN_Log_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Log.Click
        FRM_Log.RTB_Text.Text = CK.Message
        FRM_Log.Show()
    End Sub

    ''' <summary>
    ''' A refused licence leaves the fields at "-"; the log below them then tells why.
    ''' </summary>
    Private Sub BTN_ModuleInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ModuleInfo.Click
        Dim bOK As Boolean = CK.SetModule(CBO_Module.SelectedValue, TXT_SourcePath.Text)
        TXT_ModuleInfo.Text = "Restriction: " & CK.RIAuthOpt & vbCrLf & "Start Date: " & CK.RIStartDate & vbCrLf & _
            "Allowed: " & CK.RINumberAllowed & vbCrLf & "Used: " & CK.RINumberUsed & vbCrLf & _
            "Copies: " & CK.NumCopies & vbCrLf & "Seats: " & CK.Seats & vbCrLf & "In Use: " & CK.InUse & vbCrLf & _
            "Users: " & CK.Users
        If Not bOK Then TXT_ModuleInfo.Text = TXT_ModuleInfo.Text & vbCrLf & CK.Message
        CKEndCrypKey()
    End Sub

    Private Sub BTN_CheckOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CheckOut.Click
        CK.InitCrypKey(TXT_SourcePath.Text)
        TXT_ModuleInfo.Text = CK.CheckOutModule(CBO_Module.SelectedValue, TXT_SourcePath.Text)
        CKEndCrypKey()
    End Sub
End Class
