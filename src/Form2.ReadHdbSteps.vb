' Turns one record of the hdb log file into CSV lines, rewrites the dates of an archive CSV, and
' shows a CSV file in DataGridView1. A record goes from Button12_sub_1, which decides whether it
' is written, to Button12_sub_1_2, which turns its date into the number fp_s, to Button12_sub_2,
' which writes the cleaned line to fileNo4 and fileNo5. The methods pass data through shared form
' fields (rd, tmp0–tmp7, buf, readbuffer and the file numbers) rather than parameters, so the
' order of calls matters. For example, hdb_DateTime_check_sub reads whatever tmp0 to tmp2 hold
' from the last field reads. Most errors are logged to fileNo30, shown in a message box, and end
' the application.
Imports System.IO
Imports System.Text

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decides whether record read_hdb_recno is passed to Button12_sub_1_2 by looking for "%/" plus
    ''' a callsign in the uppercased fields 13 and 14. Which fields are searched and which callsign
    ''' is sought depend on idou_saki.
    ''' </summary>
    Private Sub Button12_sub_1()
        PrintLine(fileNo30, "      Private Sub Button12_sub_1()")
        Try
            Label1.Text = "11 / 14"
            Label1.Refresh()
            PrintLine(fileNo30, "　  " + Label1.Text)
            Dim JA_cnt As Integer = 0
            PrintLine(fileNo30, "             rd = THW_read(Th1, read_hdb_recno, 2) : " + read_hdb_recno.ToString)
            PrintLine(fileNo40, "             rd = THW_read(Th1, read_hdb_recno, 2) : " + read_hdb_recno.ToString)
            ' The result is kept in rd, which hdb_DateTime_check_sub later prints. The
            ' THWVB_ReadBuffer calls that follow read numbered fields through Th1 into readbuffer
            ' after this read.
            rd = THW_read(Th1, read_hdb_recno, 2)
            If idou_saki = "Rmks1" Or idou_saki = "Rmks2" Then
                ' When login_ID has no "/", the Rmks branch does nothing, so Button12_sub_1_2 is
                ' not called and no line is written for this record.
                If InStr(login_ID, "/") > 0 Then    'すでにコ-ルサイン併記になっているときの処理
                    THWVB_ReadBuffer(readbuffer, 1000, Th1, 13)
                    tmp1 = readbuffer.ToString
                    bbuf1 = UCase(tmp1)
                    THWVB_ReadBuffer(readbuffer, 1000, Th1, 14)
                    tmp1 = readbuffer.ToString
                    bbuf2 = UCase(tmp1)
                    buf2 = UCase(idousaki_Call)
                    ' Here Button12_sub_1_2 runs only when the chosen field already contains "%/"
                    ' plus idousaki_Call. For example, idou_saki "Rmks1", idousaki_Call "abc" and
                    ' field 13 "QSL %/ABC" give a match, and the record is written.
                    If idou_saki = "Rmks1" Then
                        THWVB_ReadBuffer(readbuffer, 1000, Th1, 13)
                        tmp1 = readbuffer.ToString
                        buf1 = UCase(tmp1)
                        If InStr(buf1, "%/" + buf2) > 0 Then   'すでにコ-ルサイン併記になっている
                            PrintLine(fileNo30, "      Private Sub Button12_sub_1_2()-1")
                            PrintLine(fileNo40, "      Private Sub Button12_sub_1_2()-1")
                            Button12_sub_1_2()
                        End If
                    End If
                    If idou_saki = "Rmks2" Then
                        THWVB_ReadBuffer(readbuffer, 1000, Th1, 14)
                        tmp1 = readbuffer.ToString
                        buf1 = UCase(tmp1)
                        If InStr(buf1, "%/" + buf2) > 0 Then   'すでにコ-ルサイン併記になっている
                            PrintLine(fileNo30, "      Private Sub Button12_sub_1_2()-2")
                            PrintLine(fileNo40, "      Private Sub Button12_sub_1_2()-2")
                            Button12_sub_1_2()
                        End If
                    End If
                End If
            Else        'idou_saki = "Rmks1" Or idou_saki = "Rmks2" Then
                ' Counts the non-empty entries of login_ID_Sub_Callsign_ary(1 to login_ID_kazu)
                ' that appear after "%/" anywhere in fields 13 and 14, joined by a space.
                JA_cnt = 0
                fp = 12
                For i As Integer = 1 To login_ID_kazu
                    bbuf = login_ID_Sub_Callsign_ary(i)
                    If bbuf <> "" Then
                        THWVB_ReadBuffer(readbuffer, 1000, Th1, 13)
                        tmp1 = readbuffer.ToString
                        buf1 = UCase(tmp1)
                        THWVB_ReadBuffer(readbuffer, 1000, Th1, 14)
                        tmp1 = readbuffer.ToString
                        buf2 = UCase(tmp1)
                        buf3 = buf1 + " " + buf2
                        If InStr(buf3, "%/" + bbuf) > 0 Then JA_cnt = JA_cnt + 1    'すでにコ-ルサイン併記になっている
                    End If
                    ' Lets queued UI events run between entries while the loop is going.
                    Application.DoEvents()
                Next
                ' With login_ID_kazu at zero, or with every entry empty, JA_cnt stays 0 and the
                ' record is written.
                If JA_cnt = 0 Then 'すでにコ-ルサインを併記してある場合は追加しない
                    PrintLine(fileNo30, "      Private Sub Button12_sub_1_2()-3")
                    PrintLine(fileNo40, "      Private Sub Button12_sub_1_2()-3")
                    Button12_sub_1_2()
                End If
            End If
        Catch ex As Exception
            ' Button12_sub_1_2 has no handler of its own, so its errors, such as a failed read,
            ' end here as well.
            PrintLine(fileNo30, "Form2.vb_Button12_sub_1()" + Chr(13) + Chr(10) + ex.Message)
            MessageBox.Show("Form2.vb_Button12_sub_1()" + Chr(13) + Chr(10) + ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the record, keeps fields 1 to 3 in tmp0, tmp1 and tmp2, turns the two-digit-year
    ''' date into the number fp_s, then writes the record through Button12_sub_2.
    ''' </summary>
    Private Sub Button12_sub_1_2()
        PrintLine(fileNo30, "      Private Sub Button12_sub_1_2()")
        PrintLine(fileNo40, "      Private Sub Button12_sub_1_2()")
        Label1.Text = "12 / 14"
        PrintLine(fileNo30, "　  " + Label1.Text)
        rd = THW_read(Th1, read_hdb_recno, 2)
        THWVB_ReadBuffer(readbuffer, 1000, Th1, 1)
        tmp0 = readbuffer.ToString
        THWVB_ReadBuffer(readbuffer, 1000, Th1, 2)
        tmp1 = readbuffer.ToString
        THWVB_ReadBuffer(readbuffer, 1000, Th1, 3)
        tmp2 = readbuffer.ToString
        PrintLine(fileNo30, "          tmp1 &  tmp2 : " + tmp1 + "  " + tmp2)
        ' A year above 50 gets "19" and any other gets "20". For example, "46/02/16" becomes
        ' "19460216" and fp_s 19460216, "23/05/01" gives 20230501, and a non-numeric start has Val
        ' 0 and so gets "20".
        fp4 = Val(Microsoft.VisualBasic.Left(tmp1, 2))
        If fp4 > 50 Then
            tmp1 = "19" + tmp1
        Else
            tmp1 = "20" + tmp1
        End If
        buf2 = Microsoft.VisualBasic.Replace(tmp1, "/", "")            '19460216   yyyymmdd
        fp_s = Val(buf2)
        Button12_sub_2()
    End Sub

    Private Sub Button12_sub_2()
        PrintLine(fileNo30, "      Private Sub Button12_sub_2()")
        PrintLine(fileNo40, "      Private Sub Button12_sub_2()")
        Try
            rd = THW_read(Th1, read_hdb_recno, 2)
            ' The record number is right-aligned in seven characters, so 42 becomes "     42,";
            ' longer numbers keep only their last seven digits.
            buf = Microsoft.VisualBasic.Right("       " & read_hdb_recno, 7) + ","
            PrintLine(fileNo30, "           buf : " + buf)

            tmp2 = ""
            ' Fields 1 to 14 are cleaned so that each stays one CSV column on one line: line
            ' breaks are dropped, double quotes become single quotes and commas become periods.
            ' "MFSK" is rewritten as "FT4" in any field, not only the mode.
            For i As Integer = 1 To 14
                THWVB_ReadBuffer(readbuffer, 1000, Th1, i)
                tmp = readbuffer.ToString
                tmp = Microsoft.VisualBasic.Replace(tmp, Chr(13) + Chr(10), "")
                tmp = Microsoft.VisualBasic.Replace(tmp, Chr(13), "")
                tmp = Microsoft.VisualBasic.Replace(tmp, Chr(10), "")
                tmp = Microsoft.VisualBasic.Replace(tmp, Chr(34), "'")   'ダブルクォーテーション→シングルクォーテーション
                tmp = Microsoft.VisualBasic.Replace(tmp, ",", ".")
                tmp = Microsoft.VisualBasic.Replace(tmp, "MFSK", "FT4")
                buf = buf + tmp + ","
                If i = 1 Then            'Callsign
                    tmp2 = tmp
                End If
            Next
            ' Field 16 is appended without cleaning, and ", ," adds a blank column and an empty
            ' column, giving 18 columns: number, 14 fields, field 16, " " and "".
            THWVB_ReadBuffer(readbuffer, 1000, Th1, 16)
            tmp = readbuffer.ToString
            buf = buf + tmp + ", ,"

            PrintLine(fileNo30, "               buf : " + buf)

            ' The fileNo4 copy gets an extra " " column, making 19 columns, while fileNo5 gets the
            ' 18-column line.
            PrintLine(fileNo4, buf + ", ")
            PrintLine(fileNo5, buf)

            ' This applies to a callsign containing "/". When the option is "yes" and
            ' Check_JA_or_DX_sub, run with calls_chk set to the part before the first "/", leaves
            ' MyCheck_str as "ja", fileNo4 gets a second line with the callsign cut to that part
            ' and "+" as its last column. Replace changes every occurrence in the line, so "ABC/1"
            ' in the remarks also becomes "ABC".
            If InStr(tmp2, "/") > 0 Then
                If ja_check_Remove_slash_from_callsign = "yes" Then
                    Dim Words2() As String
                    Dim strWord2() As String = {"/"}

                    Dim tmp0, tmp01, tmp1, strFileName17 As String
                    MyCheck_str_left = ""
                    MyCheck_str_right = ""
                    MyCheck_str = ""

                    Words2 = tmp2.Split(strWord2, StringSplitOptions.None)
                    calls_chk = Words2(0)
                    Check_JA_or_DX_sub()
                    If MyCheck_str = "ja" Then MyCheck_str_left = MyCheck_str
                    If MyCheck_str_left = "ja" Then
                        buf = Microsoft.VisualBasic.Replace(buf, tmp2, Words2(0))
                        PrintLine(fileNo4, buf + ",+")
                    End If
                End If
            End If

        Catch ex As Exception
            PrintLine(fileNo30, "Form2.vb_Button12_sub_2()" + Chr(13) + Chr(10) + ex.Message)
            MessageBox.Show("Form2.vb_Button12_sub_2()" + Chr(13) + Chr(10) + ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Copies _Archive.csv to _Archive_old.csv line by line, rewriting the date in column 3. The
    ''' date is split on "-", its middle part goes through Button14_02_sub_2 (Month_buf in,
    ''' Month_tmp out), and the parts are joined in reverse order with no separators. The old file
    ''' is recreated on each call.
    ''' </summary>
    Private Sub Archive_tuika_ari_sub()
        Label1.Text = " 1 / 5"
        Label1.Refresh()
        Label4.Text = "前処理中．．．"
        Label4.Refresh()
        PrintLine(fileNo30, "　           " + Label1.Text)
        PrintLine(fileNo30, "　           " + Label4.Text)

        Dim list_tmp As New List(Of String)
        Dim All_Rowline As New List(Of String)

        Label1.Text = ""
        fileName2 = strPath_set + login_ID_ + "\Archive\" + login_ID_ + "_Archive_old.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output) '//開く
        Try
        fileName1 = strPath_set + login_ID_ + "\Archive\" + login_ID_ + "_Archive.csv"
        Using sr As New StreamReader(fileName1, Encoding.Default)
        Do Until sr.Peek() = -1
            tmp = sr.ReadLine()
            Dim Words() As String
            Dim strWord() As String = {","}
            Words = tmp.Split(strWord, StringSplitOptions.None)
            ' A line with fewer than 3 columns, or a date with fewer than 3 "-" parts, throws
            ' here; this method has no Catch, so the error goes to the caller.
            tmp2 = Words(2)

            Dim Words2() As String
            Dim strWord2() As String = {"-"}
            Words2 = tmp2.Split(strWord2, StringSplitOptions.None)
            tmp3 = Words2(0) : tmp4 = Words2(1) : tmp5 = Words2(2)
            Month_buf = tmp4 : Button14_02_sub_2() : tmp4 = Month_tmp
            ' The date "a-b-c" becomes "c" + Month_tmp + "a", and Replace swaps every occurrence
            ' of that text in the line, not only in column 3.
            tmp6 = tmp5 + tmp4 + tmp3 : tmp7 = Microsoft.VisualBasic.Replace(tmp, tmp2, tmp6)
            PrintLine(fileNo2, tmp7)

        Loop
        End Using
        Finally
        ' Runs even when a short line throws, so fileNo2 is closed before the exception reaches
        ' the caller.
        FileClose(fileNo2) '//閉じる
        End Try
        Label1.Refresh()
        PrintLine(fileNo30, "　 Archive_tuika_ari_sub() 　終了")

    End Sub

    ''' <summary>
    ''' Checks that tmp0, tmp1 and tmp2 (callsign, date and time, as left by the last field reads)
    ''' form a date-time that parses. On failure it logs and shows rd and the three values, then
    ''' exits.
    ''' </summary>
    Private Sub hdb_DateTime_check_sub()
        call_tmp = tmp0 : ymd_org = tmp1 : hhmm_org = tmp2
        ' Removes every "J" and "U" from the time, so "1234J" becomes "1234".
        hhmm_org_ = Microsoft.VisualBasic.Replace(hhmm_org, "J", "")
        hhmm_org_ = Microsoft.VisualBasic.Replace(hhmm_org_, "U", "")
        Dim s() As String = Split(tmp1, "/")
        ' Split always returns at least one element, so s(0) exists even for an empty date;
        ' Val("") is 0, which gives "20". Only yy_c is used afterwards, prefixed to the original
        ' text: "46/02/16" becomes "1946/02/16".
        If Val(s(0)) > 50 Then
            s(0) = "19" + s(0) : yy_c = "19"
        Else
            s(0) = "20" + s(0) : yy_c = "20"
        End If
        ymd_tmp = yy_c + ymd_org : ymd_hhmm_tmp = ymd_tmp + " " + hhmm_org_
        Dim dateTime_OUT_ As DateTime
        ' TryParse follows the current culture's formats. Only the failure branch does anything.
        If DateTime.TryParse(ymd_hhmm_tmp, dateTime_OUT_) Then
        Else
            tmp3 = "Hamlog.hdb DateTime エラー " + " " + rd.ToString + "," + call_tmp + "," + ymd_org + "," + hhmm_org
            PrintLine(fileNo30, tmp3)
            MessageBox.Show(tmp3)
            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' Converts hamlog_tmp2.csv into hamlog_tmp3.csv with four-digit dashed dates, loads that file
    ''' into a DataTable of 19 string columns, binds it to DataGridView1 and highlights the
    ''' callsigns of rows marked "+".
    ''' </summary>
    Private Sub disp_csv()
        PrintLine(fileNo30, "    Private Sub disp_csv()")
        Try
            Dim Dataset, cDataset As DataSet
            Dim Dtable, cDtable As DataTable
            Dim bufrow() As String
            Dim len0, len3 As Integer
            Dim len() As Integer
            Dim str, str1 As String
            Dim strbuf As String
            Dim Words1() As String
            Dim Words2() As String


            DataGridView1.Visible = False
            fileName1 = strPath_set + login_ID_ + "\hamlog_tmp2.csv"
            ' A missing file is only logged here; the StreamReader below then throws, and the
            ' Catch shows the error and exits.
            If Not System.IO.File.Exists(fileName1) Then
                PrintLine(fileNo30, fileName1 + "　がありません。")
            End If
            DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9)  'DataGridView1のフォントを設定
            DataGridView1.RowTemplate.HeaderCell = New dgvRowHeaderCell()
            ' These two lines hide the row and column headers on every call.
            DataGridView1.RowHeadersVisible = False
            DataGridView1.ColumnHeadersVisible = False
            DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.None
            DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.None
            DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing

            ' Clears the columns and data source left by an earlier call before the grid is bound
            ' again.
            If DataGridView1.Rows.Count > 2 Then
                DataGridView1.Columns.Clear()
                DataGridView1.DataSource = Nothing
                DataGridView1.Refresh()
            End If

            fileName3 = strPath_set + login_ID_ + "\hamlog_tmp3.csv"
            FileOpen(fileNo3, fileName3, OpenMode.Output) '//書き込み用に開く
            Using SR As StreamReader = New StreamReader(fileName1, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
                Do Until SR.Peek() = -1
                    tmp = SR.ReadLine
                    Words1 = tmp.Split({","}, StringSplitOptions.None)
                    ' Each line needs at least 18 columns. Columns past index 17 are dropped, and
                    ' a shorter line throws into the Catch. The date "46/02/16" becomes
                    ' "1946-02-16".
                    Words2 = Words1(2).Split({"/"}, StringSplitOptions.None)
                    tmp1 = Microsoft.VisualBasic.Left(Words2(0), 2)
                    fp = Val(tmp1)
                    If fp > 50 Then
                        Words1(2) = "19" + Words1(2)
                    Else
                        Words1(2) = "20" + Words1(2)
                    End If
                    Words1(2) = Microsoft.VisualBasic.Replace(Words1(2), "/", "-")
                    buf = ""
                    For i As Integer = 0 To 16
                        buf = buf + Words1(i) + ","
                    Next
                    buf = buf + Words1(17)
                    PrintLine(fileNo3, buf)    'ファイルへ書き込み
                Loop
                ' Closes fileNo3 so that hamlog_tmp3.csv can be read back in below.
                FileClose(fileNo3) '//ファイルをクローズ
            End Using

            Dataset = New DataSet()
            Dtable = Dataset.Tables.Add()

            str1 = fileName3
            ' ReDim len(19) gives indexes 0 to 19, and widths 0 to 18 match the 19 columns added
            ' below.
            ReDim len(19)        ' --- ReDimで配列の大きさを指定
            len(0) = 50 : len(1) = 100 : len(2) = 80 : len(3) = 50 : len(4) = 35 : len(5) = 35 : len(6) = 45 : len(7) = 40 : len(8) = 50 : len(9) = 40 : len(10) = 30
            len(11) = 80 : len(12) = 100 : len(13) = 110 : len(14) = 110 : len(15) = 35 : len(16) = 35 : len(17) = 35 : len(18) = 35

            With Dtable
                .Columns.Add("No", Type.GetType("System.String"))
                .Columns.Add("Callsign", Type.GetType("System.String"))
                .Columns.Add("Date", Type.GetType("System.String"))
                .Columns.Add("Time", Type.GetType("System.String"))
                .Columns.Add("His", Type.GetType("System.String"))
                .Columns.Add("My", Type.GetType("System.String"))
                .Columns.Add("Freq", Type.GetType("System.String"))
                .Columns.Add("Mode", Type.GetType("System.String"))
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("GL", Type.GetType("System.String"))
                .Columns.Add("QSL", Type.GetType("System.String"))
                .Columns.Add("Name", Type.GetType("System.String"))
                .Columns.Add("QTH", Type.GetType("System.String"))
                .Columns.Add("Remarks1", Type.GetType("System.String"))
                .Columns.Add("Remarks2", Type.GetType("System.String"))
                .Columns.Add("DX", Type.GetType("System.String"))
                .Columns.Add("CFM", Type.GetType("System.String"))
                .Columns.Add("New", Type.GetType("System.String"))
                .Columns.Add("add", Type.GetType("System.String"))

            End With

            ' Column headers are hidden, so the titles go in as data row 0, which is frozen below
            ' so it stays visible while scrolling.
            DataGridView1.RowHeadersVisible = False
            strbuf = "No,Callsin,Date,Time,His,My,Freq,Mode,Code,GL,QSL,Name,QTH,Rmaks1,Rmaks2,DX,CFM,New,Add"
            bufrow = Split(strbuf, ",")
            With Dtable
                .Rows.Add(bufrow)
            End With

            Using sr2 As New StreamReader(str1, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
                len0 = 0
                Do Until sr2.Peek() = -1
                    ' Rows.Add fills the columns in order from the split values. An 18-value line
                    ' leaves the last column empty, and more than 19 values make Rows.Add throw.
                    bufrow = Split(sr2.ReadLine(), ",")
                    With Dtable
                        .Rows.Add(bufrow)
                    End With
                    len0 += 1
                Loop
            End Using

            DataGridView1.DataSource = Dtable
            DataGridView1.Rows(0).Frozen = True
            ' Each column's width in pixels comes from len at the same index.
            For len3 = 0 To DataGridView1.Columns.Count - 1
                DataGridView1.Columns(len3).Width = len(len3)
            Next

            fp = DataGridView1.Rows.Count
            ' Column 17 is "New". A "+" there colors that row's Callsign cell (column 1) pink; the
            ' title row holds "New" and is never colored.
            For jj As Integer = 0 To DataGridView1.Rows.Count - 1
                buf = DataGridView1(17, jj).Value()
                If DataGridView1(17, jj).Value() = "+" Then
                    DataGridView1(1, jj).Style.BackColor = Color.Pink
                End If
            Next

            DataGridView1.Visible = True

        Catch ex As Exception
            MessageBox.Show("Form2.vb_disp_csv()" + Chr(13) + Chr(10) + ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the grid 100 px from the top, 40 px narrower and 170 px shorter than the form, with
    ''' the progress bar 10 px below it. For example, an 800×600 form gives a 760×430 grid and puts
    ''' the bar at top 540.
    ''' </summary>
    Private Sub Form2_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        With DataGridView1
            .Top = 100
            .Width = Me.Width - 40
            .Height = Me.Height - 170
        End With
        With ProgressBar1
            .Top = DataGridView1.Height + 110
            .Width = DataGridView1.Width
        End With

    End Sub
End Class
