' Cross-checks archive records that failed an earlier match against a larger record list, writes a
' fixed-width text report of every candidate row with its time difference, and then merges notes
' from a memo file into that report. Button1 runs Match_NG_check44. It loads the archive CSV into
' Match_NG_Archive_csv2_ary and the other CSV into eight parallel Hamlog_tmp1_ary lists, then
' calls Match_NG_check2_shori_sub for each archive row. That routine finds every list row with the
' same call_band_mode key and passes each one to Match_NG_check2_shori_sub_2 to print. These
' routines pass data through shared fields (a_*, h_*, buf*, fp, ffp, find_flag, start1, fileNo4)
' instead of parameters, so they must run in this order, and each must set what the next one
' reads. Button2 separately rebuilds a key list from the same CSV and times the work.
Imports System.IO
Imports System.Text
Imports IWshRuntimeLibrary
Public Class Form44


    ''' <summary>
    ''' ffp is 0 until the archive line for the current match has been printed;
    ''' Match_NG_check2_shori_sub resets it before each further match.
    ''' </summary>
    Dim ffp, ffp1, ffp2 As Integer
    Dim need_update_hdb_flag As Long = 0
    Dim mm_tmp As String
    Dim mm_buf As String
   
    Dim Hamlog_tmp1_rec As Integer
    Dim Archive_csv2_ary(100, 6) As String
    Dim Hamlog_tmp2_ary_rec As Integer

    ''' <summary>
    ''' Initial size only; read_Match_NG_Archive_csv2_sub re-dimensions it to the file's record
    ''' count plus 2 rows, and columns 0 to 4 receive CSV fields 0 to 4, with field 3 reformatted as
    ''' a date-time string.
    ''' </summary>
    Dim Match_NG_Archive_csv2_ary(200, 5) As String

    Dim h_find_flag As Integer = 0
    Dim CheckBox2_flag As Integer

    Dim read_hdb_recno As Integer
    Dim msg_ary(10) As String
    Dim msg As String
    Dim jj As Integer

    Dim match_OK_flag As Long
    ''' <summary>
    ''' Set to 1 only when a matched row's time carries a J suffix; Match_NG_check44 reads it to
    ''' choose which separator line to print.
    ''' </summary>
    Dim find_flag As Long

    Dim thw_mae_val As Long
    Dim thw_ato_val As Long
    Dim Archive_val As Long
    Dim yy2_to_yy4 As String
    Dim ii_fp As Integer
    Dim i_fp As Integer

    ''' <summary>
    ''' start1 holds the current archive record's time and end1 the matched row's UTC time; end1
    ''' minus start1 is the printed 誤差 value.
    ''' </summary>
    Dim start1, end1 As DateTime
    Dim duration1 As TimeSpan

    ''' <summary>
    ''' Twenty spaces are appended before Strings.Left so that call, band and mode pad to fixed
    ''' widths of 16, 6 and 6; longer values are cut to those widths.
    ''' </summary>
    Dim repeatedString As String = New String(" "c, 20)

    ''' <summary>
    ''' Eight parallel lists, one per CSV column, filled by read_Hamlog_tmp1_ary_csv_sub; the same
    ''' index in each list refers to the same row, and list 1 holds the call_band_mode key searched
    ''' with IndexOf.
    ''' </summary>
    Dim Hamlog_tmp1_ary_0 As New List(Of String)
    Dim Hamlog_tmp1_ary_1 As New List(Of String)
    Dim Hamlog_tmp1_ary_2 As New List(Of String)
    Dim Hamlog_tmp1_ary_3 As New List(Of String)
    Dim Hamlog_tmp1_ary_4 As New List(Of String)
    Dim Hamlog_tmp1_ary_5 As New List(Of String)
    Dim Hamlog_tmp1_ary_6 As New List(Of String)
    Dim Hamlog_tmp1_ary_7 As New List(Of String)

    ''' <summary>
    ''' Same column layout as the tmp1 lists; Match_NG_check2_shori_sub_3 reads them at index j.
    ''' </summary>
    Dim Hamlog_tmp2_ary_0 As New List(Of String)
    Dim Hamlog_tmp2_ary_1 As New List(Of String)
    Dim Hamlog_tmp2_ary_2 As New List(Of String)
    Dim Hamlog_tmp2_ary_3 As New List(Of String)
    Dim Hamlog_tmp2_ary_4 As New List(Of String)
    Dim Hamlog_tmp2_ary_5 As New List(Of String)
    Dim Hamlog_tmp2_ary_6 As New List(Of String)
    Dim Hamlog_tmp2_ary_7 As New List(Of String)

    Dim foundIndex As Integer
    Dim searchWord As String
    Dim ffpp As Integer
    Dim foundIndex2 As Integer
    Dim searchWord2 As String
    Dim ffpp2 As Integer

    ''' <summary>
    ''' Filled by Button2 with columns 1 to 6 of each row, joined by commas.
    ''' </summary>
    Dim callsign_band_mode_ary As New List(Of String)

    Private Sub Form44_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' login_ID_ becomes the folder name in every path built from strPath_set, so it must be
        ' set before Button1 runs.
        login_ID_ = "evvotec"


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
      
       
        Match_NG_check44()


    End Sub

    ''' <summary>
    ''' Runs steps 7 to 12 shown in Label1: load both CSVs, write the match report, then, if a memo
    ''' file exists, rewrite the report with memo text replacing the value on archive lines. Field
    ''' and file state from each step feeds the next, so the step order is fixed.
    ''' </summary>
    Private Sub Match_NG_check44()
        Dim ii As Long
        Dim rec_buf As String

        Dim fileName_ As String

        Label1.Text = " 7 / 12"
        Label1.Refresh()
        Label4.Text = "最終処理中．．．．"
        Label4.ForeColor = Color.Blue
        Label4.Refresh()
        Application.DoEvents()

        Label1.Text = " 8 / 12"
        Label1.Refresh()
        Application.DoEvents()
        Call read_Match_NG_Archive_csv2_sub()

        Label1.Text = " 9 / 12"
        Label1.Refresh()
        Application.DoEvents()
        Call read_Hamlog_tmp1_ary_csv_sub()

        Label1.Text = " 10 / 12"
        Label1.Refresh()
        Application.DoEvents()

        ' The report file is truncated and rewritten on every run; the Finally below closes it
        ' even if a record fails to parse.
        fileName4 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check.txt"
        FileOpen(fileNo4, fileName4, OpenMode.Output)
        Try
        PrintLine(fileNo4, "  # 付きは eQSL.cc 側のデータ　、 # 無しは Hamlog.hdb 側のデータ　、 設定許容誤差： ±" & Allowable_range_of_time_error)
        PrintLine(fileNo4, "-------------------------------------------------------------------------------------")


        ' The maximum is one more than the record count so that Value = ii + 1 stays in range for
        ' the last record.
        ProgressBar1.Maximum = Match_NG_Archive_csv2_rec + 1
        ProgressBar1.Minimum = 1
      
        fp = 0

        For ii = 0 To Match_NG_Archive_csv2_rec - 1
            ffp = 0
            i_fp = CInt(ii)
            ProgressBar1.Value = CInt(ii + 1)
            ProgressBar1.Refresh()

            Label5.Text = (ii + 1).ToString & " / " & Match_NG_Archive_csv2_rec
            Label5.Refresh()
            Application.DoEvents()

            tmp0 = Match_NG_Archive_csv2_ary(CInt(ii), 0)

            a_key = Match_NG_Archive_csv2_ary(CInt(ii), 1)
            Dim sp() As String = New String() {"_"}
            Dim Fields() As String
            Dim delimStr As String = a_key
            Fields = delimStr.Split(sp, StringSplitOptions.None)
            ' a_key is expected to have the form call_band_mode; Fields(1) and Fields(2) throw
            ' IndexOutOfRangeException if it has fewer than two underscores.
            a_call = Strings.Left(Fields(0) & repeatedString, 16)
            a_band = Fields(1)
            a_band = Strings.Left(a_band & repeatedString, 6)
            a_mode = Fields(2)
            a_mode = Strings.Left(a_mode & repeatedString, 6)

            tmp2 = Match_NG_Archive_csv2_ary(CInt(ii), 2)
            tmp3 = Match_NG_Archive_csv2_ary(CInt(ii), 3)
            ' Field 3 was already reformatted to yyyy/MM/dd HH:mm by the reader, so this gives a
            ' dash-separated date with a U suffix and a trailing space for the report column.
            a_date_u = Replace(tmp3, "/", "-") & "U "
            ' start1 is the reference time that every matched row is compared against; a parse
            ' failure throws, and here only the Finally runs before the exception propagates.
            start1 = DateTime.Parse(tmp3)
            ' The value is padded or cut to 4 characters and wrapped as "# xxxx #". The printed
            ' archive line therefore splits on '#' into an empty field, the call/date/band/mode
            ' text, this value and an empty field, which the memo merge below relies on.
            a_rc = "# " & Strings.Left(Match_NG_Archive_csv2_ary(CInt(ii), 4) & "    ", 4) & " #"

            Call Match_NG_check2_shori_sub()

            ' find_flag stays 0 when there was no match or only non-J matches, and then a
            ' separator closes the record; the second test covers records where a J-suffixed match
            ' printed output.
            If find_flag = 0 Then
                PrintLine(fileNo4, "-------------------------------------------------------------------------------------")
            End If
            If fp = 1 And ffp > 0 And find_flag = 1 Then
                PrintLine(fileNo4, "-------------------------------------------------------------------------------------")
            End If


            fp1 = 0
            ffp = 0

            Application.DoEvents()
      
        Next

        Finally
        FileClose(fileNo4)
        End Try

        ProgressBar1.Value = 1
        Application.DoEvents()

        Label1.Text = " 11 / 12"
        Label1.Refresh()
        Application.DoEvents()

        fileName1 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check_Memo.txt"
        If IO.File.Exists(fileName1) = False Then
        End If

        ' Memo merge: each memo key is compared with field 1 of the report's '#' lines, and on a
        ' match that line's last field is replaced with the memo text.
        If IO.File.Exists(fileName1) = True Then
            '	読込みファイルレコード数取得
            count_file_rec_filename = fileName1
            count_file_rec_sub()

            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1

            ' The row count plus 1 leaves room for every non-blank line; only columns 0 and 1 are
            ' used.
            Dim Match_NG_Archive_csv2_Check_Memo_ary(count_file_rec + 1, 2) As String

            Dim sr2 As New StreamReader(fileName1, Encoding.Default)

            Dim ii1 As Long
            fp = 0
            Do While (sr2.Peek() <> -1)
                tmp = sr2.ReadLine()

                If Trim(tmp) = "" Then
                    GoTo continue_s6
                End If

                Label5.Text = fp + 1 & " / " & count_file_rec
                Label5.Refresh()

                ProgressBar1.Value = fp + 1
                ProgressBar1.Refresh()

                Dim sp() As String = New String() {"#"}
                Dim F() As String
                Dim delimStr As String = tmp
                F = delimStr.Split(sp, StringSplitOptions.None)

                ' Each non-blank memo line needs at least three '#' separators; field 1 is the key
                ' matched against report lines and field 3 is the replacement text.
                buf1 = F(1)
                buf2 = F(3)

                Match_NG_Archive_csv2_Check_Memo_ary(fp, 0) = buf1
                Match_NG_Archive_csv2_Check_Memo_ary(fp, 1) = buf2

                fp = fp + 1
                Application.DoEvents()

continue_s6:


            Loop
            sr2.Close()

            ProgressBar1.Value = 1
            ' Index of the last filled memo row; when the memo has only blank lines it is -1, and
            ' the search loop below then runs zero times.
            ii1 = fp - 1

            Application.DoEvents()

            Label1.Text = " 12 / 12"
            Label1.Refresh()
            Application.DoEvents()

            fileName4 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check_.txt"
            FileOpen(fileNo4, fileName4, OpenMode.Output)

            fileName1 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check.txt"
            If IO.File.Exists(fileName1) = False Then
            End If

            count_file_rec_filename = fileName1
            count_file_rec_sub()

            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1


            Application.DoEvents()

            Dim sr As New StreamReader(fileName1, Encoding.Default)

            fp = 0
            ' The header line written first contains '#' characters, so it is read and dropped
            ' here instead of going through the merge; it does not reach the new file.
            tmp = sr.ReadLine()
            Do While (sr.Peek() <> -1)

                fp1 = 0
                tmp = sr.ReadLine()

                ' Blank lines, including the empty line after each archive entry, are skipped and
                ' so are not carried into the rewritten file.
                If Trim(tmp) = "" Then
                    GoTo continue_s3
                End If

                Label5.Text = fp & " / " & count_file_rec
                Label5.Refresh()

                ProgressBar1.Value = fp + 1
                ProgressBar1.Refresh()

                Application.DoEvents()

                ' Lines without '#' (matched rows and separators) are copied unchanged.
                If InStr(tmp, "#") = 0 Then

                    PrintLine(fileNo4, tmp)
                Else
                    Dim sp() As String = New String() {"#"}
                    Dim F() As String
                    Dim delimStr As String = tmp
                    F = delimStr.Split(sp, StringSplitOptions.None)

                    ' For "# CALL... # RC #" the split gives "", the call/date/band/mode text, "
                    ' RC " and "". When field 1 equals a memo key, the line is rebuilt with the
                    ' memo text in place of field 3, and only the first matching memo row is used.
                    buf1 = F(1)
                    buf2 = F(2)
                    buf3 = F(3)

                    Dim iiii As Long

                    For iiii = 0 To ii1
                        If buf1 = Match_NG_Archive_csv2_Check_Memo_ary(CInt(iiii), 0) Then
                            buf3 = Match_NG_Archive_csv2_Check_Memo_ary(CInt(iiii), 1)

                            PrintLine(fileNo4, "#" & buf1 & "#" & buf2 & "#" & buf3)
                            fp1 = 1
                            Exit For

                        End If
                    Next

                    If fp1 = 0 Then
                        PrintLine(fileNo4, tmp)

                    End If

                End If

                fp = fp + 1
                Application.DoEvents()

continue_s3:

            Loop
            sr.Close()
            FileClose(fileNo4)
            ProgressBar1.Value = 1

            ' The merged result is copied under the second name, overwriting any earlier copy, and
            ' the temporary file is then deleted.
            buf1 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check_.txt"
            buf2 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check_txt"
            Dim pre As String = buf1
            Dim fn As String = buf2
            System.IO.File.Copy(pre, fn, True)

            Dim bb As New IO.FileInfo(buf1)
            bb.Delete()

        End If
        

        
        Label1.Text = ""
        Application.DoEvents()

        Exit Sub

      


    End Sub


    ''' <summary>
    ''' Loads every non-blank line of the CSV into the eight Hamlog_tmp1_ary lists, one field per
    ''' list; if the file is missing it returns and the lists stay as they were.
    ''' </summary>
    Private Sub read_Hamlog_tmp1_ary_csv_sub()
       
        fileName1 = strPath_set & login_ID_ & "\Hamlog_tmp1_ary_new.csv"
        If IO.File.Exists(fileName1) = False Then
            Exit Sub
        End If

        count_file_rec_filename = fileName1
        count_file_rec_sub()

        ProgressBar1.Maximum = count_file_rec + 1
        ProgressBar1.Minimum = 1

        Application.DoEvents()

        Hamlog_tmp1_rec = 0

        Dim sr As New StreamReader(fileName1, Encoding.Default)
        Try
        fp = 0
        ' Unlike the archive reader, this skips no header line; each non-blank line must have at
        ' least eight comma-separated fields, or F(7) throws and the Finally only closes the
        ' reader.
        Do While (sr.Peek() <> -1)
            ttmp = sr.ReadLine()

            If Trim(ttmp) = "" Then
                GoTo continue_d9
            End If

            Label5.Text = (fp + 1).ToString & " / " & count_file_rec
            Label5.Refresh()

            ProgressBar1.Value = fp + 1
            ProgressBar1.Refresh()
            Application.DoEvents()

           
            Dim sp() As String = New String() {","}
            Dim F() As String
            Dim delimStr As String = ttmp
            F = delimStr.Split(sp, StringSplitOptions.None)

            Hamlog_tmp1_ary_0.Add(F(0))
            Hamlog_tmp1_ary_1.Add(F(1))
            Hamlog_tmp1_ary_2.Add(F(2))
            Hamlog_tmp1_ary_3.Add(F(3))
            Hamlog_tmp1_ary_4.Add(F(4))
            Hamlog_tmp1_ary_5.Add(F(5))
            Hamlog_tmp1_ary_6.Add(F(6))
            Hamlog_tmp1_ary_7.Add(F(7))

            fp = fp + 1

            Application.DoEvents()

continue_d9:
        Loop
        Finally
        sr.Close()
        End Try
        ' Holds the index of the last row loaded, not the count; with 0 rows it is -1.
        Hamlog_tmp1_rec = fp - 1
        ProgressBar1.Value = 1

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Loads the archive CSV into Match_NG_Archive_csv2_ary, one row per non-blank line after the
    ''' header.
    ''' </summary>
    Private Sub read_Match_NG_Archive_csv2_sub()
        
        Try

            fileName1 = strPath_set & login_ID_ & "\Match_NG_Archive2.csv"
            ' The check has no body, so a missing file is not skipped. Any exception while reading
            ' ends in the Catch, which shows the message and calls Application.Exit.
            If IO.File.Exists(fileName1) = False Then
            End If

            '	読込みファイルレコード数取得
            count_file_rec_filename = fileName1
            count_file_rec_sub()


            ReDim Match_NG_Archive_csv2_ary(count_file_rec + 2, 5)

            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1

            Dim sr3 As New StreamReader(fileName1, Encoding.Default)

            ' The first line is a header and is discarded.
            ttmp = sr3.ReadLine()
            fp = 0
            Do While (sr3.Peek() <> -1)
                ttmp = sr3.ReadLine()

                If Trim(ttmp) = "" Then
                    GoTo continue_ff1
                End If
                Label5.Text = (fp + 1).ToString & " / " & count_file_rec
                Label5.Refresh()

                ProgressBar1.Value = fp + 1
                ProgressBar1.Refresh()
                Application.DoEvents()

                Dim sp() As String = New String() {","}
                Dim F() As String
                Dim delimStr As String = ttmp
                F = delimStr.Split(sp, StringSplitOptions.None)

                Match_NG_Archive_csv2_ary(fp, 0) = F(0)
                Match_NG_Archive_csv2_ary(fp, 1) = F(1)
                Match_NG_Archive_csv2_ary(fp, 2) = F(2)

                ttmp12 = F(3)
                ' Val turns the digit string into a number, and the pattern groups a 12-digit
                ' value as 4/2/2 2:2, giving yyyy/MM/dd HH:mm text that DateTime.Parse in
                ' Match_NG_check44 reads.
                ttmp13 = Format(Val(ttmp12), "####/##/## ##:##")
                Match_NG_Archive_csv2_ary(fp, 3) = ttmp13

                Match_NG_Archive_csv2_ary(fp, 4) = F(4)

                fp = fp + 1

                Application.DoEvents()

continue_ff1:
            Loop
            sr3.Close()
            ProgressBar1.Value = 1
            Archive_csv2_rec = fp - 1

            Application.DoEvents()

        Catch ex As Exception
            MessageBox.Show("Form2.vb_read_Match_NG_Archive_csv2_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try

        Exit Sub


    End Sub

    ''' <summary>
    ''' Finds every row of Hamlog_tmp1_ary_1 equal to a_key and passes each index through ffpp2 to
    ''' Match_NG_check2_shori_sub_2. find_flag, fp and ffp are reset first, so they describe only
    ''' the current archive record.
    ''' </summary>
    Private Sub Match_NG_check2_shori_sub()

        find_flag = 0
        fp = 0
        ffp = 0

        searchWord2 = a_key
        foundIndex2 = Hamlog_tmp1_ary_1.IndexOf(searchWord2)
        ffpp2 = foundIndex2

        If foundIndex2 >= 0 Then

            Call Match_NG_check2_shori_sub_2()

 
        Else

        End If


        Do While foundIndex2 >= 0

            ' IndexOf with a start index continues after the previous hit, and the bound check
            ' avoids a start index equal to Count. For a key at rows 3 and 9, the calls come for
            ' 3, then 9, and the search from 10 returns -1, which ends the loop.
            If foundIndex2 + 1 < Hamlog_tmp1_ary_1.Count Then
                foundIndex2 = Hamlog_tmp1_ary_1.IndexOf(searchWord2, foundIndex2 + 1)
                ffpp2 = foundIndex2

                ' Reset so that the archive line is printed again after this match's row.
                ffp = 0
                If foundIndex2 >= 0 Then

                    Call Match_NG_check2_shori_sub_2()
                 

                End If


            Else
                Exit Do
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Prints the row at ffpp2 with its stored time, its time converted to the other zone and its
    ''' difference from start1, then prints the archive line once per match.
    ''' </summary>
    Private Sub Match_NG_check2_shori_sub_2()
        Dim ss As String

        buf0 = Hamlog_tmp1_ary_0.Item(ffpp2)
        h_key = Hamlog_tmp1_ary_1.Item(ffpp2)

        ' A key without '_' prints nothing for this row.
        If InStr(h_key, "_") > 0 Then

            Dim sp() As String = New String() {"_"}
            Dim F() As String
            Dim delimStr As String = h_key
            F = delimStr.Split(sp, StringSplitOptions.None)
            h_call = Strings.Left(F(0) & repeatedString, 16)
            h_band = F(1)
            h_band = Strings.Left(h_band & repeatedString, 6)
            h_mode = F(2)
            h_mode = Strings.Left(h_mode & repeatedString, 6)

            buf2 = Hamlog_tmp1_ary_2(ffpp2)
            buf3 = Hamlog_tmp1_ary_3(ffpp2)
            buf4 = Hamlog_tmp1_ary_4(ffpp2)
            buf5 = Hamlog_tmp1_ary_5(ffpp2)
            buf6 = Hamlog_tmp1_ary_6(ffpp2)

            ' Two-digit years above 50 get 19 and the rest get 20: a prefix of 51 becomes 1951,
            ' and 50 becomes 2050.
            If Val(Strings.Left(buf2, 2)) > 50 Then
                buf2 = "19" & buf2
            Else
                buf2 = "20" & buf2
            End If

            h_date_org = buf2 & " " & buf3

            ' h_date_org is "yyyy/MM/dd HH:mm" plus one suffix letter, 17 characters, so the first
            ' 16 drop the suffix.
            hbuf1 = Strings.Left(h_date_org, 16)

            h_date_org = Replace(h_date_org, "/", "-") & " "

            '
            If a_key = h_key Then
                ' ffpp2 came from IndexOf on a_key, so the keys are equal here. A time ending in J
                ' is taken as UTC+9: the +9 offset followed by ToUniversalTime subtracts nine
                ' hours, so 10:30J becomes 01:30 UTC and 05:00J becomes 20:00 on the previous day.
                If Strings.Right(buf3, 1) = "J" Then
                    find_flag = 1
                    abuf = buf3
                    buf3 = Replace(buf3, "J", "")

                    ss = buf2 & " " & buf3 & ":00"
                    '２．文字列を日付に変換する

                    Dim dt As Date = DateTime.Parse(ss)

                    ' JSTの文字列を日付に変換する
                    Dim jst As DateTimeOffset = New DateTimeOffset(dt, New TimeSpan(+9, 0, 0))
                    Dim utc As DateTimeOffset = jst.ToUniversalTime()

                    Dim dstr1 As String = utc.ToString("yyyy/MM/dd HH:mm")
                    Dim dstr2 As String = utc.ToString("yyyy/MM/dd")
                    Dim dstr3 As String = utc.ToString("HH:mm")

                    buf2 = Replace(buf2, "/", "-")
                    abuf = Replace(abuf, "/", "-")
                    dstr1 = Replace(dstr1, "/", "-")
                    h_date_u = dstr1 & "U"

                    end1 = DateTime.Parse(dstr1)
                    ' The result is negative when the matched row's UTC time is earlier than the
                    ' archive time; TimeSpan.ToString prints it as, for example, -00:03:00.
                    duration1 = end1.Subtract(start1)


                    PrintLine(fileNo4, "  " & h_call & h_date_org & h_band & h_mode & h_date_u & "  誤差 : " & duration1.ToString())

                Else

                    ' Other times are taken as UTC with the U removed. The -9 offset with
                    ' ToUniversalTime adds nine hours for the h_date_j text, so 01:30 gives
                    ' 10:30J, while end1 uses hbuf1, the stored time itself.
                    ss = buf3 & ":00"
                    buf3 = Replace(buf3, "U", "")

                    ss = buf2 & " " & buf3 & ":00"
                    '２．文字列を日付に変換する
                    Dim dt As Date = DateTime.Parse(ss)

                    ' JSTの文字列を日付に変換する
                    Dim jst As DateTimeOffset = New DateTimeOffset(dt, New TimeSpan(-9, 0, 0))
                    Dim utc As DateTimeOffset = jst.ToUniversalTime()

                    Dim dstr1_1 As String = utc.ToString("yyyy/MM/dd HH:mm")
                    Dim dstr2_2 As String = utc.ToString("yyyy/MM/dd")
                    Dim dstr3_3 As String = utc.ToString("HH:mm")

                    dstr1_1 = Replace(dstr1_1, "/", "-")

                    h_date_j = dstr1_1 & "J"

                    end1 = DateTime.Parse(hbuf1)

                    duration1 = end1.Subtract(start1)

                    PrintLine(fileNo4, "  " & h_call & h_date_org & h_band & h_mode & h_date_j & "  誤差 : " & duration1.ToString())

                End If

                ' fp = 1 tells Match_NG_check44 that at least one row was printed for this record.
                fp = 1
            Else
            End If

            ' This prints after every match, following the matched row, because the caller resets
            ' ffp to 0 before each further match.
            If ffp = 0 Then
                PrintLine(fileNo4, "# " & a_call & a_date_u & a_band & a_mode & a_rc)
                PrintLine(fileNo4, "")
                ffp = ffp + 1
            End If

        Application.DoEvents()

        End If
  
    End Sub


    ''' <summary>
    ''' Uses the same key split, year rule, time conversion and row printing as
    ''' Match_NG_check2_shori_sub_2, but reads row j of the Hamlog_tmp2_ary lists and prints no
    ''' archive line; h_key must already hold a key with two underscores.
    ''' </summary>
    Private Sub Match_NG_check2_shori_sub_3()
        Dim ss As String

        Dim sp() As String = New String() {"_"}
        Dim F() As String
        Dim delimStr As String = h_key
        F = delimStr.Split(sp, StringSplitOptions.None)
        h_call = Strings.Left(F(0) & repeatedString, 16)
        h_band = F(1)
        h_band = Strings.Left(h_band & repeatedString, 6)
        h_mode = F(2)
        h_mode = Strings.Left(h_mode & repeatedString, 6)

        buf2 = Hamlog_tmp2_ary_2(j)
        buf3 = Hamlog_tmp2_ary_3(j)
        buf4 = Hamlog_tmp2_ary_4(j)
        buf5 = Hamlog_tmp2_ary_5(j)
        buf6 = Hamlog_tmp2_ary_6(j)

        If Val(Strings.Left(buf2, 2)) > 50 Then
            buf2 = "19" & buf2
        Else
            buf2 = "20" & buf2
        End If

        h_date_org = buf2 & " " & buf3

        hbuf1 = Strings.Left(h_date_org, 16)

        h_date_org = Replace(h_date_org, "/", "-") & " "

        '
        If a_key = h_key Then
            If Strings.Right(buf3, 1) = "J" Then
                find_flag = 1
                abuf = buf3
                buf3 = Replace(buf3, "J", "")

                ss = buf2 & " " & buf3 & ":00"
                '２．文字列を日付に変換する

                Dim dt As Date = DateTime.Parse(ss)

                ' JSTの文字列を日付に変換する
                Dim jst As DateTimeOffset = New DateTimeOffset(dt, New TimeSpan(+9, 0, 0))
                Dim utc As DateTimeOffset = jst.ToUniversalTime()

                Dim dstr1 As String = utc.ToString("yyyy/MM/dd HH:mm")
                Dim dstr2 As String = utc.ToString("yyyy/MM/dd")
                Dim dstr3 As String = utc.ToString("HH:mm")

                buf2 = Replace(buf2, "/", "-")
                abuf = Replace(abuf, "/", "-")
                dstr1 = Replace(dstr1, "/", "-")
                h_date_u = dstr1 & "U"

                end1 = DateTime.Parse(dstr1)
                duration1 = end1.Subtract(start1)


                PrintLine(fileNo4, "  " & h_call & h_date_org & h_band & h_mode & h_date_u & "  誤差 : " & duration1.ToString())

            Else

                ss = buf3 & ":00"
                buf3 = Replace(buf3, "U", "")

                ss = buf2 & " " & buf3 & ":00"
                '２．文字列を日付に変換する
                Dim dt As Date = DateTime.Parse(ss)

                ' JSTの文字列を日付に変換する
                Dim jst As DateTimeOffset = New DateTimeOffset(dt, New TimeSpan(-9, 0, 0))
                Dim utc As DateTimeOffset = jst.ToUniversalTime()

                Dim dstr1_1 As String = utc.ToString("yyyy/MM/dd HH:mm")
                Dim dstr2_2 As String = utc.ToString("yyyy/MM/dd")
                Dim dstr3_3 As String = utc.ToString("HH:mm")

                dstr1_1 = Replace(dstr1_1, "/", "-")

                h_date_j = dstr1_1 & "J"

                end1 = DateTime.Parse(hbuf1)

                duration1 = end1.Subtract(start1)

                PrintLine(fileNo4, "  " & h_call & h_date_org & h_band & h_mode & h_date_j & "  誤差 : " & duration1.ToString())

            End If

            fp = 1

        Else
        End If

    End Sub


  
    ''' <summary>
    ''' Reads the row CSV into two list boxes, writes their rows and the distinct keys to two CSV
    ''' files, and shows the elapsed time from the stopwatch sw.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        sw.Reset()   'Reset()で初期化して
        Label1.Text = ""
        Label4.Text = ""
        sw.Start()   'Start()で起動

        ListBox1.Items.Clear()
        ListBox2.Items.Clear()


        ' Reads from a fixed absolute path instead of strPath_set and login_ID_.
        fileName1 = "C:\eQSL2Thw_103_EVVOTEC\evvotec\Hamlog_tmp1_ary_new.csv"
        count_file_rec_filename = fileName1
        count_file_rec_sub()

        ProgressBar1.Maximum = count_file_rec + 1
        ProgressBar1.Minimum = 1

        Dim sr As New StreamReader(fileName1, Encoding.Default)
        fp = 0
        Do While (sr.Peek() <> -1)
            ttmp = sr.ReadLine()

            If Trim(ttmp) = "" Then
                GoTo continue_d99
            End If

            Label5.Text = (fp + 1).ToString & " / " & count_file_rec
            Label5.Refresh()

            ProgressBar1.Value = fp + 1
            ProgressBar1.Refresh()

            Application.DoEvents()

            Dim sp() As String = New String() {","}
            Dim F() As String
            Dim delimStr As String = ttmp
            F = delimStr.Split(sp, StringSplitOptions.None)

            ' ListBox2 gets only the key column, and ListBox1 gets columns 1 to 6 joined by
            ' commas, so each line needs at least seven fields.
            ttmp1 = F(1) & ","
            ListBox2.Items.Add(F(1))

            For j As Integer = 2 To 5
                ttmp1 = ttmp1 & F(j) & ","
            Next j
            ttmp1 = ttmp1 & F(6)
            ListBox1.Items.Add(ttmp1)

            fp = fp + 1

continue_d99:

        Loop
        sr.Close()

        ProgressBar1.Value = 1

        ' Written in ListBox1's item order.
        fileName1 = "C:\eQSL2Thw_103_EVVOTEC\evvotec\Hamlog_tmp1_ary_sorted.csv"
        Using s As New System.IO.StreamWriter(fileName1, False, System.Text.Encoding.Default)
            For i As Integer = 0 To ListBox1.Items.Count - 1
                s.WriteLine(ListBox1.Items(i))
            Next
        End Using

        For i As Integer = 0 To ListBox2.Items.Count - 1
            callsign_band_mode_ary.Add(ListBox1.Items(i).ToString)
        Next i

        ' The declared bound gives Count + 1 elements, so the last element stays Nothing; with
        ' keys A, B, A the array is A, B, A, Nothing.
        Dim str_ary(ListBox2.Items.Count) As String
        For i As Integer = 0 To ListBox2.Items.Count - 1
            str_ary(i) = ListBox2.Items(i).ToString
        Next i

        Application.DoEvents()

        Dim array_Uniq As String() = str_ary.Distinct().ToArray()

        fileName3 = "C:\eQSL2Thw_103_EVVOTEC\evvotec\Callsign_Band_mode_key.csv"

        Using s As New System.IO.StreamWriter(fileName3, False, System.Text.Encoding.Default)
            ' Distinct keeps first occurrences first, so the trailing Nothing comes last (A, B,
            ' Nothing in the example, upper bound 2), and stopping one short writes only the real
            ' keys.
            For i As Integer = 0 To array_Uniq.GetUpperBound(0) - 1
                s.WriteLine(array_Uniq(i))
            Next
        End Using

        sw.Stop()   'Stop()で停止  
        ' Minutes wraps at 60, so a 75-second run shows 01:15 and whole hours are not shown.
        lbuf = sw.Elapsed.Minutes.ToString("00") & ":" & sw.Elapsed.Seconds.ToString("00")

        Label5.Text = "終了"
        Label5.ForeColor = Color.Blue
        Label5.Refresh()
        Label4.Text = "所要時間 : " & lbuf
        Label4.ForeColor = Color.Green
        Label4.Refresh()


    End Sub

End Class
