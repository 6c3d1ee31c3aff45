Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the form is shown and picks one of two paths. If the per-login archive CSV exists,
    ''' it refreshes the selector grid and redraws the archive. Otherwise it builds the selector
    ''' from a fresh download and arms Timer1, so the first-run question in msg_sub comes up only
    ''' after this handler returns. Each step writes a trace line to fileNo30 first, so the log
    ''' shows which branch was reached before any failure.
    ''' </summary>
    Private Sub Form3_Shown_sub()
        PrintLine(fileNo30, "         Private Sub Form3_Shown_sub()")
        Try

            ' A flag of 1 means the archive CSV exists; any other value takes the Else branch,
            ' where only 0 triggers the download.
            PrintLine(fileNo30, "         If mycall_Archive_csv_File_Exists_flag = 1 Then")
            If mycall_Archive_csv_File_Exists_flag = 1 Then

                If Archive_Selector_csv_File_Exists_flag = 1 Then
                    PrintLine(fileNo30, "     disp_Archive_Selector_sub()")
                    disp_Archive_Selector_sub()

                    ' Rows.Count - 2 is the index of the last data row when the grid keeps its
                    ' new-row placeholder at the end. With 2 data rows plus the placeholder, Count
                    ' is 3, fp1 is 1 and rows 0 and 1 are visited. With only the placeholder, fp1
                    ' is -1 and the loop does not run.
                    PrintLine(fileNo30, "     fp1 : " + (DataGridView1.Rows.Count - 2).ToString)
                    fp1 = DataGridView1.Rows.Count - 2
                    PrintLine(fileNo30, "     For i As Int32 = 0 To fp1")
                    For i As Int32 = 0 To fp1
                        ' A cell holding Nothing makes ToString throw, which lands in the Catch
                        ' below and ends the application.
                        buf1 = DataGridView1.Rows(i).Cells(0).Value.ToString
                        PrintLine(fileNo30, "     " + DataGridView1.Rows(i).Cells(0).Value.ToString)
                        If Not Trim(buf1) = "" Then

                        End If
                    Next

                    PrintLine(fileNo30, "      For i As Int32 = 0 To fp1" & fp1)
                    For i As Int32 = 0 To fp1
                        ' buf2 is logged before it is reassigned, so on each pass the log shows
                        ' the previous row's text (or the value left from earlier code on the
                        ' first pass) ahead of the current one.
                        PrintLine(fileNo30, "      buf2" + buf2)
                        PrintLine(fileNo30, "      " + DataGridView1.Rows(i).Cells(0).Value.ToString)
                        buf2 = DataGridView1.Rows(i).Cells(0).Value.ToString

                        If Not Trim(buf2) = "" Then

                        End If
                    Next

                    PrintLine(fileNo30, "      If mycall_Archive_csv_File_Exists_flag = 1 Then")
                    If mycall_Archive_csv_File_Exists_flag = 1 Then
                        ' The traced text is a literal, so the log shows the expression rather
                        ' than the evaluated path.
                        PrintLine(fileNo30, "        If CheckFileUsing( strpath_set & login_ID_ & \Archive\ & login_ID_ & _Archive.csv) Then")
                        ' When CheckFileUsing reports True nothing is counted here. Otherwise the
                        ' path is handed to count_file_rec_sub through the shared
                        ' count_file_rec_filename field, and count_file_rec then serves as the
                        ' loop bound.
                        If CheckFileUsing(strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv") = True Then

                        Else

                            count_file_rec_filename = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"

                            count_file_rec_sub()

                            PrintLine(fileNo30, "        For i As Int32 = 1 To count_file_rec")
                            For i As Int32 = 1 To count_file_rec

                            Next
                            PrintLine(fileNo30, "       'ComboBox4.Text = 1")

                        End If
                        ' This item is disabled before the selector is fetched again, but the
                        ' common tail below sets it back to enabled once this branch finishes.
                        OnlyAddhtmGetToolStripMenuItem1.Enabled = False
                        PrintLine(fileNo30, "        get_Archive_Selector_now_sub()")
                        ' Downloads the selector page again and rewrites Archive_Selector_now.csv
                        ' before the archive view is redrawn below.
                        get_Archive_Selector_now_sub()

                    End If
                End If
                PrintLine(fileNo30, "      If mycall_Archive_csv_File_Exists_flag = 1 Then")
                ' The archive CSV is displayed whether or not the selector CSV existed, as long as
                ' the archive flag is 1.
                If mycall_Archive_csv_File_Exists_flag = 1 Then

                    PrintLine(fileNo30, "       disp_mycall_Archive_csv_sub()")
                    disp_mycall_Archive_csv_sub()

                    If login_flag = 1 Then

                    End If

                End If

            Else

                PrintLine(fileNo30, "       If mycall_Archive_csv_File_Exists_flag = 0 Then")

                ' Only a flag of exactly 0 fetches the selector. disp_Archive_Selector_sub then
                ' runs after get_Archive_Selector_1st_sub has left disp_selector_filename_str
                ' pointing at Archive_Selector.csv.
                If mycall_Archive_csv_File_Exists_flag = 0 Then

                    PrintLine(fileNo30, "        get_Archive_Selector_1st_sub()")
                    get_Archive_Selector_1st_sub()

                    PrintLine(fileNo30, "        disp_Archive_Selector_sub()")

                    disp_Archive_Selector_sub()

                End If
                PrintLine(fileNo30, "       Timer1.Interval = 100")

                ' The 100 ms one-shot timer defers msg_sub until the Shown handler has finished,
                ' so the form can complete showing before the modal question blocks it.
                Timer1.Interval = 100
                Timer1.Enabled = True

            End If

            PrintLine(fileNo30, "       Label11.Visible = False")
            ' After either branch the status label is cleared and the menu items are enabled; the
            ' new-add flag below then narrows four of them again.
            Label11.Text = ""
            Label11.Visible = False

            MatchToolStripMenuItem.Enabled = True
            JPGDLToolStripMenuItem.Enabled = True
            DispJPGToolStripMenuItem.Enabled = True
            ThumbnailToolStripMenuItem.Enabled = True
            SelectorToolStripMenuItem.Enabled = True
            DispToolStripMenuItem.Enabled = True
            HTMLToolStripMenuItem.Enabled = True
            YYMMHTMGetToolStripMenuItem1.Enabled = True
            OnlyAddhtmGetToolStripMenuItem1.Enabled = True
            GotJPGMarkToolStripMenuItem.Enabled = True

            ' msg_sub disables the form during its long run and sets it back when done; here it is
            ' enabled for normal use.
            Me.Enabled = True

            ' A flag of 0 disables four items, including MatchToolStripMenuItem, which was just
            ' enabled above; any other value leaves all four enabled.
            If new_add_Archive_Selector_csv_flag = 0 Then

                MatchToolStripMenuItem.Enabled = False
                ALLHDBToolStripMenuItem.Enabled = False
                OnlyCallToolStripMenuItem.Enabled = False
                NewaddyymmToolStripMenuItem.Enabled = False
            Else
                MatchToolStripMenuItem.Enabled = True
                ALLHDBToolStripMenuItem.Enabled = True
                OnlyCallToolStripMenuItem.Enabled = True
                NewaddyymmToolStripMenuItem.Enabled = True
            End If

            ' The Tuikacolor item is offered only when this text file exists under the login's jpg
            ' folder.
            tmp = strPath_set & login_ID_ & "\jpg\Archive_tuika_jpg_url.txt"

            If System.IO.File.Exists(tmp) Then
                TuikacolorToolStripMenuItem.Enabled = True
            Else
                TuikacolorToolStripMenuItem.Enabled = False
            End If

        Catch ex As Exception
            ' Any exception in the sequence is logged and shown, and then the whole application
            ' exits instead of leaving the form half set up.
            PrintLine(fileNo30, "Form3.vb_Show_sub(()" & vbCrLf & ex.Message)

            MessageBox.Show("Form3.vb_Form3_Show_sub(()" & vbCrLf & ex.Message)

            Application.Exit()
        End Try

    End Sub
    ''' <summary>
    ''' Follows the archive-present steps of Form3_Shown_sub without per-step tracing and without
    ''' the CheckFileUsing test, so the record count is always taken when the archive flag is 1.
    ''' When the selector CSV is missing, it arms Timer1 instead of downloading.
    ''' </summary>
    Private Sub ComboBox_set_sub()
        PrintLine(fileNo30, "       Private Sub ComboBox_set_sub()")
        Try

            If Archive_Selector_csv_File_Exists_flag = 1 Then
                disp_Archive_Selector_sub()

                fp1 = DataGridView1.Rows.Count - 2
                For i As Int32 = 0 To fp1
                    buf1 = DataGridView1.Rows(i).Cells(0).Value.ToString
                    If Not Trim(buf1) = "" Then

                    End If
                Next
                For i As Int32 = 0 To fp1
                    buf2 = DataGridView1.Rows(i).Cells(0).Value.ToString
                    If Not Trim(buf2) = "" Then

                    End If

                Next
                If mycall_Archive_csv_File_Exists_flag = 1 Then
                    count_file_rec_filename = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"

                    count_file_rec_sub()
                    For i As Int32 = 1 To count_file_rec

                    Next

                End If

                OnlyAddhtmGetToolStripMenuItem1.Enabled = False
                get_Archive_Selector_now_sub()

            Else
                ' The same deferred first-run question as in Form3_Shown_sub.
                Timer1.Interval = 100
                Timer1.Enabled = True

            End If

            If mycall_Archive_csv_File_Exists_flag = 1 Then

                disp_mycall_Archive_csv_sub()

                If login_flag = 1 Then

                End If

            End If

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_ComboBox_set_sub()" & vbCrLf & ex.Message)

            MessageBox.Show("Form3.vb_ComboBox_set_sub(()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try


    End Sub

    ''' <summary>
    ''' Disabling the timer first makes the tick fire once; msg_sub blocks on a modal dialog, and an
    ''' enabled timer would keep raising ticks meanwhile.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        msg_sub()

    End Sub
    Private Sub msg_sub()
        PrintLine(fileNo30, "       Private Sub msg_sub()")
        Try


            ' The figures come from shared fields that get_Archive_Selector_1st_sub sets: the
            ' number of months with a nonzero count and the sum of those counts. The remaining
            ' lines say that initial processing is needed, that the download takes time, and ask
            ' whether to run it. They also say not to use other controls and to wait even if "Not
            ' Responding" appears.
            msg_ary(0) = "Archive Selector の全  月  数 : " & Archive_Selector_csv_rec

            msg_ary(1) = "Archive Selector の全ＱＳＯ数 : " & mycall_Archive_csv_rec_count
            msg_ary(2) = ""
            msg_ary(3) = "初期処理が必要です。"
            msg_ary(4) = "ファイルのダウンロードに時間が掛りますが実行しますか？"
            msg_ary(5) = ""
            msg_ary(6) = "処理中は他の操作をしないで下さい！"
            msg_ary(7) = "「応答なし」が表示されても処理が終了する迄お待ち下さい。"

            ' Joins the eight lines with CRLF, each one including the last ending in vbCrLf, so
            ' empty slots 2 and 5 become blank lines.
            msg = msg_ary(0) + vbCrLf

            For i As Integer = 1 To 7
                msg = msg + msg_ary(i) + vbCrLf
            Next i

            PrintLine(fileNo30, "            msg ：" + msg)

            Dim r As DialogResult

            r = MessageBox.Show(msg, "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

            If r = DialogResult.Yes Then
                '「はい」が選択された時の処理
                PrintLine(fileNo30, "            「はい」")
                ' The form is disabled so that user input cannot interleave with the work. The
                ' long work runs on the UI thread, so DoEvents lets the status label repaint
                ' between steps.
                Me.Enabled = False
                Application.DoEvents()

                Label5.ForeColor = Color.Green
                Label5.Text = "Archive Selector_now 保存中．．．．"
                Label5.Refresh()
                Application.DoEvents()

                Label5.Text = "YYMM htm 連続 保存中．．．．"
                Label5.Refresh()
                Application.DoEvents()

                ' get_all_html_sub runs before make_all_Archive_csv_sub, and the archive CSV is
                ' displayed only after both have finished.
                get_all_html_sub()
                Label5.Text = "ｈｔｍ 解析・ＣＳＶ保存中．．．．"
                Label5.Refresh()
                Application.DoEvents()

                make_all_Archive_csv_sub()


                Label5.Text = "Archive.csv 表示．．．．"
                Label5.Refresh()
                Application.DoEvents()
                disp_mycall_Archive_csv_sub()
                Label5.Text = ""
                Label5.Refresh()
                Application.DoEvents()

                ' OpenMode.Output truncates Archive_Selector.csv, which is then rebuilt from
                ' year_month_ary_now rows 0 through year_month_ary_rec inclusive.
                fileName3 = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"

                FileOpen(fileNo3, fileName3, OpenMode.Output)

                For i_y_m As Integer = 0 To year_month_ary_rec

                    buf1 = year_month_ary_now(i_y_m, 0)      '     ２００９_２
                    buf2 = year_month_ary_now(i_y_m, 2)      '              １
                    buf3 = year_month_ary_now(i_y_m, 2)

                    ' Both the second and third columns take column 2 of year_month_ary_now.
                    ' Unused slots are left out.
                    If buf1 <> "" Then PrintLine(fileNo3, buf1 & "," & buf3 & "," & buf3)

                Next i_y_m

                ' Setting this to 1 makes later calls to ComboBox_set_sub take the
                ' existing-selector branch.
                Archive_Selector_csv_File_Exists_flag = 1

                FileClose(fileNo3)

                ' The path of the file just written is placed in the shared field before
                ' get_all_html_sub_Jufuku_sakujo and disp_Archive_Selector_sub run.
                disp_selector_filename_str = fileName3

                get_all_html_sub_Jufuku_sakujo()

                disp_Archive_Selector_sub()

                ' The form is re-enabled only on success; on an exception the Catch exits the
                ' application.
                Me.Enabled = True
            ElseIf r = DialogResult.No Then

                '「いいえ」が選択された時の処理
                PrintLine(fileNo30, "            「いいえ」")


            End If

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_msg_sub()" & vbCrLf & ex.Message)

            MessageBox.Show("Form3.vb_msg_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try


    End Sub
    ''' <summary>
    ''' Downloads the selector page to Archive_Selector_0.htm and writes one CSV row per month link
    ''' into Archive_Selector_now.csv, also storing each month's count in column 2 of
    ''' year_month_ary. It then copies those rows into Archive_Selector.csv with the middle column
    ''' set to "0" and tallies months and totals for msg_sub.
    ''' </summary>
    Private Sub get_Archive_Selector_1st_sub()
        PrintLine(fileNo30, "       Private Sub get_Archive_Selector_1st_sub()")
        Try

            saveFileName = strPath_set & login_ID_ & "\Archive\Archive_Selector_0.htm"

            downLoadFile = "https://www.eqsl.cc/qslcard/InBoxSelector.cfm?Archive=1"
            PrintLine(fileNo30, "                   downLoadFile : " & downLoadFile)
            PrintLine(fileNo30, "                   saveFileName : " & saveFileName)
            PrintLine(fileNo30, "                   URLDownloadToFile : downLoadFile , saveFileName")

            ' If no file arrives, the check below only logs it, and the StreamReader constructor
            ' then throws FileNotFoundException into the Catch.
            ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)

            fileName2 = strPath_set & login_ID_ & "\Archive\Archive_Selector_now.csv"
            ' The output CSV is opened, and so truncated, before parsing, so a parse failure
            ' leaves it empty or partial.
            FileOpen(fileNo2, fileName2, OpenMode.Output)

            If Not System.IO.File.Exists(saveFileName) Then
                PrintLine(fileNo30, "              saveFileName : " & saveFileName & "　無し")
            End If


            Using sr As New System.IO.StreamReader(saveFileName, System.Text.Encoding.Default)
                fp = 0
                fp6 = 0

                Do While sr.Peek() <> -1
                    tmp = sr.ReadLine


                    If InStr(tmp, "TABLE OF CONTENTS") > 0 Then
                        fp = 1
                    End If

                    ' A line containing LimitDateMonth= is a month link, and the following line is
                    ' consumed as the rest of its text. After quotes are removed, the text after
                    ' the marker is split on ">": part 0 is the month key with %20 turned into
                    ' "_", and part 1 loses "</A" and gets the cleaned next line appended. For
                    ' example, "2009%202>12" followed by a tab and "</A>" gives buf2 =
                    ' {"2009%202","12"}, and the row written is "2009_2,0,12". A line without ">"
                    ' after the marker makes buf2(1) throw.
                    If InStr(tmp, "LimitDateMonth=") > 0 Then

                        tmp = Replace(tmp, """", "")
                        tmp2 = sr.ReadLine
                        tmp3 = Replace(tmp2, Chr(9), "")
                        tmp4 = Replace(tmp3, "&", "")
                        tmp5 = Replace(tmp4, "</A>", "")
                        tmp = Trim(tmp)

                        Dim buf1 As String() = Split(tmp, "LimitDateMonth=")
                        Dim buf2 As String() = Split(buf1(1), ">")
                        buf2(0) = Replace(buf2(0), "%20", "_")
                        buf2(1) = Replace(buf2(1), "</A", "") + tmp5

                        PrintLine(fileNo2, buf2(0) & "," & "0" & "," & buf2(1))

                        PrintLine(fileNo2, buf2(0) & "," & "0" & "," & buf2(1))

                        ' Searches year_month_ary rows 0 through year_month_ary_rec in order; the
                        ' first matching key gets the count in column 2 and ends the search, while
                        ' an unmatched key leaves the array unchanged.
                        For i_y_m As Integer = 0 To Me.year_month_ary_rec

                            If year_month_ary(i_y_m, 0) = buf2(0) Then

                                year_month_ary(i_y_m, 2) = buf2(1)

                                Exit For
                            End If
                        Next i_y_m


                    End If

                Loop
                sr.Close()
            End Using

            ' The file is closed before it is reopened for reading below, so everything written is
            ' on disk when the StreamReader opens it.
            FileClose(fileNo2)

            disp_selector_filename_str = fileName2

            ' get_all_html_sub_Jufuku_sakujo runs twice: here on the now file, and again below
            ' after Archive_Selector.csv is written, each time on whatever
            ' disp_selector_filename_str points at.
            get_all_html_sub_Jufuku_sakujo()

            fileName3 = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"
            FileOpen(fileNo3, fileName3, OpenMode.Output)

            fileName2 = strPath_set & login_ID_ & "\Archive\Archive_Selector_now.csv"

            If Not System.IO.File.Exists(fileName2) Then
                PrintLine(fileNo30, "              fileName2 : " & fileName2 & "　無し")
            End If

            Using sr As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)
                fp1 = 0
                fp2 = 0
                Do While sr.Peek() <> -1
                    tmp = sr.ReadLine

                    ' Splitting on "," with StringSplitOptions.None keeps empty fields; a line
                    ' with fewer than three fields makes stArray(2) throw and ends in the Catch.
                    Dim buf As String() = New String(0) {}
                    buf(0) = ","
                    Dim stArray As String() = tmp.Split(buf, StringSplitOptions.None)

                    now_0 = stArray(0)
                    now_1 = stArray(1)
                    now_2 = stArray(2)

                    ' Column 1 is always written as "0", whatever now_1 holds.
                    PrintLine(fileNo3, now_0 & "," & "0" & "," & now_2)

                    ' Any count other than the exact string "0" adds one to fp1 and its leading
                    ' numeric value to fp2. For example, counts "12" and "3" give fp1 = 2 and fp2
                    ' = 15. An empty or non-numeric count still adds one month but adds 0 to the
                    ' total.
                    If now_2 <> "0" Then
                        fp1 = fp1 + 1
                        fp2 = fp2 + Val(now_2)

                    End If
                Loop
                sr.Close()
            End Using

            FileClose(fileNo3)

            disp_selector_filename_str = fileName3

            get_all_html_sub_Jufuku_sakujo()

            ' These two fields supply the month and total figures shown in msg_sub's question.
            mycall_Archive_csv_rec_count = fp2
            Archive_Selector_csv_rec = fp1

            Archive_Selector_csv_File_Exists_flag = 1

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_get_Archive_Selector_1st_sub()" & vbCrLf & ex.Message)

            MessageBox.Show("Form3.vb_get_Archive_Selector_1st_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try


    End Sub
    ''' <summary>
    ''' Reads each data row's first cell, leaving buf1 and buf2 holding the last row's value, and
    ''' sets count_file_rec_filename without counting records.
    ''' </summary>
    Private Sub ComboBox_set_sub2()
        PrintLine(fileNo30, "       Private Sub ComboBox_set_sub2()")
        Try

            If Archive_Selector_csv_File_Exists_flag = 1 Then
                fp1 = DataGridView1.Rows.Count - 2
                For i As Int32 = 0 To fp1
                    buf1 = DataGridView1.Rows(i).Cells(0).Value.ToString
                Next
                For i As Int32 = 0 To fp1
                    buf2 = DataGridView1.Rows(i).Cells(0).Value.ToString
                Next

                count_file_rec_filename = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            End If

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_ComboBox_set_sub2()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_'ComboBox_set_sub2()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub
    ''' <summary>
    ''' Does the same download and month parsing as get_Archive_Selector_1st_sub, but it does not
    ''' rebuild Archive_Selector.csv or update the month and total counters. Instead it ends with
    ''' check_Archive_Selector_now_old_sub.
    ''' </summary>
    Private Sub get_Archive_Selector_now_sub()
        PrintLine(fileNo30, "       Private Sub get_Archive_Selector_now_sub()")
        Try

            saveFileName = strPath_set & login_ID_ & "\Archive\Archive_Selector_0.htm"

            downLoadFile = "https://www.eqsl.cc/qslcard/InBoxSelector.cfm?Archive=1"
            PrintLine(fileNo30, "                   downLoadFile : " & downLoadFile)
            PrintLine(fileNo30, "                   saveFileName : " & saveFileName)
            PrintLine(fileNo30, "                   URLDownloadToFile : downLoadFile , saveFileName")

            ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)

            fileName2 = strPath_set & login_ID_ & "\Archive\Archive_Selector_now.csv"
            FileOpen(fileNo2, fileName2, OpenMode.Output)


            If Not System.IO.File.Exists(saveFileName) Then
                PrintLine(fileNo30, "              saveFileName : " & saveFileName & "　無し")
            End If

            Using sr As New System.IO.StreamReader(saveFileName, System.Text.Encoding.Default)
                fp = 0
                fp6 = 0

                Do While sr.Peek() <> -1
                    tmp = sr.ReadLine

                    If InStr(tmp, "TABLE OF CONTENTS") > 0 Then
                        fp = 1
                    End If

                    If InStr(tmp, "LimitDateMonth=") > 0 Then

                        tmp = Replace(tmp, """", "")
                        tmp2 = sr.ReadLine
                        tmp3 = Replace(tmp2, Chr(9), "")
                        tmp4 = Replace(tmp3, "&", "")
                        tmp5 = Replace(tmp4, "</A>", "")
                        tmp = Trim(tmp)

                        Dim buf1 As String() = Split(tmp, "LimitDateMonth=")
                        Dim buf2 As String() = Split(buf1(1), ">")
                        buf2(0) = Replace(buf2(0), "%20", "_")
                        buf2(1) = Replace(buf2(1), "</A", "") + tmp5

                        PrintLine(fileNo2, buf2(0) & "," & "0" & "," & buf2(1))

                        tmp = Replace(tmp, """", "")
                        tmp = Trim(tmp)

                        For i_y_m As Integer = 0 To Me.year_month_ary_rec

                            If year_month_ary(i_y_m, 0) = buf2(0) Then

                                year_month_ary(i_y_m, 2) = buf2(1)

                                Exit For
                            End If
                        Next i_y_m

                    End If

                Loop
                sr.Close()
            End Using

            FileClose(fileNo2)

            disp_selector_filename_str = fileName2

            get_all_html_sub_Jufuku_sakujo()

            ' Runs only after Archive_Selector_now.csv has been closed and
            ' get_all_html_sub_Jufuku_sakujo has processed it.
            check_Archive_Selector_now_old_sub()

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_get_Archive_Selector_now_sub()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_get_Archive_Selector_now_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try


    End Sub

End Class
