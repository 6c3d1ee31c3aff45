' Matches archive records against Hamlog records held in parallel lists, by equal key and then by
' time gap, and marks each confirmed record in the grid. Button14_3_shougou_shori_sub finds each
' element of Hamlog_tmp1_ary_1 equal to abuf and hands its index to Button14_3_shougou_shori_sub_2
' through ffpp, stopping once match_OK_flag is 1. The comparison reads archive row ii_fp, traces
' both sides to fileNo30 and fileNo40, and on a match writes a CFM line to fileNo2 and, when the
' mark changes, to fileNo4. The read subs fill the archive array and the Hamlog lists from CSV
' files, and Button7 steps through the rows coloured yellow here.
Option Strict Off
Option Explicit On

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Callers must set abuf, ii_fp and Archive_csv_tmp first, because the comparison reads them as
    ''' shared fields. The flags are cleared so that a value left by the previous key cannot end
    ''' this search early.
    ''' </summary>
    Private Sub Button14_3_shougou_shori_sub()
        find_flag = 0
        match_OK_flag = 0
        Match_OK2_flag = 0
        searchWord = abuf
        foundIndex = Hamlog_tmp1_ary_1.IndexOf(searchWord)
        ' ffpp is the index the comparison reads, so it must equal foundIndex before every call.
        ffpp = foundIndex
        ' The loop ends on the first hit within tolerance, when IndexOf returns -1 because no
        ' later equal element exists, or when the last hit was the final element.
        Do While (0 <= foundIndex)
            Call Button14_3_shougou_shori_sub_2()
            If match_OK_flag = 1 Then
                Exit Sub
            End If
            ' When the hit is the last element, foundIndex + 1 equals Count and no further search
            ' is made.
            If foundIndex + 1 < Hamlog_tmp1_ary_1.Count Then
                ' 次の検索を開始
                foundIndex = Hamlog_tmp1_ary_1.IndexOf(searchWord, foundIndex + 1)
                ffpp = foundIndex
            Else
                Exit Sub
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Same search, but the test after the first call has an empty body. A match on the first hit
    ''' therefore does not stop the loop, and only matches on later hits return.
    ''' </summary>
    Private Sub Button14_3_shougou_shori_sub_bak()
        find_flag = 0
        Match_OK2_flag = 0
        searchWord = abuf
        foundIndex = Hamlog_tmp1_ary_1.IndexOf(searchWord)
        ffpp = foundIndex
        If foundIndex >= 0 Then
            Call Button14_3_shougou_shori_sub_2()
            If match_OK_flag = 1 Then
            End If
            Do While 0 <= foundIndex
                find_flag = 0
                If foundIndex + 1 < Hamlog_tmp1_ary_1.Count Then
                    ' 次の検索を開始
                    foundIndex = Hamlog_tmp1_ary_1.IndexOf(searchWord, foundIndex + 1)
                    ffpp = foundIndex
                    If foundIndex >= 0 Then
                        Call Button14_3_shougou_shori_sub_2()
                        If match_OK_flag = 1 Then
                            Exit Sub
                        End If
                    End If
                Else
                    Exit Do
                End If
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Needs ffpp to be a valid index into all eight Hamlog lists. A negative ffpp does nothing.
    ''' </summary>
    Private Sub Button14_3_shougou_shori_sub_2()
        If ffpp >= 0 Then
            ' Cleared for each record so that fileNo4 only gets records whose mark changes.
            ' Button7_Click later reads the value left by the last call.
            need_update_hdb_flag = 0
            hbuf = Hamlog_tmp1_ary_1(ffpp)

            tmp2 = Hamlog_tmp1_ary_2(ffpp)
            tmp3 = Hamlog_tmp1_ary_3(ffpp)
            tmp4 = Hamlog_tmp1_ary_4(ffpp)
            tmp5 = Hamlog_tmp1_ary_5(ffpp)
            tmp6 = Hamlog_tmp1_ary_6(ffpp)
            buf7 = Hamlog_tmp1_ary_7(ffpp)

            Hamlog_csv_tmp = Hamlog_tmp1_ary_1(ffpp) & "," & Hamlog_tmp1_ary_2(ffpp) & " " & Hamlog_tmp1_ary_3(ffpp)

            ' A time field containing J is treated as JST and converted by JST_to_UTC through
            ' ymd_jst/hhmm_jst and ymd_utc/hhmm_utc. Otherwise the date is taken as a two-digit
            ' year: "24/05/01" and "12:34U" become yymmdd "20240501" and hhmm "1234".
            If InStr(Hamlog_tmp1_ary_3(ffpp), "J") > 0 Then
                ymd_jst = Hamlog_tmp1_ary_2(ffpp)
                hhmm_jst = Hamlog_tmp1_ary_3(ffpp)
                JST_to_UTC()
                yymmdd = ymd_utc
                hhmm = hhmm_utc
                date_time_utc = yymmdd & " " & hhmm
                yymmdd = Replace(yymmdd, "/", "")
                hhmm = Replace(hhmm, ":", "")
                hhmm = Replace(hhmm, "U", "")
            Else
                yymmdd = Hamlog_tmp1_ary_2(ffpp)
                hhmm = Hamlog_tmp1_ary_3(ffpp)
                buf = Strings.Left(yymmdd, 2)
                ' Two-digit years below 50 get 20 and the rest get 19, so "98/01/02" becomes
                ' "19980102".
                If Val(buf) < 50 Then
                    ymd_yyyy = "20" & buf
                    yymmdd = "20" & yymmdd
                    yy2_to_yy4 = "20"

                Else
                    ymd_yyyy = "19" & buf
                    yymmdd = "19" & yymmdd
                    yy2_to_yy4 = "19"
                End If

                date_time_utc = yymmdd & " " & hhmm
                yymmdd = Replace(yymmdd, "/", "")
                hhmm = Replace(hhmm, ":", "")
                hhmm = Replace(hhmm, "U", "")
            End If
            ' Both trace files receive identical lines throughout this method.
            PrintLine(fileNo30, "     ------------")
            PrintLine(fileNo40, "     ------------")
            PrintLine(fileNo30, "             key Archive : " & abuf)
            PrintLine(fileNo30, "             key Hamlog  : " & hbuf)
            PrintLine(fileNo40, "             key Archive : " & abuf)
            PrintLine(fileNo40, "             key Hamlog  : " & hbuf)
            thw_mae_val = Val(Hamlog_tmp1_ary_4(ffpp))
            thw_ato_val = Val(Hamlog_tmp1_ary_5(ffpp))
            ' Column 3 of the archive row is read as a digit string laid out year(4), month(2),
            ' day(2), then time, as the Mid offsets show.
            Archive_val = Val(Archive_csv2_ary(ii_fp, 3))
            Dim ttmp12 As String
            ttmp12 = Archive_csv2_ary(ii_fp, 3)
            Dim ttmp13 As String
            Dim ttmp14 As String
            Dim ttmp15 As String
            ttmp13 = Strings.Left(ttmp12, 4)
            ttmp14 = Mid(ttmp12, 5, 2)
            ttmp15 = Mid(ttmp12, 7, 2)
            ' A day of 30 or 31 in February would make the DateTime constructor below throw, so it
            ' is moved to the 28th: "202302301200" becomes "202302281200".
            If Mid(ttmp12, 5, 4) = "0230" Then
                buf1 = Mid(ttmp12, 5, 4)
                Archive_val = Val(Replace(ttmp12, buf1, "0228"))
            End If
            If Mid(ttmp12, 5, 4) = "0231" Then
                buf2 = Mid(ttmp12, 5, 4)
                Archive_val = Val(Replace(ttmp12, buf2, "0228"))
            End If
            ' Both times go through the same pattern so the splits below can parse them alike. For
            ' example, 202405011234 becomes "2024/05/01 12:34". A value with fewer digits shifts
            ' the fields and can make the DateTime constructor throw.
            htmp1 = Format(Val(yymmdd & hhmm), "####/##/## ##:##")
            atmp = Format(Archive_val, "####/##/## ##:##")
            PrintLine(fileNo30, "               Hamlog :   " & Hamlog_tmp1_ary_2(ffpp) & " " & Hamlog_tmp1_ary_3(ffpp) & "  ,  Archive : " & atmp)
            PrintLine(fileNo40, "               Hamlog :   " & Hamlog_tmp1_ary_2(ffpp) & " " & Hamlog_tmp1_ary_3(ffpp) & "  ,  Archive : " & atmp)
            Dim strs1 As String() = {" "}
            ' The formatted text is split on space, "/" and ":" into year, month, day, hour and
            ' minute, and seconds are fixed at 0.
            Dim arstr1 As String() = htmp1.Split(strs1, StringSplitOptions.None)
            Dim strs1_1 As String() = {"/"}
            Dim arstr1_1 As String() = arstr1(0).Split(strs1_1, StringSplitOptions.None)
            Dim strs1_2 As String() = {":"}
            Dim arstr1_2 As String() = arstr1(1).Split(strs1_2, StringSplitOptions.None)
            Dim dt1 As New DateTime(Val(arstr1_1(0)), Val(arstr1_1(1)), Val(arstr1_1(2)), Val(arstr1_2(0)), Val(arstr1_2(1)), 0)
            Dim strs2 As String() = {" "}
            Dim arstr2 As String() = atmp.Split(strs2, StringSplitOptions.None)
            Dim strs2_1 As String() = {"/"}
            Dim arstr2_1 As String() = arstr2(0).Split(strs2_1, StringSplitOptions.None)
            Dim strs2_2 As String() = {":"}
            Dim arstr2_2 As String() = arstr2(1).Split(strs2_2, StringSplitOptions.None)
            Dim dt2 As New DateTime(Val(arstr2_1(0)), Val(arstr2_1(1)), Val(arstr2_1(2)), Val(arstr2_2(0)), Val(arstr2_2(1)), 0)
            'timespan
            Dim ts1 As TimeSpan = dt2 - dt1
            PrintLine(fileNo30, "               dt2 - dt1 = ts1 : " & ts1.ToString & "   :  時間差")
            PrintLine(fileNo40, "               dt2 - dt1 = ts1 : " & ts1.ToString & "   :  時間差")
            ' fp0 is the gap in whole minutes, signed: archive time minus Hamlog time.
            fp0 = ts1.TotalMinutes
            ' ttmp1 still holds the archive line built by an earlier non-matching call, because it
            ' is only assigned in the Match-NG branch.
            bbuf = ttmp1
            ' The tolerance test is inclusive and ignores direction. With
            ' Allowable_range_of_time_error "10", a gap of -10 minutes gives jikannsa1 10, which
            ' is in range.
            jikannsa1 = Math.Abs(fp0)
            PrintLine(fileNo30, "               時間差絶対値 jikannsa1 : " & jikannsa1.ToString)
            PrintLine(fileNo40, "               時間差絶対値 jikannsa1 : " & jikannsa1.ToString)
            PrintLine(fileNo30, "               If jikannsa1 <= Val(Allowable_range_of_time_error) Then  :  判定")
            PrintLine(fileNo40, "               If jikannsa1 <= Val(Allowable_range_of_time_error) Then  :  判定")
            If jikannsa1 <= Val(Allowable_range_of_time_error) Then
                ' jikannsa2 is 0 within tolerance and 1 outside it. match_OK_flag is cleared on
                ' both paths and only set again in the match branch.
                jikannsa2 = 0
                match_OK_flag = 0
                PrintLine(fileNo30, "                  jikannsa2 : " & jikannsa2.ToString & "   許容範囲内")
                PrintLine(fileNo40, "                  jikannsa2 : " & jikannsa2.ToString & "   許容範囲内")
            Else
                jikannsa2 = 1
                match_OK_flag = 0
                PrintLine(fileNo30, "                  jikannsa2 : " & jikannsa2.ToString & "   許容範囲外")
                PrintLine(fileNo40, "                  jikannsa2 : " & jikannsa2.ToString & "   許容範囲外")
            End If

            If jikannsa2 = 0 Then
                PrintLine(fileNo30, "               ooo Match-OK ooo")
                PrintLine(fileNo30, "                Archive : " & Archive_csv_tmp & "U")
                PrintLine(fileNo30, "                Hamlog  : " & Hamlog_csv_tmp & "   " & date_time_utc)
                PrintLine(fileNo30, "")
                PrintLine(fileNo40, "               ooo Match-OK ooo")
                PrintLine(fileNo40, "                Archive : " & Archive_csv_tmp & "U")
                PrintLine(fileNo40, "                Hamlog  : " & Hamlog_csv_tmp & "   " & date_time_utc)
                PrintLine(fileNo40, "")
                find_flag = 1
                match_OK_flag = 1
                ' If QSL_Rcvd_Mark_csv_rec is 0 the loop never runs and buf4 keeps this value,
                ' built from the ttmp left by the previous match.
                buf3 = "   "
                buf4 = "   " & ttmp
                ' The third character of column 6 is looked up in column 0 of the mark table. On a
                ' hit, the first two characters plus the table's column 2 form the new mark, and
                ' the loop ends. If its third character differs, the record is counted as needing
                ' an update.
                For i As Integer = 1 To QSL_Rcvd_Mark_csv_rec
                    buf1 = Trim(Hamlog_tmp1_ary_6(ffpp))
                    ' Three spaces are appended so Mid still returns a character when the trimmed
                    ' field is shorter than three. "AB" yields a space, and after Trim it matches
                    ' a table row whose column 0 is blank.
                    buf1 = Mid(buf1 + "   ", 3, 1)
                    ' buf2 comes from the untrimmed field, so leading spaces stay in the new mark.
                    buf2 = Strings.Left(Hamlog_tmp1_ary_6(ffpp), 2)
                    buf4 = ""
                    tmp0 = Trim(QSL_Rcvd_Mark_csv_ary(i, 0))
                    If tmp0 = Trim(buf1) Then
                        buf4 = buf2 & QSL_Rcvd_Mark_csv_ary(i, 2)
                        buf3 = "CFM"
                        ' For example, with field "ABX" and table row ("X", …, "Y"), buf4 is "ABY"
                        ' and the update is counted. If column 2 is "X", buf4 is "ABX" and nothing
                        ' is counted.
                        If buf1 <> Mid(buf4 + "   ", 3, 1) Then
                            need_update_hdb_csv2_rec = need_update_hdb_csv2_rec + 1
                            need_update_hdb_flag = 1
                        End If
                        Exit For
                    End If
                Next
                ' ttmp becomes the output line: columns 0 to 3, "CFM", then the new mark. The next
                ' match also starts its buf4 from this value.
                ttmp = Hamlog_tmp1_ary_0(ffpp) & ","
                ttmp = ttmp & Hamlog_tmp1_ary_1(ffpp) & ","
                ttmp = ttmp & Hamlog_tmp1_ary_2(ffpp) & ","
                ttmp = ttmp & Hamlog_tmp1_ary_3(ffpp) & "," & "CFM" & "," & buf4
                match_OK_flag = 1

                Match_OK2_flag = 1
                ' Match_OK_hdb_csv2_rec counts every match. need_update_hdb_csv2_rec counts only
                ' the matches whose mark changed.
                Match_OK_hdb_csv2_rec = Match_OK_hdb_csv2_rec + 1

                'fileNo2: 全てのhamlog.log
                PrintLine(fileNo2, ttmp)
                If need_update_hdb_flag = 1 Then
                    PrintLine(fileNo4, ttmp)
                End If

                ' List index ffpp is shown on grid row ffpp + 1. Button7 later finds matches by
                ' this yellow cell in column 16.
                DataGridView1.Rows(ffpp + 1).Cells(16).Value = "CFM"
                DataGridView1.Item(16, ffpp + 1).Style.BackColor = Color.Yellow
                ' Unlike the check inside the loop, this test also runs when no table row matched.
                ' In that case buf4 is "" and is compared with a space.
                If buf1 <> Mid(buf4 + "   ", 3, 1) Then
                    DataGridView1.Rows(ffpp + 1).Cells(17).Value = buf4
                    DataGridView1.Item(17, ffpp + 1).Style.BackColor = Color.LightBlue
                End If
                ' Scrolls so the matched row appears a little below the top. It runs only when
                ' CheckBox2_flag is 0 and ffpp > 1, which keeps the index non-negative.
                If CheckBox2_flag = 0 And ffpp > 1 Then
                    DataGridView1.FirstDisplayedScrollingRowIndex = ffpp - 2
                    DataGridView1.Refresh()
                End If
            Else
                PrintLine(fileNo30, "               xxx Match-NG xxx")
                PrintLine(fileNo30, "                Archive : " & Archive_csv_tmp & "U")
                PrintLine(fileNo30, "                Hamlog  : " & Hamlog_csv_tmp & "   " & date_time_utc)
                PrintLine(fileNo30, "")
                PrintLine(fileNo40, "               xxx Match-NG xxx")
                PrintLine(fileNo40, "                Archive : " & Archive_csv_tmp & "U")
                PrintLine(fileNo40, "                Hamlog  : " & Hamlog_csv_tmp & "   " & date_time_utc)

                ' On a miss, the archive row's columns 0 to 4 are kept as a comma-joined line in
                ' ttmp1, which becomes bbuf on the next call.
                If abuf = hbuf Then
                    If jikannsa2 > 0 Then
                        ttmp1 = Archive_csv2_ary(ii_fp, 0) & ","
                        ttmp1 = ttmp1 & Archive_csv2_ary(ii_fp, 1) & ","
                        ttmp1 = ttmp1 & Archive_csv2_ary(ii_fp, 2) & ","
                        ttmp1 = ttmp1 & Archive_csv2_ary(ii_fp, 3) & "," & Archive_csv2_ary(ii_fp, 4)

                    End If
                End If
            End If
        Else

        End If
    End Sub
    ''' <summary>
    ''' Loads Match_NG_Archive2.csv from the user's folder into Match_NG_Archive_csv2_ary, five
    ''' columns per row. The first line is read and discarded, and blank lines are skipped.
    ''' </summary>
    Private Sub read_Match_NG_Archive_csv2_sub()
        PrintLine(fileNo30, "    Private Sub read_Match_NG_Archive_csv2_sub()")

        Try

            fileName1 = strPath_set & login_ID_ & "\Match_NG_Archive2.csv"
            ' A missing file is only logged here. Opening it below then throws, and the Catch
            ' shows the message and ends the application.
            If System.IO.File.Exists(fileName1) = False Then
                PrintLine(fileNo30, "              filename1 : " & fileName1 & "　無し")

            End If

            count_file_rec_filename = fileName1
            count_file_rec_sub()

            ' Rows 0 to count_file_rec + 2 are allocated. fp counts stored rows, and skipped blank
            ' lines leave trailing rows empty.
            ReDim Match_NG_Archive_csv2_ary(count_file_rec + 2, 5)
            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1
            Using sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                ttmp = sr.ReadLine()
                fp = 0
                Do Until sr.Peek() = -1
                    ttmp = sr.ReadLine()
                    If Trim(ttmp) <> "" Then
                        Label5.Text = (fp + 1).ToString & " / " & count_file_rec
                        Label5.Refresh()
                        ProgressBar1.Value = fp + 1
                        ProgressBar1.Refresh()
                        Application.DoEvents()

                        Dim strs As String() = {","}
                        Dim arstr As String() = ttmp.Split(strs, StringSplitOptions.None)
                        Match_NG_Archive_csv2_ary(fp, 0) = arstr(0)
                        Match_NG_Archive_csv2_ary(fp, 1) = arstr(1)
                        Match_NG_Archive_csv2_ary(fp, 2) = arstr(2)
                        ttmp12 = arstr(3)
                        ttmp13 = Format(Val(ttmp12), "####/##/## ##:##")
                        ' Column 3 is stored in formatted form, so "202405011234" becomes
                        ' "2024/05/01 12:34".
                        Match_NG_Archive_csv2_ary(fp, 3) = ttmp13
                        ' A line with fewer than five comma fields throws here and ends the
                        ' application through the Catch.
                        Match_NG_Archive_csv2_ary(fp, 4) = arstr(4)

                        fp = fp + 1

                        Application.DoEvents()
                    End If
                Loop

                sr.Close()
            End Using
            ProgressBar1.Value = 1
            ' The record count is the number of stored data lines, header excluded.
            Match_NG_Archive_csv2_rec = fp
            Application.DoEvents()

        Catch ex As System.Exception
            PrintLine(fileNo30, "Form2.vb_read_Match_NG_Archive_csv2_sub()" & vbCrLf & ex.Message)
            MessageBox.Show("Form2.vb_read_Match_NG_Archive_csv2_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub
    ''' <summary>
    ''' Appends each non-blank line of Hamlog_tmp1_ary_new.csv to Hamlog_tmp1_ary_0 through _7, so
    ''' one index addresses one record across all eight lists. Nothing here clears the lists first,
    ''' and there is no header line to skip.
    ''' </summary>
    Private Sub read_Hamlog_tmp1_ary_csv_sub()
        PrintLine(fileNo30, "     Private Sub read_Hamlog_tmp1_ary_csv_sub()")
        Try
            fileName1 = strPath_set & login_ID_ & "\Hamlog_tmp1_ary_new.csv"
            If System.IO.File.Exists(fileName1) = False Then
                PrintLine(fileNo30, fileName1 & "　がありません。")
            Else
                count_file_rec_filename = fileName1
                count_file_rec_sub()
                ' An empty file triggers Button14_2_sub_2. The lines after this block count the
                ' records again before reading.
                If count_file_rec = 0 Then
                    Call Button14_2_sub_2()
                End If
            End If

            count_file_rec_filename = fileName1
            count_file_rec_sub()

            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1
            Application.DoEvents()

            Hamlog_tmp1_rec = 0

            Using sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                fp = 0
                Do Until sr.Peek() = -1
                    ttmp = sr.ReadLine()
                    If Trim(ttmp) <> "" Then
                        Label5.Text = (fp + 1).ToString & " / " & count_file_rec
                        Label5.Refresh()

                        ProgressBar1.Value = fp + 1
                        ProgressBar1.Refresh()
                        Application.DoEvents()

                        Dim strs As String() = {","}
                        Dim arstr As String() = ttmp.Split(strs, StringSplitOptions.None)

                        Hamlog_tmp1_ary_0.Add(arstr(0))
                        Hamlog_tmp1_ary_1.Add(arstr(1))
                        Hamlog_tmp1_ary_2.Add(arstr(2))

                        Hamlog_tmp1_ary_3.Add(arstr(3))
                        Hamlog_tmp1_ary_4.Add(arstr(4))
                        Hamlog_tmp1_ary_5.Add(arstr(5))
                        Hamlog_tmp1_ary_6.Add(arstr(6))
                        ' Every non-blank line needs at least eight comma fields, or this throws
                        ' and the application exits.
                        Hamlog_tmp1_ary_7.Add(arstr(7))


                        fp = fp + 1
                        Application.DoEvents()
                    End If
                Loop

                sr.Close()
            End Using
            ' Holds the last index, not the count: three data lines give 2, and an empty file
            ' gives -1.
            Hamlog_tmp1_rec = fp - 1

            ProgressBar1.Value = 1

            Application.DoEvents()
        Catch ex As System.Exception
            PrintLine(fileNo30, "Form2.vb_read_Hamlog_tmp1_ary_csv_sub()" & vbCrLf & ex.Message)
            MessageBox.Show("Form2.vb_read_Hamlog_tmp1_ary_csv_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub
    ''' <summary>
    ''' Each press moves to the next yellow CFM cell after fp1. fp counts presses, and a value of 0
    ''' restarts the search at row 1. fp is also the line counter in the read subs, so after a load
    ''' it is usually not 0.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        PrintLine(fileNo30, "     Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click")
        PrintLine(fileNo30, "                 CFM 検索")
        Label1.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        fp2 = DataGridView1.RowCount
        find_flag = 0

        If fp = 0 Then
            fp1 = 1
        End If
        ' The choice depends on the flag left by the last comparison, and the two subs shown have
        ' identical bodies.
        If need_update_hdb_flag = 1 Then
            Call Button7_sub_1()
        Else
            Call Button7_sub_2()
        End If
    End Sub
    Private Sub Button7_sub_1()
        PrintLine(fileNo30, "        Private Sub Button7_sub_1()")
        ' This local find_flag hides the form-level one, so the search result here never changes
        ' the shared flag.
        Dim find_flag As Integer = 0
        fp3 = DataGridView1.Rows.Count
        For fpft As Integer = fp1 To fp2 - 1
            ' Only rows above index 2 can be selected, because the grid is scrolled to fpft - 2.
            If DataGridView1.Item(16, fpft).Style.BackColor = Color.Yellow And fpft > 2 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = fpft - 2
                DataGridView1.CurrentCell = DataGridView1.Item(16, fpft)
                ' The next press resumes one row after the one just selected.
                fp1 = fpft + 1
                find_flag = 1
                Exit For
            End If
        Next
        fp = fp + 1

        ' The search wraps to row 1 when nothing was found or when fp1 lands within the last ten
        ' rows. With fp2 = 100, a hit on row 92 sets fp1 to 93, which resets fp1 and shows the
        ' completion text even though a row was just selected.
        If fp1 > fp2 - 10 Or find_flag = 0 Then
            fp1 = 1
            Label1.Text = "最終まで検索完了"
            Label1.ForeColor = Color.Red
            fp = 0
        End If
    End Sub
    ''' <summary>
    ''' Same stepping as Button7_sub_1, with the same skip of rows 0 to 2 and the same wrap within
    ''' the last ten rows.
    ''' </summary>
    Private Sub Button7_sub_2()
        PrintLine(fileNo30, "        Private Sub Button7_sub_2()")
        Dim find_flag As Integer = 0
        fp3 = DataGridView1.Rows.Count
        For fpft As Integer = fp1 To fp2 - 1
            If DataGridView1.Item(16, fpft).Style.BackColor = Color.Yellow And fpft > 2 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = fpft - 2
                DataGridView1.CurrentCell = DataGridView1.Item(16, fpft)
                fp1 = fpft + 1
                find_flag = 1
                Exit For
            End If
        Next
        fp = fp + 1

        If fp1 > fp2 - 10 Or find_flag = 0 Then
            fp1 = 1
            Label1.Text = "最終まで検索完了"
            Label1.ForeColor = Color.Red
            fp = 0
        End If
    End Sub

End Class
