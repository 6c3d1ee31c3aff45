''' <summary>
''' Guesses the text encoding of a byte array and returns one of "SJIS", "JIS", "UNICODE", "UTF8",
''' "UTF7" or "EUC". JudgeCode runs six private probes over the same array. Each probe scans at most
''' the first JUDGESIZEMAX bytes and returns its points times 100 over twice the bytes scanned, so
''' ordinary scores stay close to or below 100. Called with fixFlag True, the JIS, UTF-16 and UTF-8
''' probes instead return the far larger JUDGEFIX when they see their marker bytes, which ends the
''' judgement at once. Without a marker, the highest score wins.
''' </summary>
Module Module3
    '====================================================
    '  Japanese Character Code Judge Module V1.0
    '====================================================

    Private Enum JISMODE
        ''' <summary>
        ''' ctrl is the zero value, so a JudgeJIS scan starts in it before any escape sequence and
        ''' scores bytes the same way as in asci and roma.
        ''' </summary>
        ctrl
        asci
        roma
        kana
        kanO
        kanN
        kanH
    End Enum

    ''' <summary>
    ''' This sentinel lies far above any ordinary score, so the &gt;= checks against it in JudgeCode
    ''' match only a marker.
    ''' </summary>
    Private Const JUDGEFIX As Integer = 9999
    ''' <summary>
    ''' Probes index bytes 0 to 999 only, though the lookahead for a multi-byte sequence may still
    ''' read a few bytes past that window.
    ''' </summary>
    Private Const JUDGESIZEMAX As Integer = 1000

    ''' <summary>
    ''' A byte that fits only as a single byte earns 1 point, and each byte of a matched multi-byte
    ''' sequence earns 2. So ASCII without "+" scores 50 in every probe but JudgeUNI, and fully
    ''' matched multi-byte text scores 100.
    ''' </summary>
    Private Const SingleByteWeight As Integer = 1
    Private Const Multi_ByteWeight As Integer = 2

    ''' <summary>
    ''' Probes run in a fixed order and the first JUDGEFIX wins. Only a JIS escape, a UTF-16 FF FE
    ''' mark or a UTF-8 EF BB BF mark can produce it. bytCode must not be Nothing. An empty
    ''' array, which no probe can score, is SJIS.
    ''' </summary>
    Function JudgeCode(ByRef bytCode() As Byte) As String

        Dim lRst1, lRstJIS, lRst7, lRst8, lRst16, lRstEUC As Long
        Dim Code As String

        Code = "SJIS"
        If UBound(bytCode) < 0 Then Return Code
        ' Because JIS is probed first, an escape sequence anywhere in the window outranks an FF FE
        ' or EF BB BF mark that also appears.
        lRstJIS = JudgeJIS(bytCode, True)
        System.Diagnostics.Trace.WriteLine("JIS :" & lRstJIS)

        If lRstJIS >= JUDGEFIX Then
            Code = "JIS"
            Return Code
        End If

        lRst16 = JudgeUNI(bytCode, True)
        System.Diagnostics.Trace.WriteLine("UNI :" & lRst16)
        If lRst16 >= JUDGEFIX Then
            Code = "UNICODE"
            Return Code
        End If

        lRst8 = JudgeUTF8(bytCode, True)
        System.Diagnostics.Trace.WriteLine("UTF8:" & lRst8)
        If lRst8 >= JUDGEFIX Then
            Code = "UTF8"
            Return Code
        End If

        lRst7 = JudgeUTF7(bytCode, True)
        System.Diagnostics.Trace.WriteLine("UTF7:" & lRst7)
        If lRst7 >= JUDGEFIX Then
            Code = "UTF7"
            Return Code
        End If

        lRst1 = JudgeSJIS(bytCode, True)
        System.Diagnostics.Trace.WriteLine("SJIS:" & lRst1)
        If lRst1 >= JUDGEFIX Then
            Code = "SJIS"
            Return Code
        End If

        lRstEUC = JudgeEUC(bytCode, True)
        System.Diagnostics.Trace.WriteLine("EUC :" & lRstEUC)
        If lRstEUC >= JUDGEFIX Then
            Code = "EUC"
            Return Code
        End If

        System.Diagnostics.Trace.WriteLine("--------")
        ' With no marker found, the first probe whose score is not below any other wins, checked
        ' in the order SJIS, UNICODE, JIS, UTF7, UTF8, EUC, so ties go to the earlier probe. For
        ' E3 81 82 the scores are UTF8 100, SJIS 67, UNICODE 67 and 0 elsewhere, giving "UTF8".
        If (lRst1 >= lRst1) And (lRst1 >= lRst16) And (lRst1 >= lRstJIS) _
           And (lRst1 >= lRst7) And (lRst1 >= lRst8) And (lRst1 >= lRstEUC) Then Code = "SJIS" : Return Code
        If (lRst16 >= lRst1) And (lRst16 >= lRst16) And (lRst16 >= lRstJIS) _
           And (lRst16 >= lRst7) And (lRst16 >= lRst8) And (lRst16 >= lRstEUC) Then Code = "UNICODE" : Return Code
        If (lRstJIS >= lRst1) And (lRstJIS >= lRst16) And (lRstJIS >= lRstJIS) _
           And (lRstJIS >= lRst7) And (lRstJIS >= lRst8) And (lRstJIS >= lRstEUC) Then Code = "JIS" : Return Code
        If (lRst7 >= lRst1) And (lRst7 >= lRst16) And (lRst7 >= lRstJIS) _
           And (lRst7 >= lRst7) And (lRst7 >= lRst8) And (lRst7 >= lRstEUC) Then Code = "UTF7" : Return Code
        If (lRst8 >= lRst1) And (lRst8 >= lRst16) And (lRst8 >= lRstJIS) _
           And (lRst8 >= lRst7) And (lRst8 >= lRst8) And (lRst8 >= lRstEUC) Then Code = "UTF8" : Return Code
        If (lRstEUC >= lRst1) And (lRstEUC >= lRst16) And (lRstEUC >= lRstJIS) _
           And (lRstEUC >= lRst7) And (lRstEUC >= lRst8) And (lRstEUC >= lRstEUC) Then Code = "EUC" : Return Code
        Return Code

    End Function

    ''' <summary>
    ''' Scores Shift_JIS. A lead byte 81-9F or E0-EF followed by a trail byte 40-7E or 80-FC earns
    ''' 4, and the trail is skipped. Half-width kana A1-DF, printable ASCII and control bytes earn 1
    ''' each. Anything else earns 0, including a lead with no valid trail or a lead that is the last
    ''' byte. For example, 82 A0 scores 4 points over 2 bytes, which is 100.
    ''' </summary>
    Private Function JudgeSJIS(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        Dim lIndex As Long
        Dim i As Long
        Dim iPoint As Long

        ' i is the last index scanned: 999, or UBound for shorter arrays. Assigning lIndex inside
        ' the For loop is how a matched trail byte is skipped.
        i = JUDGESIZEMAX - 1 : If i > UBound(bytCode) Then i = UBound(bytCode)

        For lIndex = 0 To i

            If ((bytCode(lIndex) >= &H81) And (bytCode(lIndex) <= &H9F)) _
                Or ((bytCode(lIndex) >= &HE0) And (bytCode(lIndex) <= &HEF)) Then
                If lIndex <= (UBound(bytCode) - 1) Then
                    If ((bytCode(lIndex + 1) >= &H40) And (bytCode(lIndex + 1) <= &H7E)) _
                        Or ((bytCode(lIndex + 1) >= &H80) And (bytCode(lIndex + 1) <= &HFC)) Then

                        iPoint += 2 * Multi_ByteWeight
                        lIndex = lIndex + 1
                    End If
                End If

            ElseIf ((bytCode(lIndex) >= &HA1) And (bytCode(lIndex) <= &HDF)) Then
                iPoint += 1 * SingleByteWeight

            ElseIf ((bytCode(lIndex) >= &H20) And (bytCode(lIndex) <= &H7E)) Then
                iPoint += 1 * SingleByteWeight

            ElseIf (((bytCode(lIndex) >= &H0) And (bytCode(lIndex) <= &H1F)) Or bytCode(lIndex) = &H7F) Then
                iPoint += 1 * SingleByteWeight

            End If
        Next

        ' Points times 100 over twice the window size, rounded by CInt with halves going to even.
        ' For 41 82 A0 this is 5 * 100 / 6 = 83.3, which gives 83.
        JudgeSJIS = CInt(iPoint * 100 / ((i + 1) * 2))

    End Function

    ''' <summary>
    ''' Scores ISO-2022-JP. ESC followed by ( B, ( J, ( I, $ @, $ B or $ D switches iMode and earns
    ''' 6, and other bytes are scored by the current mode. With fixFlag True the first such escape
    ''' returns JUDGEFIX, so in a call from JudgeCode iMode never leaves ctrl and only the
    ''' single-byte scoring runs.
    ''' </summary>
    Private Function JudgeJIS(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        Dim lIndex As Long
        Dim i As Long
        Dim iPoint As Long
        Dim iMode As JISMODE

        i = JUDGESIZEMAX - 1 : If i > UBound(bytCode) Then i = UBound(bytCode)

        For lIndex = 0 To i

            If bytCode(lIndex) = &H1B Then

                ' An ESC in the last two bytes, or one followed by an unknown pair, earns nothing
                ' and leaves the mode unchanged.
                If lIndex <= (UBound(bytCode) - 2) Then
                    '1 ASCII &h1B&h28&h42
                    If ((bytCode(lIndex + 1) = &H28) And (bytCode(lIndex + 2) = &H42)) Then
                        iMode = JISMODE.asci
                        iPoint += 3 * Multi_ByteWeight
                        lIndex = lIndex + 2
                        If fixFlag = True Then Return JUDGEFIX
                    End If
                    '1 ROMAN &h1B&h28&h4A JIS X 0201 1976
                    If ((bytCode(lIndex + 1) = &H28) And (bytCode(lIndex + 2) = &H4A)) Then
                        iMode = JISMODE.roma
                        iPoint += 3 * Multi_ByteWeight
                        lIndex = lIndex + 2
                        If fixFlag = True Then Return JUDGEFIX
                    End If
                    '1 KANA &h1B&h28&h49 JIS X 0201 1976
                    If ((bytCode(lIndex + 1) = &H28) And (bytCode(lIndex + 2) = &H49)) Then
                        iMode = JISMODE.kana
                        iPoint += 3 * Multi_ByteWeight
                        lIndex = lIndex + 2
                        If fixFlag = True Then Return JUDGEFIX
                    End If

                    '2 &h1B&h24&h40 JIS X 0208 1978
                    If ((bytCode(lIndex + 1) = &H24) And (bytCode(lIndex + 2) = &H40)) Then
                        iMode = JISMODE.kanO
                        iPoint += 3 * Multi_ByteWeight
                        lIndex = lIndex + 2
                        If fixFlag = True Then Return JUDGEFIX
                    End If
                    '2 &h1B&h24&h42 JIS X 0208 1990
                    If ((bytCode(lIndex + 1) = &H24) And (bytCode(lIndex + 2) = &H42)) Then
                        iMode = JISMODE.kanN
                        iPoint += 3 * Multi_ByteWeight
                        lIndex = lIndex + 2
                        If fixFlag = True Then Return JUDGEFIX
                    End If
                    '2 &h1B&h24&h44 JIS X 0208 2000
                    If ((bytCode(lIndex + 1) = &H24) And (bytCode(lIndex + 2) = &H44)) Then
                        iMode = JISMODE.kanH
                        iPoint += 3 * Multi_ByteWeight
                        lIndex = lIndex + 2
                        If fixFlag = True Then Return JUDGEFIX
                    End If

                End If
            Else

                Select Case iMode

                    Case JISMODE.ctrl, JISMODE.asci, JISMODE.roma
                        If ((bytCode(lIndex) >= &H0) And (bytCode(lIndex) <= &H1F)) _
                            Or (bytCode(lIndex) = &H7F) Then
                            iPoint += 1 * SingleByteWeight
                        End If

                        If ((bytCode(lIndex) >= &H20) And (bytCode(lIndex) <= &H7E)) Then
                            iPoint += 1 * SingleByteWeight
                        End If

                    ' Kana mode counts each byte 21-5F as one single-byte character; other bytes
                    ' earn 0.
                    Case JISMODE.kana
                        If ((bytCode(lIndex) >= &H21) And (bytCode(lIndex) <= &H5F)) Then
                            iPoint += 1 * SingleByteWeight
                        End If

                    ' Kanji modes pair the current byte with the one before it, both of which must
                    ' be in 21-7E, and then skip the next byte. lIndex - 1 is always valid here
                    ' because an escape sequence precedes any kanji mode.
                    Case JISMODE.kanO
                        If lIndex <= (UBound(bytCode) - 1) Then
                            If ((bytCode(lIndex) >= &H21) And (bytCode(lIndex) <= &H7E)) _
                                And ((bytCode(lIndex - 1) >= &H21) And (bytCode(lIndex - 1) <= &H7E)) Then
                                'JIS X 0208 1978
                                iPoint += 2 * Multi_ByteWeight
                                lIndex = lIndex + 1
                            End If
                        End If

                    Case JISMODE.kanN
                        If lIndex <= (UBound(bytCode) - 1) Then
                            If ((bytCode(lIndex) >= &H21) And (bytCode(lIndex) <= &H7E)) _
                                And ((bytCode(lIndex - 1) >= &H21) And (bytCode(lIndex - 1) <= &H7E)) Then
                                'JIS X 0208 1990
                                iPoint += 2 * Multi_ByteWeight
                                lIndex = lIndex + 1
                            End If
                        End If

                    Case JISMODE.kanH
                        If lIndex <= (UBound(bytCode) - 1) Then
                            If ((bytCode(lIndex) >= &H21) And (bytCode(lIndex) <= &H7E)) _
                                And ((bytCode(lIndex - 1) >= &H21) And (bytCode(lIndex - 1) <= &H7E)) Then
                                'JIS X 0208 2000
                                iPoint += 2 * Multi_ByteWeight
                                lIndex = lIndex + 1
                            End If
                        End If

                End Select
            End If
        Next

        JudgeJIS = CInt(iPoint * 100 / ((i + 1) * 2))

    End Function

    ''' <summary>
    ''' Scores EUC-JP. 8E followed by A1-DF earns 4, and 8F followed by two bytes in A1-FE earns 6.
    ''' Any two bytes in A1-FE earn 4, printable ASCII and controls earn 1, and other high bytes
    ''' outside these patterns earn 0. For example, A4 A2 scores 100 here but only 50 in JudgeSJIS,
    ''' where both bytes fall in A1-DF.
    ''' </summary>
    Private Function JudgeEUC(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        Dim lIndex As Long
        Dim i As Long
        Dim iPoint As Long

        i = JUDGESIZEMAX - 1 : If i > UBound(bytCode) Then i = UBound(bytCode)

        For lIndex = 0 To i
            If bytCode(lIndex) = &H8E Then
                If lIndex <= (UBound(bytCode) - 1) Then

                    If ((bytCode(lIndex + 1) >= &HA1) And (bytCode(lIndex + 1) <= &HDF)) Then
                        iPoint += 2 * Multi_ByteWeight
                        lIndex = lIndex + 1
                    End If
                End If
            ElseIf bytCode(lIndex) = &H8F Then
                If lIndex <= (UBound(bytCode) - 2) Then
                    If ((bytCode(lIndex + 1) >= &HA1) And (bytCode(lIndex + 1) <= &HFE)) _
                        And ((bytCode(lIndex + 2) >= &HA1) And (bytCode(lIndex + 2) <= &HFE)) Then

                        iPoint += 3 * Multi_ByteWeight
                        lIndex = lIndex + 2
                    End If
                End If

            ElseIf ((bytCode(lIndex) >= &HA1) And (bytCode(lIndex) <= &HFE)) Then
                If lIndex <= (UBound(bytCode) - 1) Then
                    If ((bytCode(lIndex + 1) >= &HA1) And (bytCode(lIndex + 1) <= &HFE)) Then

                        iPoint += 2 * Multi_ByteWeight
                        lIndex = lIndex + 1
                    End If
                End If

            ElseIf ((bytCode(lIndex) >= &H20) And (bytCode(lIndex) <= &H7E)) Then
                iPoint += 1 * SingleByteWeight

            ElseIf (((bytCode(lIndex) >= &H0) And (bytCode(lIndex) <= &H1F)) Or bytCode(lIndex) = &H7F) Then
                iPoint += 1 * SingleByteWeight

            End If
        Next

        JudgeEUC = CInt(iPoint * 100 / ((i + 1) * 2))

    End Function

    ''' <summary>
    ''' Scores UTF-16 little-endian by stepping two bytes at a time and judging each pair by its
    ''' second, high byte. High bytes in 00-33, 4E-9F, D8-DF or F8-FF earn 4 per pair. Any other
    ''' high byte drops the whole score to 0 at once, even after earlier pairs scored. For example,
    ''' 41 00 scores 4 points over 2 bytes, which is 100.
    ''' </summary>
    Private Function JudgeUNI(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        Dim lIndex As Long
        Dim i As Long
        Dim iPoint As Long

        i = JUDGESIZEMAX - 1 : If i > UBound(bytCode) Then i = UBound(bytCode)

        For lIndex = 0 To i

            ' FF FE at any pair start inside the window returns JUDGEFIX, not only at offset 0.
            ' Because lIndex moves by two, the mark is seen only at even offsets.
            If fixFlag = True Then
                'BOM(Byte Order Mark) 0xFF,0xFE
                If bytCode(lIndex) = &HFF Then
                    If lIndex <= (UBound(bytCode) - 1) Then
                        If bytCode(lIndex + 1) = &HFE Then
                            Return JUDGEFIX
                        End If
                    End If
                End If
            End If

            '2010/01/01
            If lIndex <= (UBound(bytCode) - 1) Then
                If bytCode(lIndex + 1) = &H0 Then
                    'U+0000 to U+00FF
                    iPoint += 2 * Multi_ByteWeight

                ElseIf (bytCode(lIndex + 1) >= &H1) And (bytCode(lIndex + 1) <= &H33) Then
                    'U+0100 to U+33FF
                    iPoint += 2 * Multi_ByteWeight

                ElseIf (bytCode(lIndex + 1) >= &H34) And (bytCode(lIndex + 1) <= &H4D) Then
                    iPoint = 0
                    Exit For

                ElseIf (bytCode(lIndex + 1) >= &H4E) And (bytCode(lIndex + 1) <= &H9F) Then
                    'U+4E00 to U+9FFF
                    iPoint += 2 * Multi_ByteWeight

                ElseIf (bytCode(lIndex + 1) >= &HA0) And (bytCode(lIndex + 1) <= &HAB) Then
                    iPoint = 0
                    Exit For

                ElseIf (bytCode(lIndex + 1) >= &HAC) And (bytCode(lIndex + 1) <= &HD7) Then
                    iPoint = 0
                    Exit For

                ElseIf (bytCode(lIndex + 1) >= &HD8) And (bytCode(lIndex + 1) <= &HDF) Then
                    'U+D800 to U+DFFF
                    iPoint += 2 * Multi_ByteWeight

                ElseIf (bytCode(lIndex + 1) >= &HE0) And (bytCode(lIndex + 1) <= &HF7) Then
                    iPoint = 0
                    Exit For

                ElseIf (bytCode(lIndex + 1) >= &HF8) And (bytCode(lIndex + 1) <= &HFF) Then
                    'U+F800 to U+FFFF
                    iPoint += 2 * Multi_ByteWeight
                End If

                ' Together with the loop step, this advances lIndex by two, keeping every pair
                ' aligned to even offsets.
                lIndex = lIndex + 1
            End If
        Next

        JudgeUNI = CInt(iPoint * 100 / ((i + 1) * 2))

    End Function

    ''' <summary>
    ''' Scores UTF-7. Outside a "+" run, printable ASCII and controls earn 1 each, a lone "-"
    ''' included, while bytes 80 and above earn 0. "+-" earns 4. A run of "+", base64 characters and
    ''' "-" earns 2 per byte only if it passes the closing bit check. A run that fails that check,
    ''' or that ends on a non-base64 byte, earns nothing.
    ''' </summary>
    Private Function JudgeUTF7(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        Dim lIndex As Long
        Dim i As Long
        Dim iPoint As Long
        Dim iCount As Long

        Dim Base64Table As String
        Dim inBase64 As Boolean, iFixBits As Long, iGetBits As Long, iMask As Long

        Base64Table = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/"


        i = JUDGESIZEMAX - 1 : If i > UBound(bytCode) Then i = UBound(bytCode)

        iCount = 0
        '2010/01/01
        For lIndex = 0 To i

            If bytCode(lIndex) = &H2B And inBase64 = False Then
                'Starts with "+" and not in Base64 sequence

                iCount = 1
                inBase64 = True

            ElseIf bytCode(lIndex) = &H2D Then
                'Ends with "-"

                If iCount <= 0 Then
                    iCount = iCount + 1
                    iPoint += iCount * SingleByteWeight

                ElseIf iCount = 1 Then
                    iCount = iCount + 1
                    iPoint += iCount * Multi_ByteWeight

                ElseIf iCount >= 4 And iFixBits < 6 And ((InStr(Base64Table, Chr(bytCode(lIndex - 1))) - 1) And iMask) = 0 Then
                    'Check fixing bit is zero
                    iCount = iCount + 1
                    iPoint += iCount * Multi_ByteWeight

                End If

                iCount = 0
                inBase64 = False

            Else

                If inBase64 Then
                    If InStr(Base64Table, Chr(bytCode(lIndex))) > 0 Then
                        'Get Base64 Getbits size
                        iGetBits = Int(iCount * 6 / 8)

                        'Get fixing bit size
                        iFixBits = (iCount * 6) - (iGetBits * 8)

                        'Create mask bits by fixing before bit size
                        iMask = CLng(2 ^ iFixBits - 1)
                        iCount = iCount + 1

                    Else
                        ' A non-base64 byte ends the run silently, and neither that byte nor the
                        ' run earns points.
                        iCount = 0
                        inBase64 = False

                    End If

                Else
                    If bytCode(lIndex) >= &H20 And bytCode(lIndex) <= &H7E Then
                        iPoint += 1 * SingleByteWeight

                    ElseIf ((bytCode(lIndex) >= &H0) And (bytCode(lIndex) <= &H1F)) _
                        Or bytCode(lIndex) = &H7F Then
                        iPoint += 1 * SingleByteWeight

                    End If
                End If
            End If

        Next

        JudgeUTF7 = CInt(iPoint * 100 / ((i + 1) * 2))

    End Function

    ''' <summary>
    ''' Scores UTF-8. A lead byte followed by the right number of continuation bytes 80-BF earns 2
    ''' per byte of the sequence. Printable ASCII and controls earn 1, while stray continuation
    ''' bytes and leads without enough followers earn 0. For example, E3 81 82 is one three-byte
    ''' sequence: 6 points over 3 bytes, which is 100.
    ''' </summary>
    Private Function JudgeUTF8(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        Dim lIndex As Long
        Dim i As Long
        Dim iPoint As Long

        i = JUDGESIZEMAX - 1 : If i > UBound(bytCode) Then i = UBound(bytCode)

        For lIndex = 0 To i

            ' EF BB BF returns JUDGEFIX wherever the scan lands on it, not only at offset 0.
            If fixFlag = True Then
                'UTF-8 MARK <EF><BB><BF> ($EF,$BB,$BF)
                '0xEFBBBF
                If bytCode(lIndex) = &HEF Then
                    If lIndex <= (UBound(bytCode) - 2) Then
                        If bytCode(lIndex + 1) = &HBB And bytCode(lIndex + 2) = &HBF Then
                            Return JUDGEFIX
                        End If
                    End If
                End If
            End If

            'must be allocated bytes with each size
            If (bytCode(lIndex) And &HFC) = &HFC Then
                If lIndex <= (UBound(bytCode) - 5) Then

                    If (bytCode(lIndex + 1) >= &H80) And (bytCode(lIndex + 1) <= &HBF) _
                        And (bytCode(lIndex + 2) >= &H80) And (bytCode(lIndex + 2) <= &HBF) _
                        And (bytCode(lIndex + 3) >= &H80) And (bytCode(lIndex + 3) <= &HBF) _
                        And (bytCode(lIndex + 4) >= &H80) And (bytCode(lIndex + 4) <= &HBF) _
                        And (bytCode(lIndex + 5) >= &H80) And (bytCode(lIndex + 5) <= &HBF) Then

                        iPoint += 6 * Multi_ByteWeight
                        lIndex = lIndex + 5
                    End If
                End If
            ElseIf (bytCode(lIndex) And &HF8) = &HF8 Then
                If lIndex <= (UBound(bytCode) - 4) Then

                    If (bytCode(lIndex + 1) >= &H80) And (bytCode(lIndex + 1) <= &HBF) _
                        And (bytCode(lIndex + 2) >= &H80) And (bytCode(lIndex + 2) <= &HBF) _
                        And (bytCode(lIndex + 3) >= &H80) And (bytCode(lIndex + 3) <= &HBF) _
                        And (bytCode(lIndex + 4) >= &H80) And (bytCode(lIndex + 4) <= &HBF) Then

                        iPoint += 5 * Multi_ByteWeight
                        lIndex = lIndex + 4
                    End If
                End If
            ElseIf (bytCode(lIndex) And &HF0) = &HF0 Then
                If lIndex <= (UBound(bytCode) - 3) Then

                    If (bytCode(lIndex + 1) >= &H80) And (bytCode(lIndex + 1) <= &HBF) _
                        And (bytCode(lIndex + 2) >= &H80) And (bytCode(lIndex + 2) <= &HBF) _
                        And (bytCode(lIndex + 3) >= &H80) And (bytCode(lIndex + 3) <= &HBF) Then

                        iPoint += 4 * Multi_ByteWeight
                        lIndex = lIndex + 3
                    End If
                End If
            ElseIf (bytCode(lIndex) And &HE0) = &HE0 Then
                If lIndex <= (UBound(bytCode) - 2) Then

                    If (bytCode(lIndex + 1) >= &H80) And (bytCode(lIndex + 1) <= &HBF) _
                        And (bytCode(lIndex + 2) >= &H80) And (bytCode(lIndex + 2) <= &HBF) Then

                        iPoint += 3 * Multi_ByteWeight
                        lIndex = lIndex + 2
                    End If
                End If
            ElseIf (bytCode(lIndex) And &HC0) = &HC0 Then
                If lIndex <= (UBound(bytCode) - 1) Then
                    If (bytCode(lIndex + 1) >= &H80) And (bytCode(lIndex + 1) <= &HBF) Then
                        iPoint += 2 * Multi_ByteWeight
                        lIndex = lIndex + 1
                    End If
                End If
            ElseIf ((bytCode(lIndex) >= &H20) And (bytCode(lIndex) <= &H7E)) Then
                iPoint += 1 * SingleByteWeight
            ElseIf ((bytCode(lIndex) >= &H0) And (bytCode(lIndex) <= &H1F)) _
                Or bytCode(lIndex) = &H7F Then
                iPoint += 1 * SingleByteWeight
            End If
        Next

        JudgeUTF8 = CInt(iPoint * 100 / ((i + 1) * 2))

    End Function
End Module
