' Holds Form2's menu and button handlers for two jobs: collecting the distinct marks found in one
' field of every Hamlog record into QSL_Rcvd_Mark.csv, and running a six-stage check of the Match
' NG archive records. The check writes a per-user Match_NG_Archive_csv2_Check.txt. When a memo
' file exists, it then merges the memo notes back into that file by matching the padded key text.
' Other menu items set shared flags such as call_form_flag and open their forms modally. The form
' position is saved to and read from ini\Form2_posi.ini as key=value lines, and each handler logs
' its entry to fileNo30.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads every record of the database at hamlogpath and keeps the third character of field 10
    ''' when it is not blank. Each distinct mark is written as a row "mark,CFM, " under the header
    ''' "Old,CFM,New". The DLL is initialised once and released after the read loop, and any error
    ''' ends the application after logging.
    ''' </summary>
    Private Sub FromHamlogHdbToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FromHamlogHdbToolStripMenuItem.Click
        PrintLine(fileNo30, "    Private Sub FromHamlogHdbToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FromHamlogHdbToolStripMenuItem.Click")
        ' The form stays disabled while DoEvents keeps the window painting, so its own menus
        ' cannot start a second run. It is re-enabled only on success, because the catch block
        ' exits the application.
        Me.Enabled = False
        Application.DoEvents()
        Try
            Label1.Text = ""
            ListBox1.Items.Clear()
            ListBox2.Items.Clear()
            ListBox3.Items.Clear()

            f = hamlogpath
            InitHamlogDLL()
            ' The table is opened through dbf_open only to get the record count for the loop and
            ' progress bar. It is closed before HamlogOpen opens it again for reading.
            sd = dbf_open(f, tth)
            recno = dbf_rcount(tth)
            dbf_close(tth)

            ProgressBar1.Minimum = 1
            ProgressBar1.Maximum = recno
            ProgressBar1.Visible = True
            Application.DoEvents()

            sd = HamlogOpen(Th1, hamlogpath, 0)

            ' Records are read by 1-based number, which matches the progress bar minimum of 1.
            For i As Long = 1 To recno
                rd = THW_read(Th1, CInt(i), 2)
                THWVB_ReadBuffer(readbuffer, 1000, Th1, 1)
                buf = readbuffer.ToString
                THWVB_ReadBuffer(readbuffer, 1000, Th1, 10)
                tmp = readbuffer.ToString
                ' Padding with three spaces means a short value still yields a character. For
                ' example, "AB" yields " ", which trims to empty and is skipped, while "ABC"
                ' yields "C".
                tmp1 = Mid(tmp + "   ", 3, 1)
                If Trim(tmp1) <> "" Then ListBox1.Items.Add(tmp1)
                ProgressBar1.Value = CInt(i)
                Application.DoEvents()
            Next

            ProgressBar1.Visible = False

            HamlogClose(Th1, 0)
            DoneHamlogDLL()

            Dim wk_ListBox() As String
            Dim wk_ListBox1_ary() As String
            ' ReDim with upper bound Count creates Count + 1 slots, so the last slot stays
            ' Nothing.
            ReDim wk_ListBox1_ary(ListBox1.Items.Count)

            For i As Long = 0 To ListBox1.Items.Count - 1
                wk_ListBox1_ary(i) = ListBox1.Items(i).ToString
            Next
            Application.DoEvents()

            ' Distinct keeps first-occurrence order, and list items are never Nothing, so the
            ' Nothing from the extra slot is always the last element.
            wk_ListBox = wk_ListBox1_ary.Distinct.ToArray

            ' Subtracting 1 leaves out that trailing Nothing. For example, marks A, B, A give the
            ' array A, B, A, Nothing, and Distinct gives A, B, Nothing with upper bound 2, so the
            ' loop covers indices 0 and 1. With no marks the bound is -1 and no rows are added.
            fp1 = wk_ListBox.GetUpperBound(0) - 1

            ' A mark goes to ListBox3 only when no ListBox2 item equals it exactly; fp3 records
            ' whether a match was found.
            For i As Long = 0 To fp1
                fp2 = ListBox2.Items.Count - 1
                fp3 = 0
                For j As Long = 0 To fp2
                    buf1 = wk_ListBox(i)
                    buf2 = ListBox2.Items(j).ToString
                    If buf1 = buf2 Then
                        fp3 = 1
                        Exit For
                    End If
                Next j

                If fp3 = 0 Then
                    ' The trailing ", " leaves the New column empty on each row.
                    tmp = wk_ListBox(i) & ",CFM, "
                    ListBox3.Items.Add(tmp)
                End If
                Application.DoEvents()
            Next i

            fileName = strPath & "QSL_Rcvd_Mark.csv"
            ' Passing False overwrites any earlier file instead of appending to it.
            Using sw As New System.IO.StreamWriter(fileName, False, System.Text.Encoding.Default)
                sw.WriteLine("Old,CFM,New")
                For i As Long = 0 To ListBox3.Items.Count - 1
                    sw.WriteLine(ListBox3.Items(i).ToString)
                Next i
                Application.DoEvents()
            End Using
            ' The edit item is enabled only when the file now exists on disk.
            If System.IO.File.Exists(strPath & "QSL_Rcvd_Mark.csv") Then
                EditQSLRcvdMarkcsvToolStripMenuItem.Enabled = True
            Else
                EditQSLRcvdMarkcsvToolStripMenuItem.Enabled = False
            End If

            QSLrcvdMarkToolStripMenuItem.Enabled = True
            Label1.Text = "QSL_Rcvd_Mark.csv 作 成 終 了"
            Label1.ForeColor = System.Drawing.Color.Blue
            Button14.Enabled = True
            Application.DoEvents()
            Me.Enabled = True
        Catch ex As Exception
            ' Any failure is logged to fileNo30 and shown, and then the whole application exits
            ' rather than returning to the form.
            PrintLine(fileNo30, "Form2.vb_FromHamlogHdbToolStripMenuItem_Click()" & vbCrLf & ex.Message)
            MessageBox.Show("Form2.vb_FromHamlogHdbToolStripMenuItem_Click()" & vbCrLf _
                & ex.Message)
            Application.Exit()
        End Try
    End Sub

    Private Sub EditQSLRcvdMarkcsvToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditQSLRcvdMarkcsvToolStripMenuItem.Click
        PrintLine(fileNo30, "    Private Sub EditQSLRcvdMarkcsvToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditQSLRcvdMarkcsvToolStripMenuItem.Click")
        ' Unlike the other form-opening handlers, this one calls ini_write before showing its form
        ' and disposes the form once the dialog closes.
        edit_QSL_mark2 = "1"
        ini_write()
        Dim frm60 As New Form60
        frm60.ShowDialog(Me)
        frm60.Dispose()
    End Sub

    Private Sub MatchOKhdbcsvToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MatchOKhdbcsvToolStripMenuItem.Click
        PrintLine(fileNo30, "    Private Sub MatchOKhdbcsvToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MatchOKhdbcsvToolStripMenuItem.Click")
        ' call_form_flag is set before the form opens. Each click opens a new instance.
        call_form_flag = 2
        Dim frm11 As New Form11
        frm11.ShowDialog(Me)
    End Sub

    Private Sub MatchNGArchivecsvToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MatchNGArchivecsvToolStripMenuItem.Click
        PrintLine(fileNo30, "    Private Sub MatchNGArchivecsvToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MatchNGArchivecsvToolStripMenuItem.Click")
        call_form_flag = 2
        Dim frm12 As New Form12
        frm12.ShowDialog(Me)
    End Sub

    Private Sub NeedupdatehdbcsvToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NeedupdatehdbcsvToolStripMenuItem.Click
        PrintLine(fileNo30, "    Private Sub NeedupdatehdbcsvToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NeedupdatehdbcsvToolStripMenuItem.Click")
        call_form_flag = 2
        Dim frm14 As New Form14
        frm14.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Form20 opens without setting call_form_flag, so it sees whatever value the last handler
    ''' left.
    ''' </summary>
    Private Sub MatchresultToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MatchresultToolStripMenuItem.Click
        PrintLine(fileNo30, "    Private Sub MatchresultToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NeedupdatehdbcsvToolStripMenuItem.Click")
        Dim frm20 As New Form20
        frm20.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' CheckBox2_flag mirrors the box as 1 when checked and 0 otherwise, for code that reads the
    ''' flag instead of the control.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox2.CheckedChanged
        PrintLine(fileNo30, "    Private Sub CheckBox2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox2.CheckedChanged")
        If CheckBox2.Checked Then
            CheckBox2_flag = 1
        Else
            CheckBox2_flag = 0
        End If
    End Sub

    ''' <summary>
    ''' Button1 and Button2 both run the same check and differ only in what they log first.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        PrintLine(fileNo30, "    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click")
        Match_NG_check2()
    End Sub

    Private Sub EditToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditToolStripMenuItem.Click
        PrintLine(fileNo30, "    Private Sub EditToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditToolStripMenuItem.Click")
        call_form_flag = 2
        Dim frm13 As New Form13
        frm13.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Reads ini\Form2_posi.ini line by line and stores each position value as text. Every
    ''' occurrence of a key is removed from its line, so "Form2_Top=120" gives "120", and a later
    ''' line with the same key overwrites an earlier one. There is no Try here, so a missing file
    ''' raises an exception to the caller.
    ''' </summary>
    Private Sub load_posi_Form()
        PrintLine(fileNo30, "    Private Sub load_posi_Form()")
        Dim fileName As String
        Dim sr As System.IO.StreamReader

        fileName = strPath & "ini\Form2_posi.ini"

        sr = New System.IO.StreamReader(fileName, System.Text.Encoding.Default)

        While sr.Peek > -1
            ttmp = sr.ReadLine
            If InStr(ttmp, "Form2_Top=") > 0 Then Form2_Top = Replace(ttmp, "Form2_Top=", "")
            If InStr(ttmp, "Form2_Left=") > 0 Then Form2_Left = Replace(ttmp, "Form2_Left=", "")
            If InStr(ttmp, "Form2_Height=") > 0 Then Form2_Height = Replace(ttmp, "Form2_Height=", "")
            If InStr(ttmp, "Form2_Width=") > 0 Then Form2_Width = Replace(ttmp, "Form2_Width=", "")
        End While
        sr.Close()

    End Sub

    ''' <summary>
    ''' Writes the current bounds in the same key=value form that load_posi_Form reads, replacing
    ''' the file each time, and clears Form2_disp_flag.
    ''' </summary>
    Private Sub save_posi_Form()
        PrintLine(fileNo30, "    Private Sub save_posi_Form()")
        Form2_Top = CStr(Me.Top)
        Form2_Left = CStr(Me.Left)
        Form2_Height = CStr(Me.Height)
        Form2_Width = CStr(Me.Width)
        Form2_disp_flag = 0

        fileName5 = strPath & "ini\Form2_posi.ini"

        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form2_Top=" & Form2_Top)
        PrintLine(fileNo5, "Form2_Left=" & Form2_Left)
        PrintLine(fileNo5, "Form2_Height=" & Form2_Height)
        PrintLine(fileNo5, "Form2_Width=" & Form2_Width)
        FileClose(fileNo5)
    End Sub


    ''' <summary>
    ''' Closes fileNo40 and removes hdb_index.txt from strPath_set if present. The position is saved
    ''' before Close, so Me.Top and the other bounds still belong to the open form.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BackToolStripMenuItem.Click
        PrintLine(fileNo30, "    Private Sub BackToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BackToolStripMenuItem.Click")
        FileClose(fileNo40)

        If System.IO.File.Exists(strPath_set & "hdb_index.txt") Then
            Dim FI As System.IO.FileInfo
            FI = New System.IO.FileInfo(strPath_set & "hdb_index.txt")
            FI.Delete()
        End If

        save_posi_Form()

        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        PrintLine(fileNo30, "")
        Match_NG_check2()
    End Sub

    ''' <summary>
    ''' Runs the check in six labelled stages. Stages 2 and 3 load the archive and Hamlog data, and
    ''' stage 4 writes one block per archive record to Match_NG_Archive_csv2_Check.txt. When a memo
    ''' file exists, stage 5 loads it and stage 6 rewrites the check file with its notes. The
    ''' stopwatch sw times the whole run for the final label.
    ''' </summary>
    Private Sub Match_NG_check2()
        PrintLine(fileNo30, "    Private Sub Match_NG_check2()")
        Me.Enabled = False

        ' Calling Reset before Start makes the elapsed time cover only this run.
        sw.Reset()
        sw.Start()
        Try
            Label1.Text = " 1 / 6"
            Label1.Refresh()
            Label4.Text = "Match NG チェック処理中．．．．"
            Label4.ForeColor = Color.Blue
            Label4.Refresh()
            PrintLine(fileNo30, "                " & Label1.Text)
            PrintLine(fileNo30, "                " & Label4.Text)
            Label1.Text = " 2 / 6"
            Label1.Refresh()
            PrintLine(fileNo30, "                " & Label1.Text)
            read_Match_NG_Archive_csv2_sub()

            Label1.Text = " 3 / 6"
            Label1.Refresh()
            PrintLine(fileNo30, "                " & Label1.Text)
            read_Hamlog_tmp1_ary_csv_sub_2()

            Label1.Text = " 4 / 6"
            Label1.Refresh()
            PrintLine(fileNo30, "                " & Label1.Text)
            ' The check and memo files live in a folder named after login_ID_ under strPath_set.
            fileName2 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check.txt"

            FileOpen(fileNo2, fileName2, OpenMode.Output)

            Dim mymore_space As String
            mymore_space = New String(" "c, 20)
            ' The header tells the reader that lines with # come from eQSL.cc and lines without
            ' come from Hamlog.hdb, and it shows the allowed time error.
            PrintLine(fileNo2, "  # 付きは eQSL.cc 側のデータ　、 # 無しは Hamlog.hdb 側のデータ　、 設定許容誤差： ±" & Allowable_range_of_time_error)
            PrintLine(fileNo2, "------------------------------------------------------------------------------------------")

            ' Maximum is one above the record count, so the last value set, which equals the
            ' count, stays in range.
            ProgressBar1.Maximum = Match_NG_Archive_csv2_rec + 1
            ProgressBar1.Minimum = 1

            fp = 0
            For s As Long = 0 To Match_NG_Archive_csv2_rec - 1
                ffp = 0
                ProgressBar1.Value = CInt(s + 1)
                ProgressBar1.Refresh()
                Label5.Text = CStr(s) & " / " & Match_NG_Archive_csv2_rec
                Label5.Refresh()
                match_NG_check_flag = 0
                tmp0 = Match_NG_Archive_csv2_ary(s, 0)
                a_key = Match_NG_Archive_csv2_ary(s, 1)
                Dim sp2() As String = {"_"}
                ' Column 1 must split on "_" into at least three parts: call, band and mode. Fewer
                ' parts leave ArySplt2 too short, and the exception ends the application.
                Dim ArySplt2() As String = a_key.Split(sp2, StringSplitOptions.None)
                ' Each part is padded with spaces and then cut to a fixed width, 16 for the call
                ' and 6 for band and mode, so the columns line up. For example, "ABC" becomes
                ' "ABC" followed by 13 spaces.
                a_call = Strings.Left(ArySplt2(0) & mymore_space, 16)
                a_band = ArySplt2(1)
                a_band = Strings.Left(a_band & mymore_space, 6)
                a_mode = ArySplt2(2)
                a_mode = Strings.Left(a_mode & mymore_space, 6)
                tmp2 = Match_NG_Archive_csv2_ary(s, 2)
                tmp3 = Match_NG_Archive_csv2_ary(s, 3)
                ' Slashes in column 3 become dashes and "U " is appended for display.
                a_date_u = Replace(tmp3, "/", "-") & "U "
                ' Date.Parse throws on text it cannot read as a date, which ends the run through
                ' the catch block.
                start1 = Date.Parse(tmp3)
                ' Column 4 is padded or cut to 4 characters and wrapped in "# " and " #".
                a_rc = "# " & Strings.Left(Match_NG_Archive_csv2_ary(s, 4) & "    ", 4) & " #"
                PrintLine(fileNo2, "------------------------------------------------------------------------------------------")
                ' This line holds three "#" characters. Splitting it on "#" gives an empty field
                ' 0; field 1 holds the padded call, date, band and mode, field 2 the padded column
                ' 4, and field 3 is empty. Stage 6 matches on field 1.
                PrintLine(fileNo2, "# " & a_call & a_date_u & a_band & a_mode & a_rc)
                PrintLine(fileNo2, "")
                ' This runs while fileNo2 is still open on the check file.
                Match_NG_check2_For_Hamlog_tmp2_sub()
                fp1 = 0

                ffp = 0
                If ffp = 0 Then
                    ffp += 1
                End If

            Next s

            FileClose(fileNo2)

            ProgressBar1.Value = 1

            Label1.Text = " 5 / 6"
            Label1.Refresh()
            PrintLine(fileNo30, "                " & Label1.Text)
            fileName1 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check_Memo.txt"

            ' Stages 5 and 6 run only when the memo file exists; otherwise the check file stays as
            ' stage 4 wrote it.
            If System.IO.File.Exists(fileName1) Then
                count_file_rec_filename = fileName1
                count_file_rec_sub()
                ProgressBar1.Maximum = count_file_rec + 1
                ProgressBar1.Minimum = 1


                ' Filling starts at row 1 because fp starts at 1, so row 0 stays Nothing; the
                ' array has room for count_file_rec + 2 rows.
                Dim Match_NG_Archive_csv2_Check_Memo_ary(count_file_rec + 1, 2) As String
                Dim memo_last As Long
                Using sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                    fp = 1
                    While sr.Peek > -1
                        tmp = sr.ReadLine
                        If Trim(tmp) <> "" Then
                            Label5.Text = CStr(fp) & " / " & count_file_rec
                            Label5.Refresh()
                            ProgressBar1.Value = fp
                            ProgressBar1.Refresh()
                            Dim sp2() As String = {"#"}
                            ' Each non-blank memo line needs at least three "#" characters. Field
                            ' 1 is taken as the key and field 3 as the note.
                            Dim ArySplt2() As String = tmp.Split(sp2, StringSplitOptions.None)
                            buf1 = ArySplt2(1)
                            buf2 = ArySplt2(3)
                            Match_NG_Archive_csv2_Check_Memo_ary(fp, 0) = buf1
                            Match_NG_Archive_csv2_Check_Memo_ary(fp, 1) = buf2
                            fp += 1
                        End If
                    End While
                    sr.Close()
                End Using
                ProgressBar1.Value = 1
                ' memo_last is the number of non-blank memo lines, which is also the highest
                ' filled row.
                memo_last = fp - 1

                Label1.Text = " 6 / 6"
                Label1.Refresh()
                PrintLine(fileNo30, "                " & Label1.Text)
                ' The merged result goes to a separate file because the check file is being read
                ' at the same time.
                fileName2 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check_.txt"
                FileOpen(fileNo2, fileName2, OpenMode.Output)

                fileName1 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check.txt"
                If Not System.IO.File.Exists(fileName1) Then
                    PrintLine(fileNo30, "              filename1 : " & fileName1 & "　無し")
                End If

                count_file_rec_filename = fileName1
                count_file_rec_sub()
                ProgressBar1.Maximum = count_file_rec + 1
                ProgressBar1.Minimum = 1
                Using sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)

                    fp = 0
                    ' The first line, the stage 4 header, is read before the loop and is not
                    ' written to the merged file. Blank lines inside the loop are dropped as well.
                    tmp = sr.ReadLine
                    While sr.Peek > -1
                        fp1 = 0
                        tmp = sr.ReadLine
                        If Trim(tmp) <> "" Then
                            Label5.Text = CStr(fp) & " / " & count_file_rec
                            Label5.Refresh()
                            ProgressBar1.Value = fp + 1
                            ProgressBar1.Refresh()
                            ' Lines without "#" are copied unchanged; lines that contain "#" need
                            ' at least three of them.
                            If InStr(tmp, "#") = 0 Then
                                PrintLine(fileNo2, tmp)
                            Else
                                Dim sp2() As String = {"#"}
                                Dim ArySplt2() As String = tmp.Split(sp2, StringSplitOptions.None)
                                buf1 = ArySplt2(1)
                                buf2 = ArySplt2(2)
                                buf3 = ArySplt2(3)

                                For j As Long = 0 To memo_last
                                    ' Records are matched by the exact padded text of field 1. Any
                                    ' change to the padding widths of the key above stops old
                                    ' memo lines from matching. The first memo row with the same
                                    ' key wins.
                                    If buf1 = Match_NG_Archive_csv2_Check_Memo_ary(j, 0) Then
                                        buf3 = Match_NG_Archive_csv2_Check_Memo_ary(j, 1)
                                        ' A matched line is rebuilt from its own fields 1 and 2,
                                        ' with the memo note as field 3. Any text after field 3 in
                                        ' the original line is dropped.
                                        PrintLine(fileNo2, "#" & buf1 & "#" & buf2 & "#" & buf3)
                                        fp1 = 1
                                        Exit For
                                    End If
                                Next
                                ' Lines whose key matches no memo row are copied unchanged.
                                If fp1 = 0 Then
                                    PrintLine(fileNo2, tmp)
                                End If
                            End If
                            fp += 1
                        End If
                    End While
                    sr.Close()
                End Using
                FileClose(fileNo2)
                ProgressBar1.Value = 1
                buf1 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check_.txt"
                ' The merged file replaces the check file, so Form13 shows the notes again. The
                ' temporary file is then deleted.
                buf2 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check.txt"
                System.IO.File.Copy(buf1, buf2, True)
                Dim FI As System.IO.FileInfo
                FI = New System.IO.FileInfo(buf1)
                FI.Delete()

            End If

            sw.Stop()
            ' The format is hours:minutes:seconds.milliseconds. For example, 1 min 5.250 s shows as
            ' "00:01:05.250".
            lbuf = sw_elapsed_str()
            ' The Edit item, which opens Form13, becomes usable only after a run finishes.
            EditToolStripMenuItem.Enabled = True
            Label1.Text = login_ID_ & "_Archive.csv : " & CStr(Archive_csv2_rec)
            Label1.Refresh()
            Label5.Text = "チェック終了"
            Label5.ForeColor = Color.Blue
            Label5.Refresh()
            Label4.Text = "所要時間 : " & lbuf
            Label4.ForeColor = Color.Green
            Label4.Refresh()
            PrintLine(fileNo30, "                " & Label1.Text)
            PrintLine(fileNo30, "                " & Label5.Text)
            PrintLine(fileNo30, "                " & Label4.Text)
            Me.Enabled = True

        Catch ex As Exception
            ' Errors are logged and shown, and the application then exits with the form still
            ' disabled.
            PrintLine(fileNo30, "Form2.vb_Match_NG_check2()" & vbCrLf & ex.Message)
            MessageBox.Show("Form2.vb_Match_NG_check2()" & vbCrLf _
                & ex.Message)
            Application.Exit()
        End Try
    End Sub

End Class
