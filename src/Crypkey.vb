' Wraps one CrypKey SDK COM object so the program can start licensing from a directory, authorize
' a module, check modules out, and end the session. Each result is kept in fields that are ready
' for display. Every public operation appends timestamped lines to a single message log through
' LogMessage, and InitCrypKey and SetModule clear that log first. SetModule runs a fixed sequence:
' it resets the restriction and seat fields to -1, confirms the license files exist, selects the
' module number, initializes, authorizes, reads restrictions and copies, and finally takes a
' floating-license snapshot. The read-only properties turn those fields into text.
#Region "Imports"

Imports System.IO

#End Region

Public Class Crypkey
    ''' <summary>
    ''' Created once in the constructor and used by every method. CheckOutModule maps a -1 reply to
    ''' INITCRYPKEY_NOT_CALLED, so this same object has to be initialized before modules are checked
    ''' out.
    ''' </summary>
    Public CKObj As CrypKeyCOM7Lib.CrypKeySDK7

    ''' <summary>
    ''' MK and UK are passed together, in this order, to both CKObj.InitCrypKey calls.
    ''' </summary>
    Private Const MK As String = "YOUR_CRYPKEY_MASTER_KEY"
    Private Const UK As String = "YOUR_CRYPKEY_USER_KEY"
    Private mMessage As String
    Private mModuleNumber As Integer
    Private mNumMultiUsers As Integer
    Private mPath As String
    ''' <summary>
    ''' From mAuthOpt through mInUse, -1 means "not read". CheckOutModule and SetModule reset these
    ''' fields to -1 before querying. mStartDate holds the text "-1" after a reset.
    ''' </summary>
    Private mAuthOpt As Long
    Private mStartDate As String
    Private mNumberAllowed As Long
    Private mNumberUsed As Long
    Private mNumCopies As Long
    Private mSeats As Long
    Private mInUse As Long
    Private mUsers As String

    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Long)

    Public Sub New()
        CKObj = New CrypKeyCOM7Lib.CrypKeySDK7()
    End Sub


    Public ReadOnly Property Users() As String
        Get
            Users = mUsers
        End Get
    End Property

    Public ReadOnly Property Message() As String
        Get
            Message = mMessage
        End Get
    End Property
    Public ReadOnly Property ModuleNumber() As Integer
        Get
            ModuleNumber = mModuleNumber
        End Get
    End Property

    ''' <summary>
    ''' Turns restriction codes 0 to 3 into words. Any other value, including the -1 reset, gives
    ''' "None".
    ''' </summary>
    Public ReadOnly Property RIAuthOpt() As String
        Get
            Select Case mAuthOpt
                Case 0
                    RIAuthOpt = "Allowed"
                Case 1
                    RIAuthOpt = "Days"
                Case 2
                    RIAuthOpt = "Runs"
                Case 3
                    RIAuthOpt = "Date"
                Case Else
                    RIAuthOpt = "None"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' For codes 1 to 3, takes characters 1–2, 4–5 and 7–8 of the SDK time string and prefixes
    ''' "20". A string shaped "YY?MM?DD..." therefore becomes "20YY/MM/DD". Code 0 shows "None", and
    ''' the -1 reset shows "Undefined".
    ''' </summary>
    Public ReadOnly Property RIStartDate() As String
        Get
            Select Case mAuthOpt
                Case 0
                    RIStartDate = "None"
                Case 1, 2, 3
                    RIStartDate = "20" & Mid(mStartDate, 1, 2) & "/" & Mid(mStartDate, 4, 2) & "/" & Mid(mStartDate, 7, 2)
                Case Else
                    RIStartDate = "Undefined"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' This property and the four that follow show "-" while their field holds the -1 reset.
    ''' Otherwise the number is converted implicitly to text.
    ''' </summary>
    Public ReadOnly Property RINumberAllowed() As String
        Get
            If mNumberAllowed = -1 Then
                RINumberAllowed = "-"
            Else
                RINumberAllowed = mNumberAllowed
            End If
        End Get
    End Property
    Public ReadOnly Property RINumberUsed() As String
        Get
            If mNumberUsed = -1 Then
                RINumberUsed = "-"
            Else
                RINumberUsed = mNumberUsed
            End If
        End Get
    End Property


    Public ReadOnly Property NumCopies() As String
        Get
            If mNumCopies = -1 Then
                NumCopies = "-"
            Else
                NumCopies = mNumCopies
            End If
        End Get
    End Property
    Public ReadOnly Property Seats() As String
        Get
            If mSeats = -1 Then
                Seats = "-"
            Else
                Seats = mSeats
            End If
        End Get
    End Property

    Public ReadOnly Property InUse() As String
        Get
            If mInUse = -1 Then
                InUse = "-"
            Else
                InUse = mInUse
            End If
        End Get
    End Property


    ''' <summary>
    ''' Members are numbered explicitly and not in order, so code that uses them must go by the
    ''' values, not by their position.
    ''' </summary>
    Public Enum eModuleName
        Fathom = 1
        FathomCST = 50
        FathomGSC = 51
        FathomXTS = 52
        Arrow = 6
        ArrowCST = 60
        ArrowGSC = 61
        Impulse = 9
        Mercury = 11
        Titan = 16
        ChemPakData = 10
        ChemPakViewer = 12
        ChemPakAddin = 13
        SteamCalc = 8
        EUS = 7
    End Enum

    ''' <summary>
    ''' With ClearMessage the log restarts at this entry. Otherwise the entry is added on a new
    ''' line. Each entry is prefixed with the current time and a comma.
    ''' </summary>
    Private Sub LogMessage(ByVal s As String, Optional ByVal ClearMessage As Boolean = False)
        If ClearMessage Then
            mMessage = ""
            mMessage = Format(Now, "yyyy/MM/dd hh:mm:ss") & ", " & s
        Else
            mMessage = mMessage & vbCrLf & Format(Now, "yyyy/MM/dd hh:mm:ss") & ", " & s
        End If


    End Sub

    ''' <summary>
    ''' Each of the three file checks stops before the SDK is called. The .ngn check uses a
    ''' wildcard, so any file with that extension in spath passes. On success, mPath keeps spath.
    ''' </summary>
    Public Function InitCrypKey(ByVal spath As String) As Boolean
        Dim Retcode As Long

        LogMessage("Initializing CrypKey (" & spath & "\AFT_CK.Lic)", True)
        mPath = spath
        If Dir(mPath & "\AFT_CK.Lic") = "" Then
            LogMessage("LIC file does not exist in directory")
            InitCrypKey = False
            Exit Function
        End If
        If Dir(mPath & "\AFT_CK.CLF") = "" Then
            LogMessage("CLF file does not exist in directory")
            InitCrypKey = False
            Exit Function
        End If
        If Dir(mPath & "\*.ngn") = "" Then
            LogMessage("NGN file does not exist in directory")
            InitCrypKey = False
            Exit Function
        End If
        ' A return of 0 means success. Any other code is turned into text by ExplainErr in the
        ' initialize-error category and written to the log.
        Retcode = CKObj.InitCrypKey(mPath & "\AFT_CK.Lic", MK, UK, 0, 300)
        If Retcode = 0 Then
            LogMessage("CrypKey Initialized")
            InitCrypKey = True
        Else
            LogMessage("Not Initialized - " & CKObj.ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKInitializeError, CInt(Retcode)))
            InitCrypKey = False
        End If

    End Function
    ''' <summary>
    ''' Returns text, not a flag. The Select cases together cover every possible return code, so
    ''' each call ends in exactly one of these messages. The restriction fields are reset but not
    ''' read again here.
    ''' </summary>
    Public Function CheckOutModule(ByVal iModuleNumber As Long, ByVal spath As String) As String

        Dim Retcode As Long
        Dim nHandle As Long
        Dim Ckc As Integer = 0

        mAuthOpt = -1
        mStartDate = -1
        mNumberAllowed = -1
        mNumberUsed = -1
        mNumCopies = -1
        mInUse = -1
        mSeats = -1
        mUsers = ""

        CheckOutModule = False
        Retcode = CKObj.CheckOutModule(iModuleNumber)
        Select Case Retcode
            Case -4 To -1
                Select Case Retcode
                    Case -1
                        LogMessage("Module Check-out failed. INITCRYPKEY_NOT_CALLED")
                        CheckOutModule = "INITCRYPKEY_NOT_CALLED"
                    Case -2
                        LogMessage("Module Check-out failed. MAX_SEATSPERTHREAD_EXCEEDED")
                        CheckOutModule = "MAX_SEATSPERTHREAD_EXCEEDED"
                    Case -3
                        LogMessage("Module Check-out failed. CHECKOUTINMODULE_NO_FREE_LICENSES")
                        CheckOutModule = "CHECKOUTINMODULE_NO_FREE_LICENSES"
                    Case -4
                        LogMessage("Module Check-in failed. Invalid handle. ")
                        CheckOutModule = "INVALID_HANDLE"
                End Select

            ' Only the last two decimal digits are kept, as a negative authorization code. For
            ' example, -1023 is logged and explained as "-23".
            Case Is < -1000
                LogMessage("GetAuthorization error during checkout: -" & Right(Retcode, 2) & "... " & CKObj.ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKAuthError, "-" & Right(Retcode, 2)))
                CheckOutModule = CKObj.ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKAuthError, "-" & Right(Retcode, 2))

            ' Zero or more is a handle to the checked-out module.
            Case Is > -1
                LogMessage("Module " & iModuleNumber & " handle: " & Retcode)
                CheckOutModule = "OK - Module:" & iModuleNumber & " Handle: " & Retcode

            ' Codes from -1000 to -5 fall here.
            Case Else
                LogMessage("some other error occurred")
                CheckOutModule = "Other Error: " & Retcode

        End Select
    End Function
    ''' <summary>
    ''' Returns True once authorization and the time-string conversion succeed. Any earlier failure
    ''' logs the reason and returns False, leaving the fields reset to -1.
    ''' </summary>
    Public Function SetModule(ByVal iModuleNumber As Long, ByVal spath As String) As Boolean

        Dim Retcode As Long
        Dim nHandle As Long
        Dim i As Integer
        Dim Ckc As Integer = 0

        Dim Status As String
        Dim Start As String
        Dim User As String
        Dim Computer As String
        Dim CrypKeyFloat As CrypKeyCOM7Lib.CrypKeySDK7FloatRecord
        Dim nCnt As Long
        Dim LastUsed As String
        Dim Cnt As Integer
        Dim StartDate As Long

        mAuthOpt = -1
        mStartDate = -1
        mNumberAllowed = -1
        mNumberUsed = -1
        mNumCopies = -1
        mInUse = -1
        mSeats = -1
        mUsers = ""
        LogMessage("Initializing CrypKey (" & spath & "\AFT_CK.Lic)", True)
        mModuleNumber = iModuleNumber
        mPath = spath
        If Dir(mPath & "\AFT_CK.Lic") = "" Then
            LogMessage("LIC file does not exist in directory")
            SetModule = False
            Exit Function
        End If
        If Dir(mPath & "\AFT_CK.CLF") = "" Then
            LogMessage("CLF file does not exist in directory")
            SetModule = False
            Exit Function
        End If
        If Dir(mPath & "\*.ngn") = "" Then
            LogMessage("NGN file does not exist in directory")
            SetModule = False
            Exit Function
        End If

        ' The module number is set before InitCrypKey, so initialization and the authorization
        ' that follows apply to mModuleNumber.
        Retcode = CKObj.SetModuleNum(mModuleNumber)
        If Retcode <> 0 Then
            LogMessage("Module Number not set ")
            SetModule = False
            Exit Function
        End If

        Retcode = CKObj.InitCrypKey(mPath & "\AFT_CK.Lic", MK, UK, 0, 300)

        If Retcode = 0 Then
            LogMessage("CrypKey Initialized")
            LogMessage("Authorizing Crypkey...")
            Retcode = CKObj.GetAuthorization2(0)
            If Retcode = 0 Then
                LogMessage("CrypKey Authorized")
                LogMessage("Getting Restriction info...")
                Retcode = CKObj.GetRestrictionInfo(mAuthOpt, StartDate, mNumberAllowed, mNumberUsed)
                ' Retcode is reassigned here, so the If below tests this CKTimeString result and
                ' not the return of GetRestrictionInfo. The logged values are whatever those two
                ' calls leave in the fields.
                Retcode = CKObj.CKTimeString(mStartDate, StartDate)
                LogMessage("Restriction Option=" & mAuthOpt & " StartDate=" & mStartDate & " Allowed=" & mNumberAllowed & " Used=" & mNumberUsed)
                If Retcode = 0 Then
                    LogMessage("Getting Number of copies...")
                    mNumCopies = CKObj.GetNumCopies()
                    mNumMultiUsers = CKObj.GetNumMultiUsers()
                    LogMessage("Number of copies=" & mNumCopies & " Number Multi Users=" & mNumMultiUsers)
                    i = 0
                    Cnt = 0

                    ' A negative code other than -1 is only logged. The seat fields then stay at
                    ' -1, and the method still returns True.
                    Retcode = CKObj.FloatingLicenseTakeSnapshot(nCnt)
                    Select Case Retcode
                        Case -4
                            LogMessage("Floating Snapshot Error:  BUFFER TOO SMALL")
                        Case -3
                            LogMessage("Floating Snapshot Error:  COULD NOT OPEN USER TABLE FILE (.TB2)")
                        Case -2
                            LogMessage("Floating Snapshot Error:  COULD NOT FIND NETWORK TABLE FILE (.TB2)")
                        Case -1
                            ' A standalone license reports one seat, one copy and one user in use.
                            LogMessage("STANDALONE LICENSE")
                            mUsers = 1
                            mSeats = 1
                            mInUse = 1
                            mNumMultiUsers = 1
                            mNumCopies = 1
                        Case 0
                            LogMessage("Floating Snapshot O.K. Number of users in table: " & nCnt)
                            ' Records are read by index from 0 to nCnt - 1. A status of 0 counts
                            ' toward mInUse, and any other status is that record's queue position.
                            While (i < nCnt)

                                CrypKeyFloat = New CrypKeyCOM7Lib.CrypKeySDK7FloatRecord()
                                CKObj.FloatingLicenseGetRecord(i, CrypKeyFloat)
                                CKObj.CKTimeString(LastUsed, CrypKeyFloat.nUpdate)
                                CKObj.CKTimeString(Start, CrypKeyFloat.nStartTime)
                                If CrypKeyFloat.nStatus = 0 Then
                                    Status = "in use"
                                    Cnt = Cnt + 1
                                Else
                                    Status = "position " & CrypKeyFloat.nStatus & " in the in queue"

                                End If
                                User = CrypKeyFloat.strUserName
                                Computer = CrypKeyFloat.strComputerName
                                mUsers = mUsers & Computer & "\" & User & "\" & Status & "\" & Start & vbCrLf
                                i = i + 1
                            End While
                            ' mSeats is read from the SDK again after the loop, replacing the -1
                            ' reset. mInUse counts only records whose status is 0.
                            mSeats = CKObj.GetNumMultiUsers()
                            mInUse = Cnt
                            ' Removes the CRLF after the last record. The length guard leaves an
                            ' empty list unchanged.
                            If Len(mUsers) >= 2 Then
                                mUsers = Left(mUsers, Len(mUsers) - 2)
                            End If

                    End Select
                    SetModule = True
                Else
                    LogMessage("Error Getting Restriction info - " & CKObj.ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKAuthError, CInt(Retcode)))
                    SetModule = False
                End If
            Else
                LogMessage("Not Authorized - " & CKObj.ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKAuthError, CInt(Retcode)))
                SetModule = False

            End If

        Else
            LogMessage("Not Initialized - " & CKObj.ExplainErr(CrypKeyCOM7Lib.CKExplainEnum.CKInitializeError, CInt(Retcode)))
            SetModule = False
        End If


    End Function
    ''' <summary>
    ''' If CKObj.EndCrypKey raises an error, the handler logs the error description and returns
    ''' False instead of passing the error to the caller.
    ''' </summary>
    Public Function EndCrypKey() As Boolean
        On Error GoTo L0
        CKObj.EndCrypKey()
        LogMessage("Krypkey ended successfully")
        EndCrypKey = True
        Exit Function

L0:
        LogMessage(Err.Description)
        EndCrypKey = False
    End Function
End Class
