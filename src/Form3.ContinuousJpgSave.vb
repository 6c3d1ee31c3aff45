Imports System.IO
Imports System.Text
Imports System.Threading

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fetches card images only for entries whose jpg is not yet in the jpg folder. It first loads
    ''' the archive CSV into Archive_all_csv_ary so that the "*" marks set below have rows to land
    ''' in. Any exception ends in the Catch, which closes the application.
    ''' </summary>
    Private Sub Button1_sub()
        PrintLine(fileNo30, "         Private Sub Button1_sub()  追加分のみのJPG 画像保存")

        Try

            ''----- Save eQSL.att Call.htm 画像ファイル名 欄抽出
            ''----- Save eQSL.att Call.htm 画像ファイル名 欄 用の配列に 格納

            fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            ' count_file_rec is read just after this call, so the array bounds follow whatever
            ' value this call leaves. VB bounds are inclusive, so rows 0 to count_file_rec + 1 and
            ' columns 0 to 13 exist.
            GetLinesOfTextFile(fileName7)

            ReDim Archive_all_csv_ary(count_file_rec + 1, 13)
            fp5 = 0

            Archive_csv_rec = 0

            ' The check only logs the missing file. The StreamReader below then throws
            ' FileNotFoundException, which reaches the Catch and exits the application.
            If System.IO.File.Exists(fileName7) = False Then
                PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
            End If

            Using sr = New StreamReader(fileName7, System.Text.Encoding.Default)


                While sr.Peek <> -1
                    tmp = sr.ReadLine()
                    ' Every line must split into at least 13 fields. A shorter line makes csv(i)
                    ' throw inside the loop and end in the Catch, whereas set_jpg_gotmark_sub_2
                    ' skips such lines.
                    Dim csv As String() = tmp.Split({","}, StringSplitOptions.None)

                    For i As Integer = 0 To 12

                        Archive_all_csv_ary(fp5, i) = csv(i)

                    Next


                    fp5 = fp5 + 1
                    Archive_csv_rec = Archive_csv_rec + 1
                    Application.DoEvents()

                End While

                sr.Close()

            End Using

            ' fileName is a shared field, so this reads whichever list was last assigned to it,
            ' for example the link list that Renzoku_JPG_Hozon sets. Each line is expected as
            ' sequence,key,link.
            Using sr = New StreamReader(fileName, System.Text.Encoding.Default)

                While sr.Peek <> -1
                    ttmp = sr.ReadLine
                    Dim strTmp() As String
                    strTmp = Split(ttmp, ",")
                    tmp_set_rec = Trim(strTmp(0))

                    buf = strTmp(2)

                    ' Paid-page links have no card page to fetch, so those lines are passed over.
                    If InStr(buf, "PaideQSLPage.cfm") > 0 Then

                    Else

                        ' For a link containing "QSODate=YYYY%2DMM%2D...", the first split leaves
                        ' "YYYY%2DMM%2D...", and splitting that on %2D gives "YYYY" and "MM",
                        ' joined as "YYYY_MM". A link without "QSODate=" makes strt0(1) throw.
                        Dim strt0() As String = Split(buf, "QSODate=")
                        Dim strt1() As String = Split(strt0(1), "%2D")
                        buf3 = strt1(0) & "_" & strt1(1)

                        tmp_yyyy_mm = Trim(buf3)

                        ' These steps turn the key into the jpg file name: encoded or plain "/"
                        ' and "-" become "-", and an encoded colon is dropped, so "12%3A34"
                        ' becomes "1234".
                        strTmp(1) = Replace(strTmp(1), "/", "-")
                        strTmp(1) = Replace(strTmp(1), "%2F", "-")
                        strTmp(1) = Replace(strTmp(1), "%2D", "-")
                        strTmp(1) = Replace(strTmp(1), "%3A", "")

                        saveFileName = strPath_htm_jpg & login_ID_ & "\jpg\" & strTmp(1) & ".jpg"

                        ' An image that is already on disk is not fetched again. Only missing
                        ' images go on to be downloaded.
                        If System.IO.File.Exists(saveFileName) = True Then

                        Else

                            Application.DoEvents()
                            ' got_jpg_rec is raised before the download, so the label counts
                            ' attempts, shown as "attempts / planned".
                            got_jpg_rec = got_jpg_rec + 1
                            Label4.Text = got_jpg_rec.ToString & " / " & need_DL_jpg_rec.ToString & "   " & strTmp(1) & ".jpg"
                            Label4.Refresh()
                            Application.DoEvents()

                            ''---- DL gotjpg_url の取得
                            jpg_url = strTmp(2)

                            fileName2 = strPath_htm_jpg & login_ID_ & "\jpg\htm\" & strTmp(1) & ".htm"

                            ' The stored link is a path relative to the qslcard folder on the
                            ' server.
                            downLoadFile = "https://www.eqsl.cc/qslcard/" & jpg_url

                            PrintLine(fileNo30, "")
                            PrintLine(fileNo30, "                  downLoadFile : " & downLoadFile)
                            PrintLine(fileNo30, "                  filename2    : " & fileName2)
                            PrintLine(fileNo30, "                  URLDownloadToFile : downLoadFile , fileName2")

                            ' This first call saves the HTML page that shows the card, not the
                            ' image itself. The code treats a return of 0 as success.
                            ret = URLDownloadToFile(0, downLoadFile, fileName2, 0, 0)

                            If System.IO.File.Exists(fileName2) = False Then
                                PrintLine(fileNo30, "              fileName2 : " & fileName2 & "　無し")
                            End If

                            If ret = 0 Then

                                ' The saved page is scanned for the image tag. With quotes
                                ' removed, a line reads <img src=/CFFileServlet/... alt= />, and
                                ' stripping the two fixed pieces leaves just the path.
                                Using sr2 = New StreamReader(fileName2, System.Text.Encoding.Default)

                                    While sr2.Peek <> -1
                                        tmp = sr2.ReadLine()
                                        tmp = Replace(tmp, Chr(34), "")

                                        ' Each line containing /CFFileServlet/ is taken as the
                                        ' image path. If its download fails, the scan goes on to
                                        ' the next such line.
                                        If InStr(tmp, "/CFFileServlet/") > 0 Then
                                            tmp = Replace(tmp, "<img src=", "")
                                            tmp = Replace(tmp, "alt= />", "")
                                            tmp = Trim(tmp)
                                            buf = "https://www.eqsl.cc" & tmp
                                            saveFileName = strPath_htm_jpg & login_ID_ & "\jpg\" & strTmp(1) & ".jpg"

                                            downLoadFile = buf
                                            PrintLine(fileNo30, "")
                                            PrintLine(fileNo30, "                   downLoadFile : " & downLoadFile)
                                            PrintLine(fileNo30, "                   saveFileName : " & saveFileName)
                                            PrintLine(fileNo30, "                   URLDownloadToFile : downLoadFile , saveFileName")

                                            Ret2 = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
                                            Application.DoEvents()

                                            If Ret2 = 0 Then
                                                ' The sequence number in field 0 picks the grid row
                                                ' and the array row to mark, both at jpg_fp - 1.
                                                ' Past row 5 the view scrolls so that the marked row
                                                ' is third from the top.
                                                jpg_fp = Val(Trim(strTmp(0)))
                                                DataGridView2(11, jpg_fp - 1).Value = "*"
                                                If jpg_fp > 5 Then
                                                    DataGridView2.FirstDisplayedScrollingRowIndex = jpg_fp - 3
                                                End If

                                                DataGridView2.Refresh()

                                                Archive_all_csv_ary(jpg_fp - 1, 11) = "*"
                                                ' Exit While leaves only the page-scanning loop.
                                                ' Once the image is saved, the rest of the page is
                                                ' skipped and the outer loop moves on to the next
                                                ' link.
                                                Exit While

                                            End If


                                        End If

                                        Application.DoEvents()

                                    End While

                                    sr2.Close()

                                End Using

                            End If

                        End If

                    End If

                    Application.DoEvents()

                End While

                sr.Close()

            End Using

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Button1_sub_2()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button1_sub_2()" & vbCrLf & ex.Message)
            ' Application.Exit follows the log line and message box, so any failure in this method
            ' ends the whole application.
            Application.Exit()
        End Try

    End Sub


    Private Sub MatchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MatchToolStripMenuItem.Click
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        PrintLine(fileNo30, "            frm2.Show")

        ' ShowDialog blocks until Form2 closes. A form shown modally is not disposed when it
        ' closes, so Dispose is called here.
        Dim frm2 As Form2 = New Form2()
        frm2.ShowDialog(Me)
        frm2.Dispose()
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown1.ValueChanged
        ' Renzoku_JPG_Hozon skips any record whose sequence number is below this value.
        jpg_get_start_num = Convert.ToInt32(NumericUpDown1.Value)
    End Sub

    Private Sub NumericUpDown2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown2.ValueChanged
        ' This is the pause between successful downloads in Renzoku_JPG_Hozon. That method raises
        ' any value below 7 to 7 before using it.
        Interval_sec = Convert.ToInt32(NumericUpDown2.Value)
    End Sub

    ''' <summary>
    ''' Fetches up to a set number of card images in sequence order, using the per-entry GeteQSL.cfm
    ''' request. need_got_jpg_rec is the number of new images to get and need_DL_jpg_rec is the
    ''' number of records it may examine; the menu handlers set both. This method has no Try, so an
    ''' exception passes to the calling click handler.
    ''' </summary>
    Private Sub Renzoku_JPG_Hozon()

        PrintLine(fileNo30, "Form3.vb_Renzoku_JPG_Hozon()")

        ' Resetting before Start makes the time shown at the end by sw_elapsed_str cover only this
        ' run.
        sw.Reset()
        sw.Start()

        Label5.Text = ""
        Label5.Refresh()

        Label4.Text = ""
        Label4.Refresh()

        ' Disabling the form stops menu clicks, which DoEvents would otherwise deliver, from
        ' starting a second run in the middle of this loop.
        Me.Enabled = False
        Application.DoEvents()

        fileName = strPath_set & login_ID_ & "\jpg\Archive_all_jpg_url.txt"

        ' got_jpg_rec is reset on every run, but need_got_jpg_rec keeps the value the menu handler
        ' just set.
        got_jpg_rec = 0
        fp = 0

        Using sr = New StreamReader(fileName, System.Text.Encoding.Default)


            While sr.Peek <> -1
                ttmp = sr.ReadLine
                PrintLine(fileNo30, "          ttmp : " & ttmp)
                ' Blank lines and lines without a comma are skipped and use up none of the record
                ' budget.
                If Trim(ttmp) <> "" Then
                    If InStr(ttmp, ",") > 0 Then
                        Dim gotjpg_url() As String = Split(ttmp, ",")

                        jp = gotjpg_url.GetUpperBound(0)
                        PrintLine(fileNo30, "          jp : " & jp.ToString)

                        ' need_DL_jpg_rec is lowered once per examined record and checked before
                        ' the next one. Starting from 3, records are examined at counts 3, 2, 1
                        ' and 0, so at most four records are examined.
                        If need_DL_jpg_rec < 0 Then
                            Exit While
                        End If

                        ' Only lines that split into exactly three fields (sequence, key, link)
                        ' are handled. A link containing a comma gives more fields and the line is
                        ' skipped.
                        If jp = 2 Then
                            tmp_set_rec = Trim(gotjpg_url(0))

                            If jpg_get_start_num <= Val(tmp_set_rec) Then

                                fp1 = Val(tmp_set_rec)

                                ' Grid row n holds sequence n. An empty cell gives Nothing, which
                                ' Trim turns into "", so the record counts as not yet fetched.
                                buf11 = DataGridView2(11, fp1).Value
                                buf11 = Trim(buf11)

                                ''---- すでに処理済みならば，DataGridView2右末に＊あり。

                                jpg_fp = fp + 1

                                ' A "*" means the card is already held. The record uses up a slot
                                ' of the budget and also lowers the download target.
                                If buf11 = "*" Then
                                    Label4.Text = tmp_set_rec.ToString & " : " & gotjpg_url(1) & ".jpg"

                                    Label4.ForeColor = Color.Green
                                    Label4.Refresh()

                                    fp = fp + 1
                                    jpg_fp = fp + 1

                                    ' Lowering the target for each held card means that, with a
                                    ' target of 10 and two marked records passed, the run stops
                                    ' after 8 new downloads.
                                    need_got_jpg_rec = need_got_jpg_rec - 1

                                ElseIf buf11 = "" Then
                                    ' The one-second sleep runs on the UI thread, so the window
                                    ' does not respond until it ends.
                                    Thread.Sleep(1000)
                                    Application.DoEvents()

                                    buf = gotjpg_url(2)
                                    buf1 = gotjpg_url(1)

                                    PrintLine(fileNo30, "        buf  : " & buf)
                                    PrintLine(fileNo30, "        buf1 : " & buf1)

                                    PrintLine(fileNo30, "        fp  : " & fp.ToString)
                                    PrintLine(fileNo30, "        fp  " & fp.ToString)
                                    PrintLine(fileNo30, "        DataGridView2(0, fp).Value" & DataGridView2(0, fp).Value)

                                    buf0 = DataGridView2(0, fp).Value

                                    ''-----  DataGridView2(0, fp).Value  変わっている。書き直し。

                                    buf0 = Trim(gotjpg_url(0).ToString)

                                    ' Paid-page entries are not requested, but they still use up a
                                    ' slot of need_DL_jpg_rec below.
                                    If InStr(buf, "PaideQSLPage.cfm") > 0 Then

                                    Else

                                        ' The key is call_date_time_band_mode, joined with "_", as
                                        ' make_all_Archive_csv_sub_2 writes it.
                                        Dim gg() As String = Split(buf1, "_")

                                        gg = Split(buf1, "_")

                                        kp = gg.GetUpperBound(0)
                                        PrintLine(fileNo30, "          kp : " & kp.ToString)

                                        Label4.Text = buf0 & " : " & gotjpg_url(1) & ".jpg" & " 取得中．．．"

                                        PrintLine(fileNo30, "       Labe4.Text  " & Label4.Text)

                                        Label4.ForeColor = Color.Red
                                        Label4.Refresh()

                                        Application.DoEvents()

                                        PrintLine(fileNo30, "       strTmp0(2)  : " & gotjpg_url(2))

                                        jpg_url = gotjpg_url(2)

                                        ' "/" and "-" become "_" in the file name only, not in the folder.
                                        saveFileName1 = gotjpg_url(1)
                                        saveFileName1 = Replace(saveFileName1, "/", "_")
                                        saveFileName1 = Replace(saveFileName1, "-", "_")
                                        saveFileName1 = strPath_htm_jpg & login_ID_ & "\jpg\htm\" & saveFileName1 & ".htm"

                                        PrintLine(fileNo30, "       strTmp1(1)  : " & gg(1))

                                        kp = gg.GetUpperBound(0)
                                        PrintLine(fileNo30, "          jp : " & jp.ToString)

                                        ' The fields are taken counting back from the last part,
                                        ' so the last five parts are used whatever comes before
                                        ' them. A key with fewer than five parts makes gg(kp - 4)
                                        ' throw.
                                        call_c = gg(kp - 4)
                                        date_c = gg(kp - 3)

                                        ' A date "YYYY-MM-DD" becomes "YYYY_MM_DD". Left 4 then
                                        ' gives the year and Mid(6, 2) gives the month.
                                        date_c = Replace(date_c, "-", "_")

                                        time_c = gg(kp - 2)
                                        band_c = gg(kp - 1)
                                        mode_c = gg(kp)

                                        ''---- QSOYear=" & QSOYear & "&QSOMonth=" & QSOMonth & "&QSODay=" & QSODay

                                        QSOYear = Strings.Left(date_c, 4).ToString

                                        QSOMonth = Mid(date_c, 6, 2).ToString
                                        ' Val drops the leading zero of the day, so "05" is sent
                                        ' as "5", while the month keeps its zero.
                                        QSODay = Val(Strings.Right(date_c, 2)).ToString
                                        ' A time "1234" splits into hour "12" and minute "34".
                                        QSOHour = Strings.Left(time_c, 2).ToString
                                        QSOMinute = Strings.Right(time_c, 2).ToString

                                        ' login_ID_ names folders in the paths above, where "/"
                                        ' cannot appear. For the request its "_" becomes "/" and
                                        ' the text is upper-cased.
                                        ttmp = Replace(login_ID_, "_", "/")

                                        ttmp = UCase(ttmp)

                                        downLoadFile = "HTTPS://www.eqsl.cc/qslcard/GeteQSL.cfm?Username=" & ttmp & "&Password=" & login_Password & "&"

                                        GeteQSL_cfm = "CallsignFrom=" & call_c & "&QSOBand=" & band_c & "&QSOMode=" & mode_c & "&"
                                        GeteQSL_cfm = GeteQSL_cfm & "QSOYear=" & QSOYear & "&QSOMonth=" & QSOMonth & "&QSODay=" & QSODay & "&"
                                        GeteQSL_cfm = GeteQSL_cfm & "QSOHour=" & QSOHour & "&QSOMinute=" & QSOMinute
                                        downLoadFile = downLoadFile & GeteQSL_cfm

                                        ' Ret2 stays -1 unless this record's image download succeeds: no mark, no count.
                                        Ret2 = -1
                                        ' The GeteQSL.cfm page for this contact is saved as an
                                        ' .htm file. Its image tag is read the same way as in
                                        ' Button1_sub.
                                        Ret1 = URLDownloadToFile(0, downLoadFile, saveFileName1, 0, 0)
                                        Application.DoEvents()

                                        If Ret1 = 0 Then
                                            Dim sr1 = New StreamReader(saveFileName1, System.Text.Encoding.Default)

                                            If Ret1 = 0 Then
                                                While sr1.Peek <> -1
                                                    tmp = sr1.ReadLine()
                                                    tmp = Replace(tmp, Chr(34), "")

                                                    If InStr(tmp, "/CFFileServlet/") > 0 Then
                                                        tmp = Replace(tmp, "<img src=", "")
                                                        tmp = Replace(tmp, "alt= />", "")
                                                        tmp = Trim(tmp)
                                                        buf = "https://www.eqsl.cc" & tmp

                                                        ' Spaces are removed from the image URL after it is
                                                        ' rebuilt from the tag.
                                                        buf = Replace(buf, " ", "")

                                                        ' The order matters: "-" becomes "_" first and "/"
                                                        ' becomes "-" second. The date then reads YYYY_MM_DD
                                                        ' and a call like "X/P" reads "X-P", which matches
                                                        ' the name set_jpg_gotmark_sub_2 looks for.
                                                        ' Reversing the two steps would turn the "-" that
                                                        ' came from "/" into "_".
                                                        saveFileName2 = gotjpg_url(1)
                                                        saveFileName2 = Replace(saveFileName2, "-", "_")
                                                        saveFileName2 = Replace(saveFileName2, "/", "-")
                                                        saveFileName2 = strPath_htm_jpg & login_ID_ & "\jpg\" & saveFileName2 & ".jpg"
                                                        downLoadFile = buf

                                                        ' Ret2 is 0 only when the image itself was saved.
                                                        ' The code after the page loop tests this to decide
                                                        ' whether to mark the record and count it.
                                                        Ret2 = URLDownloadToFile(0, downLoadFile, saveFileName2, 0, 0)
                                                        Application.DoEvents()
                                                        Thread.Sleep(1000)
                                                        Application.DoEvents()

                                                        If Ret2 = 0 Then

                                                            disp_jpg_name = saveFileName2

                                                            ''*** MFSK16 FT4 かの判定
                                                            If InStr(saveFileName2, "MFSK16") = 0 Then
                                                                ' When set_mode_MFSK_flag is "Yes", a name
                                                                ' containing MFSK, but neither MFSK16 nor "(FT4)",
                                                                ' also gets a copy with MFSK replaced by
                                                                ' set_mode_MFSK_str. Copy overwrites an existing
                                                                ' file of that name because of the True argument.
                                                                If InStr(saveFileName2, "MFSK") > 0 Then
                                                                    If InStr(saveFileName2, "(FT4)") = 0 Then
                                                                        If set_mode_MFSK_flag = "Yes" Then
                                                                            buf2 = Replace(saveFileName2, "MFSK", set_mode_MFSK_str)

                                                                            SourceFile = saveFileName2
                                                                            DestinationFile = buf2

                                                                            System.IO.File.Copy(SourceFile, DestinationFile, True)

                                                                        End If  ''---- If set_mode_MFSK_flag = "Yes" Then
                                                                    End If  ''---- If InStr(saveFileName2, "(FT4)") = 0 Then
                                                                End If  ''---- If InStr(saveFileName2, "MFSK") > 0 Then
                                                            End If ''---- If InStr(saveFileName2, "MFSK16") = 0 Then
                                                            ''*** MFSK16 FT4 かの判定 END

                                                            DataGridView2.Refresh()
                                                            ' Array row n - 1 holds sequence n, so the mark
                                                            ' follows the sequence number read from the link
                                                            ' list.
                                                            Archive_all_csv_ary(Val(buf0) - 1, 11) = "*"

                                                            Thread.Sleep(1000)
                                                            Application.DoEvents()

                                                            Label4.Text = buf0 & " : " & gotjpg_url(1) & ".jpg" & " 取得完了"
                                                            Label4.ForeColor = Color.Red
                                                            Label4.Refresh()

                                                            ' This leaves only the page-scanning loop. The
                                                            ' success handling after it then runs with Ret2 = 0.
                                                            Exit While

                                                        End If

                                                    ElseIf InStr(tmp, "Warning: Processor Overload") > 0 Then
                                                        ' A throttling notice in the saved page stops
                                                        ' everything. Me.Close, Application.Exit and then
                                                        ' End run in turn, and End terminates the process at
                                                        ' once, so set_jpg_gotmark_sub is not reached.
                                                        buf0 = "エラー" & vbCrLf
                                                        buf1 = "<!-- Warning: Processor Overload - Throttling invoked -->" & vbCrLf
                                                        buf2 = "ダウンロード回数を少なくし、時間間隔をあけて下さい" & vbCrLf
                                                        buf3 = "eQSL2Thw.exe を強制終了します。"

                                                        MsgBox(buf0 & buf1 & buf2 & buf3)
                                                        Me.Close()
                                                        Application.Exit()
                                                        End

                                                    End If

                                                    Application.DoEvents()

                                                End While

                                                sr1.Close()

                                            End If

                                        End If

                                        If Ret2 = 0 Then
                                            get_jpg_name = saveFileName2

                                            jpg_fp = Val(Trim(gotjpg_url(0)))

                                            ' Grid row jpg_fp is marked and, past row 5, the view
                                            ' scrolls to show it fourth from the top.
                                            DataGridView2(11, jpg_fp).Value = "*"

                                            If jpg_fp > 5 Then
                                                DataGridView2.FirstDisplayedScrollingRowIndex = jpg_fp - 3

                                                DataGridView2.Refresh()

                                                Archive_all_csv_ary(jpg_fp - 1, 11) = "*"
                                            End If


                                            got_jpg_rec = got_jpg_rec + 1

                                            DataGridView2.Refresh()

                                            Application.DoEvents()

                                            ' The interval is clamped here, so every wait between
                                            ' successes lasts at least 7 seconds.
                                            If Interval_sec < 7 Then Interval_sec = 7

                                            ' Exit While here leaves the outer list loop once the
                                            ' target is met, skipping the final wait.
                                            If need_got_jpg_rec = got_jpg_rec Then
                                                Application.DoEvents()
                                                Exit While
                                            Else

                                                ' An interval of 10 gives a 10000 ms sleep on the UI
                                                ' thread. The DoEvents that follows handles the
                                                ' messages that queued up during the wait.
                                                Thread.Sleep(Interval_sec * 1000)
                                                Application.DoEvents()
                                            End If

                                        End If

                                        Application.DoEvents()

                                    End If

                                End If

                                Application.DoEvents()

                                ' fp and the budget are advanced for each record at or above the
                                ' start number, whatever its mark. A record with any other mark,
                                ' such as "!", is neither fetched nor counted as held.
                                fp = fp + 1

                                need_DL_jpg_rec = need_DL_jpg_rec - 1

                            End If

                        End If

                    End If

                End If ''---- If Trim(ttmp) <> "" Then

            End While

            sr.Close()

        End Using

        Label4.Text = "取得済マーク書き込み中．．．"
        Label4.ForeColor = Color.Red
        Label4.Refresh()

        ' set_jpg_gotmark_sub is called once, after the loop, however the loop ended short of the
        ' throttling stop.
        set_jpg_gotmark_sub()

        Label2.Text = "Archive QSOs"
        Label2.Refresh()

        Label3.Text = mycall_Archive_csv_rec_count.ToString
        Label3.Refresh()

        Label4.Text = "取得終了"
        Label4.ForeColor = Color.Green
        Label4.Refresh()

        ' The elapsed time runs from the Reset at the start of this method.
        lbuf = sw_elapsed_str()

        Label5.Text = "所要時間 : " & lbuf
        Label5.Refresh()

        ' The form is re-enabled only here, so an exception earlier in the method leaves it
        ' disabled.
        Me.Enabled = True
    End Sub


    Private Sub DL3ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DL3ToolStripMenuItem.Click
        ' need_got_jpg_rec is the number of new images to get and need_DL_jpg_rec is the number of
        ' records that may be examined. Both start at the same value, and Renzoku_JPG_Hozon lowers
        ' them independently.
        need_got_jpg_rec = 3
        need_DL_jpg_rec = 3

        Label2.Text = "取得予定："
        Label2.Refresh()

        Label3.Text = need_DL_jpg_rec.ToString
        Label3.Refresh()

        Renzoku_JPG_Hozon()
    End Sub

    Private Sub DL10ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DL10ToolStripMenuItem.Click
        ' The same setup as the 3-image item, with a target and a budget of 10.
        need_got_jpg_rec = 10
        need_DL_jpg_rec = 10

        Label2.Text = "取得予定："
        Label2.Refresh()

        Label3.Text = need_DL_jpg_rec.ToString
        Label3.Refresh()

        Renzoku_JPG_Hozon()
    End Sub

    Private Sub DL50ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DL50ToolStripMenuItem.Click
        ' The same setup with 50. At the 7-second minimum interval, 50 successes spend more than 5
        ' minutes waiting.
        need_got_jpg_rec = 50
        need_DL_jpg_rec = 50

        Label2.Text = "取得予定："
        Label2.Refresh()

        Label3.Text = need_DL_jpg_rec.ToString
        Label3.Refresh()


        Renzoku_JPG_Hozon()
    End Sub

    Private Sub DL100ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DL100ToolStripMenuItem.Click
        ' The same setup with 100. The whole run blocks the UI thread except during DoEvents.
        need_got_jpg_rec = 100
        need_DL_jpg_rec = 100

        Label2.Text = "取得予定："
        Label2.Refresh()

        Label3.Text = need_DL_jpg_rec.ToString
        Label3.Refresh()

        Renzoku_JPG_Hozon()
    End Sub

    Private Sub DL500ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DL500ToolStripMenuItem.Click
        ' The same setup with 500.
        need_got_jpg_rec = 500
        need_DL_jpg_rec = 500

        Label2.Text = "取得予定："
        Label2.Refresh()

        Label3.Text = need_DL_jpg_rec.ToString
        Label3.Refresh()

        Renzoku_JPG_Hozon()
    End Sub

    Private Sub DL1000ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DL1000ToolStripMenuItem.Click
        ' The same setup with 1000.
        need_got_jpg_rec = 1000
        need_DL_jpg_rec = 1000

        Label2.Text = "取得予定："
        Label2.Refresh()

        Label3.Text = need_DL_jpg_rec.ToString
        Label3.Refresh()

        Renzoku_JPG_Hozon()
    End Sub

    ''' <summary>
    ''' Fetches the day-1 inbox page of set_mm/set_yyyy. When that call returns 0, it hands on to
    ''' get_set_yyyymmdd_html_sub_2, which continues from day 2 up to day 31.
    ''' </summary>
    Private Sub get_set_yyyymmdd_html_sub()

        ' set_fp starts at 1, and get_set_yyyymmdd_html_sub_2 relies on it being 2 when first
        ' called.
        set_fp = 1
        set_dd = "01"

        Label1.Text = set_mm & "/" & set_dd
        Label1.Refresh()

        url_1 = "https://www.eqsl.cc/QSLCard/InBox.cfm?Archive=1&Reject=0&SortOrder=1&LimitCallsign=&"

        ' The low and high date limits are the same MM/DD/YYYY, with %2F standing for "/", so the
        ' page covers one day.
        url_2 = "LimitDateLo=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy
        url_3 = "&LimitDateHi=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy & "&LimitBand=&LimitMode="

        ' Day pages go under strPath, not strPath_set, named YYYY_MM_DD.htm.
        fileName2 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_" & set_dd & ".htm"
        downLoadFile = url_1 & url_2 & url_3

        ' When the call returns nonzero, no later day is requested.
        ret = URLDownloadToFile(0, downLoadFile, fileName2, 0, 0)
        If ret = 0 Then
            set_fp = set_fp + 1
            get_set_yyyymmdd_html_sub_2()
        End If

    End Sub

End Class
