' Shared helpers for the licensing code: Win32 calls that read and write INI-style profile files
' and fetch system error text, a routine that stores a site code in a text file beside the
' executable, and string routines that split, replace, and turn a control-character delimiter into
' commas. Each routine stands alone and shares no state with the others. The public variables and
' the seat dictionary are declared here but not assigned by any code in this module.
#Region "Imports"

Imports System.Text

#End Region


Module CrypKeyModule


    Public Enum AuthLevel
        None
        SiteCode
        SiteKey
    End Enum

    Public Const strLicenseListFileName As String = "CrypKeyLicenseList.txt"

    Private Declare Function FormatMessage Lib "kernel32" Alias _
    "FormatMessageA" (ByVal dwFlags As Long, ByVal lpSource As Long, _
    ByVal dwMessageId As Long, ByVal dwLanguageId As Long, _
    ByVal lpBuffer As String, ByVal nSize As Long, _
    ByVal Arguments As Object) As Long

    Private Const FORMAT_MESSAGE_FROM_SYSTEM = &H1000
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public gSiteCode As String
    Public gError As String
    ''' <summary>
    ''' A SortedDictionary keeps its entries ordered by the Integer key, so enumerating it yields
    ''' ascending key order.
    ''' </summary>
    Friend ModuleSeats As SortedDictionary(Of Integer, Integer) = New SortedDictionary(Of Integer, Integer)
    ''' <summary>
    ''' Fills a 256-space buffer through FormatMessage and keeps only the count of characters the
    ''' call reports. A zero result means no system text was found, and the fixed fallback string is
    ''' returned instead.
    ''' </summary>
    Private Function MessageText(ByVal lCode As Long) As String

        Dim lResult As Long
        Dim sBuffer As String

        sBuffer = Space(256)
        lResult = FormatMessage(FORMAT_MESSAGE_FROM_SYSTEM, 0, lCode, 0, sBuffer, _
        256, 0)

        If lResult > 0 Then
            MessageText = Left(sBuffer, lResult)
        Else
            MessageText = "Error: CrypKeyCom.dll not registered."
        End If

    End Function



    ''' <summary>
    ''' FreeFile supplies an unused file number. OpenMode.Output replaces any existing
    ''' CK_SiteCode.txt in the application directory. Print writes the code without adding a line
    ''' break.
    ''' </summary>
    Public Sub WriteSiteCodeToFile(ByVal strSiteCode As String)
        Dim strFileName As String
        Dim f As Long
        f = FreeFile()
        strFileName = My.Application.Info.DirectoryPath & "\CK_SiteCode.txt"
        FileOpen(f, strFileName, OpenMode.Output)
        Print(f, strSiteCode)
        FileClose(f)


    End Sub
    ''' <summary>
    ''' Every Chr(21) becomes a comma, and by default the text is trimmed before and after. For
    ''' example, "a" &amp; Chr(21) &amp; "b" becomes "a,b". Empty input, or input that is empty
    ''' after trimming, returns "".
    ''' </summary>
    Public Function AddComma _
    (ByVal OrigFluid As String, _
    Optional ByVal TrimString As Boolean = True) As String
        Dim DelimChar As String
        Dim UserString As String
        Dim i As Long
        Dim j As Integer

        'replace any occurance of Delimchar in UserString with a ','

        DelimChar = Chr(21)
        j = 1

        If TrimString Then
            UserString = Trim(OrigFluid)
        Else
            UserString = OrigFluid
        End If

        If Len(UserString) = 0 Then
            AddComma = ""
            Exit Function
        End If

        ' j stays 1, so each pass rescans from the start. The loop still ends, because each
        ' replacement writes a comma, which can never match again. It stops once InStr returns 0.
        Do
            i = InStr(j, UserString, DelimChar)
            If i > 1 Then
                UserString = Left(UserString, i - 1) & "," _
                & Mid(UserString, i + 1, Len(UserString) - i)
            ElseIf i = 1 Then
                UserString = "," _
                & Mid(UserString, i + 1, Len(UserString) - i)
            End If
        Loop While i <> 0

        If TrimString Then
            AddComma = Trim(UserString)
        Else
            AddComma = UserString
        End If
    End Function

    ''' <summary>
    ''' Resizes sResult to one element per piece. Empty pieces are kept, so "a,,b" split on ","
    ''' gives {"a", "", "b"}, and a trailing delimiter adds a final "". An empty delimiter gives the
    ''' whole string as one piece.
    ''' </summary>
    Public Sub Split _
    (ByVal sString As String, _
    ByVal sDelimiter As String, _
    ByRef sResult() As String)
        Dim sTempString As String
        Dim sTempResult As String
        Dim iCounter As Integer

        iCounter = 0
        sTempString = sString

        ' The loop cuts off the text before the first delimiter, then drops that text and the
        ' delimiter, and repeats until no delimiter is left. ReDim Preserve grows the caller's
        ' array by one slot per piece.
        If Len(sDelimiter) > 0 AndAlso InStr(sTempString, sDelimiter) > 0 Then
            Do Until InStr(sTempString, sDelimiter) = 0
                ReDim Preserve sResult(iCounter)
                sTempResult = Left(sTempString, _
                InStr(sTempString, sDelimiter) - 1)
                sTempString = Mid(sTempString, _
                InStr(sTempString, sDelimiter) + _
                Len(sDelimiter))
                sResult(iCounter) = sTempResult
                iCounter = iCounter + 1
            Loop
            ' Whatever follows the last delimiter becomes the final element.
            ReDim Preserve sResult(iCounter)
            sResult(iCounter) = sTempString
        Else
            ReDim sResult(0)
            sResult(0) = sTempString
        End If
    End Sub

    ''' <summary>
    ''' Each pass replaces the next match and rescans after the replacement, so replaced text
    ''' can't match again. For example, "aaa" with "aa" replaced by "a" ends as "aa". An empty
    ''' search text replaces nothing.
    ''' </summary>
    Public Function Replace _
    (ByVal originalString As String, _
    ByVal findString As String, _
    ByVal replaceString As String) As String

        Dim stmpString As String
        Dim iStart As Integer

        stmpString = originalString
        iStart = 1
        Do While Len(findString) > 0 AndAlso InStr(iStart, stmpString, findString) > 0
            iStart = InStr(iStart, stmpString, findString)
            stmpString = Left(stmpString, iStart _
            - 1) & replaceString & Mid(stmpString, _
            iStart + Len(findString))
            ' Moving the start past the inserted text keeps it from being scanned again. Without
            ' this, replacing "a" with "aa" in "a" would never stop.
            iStart = iStart + Len(replaceString)
        Loop
        Replace = stmpString
    End Function

    ''' <summary>
    ''' GetPrivateProfileString copies at most 256 characters into the buffer and returns how many
    ''' it copied. Left cuts the buffer to that count and Trim removes surrounding spaces. A missing
    ''' key or file yields sDef.
    ''' </summary>
    Public Function GetProfileString(ByVal sApp As String, ByVal skey As String, ByVal sDef As String, ByVal spath As String) As String
        Dim sReturn As New StringBuilder(256)
        Dim lReturn As Long

        lReturn = GetPrivateProfileString(sApp, _
            skey, _
            sDef, _
            sReturn, _
            sReturn.Capacity, _
            spath)
        GetProfileString = Trim(Left(sReturn.ToString, lReturn))

    End Function

End Module
