Imports System.Collections.ObjectModel
Imports System.Reflection
Imports CrypKeyManagement

''' <summary>
''' Licence folders and CLF files made for a test, and the program started as My.Application
''' starts it: its default form instances, with the given command line.
''' </summary>
Friend Module TestSupport
    ''' <summary>The program's Application.ProductName, under which it keeps its settings.</summary>
    Friend ReadOnly ProductName As String = GetType(FRM_CrypKeyManager).Assembly.GetCustomAttribute(Of AssemblyProductAttribute)().Product


    Function NewFolder(ParamArray names() As String) As String
        Dim sPath As String = Path.Combine({Path.GetTempPath(), "ck-" & Guid.NewGuid().ToString("N")}.Concat(names).ToArray())
        Directory.CreateDirectory(sPath)
        Return sPath
    End Function

    ''' <summary>A folder with the licence file, the engine file and (unless withoutClf) a CLF.</summary>
    Function LicenceFolder(ByVal sPath As String, Optional ByVal withoutClf As Boolean = False) As String
        Directory.CreateDirectory(sPath)
        File.WriteAllText(Path.Combine(sPath, "AFT_CK.Lic"), "")
        File.WriteAllText(Path.Combine(sPath, "crp32002.ngn"), "")
        If Not withoutClf Then WriteClf(sPath, "0000 0000", "SITEKEY", "LICENSE-1")
        Return sPath
    End Function

    ''' <summary>
    ''' Site code, site key and licence ID, encrypted as GetBypassInfo reads them. Written under
    ''' both names the program looks for (AFT_CK.CLF and aft_ck.clf): they differ on Linux.
    ''' </summary>
    Sub WriteClf(ByVal sPath As String, ByVal siteCode As String, ByVal siteKey As String, ByVal licenseID As String)
        Dim plain As String = siteCode & "|" & siteKey & "|" & licenseID & "|"
        Dim line As String = ENCRYP.Crypt("E", ENCRYP.GetKey(2), plain & Format(plain.Sum(Function(c) AscW(c)), "000000"))
        File.WriteAllText(Path.Combine(sPath, "AFT_CK.CLF"), line & vbCrLf)
        File.WriteAllText(Path.Combine(sPath, "aft_ck.clf"), line & vbCrLf)
    End Sub

    ReadOnly Property Forms As Global.CrypKeyManagement.My.MyProject.MyForms
        Get
            Return Global.CrypKeyManagement.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Opens the main window afresh, as the program does with these arguments.</summary>
    Function StartProgram(ParamArray args() As String) As FRM_CrypKeyManager
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(Global.CrypKeyManagement.My.MyProject.Application, New ReadOnlyCollection(Of String)(args))
        Forms.FRM_CrypKeyManager = Nothing
        Forms.FRM_LicenseSearch = Nothing
        Forms.FRM_AutoActivate = Nothing
        Forms.FRM_Log = Nothing
        Forms.FRM_CrypKeyManager.Show()
        Return Forms.FRM_CrypKeyManager
    End Function
End Module

''' <summary>
''' While a test waits in a modal window: closes each message box, keeping its text in Said, and
''' answers other dialogs in turn with Steps, each of which returns the button to click.
''' </summary>
Friend Class Answerer
    Implements IDisposable
    Public ReadOnly Said As New List(Of String)
    Private ReadOnly mSteps As Queue(Of Func(Of Form, Button))
    Private WithEvents mTimer As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub New(ParamArray steps() As Func(Of Form, Button))
        mSteps = New Queue(Of Func(Of Form, Button))(steps)
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Said.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            ElseIf f.Modal AndAlso mSteps.Count > 0 Then
                Dim btn As Button = mSteps.Peek()(f)
                If btn IsNot Nothing Then
                    mSteps.Dequeue()
                    f.BeginInvoke(New MethodInvoker(AddressOf btn.PerformClick))
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
    End Sub
End Class
