' Downloads QSL card images listed in a per-login URL file and records which archive records now
' have an image. Button17_sub_1_and_2_0 must run first: it counts pending records for the chosen
' year_month into need_DL_jpg_rec, loads the archive CSV into Archive_all_csv_ary and puts the row
' count in Archive_csv_rec. Downloads then run either by month (Button17_sub_1_and_2) or by
' record-number range (Button17_sub_4_1 calling Button17_sub_4_2 once per grid row). Each download
' fetches an intermediate htm page, pulls the image address out of it and saves the jpg, and a
' saved image marks column 11 with "*" in both DataGridView2 and the array. The array is then
' written back over the CSV, by Button17_sub_1_and_2 itself or the same way by Button17_sub_4_3,
' and every method logs to fileNo30 and exits the application on any exception.
Imports System.IO

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

#Region "VB_Button17_sub_4_1()"
    ''' <summary>
    ''' Drives the record-range download. Each grid row whose first cell, read as a number, lies
    ''' between jpg_set_rec_start and jpg_set_rec_end inclusive is passed to Button17_sub_4_2
    ''' through the shared field jpg_set_rec.
    ''' </summary>
    Private Sub Button17_sub_4_1()
        PrintLine(fileNo30, "       Private Sub Button17_sub_4_1()")
        Try

            ' Val reads only leading digits, so a blank or non-numeric bound or cell counts as 0.
            ' For example, bounds "5" and "8" select rows whose first cell is 5, 6, 7 or 8.
            ttmp1 = Trim(jpg_set_rec_start)
            ttmp2 = Trim(jpg_set_rec_end)

            ' Using Rows.Count - 2 as the upper bound leaves the grid's last row out of the loop.
            ' With 10 rows, i runs from 0 to 8.
            fp = DataGridView2.Rows.Count - 2
            For i As Int32 = 0 To fp

                ttmp = DataGridView2.Rows(i).Cells(0).Value.ToString
                ' jpg_set_rec is set before trimming. Button17_sub_4_2 compares it through Val,
                ' which ignores blanks, so the untrimmed text still matches.
                jpg_set_rec = ttmp
                ttmp = Trim(ttmp)
                If Val(ttmp1) <= Val(ttmp) And Val(ttmp) <= Val(ttmp2) Then

                    ' Each call rescans the whole URL file for this one record, so a range of n
                    ' rows reads the file n times.
                    Button17_sub_4_2()
                    Application.DoEvents()
                End If

                Application.DoEvents()
            Next i

        Catch ex As Exception
            ' Any failure ends the whole application rather than only this row, and that includes
            ' a row whose first cell is empty, because .Value.ToString throws in that case.
            PrintLine(fileNo30, "Form3.vb_Button17_sub_4_1()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button17_sub_4_1()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub
#End Region

#Region "VB_Button17_sub_4_2()"
    ''' <summary>
    ''' Downloads the jpg for every URL-file line whose record number equals jpg_set_rec. A line is
    ''' skipped when its record is already marked "*" in grid column 11, when the link is an e-card,
    ''' or when the jpg is already on disk.
    ''' </summary>
    Private Sub Button17_sub_4_2()
        PrintLine(fileNo30, "       Private Sub Button17_sub_4_2()")
        Try

            ' Each line holds a record number, a name field used for the saved file and the card
            ' link, separated by commas. Only these first three fields are read.
            fileName = strPath_htm_jpg & login_ID_ & "\jpg\Archive_all_jpg_url.txt"
            If (File.Exists(fileName) = False) Then
                PrintLine(fileNo30, "              fileName : " & fileName & "　無し")
            Else

                Using r As StreamReader = New StreamReader(fileName, System.Text.Encoding.Default)
                    While r.Peek <> -1
                        ttmp = r.ReadLine()

                        Dim tmps3() As String = Split(ttmp, ",")
                        tmp_set_rec = Trim(tmps3(0))
                        ' Lines for other records jump to Line_06, past the 2-second pause, so
                        ' only matching lines cost waiting time.
                        If Val(tmp_set_rec) <> Val(jpg_set_rec) Then GoTo Line_06

                        ' Record number n maps to grid row n - 1 and array row n - 1. The URL
                        ' file's numbering therefore has to start at 1 and follow the archive's
                        ' row order.
                        Dim recno As Integer = CInt(Val(tmp_set_rec))

                        buf11 = DataGridView2.Item(11, recno - 1).Value
                        ' A "*" in column 11 means this record's jpg was already fetched, so the
                        ' line is skipped without any pause.
                        If Trim(buf11) = "*" Then
                            GoTo Line_06
                        End If

                        buf = tmps3(2)

                        If InStr(buf, "PaideQSLPage.cfm") > 0 Then
                            'イーカードをスキップする
                        Else

                            ' The month comes from the link's QSODate parameter.
                            ' "QSODate=2013%2D06%2D15" splits on %2D, an encoded hyphen, into
                            ' 2013, 06 and 15, giving tmp_yyyy_mm "2013_06". A link without
                            ' QSODate= throws here, and the Catch then exits the program.
                            Dim tmps4() As String = Split(buf, "QSODate=")
                            Dim tmps5() As String = Split(tmps4(1), "%2D")
                            buf3 = tmps5(0) & "_" & tmps5(1)
                            tmp_yyyy_mm = Trim(buf3)

                            ' The name field becomes a file name: plain slashes, encoded slashes
                            ' and encoded hyphens all become "-", and encoded colons are dropped.
                            ' For example, "2013%2F06%2F15 12%3A30" becomes "2013-06-15 1230".
                            tmps3(1) = Replace(tmps3(1), "/", "-")
                            tmps3(1) = Replace(tmps3(1), "%2F", "-")
                            tmps3(1) = Replace(tmps3(1), "%2D", "-")
                            tmps3(1) = Replace(tmps3(1), "%3A", "")

                            saveFileName = strPath_htm_jpg & login_ID_ & "\jpg\" & tmps3(1) & ".jpg"

                            ' When the jpg already exists the download is skipped, but control
                            ' still passes through Line_05 to the 2-second pause.
                            If File.Exists(saveFileName) = True Then
                                GoTo Line_05
                            Else

                                Application.DoEvents()

                                ' got_jpg_rec counts download attempts, not successes. Label4
                                ' shows it against need_DL_jpg_rec, which Button17_sub_1_and_2_0
                                ' computed.
                                got_jpg_rec += 1
                                Label4.Text = got_jpg_rec.ToString & " / " & need_DL_jpg_rec.ToString & "   " & tmp_set_rec & " : " & tmps3(1) & ".jpg"
                                Label4.Refresh()
                                Application.DoEvents()

                                jpg_url = tmps3(2)

                                ' The card page is first saved as an htm file in the htm
                                ' subfolder, because the image address can only be read from
                                ' inside it.
                                fileName2 = strPath_htm_jpg & login_ID_ & "\jpg\htm\" & tmps3(1) & ".htm"
                                If InStr(fileName2, ".htm") = 0 Then
                                    tmp3 = Microsoft.VisualBasic.Right(fileName2, 3)
                                    fileName2 = Replace(fileName2, tmp3, ".htm")
                                End If

                                'もう一度htmを作成し直す必要がある。
                                'なので、htmを毎回作ってこのファイルを取得する。
                                downLoadFile = "https://www.eqsl.cc/qslcard/" & jpg_url

                                PrintLine(fileNo30, "")
                                PrintLine(fileNo30, "                  downLoadFile : " & downLoadFile)
                                PrintLine(fileNo30, "                  filename2    : " & fileName2)

                                PrintLine(fileNo30, "                  URLDownloadToFile : downLoadFile , fileName2")
                                ret = URLDownloadToFile(0, downLoadFile, fileName2, 0, 0)
                                '戻り値は成功すれば”0”で失敗した場合は、エラーを返します。

                                If (File.Exists(fileName2) = False) Then
                                    PrintLine(fileNo30, "              fileName2 : " & fileName2 & "　無し")
                                Else

                                    ' The reader opens whenever the htm exists, but its lines are
                                    ' scanned only when this run's download returned 0. An htm
                                    ' left from an earlier run is therefore not parsed after a
                                    ' failed download.
                                    Dim sr7 As StreamReader = New StreamReader(fileName2, System.Text.Encoding.Default)
                                    If ret = 0 Then
                                        While sr7.Peek <> -1
                                            tmp = sr7.ReadLine()

                                            ' Quotes are removed first so that the line holding
                                            ' /CFFileServlet/ reduces to the image path. <img
                                            ' src="/CFFileServlet/x.jpg" alt="" /> becomes
                                            ' /CFFileServlet/x.jpg after the two Replace calls and
                                            ' Trim.
                                            tmp = Replace(tmp, """", "")
                                            If InStr(tmp, "/CFFileServlet/") > 0 Then
                                                tmp = Replace(tmp, "<img src=", "")
                                                tmp = Replace(tmp, "alt= />", "")
                                                tmp = Trim(tmp)
                                                buf = "http://www.eqsl.cc" & tmp
                                                saveFileName = strPath_htm_jpg & login_ID_ & "\jpg\" & tmps3(1) & ".jpg"
                                                downLoadFile = buf
                                                PrintLine(fileNo30, "")
                                                PrintLine(fileNo30, "                   downLoadFile : " & downLoadFile)
                                                PrintLine(fileNo30, "                   saveFileName : " & saveFileName)
                                                PrintLine(fileNo30, "                   URLDownloadToFile : downLoadFile , saveFileName")
                                                Ret2 = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)

                                                Application.DoEvents()
                                                ' Only a saved image marks the record. Both the grid
                                                ' and the array are updated, so the on-screen list
                                                ' matches the CSV that is written later.
                                                If Ret2 = 0 Then

                                                    jpg_fp = Val(Trim(tmps3(0))) 'DataGridView2から該当するリストを選択して取り出す
                                                    PrintLine(fileNo30, "                DataGridView2.Item(11, jpg_fp - 1).Value = *      jpg_fp - 1 : " & (jpg_fp - 1).ToString)
                                                    DataGridView2.Item(11, jpg_fp - 1).Value = "*"

                                                    ' Scrolling to jpg_fp - 3 keeps the marked row near
                                                    ' the top of the grid. For jpg_fp 10 the first
                                                    ' visible row index is 7, and the marked row, index
                                                    ' 9, is the third one shown.
                                                    If jpg_fp > 5 Then
                                                        DataGridView2.FirstDisplayedScrollingRowIndex = jpg_fp - 3
                                                    End If

                                                    DataGridView2.Refresh()
                                                    PrintLine(fileNo30, "                Archive_all_csv_ary(jpg_fp - 1, 11) = *      jpg_fp - 1 : " & (jpg_fp - 1).ToString)
                                                    Archive_all_csv_ary(jpg_fp - 1, 11) = "*"
                                                    ' A 4-second pause follows each saved image. Exit
                                                    ' While then stops scanning the htm after the first
                                                    ' image line.
                                                    Threading.Thread.Sleep(4000)
                                                    Exit While
                                                End If
                                            End If

                                            Application.DoEvents()
                                        End While
                                    End If
                                    sr7.Close() ' ファイルクローズ
                                End If

                            End If

Line_05:
                        End If
                        ' Every matching line that reaches this point, including e-cards and jpgs
                        ' already on disk, waits 2 seconds before the next line is read.
                        Threading.Thread.Sleep(2000)
                        Application.DoEvents()
Line_06:
                    End While
                    r.Close()
                End Using
            End If
        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Button17_sub_4_2()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button17_sub_4_2()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub
#End Region

#Region "VB_Button17_sub_4_3()"
    ''' <summary>
    ''' Rewrites the whole archive CSV from Archive_all_csv_ary, replacing the file's contents, so
    ''' the "*" marks set while downloading are kept.
    ''' </summary>
    Private Sub Button17_sub_4_3()
        PrintLine(fileNo30, "       Private Sub Button17_sub_4_3()")
        PrintLine(fileNo30, "                ｊｐｇ取得マークの＊を書き込む。")
        PrintLine(fileNo30, "                For i As Int32 = 0 To Archive_csv_rec - 1 : " & (Archive_csv_rec - 1).ToString)

        Try
            fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            Using sw As New StreamWriter(fileName7, False, System.Text.Encoding.Default)
                ' Only the first Archive_csv_rec rows are written. Each row joins columns 0 to 12
                ' with commas and no quoting, which matches the plain comma split used when the
                ' file was loaded; column 13 is not written here.
                For i As Int32 = 0 To Archive_csv_rec - 1
                    PrintLine(fileNo30, "                 i : " & i.ToString)
                    buf = ""
                    For j As Int32 = 0 To 11
                        buf2 = Archive_all_csv_ary(i, j)
                        buf = buf & buf2 & ","
                    Next j
                    buf2 = Archive_all_csv_ary(i, 12)
                    buf = buf & buf2
                    sw.WriteLine(buf)
                    Application.DoEvents()
                Next i
            End Using

            PrintLine(fileNo30, "                処 理 終 了")
            Label3.Text = "処 理 終 了"
            Label3.ForeColor = Color.Blue
            Application.DoEvents()
        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Button17_sub_4_3()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button17_sub_4_3()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub
#End Region

#Region "VB_Button17_sub_1_and_2_0()"
    ''' <summary>
    ''' Prepares a download run. It clears the status labels, counts the pending records for
    ''' jpg_set_yymm into need_DL_jpg_rec, and loads every CSV line into Archive_all_csv_ary.
    ''' </summary>
    Private Sub Button17_sub_1_and_2_0()
        PrintLine(fileNo30, "       Private Sub Button17_sub_1_and_2_0()")
        Try


            Label3.Text = ""
            Label4.Text = ""
            Label5.Text = ""
            Label3.Refresh()
            Label4.Refresh()
            Label5.Refresh()
            Label7.Text = ""


            fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"

            need_DL_jpg_rec = 0
            ' A missing CSV is only logged at this point. The StreamReader below then throws, and
            ' the Catch shows the message and exits.
            If (File.Exists(fileName7) = False) Then
                PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
            End If

            Using r As StreamReader = New StreamReader(fileName7, System.Text.Encoding.Default)
                While r.Peek <> -1
                    tmp = r.ReadLine()
                    Dim mytext As String = tmp
                    Dim d() As String = mytext.Split(New String() {","}, StringSplitOptions.None)
                    ' A non-empty column 11, where the "*" mark goes, means the record already has
                    ' its jpg, so it is not counted.
                    If d(11) <> "" Then GoTo Line_10
                    ' Field 2 is read by position. Characters 3 to 5 (counting from 1) go to
                    ' Month_buf before Button17_sub_0 runs. tmp1 then pairs characters 6 to 9 with
                    ' Month_tmp to form a year_month such as "2013_06", so the order of these
                    ' steps must be kept.
                    Month_buf = Mid(d(2), 3, 3)
                    Button17_sub_0()

                    tmp1 = Trim(Mid(d(2), 3 + 2 + 1, 4)) & "_" & Trim(Month_tmp)
                    ' Only records from the selected month are counted. need_DL_jpg_rec is the
                    ' total shown in Label4 during downloads.
                    If Trim(jpg_set_yymm) = tmp1 Then
                        need_DL_jpg_rec += 1
                    End If

Line_10:
                    Application.DoEvents()
                End While
                r.Close()
            End Using

            ' count_file_rec_sub receives the file name through count_file_rec_filename, and
            ' count_file_rec is read right after the call to size the array.
            count_file_rec_filename = fileName7
            count_file_rec_sub()

            ' ReDim gives rows 0 to count_file_rec + 1 and columns 0 to 13 and discards any
            ' earlier contents. It therefore has to run before any download writes marks into the
            ' array.
            ReDim Archive_all_csv_ary(count_file_rec + 1, 13)
            fp5 = 0
            Archive_csv_rec = 0
            If (File.Exists(fileName7) = False) Then
                PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
            End If

            Using r As StreamReader = New StreamReader(fileName7, System.Text.Encoding.Default)
                While r.Peek <> -1
                    tmp = r.ReadLine()
                    Dim mytext As String = tmp
                    Dim d() As String = mytext.Split(New String() {","}, StringSplitOptions.None)
                    ' Each line needs at least 13 comma-separated fields, or the index throws and
                    ' the program exits. Any fields beyond index 12 are dropped.
                    For j As Int32 = 0 To 12
                        Archive_all_csv_ary(fp5, j) = d(j)
                    Next j
                    fp5 = fp5 + 1
                    ' fp5 and Archive_csv_rec advance together. Archive_csv_rec is the row count
                    ' that both CSV writers use.
                    Archive_csv_rec = Archive_csv_rec + 1
                    Application.DoEvents()
                End While
                r.Close()
            End Using

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Button17_sub_1_and_2_0()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button17_sub_1_and_2_0()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub
#End Region

#Region "VB_Button17_sub_1_and_2()"
    ''' <summary>
    ''' Month mode downloads every card in the URL file whose QSODate month equals jpg_set_yymm and
    ''' whose jpg is not yet on disk, then rewrites the CSV with the new marks. Unlike
    ''' Button17_sub_4_2, it does not check grid column 11 and does not pause between downloads.
    ''' </summary>
    Private Sub Button17_sub_1_and_2()
        PrintLine(fileNo30, "       Private Sub Button17_sub_1_and_2()")
        Try

            'urlファイルは月の欄には、全てのｊｐｇファイルのurlが入っている。
            '取り出したｊｐｇファイルの月と一致するもの。

            fileName = strPath_htm_jpg & login_ID_ & "\jpg\Archive_all_jpg_url.txt"
            If (File.Exists(fileName) = False) Then
                PrintLine(fileNo30, "              fileName : " & fileName & "　無し")
            End If

            Using r As StreamReader = New StreamReader(fileName, System.Text.Encoding.Default)
                While r.Peek <> -1

                    ttmp = r.ReadLine()
                    ' Every line, including e-cards and lines for other months, needs at least
                    ' three fields, or the index throws.
                    Dim tmps3() As String = Split(ttmp, ",")

                    buf = tmps3(2)

                    If InStr(buf, "PaideQSLPage.cfm") > 0 Then
                        'イーカードをスキップする
                    Else

                        ' This is the same QSODate parsing as in Button17_sub_4_2. Any link other
                        ' than an e-card must contain QSODate= followed by at least two
                        ' %2D-separated parts.
                        Dim tmps4() As String = Split(buf, "QSODate=")
                        Dim tmps5() As String = Split(tmps4(1), "%2D")
                        buf3 = tmps5(0) & "_" & tmps5(1)
                        tmp_yyyy_mm = Trim(buf3)

                        'jpg_set_yymm=2013_06
                        'tmp_yyyy_mm=2013_06

                        '★★★★月が該当するもの★★★★
                        If Trim(jpg_set_yymm) = tmp_yyyy_mm Then

                            ' This is the same name normalisation as in Button17_sub_4_2, done in
                            ' a different order. The result is the same, because no replacement
                            ' can create or destroy another one's target.
                            tmps3(1) = Replace(tmps3(1), "%2F", "-")
                            tmps3(1) = Replace(tmps3(1), "%2D", "-")
                            tmps3(1) = Replace(tmps3(1), "/", "-")
                            tmps3(1) = Replace(tmps3(1), "%3A", "")

                            saveFileName = strPath_htm_jpg & login_ID_ & "\jpg\" & tmps3(1) & ".jpg"

                            ' An existing jpg is the only skip test in this method, so a card
                            ' already downloaded costs no network call.
                            If File.Exists(saveFileName) = True Then    'ｊｐｇの有無
                            Else

                                Application.DoEvents()

                                PrintLine(fileNo30, "               " & Label3.Text)

                                got_jpg_rec = got_jpg_rec + 1
                                Label4.Text = got_jpg_rec.ToString & " / " & need_DL_jpg_rec.ToString & "   " & tmps3(1) & ".jpg"
                                Label4.Refresh()
                                Application.DoEvents()
                                PrintLine(fileNo30, "                 " & Label4.Text)

                                jpg_url = tmps3(2)

                                fileName2 = strPath_htm_jpg & login_ID_ & "\jpg\htm\" & tmps3(1) & ".htm"

                                'もう一度htmを作成し直す必要がある。
                                'なので、htmを毎回作ってこのファイルを取得する。
                                downLoadFile = "https://www.eqsl.cc/qslcard/" & jpg_url

                                PrintLine(fileNo30, "                 downLoadFile : " & downLoadFile)
                                PrintLine(fileNo30, "                 fileName2    : " & fileName2)

                                PrintLine(fileNo30, "                 URLDownloadToFile : downLoadFile , fileName2")
                                ret = URLDownloadToFile(0, downLoadFile, fileName2, 0, 0)
                                '戻り値は成功すれば”0”で失敗した場合は、エラーを返します。

                                If (File.Exists(fileName2) = False) Then
                                    PrintLine(fileNo30, "              fileName2 : " & fileName2 & "　無し")
                                End If

                                ' The htm is read only when its download succeeded.
                                If ret = 0 Then
                                    Dim sr7 As StreamReader = New StreamReader(fileName2, System.Text.Encoding.Default)
                                    While sr7.Peek <> -1
                                        tmp = sr7.ReadLine()

                                        tmp = Replace(tmp, """", "")
                                        If InStr(tmp, "/CFFileServlet/") > 0 Then
                                            tmp = Replace(tmp, "<img src=", "")
                                            tmp = Replace(tmp, "alt= />", "")
                                            tmp = Trim(tmp)
                                            ' The image address here is built with https, whereas
                                            ' Button17_sub_4_2 builds it with http.
                                            buf = "https://www.eqsl.cc" & tmp

                                            ' Label4 is overwritten with just the file name, and
                                            ' the log line below prints that label text as
                                            ' saveFileName.
                                            Label4.Text = tmps3(1) & ".jpg"
                                            Label4.Refresh()
                                            Application.DoEvents()

                                            downLoadFile = buf

                                            PrintLine(fileNo30, "")
                                            PrintLine(fileNo30, "                  downLoadFile : " & downLoadFile)
                                            PrintLine(fileNo30, "                  saveFileName : " & Label4.Text)
                                            PrintLine(fileNo30, "                  URLDownloadToFile : downLoadFile , saveFileName")
                                            Ret2 = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)

                                            ' As in Button17_sub_4_2, only a saved image puts "*"
                                            ' in grid column 11 and array column 11, and the first
                                            ' image line ends the scan of the htm.
                                            If Ret2 = 0 Then

                                                jpg_fp = Val(Trim(tmps3(0))) 'DataGridView2から該当するリストを選択して取り出す
                                                PrintLine(fileNo30, "                DataGridView2.Item(11, jpg_fp - 1).Value = *      jpg_fp - 1 : " & (jpg_fp - 1).ToString)
                                                DataGridView2.Item(11, jpg_fp - 1).Value = "*"

                                                Application.DoEvents()
                                                If jpg_fp > 5 Then
                                                    DataGridView2.FirstDisplayedScrollingRowIndex = jpg_fp - 3
                                                End If
                                                DataGridView2.Refresh()
                                                PrintLine(fileNo30, "                Archive_all_csv_ary(jpg_fp - 1, 11) = *      jpg_fp - 1 : " & (jpg_fp - 1).ToString)
                                                Archive_all_csv_ary(jpg_fp - 1, 11) = "*"

                                                Exit While
                                            End If
                                        End If

                                        Application.DoEvents()
                                    End While
                                    sr7.Close() ' ファイルクローズ
                                End If

                            End If

                        End If

                    End If
                    Application.DoEvents()
                End While

                r.Close()
            End Using

            PrintLine(fileNo30, "                ｊｐｇ取得マークの＊を書き込む。")
            PrintLine(fileNo30, "                For i As Int32 = 0 To Archive_csv_rec - 1 : " & (Archive_csv_rec - 1).ToString)
            ' This is the same rewrite as Button17_sub_4_3. The first Archive_csv_rec array rows,
            ' columns 0 to 12 joined by commas, replace the archive CSV's contents.
            fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            Using sw As New StreamWriter(fileName7, False, System.Text.Encoding.Default)
                For i As Int32 = 0 To Archive_csv_rec - 1
                    PrintLine(fileNo30, "                 i : " & i.ToString)
                    buf = ""
                    For j As Int32 = 0 To 11
                        buf2 = Archive_all_csv_ary(i, j)
                        buf = buf & buf2 & ","
                    Next j
                    buf2 = Archive_all_csv_ary(i, 12)
                    buf = buf & buf2
                    sw.WriteLine(buf)
                    Application.DoEvents()
                Next i
            End Using

            ' The completion text is set only after the CSV has been written. An exception earlier
            ' in the method exits the application before this label changes.
            PrintLine(fileNo30, "                処 理 終 了")
            Label3.Text = "処 理 終 了"
            Label3.ForeColor = Color.Blue
            Application.DoEvents()

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Button17_sub_1_and_2()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Button17_sub_1_and_2()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub
#End Region


End Class
