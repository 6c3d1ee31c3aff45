' Loads exported log records from CSV files under strPath_set & login_ID_ into form-level arrays
' and lists, looks records up by their call_band_mode key, and writes report lines to files.
' read_Hamlog_tmp1_ary_csv_sub_2 and TEST2ToolStripMenuItem_sub fill the 2-D Hamlog_tmp1_ary from
' row 1. The TEST handler fills the parallel Hamlog_tmp1_ary_0.._6 lists. The match chain runs in
' order: Match_NG_check2_For_Hamlog_tmp2_sub finds each index of a_key, Match_NG_IndexOf_True_sub
' splits that row, and Match_NG__UTC_or_JST_sub converts its time and writes to FileNo2. All steps
' share fields such as ffpp3, buf2, buf3 and fp, so a_key and start1 must be set before the chain
' starts.
Option Strict Off
Option Explicit On

Partial Public Class Form2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads Hamlog_tmp1_ary_new.csv into Hamlog_tmp1_ary, one non-blank line per row from row 1,
    ''' and leaves the stored row count in Hamlog_tmp1_rec.
    ''' </summary>
    Private Sub read_Hamlog_tmp1_ary_csv_sub_2()
        PrintLine(FileNo30, "     Private Sub read_Hamlog_tmp1_ary_csv_sub_2()")
        Try
            fileName1 = strPath_set & login_ID_ & "\" & "Hamlog_tmp1_ary_new.csv"
            ' A missing file is only logged here; the StreamReader below then throws, and the
            ' Catch reports it and ends the application.
            If System.IO.File.Exists(fileName1) = False Then
                PrintLine(FileNo30, "              filename1 : " & fileName1 & "　無し")
            End If


            'count_file_rec
            count_file_rec_filename = fileName1
            count_file_rec_sub()

            ' Rows run 0 to count_file_rec+2 and columns 0 to 7; row 0 is never filled because fp
            ' starts at 1.
            ReDim Hamlog_tmp1_ary(count_file_rec + 2, 7)
            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1
            '----------------------
            Hamlog_tmp1_rec = 0
            Using sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                fp = 1
                Do Until sr1.Peek() = -1
                    ttmp = sr1.ReadLine()
                    If Trim(ttmp) = "" Then
                    Else
                        Label5.Text = CStr(fp) & " / " & count_file_rec
                        Label5.Refresh()
                        ProgressBar1.Value = fp : ProgressBar1.Refresh()
                        ' Each non-blank line needs at least 8 comma-separated fields; a shorter
                        ' line raises IndexOutOfRangeException and reaches the Catch, and fields
                        ' past index 7 are ignored.
                        Dim stSplit As String() = ttmp.Split(New String() {","}, StringSplitOptions.None)
                        Hamlog_tmp1_ary(fp, 0) = stSplit(0)
                        Hamlog_tmp1_ary(fp, 1) = stSplit(1)
                        Hamlog_tmp1_ary(fp, 2) = stSplit(2)
                        Hamlog_tmp1_ary(fp, 3) = stSplit(3)
                        Hamlog_tmp1_ary(fp, 4) = stSplit(4)
                        Hamlog_tmp1_ary(fp, 5) = stSplit(5)
                        Hamlog_tmp1_ary(fp, 6) = stSplit(6)
                        Hamlog_tmp1_ary(fp, 7) = stSplit(7)

                        fp = fp + 1
                    End If
                Loop
                sr1.Close()
            End Using
            ' fp ends one past the last filled row, so this gives the number of stored lines, 0
            ' for an empty file.
            Hamlog_tmp1_rec = fp - 1

            ProgressBar1.Value = 1

            Me.Enabled = True

        Catch ex As Exception
            PrintLine(FileNo30, "Form2.vb_read_Hamlog_tmp1_ary_csv_sub()_2" & vbCrLf & ex.Message)
            MessageBox.Show("Form2.vb_read_Hamlog_tmp1_ary_csv_sub()_2" & vbCrLf & ex.Message)
            ' Any read or split failure is fatal: it is logged to FileNo30, shown to the user, and
            ' the application exits.
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Calls Match_NG_IndexOf_True_sub once for each index of Hamlog_tmp2_ary_1 whose entry equals
    ''' a_key, with ffpp3 set to that index. With entries A, B, A and key A, it handles index 0 and
    ''' then index 2, and then stops because 3 equals Count.
    ''' </summary>
    Private Sub Match_NG_check2_For_Hamlog_tmp2_sub()
        'Hamlog_tmp1_aryをHamlog_tmp1_ary_0 .. 6に分離した場合
        find_flag = 0

        ' find_flag, cleared just above, is set to 1 only by Match_NG__UTC_or_JST_sub for a hit
        ' whose time ends in J.
        searchWord3 = a_key
        foundIndex3 = Hamlog_tmp2_ary_1.IndexOf(searchWord3)
        ffpp3 = foundIndex3
        If foundIndex3 < 0 Then
            Exit Sub
        Else
            Call Match_NG_IndexOf_True_sub()
        End If

        While foundIndex3 >= 0
            If foundIndex3 + 1 < Hamlog_tmp2_ary_1.Count Then
                foundIndex3 = Hamlog_tmp2_ary_1.IndexOf(searchWord3, foundIndex3 + 1)
                ffpp3 = foundIndex3
                If foundIndex3 < 0 Then
                    Exit Sub
                Else
                    Call Match_NG_IndexOf_True_sub()
                End If
            Else
                Exit While
            End If
        End While
    End Sub


    ''' <summary>
    ''' Copies the row at ffpp3 from the parallel Hamlog_tmp2_ary_0.._6 lists into shared fields,
    ''' pads the key parts to fixed widths, expands the two-digit year, and then hands off to the
    ''' time conversion.
    ''' </summary>
    Private Sub Match_NG_IndexOf_True_sub()
        buf0 = Hamlog_tmp2_ary_0(ffpp3)
        h_key = Hamlog_tmp2_ary_1(ffpp3)
        ' The key needs at least three "_" parts (call, band, mode); fewer raise
        ' IndexOutOfRangeException, and this sub has no handler.
        Dim stSplit As String() = h_key.Split(New String() {"_"}, StringSplitOptions.None)
        ' Appending repeatedString and cutting with Left gives fixed report columns: 16 characters
        ' for the call and 6 each for band and mode, and longer values are truncated.
        h_call = Microsoft.VisualBasic.Left(stSplit(0) & repeatedString, 16)
        h_band = stSplit(1)
        h_band = Microsoft.VisualBasic.Left(h_band & repeatedString, 6)
        h_mode = stSplit(2)
        h_mode = Microsoft.VisualBasic.Left(h_mode & repeatedString, 6)

        buf2 = Hamlog_tmp2_ary_2(ffpp3)
        buf3 = Hamlog_tmp2_ary_3(ffpp3)
        buf4 = Hamlog_tmp2_ary_4(ffpp3)
        buf5 = Hamlog_tmp2_ary_5(ffpp3)
        buf6 = Hamlog_tmp2_ary_6(ffpp3)
        ' Years above 50 get "19" and the rest get "20": "98" becomes 1998, and both "05" and "50"
        ' go to the 2000s.
        If Microsoft.VisualBasic.Val(Microsoft.VisualBasic.Left(buf2, 2)) > 50 Then
            buf2 = "19" + buf2
        Else
            buf2 = "20" + buf2
        End If
        h_date_org = buf2 + " " + buf3
        ' For a 10-character date and a 5-character time, the first 16 characters drop the J or U
        ' suffix. The non-JST branch later parses this as the UTC time.
        hbuf1 = Microsoft.VisualBasic.Left(h_date_org, 16)
        h_date_org = Replace(h_date_org, "/", "-") & " "
        Call Match_NG__UTC_or_JST_sub()
        fp = 1
    End Sub


    Private Sub Match_NG__UTC_or_JST_sub()
        If Microsoft.VisualBasic.Right(buf3, 1) = "J" Then
            find_flag = 1
            abuf = buf3
            buf3 = Replace(buf3, "J", "")
            Dim hbuf3 As String = buf2 & " " & buf3 & ":00"
            ' The parsed value carries no zone, so the +9 hour offset sets its meaning: 09:30J
            ' becomes 00:30 UTC, and 05:00J becomes 20:00 UTC on the previous day.
            Dim dt As System.DateTime = DateTime.Parse(hbuf3)
            Dim dtj As New DateTimeOffset(dt, New TimeSpan(+9, 0, 0)) 'JST
            '．UTCに変換
            Dim dtu = dtj.ToUniversalTime
            Dim h_date_u0 As String = dtu.ToString("yyyy/MM/dd HH:mm")
            Dim h_date_u1 As String = dtu.ToString("yyyy/MM/dd")
            Dim h_date_u2 As String = dtu.ToString("HH:mm")
            buf2 = Replace(buf2, "/", "-")
            abuf = Replace(abuf, "/", "-")
            h_date_u0 = Replace(h_date_u0, "/", "-")
            h_date_u = h_date_u0 & "U"

            ' end1 holds the record's UTC time, so duration1 is its distance from start1.
            end1 = DateTime.Parse(h_date_u0)
            duration1 = end1.Subtract(start1)

            duration1_str = duration1.ToString()
            ' Padding and keeping the last 14 characters right-aligns the TimeSpan text:
            ' "01:30:00" gets five leading spaces, and "1.02:03:04" gets four.
            duration1_str = Microsoft.VisualBasic.Right("     " & duration1_str, 14)
            PrintLine(FileNo2, "  " & h_call & h_date_org & h_band & h_mode & h_date_u & "  誤差 : " & duration1_str)
        Else
            ' Any time without a J suffix is treated as UTC. Only a "U" suffix is removed, so any
            ' other suffix makes the parse below throw.
            Dim hbuf3 As String = buf3 & ":00"
            buf3 = Replace(buf3, "U", "")
            Dim hbuf4 As String = buf2 & " " & buf3 & ":00"
            Dim dt As System.DateTime = DateTime.Parse(hbuf4)
            ' An offset of -9 hours converted to UTC adds 9 hours, which turns UTC into JST: 00:30
            ' becomes 09:30, and 20:00 becomes 05:00 on the next day.
            Dim dtj As New DateTimeOffset(dt, New TimeSpan(-9, 0, 0))
            Dim dtu = dtj.ToUniversalTime
            Dim h_date_u0 As String = dtu.ToString("yyyy/MM/dd HH:mm")
            Dim h_date_u1 As String = dtu.ToString("yyyy/MM/dd")
            Dim h_date_u2 As String = dtu.ToString("HH:mm")
            h_date_u0 = Replace(h_date_u0, "/", "-")
            h_date_j = h_date_u0 & "J"

            ' Here the original time, taken from hbuf1, is already UTC, so end1 is a UTC time in
            ' both branches.
            end1 = DateTime.Parse(hbuf1)
            duration1 = end1.Subtract(start1)

            duration1_str = duration1.ToString()
            duration1_str = Microsoft.VisualBasic.Right("     " & duration1_str, 14)
            PrintLine(FileNo2, "  " & h_call & h_date_org & h_band & h_mode & h_date_j & "  誤差 : " & duration1_str) :
        End If
    End Sub

    ''' <summary>
    ''' Loads the first seven columns of Hamlog_tmp1_ary.csv into the lists Hamlog_tmp1_ary_0.._6,
    ''' then writes every log row matching each key in Match_NG_Archive2.csv to
    ''' Match_NG_Archive2_0.csv.
    ''' </summary>
    Private Sub TESTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TESTToolStripMenuItem.Click

        fileName1 = strPath_set & login_ID_ & "\" & "Hamlog_tmp1_ary.csv"
        Using sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            ' Items are appended to whatever the lists already hold. The lookups rely on index n
            ' meaning the same CSV line in every list.
            fp = 0
            Do Until sr1.Peek() = -1
                ttmp = sr1.ReadLine()
                If Trim(ttmp) = "" Then
                Else
                    Label5.Text = (fp + 1).ToString & " / " & count_file_rec
                    Label5.Refresh()
                    ' A line with fewer than 7 fields throws here, outside the Try.
                    Dim stSplit As String() = ttmp.Split(New String() {","}, StringSplitOptions.None)
                    Hamlog_tmp1_ary_0.Add(stSplit(0))
                    Hamlog_tmp1_ary_1.Add(stSplit(1))
                    Hamlog_tmp1_ary_2.Add(stSplit(2))
                    Hamlog_tmp1_ary_3.Add(stSplit(3))
                    Hamlog_tmp1_ary_4.Add(stSplit(4))
                    Hamlog_tmp1_ary_5.Add(stSplit(5))
                    Hamlog_tmp1_ary_6.Add(stSplit(6))

                    fp = fp + 1
                End If
            Loop
            sr1.Close()
        End Using

        '==================================================================================================
        'Match_NG_Archive2_0.csv   の   Match_NG_recを使って、対応したHamlog_tmp1_ary_x()を表示し出し
        fileName5 = strPath_set & login_ID_ & "\" & "Match_NG_Archive2_0.csv"
        ' The file is opened before the Try, so the Finally closes it even when reading or
        ' matching fails.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        Try
        fileName1 = strPath_set & login_ID_ & "\" & "Match_NG_Archive2.csv"
        Using sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            ' The first line is read and discarded as a header.
            tmp2 = sr1.ReadLine()
            Do Until sr1.Peek() = -1
                tmp2 = sr1.ReadLine()
                ttmp = ""
                If Trim(tmp2) = "" Then
                Else
                    System.Windows.Forms.Application.DoEvents()
                    '============================================
                    Dim stSplit As String() = tmp2.Split(New String() {","}, StringSplitOptions.None)
                    a_key = stSplit(1)
                    ttmp = stSplit(1) + "  " + stSplit(3) + "U"

                    searchWord3 = a_key
                    foundIndex3 = Hamlog_tmp1_ary_1.IndexOf(searchWord3)
                    ffpp3 = foundIndex3
                    ' A key with no match writes nothing, and the While below is skipped because
                    ' foundIndex3 stays negative.
                    If foundIndex3 < 0 Then
                    Else
                        buf0 = Hamlog_tmp1_ary_0(ffpp3)
                        buf1 = Hamlog_tmp1_ary_1(ffpp3)
                        buf2 = Hamlog_tmp1_ary_2(ffpp3)
                        buf3 = Hamlog_tmp1_ary_3(ffpp3)
                        buf4 = Hamlog_tmp1_ary_4(ffpp3)
                        buf5 = Hamlog_tmp1_ary_5(ffpp3)
                        PrintLine(fileNo5, "")
                        PrintLine(fileNo5, "----------------------------------------------------------------------------")
                        ' Field 3 is read as a digit string and shaped by the mask: 123456789012
                        ' becomes "1234-56-78 90:12" before "U" is appended.
                        Dim hbuf As Int64 = CLng(Val(stSplit(3)))
                        tmp5 = Format(hbuf, "####-##-## ##:##") + "U"
                        PrintLine(fileNo5, "# " + Microsoft.VisualBasic.Right("      " + stSplit(0), 6) + " " + a_key & "  " & tmp5)
                        PrintLine(fileNo5, "")
                        tmp1 = "  " + Microsoft.VisualBasic.Right("      " + buf0, 6) + "," + buf1 + "," + buf2 & "," & buf3 & "," & buf4 & "," & buf5
                        PrintLine(fileNo5, tmp1)
                    End If

                    ' Later matches add only their row line under the same heading.
                    While foundIndex3 >= 0
                        If foundIndex3 + 1 < Hamlog_tmp1_ary_1.Count Then
                            foundIndex3 = Hamlog_tmp1_ary_1.IndexOf(searchWord3, foundIndex3 + 1)
                            ffpp3 = foundIndex3
                            If foundIndex3 < 0 Then
                            Else
                                buf0 = Hamlog_tmp1_ary_0(ffpp3)
                                buf1 = Hamlog_tmp1_ary_1(ffpp3)
                                buf2 = Hamlog_tmp1_ary_2(ffpp3)
                                buf3 = Hamlog_tmp1_ary_3(ffpp3)
                                buf4 = Hamlog_tmp1_ary_4(ffpp3)
                                buf5 = Hamlog_tmp1_ary_5(ffpp3)
                                tmp2 = "  " + Microsoft.VisualBasic.Right("      " + buf0, 6) + "," + buf1 + "," + buf2 & "," & buf3 & "," & buf4 & "," & buf5
                                PrintLine(fileNo5, tmp2)
                            End If
                        Else
                            Exit While
                        End If
                    End While
                End If
            Loop
            sr1.Close()
        End Using
        Finally
            FileClose(fileNo5)
        End Try
        Label5.Text = "終了"
    End Sub


    Private Sub TEST2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TEST2ToolStripMenuItem.Click
        Call TEST2ToolStripMenuItem_sub()
    End Sub

    ''' <summary>
    ''' Rewrites Hamlog_tmp1_ary_new.csv as Hamlog_tmp1_ary_new2.csv. It adds a ninth column that
    ''' keeps each row's original key, and it reduces column 1 to a single call when the key
    ''' contains "/".
    ''' </summary>
    Private Sub TEST2ToolStripMenuItem_sub()
        fileName6 = strPath_set & login_ID_ & "\" & "Hamlog_tmp1_ary_new2.csv"
        ' There is no Catch: the Finally closes fileNo6, and the error then propagates to the menu
        ' handler.
        FileOpen(fileNo6, fileName6, OpenMode.Output)
        Try

        fileName1 = strPath_set & login_ID_ & "\" & "Hamlog_tmp1_ary_new.csv"

        'count_file_rec
        count_file_rec_filename = fileName1
        count_file_rec_sub()

        ' Columns 0 to 9 are allocated; only 0 to 8 are filled and written.
        ReDim Hamlog_tmp1_ary(count_file_rec + 2, 9)
        ProgressBar1.Maximum = count_file_rec + 1
        ProgressBar1.Minimum = 1
        '----------------------
        Hamlog_tmp1_rec = 0
        Using sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            fp = 1
            Do Until sr1.Peek() = -1
                ttmp = sr1.ReadLine()
                If Trim(ttmp) = "" Then
                Else
                    Label5.Text = fp & " / " & count_file_rec
                    Label5.Refresh()
                    ProgressBar1.Value = fp : ProgressBar1.Refresh()
                    Dim stSplit As String() = ttmp.Split(New String() {","}, StringSplitOptions.None)
                    Hamlog_tmp1_ary(fp, 0) = stSplit(0)
                    Hamlog_tmp1_ary(fp, 1) = stSplit(1)
                    Hamlog_tmp1_ary(fp, 2) = stSplit(2)
                    Hamlog_tmp1_ary(fp, 3) = stSplit(3)
                    Hamlog_tmp1_ary(fp, 4) = stSplit(4)
                    Hamlog_tmp1_ary(fp, 5) = stSplit(5)
                    Hamlog_tmp1_ary(fp, 6) = stSplit(6)
                    Hamlog_tmp1_ary(fp, 7) = stSplit(7)
                    If InStr(stSplit(1), "/") > 0 Then
                        Dim stSplit2 As String() = stSplit(1).Split(New String() {"_"}, StringSplitOptions.None)
                        Dim stSplit3 As String() = stSplit2(0).Split(New String() {"/"}, StringSplitOptions.None)
                        ' The longer side of the "/" is kept as the call, so "XX9XXX/P_7_CW"
                        ' becomes "XX9XXX_7_CW". On a tie the right side is kept, and key parts
                        ' after the third are dropped.
                        If Len(stSplit3(0)) > Len(stSplit3(1)) Then
                            Hamlog_tmp1_ary(fp, 1) = stSplit3(0) & "_" & stSplit2(1) & "_" & stSplit2(2)
                            Hamlog_tmp1_ary(fp, 8) = stSplit(1)
                        Else
                            ' Otherwise column 1 becomes the longer text after the "/" plus band
                            ' and mode, and column 8 keeps the original key.
                            Hamlog_tmp1_ary(fp, 1) = stSplit3(1) & "_" & stSplit2(1) & "_" & stSplit2(2)
                            Hamlog_tmp1_ary(fp, 8) = stSplit(1)
                        End If
                    Else
                        ' Without a "/", column 8 repeats column 1, so each output row has nine
                        ' fields.
                        Hamlog_tmp1_ary(fp, 8) = stSplit(1)
                    End If

                    tmp2 = ""
                    ' Columns 0 to 7 each get a trailing comma, and column 8 is appended without
                    ' one.
                    For ikk As Integer = 0 To 7
                        tmp2 += Hamlog_tmp1_ary(fp, ikk) & ","
                    Next
                    tmp2 += Hamlog_tmp1_ary(fp, 8)
                    PrintLine(fileNo6, tmp2)

                    fp = fp + 1
                End If
            Loop
            sr1.Close()
        End Using
        Hamlog_tmp1_rec = fp - 1

        ProgressBar1.Value = 1
        Finally
            FileClose(fileNo6)
        End Try
        Label5.Text = "終了"

        ' Re-enables the form once the rewrite finishes; this line is not reached if an exception
        ' escapes.
        Me.Enabled = True
    End Sub

    Private Sub TEST2ToolStripMenuItem_sub_()
        Try

        Catch ex As Exception
            'エラーチェック方法
            PrintLine(FileNo30, "Form2.vb_read_Hamlog_tmp1_ary_csv_sub()_2" & vbCrLf & ex.Message)
            MessageBox.Show("Form2.vb_read_Hamlog_tmp1_ary_csv_sub()_2" & vbCrLf & ex.Message)
            Application.Exit()
        End Try

    End Sub

End Class
