' Runs the archive matching pass behind Button14. It first rewrites each line of the user's
' archive CSV so that its dash-separated date field becomes a day, month-name, year text, and
' writes those lines to an _old file. It then drives five more steps that read, normalise and
' compare data, reporting progress as n / 6 on Label1 and to the log numbered fileNo30.
' Button14_1_sub reads the _old file back, takes the date apart with the reverse month table in
' Button14_01_sub, and fills Archive_csv2_ary and Archive_csv2_ary.csv. All stages share state
' through form-level fields (file numbers, tmp buffers, counters, the stopwatch sw), so the order
' of calls in the click handler matters, and its final counters and files decide which follow-up
' buttons are enabled.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.IO.Directory
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.Encoding
Imports Microsoft.Win32
Imports System.Net.Mail

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    Private Sub Button14_Click(sender As System.Object, e As System.EventArgs) Handles Button14.Click
        PrintLine(fileNo30, "")
        PrintLine(fileNo40, "")
        PrintLine(fileNo30, "    Private Sub Button14_Click(sender As System.Object, e As System.EventArgs) Handles Button14.Click")
        PrintLine(fileNo30, "            照 合 開 始")

        PrintLine(fileNo40, "            照  合")
        ' The whole form stays disabled until the end of this handler, so a second run can't start
        ' while the numbered output files are open.
        Me.Enabled = False
        Application.DoEvents()
        ' sw is reset here and again after reporting, so each run's elapsed time starts at zero.
        sw.Reset()
        ja_check_Remove_slash_from_callsign_hdb_fp = 0

        Label1.Text = ""
        Label4.Text = ""

        sw.Start()
        ' Both paths are in the user's Archive folder: the archive read here and the _old file
        ' that this pass writes and Button14_1_sub later reads.
        fileName = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
        fileName2 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive_old.csv"
        ' Opened in Output mode, so an _old file from an earlier run is replaced by this run's
        ' conversion.
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        If File.Exists(fileName) = False Then
            PrintLine(fileNo30, "              filename : " & fileName & "　無し")
        End If
        count_file_rec_filename = fileName
        count_file_rec_sub()
        ' The array is sized from the archive's line count here; Button14_1_sub re-dimensions it
        ' from the converted file before it fills it.
        ReDim Archive_csv2_ary(count_file_rec + 1, 5)
        Archive_csv2_rec = count_file_rec

        Label4.Text = login_ID_ & "_" & fileName & "  読み込み中．．．"
        PrintLine(fileNo30, "                " & Label4.Text)
        Label4.ForeColor = Color.Green
        Label4.Refresh()
        ProgressBar1.Maximum = count_file_rec + 1
        ProgressBar1.Minimum = 1
        ProgressBar1.Visible = True
        Application.DoEvents()

        If File.Exists(fileName) = False Then
            PrintLine(fileNo30, fileName & "　がありません。")
        End If
        Dim update_file As String
        Try
        Using sr As New System.IO.StreamReader(fileName, System.Text.Encoding.Default)
            fp1 = 0
            ' Lines with fewer than three comma fields, or whose field 2 lacks two "-" parts, are
            ' skipped and not written to the old-format file.
            Do While sr.Peek() <> -1
                tmp = sr.ReadLine()

                Dim sp() As String = New String() {","}
                Dim spx() As String = tmp.Split(sp, StringSplitOptions.None)
                If spx.Length < 3 Then
                    Continue Do
                End If

                '2016.06.25 追加

                tmp2 = spx(2)
                ' Field 2 is expected as year, month and day separated by "-"; the three parts
                ' become tmp3, tmp4 and tmp5 below.
                Dim spj() As String = New String() {"-"}
                Dim spxj() As String = tmp2.Split(spj, StringSplitOptions.None)
                If spxj.Length < 3 Then
                    Continue Do
                End If
                tmp3 = spxj(0)
                tmp4 = spxj(1)
                tmp5 = spxj(2)
                Month_buf = tmp4
                Button14_02_sub_2()
                tmp4 = Month_tmp
                ' Rebuilds the date as day, month name and year. For example, "2016-06-25" gives
                ' tmp3 "2016", tmp4 "06" -> "Jun" and tmp5 "25", so tmp6 is "25Jun2016", the
                ' layout Button14_1_sub takes apart with Mid and Left.
                tmp6 = tmp5 & tmp4 & tmp3

                ' Replace substitutes every occurrence of the original date text in the line, not
                ' only field 2; the rest of the line is written unchanged.
                tmp7 = Replace(tmp, tmp2, tmp6)
                PrintLine(fileNo2, tmp7)

            Loop
            sr.Close()

            ProgressBar1.Value = 1
        End Using
        Finally
            ' Finally closes the _old output even if reading throws, so the file is closed before
            ' Button14_1_sub opens it by name.
            FileClose(fileNo2)
        End Try
        ' These counters are reset before the later steps, and the code after the steps reads them
        ' to decide which buttons to enable.
        Match_OK_hdb_csv2_rec = 0
        Match_NG_Archive_csv2_rec = 0
        need_update_hdb_csv2_rec = 0

        ' Each label is set after its step's work, so it shows how many of the six steps have
        ' finished.
        Label1.Text = " 1 / 6"
        Label1.Refresh()
        PrintLine(fileNo30, "                " & Label1.Text)
        Application.DoEvents()

        read_QSL_Rcvd_Mark_csv_sub()
        Label1.Text = " 2 / 6"
        Label1.Refresh()
        PrintLine(fileNo30, "                " & Label1.Text)
        Application.DoEvents()

        Button14_1_sub()
        Label1.Text = " 3 / 6"
        Label1.Refresh()
        PrintLine(fileNo30, "                " & Label1.Text)
        Application.DoEvents()

        read_Hamlog_tmp1_ary_csv_sub()
        Label1.Text = " 4 / 6"
        Label1.Refresh()
        PrintLine(fileNo30, "                " & Label1.Text)
        Application.DoEvents()

        read_Archive_csv2_ary_csv_sub()
        Label1.Text = " 5 / 6"
        Label1.Refresh()
        PrintLine(fileNo30, "                " & Label1.Text)
        Application.DoEvents()

        Button14_3_sub()


        sw.Stop()
        '結果表示
        lbuf = sw_elapsed_str()
        ' Shows Archive_csv2_rec as the steps above left it; Button14_1_sub sets it from the
        ' converted file's line count.
        Label1.Text = login_ID_ & "_Archive.csv : " & CStr(Archive_csv2_rec)
        Label1.Refresh()

        Label5.Text = "照合終了"
        Label5.ForeColor = Color.Blue
        Label5.Refresh()

        Label4.Text = "所要時間 : " & lbuf
        Label4.ForeColor = Color.Green
        Label4.Refresh()
        PrintLine(fileNo30, "                " & Label1.Text)
        PrintLine(fileNo30, "            $$$    " & Label5.Text & "$$$")
        PrintLine(fileNo30, "                " & Label4.Text)
        Application.DoEvents()
        sw.Reset()

        update_file = strPath_set & login_ID_ & "\" & "need_update_hdb2.csv"

        ' The message depends on whether need_update_hdb2.csv exists after the steps. Button8 is
        ' enabled only when cntLineFromFile leaves fp_cnt above 1 for that file.
        If File.Exists(update_file) = True Then
            MessageBox.Show("更新するデータがあります。 [ hdb 更新 ] 処理を実行して下さい。")
            cntLineFromFile(strPath_set & login_ID_ & "\" & "need_update_hdb2.csv")
            If fp_cnt > 1 Then
                Button8.Enabled = True
                Label8.Refresh()
            End If
        Else
            MessageBox.Show("更新するデータはありません。")
        End If

        ' Button2 is enabled only when more than one mismatch was counted, so a count of exactly 1
        ' leaves it disabled.
        If Match_NG_Archive_csv2_rec > 1 Then
            Button2.Enabled = True
        End If

        Me.Enabled = True

    End Sub
    ''' <summary>
    ''' Converts the two-digit month in Month_buf ("01" to "12") to its English abbreviation in
    ''' Month_tmp. Any other text matches no case and leaves Month_tmp holding its previous value,
    ''' which the caller then puts into the date.
    ''' </summary>
    Private Sub Button14_02_sub_2()

        Select Case Month_buf
            Case "01"
                Month_tmp = "Jan"
            Case "02"
                Month_tmp = "Feb"
            Case "03"
                Month_tmp = "Mar"
            Case "04"
                Month_tmp = "Apr"
            Case "05"
                Month_tmp = "May"
            Case "06"
                Month_tmp = "Jun"
            Case "07"
                Month_tmp = "Jul"
            Case "08"
                Month_tmp = "Aug"
            Case "09"
                Month_tmp = "Sep"
            Case "10"
                Month_tmp = "Oct"
            Case "11"
                Month_tmp = "Nov"
            Case "12"
                Month_tmp = "Dec"
        End Select

    End Sub
    ''' <summary>
    ''' Works in the opposite direction to Button14_02_sub_2: it maps the abbreviation in mm_tmp to
    ''' a two-digit month in mm_buf. An unknown abbreviation leaves mm_buf at its last value.
    ''' </summary>
    Private Sub Button14_01_sub()

        Select Case mm_tmp
            Case "Jan"
                mm_buf = "01"
            Case "Feb"
                mm_buf = "02"
            Case "Mar"
                mm_buf = "03"
            Case "Apr"
                mm_buf = "04"
            Case "May"
                mm_buf = "05"
            Case "Jun"
                mm_buf = "06"
            Case "Jul"
                mm_buf = "07"
            Case "Aug"
                mm_buf = "08"
            Case "Sep"
                mm_buf = "09"
            Case "Oct"
                mm_buf = "10"
            Case "Nov"
                mm_buf = "11"
            Case "Dec"
                mm_buf = "12"
        End Select

    End Sub
    ''' <summary>
    ''' Classifies the frequency text freq_c, taken as MHz, into a band name in band_c, with both
    ''' bounds of each range inclusive. Val reads the leading number, so "7.074" gives "40M". A
    ''' value outside every range, such as 5, or 0 from non-numeric text, leaves band_c unchanged.
    ''' </summary>
    Private Sub Button14_02_sub()
        Dim bufVal As Double

        bufVal = Val(freq_c)
        If bufVal >= 1 AndAlso bufVal <= 2 Then
            band_c = "160M"
        ElseIf bufVal >= 3 AndAlso bufVal <= 4 Then
            band_c = "80M"
        ElseIf bufVal >= 7 AndAlso bufVal <= 7.3 Then
            band_c = "40M"
        ElseIf bufVal >= 10 AndAlso bufVal <= 11 Then
            band_c = "30M"
        ElseIf bufVal >= 14 AndAlso bufVal <= 15 Then
            band_c = "20M"
        ElseIf bufVal >= 18 AndAlso bufVal <= 19 Then
            band_c = "17M"
        ElseIf bufVal >= 21 AndAlso bufVal <= 22 Then
            band_c = "15M"
        ElseIf bufVal >= 24 AndAlso bufVal <= 25 Then
            band_c = "12M"
        ElseIf bufVal >= 28 AndAlso bufVal <= 30 Then
            band_c = "10M"
        ElseIf bufVal >= 50 AndAlso bufVal <= 56 Then
            band_c = "6M"
        ElseIf bufVal >= 144 AndAlso bufVal <= 147 Then
            band_c = "2M"
        ElseIf bufVal >= 430 AndAlso bufVal <= 460 Then
            band_c = "70CM"
        ElseIf bufVal >= 1200 AndAlso bufVal <= 1300 Then
            band_c = "23CM"
        ElseIf bufVal >= 2400 AndAlso bufVal <= 2450 Then
            band_c = "13CM"
        ElseIf bufVal >= 5650 AndAlso bufVal <= 5850 Then
            band_c = "6CM"
        End If

    End Sub
    ''' <summary>
    ''' Reads the _old file written by the click handler and fills Archive_csv2_ary with one row per
    ''' kept line, writing the same rows to Archive_csv2_ary.csv. Any exception ends the
    ''' application.
    ''' </summary>
    Private Sub Button14_1_sub()
        PrintLine(fileNo30, "      Private Sub Button14_1_sub()")
        PrintLine(fileNo40, "      Private Sub Button14_1_sub()")
        Try

            fileName4 = strPath_set & login_ID_ & "\" & "Archive_csv2_ary.csv"
            FileOpen(fileNo4, fileName4, OpenMode.Output)


            If File.Exists(fileName2) = False Then
                PrintLine(fileNo30, "              filename : " & fileName2 & "　無し")
            End If
            count_file_rec_filename = fileName2
            count_file_rec_sub()
            ReDim Archive_csv2_ary(count_file_rec + 1, 5)
            Archive_csv2_rec = count_file_rec


            Label4.Text = login_ID_ & "_Archive_now.csv 読み込み中．．．"
            PrintLine(fileNo30, "                " & Label4.Text)
            Label4.ForeColor = Color.Green
            Label4.Refresh()
            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1
            ProgressBar1.Visible = True
            Application.DoEvents()

            If File.Exists(fileName2) = False Then
                PrintLine(fileNo30, fileName2 & "　がありません。")
            End If
            Using sr As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)
                fp1 = 0
                Do While sr.Peek() <> -1
                    ttmp = sr.ReadLine()

                    ' Blank lines and lines with no comma are skipped without advancing fp1, so
                    ' the filled array rows stay contiguous.
                    If Trim(ttmp) = "" Then
                        Continue Do
                    End If
                    If InStr(ttmp, ",") <= 0 Then
                        Continue Do
                    End If

                    Dim sp() As String = New String() {","}
                    Dim spx() As String = ttmp.Split(sp, StringSplitOptions.None)

                    Label5.Text = (fp1 + 1).ToString() & " / " & CStr(count_file_rec)
                    Label5.Refresh()

                    ProgressBar1.Value = fp1 + 1
                    ProgressBar1.Refresh()

                    ' Field 2 is in the "25Jun2016" layout made by the click handler: characters
                    ' 1-2 are the day, 3-5 the month and 6-9 the year.
                    mm_tmp = Mid(spx(2), 3, 3)
                    Button14_01_sub()
                    ymd_yyyy = Mid(spx(2), 6, 4)
                    ymd_mm = mm_buf
                    ymd_dd = Strings.Left(spx(2), 2)
                    ' The time is taken as its first two and last two characters, so "1234" gives
                    ' 12 and 34.
                    hhmm_hh = Strings.Left(spx(3), 2)
                    hhmm_mm = Strings.Right(spx(3), 2)

                    call_tmp = ""
                    tmp1 = spx(1)
                    ' Dashes become slashes before "%2D" is decoded to "-", so an encoded dash
                    ' survives. For example, "JA1ABC-1" becomes "JA1ABC/1", while "A%2DB" becomes
                    ' "A-B".
                    tmp1 = Replace(tmp1, "-", "/")
                    tmp1 = Replace(tmp1, "%2F", "/")
                    tmp1 = Replace(tmp1, "%2D", "-")
                    call_tmp = tmp1

                    ' tmp2 is yyyymmdd_hhmm, e.g. "20160625_1234"; buf2 drops the underscore to
                    ' give "201606251234".
                    tmp2 = ymd_yyyy & ymd_mm & ymd_dd & "_" & hhmm_hh & hhmm_mm
                    If spx(5) = "MFSK" Then
                        spx(5) = "FT4"
                    End If
                    tmp3 = spx(4) & "_" & spx(5)
                    ' Reads field 10, so a kept line with fewer than eleven fields raises an index
                    ' error, which the Catch turns into an application exit.
                    RC = "RC=" & spx(10)

                    ' The columns hold: 0 trimmed field 0, 1 the call with fields 4 and 5 joined
                    ' by "_", 2 the original date and time text, 3 the 12-digit timestamp, 4 the
                    ' RC text. Column 5 is set only for slash-stripped rows.
                    Archive_csv2_ary(fp1, 0) = Trim(spx(0))
                    Archive_csv2_ary(fp1, 1) = tmp1 & "_" & tmp3
                    buf2 = Replace(tmp2, "_", "")
                    Archive_csv2_ary(fp1, 2) = spx(2) & " " & spx(3)
                    Archive_csv2_ary(fp1, 3) = buf2
                    Archive_csv2_ary(fp1, 4) = RC

                    ttmp1 = Archive_csv2_ary(fp1, 0) & ","
                    ttmp1 = ttmp1 & Archive_csv2_ary(fp1, 1) & ","
                    ttmp1 = ttmp1 & Archive_csv2_ary(fp1, 2) & ","
                    ' Each written line ends with ", ", which the slash branch below turns into
                    ' ",+" to mark its extra line.
                    ttmp1 = ttmp1 & Archive_csv2_ary(fp1, 3) & "," & Archive_csv2_ary(fp1, 4) & ", "

                    PrintLine(fileNo4, ttmp1)

                    '2016.07.06 追加
                    If ja_check_Remove_slash_from_callsign = "yes" Then
                        Dim sp4() As String = New String() {","}
                        Dim spx4() As String = ttmp1.Split(sp4, StringSplitOptions.None)

                        Dim sp2() As String = New String() {"_"}
                        Dim spx2() As String = spx4(1).Split(sp2, StringSplitOptions.None)
                        tmp_call = spx2(0)

                        If InStr(spx2(0), "/") > 0 Then

                            Dim sp1() As String = New String() {"/"}
                            Dim spx1() As String = spx2(0).Split(sp1, StringSplitOptions.None)

                            MyCheck_str_left = ""
                            MyCheck_str_right = ""
                            MyCheck_str = ""
                            calls_chk = spx1(0)
                            ' Check_JA_or_DX_sub reads calls_chk and sets MyCheck_str. The MyCheck
                            ' fields are cleared first so the result from a previous line can't
                            ' carry over.
                            Check_JA_or_DX_sub()
                            If MyCheck_str = "ja" Then
                                MyCheck_str_left = MyCheck_str
                            End If
                            If MyCheck_str_left = "ja" Then
                                ttmp1 = Replace(ttmp1, spx2(0), spx1(0))
                                ' Every field came from a comma split, so ", " occurs only at the
                                ' line's end and only the trailing marker changes. For example, a
                                ' line with "JA1ABC/1_..." becomes "JA1ABC_..." and ends with
                                ' ",+".
                                ttmp1 = Replace(ttmp1, ", ", ",+")
                                PrintLine(fileNo4, ttmp1)
                                Archive_csv2_ary(fp1, 5) = "+"
                                ja_check_Remove_slash_from_callsign_archive_fp = ja_check_Remove_slash_from_callsign_archive_fp + 1
                            End If
                        End If
                    End If

                    fp1 = fp1 + 1
                    Application.DoEvents()
                Loop
                sr.Close()

                ProgressBar1.Value = 1
                FileClose(fileNo4)

            End Using
            Label5.Refresh()

        Catch ex As Exception
            ' After logging and showing the error, Application.Exit is followed by End, which ends
            ' the process without returning to the click handler.
            PrintLine(fileNo30, "Form2.vb_Button14_sub()" & vbCrLf & ex.Message)
            MessageBox.Show("Form2.vb_Button14_1_sub()" & vbCrLf & ex.Message)
            Application.Exit()
            End
        End Try
    End Sub

    ''' <summary>
    ''' Builds "yyyy/mm/dd hh:mm" from the ymd_ and hhmm_ fields set by the caller and checks it
    ''' with DateTime.TryParse under the current culture. On failure it logs and shows the raw line
    ''' ttmp and requests Application.Exit, which returns here, so the caller's code still runs
    ''' afterwards.
    ''' </summary>
    Private Sub Archive_csv_DateTime_check_sub()
        ymd_hhmm_tmp = ymd_yyyy & "/" & ymd_mm & "/" & ymd_dd & " " & hhmm_hh & ":" & hhmm_mm
        Dim s As String = ymd_hhmm_tmp
        Dim dt As DateTime
        If DateTime.TryParse(s, dt) Then
            '成功
        Else
            '失敗
            PrintLine(fileNo30, ttmp)
            tmp3 = "Hamlog.hdb DateTime エラー  " & ttmp
            PrintLine(fileNo30, tmp3)
            MessageBox.Show(tmp3)
            Application.Exit()
        End If

    End Sub

End Class
