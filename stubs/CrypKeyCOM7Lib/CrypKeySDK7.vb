' Stand-in for the CrypKey SDK's COM object (CrypKeyCOM7Lib), which can't be had here. It has
' only the members CrypKeyManagement calls. It starts a session on a licence file that exists and
' computes this computer's site code for it, but it is no licence service: it refuses every
' authorization, site key and module check-out, and nothing can make it grant one.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace CrypKeyCOM7Lib

    Public Enum CKExplainEnum
        CKInitializeError
        CKAuthError
        CKSiteKeyError
    End Enum

    Public Class CrypKeySDK7FloatRecord
        Public nStatus As Integer
        Public nStartTime As Integer
        Public nUpdate As Integer
        Public strUserName As String
        Public strComputerName As String
    End Class

    Public Class CrypKeySDK7
        Private Const LICENSE_FILE_NOT_FOUND As Integer = -1
        Private Const INITCRYPKEY_NOT_CALLED As Integer = -1
        Private Const NOT_AUTHORIZED As Integer = -12
        Private Const SITEKEY_REFUSED As Integer = -3
        Private mLicenseFile As String

        Public Function InitCrypKey(ByVal licenseFile As String, ByVal masterKey As String, ByVal userKey As String, ByVal flags As Integer, ByVal timeout As Integer) As Integer
            If Not File.Exists(licenseFile) Then Return LICENSE_FILE_NOT_FOUND
            mLicenseFile = Path.GetFullPath(licenseFile.Replace("\"c, Path.DirectorySeparatorChar))
            Return 0
        End Function

        Public Sub EndCrypKey()
            mLicenseFile = Nothing
        End Sub

        Public Function SetModuleNum(ByVal moduleNum As Integer) As Integer
            Return 0
        End Function

        ''' <summary>Hash of this computer's name and the licence file's full path, in groups of four.</summary>
        Public Function GetSiteCode() As String
            If mLicenseFile Is Nothing Then Return ""
            Dim hash As Byte() = SHA1.Create().ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName & "|" & mLicenseFile))
            Dim code As New StringBuilder
            For i As Integer = 0 To 11
                If i > 0 AndAlso i Mod 2 = 0 Then code.Append(" "c)
                code.Append(hash(i).ToString("X2"))
            Next
            Return code.ToString()
        End Function

        Public Function SaveSiteKey(ByVal siteKey As String) As Integer
            Return SITEKEY_REFUSED
        End Function

        Public Function GetAuthorization2(ByVal flags As Integer) As Integer
            Return NOT_AUTHORIZED
        End Function

        ''' <summary>Below -1000 the caller reads the last two digits as an authorization error.</summary>
        Public Function CheckOutModule(ByVal moduleNum As Integer) As Integer
            If mLicenseFile Is Nothing Then Return INITCRYPKEY_NOT_CALLED
            Return -1000 + NOT_AUTHORIZED
        End Function

        Public Function GetRestrictionInfo(ByRef authOpt As Integer, ByRef startDate As Integer, ByRef numAllowed As Integer, ByRef numUsed As Integer) As Integer
            Return NOT_AUTHORIZED
        End Function

        Public Function CKTimeString(ByRef timeString As String, ByVal time As Integer) As Integer
            timeString = ""
            Return NOT_AUTHORIZED
        End Function

        Public Function GetNumCopies() As Integer
            Return 0
        End Function

        Public Function GetNumMultiUsers() As Integer
            Return 0
        End Function

        Public Function FloatingLicenseTakeSnapshot(ByRef count As Integer) As Integer
            count = 0
            Return NOT_AUTHORIZED
        End Function

        Public Function FloatingLicenseGetRecord(ByVal index As Integer, ByRef record As CrypKeySDK7FloatRecord) As Integer
            Return NOT_AUTHORIZED
        End Function

        Public Function ExplainErr(ByVal kind As CKExplainEnum, ByVal code As Integer) As String
            Select Case True
                Case kind = CKExplainEnum.CKInitializeError AndAlso code = LICENSE_FILE_NOT_FOUND
                    Return "The licence file was not found."
                Case kind = CKExplainEnum.CKAuthError AndAlso code = NOT_AUTHORIZED
                    Return "This computer is not authorized: this stand-in engine grants no licence."
                Case kind = CKExplainEnum.CKSiteKeyError AndAlso code = SITEKEY_REFUSED
                    Return "The site key was refused: this stand-in engine accepts none."
            End Select
            Return "Unknown error " & code
        End Function
    End Class
End Namespace
