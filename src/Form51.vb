''' <summary>
''' Reads a Hamlog .hdb log one record at a time through an external DLL, turns each record into a
''' comma-separated line, and shows such CSV files in a grid. It also pulls callsigns and QSO keys
''' out of ADIF files. Button3 collects the distinct callsigns of ADI_file.adi into
''' Hamlog_callsign_ary. Button4 has to run after it in the same session, because it keeps only the
''' hdb records whose callsign is in that list. Button4 and Button8 build CALL_BAND_MODE and
''' yyyymmdd_hhmm keys in the same layout, one for the hdb side and one for the ADIF side. Values
''' pass between methods through shared fields such as fp, tmp, buf1, the file numbers and
''' Module2.hdb_dat.
''' </summary>
Public Class Form51
    ''' <summary>
    ''' Second and third characters of the trimmed QSL field. The field is padded with spaces first,
    ''' so a short value such as "J" gives a space for both.
    ''' </summary>
    Dim qsl_s As String
    Dim qsl_l As String
    Dim his_c As String
    Dim my_c As String

    ''' <summary>
    ''' Path that disp_csv loads; Button2 and Button5 set it just before calling disp_csv.
    ''' </summary>
    Dim disp_csv_filename As String
    ''' <summary>
    ''' Distinct callsigns taken from the ADIF file by Button3, which appends to the list without
    ''' clearing it. Button4 keeps an hdb record only when its callsign string is found here,
    ''' compared exactly and case-sensitively.
    ''' </summary>
    Dim Hamlog_callsign_ary As New List(Of String)
    Dim Hamlog_csv_ary As New List(Of String)

    ''' <summary>
    ''' Keys of the form CALL_BAND_MODE, with "/" in the callsign turned into "-", built from ADIF
    ''' lines by Button8 and cleared at its start.
    ''' </summary>
    Dim adif_CallBandMode_key_ary As New List(Of String)

    ''' <summary>
    ''' Date-time keys yyyymmdd_hhmm from the ADIF file, added in the same loop pass as
    ''' adif_CallBandMode_key_ary, so equal indexes belong to the same line.
    ''' </summary>
    Dim adif_key_DateTime_ary As New List(Of String)
    ''' <summary>
    ''' Hamlog counterparts of the two ADIF key lists, filled by Button4 for matching records only,
    ''' with one entry in each list per record at the same index.
    ''' </summary>
    Dim Hamlog_CallBandMode_key_ary As New List(Of String)
    Dim Hamlog_key_DateTime_ary As New List(Of String)

    Dim ymd_adi As String
    Dim url_txt As String
    Dim url_adi As String
    Dim tx_pwr_adi As String
    Dim time_adi As String
    Dim sub_mode_flag As String
    Dim submode_adi As String
    Dim sent_adi As String
    Dim rcvd_adi As String
    Dim name_adi As String
    Dim mode_adi As String
    Dim jpg_str As String
    Dim hhmm_adi As String
    Dim gl_adi As String
    Dim freq_adi As String
    Dim date_adi As String
    Dim comment_adi As String
    Dim call_adi As String
    Dim band_adi As String
    Dim ag_adi As String
    ''' <summary>
    ''' Raw ADIF line that read_adif_sub parses; it must be set before each call.
    ''' </summary>
    Dim adif_sub_str As String
    ''' <summary>
    ''' Hamlog date with the century prefix and dashes, such as "2021-06-14".
    ''' </summary>
    Dim yyyymmdd_c As String
    Private Sub Form51_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""

    End Sub

    ''' <summary>
    ''' Times read_hdb with the shared stopwatch sw and shows the elapsed time once the export has
    ''' finished.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        sw.Reset()
        sw.Start()

        Call read_hdb()
        sw.Stop()
        ' Whole hours, minutes, seconds and three-digit milliseconds, for example "00:00:01.345".
        lbuf = sw_elapsed_str()

        Label1.Text = "Hamlog.hdb 読込終了"
        Label1.ForeColor = Color.Blue
        Label1.Refresh()

        Label3.Text = "所要時間 : " & lbuf
        Label3.ForeColor = Color.Green
        Label3.Refresh()

    End Sub
    ''' <summary>
    ''' Exports the records of Hamlog.hdb to Hamlog.csv, one line per record. The record count comes
    ''' from a separate dbf handle, which is closed before HamlogOpen opens the log for reading.
    ''' InitHamlogDLL and DoneHamlogDLL bracket the DLL calls.
    ''' </summary>
    Public Sub read_hdb()
        fileName2 = strPath & "Hamlog.csv"
        ' Output mode recreates Hamlog.csv, so each run replaces the previous export.
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        hamlogpath = strPath & "Hamlog.hdb"

        SetDbsShare(1)

        Call InitHamlogDLL()
        f = hamlogpath
        sd = dbf_open(f, tth)
        recno = dbf_rcount(tth)
        dbf_close(tth)
        sd = HamlogOpen(Th1, hamlogpath, 0)

        ' The bar runs from 1 to recno + 1 and takes the record number on each pass. With zero
        ' records the loop does not run, and the bar is only reset at the end.
        ProgressBar1.Minimum = 1
        ProgressBar1.Maximum = recno + 1

        fp = 0

        For i As Integer = 1 To recno

            fp += 1
            ' Counters are right-aligned in six characters: record 42 of 1234 shows "    42 /
            ' 1234".
            Label3.Text = "Hamlog.hdb 読み込み中 ．．．．． " & Strings.Right("      " & fp.ToString, 6) & " / " & Strings.Right("      " & recno.ToString, 6)
            Label3.ForeColor = Color.Green
            Label3.Refresh()

            ' Loads record i, then copies its 16 fields one by one through a 1000-character buffer
            ' into Module2.hdb_dat(1) to hdb_dat(16).
            rd = THW_read(Module1.Th1, i, 2)
            For j As Integer = 1 To 16
                THWVB_ReadBuffer(readbuffer, 1000, Th1, j)
                tmp = readbuffer.ToString
                ' Double quotes are removed and commas become periods, so no field can add a
                ' column to the CSV line: "Tokyo, Japan" is written as "Tokyo. Japan".
                tmp = Replace(tmp, Chr(34), "")
                Module2.hdb_dat(j) = Replace(tmp, ",", ".")
            Next
            '-----------------------------------------------------

            Calls_c = Module2.hdb_dat(1)
            Check_JA_or_DX.calls_chk = Module2.hdb_dat(1)
            get_Entity.thw_call = Module2.hdb_dat(1)

            qsl_c = ""
            qsl_s = ""
            qsl_l = ""

            ymd_c = Module2.hdb_dat(2)
            hhmm_c = Module2.hdb_dat(3)
            his_c = Module2.hdb_dat(4)
            my_c = Module2.hdb_dat(5)
            freq_c = Module2.hdb_dat(6)
            mode_c = Module2.hdb_dat(7)
            code_c = Trim(Module2.hdb_dat(8))
            gl_c = Module2.hdb_dat(9)
            qsl_c = Module2.hdb_dat(10)
            qra_c = Module2.hdb_dat(11)
            qth_c = Module2.hdb_dat(12)
            rmk1_c = Module2.hdb_dat(13)
            rmk2_c = Module2.hdb_dat(14)
            dx_c = Module2.hdb_dat(16)

            qsl_c = Trim(qsl_c)

            ' Padding with three spaces lets Mid return one character even for short values: "JE"
            ' gives qsl_s "E" and qsl_l a space.
            qsl_s = Mid(qsl_c & "   ", 2, 1)
            qsl_l = Mid(qsl_c & "   ", 3, 1)

            Dim buf As String
            buf = Module2.hdb_dat(2)
            Dim strArray() As String = Split(buf, "/")

            ' Two-digit years above 50 get "19" and others get "20": "98/03/01" gives 19 and
            ' "21/06/14" gives 20. An empty or non-numeric year evaluates to 0 and also gets 20.
            ' Only yy_c is used afterwards.
            If (Val(strArray(0)) > 50) Then
                strArray(0) = "19" & strArray(0)
                yy_c = "19"
            Else
                strArray(0) = "20" & strArray(0)
                yy_c = "20"
            End If

            ' Century plus the yy/mm/dd field, with slashes turned into dashes: "20" and
            ' "21/06/14" give "2021-06-14".
            yyyymmdd_c = Replace(yy_c & ymd_c, "/", "-")
            ' Line layout: sequence number, callsign, date, time as stored, his and my reports,
            ' then frequency, mode, code, GL, QSL, QRA, QTH, two remarks and DX, ending in ", ".
            ' That splits into 17 values, within the 18 columns disp_csv defines.
            tmp1 = Strings.Right("      " & fp.ToString, 6) & "," & _
             Calls_c & "," & yyyymmdd_c & "," & hhmm_c & "," & _
             his_c & "," & my_c & ","

            tmp2 = freq_c & "," & mode_c & "," & _
            code_c & "," & gl_c & "," & qsl_c & "," & qra_c & ","

            tmp3 = qth_c & "," & rmk1_c & "," & rmk2_c & "," & dx_c & ", "

            tmp4 = tmp1 & tmp2 & tmp3

            PrintLine(fileNo2, tmp4)

            ProgressBar1.Value = i

        Next

        ' Closes the log handle before DoneHamlogDLL, the reverse of the opening order.
        HamlogClose(Th1, 0)
        DoneHamlogDLL()


        FileClose(fileNo2)

        ' Returns the bar to its minimum once the export is done.
        ProgressBar1.Value = 1

    End Sub
    ''' <summary>
    ''' Builds the first part of a CSV line with UTC date and time in place of the stored ones,
    ''' relying on fp, yy_c, ymd_c and hhmm_c already holding the current record. A time ending in
    ''' "J" goes through JST_to_UTC with its first five characters. Otherwise the stored values lose
    ''' their "/", ":" and "U", so "21/06/14" and "12:34U" become "20210614" and "1234".
    ''' </summary>
    Public Sub read_hdb_sub_1()
        If Strings.Right(Module2.hdb_dat(3), 1) = "J" Then
            ymd_jst = Module2.hdb_dat(2)
            hhmm_jst = Strings.Left(Module2.hdb_dat(3), 5)
            Call JST_to_UTC()
            ymd_utc = Replace(ymd_utc, "/", "")
        Else
            ymd_utc = yy_c & ymd_c
            ymd_utc = Replace(ymd_utc, "/", "")
            hhmm_utc = hhmm_c
            hhmm_utc = Replace(hhmm_utc, ":", "")
            hhmm_utc = Replace(hhmm_utc, "U", "")
        End If

        tmp1 = Strings.Right("      " & fp.ToString, 6) & "," & _
         Calls_c & "," & ymd_utc & "," & hhmm_utc & "," & _
         his_c & "," & my_c & ","

    End Sub

    ''' <summary>
    ''' Loads the CSV named by disp_csv_filename, read as Shift_JIS, into a new DataTable of 18 text
    ''' columns and binds it to DataGridView1. It then sets the column widths and reports the time
    ''' taken. The column names are also added as the first data row.
    ''' </summary>
    Private Sub disp_csv()
        sw.Reset()
        sw.Start()

        ' Hidden while the table is rebuilt and shown again once the columns and widths are set.
        DataGridView1.Visible = False
        fileName1 = disp_csv_filename

        Me.DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9)

        Me.DataGridView1.RowTemplate.HeaderCell = New Module2.dgvRowHeaderCell
        ' These two lines invert the current setting, so column header visibility alternates
        ' between calls. Row headers are turned off again further down in any case.
        Me.DataGridView1.RowHeadersVisible = Not Me.DataGridView1.RowHeadersVisible
        Me.DataGridView1.ColumnHeadersVisible = Not Me.DataGridView1.ColumnHeadersVisible
        Me.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        Me.DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode =
            DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.RowHeadersWidthSizeMode =
            DataGridViewRowHeadersWidthSizeMode.DisableResizing

        ' Old columns and the old binding are removed first only when the grid already holds more
        ' than two rows.
        If DataGridView1.Rows.Count > 2 Then
            DataGridView1.Columns.Clear()
            DataGridView1.DataSource = Nothing
            DataGridView1.Refresh()
        End If


        '初期値を指定してインスタンスを生成する
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add

        Dim str_row As String
        Dim tmp_str_ary() As String
        ' Column widths in pixels, by column position; the 18 columns use indexes 0 to 17.
        Dim line_ary(19) As Integer
        line_ary(0) = 50
        line_ary(1) = 100
        line_ary(2) = 80
        line_ary(3) = 50
        line_ary(4) = 35
        line_ary(5) = 35
        line_ary(6) = 45
        line_ary(7) = 40
        line_ary(8) = 50

        line_ary(9) = 40
        line_ary(10) = 30
        line_ary(11) = 80
        line_ary(12) = 100
        line_ary(13) = 100
        line_ary(14) = 100
        line_ary(15) = 35
        line_ary(16) = 35
        line_ary(17) = 35

        Dim fname As String
        Dim i As Integer

        fname = fileName1

        dt.Columns.Add("No", Type.GetType("System.String"))
        dt.Columns.Add("Callsign", Type.GetType("System.String"))
        dt.Columns.Add("Date", Type.GetType("System.String"))
        dt.Columns.Add("Time", Type.GetType("System.String"))
        dt.Columns.Add("His", Type.GetType("System.String"))
        dt.Columns.Add("My", Type.GetType("System.String"))
        dt.Columns.Add("Freq", Type.GetType("System.String"))
        dt.Columns.Add("Mode", Type.GetType("System.String"))
        dt.Columns.Add("Code", Type.GetType("System.String"))

        dt.Columns.Add("GL", Type.GetType("System.String"))
        dt.Columns.Add("QSL", Type.GetType("System.String"))
        dt.Columns.Add("Name", Type.GetType("System.String"))
        dt.Columns.Add("QTH", Type.GetType("System.String"))
        dt.Columns.Add("Remarks1", Type.GetType("System.String"))
        dt.Columns.Add("Remarks2", Type.GetType("System.String"))
        dt.Columns.Add("DX", Type.GetType("System.String"))
        dt.Columns.Add("CFM", Type.GetType("System.String"))
        dt.Columns.Add("New", Type.GetType("System.String"))

        DataGridView1.RowHeadersVisible = False

        ' Header text written as a data row, so it appears as row 0 and is counted in fp.
        str_row = "No,Callsin,Date,Time,His,My,Freq,Mode,Code,GL,QSL,Name,QTH,Rmaks1,Rmaks2,DX,CFM,New"

        tmp_str_ary = Split(str_row, ",")
        dt.Rows.Add(tmp_str_ary)

        '値を追加する

        Using sr As New System.IO.StreamReader(
            fname, System.Text.Encoding.GetEncoding("SHIFT_JIS"))

            '1行ずつ読み込む

            i = 0

            ' Each line becomes one row. Rows.Add throws if a line splits into more than 18
            ' values, while shorter lines leave the remaining cells empty.
            Do While sr.Peek() <> -1
                '行を読み込む

                tmp_str_ary = Split(sr.ReadLine, ",")

                dt.Rows.Add(tmp_str_ary)

                i += 1


            Loop
        End Using

        '値を設定する

        DataGridView1.DataSource = dt

        ' Widths are taken from line_ary in column order.
        For n As Integer = 0 To DataGridView1.Columns.Count - 1
            DataGridView1.Columns(n).Width = line_ary(n)
        Next

        ' Row count after binding, including the header text row.
        fp = DataGridView1.Rows.Count

        DataGridView1.Visible = True

        sw.Stop()
        lbuf = sw_elapsed_str()

        Label1.Text = "Hamlog.csv 表示"
        Label1.ForeColor = Color.Blue
        Label1.Refresh()

        Label3.Text = "所要時間 : " & lbuf
        Label3.ForeColor = Color.Green
        Label3.Refresh()


    End Sub
    ''' <summary>
    ''' Shows the full export written by read_hdb.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        disp_csv_filename = strPath & "Hamlog.csv"
        disp_csv()

    End Sub

    ''' <summary>
    ''' Collects each callsign from ADI_file.adi into ListBox1. It then writes the distinct ones to
    ''' ADI_callsign.txt and appends them to Hamlog_callsign_ary for Button4.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        sw.Reset()
        sw.Start()
        ListBox1.Items.Clear()

        fileName1 = strPath & "ADI_file.adi"

        Dim sr As New System.IO.StreamReader(
            fileName1, System.Text.Encoding.Default)
        While sr.Peek() <> -1
            tmp = sr.ReadLine()

            If (Trim(tmp) = "") Then
                Continue While
            End If

            ' Only lines containing a "<CALL:" tag, in any letter case, are used.
            If (InStr(UCase(tmp), "<CALL:") <= 0) Then
                Continue While
            End If

            ' Splitting on "<" leaves the text before the first tag at index 0, and the loop
            ' covers indexes 1 to UBound - 1, so the last piece is skipped too. For "<CALL:5>JA1XX
            ' <EOR>" the pieces are "", "CALL:5>JA1XX " and "EOR>", and only the middle one is
            ' examined.
            Dim sep_ary(0) As String
            sep_ary(0) = "<"
            Dim adif_str As String = tmp
            Dim adif_ary() As String = adif_str.Split(sep_ary, StringSplitOptions.None)

            fp = adif_ary.GetUpperBound(0) - 1
            Dim i1 As Integer
            For i1 = 1 To fp
                buf = adif_ary(i1)
                buf = buf.ToUpper
                Dim sep2(0) As String
                sep2(0) = ">"
                Dim im_str As String
                Dim im_ary() As String
                im_str = buf
                im_ary = im_str.Split(sep2, StringSplitOptions.None)

                ' The value is everything after ">" up to the next "<", upper-cased. Spaces
                ' between tags therefore stay in the callsign, and the length given in the tag is
                ' not used.
                If InStr("<" & buf, "<call:") > 0 Or InStr("<" & buf, "<CALL:") > 0 Then
                    call_adi = im_ary(1)
                    ListBox1.Items.Add(call_adi)

                End If

            Next


        End While
        sr.Close()

        ' The array is sized Count + 1, so it ends with one element left Nothing. Distinct keeps
        ' that Nothing as its last entry, and fp1 = UBound - 1 stops the loop just before it.
        ' Items A, B, A give A, B, Nothing, and only A and B are written.
        Dim station(ListBox1.Items.Count) As String
        Dim i As Int64
        For i = 0 To ListBox1.Items.Count - 1
            station(i) = ListBox1.Items(i).ToString
        Next

        Application.DoEvents()
        Dim new_str As String()

        new_str = station.Distinct.ToArray()

        fp1 = new_str.GetUpperBound(0) - 1

        fileName2 = strPath & "ADI_callsign.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        For i = 0 To fp1
            tmp = new_str(i)

            Hamlog_callsign_ary.Add(tmp)


            PrintLine(fileNo2, tmp)

        Next

        FileClose(fileNo2)
        sw.Stop()
        lbuf = sw_elapsed_str()

        Label1.Text = "Hamlog.csv 表示"
        Label1.ForeColor = Color.Blue
        Label1.Refresh()

        Label3.Text = "所要時間 : " & lbuf
        Label3.ForeColor = Color.Green
        Label3.Refresh()



    End Sub

    ''' <summary>
    ''' Reads Hamlog.hdb like read_hdb but keeps only records whose callsign is in
    ''' Hamlog_callsign_ary. For each kept record it writes the CSV line to Hamlog_callsign.csv. It
    ''' also adds a CALL_BAND_MODE key and a yyyymmdd_hhmm key to the lists and to their files.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        sw.Reset()
        sw.Start()
        Hamlog_CallBandMode_key_ary.Clear()
        Hamlog_key_DateTime_ary.Clear()

        fileName2 = strPath & "Hamlog_callsign.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        fileName3 = strPath & "Hamlog_CallBandMode_key_ary.csv"
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        fileName4 = strPath & "Hamlog_key_DateTime_ary.csv"
        FileOpen(fileNo4, fileName4, OpenMode.Output)


        hamlogpath = strPath & "Hamlog.hdb"

        SetDbsShare(1)

        Call InitHamlogDLL()
        f = hamlogpath
        sd = dbf_open(f, tth)
        recno = dbf_rcount(tth)
        dbf_close(tth)
        sd = HamlogOpen(Th1, hamlogpath, 0)

        ProgressBar1.Minimum = 1
        ProgressBar1.Maximum = recno + 1

        fp = 0

        For i As Integer = 1 To recno

            fp += 1
            Label3.Text = "Hamlog.hdb 読み込み中 ．．．．． " & Strings.Right("      " & fp.ToString, 6) & " / " & Strings.Right("      " & recno.ToString, 6)
            Label3.ForeColor = Color.Green
            Label3.Refresh()


            rd = THW_read(Module1.Th1, i, 2)
            For j As Integer = 1 To 16
                THWVB_ReadBuffer(readbuffer, 1000, Th1, j)
                tmp = readbuffer.ToString
                tmp = Replace(tmp, Chr(34), "")
                Module2.hdb_dat(j) = Replace(tmp, ",", ".")
            Next
            '-----------------------------------------------------

            Calls_c = Module2.hdb_dat(1)
            Check_JA_or_DX.calls_chk = Module2.hdb_dat(1)
            get_Entity.thw_call = Module2.hdb_dat(1)

            '---------------------------------

            ffp = 0
            ' Exact string match of the raw hdb callsign against the ADIF callsigns. Any
            ' difference in case or in surrounding spaces means no match.
            index = Hamlog_callsign_ary.IndexOf(get_Entity.thw_call)
            If index >= 0 Then
                ffp = 1
            End If

            If ffp = 1 Then
                qsl_c = ""
                qsl_s = ""
                qsl_l = ""

                ymd_c = Module2.hdb_dat(2)
                hhmm_c = Module2.hdb_dat(3)
                his_c = Module2.hdb_dat(4)
                my_c = Module2.hdb_dat(5)
                freq_c = Module2.hdb_dat(6)
                mode_c = Module2.hdb_dat(7)
                code_c = Trim(Module2.hdb_dat(8))
                gl_c = Module2.hdb_dat(9)
                qsl_c = Module2.hdb_dat(10)
                qra_c = Module2.hdb_dat(11)
                qth_c = Module2.hdb_dat(12)
                rmk1_c = Module2.hdb_dat(13)
                rmk2_c = Module2.hdb_dat(14)

                dx_c = Module2.hdb_dat(16)

                ' A frequency outside every range leaves band_c empty.
                Call freq_to_band_sub()

                qsl_c = Trim(qsl_c)

                qsl_s = Mid(qsl_c & "   ", 2, 1)
                qsl_l = Mid(qsl_c & "   ", 3, 1)

                Dim buf As String
                buf = Module2.hdb_dat(2)
                Dim strArray() As String = Split(buf, "/")

                If (Val(strArray(0)) > 50) Then
                    strArray(0) = "19" & strArray(0)
                    yy_c = "19"
                Else
                    strArray(0) = "20" & strArray(0)
                    yy_c = "20"
                End If
                ymd_c = Module2.hdb_dat(2)
                hhmm_c = Module2.hdb_dat(3)
                ' A time containing "J" is passed to JST_to_UTC. Otherwise the stored date gets
                ' its century, as in "2021/06/14", and the time is kept as stored.
                If InStr(hhmm_c, "J") > 0 Then
                    ymd_jst = ymd_c
                    hhmm_jst = hhmm_c
                    JST_to_UTC()
                Else
                    ymd_utc = yy_c & Module2.hdb_dat(2)
                    hhmm_utc = Module2.hdb_dat(3)
                End If

                ' Slashes in the callsign become dashes, giving keys such as "JA1XX-1_20M_CW", the
                ' same layout Button8 builds from ADIF.
                buf0 = Replace(get_Entity.thw_call, "/", "-")

                Hamlog_CallBandMode_key_ary.Add(buf0 & "_" & band_c & "_" & mode_c)
                PrintLine(fileNo3, buf0 & "_" & band_c & "_" & mode_c)

                ' Removing "/", ":" and "U" turns "2021/06/14" and "12:34U" into the key
                ' "20210614_1234".
                buf1 = Replace(ymd_utc, "/", "")
                buf2 = Replace(hhmm_utc, ":", "")
                buf2 = Replace(buf2, "U", "")
                Hamlog_key_DateTime_ary.Add(buf1 & "_" & buf2)
                PrintLine(fileNo4, buf1 & "_" & buf2)

                yyyymmdd_c = Replace(yy_c & ymd_c, "/", "-")

                tmp1 = Strings.Right("      " & fp.ToString, 6) & "," & _
                     Calls_c & "," & yyyymmdd_c & "," & hhmm_c & "," & _
                     his_c & "," & my_c & ","

                tmp2 = freq_c & "," & mode_c & "," & _
                code_c & "," & gl_c & "," & qsl_c & "," & qra_c & ","

                tmp3 = qth_c & "," & rmk1_c & "," & rmk2_c & "," & dx_c & ", "

                tmp4 = tmp1 & tmp2 & tmp3

                PrintLine(fileNo2, tmp4)

            End If
            ProgressBar1.Value = i
        Next

        HamlogClose(Th1, 0)
        DoneHamlogDLL()


        FileClose(fileNo2)
        FileClose(fileNo3)
        FileClose(fileNo4)

        ProgressBar1.Value = 1

        sw.Stop()
        lbuf = sw_elapsed_str()

        Label1.Text = "Hamlog.csv 表示"
        Label1.ForeColor = Color.Blue
        Label1.Refresh()

        Label3.Text = "所要時間 : " & lbuf
        Label3.ForeColor = Color.Green
        Label3.Refresh()

    End Sub
    ''' <summary>
    ''' Val reads the leading number of freq_c, and each Case range is inclusive. "14.074" gives
    ''' "20M" and "7.3" still gives "40M", while 7.35, 2.5 or an empty field give an empty band_c.
    ''' </summary>
    Private Sub freq_to_band_sub()
        Select Case Val(freq_c)
            Case 1 To 2
                band_c = "160M"
            Case 3 To 4
                band_c = "80M"
            Case 7 To 7.3
                band_c = "40M"
            Case 10 To 11
                band_c = "30M"
            Case 14 To 15
                band_c = "20M"
            Case 18 To 19
                band_c = "17M"
            Case 21 To 22
                band_c = "15M"
            Case 24 To 25
                band_c = "12M"
            Case 28 To 30
                band_c = "10M"
            Case 50 To 56
                band_c = "6M"
            Case 144 To 147
                band_c = "2M"
            Case 430 To 460
                band_c = "70CM"
            Case 1200 To 1300
                band_c = "23CM"
            Case 2400 To 2450
                band_c = "13CM"
            Case 5650 To 5850
                band_c = "6CM"
            Case Else
                band_c = ""

        End Select

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Shows the filtered export that Button4 writes.
        disp_csv_filename = strPath & "Hamlog_callsign.csv"
        disp_csv()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
    End Sub

    ''' <summary>
    ''' Resets find_flag, match_ok_flag and Match_OK2_flag, then looks for abuf in hit_ary. It steps
    ''' from each hit to the next with IndexOf(value, start). It stops when there is no further hit,
    ''' when the next start would pass the end, or when match_ok_flag is 1.
    ''' </summary>
    Private Sub Button14_3_shougou_shori_sub()
        Dim adif_new As String
        Dim hit_pos As Integer
        Dim hit_ary As New List(Of String)
        find_flag = 0
        match_ok_flag = 0
        Match_OK2_flag = 0
        adif_new = abuf

        Dim index As Integer = hit_ary.IndexOf(adif_new)

        hit_pos = index

        If index >= 0 Then
            match_ok_flag = 0

            If match_ok_flag = 1 Then
                Exit Sub
            End If

            While index >= 0
                find_flag = 0
                If index + 1 >= hit_ary.Count Then
                    Exit While
                End If


                index = hit_ary.IndexOf(adif_new, index + 1)

                hit_pos = index

                If index >= 0 Then
                    match_ok_flag = 0


                    If match_ok_flag = 1 Then
                        Exit Sub
                    End If
                End If

            End While

        End If

    End Sub


    ''' <summary>
    ''' Runs JST_to_UTC on a fixed sample with a two-digit-year date and a "J"-suffixed time, the
    ''' same shape as the hdb fields. It then copies the results into buf1 and buf2.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ymd_jst = "21/06/14"
        hhmm_jst = "16:17J"
        JST_to_UTC()

        buf1 = ymd_utc
        buf2 = hhmm_utc


    End Sub

    ''' <summary>
    ''' Parses each line of new\ADI_file.adi that has a CALL tag through read_adif_sub. It builds
    ''' CALL_BAND_MODE and yyyymmdd_hhmm keys in the layout Button4 uses for the hdb, and writes
    ''' them to two files under InBox_Archive. Both folders must exist under strPath, or opening the
    ''' files fails.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        sw.Reset()
        sw.Start()
        adif_CallBandMode_key_ary.Clear()
        adif_key_DateTime_ary.Clear()

        fileName1 = strPath & "new\ADI_file.adi"

        fileName2 = strPath & "InBox_Archive\adif_CallBandMode_key_ary.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        fileName3 = strPath & "InBox_Archive\adif_key_DateTime_ary.csv"
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        Dim sr As New System.IO.StreamReader(
   fileName1, System.Text.Encoding.Default)

        ffp = 0

        While sr.Peek() <> -1
            ' Each pass reads one line. Blank lines and lines without a "<CALL:" tag, in any
            ' letter case, are skipped.
            tmp = sr.ReadLine()

            If (Trim(tmp) = "") Then
                Continue While
            End If


            If (InStr(UCase(tmp), "<CALL:") <= 0) Then
                Continue While
            End If

            ' ffp counts only the lines that pass both checks.
            ffp += 1

            adif_sub_str = tmp

            Call read_adif_sub()


            buf1 = ffp.ToString & "," & call_adi

            comment_adi = Replace(comment_adi, ",", ".")
            call_adi = Replace(call_adi, "/", "-")

            ' The ADIF date yyyymmdd is cut into parts: "20210614" gives 2021, 06 and 14, and the
            ' rebuilt "2021/06/14" returns to "20210614" in the key. A line with no date or time
            ' tag gives empty parts, so its key is just "_".
            Dim yy As String = Strings.Left(ymd_adi, 4)
            Dim mm As String = Mid(ymd_adi, 5, 2)
            Dim dd As String = Strings.Right(ymd_adi, 2)

            ymd_utc = yy & "/" & mm & "/" & dd

            buf1 = Strings.Left(hhmm_adi, 2)
            buf2 = Strings.Right(hhmm_adi, 2)
            ' A time of "1522" becomes "15:22U", then "1522" again in the key.
            hhmm_utc = buf1 & ":" & buf2 & "U"

            buf0 = Replace(call_adi, "/", "-")

            ' Band and mode come upper-cased from read_adif_sub, giving keys such as
            ' "JA1XX-1_20M_FT8".
            adif_CallBandMode_key_ary.Add(buf0 & "_" & band_adi & "_" & mode_adi)
            PrintLine(fileNo2, buf0 & "_" & band_adi & "_" & mode_adi)


            buf1 = Replace(ymd_utc, "/", "")
            buf2 = Replace(hhmm_utc, ":", "")
            buf2 = Replace(buf2, "U", "")
            adif_key_DateTime_ary.Add(buf1 & "_" & buf2)
            PrintLine(fileNo3, buf1 & "_" & buf2)

        End While
        sr.Close()

        FileClose(fileNo2)
        FileClose(fileNo3)


        sw.Stop()
        lbuf = sw_elapsed_str()

        Label1.Text = "adif_key_DateTime_ary 作成済"
        Label1.ForeColor = Color.Blue
        Label1.Refresh()

        Label3.Text = "所要時間 : " & lbuf
        Label3.ForeColor = Color.Green
        Label3.Refresh()

    End Sub
    ''' <summary>
    ''' Converts ymd_adi and hhmm_adi to a date and time with slashes and a colon. The branch is
    ''' chosen by hhmm_c, the time field last set from the hdb, not by the ADIF data. With a "J",
    ''' "20210614" and "1522" become "21/06/14" and "15:22J" and go through JST_to_UTC. Otherwise
    ''' they become "2021/06/14" and "15:22U".
    ''' </summary>
    Private Sub read_adif_sub_test()
        Dim yy As String = Strings.Left(ymd_adi, 4)
        Dim mm As String = Mid(ymd_adi, 5, 2)
        Dim dd As String = Strings.Right(ymd_adi, 2)

        If InStr(hhmm_c, "J") > 0 Then
            yy = Mid(ymd_adi, 3, 2)
            mm = Mid(ymd_adi, 5, 2)
            dd = Strings.Right(ymd_adi, 2)

            ymd_jst = yy & "/" & mm & "/" & dd
            buf1 = Strings.Left(hhmm_adi, 2)
            buf2 = Strings.Right(hhmm_adi, 2)

            hhmm_jst = buf1 & ":" & buf2 & "J"
            JST_to_UTC()
        Else
            yy = Strings.Left(ymd_adi, 4)
            mm = Mid(ymd_adi, 5, 2)
            dd = Strings.Right(ymd_adi, 2)

            ymd_utc = yy & "/" & mm & "/" & dd
            buf1 = Strings.Left(hhmm_adi, 2)
            buf2 = Strings.Right(hhmm_adi, 2)
            hhmm_utc = buf1 & ":" & buf2 & "U"
        End If
    End Sub
    ''' <summary>
    ''' Fills the *_adi fields from the ADIF line in adif_sub_str. The line is split on "&lt;", each
    ''' piece is upper-cased and split on "&gt;", and the tag name picks the field, whose value is
    ''' the text after "&gt;". Pieces are handled left to right, so a later tag for the same field
    ''' overwrites an earlier one. freq_adi, sent_adi and rcvd_adi are not reset here, so they keep
    ''' the previous line's values when their tags are missing.
    ''' </summary>
    Private Sub read_adif_sub()

        call_adi = ""
        ymd_adi = ""
        hhmm_adi = ""
        name_adi = ""
        band_adi = ""
        mode_adi = ""
        get_Entity.get_code = ""
        gl_adi = ""
        ag_adi = ""
        name_adi = ""
        tx_pwr_adi = ""
        comment_adi = ""

        Dim sep_ary(0) As String
        sep_ary(0) = "<"
        Dim str As String = adif_sub_str
        Dim ary() As String = str.Split(sep_ary, StringSplitOptions.None)

        ' Same bounds as in Button3: the text before the first "<" and the last piece are never
        ' examined, so a tag at the very end of the line is ignored.
        fp = ary.GetUpperBound(0) - 1

        sub_mode_flag = 0
        submode_adi = ""
        For i As Integer = 1 To fp
            buf = ary(i)
            buf = buf.ToUpper

            Dim sep(0) As String
            sep(0) = ">"
            Dim im_str As String
            Dim im_ary() As String
            im_str = buf
            ' A piece without ">" leaves im_ary with one element, so reading im_ary(1) for a
            ' matching tag would throw.
            im_ary = im_str.Split(sep, StringSplitOptions.None)

            If InStr("<" & buf, "<call:") > 0 Or InStr("<" & buf, "<CALL:") > 0 Then
                call_adi = im_ary(1)
            ElseIf InStr("<" & buf, "<mode:") > 0 Or InStr("<" & buf, "<MODE:") > 0 Then
                mode_adi = im_ary(1)

            ElseIf InStr("<" & buf, "<submode:") > 0 Or InStr("<" & buf, "<SUBMODE:") > 0 Then
                submode_adi = im_ary(1)
                sub_mode_flag = 1

            ElseIf InStr("<" & buf, "qso_date:8") > 0 Or InStr("<" & buf, "QSO_DATE:8") > 0 Then
                ' Only a QSO_DATE tag declaring length 8 matches here. QSO_DATE_OFF and TIME_OFF
                ' below write the same fields, so when they come after QSO_DATE and TIME_ON on the
                ' line, the end of the QSO is used.
                ymd_adi = im_ary(1)
                ' 06-19_1522


            ElseIf InStr("<" & buf, "<time_on:4") > 0 Or InStr("<" & buf, "<TIME_ON:4") > 0 Then
                ' Both 4- and 6-character start times keep hours and minutes only: "152233" gives
                ' "1522".
                hhmm_adi = Strings.Left(im_ary(1), 4)

            ElseIf InStr("<" & buf, "<time_on:6") > 0 Or InStr("<" & buf, "<TIME_ON:6") > 0 Then
                hhmm_adi = Strings.Left(im_ary(1), 4)

            ElseIf InStr("<" & buf, "qso_date_off:8") > 0 Or InStr("<" & buf, "QSO_DATE_OFF:8") > 0 Then
                ymd_adi = im_ary(1)
                ' 06-19_1522

            ElseIf InStr("<" & buf, "<time_off:6") > 0 Or InStr("<" & buf, "<TIME_OFF:6") > 0 Then
                hhmm_adi = Strings.Left(im_ary(1), 4)

            ElseIf InStr("<" & buf, "<band:") > 0 Or InStr("<" & buf, "<BAND:") > 0 Then
                ' The band is stored upper-cased, such as "20M", which matches the names
                ' freq_to_band_sub gives on the hdb side.
                band_adi = im_ary(1)

            ElseIf InStr("<" & buf, "<freq:") > 0 Or InStr("<" & buf, "<FREQ:") > 0 Then
                freq_adi = im_ary(1)

            ElseIf InStr("<" & buf, "<rst_sent:") > 0 Or InStr("<" & buf, "<RST_SENT:") > 0 Then
                sent_adi = im_ary(1)

            ElseIf InStr("<" & buf, "<rst_rcvd:") > 0 Or InStr("<" & buf, "<RST_RCVD:") > 0 Then
                rcvd_adi = im_ary(1)

            ElseIf InStr("<" & buf, "<tx_pwr:") > 0 Or InStr("<" & buf, "<TX_PWR:") > 0 Then
                tx_pwr_adi = im_ary(1)

            ElseIf InStr("<" & buf, "<name:") > 0 Or InStr("<" & buf, "<NAME:") > 0 Then
                name_adi = im_ary(1)

            ElseIf InStr("<" & buf, "<gridsquare:") > 0 Or InStr("<" & buf, "<GRIDSQUARE:") > 0 Then
                gl_adi = im_ary(1)

            ElseIf InStr("<" & buf, "<comment:") > 0 Or InStr("<" & buf, "<COMMENT:") > 0 Then

            ElseIf InStr("<" & buf, "<qslmsg:") > 0 Or InStr("<" & buf, "<QSLMSG:") > 0 Then
                comment_adi = im_ary(1)

            ElseIf InStr("<" & buf, "<app_eqsl_ag:") > 0 Or InStr("<" & buf, "<APP_EQSL_AG:") > 0 Then
                ag_adi = im_ary(1)

            End If
        Next
    End Sub

End Class
