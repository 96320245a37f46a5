Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Module Browser


    ''' <summary>
    ''' Mirrors the argument block that SHBrowseForFolder reads; lpfn holds a callback address, and
    ''' lParam is passed back to that callback.
    ''' </summary>
    Private Structure BROWSEINFO
        Public hwndOwner As Long

        Public pidlRoot As Long

        Public strDisplayName As String

        Public strTitle As String

        Public ulFlags As Long

        Public lpfn As ULong

        Public lParam As Long

        Public iImage As Long
    End Structure

    ''' <summary>
    ''' The two status codes BrowseForFolder returns: 0 for a confirmed choice, and 1208 for any
    ''' other dialog result.
    ''' </summary>
    Private Const conNoError As Long = 0

    ''' <summary>
    ''' Character length of the buffer that is filled before SHGetPathFromIDList writes a path into
    ''' it.
    ''' </summary>
    Private Const conMaxPath = 260

    Private Const conErrorExtendedError As Long = 1208

    Private Const BFFM_INITIALIZED = 1

    Private Const BFFM_SELCHANGED = 2

    ''' <summary>
    ''' The dialog messages are offsets from WM_USER, giving 1124 for status text, 1125 for enabling
    ''' OK and 1126 for selection.
    ''' </summary>
    Private Const WM_USER = 1024

    Private Const BFFM_SETSTATUSTEXT = WM_USER + 100

    Private Const BFFM_ENABLEOK = WM_USER + 101

    Private Const BFFM_SETSELECTION = WM_USER + 102

    ''' <summary>
    ''' Each flag is a distinct bit, so adding flags, as GetPathString does, gives the same value as
    ''' combining them with Or.
    ''' </summary>
    Private Const BIF_RETURNONLYFSDIRS As Long = 1

    Private Const BIF_DONTGOBELOWDOMAIN As Long = 2

    Private Const BIF_STATUSTEXT As Long = 4

    Private Const BIF_RETURNFSANCESTORS As Long = 8

    Private Const BIF_BROWSEFORCOMPUTER As Long = &H1000

    Private Const BIF_BROWSEFORPRINTER As Long = &H2000

    Private Const CSIDL_DESKTOP = 0

    Private Const CSIDL_PROGRAMS = 2

    Private Const CSIDL_CONTROLS = 3

    Private Const CSIDL_PRINTERS = 4

    Private Const CSIDL_PERSONAL = 5

    Private Const CSIDL_FAVORITES = 6

    Private Const CSIDL_STARTUP = 7

    Private Const CSIDL_RECENT = 8

    Private Const CSIDL_SENDTO = 9

    Private Const CSIDL_BITBUCKET = 10

    Private Const CSIDL_STARTMENU = 11

    Private Const CSIDL_DESKTOPDIRECTORY = 16

    Private Const CSIDL_DRIVES = 17

    Private Const CSIDL_NETWORK = 18

    Private Const CSIDL_NETHOOD = 19

    Private Const CSIDL_FONTS = 20

    Private Const CSIDL_TEMPLATES = 21

    Private Const CSIDL_COMMON_STARTMENU = 22

    Private Const CSIDL_COMMON_PROGRAMS = 23

    Private Const CSIDL_COMMON_STARTUP = 24

    Private Const CSIDL_COMMON_DESKTOPDIRECTORY = 25

    Private Const CSIDL_APPDATA = 26

    Private Const CSIDL_PRINTHOOD = 27

#Disable Warning BC40000 ' Type or member is obsolete
    Declare Function SHGetSpecialFolderLocation Lib "Shell32.DLL" (ByVal hwndOwner As Long, ByVal Folder As Long, ByRef idl As Long) As Long

    Private Declare Function SHGetPathFromIDList Lib "Shell32.DLL" (ByVal idl As Long, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef Path As String) As Long

#Enable Warning BC40000 ' Type or member is obsolete
    Private Declare Function SHBrowseForFolder Lib "Shell32.DLL" (ByRef bi As BROWSEINFO) As Long

    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Long, ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As Object) As Long

    Private Declare Function GlobalFree Lib "kernel32" (ByVal hMem As Long) As Long

    ''' <summary>
    ''' Written by BrowseForFolder and read by CallBackFunction on BFFM_INITIALIZED, so it must be
    ''' set before a dialog opens.
    ''' </summary>
    Dim mstrStartPath As String

    Public Function BrowseForFolder(ByVal lngCSIdl As Long, ByVal lngBifFlags As Long, ByRef strFolder As String, Optional ByVal strTitle As String = "Select Folder", Optional ByVal hWnd As Long = 0, Optional strStartLoc As String = "") As Long

        mstrStartPath = strStartLoc
        ' Shell32's dialog can't run under Mono, so Windows Forms' folder dialog stands in for it.
        Dim dlgFolder As New FolderBrowserDialog
        dlgFolder.Description = strTitle
        dlgFolder.SelectedPath = strStartLoc
        ' A result such as Cancel returns 1208 and leaves strFolder as the caller passed it.
        If dlgFolder.ShowDialog() <> DialogResult.OK Then Return conErrorExtendedError
        strFolder = dlgFolder.SelectedPath
        Return conNoError

    End Function

    Public Function GetPathString(PathType As Integer, Optional Title As String = "Select folder", Optional StartFolder As String = "", Optional lhWnd As Long = 1) As String

        Dim lngNF As Long

        Dim strPath As String

        Dim strFolder As String

        Dim lngFlag As Long
        Dim lngCSIDL As Long

        If StartFolder = "" Then
            ' Trim is applied only to the default application directory; a caller-supplied
            ' StartFolder is used exactly as given.
            strPath = Trim(My.Application.Info.DirectoryPath)
        Else
            strPath = StartFolder
        End If
        ' Type 1 gives flags 5 (file-system folders only, with status text); type 2 gives 4100
        ' (computers, with status text). Any other type leaves both the folder and the flags at 0.
        If PathType = 1 Then
            lngCSIDL = CSIDL_DESKTOP
            lngFlag = BIF_RETURNONLYFSDIRS + BIF_STATUSTEXT
        ElseIf PathType = 2 Then
            lngCSIDL = CSIDL_DESKTOP
            lngFlag = BIF_STATUSTEXT + BIF_BROWSEFORCOMPUTER
        End If

        lngNF = BrowseForFolder(lngCSIDL, lngFlag, strFolder, Title, lhWnd, strPath)

        If lngNF = 0 Then
            GetPathString = strFolder
        Else : GetPathString = "*/*Error"
        End If
    End Function

    ''' <summary>
    ''' Cuts a fixed-size API buffer at its first null character. For "C:\Temp" followed by a null
    ''' and padding, InStr finds the null at 8 and Left keeps 7 characters; a leading null gives "",
    ''' and a string with no null is returned whole.
    ''' </summary>
    Private Function TrimNull(strValue As String) As String

        Dim lngNull As Integer

        lngNull = InStr(strValue, Chr(0))
        Select Case lngNull
            Case Is > 1
                TrimNull = Left(strValue, lngNull - 1)
            Case 0
                TrimNull = strValue
            Case Is = 1
                TrimNull = ""
        End Select

    End Function

    Private Function FnPtrToLong(ByVal lngFnPtr As Long) As Long
        Return lngFnPtr
    End Function

    ''' <summary>
    ''' On BFFM_INITIALIZED, disables OK and preselects mstrStartPath. On BFFM_SELCHANGED, lngParam
    ''' identifies the newly selected item: items that resolve to a file-system path show that path
    ''' as status text and enable OK, while others clear the status and disable OK. Every message
    ''' returns 0.
    ''' </summary>
    Private Function CallBackFunction(ByVal hWnd As Long, ByVal lngMsg As Long, ByVal lngParam As Long, ByVal lngData As Long) As Long

        Dim strPath As String
        Select Case lngMsg
            Case BFFM_INITIALIZED
                EnableOK(hWnd, False)
                SetSelection(hWnd, mstrStartPath)
            Case BFFM_SELCHANGED

                ' Pre-sizes the string to 260 spaces so the API has room to write; the null and
                ' the padding after it are then removed by TrimNull.
                strPath = Space(conMaxPath)

                If SHGetPathFromIDList(lngParam, strPath) Then
                    strPath = TrimNull(strPath)
                    SetStatus(hWnd, strPath)
                    EnableOK(hWnd, True)
                Else
                    SetStatus(hWnd, vbNullString)
                    EnableOK(hWnd, False)
                End If
            Case Else
        End Select

        Return conNoError
    End Function

    Private Sub SetStatus(ByVal hWnd As Long, ByVal strText As String)
        SendMessage(hWnd, BFFM_SETSTATUSTEXT, 0, strText)
    End Sub

    Private Sub EnableOK(ByVal hWnd As Long, ByVal fEnable As Boolean)

        Dim lngEnable As Long

        ' The message expects a number in lParam, so True becomes 1 and False becomes 0.
        If fEnable = True Then
            lngEnable = 1
        Else
            lngEnable = 0
        End If
        SendMessage(hWnd, BFFM_ENABLEOK, 0, lngEnable)

    End Sub

    Private Function SetSelection(ByVal hWnd As Long, ByVal varSel As Object) As Long
        ' A numeric selection is sent with wParam 0 as an item identifier. Anything else is sent
        ' with wParam 1, marking lParam as a path string, and concatenating "" turns Nothing into
        ' an empty string.
        If IsNumeric(varSel) Then
            SendMessage(hWnd, BFFM_SETSELECTION, 0, CLng(varSel))
        Else
            SendMessage(hWnd, BFFM_SETSELECTION, 1, varSel & "")
        End If
    End Function

End Module
