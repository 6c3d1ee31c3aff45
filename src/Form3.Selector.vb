' Fetches a month-by-month archive listing from eQSL, stores it per login, and compares it with
' the stored copy to report which months have new cards. get_Archive_Selector_sub downloads and
' parses the page into Archive_Selector_now.csv, then calls check_Archive_Selector_now_old_sub.
' That method merges the current counts with Archive_Selector.csv, writes the merged, full-new and
' added-only files, and updates the labels, menus and grid. Selector_new_2_sub later folds
' Archive_Selector_new.csv back into Archive_Selector.csv and deletes the intermediate files. The
' methods pass data through form-level fields such as fp, tmp, buf0..buf2 and the year_month_ary
' arrays. Each method logs to fileNo30, and on any exception it shows the message and ends the
' application.
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Compares the current per-month counts with the stored ones and rewrites the stored files.
    ''' Every CSV row has three fields: key "YYYY_MM", the count carried from the stored file, and
    ''' the count just downloaded. Expects Archive_Selector_now.csv to have been written by
    ''' get_Archive_Selector_sub.
    ''' </summary>
    Private Sub check_Archive_Selector_now_old_sub()
        PrintLine(fileNo30, "       Private Sub check_Archive_Selector_now_old_sub()")
        Try
            Dim cnta As Integer = 0
            Dim cntb As Integer = 0
            Dim cntc As Integer = 0

            ' On first use there is no stored file, so a one-row file in the same three-field
            ' layout is created. The merge below then treats every downloaded month as unseen.
            fileName2 = strPath_set + login_ID_ + "\Archive\Archive_Selector.csv"
            If System.IO.File.Exists(fileName2) = False Then
                FileOpen(fileNo2, fileName2, OpenMode.Output)
                PrintLine(fileNo2, "2010,0,0")
                FileClose(fileNo2)
            Else
                If System.IO.File.Exists(fileName2) = False Then
                    PrintLine(fileNo30, "              fileName2 : " + fileName2 + "　無し")
                End If
                Dim sr As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)
                fp = 0

                ' Each line must have at least three comma fields, or indexing stArrayData throws
                ' and the catch ends the program. fp ends as the number of stored rows.
                While sr.Peek() <> -1
                    tmp = sr.ReadLine()
                    Dim stArrayData As String() = tmp.Split(New String() {","}, StringSplitOptions.None)
                    buf0 = stArrayData(0)
                    buf1 = stArrayData(1)
                    buf2 = stArrayData(2)

                    year_month_ary_old(fp, 0) = buf0
                    year_month_ary_old(fp, 1) = buf1
                    year_month_ary_old(fp, 2) = buf2
                    fp = fp + 1
                End While
                sr.Close()
            End If

            fileName2 = strPath_set + login_ID_ + "\Archive\Archive_Selector_now.csv"
            ' A missing file is only logged here; the StreamReader below then throws, and the
            ' catch block reports the error and exits.
            If System.IO.File.Exists(fileName2) = False Then
                PrintLine(fileNo30, "              fileName2 : " + fileName2 + "　無し")
            End If
            Using sr As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)
                fp = 0
                While sr.Peek() <> -1
                    tmp = sr.ReadLine()
                    Dim stArrayData As String() = tmp.Split(New String() {","}, StringSplitOptions.None)
                    now_0 = stArrayData(0)
                    now_1 = stArrayData(1)
                    now_2 = stArrayData(2)
                    year_month_ary_now(fp, 0) = now_0
                    year_month_ary_now(fp, 1) = now_1
                    year_month_ary_now(fp, 2) = now_2
                    fp = fp + 1
                End While
                sr.Close()
            End Using


            ' Builds one row per month from 1950_01 to 2030_12, which is 81 years × 12 = 972 rows
            ' with both counts "0". Right("0" & month, 2) pads single digits, e.g. 3 → "03", while
            ' 12 → "012" → "12".
            fp = 0
            For year As Integer = 1950 To 2030
                For month As Integer = 1 To 12
                    buf = Convert.ToString(month)
                    buf = Microsoft.VisualBasic.Right("0" & buf, 2)
                    year_month_ary_new(fp, 0) = Convert.ToString(year) + "_" & buf
                    year_month_ary_new(fp, 1) = "0"
                    year_month_ary_new(fp, 2) = "0"
                    fp = fp + 1
                Next
            Next

            ' For each built month, copies column 1 from the first stored row with the same key.
            ' Months with no match keep "0".
            For fpa As Integer = 0 To year_month_ary_rec
                For fpb As Integer = 0 To year_month_ary_rec
                    If year_month_ary_new(fpa, 0) = year_month_ary_old(fpb, 0) Then
                        year_month_ary_new(fpa, 1) = year_month_ary_old(fpb, 1)
                        Exit For
                    End If
                Next
            Next

            ' Copies column 2 in the same way, but from the downloaded rows.
            For fpa As Integer = 0 To year_month_ary_rec
                For fpb As Integer = 0 To year_month_ary_rec
                    If year_month_ary_new(fpa, 0) = year_month_ary_now(fpb, 0) Then
                        year_month_ary_new(fpa, 2) = year_month_ary_now(fpb, 2)
                        Exit For
                    End If
                Next
            Next

            ' Three outputs are opened together: the stored file is overwritten,
            ' Archive_Selector_new.csv holds the same full result for the next run, and
            ' new_add_Archive_Selector.csv receives only the months that changed.
            fileName3 = strPath_set + login_ID_ + "\Archive\Archive_Selector.csv"
            FileOpen(fileNo3, fileName3, OpenMode.Output)

            new_add_Archive_Selector_csv_flag = 0

            fileName5 = strPath_set + login_ID_ + "\Archive\Archive_Selector_new.csv"
            FileOpen(fileNo5, fileName5, OpenMode.Output)

            fileName6 = strPath_set + login_ID_ + "\Archive\new_add_Archive_Selector.csv"
            FileOpen(fileNo6, fileName6, OpenMode.Output)

            new_add_Archive_Selector_csv_flag = 0

            ' For every downloaded month, searches the stored rows by key. Only the first match is
            ' used, and iFind1 records whether one was found.
            For now_a As Integer = 0 To year_month_ary_rec
                now_0 = year_month_ary_now(now_a, 0)
                now_1 = year_month_ary_now(now_a, 1)
                now_2 = year_month_ary_now(now_a, 2)
                iFind1 = 0
                For old_a As Integer = 0 To year_month_ary_rec
                    old_0 = year_month_ary_old(old_a, 0)
                    old_1 = year_month_ary_old(old_a, 1)
                    old_2 = year_month_ary_old(old_a, 2)
                    If now_0 = old_0 Then
                        ' Rows written by get_Archive_Selector_sub always carry "0" in field 1, so
                        ' this test in effect keeps months whose downloaded count is above zero.
                        ' Months with a zero count are dropped from all three files.
                        If Val(now_1) + Val(now_2) > 0 Then
                            PrintLine(fileNo3, now_0 + "," + old_1 + "," + now_2)
                            PrintLine(fileNo5, now_0 + "," + old_1 + "," + now_2)  ' 追加後の全データをファイル保存し、次回起動の際使われる。
                            ' A month counts as an addition when the stored count differs from the
                            ' downloaded one. Example: stored "2015_03,10,…" and downloaded
                            ' "2015_03,0,12" write "2015_03,10,12" to all three files and increase
                            ' the counter. If the stored value were 12, only the first two files
                            ' would get the row.
                            If old_1 <> now_2 Then
                                PrintLine(fileNo6, now_0 + "," + old_1 + "," + now_2)  ' 今回起動の際追加された分だけのデータをファイル保存する。
                                new_add_Archive_Selector_csv_flag = new_add_Archive_Selector_csv_flag + 1
                            End If

                        End If
                        iFind1 = 1
                        Exit For
                    End If
                Next

                ' A month absent from the stored file is written with a stored count of 0. It is
                ' always counted as an addition, even when its downloaded count is 0.
                If iFind1 = 0 Then
                    PrintLine(fileNo3, now_0 + ",0," + now_2)
                    PrintLine(fileNo5, now_0 + ",0," + now_2)  ' 追加後の全データをファイル保存し、次回起動の際使われる。
                    PrintLine(fileNo6, now_0 + ",0," + now_2)  ' 今回起動の際追加された分だけのデータをファイル保存する。
                    new_add_Archive_Selector_csv_flag = new_add_Archive_Selector_csv_flag + 1
                End If
            Next
            FileClose(fileNo3)
            FileClose(fileNo5)
            FileClose(fileNo6)

            Archive_Selector_csv_File_Exists_flag = 1

            ' Any addition switches the UI to the "additions" state: the grid highlights the
            ' differing months, the label turns red, and the follow-up menu items are enabled.
            ' Otherwise the plain stored table is shown and those menus are disabled.
            If new_add_Archive_Selector_csv_flag > 0 Then
                disp_Archive_Selector_new_sub()
                Label7.ForeColor = Color.Red
                tuika_msg_sub()
                TuikaToolStripMenuItem.Enabled = True
                Archive_tuika_ari = 1
                Label7.Text = "追 加 あ り"
                PrintLine(fileNo30, "            Label7.Text : " + Label7.Text + "   #####")
                OnlyAddhtmGetToolStripMenuItem1.Enabled = True
                MatchToolStripMenuItem.Enabled = True
            Else
                disp_Archive_Selector_sub()
                OnlyAddhtmGetToolStripMenuItem1.Enabled = False
                Label7.Text = "新規追加無し"
                PrintLine(fileNo30, "            Label7.Text : " + Label7.Text + "   #####")
                Archive_tuika_ari = 0
                Label7.ForeColor = Color.Green
                MatchToolStripMenuItem.Enabled = False
            End If

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_get_Archive_Selector_old_sub()" + vbCrLf + ex.Message)
            MessageBox.Show("Form3.vb_get_Archive_Selector_old_sub()" + vbCrLf + ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Shows a message box telling the user which menu action to run next. Only tmp1, tmp3, tmp4
    ''' and tmp6 make up the text that is shown.
    ''' </summary>
    Private Sub tuika_msg_sub()
        PrintLine(fileNo30, "       Private Sub tuika_msg_sub()")
        Try
            tmp1 = "Archive Selector に追加があります。" + vbCrLf
            tmp2 = vbCrLf
            tmp3 = "メニュー [ ｈｔｍｌ] 内の下記の操作を実行して下さい。" + vbCrLf
            tmp4 = vbCrLf
            tmp5 = vbCrLf
            tmp6 = "[ 追加分のみの ｈｔｍ 取得 ] " + vbCrLf
            tmp7 = "[ Archive.csv の作成 ] " + vbCrLf
            tmp8 = "[ Archive.csv の表示 ] " + vbCrLf
            tmp9 = "[ 追加分のみの行の色付け ] "

            tmp = tmp1 + tmp3 + tmp4 + tmp6

            MessageBox.Show(tmp)

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_tuika_msg_sub()" + vbCrLf + ex.Message)
            MessageBox.Show("Form3.vb_tuika_msg_sub()" + vbCrLf + ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Loads Archive_Selector_new.csv into a three-column DataTable and binds it to the grid. It
    ''' then paints each month whose two counts differ in yellow and scrolls to the first such
    ''' month.
    ''' </summary>
    Private Sub disp_Archive_Selector_new_sub()
        PrintLine(fileNo30, "       Private Sub disp_Archive_Selector_new_sub()")
        Try
            fileName = strPath_set + login_ID_ + "\Archive\Archive_Selector_new.csv"

            DataGridView1.RowTemplate.HeaderCell = New dgvRowHeaderCell
            DataGridView1.RowHeadersVisible = False
            DataGridView1.ColumnHeadersVisible = False

            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None ' ヘッダも含めて幅の自動調節を禁止
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None ' ヘッダも含めて高さの自動調節を禁止
            DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing ' ヘッダの高さを変更禁止
            DataGridView1.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing ' ヘッダの幅を変更禁止

            DGVClear(DataGridView1)
            DataGridView1.DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 9)

            For Index As Integer = 0 To DataGridView1.ColumnCount - 1
                DataGridView1.Columns(Index).HeaderCell = New dgvColumnHeaderCell
            Next
            DataGridView1.RowHeadersVisible = False

            Dim dt As DataTable = New DataTable()

            Dim header As String = "YYYY_MM" & "," & "Got" & "," & "New"
            Dim headers As String() = header.Split(","c)
            For i As Integer = 0 To 2
                dt.Columns.Add(New DataColumn(" " + headers(i), GetType(String)))
            Next


            ' The file is parsed as comma-delimited UTF-8. Any fields after the third are ignored,
            ' and a short line leaves its remaining cells empty.
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(fileName, System.Text.Encoding.GetEncoding("UTF-8"))
                parser.TextFieldType = FieldType.Delimited
                parser.SetDelimiters(",")


                Dim readLine As Long = 1
                Dim currentFields As String()
                Dim dr As DataRow
                Dim counter As Integer
                Do While Not parser.EndOfData
                    currentFields = parser.ReadFields()
                    counter = 0
                    dr = dt.NewRow()
                    For Each field As String In currentFields
                        If counter = 3 Then
                            Exit For
                        End If
                        ' Every stored value gets a leading space. Both count cells carry the same
                        ' prefix, so the comparison below still works on the digits.
                        dr.Item(counter) = " " & field
                        counter += 1
                    Next
                    dt.Rows.Add(dr)
                    readLine += 1
                Loop
            End Using

            DataGridView1.DataSource = dt
            DataGridView1.AutoResizeColumns()
            DataGridView1.Columns(0).Width = 70
            DataGridView1.Columns(1).Width = 40
            DataGridView1.Columns(2).Width = 40

            ' fp3 keeps the index of the first differing row, and fp2 makes sure only that first
            ' one is recorded.
            fp = DataGridView1.Rows.Count - 1
            fp2 = 0
            fp3 = 0
            For row2 As Integer = 0 To fp
                buf1 = DataGridView1(1, row2).Value
                buf2 = DataGridView1(2, row2).Value
                If buf1 <> buf2 Then
                    If fp2 = 0 Then
                        fp3 = row2
                        fp2 = 1
                    End If
                    DataGridView1(0, row2).Style.BackColor = Color.Yellow
                    DataGridView1(1, row2).Style.BackColor = Color.Yellow
                    DataGridView1(2, row2).Style.BackColor = Color.Yellow
                End If
            Next
            ' The view scrolls so the row just above the first changed month is at the top, e.g.
            ' first change at row 40 → top row 39. When the first change is row 0, fp3 stays 0 and
            ' the view is not scrolled.
            If fp3 > 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = fp3 - 1
            End If


        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_disp_Archive_Selector_nww_sub()" + vbCrLf + ex.Message)
            MessageBox.Show("Form3.vb_disp_Archive_Selector_new_sub()" + vbCrLf + ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for a refresh. It clears the status labels, downloads the archive page to
    ''' Archive_Selector_0.htm, and extracts each month link into Archive_Selector_now.csv. It then
    ''' runs the comparison.
    ''' </summary>
    Private Sub get_Archive_Selector_sub()
        PrintLine(fileNo30, "       Private Sub get_Archive_Selector_sub()")
        Try
            Label3.Text = ""
            Label4.Text = ""
            Label5.Text = ""
            Label7.Text = ""

            saveFileName = strPath_set + login_ID_ + "\Archive\Archive_Selector_0.htm"
            downLoadFile = "https://www.eqsl.cc/qslcard/InBoxSelector.cfm?Archive=1"
            PrintLine(fileNo30, "")
            PrintLine(fileNo30, "                   downLoadFile : " + downLoadFile)
            PrintLine(fileNo30, "                   saveFileName : " + saveFileName)
            PrintLine(fileNo30, "                   URLDownloadToFile : downLoadFile , saveFileName")
            ' The result in ret is not checked here. If no file was saved, the existence check
            ' only logs it, and the StreamReader open throws into the catch.
            ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
            fileName2 = strPath_set + login_ID_ + "\Archive\Archive_Selector_now.csv"
            FileOpen(fileNo2, fileName2, OpenMode.Output)

            If System.IO.File.Exists(saveFileName) = False Then
                PrintLine(fileNo30, "              saveFileName : " + saveFileName + "　無し")
            End If

            Using sr As New System.IO.StreamReader(saveFileName, System.Text.Encoding.Default)
                fp = 0
                fp6 = 0
                While sr.Peek() <> -1
                    tmp = sr.ReadLine()
                    If InStr(tmp, "TABLE OF CONTENTS") > 0 Then
                        fp = 1
                    End If
                    ' A month entry is a line containing "LimitDateMonth=". The following line is
                    ' consumed as part of the same entry, and its tabs, "&" and "</A>" are removed
                    ' to form tmp5.
                    If InStr(tmp, "LimitDateMonth=") > 0 Then
                        tmp = Replace(tmp, """", "")
                        tmp2 = sr.ReadLine()
                        tmp3 = Replace(tmp2, vbTab, "")
                        tmp4 = Replace(tmp3, "&", "")
                        tmp5 = Replace(tmp4, "</A>", "")
                        tmp = Trim(tmp)
                        ' Splitting after the parameter name and then on ">" separates the key
                        ' from the link text. Example: "…LimitDateMonth=2015%2003>12</A>" gives
                        ' tmp_a(0) "2015%2003" → "2015_03" and tmp_a(1) "12</A" → "12", and tmp5
                        ' is appended to that text. The %20 → "_" change makes the key match the
                        ' "YYYY_MM" form used elsewhere.
                        Dim stArrayData As String() = Split(tmp, "LimitDateMonth=")
                        Dim tmp_a As String() = Split(stArrayData(1), ">")
                        tmp_a(0) = Replace(tmp_a(0), "%20", "_")
                        tmp_a(1) = Replace(tmp_a(1), "</A", "") + tmp5

                        ' Field 1 is always "0" because the downloaded data has no stored count.
                        ' The merge later fills that field from Archive_Selector.csv.
                        PrintLine(fileNo2, tmp_a(0) + ",0," + tmp_a(1))
                        ' Also records the link text in column 2 of year_month_ary for the
                        ' matching month, stopping at the first match.
                        For a As Integer = 0 To year_month_ary_rec
                            If year_month_ary(a, 0) = tmp_a(0) Then
                                year_month_ary(a, 2) = tmp_a(1)
                                Exit For
                            End If
                        Next
                    End If
                End While
                sr.Close()
            End Using

            FileClose(fileNo2)

            ' Called only after fileNo2 is closed, so the comparison reads a complete
            ' Archive_Selector_now.csv.
            check_Archive_Selector_now_old_sub()


        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_get_Archive_Selector_sub()" + vbCrLf + ex.Message)
            MessageBox.Show("Form3.vb_get_Archive_Selector_sub()" + vbCrLf + ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Displays Archive_Selector.csv, read as Shift_JIS, in the grid without parsing quotes. Each
    ''' comma field becomes a string column, and each line becomes a row.
    ''' </summary>
    Private Sub disp_Archive_Selector_sub2()
        PrintLine(fileNo30, "       Private Sub disp_Archive_Selector_sub2()")
        Try
            fileName = strPath_set + login_ID_ + "\Archive\Archive_Selector.csv"

            DataGridView1.RowTemplate.HeaderCell = New dgvRowHeaderCell
            DataGridView1.RowHeadersVisible = False
            DataGridView1.ColumnHeadersVisible = False

            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None ' ヘッダも含めて幅の自動調節を禁止
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None ' ヘッダも含めて高さの自動調節を禁止
            DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing ' ヘッダの高さを変更禁止
            DataGridView1.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing ' ヘッダの幅を変更禁止

            DGVClear(DataGridView1)

            DataGridView1.DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 9)

            If DataGridView1.Rows.Count > 2 Then
                DataGridView1.Columns.Clear()
                DataGridView1.DataSource = Nothing
                DataGridView1.Refresh()
            End If

            ' wid has indexes 0 to 3, so a fourth column gets width 0. A file with a fifth field
            ' would make the width loop raise IndexOutOfRange and end in the catch.
            Dim wid(3) As Integer
            wid(0) = 70
            wid(1) = 40
            wid(2) = 40

            DataGridView1.RowHeadersVisible = False

            Dim Start_Time As DateTime = Now()

            Dim ds As New DataSet
            Dim dt As DataTable
            dt = ds.Tables.Add()

            Dim colcnt As Integer
            Dim line As String
            Dim tmp0 As String()

            line = fileName
            Using sr As New System.IO.StreamReader(line, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
                While sr.Peek() <> -1
                    colcnt += 1
                    buf = sr.ReadLine
                    tmp0 = Split(buf, ",")
                    Dim j As Integer
                    ' Columns are added once, unnamed (the headers are hidden); each line is a row.
                    For j = dt.Columns.Count To UBound(tmp0)
                        dt.Columns.Add("", System.Type.GetType("System.String"))
                    Next
                    dt.Rows.Add(tmp0)
                End While
            End Using

            DataGridView1.DataSource = dt

            ' Keeps the first data row visible while scrolling. An empty file leaves no Rows(0),
            ' and the resulting exception ends the program through the catch.
            DataGridView1.Rows(0).Frozen = True

            For Index As Integer = 0 To DataGridView1.Columns.Count - 1
                DataGridView1.Columns(Index).Width = wid(Index)
            Next

            Dim end_Time As DateTime = Now()

            ' Reports how long the load and bind took, in seconds.
            MessageBox.Show(end_Time.Subtract(Start_Time).TotalSeconds() & " 秒かかりました。")

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_disp_Archive_Selector_sub2()" + vbCrLf + ex.Message)
            MessageBox.Show("Form3.vb_disp_Archive_Selector_sub2()" + vbCrLf + ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Promotes the full merged result to the stored file. Each line of Archive_Selector_new.csv
    ''' needs at least three fields.
    ''' </summary>
    Public Sub Selector_new_2_sub()
        PrintLine(fileNo30, "       Public Sub Selector_new_2_sub()")
        Try
            fileName2 = strPath_set + login_ID_ + "\Archive\Archive_Selector_new.csv"
            If System.IO.File.Exists(fileName2) = False Then
                PrintLine(fileNo30, "              fileName2 : " + fileName2 + "　無し")
            End If
            Using sr As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)
                fp = 0
                While sr.Peek() <> -1
                    tmp = sr.ReadLine()
                    Dim stArrayData As String() = Split(tmp, ",")
                    buf0 = stArrayData(0)
                    buf1 = stArrayData(1)
                    buf2 = stArrayData(2)
                    year_month_ary_new(fp, 0) = buf0
                    year_month_ary_new(fp, 1) = buf1
                    year_month_ary_new(fp, 2) = buf2
                    fp = fp + 1
                End While
                sr.Close()
            End Using

            fileName3 = strPath_set + login_ID_ + "\Archive\Archive_Selector.csv"
            FileOpen(fileNo3, fileName3, OpenMode.Output)

            ' Loops over exactly the fp rows just read. The downloaded count (column 2) is written
            ' into both count fields, so the next comparison sees these months as unchanged.
            For now_a As Integer = 0 To fp - 1

                buf1 = year_month_ary_new(now_a, 0)
                buf2 = year_month_ary_new(now_a, 2)
                buf3 = year_month_ary_new(now_a, 2)

                ' Months whose count is zero are left out of the stored file.
                If Val(buf2) + Val(buf3) > 0 Then
                    PrintLine(fileNo3, buf1 + "," + buf2 + "," + buf3)
                End If

            Next
            FileClose(fileNo3)

            Archive_Selector_csv_File_Exists_flag = 1

            ' Removing both intermediate files means a later run starts again from the rewritten
            ' Archive_Selector.csv.
            If System.IO.File.Exists(strPath_set + login_ID_ + "\Archive\Archive_Selector_new.csv") = True Then
                Dim fileInfo As New System.IO.FileInfo(strPath_set + login_ID_ + "\Archive\Archive_Selector_new.csv")
                fileInfo.Delete()
            End If
            If System.IO.File.Exists(strPath_set + login_ID_ + "\Archive\new_add_Archive_Selector.csv") = True Then
                Dim fileInfo As New System.IO.FileInfo(strPath_set + login_ID_ + "\Archive\new_add_Archive_Selector.csv")
                fileInfo.Delete()
            End If

        Catch ex As Exception
            MessageBox.Show("Form3.vb_Selector_new_2_sub()" + vbCrLf + ex.Message)
            Application.Exit()
        End Try
    End Sub

End Class
