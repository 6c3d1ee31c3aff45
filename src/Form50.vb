' Downloads an ADIF log from a remote site, parses its records, and writes derived files under
' strPath: tag lists, record keys, the records added between an old and a new copy, display URLs,
' and an Archive.csv that is shown in a grid. Each step that works on records reads the file line
' by line and hands each record line to read_adif_sub through adif_sub_str. The caller then reads
' the parsed values back from the form's fields, so those fields are shared state that each record
' overwrites. File numbers, file names, the stopwatch sw, Ret and the counters are shared with
' code outside the class, and every handler reuses them.
Imports System.IO

Public Class Form50
    ''' <summary>
    ''' Full expected image path for the current record, built in Button6_Click and compared against
    ''' each file that GetAllFiles_jpg_50_sub finds.
    ''' </summary>
    Dim jpg_filename As String
    ''' <summary>
    ''' Kept in step with new_adi_number_ary: item i here is the key of the raw record line held at
    ''' item i there. Button3_sub_5 fills both lists, and Button4_Click also clears them.
    ''' </summary>
    Public new_adi_key_ary As New List(Of String)
    Public new_adi_number_ary As New List(Of String)
    ''' <summary>
    ''' Same pairing for the old copy of the log, filled by Button3_sub_4 and searched by
    ''' Button3_sub_6.
    ''' </summary>
    Public old_adi_key_ary As New List(Of String)
    Public old_adi_number_ary As New List(Of String)
    ''' <summary>
    ''' This field and the record fields below are written by read_adif_sub and are read by its
    ''' caller straight after each call.
    ''' </summary>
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
    ''' Input to read_adif_sub; callers must set it to the raw record line before every call.
    ''' </summary>
    Dim adif_sub_str As String
    ''' <summary>
    ''' Form Load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Form50_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Label7.Text = ""
        ''---ログインID
        login_ID_ = "EVVOTEC"
        ' Button6_Click writes Archive.csv into this folder and Button5 reads it from there;
        ' CreateDirectory does nothing if the folder already exists.
        Directory.CreateDirectory(strPath & "InBox_Archive\")

    End Sub

    ''' <summary>
    ''' Download InBox_Archive file
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Button1_sub_1 leaves its download result in the shared Ret, and a nonzero value stops
        ' the chain before the page is parsed. Button1_sub_2 must run before Button1_sub_3 because
        ' it sets url_adi.
        Button1_sub_1()
        If Ret <> 0 Then Exit Sub
        Button1_sub_2()
        Button1_sub_3()
    End Sub
    Private Sub Button1_sub_1()
        ''--- URLよりHTMLをダウンロード
        sw.Restart()
        Label1.Text = ""
        saveFileName = strPath & "InBoxAchive_data.html"
        downLoadFile = "https://www.eqsl.cc/QSLCard/DownloadInBox.cfm"
        ' URLDownloadToFile returns 0 on success; any other value is a failure code.
        Ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
        If Ret = 0 Then
            '--- 成功
        Else
            '--- 失敗
        End If
    End Sub
    Private Sub Button1_sub_2()
        '-- DL URL取得
        Label1.Text = ""
        fileName1 = strPath & "InBoxAchive_data.html"
        fileName2 = strPath & "InBoxAchive_data_1.txt"
        ' Output mode truncates the file, and every link line found is then written to it, one per
        ' line.
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        Try
        Dim st As New IO.StreamReader(fileName1, System.Text.Encoding.UTF8)
        Do Until st.Peek() = -1
            tmp = st.ReadLine()
            ' Quotes are removed first so that the HREF prefix below can match without them, e.g.
            ' <LI><A HREF="../a/b.adi">.ADI file</A> becomes <LI><A HREF=../a/b.adi>.ADI file</A>,
            ' which then reduces to /a/b.adi.
            tmp = Replace(tmp, ControlChars.Quote, "")
            tmp = Trim(tmp)
            '*****.ADI file</A></TD>
            If InStr(tmp, ".ADI file<") > 0 Then
                tmp = Replace(tmp, "<LI><A HREF=..", "")
                tmp1 = Replace(tmp, ">.ADI file</A>", "")
                tmp1 = Replace(tmp1, vbTab, "")
                tmp1 = Trim(tmp1)
                url_adi = tmp1
                PrintLine(fileNo2, tmp1)
            End If
            '*****.TXT file</A></TD>
            If InStr(tmp, ">.TXT file<") > 0 Then
                tmp = Replace(tmp, "<LI><A HREF=..", "")
                tmp2 = Replace(tmp, ">.TXT file</A>", "")
                tmp2 = Replace(tmp2, vbTab, "")
                tmp2 = Trim(tmp2)
                PrintLine(fileNo2, tmp2)
                url_txt = tmp2
            End If
        Loop
        st.Close()
        Finally
        ' Runs even if reading throws, so the output file number is released.
        FileClose(fileNo2)
        End Try


    End Sub
    Private Sub Button1_sub_3()
        '--- URLよりADI_fileをダウンロード
        saveFileName = strPath & "ADI_file.adi"
        ' The relative path taken from the page in Button1_sub_2 is appended to the site root.
        downLoadFile = "https://www.eqsl.cc/" & url_adi
        Ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
        If Ret = 0 Then
            '--- 成功
            If System.IO.File.Exists(saveFileName) Then
                ' The line count is only shown in Label3, as a measure of how much was downloaded.
                Dim lines() As String = System.IO.File.ReadAllLines(saveFileName, System.Text.Encoding.Default)
                Dim lineCount As Integer = lines.Count
                fp = lineCount
                Label3.Text = fp.ToString
            End If
            ' Reached only on a successful download, so after a failure the stopwatch keeps
            ' running.
            sw.Stop()
            lbuf = sw_elapsed_str()
            Label2.Text = "所要時間 : " & lbuf
            Label2.Refresh()
            Label1.Text = "完了"

        Else
            '--- 失敗
        End If

    End Sub
    Private Sub Button1_sub_4()


    End Sub
    Private Sub Button1_sub_5()


    End Sub
    ''' <summary>
    ''' ADIF タグ一覧
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ''--- <xxx:nn
        ''--- <EOH>
        ''--- <EOR>
        sw.Start()
        Label1.Text = ""
        ListBox1.Items.Clear()
        fileName3 = strPath & "adif_tagu_0.txt"
        ' Receives every tag name in order of appearance, repeats included. It stays open until
        ' the end of the handler, after the second file has been written.
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        '------------------------------------------------------------------------
        Dim st As New IO.StreamReader(strPath & "ADI_file.adi", System.Text.Encoding.Default)
        ' fp counts the lines read and is shown live. fp2 counts header-end lines, and tags are
        ' collected only from lines after the first one, so header fields are not listed.
        fp = 0
        fp2 = 0
        Do Until st.Peek() = -1
            tmp = st.ReadLine()
            fp = fp + 1
            Label2.Text = fp.ToString
            Label2.Refresh()
            ' CompareMethod.Text makes the match case-insensitive, so "<eoh>" also counts.
            If (InStr(tmp, "<EOH>", CompareMethod.Text) Or InStr(tmp, "<EOH>", CompareMethod.Text)) Then
                fp2 = fp2 + 1
            Else
                If fp2 > 0 Then
                    ' Example: "<CALL:5>AB1CD <BAND:3>20M <EOR>" splits into "<CALL:5", "AB1CD
                    ' <BAND:3", "20M <EOR" and "". fp1 is 2, so pieces 0 to 2 give "<CALL",
                    ' "<BAND" and "<EOR", and the text after the last ">" is skipped.
                    Dim strArray() As String = tmp.Split(">"c)
                    fp1 = strArray.GetUpperBound(0) - 1
                    For i As Integer = 0 To fp1
                        buf = strArray(i)
                        If InStr(buf, "<") > 0 Then
                            ' Only a line's first piece begins with "<"; later pieces carry the
                            ' previous value before the "<", which the Split on "<" below removes.
                            If (Strings.Left(buf, 1) = "<") Then
                                Dim strArray1() As String = buf.Split(":"c)
                                buf2 = strArray1(0)
                                ListBox1.Items.Add(buf2)
                                PrintLine(fileNo3, buf2)
                            End If
                            If Not (Strings.Left(buf, 1) = "<") Then
                                Dim strArraya3() As String = buf.Split("<"c)
                                buf3 = strArraya3(1)
                                Dim strArray4() As String = buf3.Split(":"c)
                                buf4 = strArray4(0)
                                ListBox1.Items.Add("<" & buf4)
                                PrintLine(fileNo3, "<" & buf4)
                            End If
                        End If


                    Next i

                End If
            End If
        Loop
        st.Close()
        '-----------------------------------------------------------------------
        ''--- 重複ワークを除く
        Dim uniqueArray() As String
        ' Declared with upper bound Count, one slot more than there are items, so the last slot
        ' stays Nothing.
        Dim listData(ListBox1.Items.Count) As String
        For i As Long = 0 To ListBox1.Items.Count - 1
            listData(i) = ListBox1.Items.Item(CInt(i)).ToString
        Next
        Application.DoEvents()
        ' Distinct keeps first occurrences in order, so that trailing Nothing becomes the last
        ' element. Stopping at GetUpperBound(0) - 1 leaves it out of adif_tagu.txt.
        uniqueArray = Enumerable.ToArray(Enumerable.Distinct(listData))
        fp1 = uniqueArray.GetUpperBound(0) - 1
        fileName2 = strPath & "adif_tagu.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        For i As Long = 0 To fp1
            tmp = uniqueArray(i)
            PrintLine(fileNo2, tmp)
        Next
        FileClose(fileNo2)
        FileClose(fileNo3)
        sw.Stop()
        lbuf = sw_elapsed_str()
        Label2.Text = "所要時間 : " & lbuf
        Label2.Refresh()
        Label1.Text = "完了"
    End Sub

    ''' <summary>
    ''' 追加分を抽出
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The order is required: the old and new lists must both be filled before Button3_sub_6
        ' compares them.
        Button3_sub_4()
        Button3_sub_5()
        Button3_sub_6()
    End Sub
    Private Sub Button3_sub_3()
        fileName1 = strPath & "ADI_file.adi"
    End Sub
    Private Sub Button3_sub_4()
        ''--- 最初の配列に追加
        sw.Start()
        Label1.Text = ""
        ' Cleared first so that a repeated click does not append to the previous run's keys.
        Me.old_adi_key_ary.Clear()
        Me.old_adi_number_ary.Clear()
        fileName1 = strPath & "old\ADI_file.adi"
        fileName2 = strPath & "old\ADI_file_key.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        Try
        Dim st As New IO.StreamReader(fileName1, System.Text.Encoding.Default)
        Do Until st.Peek() = -1
            tmp = st.ReadLine()
            If Trim(tmp) = "" Then
            Else
                ' Only lines holding "<CALL:" are treated as records, so blank lines and the
                ' header are skipped. Each record must sit on a single line, because read_adif_sub
                ' parses only that line.
                If InStr(tmp, "<CALL:") > 0 Then
                    adif_sub_str = tmp
                    ''---  call,date,band,mode
                    read_adif_sub()
                    ' Key example: "AB1CD,20210322,1912,20M,CW". Two contacts with the same call,
                    ' date, minute, band and mode get equal keys.
                    buf4 = Me.call_adi & "," & Me.ymd_adi & "," & Me.hhmm_adi & "," & Me.band_adi & "," & Me.mode_adi
                    PrintLine(fileNo2, buf4)
                    old_adi_key_ary.Add(buf4)
                    ' The raw line is stored at the same index as its key, which Button3_sub_6
                    ' depends on.
                    old_adi_number_ary.Add(tmp)

                    fp = fp + 1
                End If
            End If
        Loop
        st.Close()
        Finally
        FileClose(fileNo2)
        End Try
        sw.Stop()
        lbuf = sw_elapsed_str()
        Label2.Text = "所要時間 : " & lbuf
        Label2.Refresh()
        Label1.Text = "完了"

    End Sub
    Private Sub Button3_sub_5()
        ''--- 新しい配列を追加
        sw.Start()
        Label1.Text = ""
        Me.new_adi_key_ary.Clear()
        Me.new_adi_number_ary.Clear()
        ' Same parsing as Button3_sub_4, applied to the new copy; the key and raw-line lists again
        ' stay index-aligned.
        fileName1 = strPath & "new\ADI_file.adi"
        fileName2 = strPath & "new\ADI_file_key.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        Dim st As New IO.StreamReader(fileName1, System.Text.Encoding.Default)
        Do Until st.Peek() = -1
            tmp = st.ReadLine()
            If Trim(tmp) = "" Then
            Else
                If InStr(tmp, "<CALL:") > 0 Then
                    adif_sub_str = tmp
                    read_adif_sub()
                    buf4 = Me.call_adi & "," & Me.ymd_adi & "," & Me.hhmm_adi & "," & Me.band_adi & "," & Me.mode_adi
                    PrintLine(fileNo2, buf4)
                    Me.new_adi_key_ary.Add(buf4)
                    Me.new_adi_number_ary.Add(tmp)
                    fp = fp + 1
                End If
            End If
        Loop
        st.Close()
        FileClose(fileNo2)
        sw.Stop()
        lbuf = sw_elapsed_str()
        Label2.Text = "所要時間 : " & lbuf
        Label2.Refresh()
        Label1.Text = "完了"
    End Sub
    Private Sub Button3_sub_6()
        ''--- 追加分抽出
        ''---  call,date,band,mode
        fileName2 = strPath & "tuika_ADI_file_key.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName3 = strPath & "tuika_ADI_file_number.txt"
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        For i As Integer = 0 To new_adi_key_ary.Count - 1
            ' IndexOf is a linear search of the old keys, so the work grows with old count times
            ' new count. Any new key missing from the old list is written, including each repeat
            ' of a duplicate.
            index = Me.old_adi_key_ary.IndexOf(new_adi_key_ary.Item(i))
            If index < 0 Then
                PrintLine(fileNo2, new_adi_key_ary.Item(i))
                ' The number file receives the full raw record line for the same index, so it
                ' holds the added records themselves.
                PrintLine(fileNo3, new_adi_number_ary.Item(i))
            End If
        Next
        ''----
        FileClose(fileNo2)
        FileClose(fileNo3)
    End Sub
    Private Sub read_adif_sub()
        ''---
        name_adi = ""
        mode_adi = ""
        get_Entity.get_code = ""
        gl_adi = ""
        name_adi = ""
        tx_pwr_adi = ""
        comment_adi = ""
        Dim stArra() As String = New String(0) {}
        stArra(0) = "<"
        Dim buff1 As String = adif_sub_str
        ' Example: "<CALL:5>AB1CD <BAND:3>20M <EOR>" gives "", "CALL:5>AB1CD ", "BAND:3>20M " and
        ' "EOR>".
        Dim rec_ary() As String = buff1.Split(stArra, System.StringSplitOptions.None)
        ' The loop runs from 1 to upper bound minus 1. Piece 0 is the text before the first tag,
        ' and the final piece, such as the end-of-record marker, is not visited.
        fp = rec_ary.GetUpperBound(0) - 1
        sub_mode_flag = 0
        submode_adi = ""
        For I As Integer = 1 To fp
            buf = rec_ary(I)
            ' Uppercasing happens before the value is split off, so values come out in upper case
            ' too, e.g. "cw" becomes "CW". buf_ary(1) is everything up to the next "<", trailing
            ' spaces included, and the length after ":" is not used.
            buf = buf.ToUpper
            Dim stArraya() As String = New String(0) {}
            stArraya(0) = ">"
            Dim bufa As String = buf
            Dim buf_ary() As String = bufa.Split(stArraya, System.StringSplitOptions.None)
            ' Prefixing "<" makes each test match the tag name at the start of the piece rather
            ' than inside a longer name.
            If InStr("<" & buf, "<call:") > 0 Or InStr("<" & buf, "<CALL:") > 0 Then
                call_adi = buf_ary(1)
            ElseIf InStr("<" & buf, "<mode:") > 0 Or InStr("<" & buf, "<MODE:") > 0 Then
                mode_adi = buf_ary(1)
            ElseIf InStr("<" & buf, "<submode:") > 0 Or InStr("<" & buf, "<SUBMODE:") > 0 Then
                submode_adi = buf_ary(1)
                sub_mode_flag = 1
            ElseIf InStr("<" & buf, "qso_date:8") > 0 Or InStr("<" & buf, "QSO_DATE:8") > 0 Then
                ' Stored as given, e.g. "20210322"; callers cut it into year, month and day by
                ' position.
                ymd_adi = buf_ary(1)
            ElseIf InStr("<" & buf, "<time_on:4") > 0 Or InStr("<" & buf, "<TIME_ON:4") > 0 Then
                ' TIME_ON values of length 4 or 6 are both cut to HHMM, e.g. "191230" becomes
                ' "1912".
                hhmm_adi = Strings.Left(buf_ary(1), 4)
            ElseIf InStr("<" & buf, "<time_on:6") > 0 Or InStr("<" & buf, "<TIME_ON:6") > 0 Then
                hhmm_adi = Strings.Left(buf_ary(1), 4)
            ElseIf InStr("<" & buf, "qso_date_off:8") > 0 Or InStr("<" & buf, "QSO_DATE_OFF:8") > 0 Then
                ' The end date is matched but not kept, so ymd_adi holds the start date.
            ElseIf InStr("<" & buf, "<time_off:6") > 0 Or InStr("<" & buf, "<TIME_OFF:6") > 0 Then
                ' The end time is matched but not kept, so hhmm_adi holds the start time.
            ElseIf InStr("<" & buf, "<band:") > 0 Or InStr("<" & buf, "<BAND:") > 0 Then
                band_adi = buf_ary(1)
            ElseIf InStr("<" & buf, "<freq:") > 0 Or InStr("<" & buf, "<FREQ:") > 0 Then
                freq_adi = buf_ary(1)
            ElseIf InStr("<" & buf, "<rst_sent:") > 0 Or InStr("<" & buf, "<RST_SENT:") > 0 Then
                sent_adi = buf_ary(1)
            ElseIf InStr("<" & buf, "<rst_rcvd:") > 0 Or InStr("<" & buf, "<RST_RCVD:") > 0 Then
                rcvd_adi = buf_ary(1)
            ElseIf InStr("<" & buf, "<tx_pwr:") > 0 Or InStr("<" & buf, "<TX_PWR:") > 0 Then
                tx_pwr_adi = buf_ary(1)
            ElseIf InStr("<" & buf, "<name:") > 0 Or InStr("<" & buf, "<NAME:") > 0 Then
                name_adi = buf_ary(1)
            ElseIf InStr("<" & buf, "<gridsquare:") > 0 Or InStr("<" & buf, "<GRIDSQUARE:") > 0 Then
                gl_adi = buf_ary(1)
            Else
                ' COMMENT is matched but its value is not kept; comment_adi is filled only from
                ' QSLMSG.
                If InStr("<" & buf, "<comment:") > 0 Or InStr("<" & buf, "<COMMENT:") > 0 Then
                ElseIf InStr("<" & buf, "<qslmsg:") > 0 Or InStr("<" & buf, "<QSLMSG:") > 0 Then
                    comment_adi = buf_ary(1)
                ElseIf InStr("<" & buf, "<app_eqsl_ag:") > 0 Or InStr("<" & buf, "<APP_EQSL_AG:") > 0 Then
                    ag_adi = buf_ary(1)
                End If
            End If
        Next I
    End Sub
    ''' <summary>
    ''' JPG URL
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ''--- JpgURL作成
        ''---JPG URL
        ''--- https://www.eqsl.cc/QSLCard/DisplayeQSL.cfm?Callsign=xxx&VisitorCallsign=yyy&QSODate=2021-03-22%2019:12:00.0&Band=20M&Mode=CW
        sw.Start()
        Label1.Text = ""
        ' This handler never fills these public lists, so they stay empty afterwards until Button3
        ' refills them.
        Me.new_adi_key_ary.Clear()
        Me.new_adi_number_ary.Clear()
        fileName1 = strPath & "new\ADI_file.adi"
        fileName2 = strPath & "new\ADI_file_JPG_URL.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        Dim st As New IO.StreamReader(fileName1, System.Text.Encoding.Default)
        ''--- 
        ''--- https://www.eqsl.cc/QSLCard/DisplayeQSL.cfm?Callsign=xxx&VisitorCallsign=yyy&QSODate=2021-03-22%2019:12:00.0&Band=20M&Mode=CW
        Do Until st.Peek() = -1
            tmp = st.ReadLine()
            If Trim(tmp) = "" Then
            Else
                If InStr(tmp, "<CALL:") > 0 Then
                    adif_sub_str = tmp
                    ''--- "https://www.eqsl.cc/QSLCard/DisplayeQSL.cfm?Callsign="
                    read_adif_sub()
                    buf1 = "https://www.eqsl.cc/QSLCard/DisplayeQSL.cfm?Callsign="
                    ' login_ID_, set in Form50_Load, goes into the VisitorCallsign parameter.
                    buf2 = call_adi & "&VisitorCallsign=" & login_ID_ & "&"
                    ''--- 2022-02-19
                    tmp1 = ymd_adi
                    ' Example: "20210322" becomes "2021-03-22", and below "1912" becomes
                    ' "19:12:00.0". The space joining date and time is written unescaped.
                    tmp1 = Strings.Left(tmp1, 4) & "-" & Mid(tmp1, 5, 2) & "-" & Strings.Right(tmp1, 2)
                    tmp2 = hhmm_adi
                    tmp2 = Strings.Left(tmp2, 2) & ":" & Strings.Right(tmp2, 2) & ":00.0"
                    buf3 = "QSODate=" & tmp1 & " " & tmp2 & "&Band=" & band_adi & "&Mode=" & mode_adi
                    PrintLine(fileNo2, buf1 & buf2 & buf3)

                End If

            End If
        Loop
        st.Close()
        FileClose(fileNo2)
        sw.Stop()
        lbuf = sw_elapsed_str()
        Label2.Text = "所要時間 : " & lbuf
        Label2.Refresh()
        Label1.Text = "完了"
    End Sub
    ''' <summary>
    ''' CSV 表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        disp_mycall_Archive_csv_sub()
    End Sub
    Private Sub disp_mycall_Archive_csv_sub()
        ''--- Archive.csvの表示
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        Label3.Refresh()
        Label4.Refresh()
        Label5.Refresh()
        fileName = strPath & "InBox_Archive\Archive.csv"
        ''--- 行ヘッダの幅自動調整をオフにする
        Me.DataGridView2.RowTemplate.HeaderCell = _
         New dgvRowHeaderCell
        ''--- ヘッダの表示非表示の切り替え
        Me.DataGridView2.ColumnHeadersVisible = Not DataGridView2.ColumnHeadersVisible
        ''--- 列幅の自動調整
        Me.DataGridView2.AutoSizeColumnsMode = _
        DataGridViewAutoSizeColumnsMode.None
        ''--- 行幅の自動調整
        Me.DataGridView2.AutoSizeRowsMode = _
        DataGridViewAutoSizeRowsMode.None
        Me.DataGridView2.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView2.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

        ''---フォントサイズを設定
        Me.DataGridView2.DefaultCellStyle.Font = New Font("MSゴシック", 9)

        ' When the grid already holds more than two rows, its columns and data source are dropped
        ' before rebinding.
        If Me.DataGridView2.Rows.Count > 2 Then
            Me.DataGridView2.Columns.Clear()
            Me.DataGridView2.DataSource = Nothing
            Me.DataGridView2.Refresh()

        End If
        Dim ds As New DataSet()
        Dim dt As DataTable = ds.Tables.Add
        Dim csv_fileName As String
        Dim ii As Integer
        ' Widths are indexed by column position, and slots 0 to 12 cover the 13 columns added
        ' below.
        Dim width_ary(13) As Integer
        width_ary(0) = 60
        width_ary(1) = 100
        width_ary(2) = 80
        width_ary(3) = 40
        width_ary(4) = 40
        width_ary(5) = 40
        width_ary(6) = 100
        width_ary(7) = 40
        width_ary(8) = 130
        width_ary(9) = 30
        width_ary(10) = 30
        width_ary(11) = 30
        width_ary(12) = 30

        dt.Columns.Add("No", Type.GetType("System.String"))
        dt.Columns.Add("Call", Type.GetType("System.String"))
        dt.Columns.Add("Date", Type.GetType("System.String"))
        dt.Columns.Add("Time", Type.GetType("System.String"))
        dt.Columns.Add("Band", Type.GetType("System.String"))
        dt.Columns.Add("Mode", Type.GetType("System.String"))
        dt.Columns.Add("Entity", Type.GetType("System.String"))
        dt.Columns.Add("RST", Type.GetType("System.String"))
        dt.Columns.Add("Remarks", Type.GetType("System.String"))
        dt.Columns.Add("AG", Type.GetType("System.String"))
        dt.Columns.Add("R/C", Type.GetType("System.String"))
        dt.Columns.Add("jpg", Type.GetType("System.String"))
        dt.Columns.Add("cfm", Type.GetType("System.String"))


        ''行ヘッダの表示・非表示
        Me.DataGridView2.RowHeadersVisible = False ''※先頭の行を表示・非表示
        csv_fileName = fileName
        ' The file is read as Shift_JIS.
        Using sr As New System.IO.StreamReader(csv_fileName, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
            mycall_Archive_csv_rec_count = 0
            ' A name row is added first so that names stay visible when headers are hidden; it is
            ' not counted in mycall_Archive_csv_rec_count.
            Dim tmp As String = "No,Callsign,Date,Time,Band,Mode,Entity,RST,Rmks,AG,RC,jpg,cfm"
            Dim token() As String = Split(tmp, ",")
            dt.Rows.Add(token)
            ii = 0
            Do While Not sr.Peek = -1
                ii = ii + 1
                tmp = sr.ReadLine
                ' Fields are split on every comma, and a line with more than 13 fields makes
                ' Rows.Add throw. Button6_Click turns commas in the message into "." for this
                ' reason.
                token = Split(tmp, ",")
                dt.Rows.Add(token)
                mycall_Archive_csv_rec_count = mycall_Archive_csv_rec_count + 1
            Loop
            Me.DataGridView2.DataSource = dt
            Dim i As Integer
            ' Widths are set after binding, because the grid's columns exist only once DataSource
            ' is assigned.
            For i = 0 To DataGridView2.Columns.Count - 1
                DataGridView2.Columns.Item(i).Width = width_ary(i)

            Next i
        End Using
        Label3.Text = mycall_Archive_csv_rec_count.ToString
        Label3.Refresh()
    End Sub

    Private Sub GetAllFiles_jpg_50_sub(ByVal sourDirectory As String)
        Dim add_ch As String
        ' The search reads the shared FolderName. When FolderName is one character or shorter,
        ' nothing happens and fp5 and jpg_str keep their earlier values.
        If Not FolderName.Length > 1 Then
        Else
            Dim SearchFileLists As String() = System.IO.Directory.GetFiles(FolderName, "*.jpg")
            For Each SearchFileList As String In SearchFileLists
                add_ch = SearchFileList
                ' This is an exact full-path comparison. It can match only because GetFiles
                ' returns paths that begin with FolderName, and jpg_filename is built from the
                ' same strPath & "jpg\" prefix.
                If jpg_filename = add_ch Then
                    fp5 = 1
                    jpg_str = "*"
                    Exit For
                End If
            Next SearchFileList
        End If
    End Sub
    Private Sub GetAllFiles_jpg_50_sub_1(ByVal sourDirectory As String)
        tmp = strPath & "jpg\XX9XYZ-1_14Nov1998_1150_15M_SSB.jpg"
        FolderName = strPath & "jpg\"
        ' Reset before the search, because the search only ever sets fp5 to 1.
        fp5 = 0
        GetAllFiles_jpg_50_sub(FolderName)
        If fp5 = 1 Then
            Label7.Text = "あり"
            jpg_str = "*"
        Else
            Label7.Text = "なし"
            jpg_str = " "
        End If

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ''--- Archive.csv出力
        sw.Start()
        Label1.Text = ""
        ' Loaded once before the loop. For each record, thw_call is set, get_code_entity_sub is
        ' called, and only then is entity_name read.
        get_Entity.read_cty_dat_sub()
        fileName1 = strPath & "new\ADI_file.adi"
        fileName2 = strPath & "InBox_Archive\Archive.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        Try
        Dim st As New IO.StreamReader(fileName1, System.Text.Encoding.Default)
        ' ffp numbers records from 1; blank lines and non-record lines are not counted.
        ffp = 0
        Do Until st.Peek() = -1
            ' One line is read per pass, and blank lines are passed over below.
            tmp = st.ReadLine
            If Not Trim(tmp) = "" Then ''--- 次行をスキップ
                If InStr(tmp, "<CALL:") > 0 Then
                    ffp = ffp + 1
                    adif_sub_str = tmp
                    ''--- "https://www.eqsl.cc/QSLCard/DisplayeQSL.cfm?Callsign="
                    read_adif_sub()
                    buf1 = ffp.ToString & "," & call_adi
                    date_adi = Strings.Left(ymd_adi, 4) & "-" & Mid(ymd_adi, 5, 2) & "-" & Strings.Right(ymd_adi, 2)
                    time_adi = Strings.Left(hhmm_adi, 2) & ":" & Strings.Right(hhmm_adi, 2)
                    ' Commas in the QSL message become "." so that each CSV line keeps exactly 13
                    ' fields for the reader in disp_mycall_Archive_csv_sub.
                    comment_adi = Replace(comment_adi, ",", ".")
                    buf2 = "," & date_adi & "," & time_adi & "," & band_adi & "," & mode_adi
                    get_Entity.thw_call = call_adi
                    get_Entity.get_code_entity_sub()
                    ''--- EntityName
                    ''--- jpg_file path
                    ''--- strPath & "jpg\" & call_2 '_1Feb2004_2316_10M_SSB.jpg
                    call_adi = Replace(call_adi, "/", "-")
                    time_adi = Replace(time_adi, ":", "")
                    Dim yyyy As String = Strings.Left(ymd_adi, 4)
                    Dim mm As String = Mid(ymd_adi, 5, 2)
                    Dim dd As String = Strings.Right(ymd_adi, 2)
                    Dim mm1 As String
                    Dim tmpa As String = ""
                    ' Month mapping example: "20210322" gives "22Mar2021". A month outside 01 to
                    ' 12 leaves tmpa empty, so the name can never match a file.
                    Select Case mm
                        Case "01"
                            tmpa = "Jan"
                        Case "02"
                            tmpa = "Feb"
                        Case "03"
                            tmpa = "Mar"
                        Case "04"
                            tmpa = "Apr"
                        Case "05"
                            tmpa = "May"
                        Case "06"
                            tmpa = "Jun"
                        Case "07"
                            tmpa = "Jul"
                        Case "08"
                            tmpa = "Aug"
                        Case "09"
                            tmpa = "Sep"
                        Case "10"
                            tmpa = "Oct"
                        Case "11"
                            tmpa = "Nov"
                        Case "12"
                            tmpa = "Dec"
                    End Select
                    mm1 = dd & tmpa & yyyy
                    FolderName = strPath & "jpg\"
                    ' Example: strPath & "jpg\AB1CD_22Mar2021_1912_20M_CW.jpg". The band and mode
                    ' appear in upper case because read_adif_sub uppercases values.
                    jpg_filename = strPath & "jpg\" & call_adi & "_" & mm1 & "_" & time_adi & "_" & band_adi & "_" & mode_adi & ".jpg"
                    ' Reset for each record so that a match found for an earlier record does not
                    ' carry over; it becomes "*" only on an exact path match.
                    jpg_str = " "
                    GetAllFiles_jpg_50_sub(FolderName)
                    ' Field count: buf1 gives 2 fields and buf2 gives 4. buf3 gives entity, RST,
                    ' message, AG, a blank R/C, the jpg mark and a blank cfm, making 13, matching
                    ' the grid's columns.
                    buf3 = "," & get_Entity.entity_name & "," & sent_adi & "," & comment_adi & "," & ag_adi & ", ," & jpg_str & ", "

                    PrintLine(fileNo2, buf1 & buf2 & buf3)
                End If
            End If
        Loop
        st.Close()
        Finally
        ' Runs even if reading or entity lookup throws, so the CSV file number is released.
        FileClose(fileNo2)
        End Try
        sw.Stop()
        lbuf = sw_elapsed_str()
        Label2.Text = "所要時間 : " & lbuf
        Label2.Refresh()
        Label1.Text = "完了"
    End Sub

End Class
