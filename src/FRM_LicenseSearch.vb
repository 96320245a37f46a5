' Searches a folder tree for folders holding aft_ck.lic and lists each one in GRD_Diag. Each row
' records whether crp32002.ngn and aft_ck.clf are also present, and whether FRM_CrypKeyManager
' authorizes that folder at site-key level. The sControlPath field picks one of two modes. When it
' is set, a valid license can be written into control.aft, and closing this form also closes the
' manager form. When it is empty, double-clicking a row hands its path back to the manager through
' LoadPath.
Option Strict Off
Option Explicit On
Imports CrypKeyManagement.CrypKeyModule
Public Class FRM_LicenseSearch
    ''' <summary>
    ''' An empty value selects the standalone mode; RunDiagnostics overwrites it on each run, and
    ''' BTN_Search passes it back in, so the mode survives repeated searches.
    ''' </summary>
    Public sControlPath As String
    Sub RunDiagnostics(ByVal spath As String, ByVal sCPath As String)
        sControlPath = sCPath
        Show()
        TXT_Diag.Text = spath
        Me.Cursor = Cursors.WaitCursor
        Dim lexists As Boolean
        Dim FileSearchL As New FileSearch
        Dim vCol As Collection
        Dim sfilename As String
        ' The returned Collection is 1-based, which is why the loop below reads Item(i1 + 1) while
        ' addressing grid rows from 0.
        vCol = FileSearchL.SearchFolders(TXT_Diag.Text, "aft_ck.lic", TXT_Diag)
        ' All rows are added before filling so the next loop can address each cell directly by row
        ' index i1.
        For i As Integer = 0 To vCol.Count - 1
            GRD_Diag.Rows.Add()
        Next
        For i1 As Integer = 0 To vCol.Count - 1
            ' The flag is cleared when either companion file is missing, and authorization is
            ' attempted only when both are found.
            lexists = True
            sfilename = vCol.Item(i1 + 1).ToString
            ' Column 0 of the selected row is the value LoadPath, BTN_Activate and BTN_Update read.
            GRD_Diag.Item(0, i1).Value = sfilename
            GRD_Diag.Item(1, i1).Value = "Yes"
            TXT_Diag.Text = "Checking..." & sfilename
            Application.DoEvents()
            ' Dir returns an empty string when nothing matches, so an empty result means the file
            ' is absent from that folder.
            If Dir(vCol.Item(i1 + 1).ToString & "\crp32002.ngn") = "" Then
                GRD_Diag.Item(2, i1).Value = "No"
                lexists = False
            Else
                GRD_Diag.Item(2, i1).Value = "Yes"
            End If
            If Dir(vCol.Item(i1 + 1).ToString & "\aft_ck.clf") = "" Then
                GRD_Diag.Item(3, i1).Value = "No"
                lexists = False
            Else
                GRD_Diag.Item(3, i1).Value = "Yes"
            End If
            If lexists Then
                ' Only AuthLevel.SiteKey counts as valid; any other level marks column 4 "No".
                ' CKEndCrypKey runs after every attempt, whatever the result.
                If FRM_CrypKeyManager.InitializeAuthorize(vCol.Item(i1 + 1), False) = AuthLevel.SiteKey Then
                    GRD_Diag.Item(4, i1).Value = "Yes"
                    GRD_Diag.Item(4, i1).Style.BackColor = Color.Green
                    If sControlPath <> "" Then
                        If MsgBox("A Valid License was found in folder: " & vCol.Item(i1 + 1) & vbNewLine & _
                        " Do you want to set the path in the control.aft file? " & vbNewLine, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            ' Accepting writes the first valid folder and closes the form, so any
                            ' folders after it are never checked.
                            UpdateControlAFT(sControlPath & "\control.aft", vCol.Item(i1 + 1))
                            Me.Close()
                            Exit Sub
                        Else
                            Me.Refresh()
                            Application.DoEvents()
                        End If
                    End If
                Else
                    GRD_Diag.Item(4, i1).Value = "No"
                End If
                FRM_CrypKeyManager.CKEndCrypKey()
            Else
                GRD_Diag.Item(4, i1).Value = "No"
            End If
            Me.Refresh()
        Next i1
        ' The completion prompt appears only in control-path mode, while the cursor reset and
        ' enabling BTN_Activate happen in both modes.
        If sControlPath = "" Then
        Else
            MsgBox("Search Complete. Select 'Search Again' to find a valid CrypKey License." & vbNewLine & _
                   "Or you can select a valid license listed in the grid and then click 'Update CONTROL.AFT' to change the CypkeyPath in your control.aft file.")
        End If
        TXT_Diag.Text = "Search Complete"
        Me.Cursor = Cursors.Default
        BTN_Activate.Enabled = True
    End Sub
    Sub UpdateControlAFT(ByRef sCPath As String, ByRef sCKPath As String)
        ' Writes to the SEARCH PATHS section. The key keeps its trailing space and the value gets
        ' a leading space, so other readers of control.aft see that exact spacing.
        WritePrivateProfileString("SEARCH PATHS", "CrypKeyPath ", " " & Trim(sCKPath), Trim(sCPath))
        If sControlPath = "" Then
            MsgBox(sCPath & " updated.")
        Else
            MsgBox(sCPath & " updated." & vbNewLine & "Please re-start your AFT Application.")
        End If
    End Sub
    Private Sub Form_Unload() Handles Me.FormClosing
        ' Only in control-path mode does closing this form also close FRM_CrypKeyManager.
        If sControlPath = "" Then
        Else
            FRM_CrypKeyManager.Close()
        End If
    End Sub
    Private Sub GRD_Diag_AfterSelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles GRD_Diag.SelectionChanged
    End Sub
    Private Sub GRD_Diag_DblClick() Handles GRD_Diag.CellDoubleClick
        If sControlPath = "" Then
            LoadPath()
        End If
    End Sub
    Public Sub LoadPath()
        Dim CLPath As String
        ' Any error, such as there being no current row, jumps to SkipIt, so the form still
        ' closes.
        On Error GoTo SkipIt
        CLPath = GRD_Diag.CurrentRow.Cells(0).Value
        FRM_CrypKeyManager.TXT_SourcePath.Text = CLPath
        Me.Hide()
        ' Stores the chosen folder in the registry under the product name, so the setting persists
        ' between runs.
        SaveSetting(Application.ProductName, "Paths", "LicenseFileDirectory", CLPath)
        FRM_CrypKeyManager.GetSiteCode(CLPath)
SkipIt:
        Application.DoEvents()
        Me.Close()
    End Sub
    Private Sub FRM_LicenseSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub BTN_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Close.Click
        Me.Close()
    End Sub
    Private Sub BTN_Activate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Activate.Click
        Dim CMessage As String
        ' The message shown is whatever SaveSiteKeyFromPath leaves in CMessage.
        FRM_CrypKeyManager.SaveSiteKeyFromPath(GRD_Diag.CurrentRow.Cells(0).Value, CMessage)
        MsgBox(CMessage)
    End Sub
    Private Sub BTN_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Update.Click
        If sControlPath = "" Then
            ' Clearing FileName first lets a cancelled dialog be detected by the empty check
            ' below.
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "control.aft|control.aft"
            OpenFileDialog1.InitialDirectory = Application.StartupPath
            OpenFileDialog1.ShowDialog()
            If OpenFileDialog1.FileName = "" Then Exit Sub
            UpdateControlAFT(OpenFileDialog1.FileName, GRD_Diag.CurrentRow.Cells(0).Value)
        Else
            ' In control-path mode the target is fixed to control.aft under sControlPath, so no
            ' file dialog is shown.
            UpdateControlAFT(sControlPath & "\control.aft", GRD_Diag.CurrentRow.Cells(0).Value)
            Me.Close()
        End If
    End Sub
    Private Sub BTN_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Search.Click
        Dim sRootPath As String
        FolderBrowserDialog1.SelectedPath = My.Application.Info.DirectoryPath
        FolderBrowserDialog1.Description = "Select the root path to search for your CrypKey License (Local or network Drive)"
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sRootPath = FolderBrowserDialog1.SelectedPath
        End If
        ' Cancel leaves sRootPath as Nothing, which VB compares equal to "".
        If sRootPath = "" Then Exit Sub
        ' Rows are removed from the end backwards, so each removal leaves the indices still to be
        ' visited unchanged.
        For i As Integer = GRD_Diag.RowCount - 1 To 0 Step -1
            GRD_Diag.Rows.RemoveAt(i)
        Next
        RunDiagnostics(sRootPath, sControlPath)
    End Sub
    Private Sub GRD_Diag_CellContentClick(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles GRD_Diag.CellContentClick
    End Sub
End Class
