' Menu handlers and helpers of Form3 that refresh a per-login archive of monthly eQSL inbox pages
' and the CSV built from them, show it in grids, and highlight the newly added records. The
' incremental run backs up <login>_Archive.csv, calls the fetch, CSV-build, selector and display
' routines in order, colors the rows listed in new_add_Archive.csv, and then snapshots the result.
' The full run walks every line of Archive_Selector.csv and hands each month either to a monthly
' routine or, when its count is above 2000, to a day-by-day routine. It then removes duplicate
' selector lines and rebuilds the CSV. The handlers share form-level fields such as paths, file
' numbers, the stopwatch sw and count_file_rec, and most of them log their entry to the file open
' as fileNo30. The incremental run disables the form and its menus while it works, and both long
' runs re-enable them at the end.
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Private Sub OnlyAddhtmGetToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles OnlyAddhtmGetToolStripMenuItem1.Click
        PrintLine(fileNo30, "")
        PrintLine(fileNo30, "       Private Sub OnlyAddhtmGetToolStripMenuItem1_Click()")
        ' Logs the start of the "htm for additions only" run. The stopwatch below times everything
        ' from here to the completion label.
        PrintLine(fileNo30, "          追加分のみの ｈｔｍ 取得")

        sw.Reset()
        sw.Start()

        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        ' Menus and the whole form are disabled so no other handler can start while the shared
        ' fields and files are in use. DoEvents lets the cleared labels and the grey menus repaint
        ' before the long work begins.
        MatchToolStripMenuItem.Enabled = False
        JPGDLToolStripMenuItem.Enabled = False
        DispJPGToolStripMenuItem.Enabled = False
        ThumbnailToolStripMenuItem.Enabled = False
        SelectorToolStripMenuItem.Enabled = False
        DispToolStripMenuItem.Enabled = False
        HTMLToolStripMenuItem.Enabled = False
        Me.Enabled = False
        Application.DoEvents()

        SourceFile = strPath_htm_jpg + login_ID_ + "\Archive\" + login_ID_ + "_Archive.csv"
        DestinationFile = strPath_htm_jpg + login_ID_ + "\Archive\" + login_ID_ + "_Archive_old.csv"
        ' Keeps the pre-run CSV as _Archive_old.csv, overwriting any earlier backup. File.Copy
        ' throws FileNotFoundException if the source CSV does not exist yet.
        System.IO.File.Copy(SourceFile, DestinationFile, True)

        ' The order matters: new months are fetched first, the CSV is rebuilt from all saved html,
        ' and only then are the selector and the grids refreshed, so the display reflects the new
        ' data.
        Label4.Text = "追加分の YYMM.htm 連続保存"
        get_add_yymm_html_sub()

        Label4.Text = "全ｈｔｍｌよりのＣＳＶ保存"
        make_all_Archive_csv_sub()

        Label4.Text = "Archive_Selector.csv got_New を同じにする。"
        Selector_Renew_sub()

        Label4.Text = "Archive.csv の 高速表示"
        disp_Archive_Selector_new_sub()
        disp_mycall_Archive_csv_sub()

        count_file_rec_filename = strPath_htm_jpg + login_ID_ + "\Archive\new_add_Archive.csv"
        ' The count only runs when the file exists under strPath_htm_jpg. Otherwise count_file_rec
        ' keeps its earlier value.
        If System.IO.File.Exists(count_file_rec_filename) Then
            count_file_rec_sub()
            new_add_Archive_csv_rec = count_file_rec
            new_add_Archive_csv2_rec = count_file_rec
        End If
        ' Coloring runs only for 1 to 99 new records. For example, 150 new records leave the grid
        ' unhighlighted, and 0 records skip tuika_color_sub entirely.
        If count_file_rec > 0 Then
            If count_file_rec < 100 Then
                Label4.Text = "追加分のみの行の色付け"
                tuika_color_sub()
            End If
        End If

        ' A second copy of the freshly rebuilt CSV as _Archive_new.csv, so _old and _new bracket
        ' this run.
        SourceFile = strPath_htm_jpg + login_ID_ + "\Archive\" + login_ID_ + "_Archive.csv"
        DestinationFile = strPath_htm_jpg + login_ID_ + "\Archive\" + login_ID_ + "_Archive_new.csv"
        System.IO.File.Copy(SourceFile, DestinationFile, True)

        sw.Stop()
        ' Whole hours, minutes, seconds and three-digit milliseconds. For example, 1 h 2 min 3 s
        ' 250 ms shows as "01:02:03.250".
        lbuf = sw_elapsed_str()
        Label4.Text = "処 理 完 了"
        Application.DoEvents()

        ' GotJPGMarkToolStripMenuItem is enabled here as well, although it was not disabled at the
        ' start.
        MatchToolStripMenuItem.Enabled = True
        JPGDLToolStripMenuItem.Enabled = True
        DispJPGToolStripMenuItem.Enabled = True
        ThumbnailToolStripMenuItem.Enabled = True
        SelectorToolStripMenuItem.Enabled = True
        DispToolStripMenuItem.Enabled = True
        HTMLToolStripMenuItem.Enabled = True
        GotJPGMarkToolStripMenuItem.Enabled = True
        Me.Enabled = True
    End Sub

    Private Sub TuikaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TuikaToolStripMenuItem.Click
        ' Same work as TuikacolorToolStripMenuItem_Click, but without the log line.
        tuika_color_sub()
    End Sub

    Private Sub TuikacolorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TuikacolorToolStripMenuItem.Click
        PrintLine(fileNo30, "       Private Sub TuikacolorToolStripMenuItem_Click()")
        tuika_color_sub()
    End Sub

    Private Sub tuika_color_sub()
        PrintLine(fileNo30, "         Private Sub tuika_color_sub() 追加分のみの行の色付け")
        Dim rowNo As Integer

        ' Each line of new_add_Archive.csv must have at least two comma-separated fields, or s(1)
        ' throws IndexOutOfRangeException. The StreamReader also throws if the file is missing,
        ' because nothing checks that it exists.
        ListBox1.Items.Clear()
        fileName = strPath_htm_jpg + login_ID_ + "\Archive\new_add_Archive.csv"
        Using sr As New System.IO.StreamReader(fileName, System.Text.Encoding.Default)
            While sr.Peek() <> -1
                ttmp = sr.ReadLine()
                Dim s() As String
                s = Split(ttmp, ",")
                tmp1 = Trim(s(0))
                ListBox1.Items.Add(s(0) + "," + s(1))
                ' Record No=n is grid row n, below the header-text row 0. Val gives 0 for a
                ' non-numeric first field, so that line paints the header row.
                rowNo = Val(tmp1)
                fp = rowNo
                ' Paints columns 0 to 12, so the grid needs at least 13 columns and a row at index
                ' rowNo, or the Item access throws ArgumentOutOfRangeException.
                For i As Integer = 0 To 12
                    DataGridView2.Item(i, rowNo).Style.BackColor = Color.Yellow
                Next
                Application.DoEvents()
            End While
            sr.Close()
            ' fp holds the row of the last line read, so the grid scrolls to the last highlighted
            ' record. With an empty file, fp keeps whatever value it had before.
            DataGridView2.FirstDisplayedScrollingRowIndex = fp
        End Using
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Clearing ListBox1 in tuika_color_sub can raise this event with nothing selected. This
        ' guard returns in that case before get_jpg_tuika_sub runs.
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        Dim str As String = ListBox1.SelectedItem.ToString()
        get_jpg_tuika_sub()
    End Sub

    Private Sub MakeArchiveCsvToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles MakeArchiveCsvToolStripMenuItem1.Click
        PrintLine(fileNo30, "")
        PrintLine(fileNo30, "       Private Sub 'MakeArchiveCsvToolStripMenuItem1_Click()")
        PrintLine(fileNo30, "      Archive.csv の作成")
        Me.Enabled = False
        Application.DoEvents()
        ' Rebuilds the CSV, redisplays it and then recolors the new records, with the form
        ' disabled for the whole sequence.
        make_all_Archive_csv_sub()
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        disp_mycall_Archive_csv_sub()
        tuika_color_sub()
        Me.Enabled = True
    End Sub

    Private Sub DispArchiveCsvToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DispArchiveCsvToolStripMenuItem.Click
        PrintLine(fileNo30, "")
        PrintLine(fileNo30, "       Private Sub 'DispArchiveCsvToolStripMenuItem_Click()")
        PrintLine(fileNo30, "          Archive.csv の 高速表示")
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        disp_mycall_Archive_csv_sub()
    End Sub

    Private Sub ThumbnailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ThumbnailToolStripMenuItem.Click
        PrintLine(fileNo30, "       Private Sub ThumbnailToolStripMenuItem_Click()")
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        Dim frm10 As New Form10
        ' ShowDialog blocks until Form10 closes, and the form is disposed right after.
        frm10.ShowDialog(Me)
        frm10.Dispose()
    End Sub

    Private Sub ALLHDBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ALLHDBToolStripMenuItem.Click
        PrintLine(fileNo30, "")
        PrintLine(fileNo30, "       Private Sub ALLHDBToolStripMenuItem_Click()")
        ' Only logs and clears the labels; no processing follows in this handler.
        PrintLine(fileNo30, "           全ての　Hamlog.hdb のＱＳＯデータを抽出したファイルで処理をする。")
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""

    End Sub

    Private Sub OnlyCallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OnlyCallToolStripMenuItem.Click
        PrintLine(fileNo30, "")
        PrintLine(fileNo30, "       Private Sub OnlyCallToolStripMenuItem_Click()")
        PrintLine(fileNo30, "           該当するｈｄｂのレコード番号を")
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        PrintLine(fileNo30, "            frm2.Show")
        Dim frm2 As New Form2
        ' Form2 is shown modally and disposed once it closes.
        frm2.ShowDialog(Me)
        frm2.Dispose()
    End Sub

    ' Archive_Selector.csvの  ＣＳＶレコードより　yyyy_mm.htmを取り出す。"
    Private Sub get_all_html_sub()
        PrintLine(fileNo30, "       Private Sub get_all_html_sub())")

        sw.Reset()
        sw.Start()

        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        Label3.Refresh()
        Label4.Refresh()
        Label5.Refresh()

        Label7.Text = ""

        Label4.Text = "Archive_Selector.csv 取得中"

        ' The selector is read from under strPath_set, while the html and txt output goes under
        ' strPath_htm_jpg.
        fileName4 = strPath_set + login_ID_ + "\Archive\Archive_Selector.csv"
        ' A missing file is only logged here. The StreamReader opened below then throws
        ' FileNotFoundException.
        If System.IO.File.Exists(fileName4) = False Then
            PrintLine(fileNo30, "              fileName4 : " + fileName4 + "　無し")
        End If
        GetLinesOfTextFile(fileName4)

        Using sr As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)
            ffp2 = 1
            While sr.Peek() <> -1
                ttmp = sr.ReadLine()

                ' Each selector line is expected to start with the year in characters 1 to 4 and
                ' the month in characters 6 and 7. For example, "2023_07,..." gives set_yyyy
                ' "2023", set_mm "07", and LimitDateMonth=2023%2007 in the URL.
                set_yyyy = Microsoft.VisualBasic.Left(ttmp, 4)
                set_mm = Mid(ttmp, 6, 2)
                set_yyyy_mm_url = "https://www.eqsl.cc/qslcard/Inbox.cfm?Archive=1&Reject=0&LimitDateMonth=" + set_yyyy + "%20" + set_mm

                Dim s() As String
                s = Split(ttmp, ",")

                Application.DoEvents()
                ' Progress shows ffp2 over count_file_rec, which is set elsewhere. ffp2 advances
                ' only in the monthly branch, so months taken day by day do not move the counter.
                Label4.Text = ffp2.ToString + " / " + count_file_rec.ToString + "   " + s(0) + " : " + s(2)
                Label4.Refresh()
                Application.DoEvents()

                spp0 = s(0)
                spp2 = s(2)
                spp4 = Val(s(2))

                ' s(2) is the month's count. Val turns it into a number, and a non-numeric field
                ' gives 0 and takes the monthly path. Counts above 2000 are fetched day by day.
                If spp4 > 2000 Then
                    get_set_yyyymmdd_html_sub()
                    Dim last_day As Integer
                    Dim feb_day As Integer
                    Dim leap_year As Boolean
                    ' CInt throws if the first four characters are not a number. For example, 2024
                    ' gives a 29-day February and 2023 gives 28.
                    leap_year = System.DateTime.IsLeapYear(CInt(set_yyyy))
                    If leap_year = True Then
                        feb_day = 29
                    Else
                        feb_day = 28
                    End If
                    Select Case set_mm
                        Case "01"
                            last_day = 31
                        Case "02"
                            last_day = feb_day
                        Case "03"
                            last_day = 31
                        Case "04"
                            last_day = 30
                        Case "05"
                            last_day = 31
                        Case "06"
                            last_day = 30
                        Case "07"
                            last_day = 31
                        Case "08"
                            last_day = 31
                        Case "09"
                            last_day = 30
                        Case "10"
                            last_day = 31
                        Case "11"
                            last_day = 30
                        Case "12"
                            last_day = 31
                    End Select

                    ' A month string outside "01" to "12" leaves last_day at 0, so no day is
                    ' processed.
                    Dim day_no As Integer
                    For day_no = 1 To last_day
                        set_bp = day_no
                        make_yyyymmdd_html_to_txt_sub_2()
                    Next day_no

                    ' OpenMode.Output creates or truncates yyyy_mm_0.txt, which is then filled
                    ' with the daily yyyy_mm_dd_0.txt files in day order. Days 1 to 31 are tried
                    ' every time, and missing files, such as day 31 of a 30-day month, are
                    ' skipped.
                    fileName15 = strPath_htm_jpg + login_ID_ + "\htm\" + set_yyyy + "_" + set_mm + "_0.txt"
                    FileOpen(fileNo15, fileName15, OpenMode.Output)
                    Dim cn As Integer
                    For cn = 1 To 31
                        set_dd = Microsoft.VisualBasic.Right("0" + cn.ToString(), 2)
                        fileName14 = strPath_htm_jpg + login_ID_ + "\htm\" + set_yyyy + "_" + set_mm + "_" + set_dd + "_0.txt"
                        If System.IO.File.Exists(fileName14) Then

                            Dim sr2 As New System.IO.StreamReader(fileName14, System.Text.Encoding.Default)
                            While sr2.Peek() <> -1
                                ttmp = sr2.ReadLine()
                                PrintLine(fileNo15, ttmp)
                            End While
                            sr2.Close()
                        End If
                    Next cn
                    FileClose(fileNo15)
                Else
                    ' get_set_yymm_html_sub already converts the page when the download succeeds,
                    ' and make_yymm_html_to_txt_sub is called again here whatever the outcome.
                    get_set_yymm_html_sub()
                    make_yymm_html_to_txt_sub()

                    ffp2 = ffp2 + 1
                    Application.DoEvents()
                End If

            End While
            sr.Close()
        End Using

        disp_selector_filename_str = fileName4
        ' Duplicate lines are removed from the selector file in place, using the path set just
        ' above.
        get_all_html_sub_Jufuku_sakujo()

        ' Archive_Selector.csv の表示
        Label4.Text = "Archive_Selector の 表示"
        disp_Archive_Selector_sub()

        make_all_Archive_csv_sub()
        ' 保存したCSVファイルの高速表示
        Label4.Text = "Archive.csv の 高速表示"
        disp_mycall_Archive_csv_sub()

        sw.Stop()
        lbuf = sw_elapsed_str()
        Label7.Text = lbuf
        Label5.Text = "保 存 終 了"

        Application.DoEvents()

        ' Re-enables the form and its menus; this routine never disables them itself.
        Me.Enabled = True
        MatchToolStripMenuItem.Enabled = True
        JPGDLToolStripMenuItem.Enabled = True
        DispJPGToolStripMenuItem.Enabled = True
        ThumbnailToolStripMenuItem.Enabled = True
        SelectorToolStripMenuItem.Enabled = True
        DispToolStripMenuItem.Enabled = True
        HTMLToolStripMenuItem.Enabled = True
        GotJPGMarkToolStripMenuItem.Enabled = True
    End Sub

    ' Archive_Selector.csvの  ＣＳＶレコードより　yyyy_mm.htmを取り出す。"
    Private Sub get_all_html_sub_test()
        ListBox4.Items.Clear()

        fileName4 = strPath_set + login_ID_ + "\Archive\Archive_Selector.csv"
        Using sr As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)
            ffp2 = 1
            While sr.Peek() <> -1
                tmp = sr.ReadLine()
                ListBox4.Items.Add(tmp)
            End While
            sr.Close()
        End Using

        ' The upper bound of Count gives Count+1 slots, with the last left Nothing. Distinct keeps
        ' first-seen order, so that Nothing stays last, and the write loop below stops one short
        ' of the upper bound, writing every distinct line except it.
        Dim arrSrc() As String = New String(ListBox4.Items.Count) {}
        For i As Long = 0 To ListBox4.Items.Count - 1
            arrSrc(i) = ListBox4.Items(i).ToString()
        Next

        Dim arrDst() As String = arrSrc.Distinct.ToArray

        fileName5 = strPath_set + login_ID_ + "\Archive\Archive_Selector__.csv"
        Using sw1 As System.IO.StreamWriter = New System.IO.StreamWriter(fileName5, False, System.Text.Encoding.Default)
            For i As Integer = 0 To arrDst.GetUpperBound(0) - 1
                sw1.WriteLine(arrDst(i))
            Next
            sw1.Close()
        End Using

        ' Opening Archive_Selector.csv for Output truncates it. This is done only after its
        ' deduplicated content has been saved to Archive_Selector__.csv, which is then copied into
        ' both it and Archive_Selector_now.csv.
        fileName2 = strPath_set + login_ID_ + "\Archive\Archive_Selector.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName3 = strPath_set + login_ID_ + "\Archive\Archive_Selector_now.csv"
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        fileName1 = strPath_set + login_ID_ + "\Archive\Archive_Selector__.csv"
        Using sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            ffp2 = 1
            While sr.Peek() <> -1
                tmp = sr.ReadLine()
                PrintLine(fileNo2, tmp)
                PrintLine(fileNo3, tmp)
            End While
            sr.Close()
            FileClose(fileNo2)
            FileClose(fileNo3)
        End Using

    End Sub

    ' Archive_Selector.csvの  ＣＳＶレコードより　yyyy_mm.htmを取り出し後 , ジュフク(同じ行) さくじょ"
    Private Sub get_all_html_sub_Jufuku_sakujo()
        fileName1 = disp_selector_filename_str
        Dim lst As New List(Of String)()
        ' The whole file is read into memory first because reopening the same path for Output
        ' below truncates it.
        Using sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            While sr.Peek() <> -1
                tmp = sr.ReadLine()
                lst.Add(tmp)
            End While
            sr.Close()
        End Using
        ' Distinct keeps the first occurrence of each exact line, in order. For example, lines A,
        ' B, A, C are written back as A, B, C, and lines that differ only in spaces or case both
        ' stay.
        Dim distinctList As IEnumerable(Of String) = lst.Distinct()
        Dim dstList As List(Of String) = distinctList.ToList()
        FileOpen(fileNo2, disp_selector_filename_str, OpenMode.Output)

        For Each _line As String In dstList
            PrintLine(fileNo2, _line)
        Next _line

        FileClose(fileNo2)
    End Sub

    Private Sub get_set_yymm_html_sub()
        PrintLine(fileNo30, "       Private Sub get_set_yymm_html_sub() :  " + set_yyyy + "_" + set_mm)
        Try
            fileName2 = strPath_htm_jpg + login_ID_ + "\htm\" + set_yyyy + "_" + set_mm + ".htm"
            downLoadFile = set_yyyy_mm_url
            PrintLine(fileNo30, "                  downLoadFile : " + downLoadFile)
            PrintLine(fileNo30, "                  filename2    : " + fileName2)

            PrintLine(fileNo30, "                  URLDownloadToFile : downLoadFile , fileName2")
            ' URLDownloadToFile returns 0 (S_OK) on success, and the page is converted to text
            ' only then. Any other value skips the conversion without a log entry.
            ret = URLDownloadToFile(0, downLoadFile, fileName2, 0, 0)
            If ret = 0 Then
                make_yymm_html_to_txt_sub()
            End If
        Catch ex As Exception
            ' Any exception is logged and shown in a message box, and then the whole application
            ' exits.
            PrintLine(fileNo30, "Form3.vb_get_set_yymm_html_sub()" + vbCrLf + ex.Message)
            System.Windows.Forms.MessageBox.Show("Form3.vb_get_set_yymm_html_sub()" + vbCrLf + ex.Message)
            Application.Exit()
        End Try
    End Sub

End Class
