' Turns the log export Hamlog_tmp1.csv into keyed rows carrying a UTC time window, then checks
' archive rows against them. Button14_2_sub reads each line and normalises its date, time and
' mode. It builds a callsign_band_mode key and a window of ± Allowable_range_of_time_error
' minutes, fills Hamlog_tmp2_ary and the parallel lists Hamlog_tmp2_ary_0 to _6 in step, and
' writes Hamlog_tmp1_ary.csv. Only if that pass succeeds does it call Button14_2_sub_2, which
' rereads that file into Hamlog_tmp1_ary_new.csv and can add slash-free copies of callsigns that
' Check_JA_or_DX marks "ja". Button14_3_sub walks Archive_csv2_ary, appends the rows that pass the
' NG test to Match_NG_Archive2.csv, removes duplicate lines from that file and shows the totals.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "変数の定義"

    'hlog2_ary.csv

    'Hamlog_tmp2.csv   DB

    'Hamlog_tmp1.csv   DB

#End Region

#Region " hlog  ファイルの作成"
#Region "                     Hamlog_tmp1.csv 読み込み"

    ''' <summary>
    ''' The output Hamlog_tmp1_ary.csv is opened before the input is checked, so a missing
    ''' Hamlog_tmp1.csv is only logged here and the read below is still attempted.
    ''' </summary>
    Private Sub Button14_2_sub()
        PrintLine(fileNo30, "      Private Sub Button14_2_sub()")

        Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '           Hamlog_tmp1.csv 読み込み
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            fileName4 = strPath_set & login_ID_ & "\Hamlog_tmp1_ary.csv"
            FileOpen(fileNo4, fileName4, OpenMode.Output)

            fileName1 = strPath_set & login_ID_ & "\Hamlog_tmp1.csv"

            If System.IO.File.Exists(fileName1) = False Then
                PrintLine(fileNo30, "              filename1 : " & fileName1 & "　無し")
            End If

            Label4.Text = "Hamlog_tmp1.csv 読み込み中．．．"
            Label4.ForeColor = Color.Green
            Label4.Refresh()

            PrintLine(fileNo30, "                " & Label4.Text)

            count_file_rec_filename = fileName1
            count_file_rec_sub()

            ' Rows are stored at index fp, which starts at 0 and advances only on non-blank lines,
            ' so the array needs at least one row per non-blank line; the +1 leaves a spare row.
            ReDim Hamlog_tmp2_ary(count_file_rec + 1, 8)
            Hamlog_tmp1_rec = count_file_rec
            Hamlog_tmp2_rec = count_file_rec

            PrintLine(fileNo30, "              filename1 : " & fileName1)
            PrintLine(fileNo30, "              count_file_rec : " & count_file_rec.ToString)


            ' The bar runs from 1 to count+1 and is set to fp+1 for each stored line, so it stays
            ' in range only while count_file_rec is not below the number of non-blank lines.
            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1
            ProgressBar1.Visible = True
            Application.DoEvents()

            Using reader As New StreamReader(fileName1, System.Text.Encoding.Default)
                ' ファイルの終わりまで繰り返し 

                fp = 0
                ' Peek returns -1 at end of stream. Lines that are blank or hold only spaces are
                ' skipped without advancing fp, so fp indexes stored records, not file lines.
                While reader.Peek() <> -1         ' ファイルから 1行データを読み込む 

                    ttmp = reader.ReadLine()      'hlog ファイルから1行読み込み

                    If Trim(ttmp) <> "" Then
                        PrintLine(fileNo30, "             " & ttmp)

                        Label5.Text = (fp + 1).ToString & " / " & count_file_rec
                        Label5.Refresh()

                        ProgressBar1.Value = fp + 1
                        ProgressBar1.Refresh()
                        Application.DoEvents()

                        ' Fields are used by position: 0 Button_no, 1 callsign, 2 date, 3 time, 6
                        ' frequency, 7 mode and 10 grid square. A line with fewer than 11 fields
                        ' throws and ends the run through the Catch.
                        Dim ary As String() = ttmp.Split(","c)

                        ' A J anywhere in the time field sends the row through JST_to_UTC, which
                        ' is given ymd_jst and hhmm_jst; its ymd_utc and hhmm_utc then become the
                        ' working date and time. Other rows are used unconverted.
                        If InStr(ary(3), "J") > 0 Then
                            ymd_jst = ary(2)
                            hhmm_jst = ary(3)
                            JST_to_UTC()
                            yymmdd = ymd_utc
                            hhmm = hhmm_utc
                        Else
                            yymmdd = ary(2)
                            hhmm = ary(3)

                            buf = Strings.Left(yymmdd, 2)
                            ' Two-digit year pivot: 00–49 becomes 20xx and 50–99 becomes 19xx, so
                            ' 230415 gives 20230415 and 981231 gives 19981231. Val of a
                            ' non-numeric prefix is 0, which lands in 20xx.
                            If Val(buf) < 50 Then
                                ymd_yyyy = "20" & buf
                                yymmdd = "20" & yymmdd
                            Else
                                ymd_yyyy = "19" & buf
                                yymmdd = "19" & yymmdd
                            End If
                        End If

                        freq_c = ary(6)
                        ' Button14_02_sub runs with freq_c set above, and band_c, used in the key
                        ' just below, is read as it stands after that call.
                        Button14_02_sub()

                        tmp1 = ary(1)
                        ' Only exact, case-sensitive mode names are rewritten: RTY to RTTY, PSK
                        ' and PSK3 to PSK31, PSK6 to PSK61, STV to SSTV and MFSK to FT4. Any other
                        ' mode passes unchanged.
                        If ary(7) = "RTY" Then
                            ary(7) = "RTTY"
                        ElseIf ary(7) = "PSK" Then
                            ary(7) = "PSK31"
                        ElseIf ary(7) = "PSK3" Then
                            ary(7) = "PSK31"
                        ElseIf ary(7) = "PSK6" Then
                            ary(7) = "PSK61"
                        ElseIf ary(7) = "STV" Then
                            ary(7) = "SSTV"
                        ElseIf ary(7) = "MFSK" Then
                            ary(7) = "FT4"
                        End If
                        tmp3 = band_c & "_" & ary(7)

                        tmp4 = ary(2) & "," & ary(3)

                        ttmp1 = ""

                        Hamlog_tmp2_ary(fp, 0) = Trim(ary(0)) ' Button_no
                        ' Key is callsign_band_mode; for example, callsign JA1ABC, band_c B and
                        ' mode RTY give JA1ABC_B_RTTY.
                        Hamlog_tmp2_ary(fp, 1) = tmp1 & "_" & tmp3 'Band + cw_phone
                        Hamlog_tmp2_ary(fp, 2) = ary(2)   'Date
                        Hamlog_tmp2_ary(fp, 3) = ary(3)   'Time

                        ' The lists are later read by index fp, here and in Button14_2_sub_2. They
                        ' line up with this record only if they held no entries when this method
                        ' started.
                        Hamlog_tmp2_ary_0.Add(Trim(ary(0))) ' Button_no
                        Hamlog_tmp2_ary_1.Add(tmp1 & "_" & tmp3) 'Band + cw_phone
                        Hamlog_tmp2_ary_2.Add(ary(2))   'Date
                        Hamlog_tmp2_ary_3.Add(ary(3))   'Time

                        'Hamlog_tmp2_ary(fp, 4) = mae_ymd + mae_hhmm
                        'Hamlog_tmp2_ary(fp, 5) = ato_ymd + ato_hhmm
                        'Hamlog_tmp2_ary(fp, 6) = Grid square

                        hhmm_hh = Strings.Left(hhmm, 2)
                        ' Time is expected to have a separator at position 3: 12:34 gives hour 12
                        ' and minute 34, while 1234 would give minute 4.
                        hhmm_mm = Mid(hhmm, 4, 2)

                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        lbuf1 = yymmdd & " " & hhmm_hh & ":" & hhmm_mm

                        ' Allowable_range_of_time_error is read with Val, so a blank or
                        ' non-numeric setting gives 0 and a zero-width window. DateTime arithmetic
                        ' carries across days, so 2023/04/15 00:02 minus 5 minutes gives
                        ' 2023/04/14 23:57. A lbuf1 that cannot be parsed throws into the Catch.
                        Dim dt As DateTime = DateTime.Parse(lbuf1)
                        dt = dt.AddMinutes(Val(Allowable_range_of_time_error) * -1)
                        lbuf2 = dt.ToString("yyyy/MM/dd HH:mm")

                        ' Fixed positions are cut from yyyy/MM/dd HH:mm: the first 10 characters
                        ' are the date and characters 12–16 the time. With separators removed,
                        ' 2023/04/15 12:34 and a 5-minute tolerance give edges 202304151229 and
                        ' 202304151239, each fixed-width digits.
                        ymd_utc_mae = Strings.Left(lbuf2, 10)
                        hhmm_utc_mae = Mid(lbuf2, 12, 5)

                        ymd_utc_mae = Replace(ymd_utc_mae, "/", "")

                        hhmm_utc_mae = Replace(hhmm_utc_mae, ":", "")

                        Dim dt1 As DateTime = DateTime.Parse(lbuf1)
                        dt1 = dt1.AddMinutes(Val(Allowable_range_of_time_error) * 1)
                        lbuf3 = dt1.ToString("yyyy/MM/dd HH:mm")

                        ymd_utc_ato = Strings.Left(lbuf3, 10)

                        hhmm_utc_ato = Mid(lbuf3, 12, 5)
                        ymd_utc_ato = Replace(ymd_utc_ato, "/", "")

                        hhmm_utc_ato = Replace(hhmm_utc_ato, ":", "")

                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Hamlog_tmp2_ary(fp, 4) = ymd_utc_mae & hhmm_utc_mae    '-Allowable_range_of_time_error  UTC
                        Hamlog_tmp2_ary(fp, 5) = ymd_utc_ato & hhmm_utc_ato    '+Allowable_range_of_time_error  UTC
                        Hamlog_tmp2_ary(fp, 6) = ary(10) 'Grid square.

                        Hamlog_tmp2_ary_4.Add(ymd_utc_mae & hhmm_utc_mae)
                        Hamlog_tmp2_ary_5.Add(ymd_utc_ato & hhmm_utc_ato)
                        Hamlog_tmp2_ary_6.Add(ary(10))


                        ' The output row is rebuilt from the lists, not the array, in the order
                        ' Button_no, key, date, time, lower edge, upper edge, grid square.
                        ttmp1 = Hamlog_tmp2_ary_0(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_1(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_2(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_3(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_4(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_5(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_6(fp)        'Grid square.
                        ''''''''''''''''''''''''''''''''''''''''''''''

                        PrintLine(fileNo4, ttmp1)

                        fp = fp + 1

                        Application.DoEvents()
                    End If
                End While

                reader.Close()

                ' Hamlog_tmp1_ary.csv must be closed here, because Button14_2_sub_2 reopens it for
                ' reading.
                FileClose(fileNo4)   'Hamlog_tmp1_ary.csv
                FileClose(fileNo5)   'Hamlog_tmp1_ary_new.csv
                ' Returns the bar to its Minimum.
                ProgressBar1.Value = 1

                PrintLine(fileNo30, "")
            End Using
        Catch ex As Exception
            ' On any failure the output is closed and the error is logged and shown before the
            ' application is told to exit. Exit Sub keeps Button14_2_sub_2 from running on a
            ' partial file.
            FileClose(fileNo4)   'Hamlog_tmp1_ary.csv
            PrintLine(fileNo30, "Form2.vb_Button14_2_sub()" & vbCrLf & ex.Message)

            MessageBox.Show("Form2.vb_Button14_2_sub()" & vbCrLf & ex.Message)

            Application.Exit()
            Exit Sub
        End Try

        Button14_2_sub_2()

    End Sub

    ''' <summary>
    ''' Rereads Hamlog_tmp1_ary.csv in step with the lists and writes each line to
    ''' Hamlog_tmp1_ary_new.csv with an extra flag field. A qualifying slash callsign first gets a
    ''' "+" copy, then the line itself follows with a blank flag. Hamlog_tmp2_ary_7 gets one entry
    ''' per written line, in file order.
    ''' </summary>
    Private Sub Button14_2_sub_2()
        PrintLine(fileNo30, "      Private Sub Button14_2_sub_2()")

        Try
            fileName5 = strPath_set & login_ID_ & "\Hamlog_tmp1_ary_new.csv"
            FileOpen(fileNo5, fileName5, OpenMode.Output)


            fileName1 = strPath_set & login_ID_ & "\Hamlog_tmp1_ary.csv"

            If System.IO.File.Exists(fileName1) = False Then
                PrintLine(fileNo30, "              filename1 : " & fileName1 & "　無し")
            End If


            Label4.Text = "Hamlog_tmp1_ary.csv 読み込み中．．．"
            Label4.ForeColor = Color.Green
            Label4.Refresh()


            PrintLine(fileNo30, "                " & Label4.Text)


            count_file_rec_filename = fileName1
            count_file_rec_sub()

            PrintLine(fileNo30, "              filename1 : " & fileName1)
            PrintLine(fileNo30, "              count_file_rec : " & count_file_rec.ToString)


            ' From here on, Hamlog_tmp2_rec holds the record count of Hamlog_tmp1_ary.csv rather
            ' than that of Hamlog_tmp1.csv.
            Hamlog_tmp2_rec = count_file_rec


            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1
            ProgressBar1.Visible = True
            Application.DoEvents()

            Using reader As New StreamReader(fileName1, System.Text.Encoding.Default)
                ' ファイルの終わりまで繰り返し 

                fp = 0
                While reader.Peek() <> -1         ' ファイルから 1行データを読み込む 

                    ttmp = reader.ReadLine()      'hlog ファイルから1行読み込み

                    ' fp advances once per non-blank line, so line k of this file pairs with list
                    ' index k as stored by Button14_2_sub.
                    If Trim(ttmp) <> "" Then
                        Label5.Text = (fp + 1).ToString & " / " & count_file_rec
                        Label5.Refresh()

                        ProgressBar1.Value = fp + 1
                        ProgressBar1.Refresh()
                        Application.DoEvents()

                        Dim ary As String() = ttmp.Split(","c)

                        ' The rows written below come from ttmp, the line as read, so this MFSK to
                        ' FT4 change reaches only the list entry.
                        Hamlog_tmp2_ary_1(fp) = Replace(Hamlog_tmp2_ary_1(fp), "MFSK", "FT4") 'Band + cw_phone

                        ttmp1 = Hamlog_tmp2_ary_0(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_1(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_2(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_3(fp) & ","

                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_4(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_5(fp) & ","
                        ttmp1 = ttmp1 & Hamlog_tmp2_ary_6(fp)        'Grid square.

                        ' Runs only when the setting is exactly "yes" and the callsign part of the
                        ' key, the text before the first underscore, contains a slash.
                        If ja_check_Remove_slash_from_callsign = "yes" Then
                            Dim ary_tmp As String() = ttmp.Split(","c)

                            Dim ary1_tmp As String() = ary_tmp(1).Split("_"c)
                            tmp_call = ary1_tmp(0)

                            If InStr(ary1_tmp(0), "/") > 0 Then
                                Dim aryStr_tmp As String() = ary1_tmp(0).Split("/")


                                ' The three result fields are cleared first, so a "ja" left over
                                ' from an earlier call cannot let this callsign through. Only the
                                ' part before the first slash is checked.
                                Check_JA_or_DX.MyCheck_str_left = ""
                                Check_JA_or_DX.MyCheck_str_right = ""
                                Check_JA_or_DX.MyCheck_str = ""
                                Check_JA_or_DX.calls_chk = aryStr_tmp(0)
                                Check_JA_or_DX.Check_JA_or_DX_sub()

                                If Check_JA_or_DX.MyCheck_str = "ja" Then
                                    Check_JA_or_DX.MyCheck_str_left = Check_JA_or_DX.MyCheck_str
                                End If

                                If Check_JA_or_DX.MyCheck_str_left = "ja" Then
                                    ' Every occurrence of the full callsign in the line is
                                    ' replaced by its part before the slash, so JA1ABC/1 becomes
                                    ' JA1ABC. The copy is written with a + flag ahead of the
                                    ' original row.
                                    buf3 = Replace(ttmp, ary1_tmp(0), aryStr_tmp(0))   'callsign

                                    PrintLine(fileNo5, buf3 & "," & "+")
                                    Hamlog_tmp2_ary_7.Add("+")

                                    ' The copy's entries are appended after all existing entries
                                    ' of lists 0–6. fp never reaches them in this loop, which
                                    ' stops at the end of the file.
                                    Hamlog_tmp2_ary_0.Add(Hamlog_tmp2_ary_0(fp))
                                    Hamlog_tmp2_ary_1.Add(Hamlog_tmp2_ary_1(fp))
                                    Hamlog_tmp2_ary_2.Add(Hamlog_tmp2_ary_2(fp))
                                    Hamlog_tmp2_ary_3.Add(Hamlog_tmp2_ary_3(fp))

                                    Hamlog_tmp2_ary_4.Add(Hamlog_tmp2_ary_4(fp))
                                    Hamlog_tmp2_ary_5.Add(Hamlog_tmp2_ary_5(fp))
                                    Hamlog_tmp2_ary_6.Add(Hamlog_tmp2_ary_6(fp))

                                    buf2 = "+"

                                    ' Counts the copies made; it is not reset in this method.
                                    ja_check_Remove_slash_from_callsign_hdb_fp = ja_check_Remove_slash_from_callsign_hdb_fp + 1

                                End If
                            End If
                        End If

                        ' Every line, copied or not, is written once with a ", " flag field and
                        ' gets a blank entry in _7.
                        PrintLine(fileNo5, ttmp & ", ")
                        Hamlog_tmp2_ary_7.Add(" ")


                        fp = fp + 1

                        Application.DoEvents()
                    End If
                End While

                reader.Close()

                FileClose(fileNo5)   'Hamlog_tmp1_ary_new.csv

                ProgressBar1.Value = 1

            End Using

        Catch ex As Exception
            ' On any failure the output is closed and the error is logged and shown before the
            ' application is told to exit.
            FileClose(fileNo5)   'Hamlog_tmp1_ary_new.csv
            PrintLine(fileNo30, "Form2.vb_Button14_sub_2()" & vbCrLf & ex.Message)

            MessageBox.Show("Form2.vb_Button14_sub_2()" & vbCrLf & ex.Message)

            Application.Exit()
        End Try
    End Sub

#End Region
#Region "                     Match Button14_3_sub 照合"

    ''' <summary>
    ''' For each archive row, this calls Button14_3_shougou_shori_sub and then applies the NG test
    ''' to hbuf and jikannsa2. It then rewrites Match_NG_Archive2.csv without duplicate lines and
    ''' reports the totals. None of Match_OK_hdb_csv2_rec, Match_NG_Archive_csv2_rec or
    ''' need_update_hdb_csv2_rec is reset here, so each total includes whatever it held on entry.
    ''' </summary>
    Private Sub Button14_3_sub()

        PrintLine(fileNo30, "")

        PrintLine(fileNo30, "      Private Sub Button14_3_sub()")

        ' Marks the last of six steps.
        Label1.Text = " 6 / 6"
        Label1.Refresh()
        Label4.Text = "照 合 中．．．．．．．"
        Label4.ForeColor = Color.Green

        PrintLine(fileNo30, "            " & Label1.Text)
        PrintLine(fileNo30, "                      Allowable_range_of_time_error   設定許容誤差： " & "±" & Allowable_range_of_time_error & " 分")

        PrintLine(fileNo40, "            " & Label4.Text)
        PrintLine(fileNo40, "                      Allowable_range_of_time_error   設定許容誤差： " & "±" & Allowable_range_of_time_error & " 分")

        ' MATCH OK　file.
        fileName2 = strPath_set & login_ID_ & "\Match_OK_hdb2.csv"
        ' Apart from their headers, this method writes nothing to the OK and update files.
        ' fileNo2, fileNo3 and fileNo4 stay open while Button14_3_shougou_shori_sub runs inside
        ' the loop.
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        PrintLine(fileNo2, "No_,Key,Date,Time,CFM,New")

        ' Match NG file.
        fileName3 = strPath_set & login_ID_ & "\Match_NG_Archive2.csv"
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        PrintLine(fileNo3, "No_,Key,Date_Time,Key_yymmddHHMM,RC")

        ' DB update file.
        fileName4 = strPath_set & login_ID_ & "\need_update_hdb2.csv"
        FileOpen(fileNo4, fileName4, OpenMode.Output)
        PrintLine(fileNo4, "No_,Key,Date,Time,CFM,New")


        ' Sized from Archive_csv2_rec as it stands on entry, because the recount below updates
        ' that value only afterwards.
        ReDim Match_NG_Archive_csv2_ary(Archive_csv2_rec + 1, 5)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        count_file_rec_filename = strPath_set & login_ID_ & "\Archive_csv2_ary.csv"
        count_file_rec_sub()
        Archive_csv2_rec = count_file_rec

        PrintLine(fileNo30, "                      Archive_csv2_rec ： " & Archive_csv2_rec.ToString)
        PrintLine(fileNo40, "                      Archive_csv2_rec ： " & Archive_csv2_rec.ToString)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        ProgressBar1.Maximum = count_file_rec + 1
        ProgressBar1.Minimum = 1

        match_OK_flag = 0

        ' The loop count comes from the record count of Archive_csv2_ary.csv, but the rows come
        ' from the in-memory Archive_csv2_ary, so both must hold the same records in the same
        ' order. A count of zero skips the loop.
        For i As Long = 0 To Archive_csv2_rec - 1
            ii_fp = CInt(i)

            Label5.Text = (ii_fp + 1).ToString & " / " & Archive_csv2_rec
            Label5.Refresh()

            ProgressBar1.Value = ii_fp + 1
            ProgressBar1.Refresh()

            find_flag = 0
            match_OK_flag = 0

            ' abuf, buf2, buf5, ttmp1 and Archive_csv_tmp are all set before the call. Afterwards
            ' this method itself uses only abuf.
            abuf = Archive_csv2_ary(ii_fp, 1)        'callsign.
            buf2 = Archive_csv2_ary(ii_fp, 2)
            buf5 = Archive_csv2_ary(ii_fp, 5)
            ttmp1 = Archive_csv2_ary(ii_fp, 0) & ","
            ttmp1 = ttmp1 & Archive_csv2_ary(ii_fp, 1) & ","
            ttmp1 = ttmp1 & Archive_csv2_ary(ii_fp, 2) & ","
            ttmp1 = ttmp1 & Archive_csv2_ary(ii_fp, 3) & ","
            ttmp1 = ttmp1 & Archive_csv2_ary(ii_fp, 4)

            Archive_csv_tmp = Archive_csv2_ary(ii_fp, 1) & "," & Archive_csv2_ary(ii_fp, 2)


            Dim ary_mj As String() = abuf.Split("_"c)

            Button14_3_shougou_shori_sub()

            ' NG test: after the call, hbuf must equal this row's key and jikannsa2 must be
            ' positive. Columns 0–4 of the row then go to the NG file and the NG count rises by
            ' one. Rows that fail the test leave nothing here.
            If abuf = hbuf Then
                If jikannsa2 > 0 Then

                    ttmp1 = Archive_csv2_ary(i, 0) & ","
                    ttmp1 = ttmp1 & Archive_csv2_ary(i, 1) & ","
                    ttmp1 = ttmp1 & Archive_csv2_ary(i, 2) & ","
                    ttmp1 = ttmp1 & Archive_csv2_ary(i, 3) & ","
                    ttmp1 = ttmp1 & Archive_csv2_ary(i, 4)

                    Match_NG_Archive_csv2_rec = Match_NG_Archive_csv2_rec + 1

                    PrintLine(fileNo3, ttmp1)
                End If

            End If
        Next

        PrintLine(fileNo30, "----------")
        PrintLine(fileNo40, "----------")

        ' All three outputs must be closed before Match_NG_Archive2.csv is reopened for reading
        ' below.
        FileClose(fileNo2)
        FileClose(fileNo3)
        FileClose(fileNo4)

        ProgressBar1.Value = 1

        If Match_NG_Archive_csv2_rec > 0 Then
        Else
            get_Entity.DelFileName = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check.txt"

            If System.IO.File.Exists(get_Entity.DelFileName) Then
                Dim udpfile As New System.IO.FileInfo(get_Entity.DelFileName)
            End If

        End If

        get_Entity.DelFileName = strPath_set & login_ID_ & "\Match_NG_Archive2.csv"

        If System.IO.File.Exists(get_Entity.DelFileName) Then
            Dim udpfile As New System.IO.FileInfo(get_Entity.DelFileName)
        End If

        fileName3 = strPath_set & login_ID_ & "\Match_NG_Archive2.csv"
        If System.IO.File.Exists(fileName3) = False Then
            PrintLine(fileNo30, fileName3 & "　がありません。")
        End If


        ' The first ReadLine skips the header, and each later line is trimmed into ListBox4. The
        ' lines are then copied into an array one slot longer than the line count, because VB
        ' array bounds are inclusive, which leaves Nothing in the last slot.
        If System.IO.File.Exists(fileName3) Then

            ListBox4.Items.Clear()

            Dim SR As StreamReader = New StreamReader(fileName3, System.Text.Encoding.Default)
            ' ファイルの終わりまで繰り返し
            tmp = SR.ReadLine()
            ' Peek is checked before each read, so a file holding only the header adds nothing.
            While SR.Peek() <> -1
                ' ファイルから 1行データを読み込む
                tmp = SR.ReadLine()
                tmp = Trim(tmp)
                tmp = tmp.ToString

                ListBox4.Items.Add(tmp)
            End While
            SR.Close()

            '''''''''''''''''''''''''''''''''''''''''''''
            ' 配列の作成

            Dim array(ListBox4.Items.Count) As String

            ' 配列に追加
            For j As Integer = 0 To ListBox4.Items.Count - 1
                array(j) = ListBox4.Items(j).ToString
            Next

            Application.DoEvents()

            ' 重複している部分を削除
            Dim array1() As String = array.Distinct.ToArray

            fileName3 = strPath_set & login_ID_ & "\Match_NG_Archive2.csv"
            Using sr1 As New StreamWriter(fileName3, False, System.Text.Encoding.Default)
                sr1.WriteLine("No_,Key,Date_Time,Key_yymmddHHMM,RC")

                ' Distinct keeps first occurrences in order, so the trailing Nothing stays last,
                ' and stopping one short of the upper bound drops exactly that slot. Lines a, b, a
                ' give a, b, a, Nothing, which becomes a, b, Nothing, and only a and b are written
                ' after the new header.
                For ip As Integer = 0 To array1.GetUpperBound(0) - 1
                    sr1.WriteLine(array1(ip))
                Next
            End Using

        End If

        ' Totals 
        Label6.Text = "Match OK: " & Match_OK_hdb_csv2_rec
        Label7.Text = "Match NG : " & Match_NG_Archive_csv2_rec
        Label8.Text = "need update hdb : " & need_update_hdb_csv2_rec

        Label8.Refresh()

        PrintLine(fileNo30, "   照合結果")
        PrintLine(fileNo30, "                 " & Label6.Text)
        PrintLine(fileNo30, "                 " & Label7.Text)
        PrintLine(fileNo30, "                 " & Label8.Text)

        PrintLine(fileNo40, "   照合結果")
        PrintLine(fileNo40, "                 " & Label6.Text)
        PrintLine(fileNo40, "                 " & Label7.Text)
        PrintLine(fileNo40, "                 " & Label8.Text)

        Label4.Text = "照 合 終 了"
        Label4.ForeColor = Color.Blue
        Label4.Refresh()

        Label5.Text = ""
        Label5.Refresh()

        PrintLine(fileNo30, "            ###  " & Label4.Text & "  ###")
        PrintLine(fileNo40, "            ###  " & Label4.Text & "   ###")

        ' fileNo40 is closed once the totals are logged, and nothing after this writes to it.
        FileClose(fileNo40)

        ' These buttons are only enabled here, never disabled, so an enabled state left from an
        ' earlier run carries over.
        If Match_OK_hdb_csv2_rec > 0 Then
            Button7.Enabled = True
        End If

        ' The DB update button needs one record, as Button7 needs only one match.
        If need_update_hdb_csv2_rec > 0 Then

            Button8.Enabled = True

        End If

        Application.DoEvents()

    End Sub

#End Region
#End Region

#Region " コントロール"

#End Region

End Class
