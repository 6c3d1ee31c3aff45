' Fetches card images for a range of year-months, records which archive rows have an image, and
' handles the grid click, back, selector and bulk page-save actions of Form3. Button17_sub_3_0
' loads the archive CSV into Archive_all_csv_ary and counts the pending rows. Button17_sub_3 then
' walks the values in DataGridView1 and calls Button17_sub_3_1 for each one in range, which
' downloads each matching page and then its image and marks column 11 with "*". Button17_sub_3_2
' writes the array back over the CSV, so it depends on Button17_sub_3_0 having filled the array
' first. State passes through form-level fields such as jpg_set_yymm, jpg_fp and the log handle
' fileNo30, and each method logs its own name on entry.
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the archive CSV twice. The first pass counts rows that have an empty column 11 and a
    ''' date inside the start–end range into need_DL_jpg_rec, which Button17_sub_3_1 shows as the
    ''' progress total. The second pass copies columns 0 to 12 of every line into
    ''' Archive_all_csv_ary and counts the lines in Archive_csv_rec. A line with too few fields
    ''' raises an index error, which the Catch logs and shows before ending the application.
    ''' </summary>
    Private Sub Button17_sub_3_0()

        PrintLine(fileNo30, "       Private Sub Button17_sub_3_0()")

        Try
            Label3.Text = ""
            Label4.Text = ""
            Label5.Text = ""

            Label3.Refresh()
            Label4.Refresh()
            Label5.Refresh()

            Label7.Text = ""

            fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"

            'Kensaku start yyyy.mm

            need_DL_jpg_rec = 0

            If System.IO.File.Exists(fileName7) = False Then
                PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
            End If

            Using sR As New System.IO.StreamReader(fileName7, System.Text.Encoding.Default)
                Do Until sR.Peek() = -1
                    tmp = sR.ReadLine()
                    Dim splitAry As String() = tmp.Split(New String() {","}, StringSplitOptions.None)

                    If splitAry(11) = "" Then

                        ' Characters 3 to 5 of column 2 go into Month_buf, Button17_sub_0 is
                        ' called with that set, and the Month_tmp it leaves is appended to
                        ' characters 6 to 9 of the same field. For example, characters 6 to 9 of
                        ' "2023" and a Month_tmp of "05" give a buf1 of "202305". That row counts
                        ' for a start of "2023_01" and an end of "2023_12" once the underscores
                        ' are removed.
                        Month_buf = Mid$(splitAry(2), 3, 3)
                        Button17_sub_0()
                        tmp1 = Trim(Replace(jpg_set_yymm_start, "_", ""))
                        tmp2 = Trim(Replace(jpg_set_yymm_end, "_", ""))

                        buf1 = Trim(Mid$(splitAry(2), 6, 4) & Month_tmp)

                        If Val(tmp1) <= Val(buf1) And Val(buf1) <= Val(tmp2) Then
                            need_DL_jpg_rec = need_DL_jpg_rec + 1
                        End If

                    End If

                    Application.DoEvents()
                Loop
                sR.Close()

            End Using

            ' count_file_rec_sub gets the path through count_file_rec_filename, and the
            ' count_file_rec it produces sizes the array with rows up to count_file_rec + 1 and
            ' columns up to 13, one column more than the loop below fills.
            count_file_rec_filename = fileName7
            count_file_rec_sub()

            ReDim Archive_all_csv_ary(0 To count_file_rec + 1, 0 To 13)

            ' fp5 is the next array row to fill and Archive_csv_rec the running total kept for the
            ' write-back. Both advance together once per line.
            fp5 = 0
            Archive_csv_rec = 0

            If System.IO.File.Exists(fileName7) = False Then
                PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
            End If

            Using sR As New System.IO.StreamReader(fileName7, System.Text.Encoding.Default)
                Do Until sR.Peek() = -1
                    tmp = sR.ReadLine()
                    Dim splitAry As String() = tmp.Split(New String() {","}, StringSplitOptions.None)

                    For fp3 As Integer = 0 To 12
                        Archive_all_csv_ary(fp5, fp3) = splitAry(fp3)
                    Next

                    fp5 = fp5 + 1
                    Archive_csv_rec = Archive_csv_rec + 1
                    Application.DoEvents()
                Loop
                sR.Close()

            End Using

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Button17_sub_3_0()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button17_sub_3_0()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub


    ''' <summary>
    ''' Walks column 0 of DataGridView1 and fetches each value that falls inside the start–end range
    ''' after its underscores are removed. The bound Rows.Count - 2 leaves out the grid's last row,
    ''' so with one row or none the loop does not run. jpg_set_yymm keeps the value with its
    ''' underscore because Button17_sub_3_1 compares it with "yyyy_mm" text taken from each URL, so
    ''' it must be set before that call.
    ''' </summary>
    Private Sub Button17_sub_3()

        PrintLine(fileNo30, "       Private Sub Button17_sub_3()")

        Try

            ttmp1 = Replace(jpg_set_yymm_start, "_", "")
            ttmp2 = Replace(jpg_set_yymm_end, "_", "")

            fp = DataGridView1.Rows.Count() - 2

            For idx As Integer = 0 To fp

                ttmp = DataGridView1.Rows.Item(idx).Cells(0).Value.ToString
                jpg_set_yymm = ttmp
                ttmp = Replace(ttmp, "_", "")

                If Val(ttmp1) <= Val(ttmp) And Val(ttmp) <= Val(ttmp2) Then


                    Button17_sub_3_1()

                End If
                Application.DoEvents()
            Next

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Button17_sub_3()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button17_sub_3()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' For the value in jpg_set_yymm, reads each line of Archive_all_jpg_url.txt as row number,
    ''' name and relative URL. It downloads the linked page into jpg\htm, then downloads the image
    ''' that page points to into jpg. A line jumps to the label at the loop's end when its URL is a
    ''' paid page, belongs to another month, already has its image, or its page download fails.
    ''' got_jpg_rec is not reset here, so its count carries across months.
    ''' </summary>
    Private Sub Button17_sub_3_1()

        PrintLine(fileNo30, "       Private Sub Button17_sub_3_1()")

        Try

            fileName = strPath_htm_jpg & login_ID_ & "\jpg\Archive_all_jpg_url.txt"
            If System.IO.File.Exists(fileName) = False Then
                PrintLine(fileNo30, "              fileName : " & fileName & "　無し")
            End If

            Using sR As New System.IO.StreamReader(fileName, System.Text.Encoding.Default)
                Do Until sR.Peek() = -1
                    ttmp = sR.ReadLine()
                    Dim SplitAry2 As String() = Split(ttmp, ",")
                    buf = SplitAry2(2)

                    If InStr(buf, "PaideQSLPage.cfm") > 0 Then
                        GoTo Button17_sub_3_1_go_next
                    End If

                    ' The month comes from the text after "QSODate=", split on the URL-encoded
                    ' hyphen %2D. For example, "QSODate=2023%2D05%2D14" gives "2023" and "05",
                    ' which are joined as "2023_05". A URL without "QSODate=" raises an index
                    ' error that ends the whole run through the Catch.
                    Dim SplitAry3 As String() = Split(buf, "QSODate=")
                    Dim SplitAry4 As String() = Split(SplitAry3(1), "%2D")
                    buf3 = SplitAry4(0) & "_" & SplitAry4(1)
                    tmp_yyyy_mm = Trim(buf3)

                    If Trim(jpg_set_yymm) <> tmp_yyyy_mm Then
                        GoTo Button17_sub_3_1_go_next
                    End If

                    ' Encoded slashes, encoded hyphens and plain slashes become "-" and encoded
                    ' colons are dropped, so "05%2F14" gives "05-14" and "12%3A30" gives "1230".
                    ' The result names both the saved page and the image.
                    SplitAry2(1) = Replace(SplitAry2(1), "%2F", "-")
                    SplitAry2(1) = Replace(SplitAry2(1), "%2D", "-")
                    SplitAry2(1) = Replace(SplitAry2(1), "/", "-")
                    SplitAry2(1) = Replace(SplitAry2(1), "%3A", "")

                    saveFileName = strPath_htm_jpg & login_ID_ & "\jpg\" & SplitAry2(1) & ".jpg"
                    ' An existing image is skipped, so a rerun only downloads what is still
                    ' missing. This check comes before the counter, so got_jpg_rec counts only
                    ' entries that are attempted.
                    If System.IO.File.Exists(saveFileName) = True Then
                        GoTo Button17_sub_3_1_go_next
                    End If

                    Application.DoEvents()

                    got_jpg_rec = got_jpg_rec + 1
                    Label4.Text = got_jpg_rec.ToString & " / " & need_DL_jpg_rec.ToString & "   " & SplitAry2(1) & ".jpg"
                    Label4.Refresh()
                    Application.DoEvents()

                    jpg_url = SplitAry2(2)

                    fileName2 = strPath_htm_jpg & login_ID_ & "\jpg\htm\" & SplitAry2(1) & ".htm"
                    downLoadFile = "https://www.eqsl.cc/qslcard/" & jpg_url

                    PrintLine(fileNo30, "")

                    PrintLine(fileNo30, "                  downLoadFile : " & downLoadFile)
                    PrintLine(fileNo30, "                  filename2    : " & fileName2)
                    PrintLine(fileNo30, "                  URLDownloadToFile : downLoadFile , filename2")

                    ' URLDownloadToFile returns 0 on success. The page is saved only to find the
                    ' image path in it, and a nonzero result or a missing file sends the loop on
                    ' to the next entry.
                    ret = URLDownloadToFile(0, downLoadFile, fileName2, 0, 0)
                    Application.DoEvents()

                    If System.IO.File.Exists(fileName2) = False Then
                        PrintLine(fileNo30, "              fileName2 : " & fileName2 & "　無し")
                    End If

                    If ret <> 0 Or System.IO.File.Exists(fileName2) = False Then
                        GoTo Button17_sub_3_1_go_next
                    End If

                    Using sR2 As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)

                        If ret = 0 Then

                            Do Until sR2.Peek() = -1

                                tmp = sR2.ReadLine()
                                tmp = Replace(tmp, Chr(34), "")

                                ' Quotes were removed first, so cutting out "<img src=" and "alt=
                                ' />" leaves just the path. That path is then joined to the site
                                ' host to form the image address.
                                If InStr(tmp, "/CFFileServlet/") > 0 Then

                                    tmp = Replace(tmp, "<img src=", "")
                                    tmp = Replace(tmp, "alt= />", "")
                                    tmp = Trim(tmp)
                                    buf = "https://www.eqsl.cc" & tmp
                                    downLoadFile = buf

                                    PrintLine(fileNo30, "")

                                    PrintLine(fileNo30, "                   downLoadFile : " & downLoadFile)
                                    PrintLine(fileNo30, "                   saveFileName : " & saveFileName)
                                    PrintLine(fileNo30, "                   URLDownloadToFile : downLoadFile , saveFileName")

                                    Ret2 = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
                                    Application.DoEvents()

                                    ' Field 0 of the URL list is a 1-based row number, so row
                                    ' jpg_fp - 1 is marked in both the grid and the array. Exit Do
                                    ' stops after the first image that saves, while a failed image
                                    ' download keeps scanning the page for another matching line.
                                    If Ret2 = 0 Then

                                        jpg_fp = Val(Trim(SplitAry2(0)))            '2024.4.18


                                        PrintLine(fileNo30, "                DataGridView2.Item(11, jpg_fp - 1).Value = *      jpg_fp - 1 : " & (jpg_fp - 1).ToString)

                                        DataGridView2.Item(11, jpg_fp - 1).Value = "*"
                                        Application.DoEvents()

                                        ' Past row 5 the grid scrolls so the marked row sits two
                                        ' rows below the top. For example, a jpg_fp of 10 makes
                                        ' row 7 the first shown row, and the marked row index is
                                        ' 9.
                                        If jpg_fp > 5 Then

                                            DataGridView2.FirstDisplayedScrollingRowIndex = jpg_fp - 3
                                        End If

                                        DataGridView2.Refresh()

                                        PrintLine(fileNo30, "                Archive_all_csv_ary(jpg_fp - 1, 11) = *      jpg_fp - 1 : " & (jpg_fp - 1).ToString)

                                        Archive_all_csv_ary(jpg_fp - 1, 11) = "*"

                                        Exit Do

                                    End If

                                End If
                                Application.DoEvents()

                            Loop
                            sR2.Close()

                        End If

                    End Using

Button17_sub_3_1_go_next:

                    Application.DoEvents()

                Loop
                sR.Close()

            End Using

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Button17_sub_3()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button17_sub_3()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the archive CSV with the first Archive_csv_rec rows of Archive_all_csv_ary,
    ''' joining columns 0 to 12 with commas and no trailing comma, so the "*" marks in column 11 are
    ''' kept. It uses the array and the count as Button17_sub_3_0 left them, and rows past
    ''' Archive_csv_rec are not written. The three log lines at the top are written before any work
    ''' is done.
    ''' </summary>
    Private Sub Button17_sub_3_2()

        PrintLine(fileNo30, "       Private Sub Button17_sub_3_2()")

        PrintLine(fileNo30, "                ｊｐｇ取得マークの＊を書き込む。")
        PrintLine(fileNo30, "                For i As Int32 = 0 To Archive_csv_rec - 1 : " & (Archive_csv_rec - 1).ToString)
        PrintLine(fileNo30, "                処 理 終 了")

        Try

            'Kensaku start yyyy.mm

            fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"

            Using sW As New System.IO.StreamWriter(fileName7, False, System.Text.Encoding.Default)

                For i As Int32 = 0 To Archive_csv_rec - 1

                    PrintLine(fileNo30, "                 i : " & i.ToString)

                    buf = ""

                    For fp4 As Integer = 0 To 11
                        buf2 = Archive_all_csv_ary(i, fp4)
                        buf = buf & buf2 & ","
                    Next

                    buf2 = Archive_all_csv_ary(i, 12)
                    buf = buf & buf2

                    sW.WriteLine(buf)

                    Application.DoEvents()

                Next

            End Using

            PrintLine(fileNo30, "                処 理 終 了")

            Label3.Text = "処 理 終 了"
            Label3.ForeColor = Color.Blue
            Application.DoEvents()

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Button17_sub_3_2()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button17_sub_3_2()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the image for the clicked DataGridView2 row, or fetches it through Form4 when no file
    ''' exists yet. The file name is built from columns 1 to 5 as col1_col2_col3_col4_col5.jpg.
    ''' There is no Try here, so an empty cell in those columns throws straight out of the handler.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick

        PrintLine(fileNo30, "       Private Sub DataGridView2_CellContentClick()")

        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        buf0 = DataGridView2.Item(0, DataGridView2.CurrentCell.RowIndex).Value
        buf1 = DataGridView2.Item(1, DataGridView2.CurrentCell.RowIndex).Value
        buf2 = DataGridView2.Item(2, DataGridView2.CurrentCell.RowIndex).Value
        buf3 = DataGridView2.Item(3, DataGridView2.CurrentCell.RowIndex).Value
        buf4 = DataGridView2.Item(4, DataGridView2.CurrentCell.RowIndex).Value
        buf5 = DataGridView2.Item(5, DataGridView2.CurrentCell.RowIndex).Value

        buf0 = Trim(buf0.ToString)
        buf1 = Trim(buf1)
        buf2 = Trim(buf2)
        buf3 = Trim(buf3)
        buf4 = Trim(buf4)
        buf5 = Trim(buf5)

        ' Slashes in column 1 become "-", colons in column 3 are dropped and hyphens in column 2
        ' later become "_". For example, a time of "12:34" becomes "1234".
        buf1 = Replace(buf1, "/", "-")
        buf1 = Replace(buf1, "%2F", "-")
        buf3 = Replace(buf3, "%3A", "")
        buf3 = Replace(buf3, ":", "")

        ' Column 4 keeps only the text before "MODE", and column 5 only the text before the first
        ' "(".
        Dim buf4_tmp As String() = buf4.Split(New String() {"MODE"}, StringSplitOptions.None)
        buf4 = Trim(buf4_tmp(0))

        If InStr(buf4, "MODE") > 0 Then

            buf4 = Replace(buf4, "  ", " ")
            buf4 = Replace(buf4, "  ", " ")

            buf4_tmp = buf4.Split(New String() {" "}, StringSplitOptions.None)

            buf4 = buf4_tmp(0)
        End If

        Dim buf5_tmp As String() = buf5.Split(New String() {"("}, StringSplitOptions.None)
        buf5 = Trim(buf5_tmp(0))

        ' A column 1 value shorter than six characters is padded with spaces to six for the first
        ' candidate name, and the second candidate uses it trimmed. For example, "ABCD" gives
        ' "ABCD  _..." and "ABCD_...". When both files exist the trimmed name wins, since it is
        ' checked last.
        If Len(buf1) < 6 Then

            tmp3 = (Strings.Left(buf1 & "      ", 6))
            buf1 = Replace(buf1, buf1, tmp3)
        End If

        buf2 = Replace(buf2, "-", "_")

        disp_jpg_name1 = strPath_htm_jpg & login_ID_ & "\jpg\" & buf1 & "_" & buf2 & "_" & buf3 & "_" & buf4 & "_" & buf5 & ".jpg"
        buf1 = Trim(buf1)
        disp_jpg_name2 = strPath_htm_jpg & login_ID_ & "\jpg\" & buf1 & "_" & buf2 & "_" & buf3 & "_" & buf4 & "_" & buf5 & ".jpg"    '2024.4.18

        disp_jpg_name = ""

        If System.IO.File.Exists(disp_jpg_name1) Then

            disp_jpg_name = disp_jpg_name1

        End If

        If System.IO.File.Exists(disp_jpg_name2) Then

            disp_jpg_name = disp_jpg_name2

        End If


        ' disp_jpg_name stays empty when neither candidate exists, and Form8 opens modally only
        ' when a file was found.
        If disp_jpg_name <> "" Then

            Dim fm8 = New Form8()
            fm8.ShowDialog(Me)
            fm8.Dispose()

        Else

            startDt = DateTime.Now
            ' Fetches through Form4 must be at least 7 seconds apart. Form4 sets endDt when its
            ' fetch ends, and a click that comes sooner only shows the message.
            If (startDt - endDt).TotalSeconds < 7 Then
                MessageBox.Show("取得間隔を７秒以上あける事！")
                GoTo DataGridView2_CellContentClick_NG
            End If

            ' DataGridView2_fp, jpg_fp and DataGridView2_fp_str all come from column 0 and are set
            ' before the modal Form4 opens. jpg_fp is read again below to place the mark.
            DataGridView2_fp = Val(buf0)
            jpg_fp = DataGridView2_fp
            DataGridView2_fp_str = buf0

            Dim f4 = New Form4()
            f4.ShowDialog(Me)
            f4.Dispose()


            ' Success is judged only by whether either candidate file exists once Form4 has
            ' closed. In that case the mark is set in the grid and the array, and
            ' set_jpg_gotmark_sub is called.
            If System.IO.File.Exists(disp_jpg_name1) Or System.IO.File.Exists(disp_jpg_name2) Then
                DataGridView2.Item(11, jpg_fp).Value = "*"
                Archive_all_csv_ary(jpg_fp - 1, 11) = "*"

                set_jpg_gotmark_sub()
            End If

DataGridView2_CellContentClick_NG:

        End If

    End Sub

    ''' <summary>
    ''' Before closing, saves the form position, deletes "_Archive.csv_" and Archive_Selector_0.htm
    ''' if they are present, and copies the Archive folder to Archive_backup. UIOption.AllDialogs
    ''' shows the system progress and overwrite dialogs, and UICancelOption.DoNothing makes a cancel
    ''' return without throwing. The log is then closed and reopened in Output mode, which starts
    ''' error_log.txt empty.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click

        PrintLine(fileNo30, "       Private Sub BackToolStripMenuItem_Click()")

        save_posi_Form()

        If System.IO.File.Exists(strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv_") = True Then
            Dim fi As New System.IO.FileInfo(strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv_")
            fi.Delete()
        End If

        If System.IO.File.Exists(strPath_set & login_ID_ & "\Archive\Archive_Selector_0.htm") = True Then
            Dim fi As New System.IO.FileInfo(strPath_set & login_ID_ & "\Archive\Archive_Selector_0.htm")
            fi.Delete()
        End If

        My.Computer.FileSystem.CopyDirectory(strPath_set & login_ID_ & "\Archive", strPath_set & login_ID_ & "\Archive_backup",
                                             Microsoft.VisualBasic.FileIO.UIOption.AllDialogs,
                                             Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

        FileClose(fileNo30)

        fileName30 = strPath & "error_log.txt"
        FileOpen(fileNo30, fileName30, OpenMode.Output)


        ' Closing ends the dialog, and Form1 disposes it.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Both selector menu items clear the status labels and run the same get_Archive_Selector_sub.
    ''' </summary>
    Private Sub SelectorsaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectorsaveToolStripMenuItem.Click
        PrintLine(fileNo30, "       Private Sub SelectorsaveToolStripMenuItem_Click()")

        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        get_Archive_Selector_sub()

    End Sub

    Private Sub SelectorOldNewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectorOldNewToolStripMenuItem.Click
        PrintLine(fileNo30, "       Private Sub SelectorOldNewToolStripMenuItem_Click()")

        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        get_Archive_Selector_sub()
    End Sub

    ''' <summary>
    ''' Runs get_all_html_sub with the form and most menus disabled, so no other action can start
    ''' during the run, and times it with sw. DoEvents lets the disabled state paint before the long
    ''' call. GotJPGMarkToolStripMenuItem is enabled afterwards even though it was not disabled
    ''' here, and the form is re-enabled only after the elapsed text is stored in lbuf.
    ''' </summary>
    Private Sub YYMMHTMGetToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YYMMHTMGetToolStripMenuItem1.Click

        PrintLine(fileNo30, "")
        PrintLine(fileNo30, "       Private Sub YYMMHTMGetToolStripMenuItem1_Click()")
        PrintLine(fileNo30, "       YYMM htm 連続保存")

        sw.Reset()
        sw.Start()
        MatchToolStripMenuItem.Enabled = False
        JPGDLToolStripMenuItem.Enabled = False
        DispJPGToolStripMenuItem.Enabled = False
        ThumbnailToolStripMenuItem.Enabled = False
        SelectorToolStripMenuItem.Enabled = False
        DispToolStripMenuItem.Enabled = False
        HTMLToolStripMenuItem.Enabled = False
        Me.Enabled = False
        Application.DoEvents()

        get_all_html_sub()

        MatchToolStripMenuItem.Enabled = True
        JPGDLToolStripMenuItem.Enabled = True
        DispJPGToolStripMenuItem.Enabled = True
        ThumbnailToolStripMenuItem.Enabled = True
        SelectorToolStripMenuItem.Enabled = True
        DispToolStripMenuItem.Enabled = True
        HTMLToolStripMenuItem.Enabled = True
        GotJPGMarkToolStripMenuItem.Enabled = True


        sw.Stop()
        ' Whole hours, minutes, seconds and three-digit milliseconds; for example, 75.4 s gives
        ' "00:01:15.400".
        lbuf = sw_elapsed_str()


        Me.Enabled = True

    End Sub

End Class
