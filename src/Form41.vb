' Turns the log database's records into UTC contact dates and then tallies them. Loading the form
' stores the record count in recno, which bounds the export loop and serves as the progress total.
' Button1 must run first: it reads each record's fields, converts Japan-time entries to UTC, and
' writes one yyyymmdd line per record to Hamlog_date.txt and that line's yyyymm prefix to
' Hamlog_yyyymm.txt. Button2 and Button3 then read those files back, list each distinct value,
' count how often it occurs, and write every count to one file and the counts above 2000 to
' another. The handlers share form-level variables such as the paths, file numbers and conversion
' results.
Imports System.Text ' テキストファイル用
Imports System.IO   'テキストファイル用

Public Class Form41

    ''' <summary>
    ''' Opens the database only to read its record count into recno, then closes it again; Button1
    ''' reopens the file through its own calls.
    ''' </summary>
    Private Sub Form41_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Label1.Text = ""
        Label2.Text = ""
        f = strPath + "Hamlog.hdb"
        sd = dbf_open(f, th)
        recno = dbf_rcount(th)
        dbf_close(th)

    End Sub

     Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Label1.Text = ""

        hamlogpath = strPath + "Hamlog.hdb"

        fileName2 = strPath + "Hamlog_date.txt"
        ' FileOpen in Output mode creates or truncates each file, so every run replaces the
        ' previous export; both files stay open for the whole loop and are closed after the
        ' library is released.
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName3 = strPath + "Hamlog_yyyymm.txt"
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        ' The library is initialised before the database is opened, and after the loop the
        ' database is closed before DoneHamlogDLL, so these calls must keep that nesting.
        Call InitHamlogDLL()

        sd = HamlogOpen(Th1, hamlogpath, 0)

        For vfp As Integer = 1 To recno

            Label2.Text = vfp.ToString + " / " + recno.ToString
            Label2.Refresh()
            If vfp = 11538 Then
                fpp1 = 1
            End If
            ' Records are numbered from 1 up to the count read at load time; THW_read selects the
            ' current record and the loop below pulls its fields.
            rd = THW_read(Th1, vfp, 2)

            Dim tmp_date() As String
            Dim m As Integer = 1

            ' Fields 1 to 16 of the selected record are copied as strings into hdb_dat, whose
            ' index matches the field number; field 1 is handed to other modules, field 2 holds
            ' the two-digit-year date and field 3 the time.
            Do While (True)

                Call THWVB_ReadBuffer(readbuffer, 1000, Th1, m)
                tmp = readbuffer.ToString
                hdb_dat(m) = tmp

                m = m + 1
                If m > 16 Then Exit Do
            Loop

            Calls_c = hdb_dat(1)
            Check_JA_or_DX.calls_chk = hdb_dat(1)
            get_Entity.thw_call = hdb_dat(1)
            ymd_tmp = hdb_dat(2)
            ymd_c = hdb_dat(2)

            ' Two-digit years above 50 are taken as 1900s and the rest as 2000s, so "99" gives
            ' 1999 and "05" gives 2005; only the century prefix kept in yy_c is used later.
            tmp_date = Split(hdb_dat(2), "/")
            If Val(tmp_date(0)) > 50 Then
                tmp_date(0) = "19" + tmp_date(0)
                yy_c = "19"
            Else
                tmp_date(0) = "20" + tmp_date(0)
                yy_c = "20"
            End If


            ' A time ending in "J" is treated as Japan time; its first five characters, such as
            ' "08:30", go to JST_to_UTC, which can move the date back one day.
            If Strings.Right(hdb_dat(3), 1) = "J" Then
                ymd_jst = hdb_dat(2)
                hhmm_jst = Strings.Left(hdb_dat(3), 5)
                Call JST_to_UTC()
                ymd_utc = Replace(ymd_utc, "/", "")
                If Len(ymd_utc) < 4 Then fpp = 1
                PrintLine(fileNo2, ymd_utc)
                ' The first six digits of the yyyymmdd date give the yyyymm line, e.g. 20050101
                ' becomes 200501.
                tmp1 = Strings.Left(ymd_utc, 6)
                PrintLine(fileNo3, tmp1)
            Else
                ' Other entries are taken as already in UTC, so the century is prefixed to the
                ' date and the slashes are removed: "20" plus "05/01/01" gives 20050101.
                ymd_utc = yy_c + ymd_c
                ymd_utc = Replace(ymd_utc, "/", "")
                hhmm_utc = hhmm_c
                hhmm_utc = Replace(hhmm_utc, ":", "")
                hhmm_utc = Replace(hhmm_utc, "U", "")
                If Len(ymd_utc) < 4 Then fpp = 1
                PrintLine(fileNo2, ymd_utc)
                tmp1 = Strings.Left(ymd_utc, 6)
                PrintLine(fileNo3, tmp1)
            End If


        Next vfp

        HamlogClose(Th1, 0)

        Call DoneHamlogDLL()

        FileClose(fileNo2)
        FileClose(fileNo3)
        Label1.Text = "終了"

    End Sub

    ''' <summary>
    ''' Reads the shared ymd_jst and hhmm_jst and writes ymd_utc as yyyy/MM/dd and hhmm_utc as HHmm;
    ''' the caller strips the slashes afterwards. An impossible date or time makes the DateTime
    ''' constructor throw.
    ''' </summary>
    Private Sub JST_to_UTC()

        Dim dt1 As DateTime
        Dim dt2 As DateTime
        Dim tmp_jst_y(3) As Integer
        Dim tmp_jst_hm(3) As Integer

        Dim tmp_date() As String
        tmp_date = Split(ymd_jst, "/")
        tmp_jst_y(0) = Val(tmp_date(0))
        ' Uses the same century rule as Button1, so both branches date a record alike.
        If tmp_jst_y(0) > 50 Then
            tmp_jst_y(0) = 1900 + tmp_jst_y(0)
        Else
            tmp_jst_y(0) = 2000 + tmp_jst_y(0)
        End If
        tmp_jst_y(1) = Val(tmp_date(1))
        tmp_jst_y(2) = Val(tmp_date(2))

        Dim tmp_time() As String
        tmp_time = Split(hhmm_jst, ":")
        tmp_jst_hm(0) = Val(tmp_time(0))
        tmp_jst_hm(1) = Val(tmp_time(1))
        tmp_jst_hm(2) = 0
        'DateTime型に変換
        dt1 = New DateTime(tmp_jst_y(0), tmp_jst_y(1), tmp_jst_y(2), tmp_jst_hm(0), tmp_jst_hm(1), tmp_jst_hm(2))
        ' JST is a fixed nine hours ahead of UTC, so nine hours are subtracted whatever zone
        ' Windows is set to. For example, 2005/01/01 08:30 becomes
        ' 2004/12/31 23:30, which moves the contact to the previous day.
        dt2 = dt1.AddHours(-9)

        ymd_utc = Format(dt2, "yyyy/MM/dd")
        hhmm_utc = Format(dt2, "HHmm")


    End Sub


    ''' <summary>
    ''' Step 1 loads every line of Hamlog_date.txt into ListBox1; Label2 uses recno as its total
    ''' because the export wrote one line per record.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Label1.Text = ""
        ListBox1.Items.Clear()




        Label1.Text = "1 / 5"
        Label1.Refresh()
        fileName1 = strPath + "Hamlog_date.txt"

        Dim s As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        fp = 0


        Do While s.Peek <> -1


            tmp = s.ReadLine()
            ListBox1.Items.Add(tmp)

            Label2.Text = fp.ToString + " / " + recno.ToString
            Label2.Refresh()
            fp = fp + 1
        Loop

        s.Close()

        ' 重複削除
        Label1.Text = "2 / 5"
        Label1.Refresh()
        Dim strItems(30000) As String  ' リストボックスの要素数
        Dim n As Integer = 0
        Dim strCell(30000) As String
        Dim aNum(30000) As Integer


        ' ReDim to Count rather than Count - 1 leaves one extra element at the end of the array,
        ' and that element stays Nothing.
        ReDim strItems(ListBox1.Items.Count)

        For i As Integer = 0 To ListBox1.Items.Count - 1
            strItems(i) = ListBox1.Items(i).ToString 'データを配列へ代入

            Label2.Text = i.ToString + " / " + ListBox1.Items.Count.ToString
            Label2.Refresh()
        Next

        Label1.Text = "3 / 5"
        Label1.Refresh()

        ' Distinct keeps first-occurrence order, so the trailing Nothing becomes the last distinct
        ' element, and the loop stops one short of the upper bound to skip it: lines A, B, A give
        ' {A, B, Nothing}, and only A and B are written. An empty file gives {Nothing} and writes
        ' nothing.
        Dim aDistinctItems As String() = strItems.Distinct().ToArray()
        Using fs As New StreamWriter(strPath + "Hamlog_date_kazu.txt", False, System.Text.Encoding.Default)
            For i As Integer = 0 To aDistinctItems.GetUpperBound(0) - 1
                fs.WriteLine(aDistinctItems(i)) 'メッセージを出力ストリームに書き込む
                ' strCell receives the same distinct values, so its 30001 slots bound how many
                ' different dates can be counted.
                strCell(n) = aDistinctItems(i)
                n = n + 1
            Next
        End Using

        '回数
        Label1.Text = "4 / 5"
        Label1.Refresh()
        fileName1 = strPath + "Hamlog_date.txt"
        Dim s1 As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        fp = 0


        ' The file is read a second time, and each line is compared against every distinct value,
        ' so the cost grows with lines times distinct values; a line matches only on exact text.
        Do While s1.Peek <> -1
            tmp = s1.ReadLine()

            For i As Integer = 0 To n - 1

                If (tmp = strCell(i)) Then
                    aNum(i) = aNum(i) + 1
                    Label2.Text = i.ToString + " / " + n.ToString
                    Label2.Refresh()
                End If
            Next
        Loop

        s1.Close()

        Label1.Text = "5 / 5"
        Label1.Refresh()
        fileName2 = strPath + "Hamlog_date_over_2000.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        Using fs As New StreamWriter(strPath + "Hamlog_date_kazu_fp.txt", False, System.Text.Encoding.Default)
            For i As Integer = 0 To n - 1
                fs.WriteLine(strCell(i) & " = " & aNum(i).ToString) 'メッセージを出力ストリームに書き込む

                ' Only counts strictly above 2000 go to the over_2000 file, while the kazu_fp file
                ' lists every value with its count, e.g. "20050101 = 12".
                If aNum(i) > 2000 Then
                    PrintLine(fileNo2, strCell(i) & " = " & aNum(i).ToString)

                End If

            Next
        End Using

        FileClose(fileNo2)

        Label1.Text = "終了"


    End Sub

    ''' <summary>
    ''' Runs the same five steps as Button2 on the yyyymm file, so each distinct month is counted
    ''' instead of each day.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Label1.Text = ""
        ListBox1.Items.Clear()

        Label1.Text = "1 / 5"
        Label1.Refresh()
        fileName1 = strPath + "Hamlog_yyyymm.txt"

        Dim s As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        fp = 0


        Do While s.Peek <> -1


            tmp = s.ReadLine()
            ListBox1.Items.Add(tmp)
            Label2.Text = fp.ToString + " / " + recno.ToString
            Label2.Refresh()
            fp = fp + 1
        Loop

        s.Close()

        ' 重複削除
        Label1.Text = "2 / 5"
        Label1.Refresh()
        Dim strItems(30000) As String  ' リストボックスの要素数
        Dim n As Integer = 0
        Dim strCell(30000) As String
        Dim aNum(30000) As Integer


        ReDim strItems(ListBox1.Items.Count)

        For i As Integer = 0 To ListBox1.Items.Count - 1
            strItems(i) = ListBox1.Items(i).ToString 'データを配列へ代入
            Label2.Text = i.ToString + " / " + ListBox1.Items.Count.ToString
            Label2.Refresh()
        Next

        Label1.Text = "3 / 5"
        Label1.Refresh()

        Dim aDistinctItems As String() = strItems.Distinct().ToArray()
        Using fs As New StreamWriter(strPath + "Hamlog_yyyymm_kazu.txt", False, System.Text.Encoding.Default)
            For i As Integer = 0 To aDistinctItems.GetUpperBound(0) - 1
                fs.WriteLine(aDistinctItems(i)) 'メッセージを出力ストリームに書き込む
                strCell(n) = aDistinctItems(i)
                n = n + 1
            Next
        End Using

        '回数
        Label1.Text = "4 / 5"
        Label1.Refresh()
        fileName1 = strPath + "Hamlog_yyyymm.txt"
        Dim s1 As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        fp = 0


        Do While s1.Peek <> -1
            tmp = s1.ReadLine()

            For i As Integer = 0 To n - 1

                If (tmp = strCell(i)) Then
                    aNum(i) = aNum(i) + 1
                    Label2.Text = i.ToString + " / " + n.ToString
                    Label2.Refresh()
                End If
            Next
        Loop

        s1.Close()

        Label1.Text = "5 / 5"
        Label1.Refresh()
        fileName2 = strPath + "Hamlog_yyyymm_over_2000.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        ' Each line has the form value, " = ", count, such as "200501 = 345"; months with more
        ' than 2000 entries also go to the over_2000 file, which FileOpen truncates on each run.
        Using fs As New StreamWriter(strPath + "Hamlog_yyyymm_kazu_fp.txt", False, System.Text.Encoding.Default)
            For i As Integer = 0 To n - 1
                fs.WriteLine(strCell(i) & " = " & aNum(i).ToString) 'メッセージを出力ストリームに書き込む
                If aNum(i) > 2000 Then
                    PrintLine(fileNo2, strCell(i) & " = " & aNum(i).ToString)

                End If
            Next
        End Using

        FileClose(fileNo2)
        Label1.Text = "終了"


    End Sub
End Class
