' Builds working files from a Hamlog .hdb database and an Archive CSV when Button12 is clicked,
' showing progress through labelled steps out of 14 and tracing each step to two line-printer log
' files. The handler first checks that the .hdb and its .mst sibling exist and prepares the
' Archive copy. It then reads the Archive CSV into ListBox1 and ListBox2, derives a widened date
' range from them, and writes the distinct entries of ListBox1 to Archive_callsign.txt. Each entry
' is passed to search_THW_index_call, and arr4 is then sorted and de-duplicated into
' hdb_index.txt, whose values drive Button12_sub_1 while Hamlog_tmp2.csv and Hamlog_tmp1.csv are
' open. Form-level fields such as count_file_rec_filename and count_file_rec carry inputs and
' results between the helper subs, so each count is read right after count_file_rec_sub runs.
Imports System.IO

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the UI thread from start to end; long loops call Application.DoEvents so the labels
    ''' and ProgressBar1 repaint, and fileNo30 is written here but never opened here, so it must
    ''' already be open.
    ''' </summary>
    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click
        PrintLine(fileNo30, "")
        PrintLine(fileNo30, "    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click")
        PrintLine(fileNo30, "              %%%  read hdb  %%%")
        ' The stopwatch is reset before starting so the elapsed time shown at the end covers only
        ' this click.
        sw.Reset()
        sw.Start()
        fileName40 = strPath & "Match_result.log"
        ' OpenMode.Output truncates Match_result.log, so the file holds only this run's trace.
        FileOpen(fileNo40, fileName40, OpenMode.Output)
        PrintLine(fileNo40, "Private Sub Button12_Click()   read hdb")
        ' Disabling the form keeps the user from clicking Button12 or other controls while
        ' DoEvents pumps messages, which could otherwise re-enter the handler mid-run.
        Me.Enabled = False
        Application.DoEvents()
        If Not File.Exists(hamlogpath) Then
            PrintLine(fileNo30, "        " & hamlogpath & "　がありません。")
            PrintLine(fileNo40, "        " & hamlogpath & "　がありません。")
            MessageBox.Show(hamlogpath & "　がありません。")
            Application.Exit()
            ' Application.Exit only asks the message loops to close and then returns, so Exit Sub
            ' is what actually stops the rest of the handler from running.
            Exit Sub
        Else
            PrintLine(fileNo30, "         hamlogpath : " & hamlogpath)
            PrintLine(fileNo40, "         hamlogpath : " & hamlogpath)
            f = hamlogpath
            ' The record count is taken by opening, counting and closing at once, so tth is not
            ' held during the later steps; recno is taken again the same way at step 9.
            sd = dbf_open(f, tth)
            recno = dbf_rcount(tth)
            dbf_close(tth)
            PrintLine(fileNo30, "        Hamlog.hdb : " & recno.ToString())
            PrintLine(fileNo40, "        Hamlog.hdb : " & recno.ToString())
        End If
        ' ChangeExtension keeps the folder and base name, so "X\Hamlog.hdb" becomes
        ' "X\Hamlog.mst".
        Dim mst_path As String = Path.ChangeExtension(hamlogpath, ".mst")
        If Not File.Exists(mst_path) Then
            PrintLine(fileNo30, mst_path & "　がありません。")
            PrintLine(fileNo40, mst_path & "　がありません。")
            MessageBox.Show(mst_path & "　がありません。")
            Application.Exit()
            Exit Sub
        End If
        Label1.Text = ""
        Label4.Text = ""
        PrintLine(fileNo30, "++++         Archive_tuika_ari = " & Archive_tuika_ari.ToString())
        ' With 0 the per-user _Archive.csv must exist and is copied to _Archive_now.csv,
        ' overwriting any earlier copy; with 1 Archive_tuika_ari_sub runs instead; any other value
        ' skips both branches.
        If Archive_tuika_ari = 0 Then
            SourceFile = strPath_htm_jpg & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            If File.Exists(SourceFile) Then
                PrintLine(fileNo30, SourceFile & "　があります。")
                PrintLine(fileNo30, "         count_file_rec_filename = " & SourceFile)
                ' count_file_rec_sub takes its input from count_file_rec_filename and leaves its
                ' result in count_file_rec, so the name must be set just before each call.
                count_file_rec_filename = SourceFile
                count_file_rec_sub()
                PrintLine(fileNo30, SourceFile & " ： " & count_file_rec.ToString() & " 件")
                PrintLine(fileNo40, SourceFile & " ： " & count_file_rec.ToString() & " 件")
                DestinationFile = strPath_htm_jpg & login_ID_ & "\Archive\" & login_ID_ & "_Archive_now.csv"
                File.Copy(SourceFile, DestinationFile, True)
                PrintLine(fileNo30, "           " & SourceFile & " を " & DestinationFile & "　にコピーしました。")
            Else
                PrintLine(fileNo30, SourceFile & "　がありません。")
                PrintLine(fileNo40, SourceFile & "　がありません。")
                MessageBox.Show(SourceFile & "　がありません。")
                Application.Exit()
                Exit Sub
            End If
        ElseIf Archive_tuika_ari = 1 Then
            PrintLine(fileNo30, "　      Archive 追加がある時 Archive_tuika_ari = 1")
            Archive_tuika_ari_sub()
        End If
        Try
            Label1.Text = " 1 / 14"
            Label1.Refresh()
            Label4.Text = "Read Hamlog.hdb"
            Label4.Refresh()
            PrintLine(fileNo30, "                " & Label1.Text)
            PrintLine(fileNo40, "                " & Label4.Text)
            Application.DoEvents()
            Dim dx0_path As String = Path.ChangeExtension(hamlogpath, ".dx0")
            ' A positive return from MakeIndex is treated as failure; the index over the CALLS
            ' field is written beside the .hdb with a .dx0 extension.
            fp = MakeIndex(hamlogpath, "CALLS", dx0_path)
            If fp > 0 Then
                PrintLine(fileNo30, "       MakeIndex() : ＮＧ")
                PrintLine(fileNo40, "       MakeIndex() : ＮＧ")
                MessageBox.Show("MakeIndex() : ＮＧ")
                Application.Exit()
            End If
            ListBox1.Items.Clear()
            arr4.Clear()
            ListBox2.Items.Clear()
            index_ary_rec = 0
            buf = Path.GetFileName(hamlogpath)
            ' Removing the file name from the full path leaves the folder with its trailing
            ' separator, e.g. "X\Hamlog.hdb" gives "X\".
            thw_path = Replace(hamlogpath, buf, "")
            fileName1 = shori_Archive_csv2_filename
            ' When fileName1 is missing, count_file_rec is not recomputed here, so the test below
            ' sees whatever value count_file_rec last held.
            If Not File.Exists(fileName1) Then
                PrintLine(fileNo30, "              filename1 : " & fileName1 & "　がありません。")
                SourceFile = strPath_htm_jpg & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
                If File.Exists(SourceFile) Then
                    DestinationFile = strPath_htm_jpg & login_ID_ & "\Archive\new_add_Archive.csv"
                    File.Copy(SourceFile, DestinationFile, True)
                    PrintLine(fileNo30, "      " & fileName1 & " が無いので")
                    PrintLine(fileNo30, "      " & SourceFile & " をコピーした")
                    PrintLine(fileNo40, "      " & fileName1 & " が無いので")
                    PrintLine(fileNo40, "      " & SourceFile & " をコピーした")
                End If
            Else
                count_file_rec_filename = fileName1
                count_file_rec_sub()
                PrintLine(fileNo30, "              filename1 : " & fileName1 & "　があります。")
                PrintLine(fileNo30, "      count_file_rec = " & count_file_rec.ToString())
            End If
            ' A zero count falls back to copying _Archive.csv to new_add_Archive.csv and
            ' recounting fileName1; the recount only changes when fileName1 names that copied
            ' file.
            If count_file_rec = 0 Then
                SourceFile = strPath_htm_jpg & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
                If File.Exists(SourceFile) Then
                    DestinationFile = strPath_htm_jpg & login_ID_ & "\Archive\new_add_Archive.csv"
                    File.Copy(SourceFile, DestinationFile, True)
                    PrintLine(fileNo30, "      " & fileName1 & " がゼロ件なので " & SourceFile & " をコピーした")
                    PrintLine(fileNo40, "      " & fileName1 & " がゼロ件なので " & SourceFile & " をコピーした")
                    PrintLine(fileNo30, "      " & fileName1 & " count_file_rec")
                    count_file_rec_filename = fileName1
                    count_file_rec_sub()
                    PrintLine(fileNo30, "              count_file_rec : " & count_file_rec.ToString())
                End If
            End If
            ' With no records the whole read-and-build block is skipped, and only the QSL mark
            ' check and timing below run.
            If count_file_rec > 0 Then
                Using sr_archive As New StreamReader(fileName1, System.Text.Encoding.Default)
                    Do Until sr_archive.Peek() = -1
                        tmp = sr_archive.ReadLine()
                        If Trim(tmp) <> "" Then
                            ' Fields 1 and 2 must exist on every non-blank line; a shorter line
                            ' raises IndexOutOfRangeException and ends in the Catch.
                            Dim fields() As String = tmp.Split(New String() {","}, StringSplitOptions.None)
                            ' Only the two escapes %2F and %2D are turned back into "/" and "-";
                            ' any other percent escape stays as written.
                            fields(1) = Replace(fields(1), "%2F", "/")
                            fields(1) = Replace(fields(1), "%2D", "-")
                            ListBox1.Items.Add(fields(1))
                            ' Mid is 1-based, so it takes three characters starting at the third;
                            ' for "ABCDEFG" mm_tmp becomes "CDE", set just before Button14_01_sub
                            ' runs.
                            mm_tmp = Mid(fields(2), 3, 3)
                            Button14_01_sub()
                            ' ListBox2 gets field 2 with every hyphen removed, and its first and
                            ' last entries later set the date range.
                            tmp2 = Replace(fields(2), "-", "")
                            ListBox2.Items.Add(tmp2)
                            Application.DoEvents()
                        End If
                    Loop
                    sr_archive.Close()
                End Using
                ' The range comes from the first and last rows as read, not from a minimum and
                ' maximum, so it spans the data only when the CSV is in date order; if every line
                ' was blank, Items(0) throws into the Catch.
                buf1 = ListBox2.Items(0).ToString()
                buf2 = ListBox2.Items(ListBox2.Items.Count - 1).ToString()
                ' The first six digits are kept and the day forced to 01 for the start and 28 for
                ' the end; 28 exists in every month, so the parse below cannot fail on the day.
                buf1 = Strings.Left(buf1, 6) & "01"
                buf2 = Strings.Left(buf2, 6) & "28"
                Dim start_ymd As Integer = CInt(Val(buf1))
                ' Format with "0000/00/00" inserts slashes into the eight-digit number, e.g.
                ' 12345678 becomes "1234/56/78", which DateTime.Parse then reads under the current
                ' culture.
                Dim start_date As DateTime = DateTime.Parse(Format(start_ymd, "0000/00/00"))
                ' The start moves back one month here and the end forward one month below,
                ' widening the range beyond the first and last rows.
                start_date = start_date.AddMonths(-1)
                ' CStr gives the culture's short date, with the time omitted at midnight, and
                ' stripping "/" leaves only digits when that pattern uses slashes.
                buf1 = CStr(start_date)
                buf1 = Replace(buf1, "/", "")
                Label1.Text = " 2 / 14"
                Label1.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo40, "                " & Label1.Text)
                Dim end_ymd As Integer = CInt(Val(buf2))
                Dim end_date As DateTime = DateTime.Parse(Format(end_ymd, "0000/00/00"))
                end_date = end_date.AddMonths(1)
                buf2 = CStr(end_date)
                buf2 = Replace(buf2, "/", "")
                Label1.Text = " 3 / 14"
                Label1.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo40, "                " & Label1.Text)
                ' These form-level values hold the widened range as plain numbers for later code.
                Archive_start_yymmdd_val = CLng(Val(buf1))
                Archive_end_yymmdd_val = CLng(Val(buf2))
                Label1.Text = " 4 / 14"
                Label1.Refresh()
                Label1.Refresh()
                Label4.Text = "重複の削除処理中．．．"
                Label4.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo30, "                " & Label4.Text)
                Application.DoEvents()
                ' The array is declared with upper bound Count, so it has one slot more than there
                ' are entries and its last element stays Nothing.
                Dim call_ary(ListBox1.Items.Count) As String
                For i As Long = 0 To ListBox1.Items.Count - 1
                    call_ary(i) = ListBox1.Items(i).ToString()
                    Application.DoEvents()
                Next
                Label1.Text = " 5 / 14"
                Label1.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                Application.DoEvents()
                ' Distinct keeps first occurrences in order, and the trailing Nothing is always
                ' the last distinct element; e.g. A, B, A gives {A, B, A, Nothing}, then {A, B,
                ' Nothing}.
                Dim call_distinct() As String = call_ary.Distinct().ToArray()
                ' False overwrites any earlier list rather than appending, and the file uses the
                ' system default encoding like the CSV read above.
                Using writer_call As New StreamWriter(strPath_set & login_ID_ & "\Archive\Archive_callsign.txt", False, System.Text.Encoding.Default)
                    ' Stopping one short of the upper bound drops exactly that trailing Nothing,
                    ' so for the example above only A and B are written.
                    For i As Long = 0 To call_distinct.GetUpperBound(0) - 1
                        writer_call.WriteLine(call_distinct(i))
                        Application.DoEvents()
                    Next
                End Using
                InitHamlogDLL()
                SetDbsShare(1)
                ' The Hamlog DLL stays initialised and Th1 stays open through the searches and the
                ' per-record loop, and is closed only after step 10's loop.
                sd = HamlogOpen(Th1, hamlogpath, 0)
                fileName2 = strPath_set & login_ID_ & "\Archive\Archive_callsign.txt"
                count_file_rec_filename = fileName2
                count_file_rec_sub()
                PrintLine(fileNo30, "              fileName2 : " & fileName2)
                PrintLine(fileNo30, "              count_file_rec : " & count_file_rec.ToString())
                ProgressBar1.Maximum = count_file_rec
                ProgressBar1.Minimum = 1
                Label1.Text = " 6 / 14"
                Label1.Refresh()
                Label4.Text = "Archive_callsign.txt 読み込み．．．"
                Label4.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo30, "                " & Label4.Text)
                Application.DoEvents()
                Dim line_no As Integer = 1
                ' A missing file is only logged; the StreamReader below then throws and the Catch
                ' ends the application.
                If Not File.Exists(fileName2) Then
                    PrintLine(fileNo30, "              filename2 : " & fileName2 & "　無し")
                    PrintLine(fileNo40, "              filename2 : " & fileName2 & "　無し")
                End If
                Using sr_call As New StreamReader(fileName2, System.Text.Encoding.Default)
                    fp3 = 0
                    buf4 = ""
                    Do Until sr_call.Peek() = -1
                        ' line_no advances only on non-blank lines, so the bar tracks entries
                        ' processed rather than raw lines.
                        ProgressBar1.Value = line_no
                        tmp = sr_call.ReadLine()
                        If Trim(tmp) <> "" Then
                            Application.DoEvents()
                            Dim call_fields() As String = tmp.Split(New String() {","}, StringSplitOptions.None)
                            call_tmp = call_fields(0)
                            buf = call_fields(0)
                            ' A slashed entry is searched under its longer side, or under both
                            ' sides when they are the same length, and then always under the whole
                            ' entry; e.g. "ABCD/E" searches "ABCD  " and then "ABCD/E".
                            If InStr(call_tmp, "/") > 0 Then
                                ' Only the first two parts are compared, so anything after a
                                ' second slash is ignored here, though the whole entry is still
                                ' searched at the end.
                                Dim call_parts() As String = call_tmp.Split(New String() {"/"}, StringSplitOptions.None)
                                If Len(call_parts(0)) > Len(call_parts(1)) Then
                                    ' Appending six spaces and taking six characters pads short
                                    ' values and truncates long ones, e.g. "AB1" becomes "AB1   "
                                    ' and "ABCDEFGH" becomes "ABCDEF".
                                    call_tmp = Strings.Left(call_parts(0) & "      ", 6)
                                    get_main_call = call_tmp
                                    search_THW_index_call()
                                ElseIf Len(call_parts(0)) < Len(call_parts(1)) Then
                                    call_tmp = Strings.Left(call_parts(1) & "      ", 6)
                                    get_main_call = call_tmp
                                    search_THW_index_call()
                                ElseIf Len(call_parts(0)) = Len(call_parts(1)) Then
                                    call_tmp = Strings.Left(call_parts(0) & "      ", 6)
                                    get_main_call = call_tmp
                                    search_THW_index_call()
                                    call_tmp = Strings.Left(call_parts(1) & "      ", 6)
                                    get_main_call = call_tmp
                                    search_THW_index_call()
                                End If
                                get_main_call = Strings.Left(buf & "      ", 6)
                                search_THW_index_call()
                            Else
                                get_main_call = Strings.Left(buf & "      ", 6)
                                search_THW_index_call()
                            End If
                            line_no = line_no + 1
                            Application.DoEvents()
                        End If
                    Loop
                    sr_call.Close()
                End Using
                ProgressBar1.Value = 1
                Label1.Text = " 7 / 14"
                Label1.Refresh()
                Label4.Text = "ソート処理中．．．"
                Label4.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo30, "                " & Label4.Text)
                Application.DoEvents()
                ' Sorting before Distinct makes index_distinct come out in ascending order, since
                ' Distinct keeps the order it meets values in.
                arr4.Sort()
                Label1.Text = " 8 / 14"
                Label1.Refresh()
                Label4.Text = "重複の削除処理中．．．"
                Label4.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo30, "                " & Label4.Text)
                Application.DoEvents()
                ' arr4 must hold Long values, since its distinct values are converted to a Long
                ' array.
                Dim index_distinct() As Long = arr4.Distinct().ToArray()
                Using writer_index As New StreamWriter(strPath_set & "hdb_index.txt", False, System.Text.Encoding.Default)
                    ' Unlike the call sign loop, this one runs to the upper bound because the
                    ' array has no trailing empty slot.
                    For i As Long = 0 To index_distinct.GetUpperBound(0)
                        tmp = CStr(index_distinct(i))
                        writer_index.WriteLine(index_distinct(i))
                        Application.DoEvents()
                    Next
                End Using
                Label1.Text = " 9 / 14"
                Label1.Refresh()
                Label4.Text = "Hamlog_tmp2.csv 作成中．．．"
                Label4.ForeColor = Color.Green
                Label4.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo30, "                " & Label4.Text)
                Application.DoEvents()
                ListBox2.Items.Clear()
                ' The record count is taken again here, and recno seeds both Hamlog_tmp2_rec and
                ' Hamlog_tmp2_ary_count before the tmp files are built.
                f = hamlogpath
                InitHamlogDLL()
                sd = dbf_open(f, tth)
                recno = dbf_rcount(tth)
                dbf_close(tth)
                ProgressBar1.Maximum = recno + 1
                ProgressBar1.Minimum = 1
                Hamlog_tmp2_rec = recno
                Hamlog_tmp2_ary_count = recno
                fileName3 = strPath_set & "hdb_index.txt"
                Label1.Text = "10 / 14"
                Label1.Refresh()
                Label4.Text = "hdb_index.txt 読み込み中．．．"
                Label4.ForeColor = Color.Green
                Label4.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo30, "                " & Label4.Text)
                Application.DoEvents()
                If Not File.Exists(fileName3) Then PrintLine(fileNo30, "              filename3 : " & fileName3 & "　無し")
                count_file_rec_filename = fileName3
                count_file_rec_sub()
                PrintLine(fileNo30, "              fileName3 : " & fileName3)
                PrintLine(fileNo30, "              count_file_rec : " & count_file_rec.ToString())
                ProgressBar1.Maximum = count_file_rec + 1
                ProgressBar1.Minimum = 1
                Application.DoEvents()
                fileName4 = strPath_set & login_ID_ & "\Hamlog_tmp2.csv"
                ' Both output files are truncated here and stay open through every Button12_sub_1
                ' call below, being closed only after the loop.
                FileOpen(fileNo4, fileName4, OpenMode.Output)
                fileName5 = strPath_set & login_ID_ & "\Hamlog_tmp1.csv"
                FileOpen(fileNo5, fileName5, OpenMode.Output)
                Using sr_index As New StreamReader(fileName3, System.Text.Encoding.Default)
                    fpp = 1
                    Do Until sr_index.Peek() = -1
                        tmp2 = sr_index.ReadLine()
                        Label5.Text = fpp & " / " & count_file_rec
                        Label5.Refresh()
                        ProgressBar1.Value = fpp
                        Application.DoEvents()
                        ' Each line of hdb_index.txt is converted to an Integer record number in
                        ' read_hdb_recno, set just before Button12_sub_1 runs.
                        read_hdb_recno = CInt(Val(tmp2))
                        Button12_sub_1()
                        fpp = fpp + 1
                        Application.DoEvents()
                    Loop
                    sr_index.Close()
                    ProgressBar1.Value = 1
                    ' Sharing is turned off, Th1 closed and the DLL released before the two CSV
                    ' files are closed, all after the last index line has been handled.
                    SetDbsShare(0)
                    HamlogClose(Th1, 0)
                    DoneHamlogDLL()
                    FileClose(fileNo4)
                    FileClose(fileNo5)
                End Using
                Label1.Text = "13 / 14"
                Label1.Refresh()
                Label4.Text = "Hamlog_tmp1_ary.csv 作成中．．．"
                Label4.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo30, "                " & Label4.Text)
                Application.DoEvents()
                ' Button14_2_sub runs only after both CSV files are closed, so their contents are
                ' complete when it starts.
                Button14_2_sub()
                count_file_rec_filename = strPath_set & login_ID_ & "\Hamlog_tmp2.csv"
                If Not File.Exists(count_file_rec_filename) Then
                    PrintLine(fileNo30, count_file_rec_filename & "　がありません。")
                    PrintLine(fileNo40, count_file_rec_filename & "　がありません。")
                    MessageBox.Show(count_file_rec_filename & "　がありません。")
                    Application.Exit()
                End If
                ' hdb_ary_rec keeps the line count of Hamlog_tmp2.csv, shown in the title bar now
                ' and in Label1 at the end.
                count_file_rec_sub()
                hdb_ary_rec = count_file_rec
                Me.Text = " " & strPath_set & login_ID_ & "\Hamlog_tmp2.csv  ：  " & count_file_rec & "  件" & Space(30) & "eQSL2Thw.exe  ver : " & ver & "    @N0CALL"
                Label4.Text = "Hamlog_tmp2.csv 表示中．．．"
                Label4.ForeColor = Color.Blue
                Label4.Refresh()
                Label1.Text = " 14 / 14"
                Label1.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                PrintLine(fileNo30, "                " & Label4.Text)
                Application.DoEvents()
                disp_csv()
            End If
            ' This check runs whether or not any Archive records were read; Button14 stays
            ' disabled until QSL_Rcvd_Mark.csv exists in strPath.
            If File.Exists(strPath & "QSL_Rcvd_Mark.csv") Then
                Button14.Enabled = True
            Else
                Button14.Enabled = False
                MessageBox.Show("メニューの [ QSL Mark ] より" & vbCrLf & " [ Hamlog.hdb より取得 ]　及び" & vbCrLf & "[ ＱＳＬ受領マークの編集 ] をしてください。")
            End If
            sw.Stop()
            ' Whole hours, minutes, seconds and three-digit milliseconds, e.g. 2 min 5.042 s shows
            ' "00:02:05.042".
            lbuf = sw_elapsed_str()
            Label1.Text = hdb_ary_rec.ToString() & " 件"
            Label5.Text = "Hamlog.hdb 読込終了"
            Label5.ForeColor = Color.Blue
            Label5.Refresh()
            Label4.Text = "所要時間 : " & lbuf
            Label4.ForeColor = Color.Green
            Label4.Refresh()
            PrintLine(fileNo30, "                " & Label5.Text)
            PrintLine(fileNo30, "                " & Label4.Text)
            ' Resetting leaves the stopwatch at zero for the next click.
            sw.Reset()
        Catch ex As Exception
            ' Any exception in the steps above shows its message with the handler name and asks
            ' the application to exit.
            MessageBox.Show("Form2.vb_Button12_Click()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
        ' This line runs after the Catch too, since Application.Exit returns, so the form is
        ' re-enabled whichever way the Try ends.
        Me.Enabled = True
    End Sub
End Class
