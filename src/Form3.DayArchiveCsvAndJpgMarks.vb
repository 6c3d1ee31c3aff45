' Downloads one day's archive page, builds the archive CSV and card-image name lists from
' per-month record text files, and marks archive rows whose card image already exists on disk.
' get_set_yyyymmdd_html_sub_2 builds a one-day query from set_yyyy, set_mm and set_fp and saves
' the page under the htm folder. make_all_Archive_csv_sub_2 walks Archive_Selector.csv month by
' month, parses each month's "_0.txt" record groups into 13-column CSV rows and image-key lines,
' then refreshes the selector display. set_jpg_gotmark_sub_2 reloads that CSV, compares each row's
' derived jpg name with the files in the jpg folder, puts "*" in column 11 of the array and of
' DataGridView2, and rewrites the CSV. The methods share state only through form-level fields such
' as set_yyyy, set_mm, count_file_rec, fp, FolderName_ary and the open file numbers.
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs set_yyyy and set_mm already set as strings and set_fp holding a day number. Values of
    ''' 32 or more do nothing, so one call fetches at most days set_fp through 31, each by
    ''' recursion.
    ''' </summary>
    Private Sub get_set_yyyymmdd_html_sub_2()
        If set_fp < 32 Then
            ' Zero-pads the day to two characters, e.g. set_fp 7 gives "07" and 12 gives "12".
            set_dd = Microsoft.VisualBasic.Right("0" & set_fp.ToString, 2)

            Label1.Text = set_mm & "/" & set_dd
            Label1.Refresh()

            tmp1 = "https://www.eqsl.cc/QSLCard/InBox.cfm?Archive=1&Reject=0&SortOrder=1&LimitCallsign=&"
            ' "%2F" is the URL-encoded "/", so both date limits read MM/DD/YYYY for the same day
            ' and the query covers exactly one day.
            tmp2 = "LimitDateLo=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy
            tmp3 = "&LimitDateHi=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy & "&LimitBand=&LimitMode="

            ' The page is saved as htm\YYYY_MM_DD.htm under the login folder, e.g.
            ' htm\2009_12_07.htm.
            fileName2 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_" & set_dd & ".htm"

            downLoadFile = tmp1 & tmp2 & tmp3

            ret = URLDownloadToFile(0, downLoadFile, fileName2, 0, 0)
            ' Only a return of 0 advances the day and fetches again, so a run of consecutive 0
            ' results walks forward through the month.
            If ret = 0 Then ' 失敗した場合
                set_fp = set_fp + 1

                ' Stops after day 31 and leaves set_fp at 32, so a later call without resetting
                ' set_fp returns at once.
                If set_fp > 31 Then
                    Exit Sub
                End If

                get_set_yyyymmdd_html_sub_2()
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Reads Archive_Selector.csv line by line; for each line it opens htm\&lt;first
    ''' field&gt;_0.txt if present and turns every record group in it into one archive CSV row and
    ''' one image-key line. Record groups are 11 lines, or 12 when the comment wraps. Everything
    ''' runs on the UI thread, with DoEvents keeping the labels repainting.
    ''' </summary>
    Private Sub make_all_Archive_csv_sub_2()
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        Label3.Refresh()
        Label4.Refresh()
        Label5.Refresh()
        Label7.Text = ""

        Try
        Catch ex As System.Exception
        End Try

        ' The optional new-entries selector only contributes its first comma fields to an array;
        ' its presence also opens new_add_Archive.csv for output on fileNo5.
        fileName1 = strPath_set & login_ID_ & "\Archive\new_add_Archive_Selector.csv"
        If System.IO.File.Exists(fileName1) = False Then
            PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
        End If

        If System.IO.File.Exists(fileName1) = True Then

            count_file_rec_filename = fileName1
            count_file_rec_sub()
            ' count_file_rec comes from count_file_rec_sub for this file; 100 spare slots are
            ' added to the array.
            ReDim new_add_Archive_Selector_csv_ary(count_file_rec + 100)

            Using sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                new_add_Archive_Selector_csv_flag = 1

                ffp1 = 0
                Do Until sr.Peek() = -1
                    ttmp = sr.ReadLine()

                    If InStr(ttmp, "<SAT>") > 0 Then
                        ttmp = ttmp
                    End If
                    Dim spl_buf() As String = ttmp.Split(",")

                    new_add_Archive_Selector_csv_ary(ffp1) = spl_buf(0)

                    ffp1 = ffp1 + 1
                    System.Windows.Forms.Application.DoEvents()

                Loop
                sr.Close()
            End Using

            ' Holds the last filled index, so an empty file leaves -1.
            new_add_Archive_Selector_csv_ary_rec = ffp1 - 1

            '------------------------------------------
            fileName5 = strPath_set & login_ID_ & "\Archive\new_add_Archive.csv"
            FileOpen(fileNo5, fileName5, OpenMode.Output)
            '------------------------------------------

        End If

        ' 解析
        fileName8 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
        fileName4 = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"
        ' A missing selector file is logged and thrown before the archive file is opened.
        If System.IO.File.Exists(fileName4) = False Then
            PrintLine(fileNo30, "              fileName4 : " & fileName4 & "　無し")
            If new_add_Archive_Selector_csv_flag = 1 Then
                ' Closes the handle opened above before throwing, so the output file is not left
                ' open when the exception leaves the method.
                FileClose(fileNo5)
            End If
            Throw New System.IO.FileNotFoundException(fileName4, fileName4)
        End If
        ' Opened with append False, so the archive CSV is rebuilt from scratch on every run.
        Using sw1 As New System.IO.StreamWriter(fileName8, False, System.Text.Encoding.Default)

            fileName2 = strPath_htm_jpg & login_ID_ & "\jpg\Archive_all_jpg_url.txt"
            fileName16 = strPath_htm_jpg & login_ID_ & "\jpg\Archive_tuika_jpg_url.txt"
            FileOpen(fileNo16, fileName16, OpenMode.Output)

            Using sw2 As New System.IO.StreamWriter(fileName2, False, System.Text.Encoding.Default)
                ' Named from set_yyyy and set_mm as they stand on entry, e.g.
                ' PaideQSLPagecfm\2009_12_1.txt, and opened once before the selector loop.
                fileName9 = strPath_htm_jpg & login_ID_ & "\Archive\PaideQSLPagecfm\" & set_yyyy & "_" & set_mm & "_1.txt"
                '------------------------------------------------
                Using sw3 As New System.IO.StreamWriter(fileName9, False, System.Text.Encoding.Default)

                    fileName10 = strPath_htm_jpg & login_ID_ & "\Archive\PaideQSLPagecfm\Archive_all_jpg_url.txt"
                    Using sw4 As New System.IO.StreamWriter(fileName10, False, System.Text.Encoding.Default)
                        Using sr1 As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)
                            ' ffp2 numbers records across all months, starting at 1; it becomes
                            ' column 0 of the CSV and of the key lines.
                            ffp2 = 1
                            Do Until sr1.Peek() = -1
                                ttmp = sr1.ReadLine()
                                '----------------------------------------------
                                set_yyyy = Microsoft.VisualBasic.Left(ttmp, 4)
                                ' Each selector line starts with the year and month, e.g.
                                ' "2009_12,...": Left 4 gives "2009" and Mid(6, 2) gives "12".
                                set_mm = Mid(ttmp, 6, 2)

                                Dim spl_buf() As String = ttmp.Split(",")
                                fileName5 = strPath_htm_jpg & login_ID_ & "\htm\" & spl_buf(0) & "_0.txt"

                                check_yymm = spl_buf(0)

                                System.Windows.Forms.Application.DoEvents()

                                ' Reads spl_buf(2), so every selector line must have at least
                                ' three comma fields.
                                Label4.Text = ffp2.ToString & " / " & count_file_rec.ToString & "   " & spl_buf(0) & " : " & spl_buf(2)
                                Label4.Refresh()

                                System.Windows.Forms.Application.DoEvents()
                                '----------------------------------------------
                                Dim tmp11 As String = ""
                                Dim tmp15 As String = ""
                                Dim tmp16 As String = ""

                                Dim PaideQSLPagecfm_flag As Integer = 0
                                ' A month with no _0.txt file is skipped without any log entry.
                                If System.IO.File.Exists(fileName5) = False Then
                                Else

                                    ' Not in a Using block; it is closed only when its loop
                                    ' finishes normally.
                                    Dim sr2 As New System.IO.StreamReader(fileName5, System.Text.Encoding.Default)

                                    fp2 = 1
                                    PaideQSLPagecfm_flag = 0
                                    Do Until sr2.Peek() = -1
                                        ttmp1 = sr2.ReadLine()

                                        ' DisplayeQSL.cfm の2行目がURL
                                        ttmp2 = sr2.ReadLine()
                                        ' The second line of each group is a link; its page type
                                        ' decides the "!" flag and which link goes into the key
                                        ' line.
                                        If InStr(ttmp2, "DisplayeQSL.cfm") > 0 Then
                                            tmp11 = ttmp2
                                        End If

                                        If InStr(ttmp2, "MaileQSL.cfm") > 0 Then
                                            tmp15 = ttmp2
                                        End If

                                        If InStr(ttmp2, "PaideQSLPage.cfm") > 0 Then
                                            tmp16 = ttmp2
                                            PaideQSLPagecfm_flag = 1
                                        End If

                                        ttmp3 = sr2.ReadLine()
                                        ttmp4 = sr2.ReadLine()
                                        ttmp5 = sr2.ReadLine()
                                        ttmp6 = sr2.ReadLine()

                                        If InStr(ttmp4, "<BR>") > 0 Then
                                            Select Case Mid(ttmp4, 6, 2)
                                                Case "19"
                                                Case "20"
                                            End Select

                                        End If

                                        If InStr(ttmp5, "<BR>") > 0 Then
                                            ttmp5 = Replace(ttmp5, "<BR>", "")
                                        End If

                                        Dim no_br_flag As Integer
                                        ' Keeps the first word of a band line that also mentions
                                        ' MODE. Double spaces are halved twice first so Split(" ")
                                        ' yields no empty leading words, e.g. "20M  MODE" gives
                                        ' "20M".
                                        If InStr(UCase(ttmp5), "MODE") > 0 Then
                                            ttmp5 = Replace(ttmp5, "  ", " ")
                                            ttmp5 = Replace(ttmp5, "  ", " ")
                                            Dim spl_buf4() As String = Split(ttmp5, " ")
                                            ttmp5 = spl_buf4(0)
                                        End If

                                        If InStr(ttmp6, "<BR>") > 0 Then
                                            ttmp6 = Replace(ttmp6, "<BR>", "")
                                        End If

                                        If InStr(ttmp4, "MODE") > 0 Then
                                            ttmp4 = UCase(ttmp4)
                                            ttmp4 = Replace(ttmp4, "<BR>", "")
                                        End If
                                        If InStr(ttmp5, "MODE") > 0 Then
                                            ttmp5 = UCase(ttmp5)
                                            ttmp5 = Replace(ttmp5, "<BR>", "")
                                        End If
                                        If InStr(ttmp6, "MODE") > 0 Then
                                            ttmp6 = UCase(ttmp6)
                                            ttmp6 = Replace(ttmp6, "<BR>", "")
                                        End If

                                        ' Normalizes "FM<tab>(SAT)" to "FM (SAT)" by splitting at
                                        ' "(" and rejoining with one space.
                                        If InStr(ttmp6, "(SAT)") > 0 Then
                                            ttmp6 = Replace(ttmp6, vbTab, " ")
                                            Dim spl_buf1() As String = Split(ttmp6, "(")
                                            spl_buf1(0) = Trim(spl_buf1(0))
                                            spl_buf1(1) = "(" & Trim(spl_buf1(1))

                                            ttmp6 = Trim(spl_buf1(0) & " " & spl_buf1(1))
                                        End If

                                        ' Removes every space and ")" and splits at "(". Listed
                                        ' single modes keep the part before it ("CW (X)" gives
                                        ' "CW"). MFSK and PSK keep the sub-mode after it ("MFSK
                                        ' (FT4)" gives "FT4"). Any other value stays joined, e.g.
                                        ' "FM(SAT".
                                        If InStr(ttmp6, "(") > 0 Then
                                            Dim i1 As Integer = 0
                                            For i1 = 0 To 5
                                                ttmp6 = Replace(ttmp6, " ", "")
                                            Next i1
                                            ttmp6 = Replace(ttmp6, ")", "")
                                            Dim spl_buf11() As String = Split(ttmp6, "(")
                                            Dim SSB_flag As Integer = 0
                                            If spl_buf11(0) = "SSB" Then
                                                SSB_flag = 1
                                            End If
                                            If spl_buf11(0) = "CW" Then
                                                SSB_flag = 1
                                            End If
                                            If spl_buf11(0) = "RTTY" Then
                                                SSB_flag = 1
                                            End If
                                            If spl_buf11(0) = "JT65" Then
                                                SSB_flag = 1
                                            End If
                                            If spl_buf11(0) = "FT8" Then
                                                SSB_flag = 1
                                            End If

                                            Dim MFSK_flag As Integer = 0
                                            If spl_buf11(0) = "MFSK" Then
                                                MFSK_flag = 1
                                            End If
                                            If spl_buf11(0) = "PSK" Then
                                                MFSK_flag = 1
                                            End If

                                            If SSB_flag = 1 Then
                                                ttmp6 = Trim(spl_buf11(0))
                                            End If
                                            If MFSK_flag = 1 Then
                                                ttmp6 = Trim(spl_buf11(1))
                                            End If
                                        End If

                                        ttmp7 = sr2.ReadLine() ' こちらの希望
                                        ttmp8 = sr2.ReadLine() ' RST / comment  or 油ハガキ/モガキQSL/SAT用
                                        ttmp9 = sr2.ReadLine() ' 新省略名
                                        ' Only an exact "Y" or "AG=" counts as the AG line.
                                        ' Anything else is taken as a wrapped comment appended to
                                        ' ttmp8 with a space, and the next line is read as the AG
                                        ' line.
                                        If ttmp9 <> "Y" And ttmp9 <> "AG=" Then
                                            tmp8 = ttmp9  ' 改行された comment
                                            ttmp8 = ttmp8 & " " & tmp8
                                            ttmp9 = sr2.ReadLine() ' 新省略名
                                        End If
                                        ttmp10 = sr2.ReadLine() ' RC_?=?
                                        ttmp11 = sr2.ReadLine() ' ?

                                        ' 後処理
                                        If InStr(ttmp4, "<BR>") > 0 Then
                                            ' Splits "date<BR>time" into yymmdd and hhmm. With no
                                            ' <BR>, both keep the values from the previous record
                                            ' because they are form-level fields.
                                            Dim spl_buf6() As String = Split(ttmp4, "<BR>")
                                            yymmdd = spl_buf6(0)
                                            hhmm = spl_buf6(1)
                                        Else
                                            no_br_flag = 1
                                        End If

                                        If InStr(ttmp8, "<BR>") > 0 Then
                                            Dim spl_buf7() As String = Split(ttmp8, "<BR>")
                                            RST = spl_buf7(0)
                                            ' Commas in the remarks become "." so every row keeps
                                            ' the same column count.
                                            Rmks = Replace(spl_buf7(1), ",", ".")
                                        Else
                                            RST = ttmp8
                                            Rmks = ""
                                        End If

                                        AG = Replace(ttmp9, "AG=", "")
                                        ' Only the exact line "RC_R=Reject" yields "?"; every
                                        ' other value leaves RC empty.
                                        If ttmp10 = "RC_R=Reject" Then
                                            RC = "?"
                                        Else
                                            RC = ""
                                        End If

                                        ' 文字変換
                                        HisCall = UCase(ttmp3)
                                        ' Decodes the URL-escaped characters in the call sign,
                                        ' e.g. "JA1XYZ%2FP" gives "JA1XYZ/P".
                                        HisCall = Replace(HisCall, "%2F", "/")
                                        HisCall = Replace(HisCall, "%2D", "-")

                                        Band = UCase(ttmp5)
                                        Mode = UCase(ttmp6)

                                        ' Drops any "(...)" suffix from the mode, e.g. "FM(SAT"
                                        ' gives "FM".
                                        If InStr(Mode, "(") > 0 Then
                                            Dim spl_buf7() As String = Split(Mode, "(")
                                            Mode = spl_buf7(0)
                                            Mode = Trim(Mode)
                                        End If

                                        If InStr(UCase(ttmp6), "(SAT") > 0 Then
                                            Mode = Replace(Mode, "MODE", "")
                                            Mode = Replace(Mode, "J", "")
                                            Mode = Replace(Mode, "<BR>", "")
                                        End If

                                        Entity = ttmp7
                                        ' Right-aligns the sequence number in six characters, e.g.
                                        ' 42 gives "    42,".
                                        ttmp12 = Microsoft.VisualBasic.Right("      " & ffp2, 6) & ","
                                        ' Column order is seq, call, date, time, band, mode, then
                                        ' entity, RST, remarks, AG and RC. Column 11 is "!" for
                                        ' paid-page records and empty otherwise, and column 12 is
                                        ' empty. Each row therefore has 13 fields, the minimum
                                        ' set_jpg_gotmark_sub_2 loads.
                                        ttmp12 = ttmp12 & HisCall & "," & yymmdd & "," & hhmm & "," & Band & "," & Mode & ","

                                        If InStr(ttmp2, "PaideQSLPage.cfm") > 0 Then
                                            ttmp12 = ttmp12 & Entity & "," & RST & "," & Rmks & "," & AG & "," & RC & ",!,"
                                        Else
                                            ttmp12 = ttmp12 & Entity & "," & RST & "," & Rmks & "," & AG & "," & RC & ",,"
                                        End If

                                        ' "2009_12_" のファイル
                                        sw1.WriteLine(ttmp12)

                                        ' 月別ファイル
                                        sw3.WriteLine(ttmp12)

                                        '----------------------------------------------


                                        If InStr(Mode, "(SAT)") > 0 Then
                                            Dim spl_buf7() As String = Split(Mode, "(")
                                            Mode = Trim(spl_buf7(0))
                                        End If

                                        Mode = Trim(Mode)
                                        ' In the image key only, MFSK is written as FT4.
                                        If Mode = "MFSK" Then
                                            Mode = "FT4"
                                        End If

                                        If InStr(Band, "MODE") > 0 Then
                                            Dim spl_buf8() As String = Split(Band, "MODE")
                                            Band = Trim(spl_buf8(0))
                                        End If

                                        Band = Trim(Band)
                                        ' The key drops ":" from the time, e.g. "12:34" gives
                                        ' "1234".
                                        hhmm = Replace(hhmm, ":", "")
                                        ttmp13 = Microsoft.VisualBasic.Right("      " & ffp2, 6) & ","

                                        ' Key line format is seq,CALL_date_hhmm_band_mode,
                                        ' followed by the chosen link, e.g. "
                                        ' 42,JA1XYZ_2009-12-07_1234_20M_CW,<link>".
                                        ttmp13 = ttmp13 & HisCall & "_" & yymmdd & "_" & hhmm & "_" & Band & "_" & Mode & ","

                                        If InStr(ttmp2, "PaideQSLPage.cfm") > 0 Then
                                            ' The paid-page link takes precedence over the mail
                                            ' link, and any other page uses the second line
                                            ' unchanged.
                                            ttmp13 = ttmp13 & "" & tmp16
                                        ElseIf InStr(ttmp2, "MaileQSL.cfm") > 0 Then
                                            ttmp13 = ttmp13 & "" & tmp15
                                        Else
                                            ttmp13 = ttmp13 & "" & ttmp2
                                        End If
                                        sw2.WriteLine(ttmp13)

                                        ' 月別ファイル
                                        sw4.WriteLine(ttmp13)

                                        ffp2 = ffp2 + 1
                                        System.Windows.Forms.Application.DoEvents()
                                    Loop
                                    sr2.Close()
                                End If

                                System.Windows.Forms.Application.DoEvents()

                            Loop
                            sr1.Close()
                        End Using

                        ' Closed inside the sw4 block, after the selector loop has finished.
                        FileClose(fileNo16)

                    End Using
                End Using
            End Using

        End Using ' sw1

        ' mycall_Archive_csv_File_Exists_flag 用
        mycall_Archive_csv_File_Exists_flag = 1

        If new_add_Archive_Selector_csv_flag = 1 Then
            FileClose(fileNo5)
        End If

        ' Called only after every writer above has been disposed.
        Selector_Renew_sub()
        Call disp_Archive_Selector_sub()

        Label3.Text = "CSV 作成終了"
        Label3.ForeColor = Color.Blue
        Label3.Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Disables the whole form while the marking runs so menu clicks cannot start it again
    ''' part-way. The worker handles its own exceptions, so Enabled is restored whenever the
    ''' application keeps running.
    ''' </summary>
    Private Sub GotJPGMarkToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GotJPGMarkToolStripMenuItem.Click
        Me.Enabled = False

        Label4.Text = "jpg があれば * を追記する処理中．．．．"
        Label4.ForeColor = Color.Green
        Label4.Refresh()

        set_jpg_gotmark_sub_2()

        Label4.Text = "jpg があれば * を追記する完了"
        Label4.ForeColor = Color.Blue
        Label4.Refresh()

        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads the archive CSV into Archive_all_csv_ary, searches the jpg folder listing for each
    ''' row's card file name, and writes the result back to the same CSV. A matched row gets "*" in
    ''' column 11 and in grid column 11. Any exception is logged, shown and ends the application.
    ''' </summary>
    Private Sub set_jpg_gotmark_sub_2()
        PrintLine(fileNo30, "       Form3_Private Sub set_jpg_gotmark_sub_2()")

        Dim row As Integer
        Dim col As Integer
        Dim jpg_no As Integer

        Try
            FolderName = strPath_htm_jpg & login_ID_ & "\jpg\"
            fp = 0
            ' fp is zeroed first; the search below reads fp entries of FolderName_ary as full
            ' paths under FolderName.
            GetAllFiles_jpg(FolderName)
            '--------------------------------------------------------
            ' jpg ファイルに SD / QSL 表示する機能 用
            fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            If System.IO.File.Exists(fileName7) = False Then
                ' Only logged; the reader below then fails and the handler at the end reports it.
                PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
            End If
            GetLinesOfTextFile(fileName7)
            ' Sized from count_file_rec after GetLinesOfTextFile, with one spare row and columns 0
            ' to 12.
            ReDim Archive_all_csv_ary(count_file_rec + 1, 13)

            fp5 = 0
            fp6 = 0
            Archive_csv_rec = 0

            Using sr As New System.IO.StreamReader(fileName7, System.Text.Encoding.Default)
                Do Until sr.Peek() = -1
                    fp3 = 0
                    tmp = sr.ReadLine

                    Dim spl_buf() As String = tmp.Split(",")
                    fp3 = spl_buf.GetUpperBound(0)

                    ' An upper bound above 11 means at least 13 fields; fields past 12 are
                    ' ignored. Shorter lines are logged, counted in fp6 and left out of the array,
                    ' so the rewrite below drops them from the file.
                    If fp3 > 11 Then
                        For col = 0 To 12
                            Archive_all_csv_ary(fp5, col) = spl_buf(col)
                            ' Column 11 of every loaded row starts as " ", replacing any "!", so
                            ' only files found in this run end up marked.
                            Archive_all_csv_ary(fp5, 11) = " "
                        Next col
                        fp5 = fp5 + 1
                        Archive_csv_rec = Archive_csv_rec + 1

                    Else
                        PrintLine(fileNo30, "      項目数不足： " & tmp)
                        PrintLine(fileNo30, "          " & fp3.ToString & " / 12")
                        fp6 = fp6 + 1
                    End If
                Loop
                sr.Close()
            End Using

            '--------------------------------------------------------
            For row = 0 To fp5 - 1

                tmp0 = Archive_all_csv_ary(row, 0)
                tmp1 = Archive_all_csv_ary(row, 1)
                tmp2 = Archive_all_csv_ary(row, 2)
                tmp3 = Archive_all_csv_ary(row, 3)
                tmp4 = Archive_all_csv_ary(row, 4)
                tmp5 = Archive_all_csv_ary(row, 5)

                tmp1 = Replace(tmp1, "/", "-")
                tmp2 = Replace(tmp2, "-", "_")
                tmp3 = Replace(tmp3, ":", "")
                ' The card file name is call_date_time_band_mode.jpg, as the fetches save it. "/"
                ' in the call becomes "-" because Windows file names cannot contain "/", the date
                ' is YYYY_MM_DD and ":" is removed from the time.
                tmp = tmp1 & "_" & tmp2 & "_" & tmp3 & "_" & tmp4 & "_" & tmp5 & ".jpg"

                tmp0 = Trim(tmp0)

                If InStr(UCase(tmp4), "MODE") > 0 Then
                    tmp4 = Replace(tmp4, "  ", " ")
                    tmp4 = Replace(tmp4, "  ", " ")
                    Dim spl_buf() As String = Split(tmp4, " ")
                    tmp4 = spl_buf(0)
                End If

                ' The grid row starts from the mark the file will hold: " " until its card is found.
                DataGridView2.Item(11, CInt(Val(tmp0))).Value = Archive_all_csv_ary(row, 11)
                ' Linear search over the folder listing, costing rows times files comparisons;
                ' only the first matching file is used.
                For jpg_no = 0 To fp - 1
                    ' Val of column 0 after Trim, so " 42" gives 42.
                    fp1 = CInt(Val(tmp0))
                    ' Strips the folder prefix so the bare file name can be compared with the name
                    ' built above.
                    buf = Replace(FolderName_ary(jpg_no), strPath_htm_jpg & login_ID_ & "\jpg\", "")

                    If tmp = buf Then
                        ' The file's mark goes on the record whose name matched. The grid shows
                        ' sequence n at row n, below the header-text row 0.
                        Archive_all_csv_ary(row, 11) = "*"

                        DataGridView2.Item(11, fp1).Value = "*"
                        Exit For
                    End If
                Next jpg_no

            Next row
            '--------------------------------------------------------
            Using sw As New System.IO.StreamWriter(fileName7, False, System.Text.Encoding.Default)

                ' Writes columns 0 to 11 each followed by a comma and then column 12, giving 13
                ' fields per row again, so the file can be reloaded by this method.
                For row = 0 To fp5 - 1
                    tmp = ""
                    For col = 0 To 11
                        tmp = tmp & Archive_all_csv_ary(row, col) & ","
                    Next col
                    tmp = tmp & Archive_all_csv_ary(row, 12)

                    sw.WriteLine(tmp)
                Next row


            End Using
            '--------------------------------------------------------

        Catch ex As System.Exception
            PrintLine(fileNo30, "Form3.vb_set_jpg_gotmark_sub_2()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_set_jpg_gotmark_sub_2()" & vbCrLf & ex.Message)
            ' Any failure, including a missing CSV or a grid row index out of range, ends the
            ' application after logging.
            Application.Exit()
        End Try

    End Sub

End Class
