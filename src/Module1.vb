Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Globalization
Module Module1

    Public ver As String = "2.03"
    ''' <summary>
    ''' disp_ver is the full-width form of ver, and both must be changed together.
    ''' </summary>
    Public disp_ver As String = "２ ．０３"

    ''' <summary>
    ''' StartupPath has no trailing backslash, so one is added here. fileName30 and other paths rely
    ''' on it.
    ''' </summary>
    Public strPath As String = Application.StartupPath & "\"
    Public Archive_key_ary As New List(Of String)

    Public Archive_csv_key_ary As New List(Of String)
    Public Archive_csv_ary As New List(Of String)
    Public Archive_CallBandMode_key_5_ary As New List(Of String)

    Public Archive_DateTime_key_5_ary As New List(Of String)
    Public Archive_all_csv_ary_jpg_name As New List(Of String)
    Public Archive_all_csv_ary_jpg_mark As New List(Of String)

    Public got_jpg_name_ary As New List(Of String)
    ''' <summary>
    ''' VB bounds are inclusive: 9001 rows by 4 columns.
    ''' </summary>
    Public Archive_all_csv_ary(9000, 3) As String
    Public MaileQSLcfm_QSLID_Flag As Integer = 0
    Public Research_sub_flag As Integer = 0
    Public error_log_txt_flag As Integer = 0
    Public error_log_flag As Integer = 0
    Public Archive_csv_rec As Integer = 0
    Public jpg_ja_dx_rec As Integer = 0
    Public jpg_ja_rec As Integer = 0
    Public jpg_dx_rec As Integer = 0
    Public jpg_af_rec As Integer = 0
    Public jpg_as_rec As Integer = 0
    Public jpg_at_rec As Integer = 0
    Public jpg_eu_rec As Integer = 0
    Public jpg_na_rec As Integer = 0
    Public jpg_oc_rec As Integer = 0
    Public jpg_sa_rec As Integer = 0
    Public Archive_Selector_new_csv_ary_0 As New List(Of String)
    Public Archive_Selector_new_csv_ary_1 As New List(Of String)
    Public Archive_Selector_new_csv_ary_2 As New List(Of String)


    Public ss As String
    Public recno As Integer
    Public Vsd As Integer
    Public Vrecno As Integer
    Public f As String
    Public c As Integer
    Public cc As Integer
    Public sc As Integer
    Public th As TDBFh


    'THW DLLとの通信
    Public readbuffer As StringBuilder = New StringBuilder(1000)
    Public Rno As Integer  'record no buffer for THW_read
    Public success As Integer
    Public datastring As String
    Public index As Integer
    Public THindx As TIDXh
    Public thlog As TThLog
    Declare Function THW_append Lib "THW2VBNET.dll" Alias "THW_append" (ByVal handle As Integer, ByVal n As Integer, ByRef i As Integer) As Integer
    Declare Function THW_skip Lib "THW2VBNET.dll" Alias "THW_skip" (ByVal handle As Integer, ByVal n As Integer, ByVal i As Integer) As Integer
    Declare Function THW_seek Lib "THW2VBNET.dll" Alias "THW_seek" (ByVal handle As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal s As String, ByVal i As Integer) As Integer
    Declare Function THW_top Lib "THW2VBNET.dll" Alias "THW_top" (ByVal handle As Integer, ByVal i As Integer) As Integer
    Declare Function THW_btm Lib "THW2VBNET.dll" Alias "THW_btm" (ByVal handle As Integer, ByVal i As Integer) As Integer
    Declare Function THW_flush Lib "THW2VBNET.dll" Alias "THW_flush" (ByVal handle As Integer) As Integer

    ''' <summary>
    ''' 101 rows by 17 columns.
    ''' </summary>
    Public Hamlog_hdb_ary(100, 16) As String
    Public MyCallsign_fp As Integer = 0
    Public Password_fp As Integer = 0
    Public QSL_fp As Integer = 0
    Public hdb_fp As Integer = 0

    Public need_update_hdb_flag As Integer = 0
    ''' <summary>
    ''' Indexes 0 to 17, so 18 fields.
    ''' </summary>
    Public DataTbl(17) As String
    Public u_DataTbl(17) As String

    ''' <summary>
    ''' These numbers are fixed once, when the module is first used. The added offsets, not later
    ''' FreeFile calls, keep them distinct.
    ''' </summary>
    Public fileNo As Integer = FreeFile()
    Public fileNo1 As Integer = FreeFile() + 1
    Public fileNo2 As Integer = FreeFile() + 2
    Public fileNo3 As Integer = FreeFile() + 3
    Public fileNo4 As Integer = FreeFile() + 4
    Public fileNo5 As Integer = FreeFile() + 5
    Public fileNo6 As Integer = FreeFile() + 6
    Public fileNo7 As Integer = FreeFile() + 7
    Public fileNo8 As Integer = FreeFile() + 8
    Public fileNo9 As Integer = FreeFile() + 9
    Public fileNo10 As Integer = FreeFile() + 10
    Public fileNo11 As Integer = FreeFile() + 11
    Public fileNo12 As Integer = FreeFile() + 12
    Public fileNo13 As Integer = FreeFile() + 13
    Public fileNo14 As Integer = FreeFile() + 14
    Public fileNo15 As Integer = FreeFile() + 15
    Public fileNo16 As Integer = FreeFile() + 16

    Public fileNo21 As Integer = FreeFile() + 21
    Public fileNo22 As Integer = FreeFile() + 22
    Public fileNo23 As Integer = FreeFile() + 23
    Public fileNo24 As Integer = FreeFile() + 24
    Public fileNo25 As Integer = FreeFile() + 25
    Public fileNo26 As Integer = FreeFile() + 26
    Public fileNo27 As Integer = FreeFile() + 27

    Public fileName30 As String = strPath & "error.log"
    Public fileNo30 As Integer = FreeFile() + 30
    Public fileNo40 As Integer = FreeFile() + 40
    Public Calsign_less_than_6_digits_rec As Integer = 0

    Public Archive_csv2_ary(100, 5) As String
    Public Hamlog_tmp2_ary(100, 7) As String

    Public Archive_csv4_ary(100, 5) As String
    Public Hamlog_tmp4_ary(100, 7) As String
    Public QSL_Rcvd_Mark_csv_ary(1000, 5) As String
    Public FolderName_ary(50) As String
    Public sw As New System.Diagnostics.Stopwatch()
    Public IsQSOdata As Integer = 16
    Public KAKUNIN_NO As Integer = 16

    Public sss As String = Space(256)
    Public ssss As String = Space(56)
    Public wstr As String = Space(56)
    Public Th1 As Integer = 0
    Public Th2 As Integer = 1

    ''' <summary>
    ''' Counts bytes in code page 932 (Shift-JIS): half-width characters take 1 byte, full-width
    ''' take 2. Example: "JA1ＡＢ" = 3 + 4 = 7.
    ''' </summary>
    Public Function LenB(ByVal str As String) As Integer
        Return System.Text.Encoding.GetEncoding(932).GetByteCount(str)
    End Function

    Function LeftB(ByVal stTarget As String, ByVal iByteSize As Integer) As String
        ' Byte positions start at 1, so the left part is MidB from byte 1.
        Return MidB(stTarget, 1, iByteSize)
    End Function
    '
    '   原作(Excel99)ではバイト単位なので
    '   並の引き数もVBの文字数ではなく、文字列変数のバイト数として取扱う
    '
    Function MidB(ByVal stTarget As String, ByVal iStart As Integer, ByVal iByteSize As Integer) As String

        Dim objEncoder As Encoding
        objEncoder = System.Text.Encoding.GetEncoding("Shift_JIS") '文字コードを蜜入
        ' 文字列をbyte型配列に変換
        Dim objByteArray() As Byte
        objByteArray = objEncoder.GetBytes(stTarget)
        ' iStart is a 1-based byte position. GetString throws ArgumentOutOfRangeException when
        ' iStart - 1 + iByteSize is past the byte count. A double-byte character split at either
        ' end does not come back as the original character. Example: MidB("ABCDE", 2, 3) = "BCD".
        Return objEncoder.GetString(objByteArray, iStart - 1, iByteSize)
    End Function
    Function RightB(ByVal stTarget As String, ByVal iByteSize As Integer) As String
        Dim objEncoder As Encoding
        objEncoder = System.Text.Encoding.GetEncoding("Shift_JIS") '文字コードを蜜入
        ' 文字列をbyte型配列に変換
        Dim objByteArray() As Byte
        objByteArray = objEncoder.GetBytes(stTarget)
        ' Takes the last iByteSize bytes. An iByteSize larger than the byte count gives a negative
        ' index and throws. Example: RightB("JA1ABC", 3) = "ABC".
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetString(objByteArray, objByteArray.Length - iByteSize, iByteSize)
    End Function
    '
    '   MidBの代わり
    '　　0のnullは比較で使われるので"\0"と”・”を消す処理を省く
    '
    Function fStrCut(Mystring As String, nLen As Integer) As String
        Dim ecGb As Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        ' Mystring must not be Nothing, since GetByteCount throws before the checks below.
        Dim nByte As Integer = ecGb.GetByteCount(Mystring)
        Dim bSjis() As Byte, strConv As String

        ' Or evaluates both sides. A non-positive nLen or an empty string is returned unchanged,
        ' neither padded nor cut.
        If nLen < 1 Or Mystring.Length < 1 Then
            fStrCut = Mystring
        ElseIf nByte <= nLen Then
            '日本語の場合、文字数とバイト数は異なる
            fStrCut = Mystring.PadRight(nLen - (nByte - Mystring.Length), " "c)
        Else
            '0のnullは比較で使われるので"\0"も消す
            bSjis = ecGb.GetBytes(Mystring)
            ' Safe range here, because this branch runs only when nByte > nLen.
            strConv = ecGb.GetString(bSjis, 0, nLen)
            '終端が"\0"の時点で１文字削除する
            If strConv.EndsWith(vbNullChar) Or strConv.EndsWith("・") Then
                ' The last byte is dropped and a space is appended, so the result still takes
                ' exactly nLen bytes. Example: "日本語" (6 bytes) with nLen 5 becomes "日本 ".
                strConv = ecGb.GetString(bSjis, 0, nLen - 1) & " "
            End If
            fStrCut = strConv
        End If
        Return fStrCut
    End Function
    Function fNullCut(ByRef myString As String) As String

        Dim iPos As Integer

        iPos = InStr(myString, Chr(0))
        If iPos > 0 Then
            ' InStr is 1-based, so iPos - 1 characters come before the first NUL. Example: "AB" &
            ' Chr(0) & "C" gives "AB". myString is passed ByRef but is not changed.
            Return Microsoft.VisualBasic.Left(myString, iPos - 1)
        Else
            Return myString
        End If

    End Function
    Public Function CheckFileUsing(ByVal vstrFilePath As String) As Boolean
        Dim objFileInfo As New IO.FileInfo(vstrFilePath)
        ' MoveTo repoints objFileInfo at the new path, so the original name is saved here first
        ' for the rename back.
        Dim strFileName As String = objFileInfo.Name
        ' A missing file is reported as not in use (False), not as an error.
        If objFileInfo.Exists = False Then
            Return (False)
        End If
        ' Any exception counts as "in use": a sharing lock, missing rights, or an existing
        ' "name.BK" all give True.
        Try
            ' Renaming the file away and back is the probe. If the rename back fails, the file
            ' stays under the ".BK" name and True is returned.
            objFileInfo.MoveTo(IO.Path.Combine(objFileInfo.DirectoryName, objFileInfo.Name & ".BK")) 'ファイルをリネームする
            objFileInfo.MoveTo(IO.Path.Combine(objFileInfo.DirectoryName, strFileName))           'ファイルを元に戻す
            Return (False)
        Catch ex As Exception
            Return (True)
        End Try
    End Function
    Public Sub count_file_rec_sub_Archive_csv()
        Using sr As New System.IO.StreamReader(count_file_rec_filename, System.Text.Encoding.Default)

            fp3 = 0
            ' Counts lines as ReadLine splits them: "a" CR LF "b" CR LF gives 2, and a last line
            ' without a newline still counts. An empty file gives 0. count_file_rec_filename must
            ' be set first, and the shared tmp is overwritten.
            Do Until sr.Peek() = -1
                tmp = sr.ReadLine()
                fp3 = fp3 + 1
            Loop
            sr.Close()
            count_file_rec = fp3
        End Using
    End Sub
    Public Sub count_file_rec_sub()

        Using sr As New System.IO.StreamReader(count_file_rec_filename, System.Text.Encoding.Default)
            fp3 = 0
            Do Until sr.Peek() = -1
                tmp = sr.ReadLine()
                fp3 = fp3 + 1
            Loop
            sr.Close()
            ' Also sets Archive_all_csv_ary_rec, which the _Archive_csv variant leaves alone.
            Archive_all_csv_ary_rec = fp3
            count_file_rec = fp3
        End Using

    End Sub
    Public Function GetLinesOfTextFile(ByVal FileName As String) As Integer

        'ファイルの全行数を格納する変数
        Dim AllLaneCount As Integer

        'StreamReaderを生成する
        Using sr As New StreamReader(FileName)

            'StreamReaderから1行ずつ読み込む
            Do While sr.Peek() >= 0
                '1行読み込み、改行を消す
                sr.ReadLine()
                '行数を数える
                AllLaneCount += 1
            Loop

            '最後の行まで読み込んだ時の行数を返す
            count_file_rec = AllLaneCount
            ' Also stores the count in count_file_rec. The reader uses UTF-8 by default.
            Return AllLaneCount
        End Using

    End Function

    Public Sub JST_to_UTC()
        '日時変換
        Dim dtvalue(3), dtvalue1(3) As Integer

        Dim ymd_jst_buf() = Split(ymd_jst, "/")

        ' ymd_jst must be "yy/MM/dd" with a two-digit year: above 50 means 19xx, otherwise 20xx,
        ' and an empty year gives 20xx. A four-digit year would get a prefix here and make the
        ' DateTime constructor throw.
        If Val(ymd_jst_buf(0)) > 50 Then
            ymd_jst_buf(0) = "19" & ymd_jst_buf(0)
        Else
            ymd_jst_buf(0) = "20" & ymd_jst_buf(0)
        End If

        dtvalue(0) = (Val(ymd_jst_buf(0)))
        dtvalue(1) = (Val(ymd_jst_buf(1)))
        dtvalue(2) = (Val(ymd_jst_buf(2)))
        Dim hhmm_buf() = Split(hhmm_jst, ":")
        dtvalue1(0) = (Val(hhmm_buf(0)))
        dtvalue1(1) = (Val(hhmm_buf(1)))
        dtvalue1(2) = (Val("00"))

        ' Seconds are always 0. An impossible date or time, such as 02/30 or 25:00, throws here.
        Dim dt = New DateTime(dtvalue(0), dtvalue(1), dtvalue(2), dtvalue1(0), dtvalue1(1), dtvalue1(2))

        ' dt has Kind Unspecified, so it is treated as the machine's local time. The result is
        ' JST-to-UTC only when Windows is set to Japan time.
        Dim utc As DateTime = System.TimeZoneInfo.ConvertTimeToUtc(dt)

        ' In this pattern "/" stands for the current culture's date separator. The output year
        ' always has four digits. Example: "23/04/01" 21:30 JST gives "2023/04/01" and "12:30U".
        ymd_utc = Format(utc, "yyyy/MM/dd")

        ' The trailing "U" marks the time as UTC.
        hhmm_utc = Format(utc, "HH:mm") & "U"
    End Sub
    Public Sub UTC_to_JST()
        '日時変換
        Dim dtvalue(3), dtvalue1(3) As Integer

        ' ymd_utc must also carry a two-digit year, the same rule as in JST_to_UTC.
        Dim ymd_jst_buf() = Split(ymd_utc, "/")
        If Val(ymd_jst_buf(0)) > 50 Then
            ymd_jst_buf(0) = "19" & ymd_jst_buf(0)
        Else
            ymd_jst_buf(0) = "20" & ymd_jst_buf(0)
        End If
        dtvalue(0) = (Val(ymd_jst_buf(0)))
        dtvalue(1) = (Val(ymd_jst_buf(1)))
        dtvalue(2) = (Val(ymd_jst_buf(2)))
        Dim hhmm_buf() = Split(hhmm_utc, ":")
        dtvalue1(0) = (Val(hhmm_buf(0)))
        ' Val stops at the first non-digit, so a "U" suffix as written by JST_to_UTC is ignored:
        ' "30U" reads as 30.
        dtvalue1(1) = (Val(hhmm_buf(1)))
        dtvalue1(2) = (Val("00"))

        '日付と時刻を指定

        Dim dateString As String = "Tue Mar 22 12:34:56 +0000 2011"
        Dim splittedArray As String() = New String(6) {}

        '時間を指定して作成します
        splittedArray = dateString.Split(" "c)

        'DateTimeFormatInfoから指定された英語3文字の月名の月数を取得します
        Dim dtfi As DateTimeFormatInfo = New DateTimeFormatInfo()

        '.Net Frameworkのバージョンにより変化点！
        'DateTimeFormatInfoから指定された英語3文字の月名の月数を取得します
        splittedArray(1) = (Array.IndexOf(Of String)(dtfi.AbbreviatedMonthNames, splittedArray(1)) + 1).ToString().PadLeft(2, "0"c)


        '変換する日付の文字列を作成します
        Dim formedDateString As String = splittedArray(5) & "/" & splittedArray(1) & "/" & splittedArray(2) & " " & splittedArray(3)

        'DateTime型に変換します ※変換元の日付をJSTと同じ時刻に変換しておくと９時間の加算が必要
        Dim dt As DateTime = DateTime.Parse(formedDateString).AddHours(9)
    End Sub
    Public Sub WebBrowser_Navigat_1st_sub()

        ' The Uri and string forms hold the same addresses and must be changed together.
        myUrl_1 = New Uri("http://www.eqsl.cc/qslcard/login.cfm")
        myUrl_2 = New Uri("http://www.eqsl.cc/qslcard/index.cfm")

        myUrl_1_ = "http://www.eqsl.cc/qslcard/login.cfm"
        myUrl_2_ = "http://www.eqsl.cc/qslcard/index.cfm"

        ' Only 1 opens the login page. 2, 0 and any other value open the index page.
        If LogIn_URL_fp = 1 Then


            Form1.WebBrowser1.Navigate(myUrl_1)

        ElseIf LogIn_URL_fp = 2 Then

            Form1.WebBrowser1.Navigate(myUrl_2)
        Else
            Form1.WebBrowser1.Navigate(myUrl_2)

        End If

    End Sub
    Public Sub Research_sub()
        MaileQSLcfm_QSLID_Flag = 0
        Dim LimitDateMonth As String = "1900_01"
        Dim LimitDateMonth_num As Integer = 1000
        saveFileName = strPath_set & login_ID_ & "\Archive\Dayes_0.htm"

        '最初のページを呼び出し
        downLoadFile = "http://www.eqsl.cc/qslcard/InBoxSelector.cfm?Archive=1"
        Ret = URLDownloadToFile(0,
                             downLoadFile,
                             saveFileName,
                             0,
                             0)
        If Ret <> 0 Then
            Exit Sub
        End If
        ' Encoding.Default is the system ANSI code page.
        Using sr8 As New System.IO.StreamReader(saveFileName, System.Text.Encoding.Default)
        fp = 0
        fp6 = 0

        Do Until sr8.Peek() = -1

            tmp = sr8.ReadLine()

            If InStr(tmp, "TABLE OF CONTENTS") > 0 Then
                fp = 1
            End If

            If InStr(tmp, "LimitDateMonth=") > 0 Then
                tmp = Replace(tmp, Chr(&H22), "")
                tmp = Trim(tmp)
                Dim tmp_koumoku() = Split(tmp, "LimitDateMonth=")
                ' A line with the marker but no ">" after it leaves no koumoku(1), and the index
                ' throws.
                Dim koumoku() = Split(tmp_koumoku(1), ">")
                ' "%20" becomes "_" so the month key can be held as plain text. It is split on "_"
                ' below and rejoined with "%20" for the second request.
                koumoku(0) = Replace(koumoku(0), "%20", "_")
                koumoku(1) = Replace(koumoku(1), "</A", "")
                For aaa As Integer = 0 To year_month_ary_rec
                    ' The link whose text has the smallest Val is kept, and only values under 1000
                    ' count. Non-numeric text reads as 0 and wins. Example: links 12 and 3 keep 3.
                    If LimitDateMonth_num > Val(koumoku(1)) Then
                        LimitDateMonth_num = Val(koumoku(1))
                        LimitDateMonth = koumoku(0)
                    End If
                Next aaa
            End If
        Loop
        '最後にアクセスした月を探す
        sr8.Close()
        End Using
        '2か月前flag探し
        Dim tmp_LimitDateMonth() = Split(LimitDateMonth, "_")

        saveFileName = strPath_set & login_ID_ & "\Archive\Dates_1.htm"
        downLoadFile = "https://www.eqsl.cc/qslcard/Inbox.cfm?Archive=1&Reject=0&LimitDateMonth=" & tmp_LimitDateMonth(0) & "%20" & tmp_LimitDateMonth(1)
        Ret = URLDownloadToFile(0,
                            downLoadFile,
                            saveFileName,
                            0,
                            0)

        Dim sr18 As New System.IO.StreamReader(saveFileName, System.Text.Encoding.Default)
        fp = 0
        fp6 = 0
        Do Until sr18.Peek() = -1

            tmp = sr18.ReadLine()
            tmp = Replace(tmp, Chr(&H22), "")

            ' Quotes are already removed, so the match works whatever quoting the page uses.
            ' Scanning stops at the first QSLID link.
            If InStr(tmp, "MaileQSL.cfm?QSLID=") > 0 Then
                MaileQSLcfm_QSLID_Flag = 1
                Exit Do
            End If
        Loop

        sr18.Close()
        ' Set when the check finishes, whether or not a link was found. MaileQSLcfm_QSLID_Flag
        ' holds the result.
        Research_sub_flag = 1
    End Sub
    Public Sub unload_jpg_display_sub()
        ' f here is a new loop variable and does not touch the module-level f.
        For Each f As Form In Form3.OwnedForms
            f.Close()
        Next f
    End Sub


    Public Sub sChangeImage(ByVal myPictureBox As PictureBox, Optional ByVal newImage As Image = Nothing)
        With myPictureBox
            ' Set before the new image is assigned, so the box resizes to it.
            .SizeMode = PictureBoxSizeMode.AutoSize

            ' The box is pointed at the new image before the old one is disposed, so it never
            ' paints a disposed image. With newImage omitted, the box is cleared and the old image
            ' freed. Callers must not use the old image afterwards.
            Dim oldImage As Image = .Image
            If oldImage IsNot Nothing Then
                'イメージの変更
                .Image = newImage

                'リソースを解放
                oldImage.Dispose()
                oldImage = Nothing
            Else
                .Image = newImage
            End If
        End With
    End Sub
    Public Function cntLineFromFile(ByVal filePath As String) As Long
        Using sr As New System.IO.StreamReader(filePath)
        Dim lineCnt As Long
        Do While sr.Peek() >= 0
            sr.ReadLine()
            lineCnt += 1
        Loop
        ' Also stores the count in fp_cnt.
        fp_cnt = CInt(lineCnt)
        Return lineCnt
        End Using
    End Function
    ''' <summary>
    ''' The shared stopwatch sw's time as whole hours, minutes, seconds and three-digit
    ''' milliseconds, e.g. "00:01:05.042".
    ''' </summary>
    Public Function sw_elapsed_str() As String
        Return Math.Floor(sw.Elapsed.TotalHours).ToString("00") & ":" & sw.Elapsed.Minutes.ToString("00") & ":" & sw.Elapsed.Seconds.ToString("00") & "." & sw.Elapsed.Milliseconds.ToString("000")
    End Function
    ''' <summary>
    ''' Sequential layout: lupdt takes bytes 0-3, then four 4-byte integers at 4, 8, 0xC and 0x10,
    ''' and Temp takes 260 bytes from 0x14, for 280 bytes in all. Field order and sizes must match
    ''' the DLL.
    ''' </summary>
    Public Structure TDBFh    ' g5 Record  h = r, p = r + 1ins
        <VBFixedArray(4), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> Public lupdt() As Byte ' @    @
        Public Rcount As Integer     ' @4    @
        Public hsize As Integer      ' @8    @
        Public recnm As Integer      ' @c    @
        Public fHdl As Integer      ' @10    @
        <VBFixedArray(260), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260)> Public Temp() As Byte

        ' FixedLength 文字列を使う場合は、Struct バッファなどは定義しない
        Public Sub Initialize()
            ReDim lupdt(4)
            ReDim Temp(260)
        End Sub
    End Structure
    ''' <summary>
    ''' Layout is p at 0, fHdl at 4 and Temp from 8, for 268 bytes in all.
    ''' </summary>
    Public Structure TIDXh    ' g5 Record  h = r, p = r + 1ins
        Public p As Integer ' @     @
        Public fHdl As Integer    '@4
        <VBFixedArray(260), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260)> Public Temp() As Byte
        Public Sub Initialize()
            ReDim Temp(260)
        End Sub
    End Structure
    Public Structure TThLog
        ''' <summary>
        ''' Passed as one fixed block of 3927 bytes.
        ''' </summary>
        <VBFixedArray(3927), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3927)> Public Qso() As Byte
        Public Sub Initialize()
            ReDim Qso(3927)
        End Sub
    End Structure



    Public MyCallsign, MyCallsign_, Password As String
    Public MyCallsign_1st As String

    Public Hamlog_hdb_str As String

    Public LogIn_URL_fp As Integer

    Public myUrl_1_ As String

    Public myUrl_2_ As String

    Public myUrl_1 As Uri
    Public myUrl_2 As Uri
    Public htm_jpg_save_forder, htm_jpg_save_forder_betu As String
    Public rmks_ary_tmp As String
    Public rmks_ary(4) As String
    Public login_ID_kazu As Integer
    Public idousaki_Call_ary(20) As String
    Public login_ID_Main_Callsign_ary(20) As String
    Public login_ID_Sub_Callsign_ary(20) As String
    Public login_ID As String = ""
    Public login_ID_ As String = ""
    Public login_Password As String = ""
    Public idou_saki As String = ""
    Public hozon_saki As String = ""
    Public thw_path As String
    Public login_ID_ary(20) As String
    Public login_Password_ary(20) As String
    Public login_hamlogpath_ary(20) As String
    Public idouchi_kinyu_saki_ary(20) As String
    Public hamlogpath As String = ""
    Public Main_Callsign As String = ""
    Public idousaki_Call As String = ""
    Public iFind1, iFind2, iFind3 As Integer
    Public index1, index2, index3 As Integer
    Public call_tmp As String
    Public get_date_before As String
    Public CheckBox1_Checked_str As String
    Public find_flag As Integer
    Public tth, thh As TDBFh
    Public s_fp, e_fp, Hwnd1 As Integer
    Public login_flag As Integer

    Public read_recno As Integer

    Public key_ As String
    Public get_calls As String

    Public cc_mae As Integer    ' set_key 一つ前の要素番号

    Public set_mode_MFSK_flag As String
    Public set_mode_MFSK_str As String
    Public shokai_jikou As Integer
    Public Match_OK2_flag As Integer
    Public Archive_tuika_ari As Integer
    Public Hamlog_dx0_path As String
    Public Hamlog_hdb_path As String
    Public Hamlog_mst_path As String
    Public Hamlog_csv_path As String
    Public UpdateQsoData As String
    Public update_flag As Integer
    Public append_flag As Integer
    Public out_rec As Integer

    Public Sts As Short,
    Param As String
    Public read_filename, read_filename1, read_filename2, read_filename3, read_filename4 As String
    Public in_file, in_file_hdb, in_file_adi, in_file_disp, out_file As String
    Public Pending_flag As Integer
    Public today_str As String
    Public QSL_rcvd_str As String
    Public in_file_hdb_rec, in_file_adi_rec As Integer
    Public NO_read_Hamlog_hdb_flag As Integer
    Public file_type As String
    Public new_add_Archive_Selector_csv_flag As Integer
    Public match_ok_flag As Integer
    Public edit_QSL_mark, edit_QSL_mark2, edit_QSL_mark4 As String
    Public date_time_utc As String
    Public ffp As Integer
    Public ffp1, ffp2, ffp3 As Integer
    Public need_DL_jpg_rec, got_jpg_rec As Integer


    Public Inid As Integer
    Public sd, rd, mes, Dchk, Tchk As Integer

    Public key_mae As String
    Public tmp_mae As String
    Public mode_c As String
    Public freq_c As String
    Public band_c As String
    Public qsl_c As String
    Public rc_flag, ag_flag As Integer
    Public gl_c As String
    Public qra_c As String
    Public qth_c As String
    Public rmk1_c As String
    Public rmk2_c As String

    Public QSL_Rcvd_Mark_csv_rec As Integer

    Public count_file_rec_filename As String

    Public Archive_csv2_rec As Integer
    Public Hamlog_tmp2_rec As Integer

    Public Archive_csv4_rec As Integer
    Public Hamlog_tmp4_rec As Integer
    Public last_QSLs As String
    Public last_QSOs As String

    Public now_QSLs As String
    Public now_QSOs As String
    Public last_logon_date As String

    Public new_add_Archive_csv2_rec As Integer
    Public new_add_Archive_csv4_rec As Integer
    Public new_add_Archive_csv_rec As Integer
    Public Archive_Selector_csv_rec As Integer
    Public shori_Archive_csv2_filename As String
    Public shori_Archive_csv4_filename As String

    Public hdb_date_org As String
    Public now_get_yyyy As String
    Public now_get_mm As String
    Public now_get_dd As String
    Public cty, dxcc As String

    Public Calls_c As String
    Public ymd_c As String
    Public hhmm_c As String
    Public yy_c As String

    Public call_c As String
    Public code_c As String
    Public date_c As String
    Public time_c As String
    Public qsl_rcvd_c As String
    Public dxcc_c As String
    Public dx_c As String
    Public FolderName As String

    Public Match_OK_hdb_csv2_rec As Integer
    Public Match_NG_Archive_csv2_rec As Integer

    Public Match_OK_hdb_csv4_rec As Integer
    Public Match_NG_Archive_csv4_rec As Integer
    Public Match_NG_fp As Integer
    Public Match_OK_fp As Integer
    Public need_update_hdb_csv2_rec As Integer
    Public need_update_hdb_csv4_rec As Integer

    Public year_month_ary_rec As Integer

    Public call_form_flag As Integer

    Public jpg_rec_count As Integer
    Public mycall_Archive_csv_rec_count As Integer
    Public mycall_Archive_csv_File_Exists_flag As Integer
    Public Archive_Selector_csv_File_Exists_flag As Integer

    Public LenB_str As String

    Public disp_selector_filename_str As String
    Public jpg_new_path As String
    Public jpg_old_path As String
    Public mypassword As String
    Public mycall As String
    Public sendercall As String
    Public username As String
    Public adif_fp As String
    Public Ret3 As Integer
    Public downLoadFile3 As String
    Public saveFileName3 As String
    Public call_url_str As String
    Public SourceFile As String
    Public DestinationFile As String
    Public set_dd As String
    Public set_fp As Integer
    Public set_ap As Integer
    Public set_bp As Integer
    Public url_1, url_2, url_3 As String
    Public DateTime_disp_flag As Integer
    Public my_id_call As String
    Public NG_fp, NG_fp2 As Integer
    Public ymd_hhmm_org, ymd_org, hhmm_org, hhmm_org_ As String
    Public ymd_tmp, hhmm_tmp, ymd_hhmm_tmp As String
    Public submode_flag As Integer
    Public sub_mode_str As String
    Public jpg_6_keta_miman_kazu As Integer
    Public jpg_6_keta_over_kazu As Integer
    Public jpg_slash_ari_kazu As Integer
    Public jpg_need_copy_kazu As Integer
    Public jpg_name_mae As String
    Public jpg_name_ato As String
    Public jpg_org_foldar As String
    Public jpg_add_space_foldar As String
    Public jpg_org_foldar_jpg_kazu As Integer
    Public jpg_add_space_foldar_jpg_kazu As Integer
    Public replace_slash_to_space_flag As String
    Public got_jpg_kazu As Integer
    Public Archive_all_csv_ary_rec As Long
    Public startDt, endDt As DateTime
    Public startDt1, endDt1 As DateTime
    Public startDt2, endDt2 As DateTime
    Public DataGridView2_str As String
    Public DataGridView2_fp As String
    Public DataGridView2_fp_str As String
    Public jpg_fp As String
    Public Interval_sec As Integer
    Public Hamlog_tmp2_ary_count As Integer
    Public ja_check_Remove_slash_from_callsign_hdb_fp As Integer
    Public ja_check_Remove_slash_from_callsign_archive_fp As Integer
    Public new_MatcheOK_hdb2_csv_rec As Integer
    Public org_call As String
    Public tmp_call As String
    Public get_jpg_name As String
    Public get_jpg_name_flag As Integer
    Public ja_check_Remove_slash_from_callsign As String
    Public Allowable_range_of_time_error As String
    Public strPath_set As String
    Public strPath_htm_jpg As String
    Public strPath_htm_jpg_input As String
    Public get_ver As String
    Public shou As Integer
    Public amari As Integer
    Public eQSL2Thw_ini_file_flag As String
    Public LogIn_ID_ini_file_flag As String
    Public LogIn_URL As String
    Public disp_Continent As String
    Public folderPath_thw As String
    Public folderPath_eQSL2thw As String
    Public count_file_rec As Integer
    Public LineCount As Integer
    Public disp_jpg_name, disp_jpg_name1, disp_jpg_name2 As String
    Public disp_jpg_name_old, disp_jpg_name_new As String
    Public jpg_name As String
    Public Archive_Selector_Date_Start As String
    Public Archive_Selector_Date_End As String
    Public Form8_disp_jpg_flag As Integer
    Public Form9_disp_jpg_flag As Integer
    Public mm_tmp, mm_buf As String
    Public sTime0 As DateTime
    Public sTime1 As Single
    Public eTime0 As DateTime
    Public eTime1 As Single
    Public s_Time0 As DateTime
    Public s_Time1 As Single
    Public e_Time0 As DateTime
    Public e_Time1 As Single
    Public fp3 As Integer
    Public lotw_tmp As String
    Public get_main_call As String
    Public fp As Integer
    Public a_call, a_band, a_mode, a_date_j, a_date_u, a_rc, a_key As String
    Public h_key, h_call, h_band, h_mode, h_date_j, h_date_u, h_date_org As String
    Public ttmp, ttmp0, ttmp1, ttmp2, ttmp3, ttmp4, ttmp5, ttmp6, ttmp7, ttmp8, ttmp9, ttmp10, ttmp11, ttmp12, ttmp13 As String
    Public ttmp_mail As String
    Public HisCall, yymmdd, hhmm, Band, Mode, Entity, RST, Rmks, AG, RC As String
    Public ymd_yyyy, ymd_mm, ymd_dd, hhmm_hh, hhmm_mm As String
    Public QSLIDLine_fp As Integer
    Public ag_str, rc_r_str, rc_c_str As String
    Public jpg_get_start_num As Integer
    Public jpg_set_yymm, jpg_set_yymm_start, jpg_set_yymm_end As String
    Public jpg_set_rec_start, jpg_set_rec_end, jpg_set_rec, tmp_set_rec As String
    Public RadioButton_fp As Integer
    Public jpg_filename As String
    Public Month_buf, Month_tmp As String
    Public tmp, tmp0, tmp1, tmp2, tmp3, tmp4, tmp5, tmp6, tmp7, tmp8, tmp9 As String
    Public bbuf, tbuf, tbuf1, tbuf2, tbuf3, btmp, ctmp, abuf, cbuf, hbuf As String
    Public lbuf, lbuf1, lbuf2, lbuf3 As String
    Public bbuf0, bbuf1, bbuf2, bbuf3, bbuf4 As String
    Public abuf1, abuf2, abuf3, abuf4, abuf5 As String
    Public hbuf1, hbuf2, hbuf3, hbuf4, hbuf5 As String
    Public bbuf5, bbuf6, bbuf7, bbuf9 As String
    Public buf, buf0, buf1, buf2, buf3, buf4, buf5, buf6, buf7, buf8, buf9 As String
    Public buf10, buf11, buf12, buf13, buf14, buf15, buf16, buf17, buf18 As String
    Public get_url, jpg_url As String
    Public in_fileName, out_ari_fileName, out_nashi_fileName As String
    Public fileName, fileName1, fileName2, fileName3, fileName4, fileName5, fileName6, fileName7, fileName8 As String
    Public fileName9, fileName10, fileName11, fileName12, fileName13, fileName14, fileName15, fileName16 As String
    Public fileName21, fileName22, fileName23, fileName24, fileName25, fileName26, fileName27 As String
    Public fileName40 As String
    Public CallsignFrom, QSOBand, QSOMode, QSOYear, QSOMonth, QSODay, QSOHour, QSOMinute As String
    Public GeteQSL_cfm As String
    Public get_JPG_get_flag As Integer
    Public htmp1, htmp2, atmp, htmp3, htmp4, atmp1, atmp2, stmp1, stmp2 As String
    Public jikannsa_mae1, jikannsa_mae2, jikannsa_mae3 As Integer
    Public jikannsa_ato1, jikannsa_ato2, jikannsa_ato3 As Integer
    Public jikannsa_mae, jikannsa_ato, jikannsa1, jikannsa2 As Integer
    Public chk_mae, chk_ato As Integer
    Public jikannsa3, jikannsa4 As Integer
    Public Archive_csv_tmp, Hamlog_csv_tmp As String
    Public His_call As String
    Public ymd_utc_mae, hhmm_utc_mae, ymd_utc_ato, hhmm_utc_ato As String
    Public set_yyyy_mm_url, get_yyyy_mm_url, get_yyyy_mm, tmp_yyyy_mm As String
    Public get_yyyy, tmp_yyyy, get_mm, tmp_mm, tmp_dd, set_yyyy, set_mm, tmp_hhmm As String
    Public downLoadFile, downLoadFile1, downLoadFile2 As String
    Public saveFileName, saveFileName1, saveFileName2 As String
    Public Ret, Ret1, Ret2 As Integer
    Public i, j, k As Integer
    Public match_fp As Integer
    Public fp0, fp1, fp2, fp4, fp5, fp6, fp7, fp8, fp9, fp10 As Integer
    Public fpp, fpp1, fpp2, fpp3, fpp4, fpp5, fpp6 As Integer
    Public fp_cnt As Integer
    Public jst_yymmdd_hhmm, utc_yymmdd_hhmm As String
    Public ymd_jst, hhmm_jst, ymd_utc, hhmm_utc As String


End Module
