''' <summary>
''' Encodes and decodes strings with a key-chained byte cipher, checks numeric checksums appended to
''' strings, and reads one pipe-delimited field from an encrypted license file. GetBypassInfo ties
''' these together: it reads the file's first line, decrypts it with the key from GetKey(2), checks
''' it with CheckBypassString, strips the checksum, and then uses GetPosOfNthCharacter to cut out
''' the requested field. Any failure along that path leaves the result unset.
''' </summary>
Module ENCRYP
    ''' <summary>
    ''' The last six characters are read as a decimal checksum and compared with the sum of the
    ''' character codes of all but the last ten characters, so the four characters before the
    ''' checksum are not counted.
    ''' </summary>
    Function CheckString(ReadString As String) As Integer
        Dim ChkSum As Long
        Dim Chk As Long

        Dim I As Integer

        ChkSum = 0
        Chk = Val(Microsoft.VisualBasic.Right(ReadString, 6))

        For I = 1 To Len(ReadString) - 10
            ChkSum = ChkSum + Asc(Mid(ReadString, I, 1))
        Next I

        If Chk = ChkSum Then
            CheckString = True
        Else
            CheckString = False
        End If
    End Function

    ''' <summary>
    ''' With "E", the output starts with a random offset of 1 to 255 as two hex digits. Each source
    ''' code is shifted by the offset mod 255, XORed with the next key character in rotation, and
    ''' written as two hex characters, and that output byte becomes the offset for the next
    ''' character. "D" reverses these steps, so the same key must be used for both.
    ''' </summary>
    Function Crypt(Action As String, Key As String, Src As String) As String
        Dim Dest As String
        Dim KeyLen As Integer
        Dim KeyPos As Integer
        Dim OffSet As Integer
        Dim SrcPos As Object
        Dim SrcAsc As Integer
        Dim TmpSrcAsc As Object

        KeyLen = Len(Key)

        If Action = "E" Then
            Randomize()
            OffSet = CInt(Rnd() * 10000 Mod 255 + 1)
            Dest = Hex(OffSet)

            If Len(Dest) = 1 Then Dest = "0" & Dest
            For SrcPos = 1 To Len(Src)
                SrcAsc = (Asc(Mid(Src, SrcPos, 1)) + OffSet) Mod 255
                If KeyPos < KeyLen Then KeyPos = KeyPos + 1 Else KeyPos = 1
                SrcAsc = SrcAsc Xor Asc(Mid(Key, KeyPos, 1))
                ' A single hex digit is padded with a space, which the decoder's Trim removes.
                Dest = Dest & Right(" " & Hex(SrcAsc), 2)
                OffSet = SrcAsc
            Next SrcPos
        ElseIf Action = "D" Then
            OffSet = Val("&H" & Left(Src, 2))
            For SrcPos = 3 To Len(Src) Step 2
                SrcAsc = Val("&H" & Trim(Mid(Src, SrcPos, 2)))
                If KeyPos < KeyLen Then KeyPos = KeyPos + 1 Else KeyPos = 1
                TmpSrcAsc = SrcAsc Xor Asc(Mid(Key, KeyPos, 1))
                ' This undoes the mod 255 shift: with offset 10, code 250 was encoded as 5, and
                ' because 5 <= 10 the result is 255 + 5 - 10 = 250.
                If TmpSrcAsc <= OffSet Then TmpSrcAsc = 255 + TmpSrcAsc - OffSet Else TmpSrcAsc = TmpSrcAsc - OffSet
                Dest = Dest & Chr(TmpSrcAsc)
                OffSet = SrcAsc
            Next SrcPos
        End If
        Crypt = Dest
    End Function

    Function GetBypassInfo(LicenseName As String, LType As Integer) As String
        On Error Resume Next
        Dim LKey As String
        Dim ErrNum As Integer
        Dim FileNum As Integer
        Dim TmpStr As String
        Dim TmpStr1 As String
        Dim PosEnd As Integer
        Dim PosBeg As Integer

        FileNum = FreeFile()

        FileOpen(FileNum, LicenseName, OpenMode.Input)

        ErrNum = Err.Number

        If ErrNum <> 0 Then
            Err.Clear()
            FileClose(FileNum)
            Exit Function
        End If

        TmpStr = LineInput(FileNum)

        FileClose(FileNum)

        LKey = GetKey(2)

        TmpStr1 = Crypt("D", LKey, TmpStr)

        If CheckBypassString(TmpStr1) = True Then
            TmpStr1 = Microsoft.VisualBasic.Left(TmpStr1, Len(TmpStr1) - 6)

            ' Field LType lies between pipe LType-1 and pipe LType. For "AB|CD|EF" with LType 2
            ' this gives PosBeg 4 and PosEnd 5, so the result is "CD". For LType 1, the zero
            ' position sets PosBeg to 1.
            PosBeg = GetPosOfNthCharacter(TmpStr1, "|", LType - 1) + 1
            PosEnd = GetPosOfNthCharacter(TmpStr1, "|", LType) - 1

            If PosEnd <= PosBeg Then Exit Function

            If PosBeg <= 0 Then
                PosBeg = 1
            ElseIf PosEnd <= 0 Then
                PosEnd = Len(TmpStr1)
            End If

            GetBypassInfo = Mid(TmpStr1, PosBeg, PosEnd - PosBeg + 1)
        End If
    End Function

    Function GetKey(KeyCode As Integer) As String
        Dim LKey As String

        Select Case KeyCode
            Case 1 : LKey = "KEY_PLACEHOLDER_1"  ' Preview mode key
            Case 2 : LKey = "KEY_PLACEHOLDER_2"  ' Main standard product key
        End Select

        GetKey = Trim(LKey)
    End Function

    Function CheckBypassString(ReadString As String) As Integer
        Dim ChkSum As Long
        Dim Chk As Long

        Dim I As Integer

        ChkSum = 0
        Chk = Val(Microsoft.VisualBasic.Right(ReadString, 6))

        ' Unlike CheckString, every character before the six-digit checksum is summed, and a
        ' checksum of zero is rejected.
        For I = 1 To Len(ReadString) - 6
            ChkSum = ChkSum + Asc(Mid(ReadString, I, 1))
        Next I

        If Chk = ChkSum And Chk > 0 Then
            CheckBypassString = True
        Else
            CheckBypassString = False
        End If
    End Function

    ''' <summary>
    ''' Returns the position of the NumToFind-th CharToFind, each search starting just after the
    ''' previous hit. It returns 0 if there are fewer occurrences or if NumToFind is zero or less.
    ''' </summary>
    Function GetPosOfNthCharacter(InString As String, CharToFind As String, NumToFind As Integer) As Integer
        On Error Resume Next

        Dim I, PosNum, PosBeg As Long
        PosNum = 1
        PosBeg = 0
        For I = 1 To NumToFind
            PosBeg = InStr(CInt(PosBeg + 1), InString, CharToFind)
            If PosBeg = 0 Then
                PosBeg = 0
                Exit For
            End If
        Next
        GetPosOfNthCharacter = PosBeg
    End Function

End Module
