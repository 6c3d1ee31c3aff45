' Rebuilds the user's Archive.csv with repeated contacts removed, and adds two test menu handlers.
' The main routine reads Archive.csv and turns each row into a key part and a record part joined
' by ";;;;;". These go into _Archive_0.csv and ListBox2. From each key part it builds an
' underscore key from call, date, time, band and mode, writes it to _Archive_1.csv, and keeps it
' in Archive_csv_key_ary beside the record in Archive_csv_ary. The distinct keys go to
' _Archive_2.csv. For each one, the first matching record is written back over Archive.csv,
' numbered from 1. Progress goes to Label4, and the elapsed time and row count go to the timing
' log.
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each non-blank input row needs at least 12 comma fields, because fields 1 to 9 and 11 are
    ''' read; a shorter row raises an index error. Field 0, the old running number, and field 10 are
    ''' dropped.
    ''' </summary>
    Private Sub Archive_csv_jufuku_sakujo_sub()

        PrintLine(fileNo30, "       Form3_Private Sub Archive_csv_jufuku_sakujo_sub()")

        ListBox2.Items.Clear() '取得（カレント）
        ListBox3.Items.Clear() '取得（過去）

        fileName1 = strPath & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
        fileName2 = strPath & login_ID_ & "\Archive\" & login_ID_ & "_Archive_0.csv"

        ' Output mode truncates _Archive_0.csv, so it holds only this run's rows.
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        Dim sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)

        Dim fp As Integer

        fp = 1  'ver 09B '＜－－－－－－－－－

        ffp = 0

        Do While sr1.Peek() <> -1

            tmp = sr1.ReadLine()

            If Trim(tmp) = "" Then
            Else

                Dim ks0() As String = {","}

                Dim ss0 As String = tmp
                Dim kr0() As String = ss0.Split(ks0, StringSplitOptions.None)

                call_c = Trim(kr0(1))
                date_c = Trim(kr0(2))
                time_c = Trim(kr0(3))
                band_c = Trim(kr0(4))
                mode_c = Trim(kr0(5))

                entity_name = Trim(kr0(6))
                sent_adi = Trim(kr0(7))
                comment_adi = Trim(kr0(8))
                ag_adi = Trim(kr0(9))
                jpg_str = Trim(kr0(11))

                buf2 = "," & date_c & "," & time_c & "," & band_c & "," & mode_c
                buf1 = call_c
                buf0 = call_c & buf2

                buf4 = CStr(Len(tmp))
                ' buf5 is 500 minus the raw line length. It follows the key part but is left out
                ' when the key is rebuilt below.
                buf5 = (500 - Val(buf4)).ToString

                ' Colons are stripped from the key copy only, so a time of 09:44 becomes 0944 in
                ' the key while the record part keeps 09:44.
                buf0 = Replace(buf0, ":", "")

                ' Field 10 is written as a single space and a trailing comma closes the line, so
                ' the record part has 12 fields. With the number added on write-back it has 13
                ' fields again, with the jpg field back at index 11 as read above.
                buf3 = "," & entity_name & "," & sent_adi & "," & comment_adi & "," & ag_adi & ", " & "," & jpg_str & ","

                ' Line shape: call,date,time without colons,band,mode,<500 minus
                ' length>;;;;;<record part>.
                PrintLine(fileNo2, buf0 & "," & buf5 & ";;;;;" & buf1 & buf2 & buf3)

                ListBox2.Items.Add(buf0 & "," & buf5 & ";;;;;" & buf1 & buf2 & buf3)

            End If

            fp = fp + 1  'ver 09B '＜－－－－－－－－－

        Loop
        sr1.Close()

        FileClose(fileNo2)

        Label4.Text = " 3 / 14"
        Label4.Refresh()

        Dim fff() As String
        ' ReDim sets the upper bound, so fff has one slot more than there are rows. That last slot
        ' stays Nothing, which is why the loops over ffq below stop one short.
        ReDim fff(ListBox2.Items.Count)

        fileName3 = strPath & login_ID_ & "\Archive\" & login_ID_ & "_Archive_1.csv"
        PrintLine(fileNo30, "          出力 : " & fileName3)
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        Dim fff_key() As String
        ReDim fff_key(ListBox2.Items.Count)


        For i = 0 To ListBox2.Items.Count - 1

            tmp = ListBox2.Items(i).ToString

            fff(i) = tmp

            Dim ks6 As String() = {";;;;;"}
            Dim ss6 As String = tmp
            Dim ks7() As String = ss6.Split(ks6, StringSplitOptions.None)

            ' The text after ";;;;;" is the record to write back. Its position in Archive_csv_ary
            ' matches the key's position in Archive_csv_key_ary, which the lookup below relies on.
            buf1 = ks7(1)

            Archive_csv_ary.Add(buf1)

            Dim ks8 As String() = {":::::"}
            Dim ss8 As String = ks7(0)
            ' Splitting on ":::::" keeps the part before any such marker; the rows built above
            ' carry none, so kr8(0) is the whole key part.
            Dim kr8() As String = ss8.Split(ks8, StringSplitOptions.None)

            tmp2 = kr8(0)

            Dim ks9 As String() = {","}
            Dim ss9 As String = kr8(0)
            Dim kr9() As String = ss9.Split(ks9, StringSplitOptions.None)

            ' Example: call C, date D, time 09:44, band 40M and mode AM give the key
            ' C_D_0944_40M_AM. The length-derived number in kr9(5) is left out, so rows that
            ' differ only in length share a key.
            tmp3 = kr9(0) & "_" & kr9(1) & "_" & kr9(2) & "_" & kr9(3) & "_" & kr9(4)

            Archive_key_ary.Add(tmp3)

            Archive_csv_key_ary.Add(tmp3)

            fff(i) = tmp3

            PrintLine(fileNo3, tmp3)

        Next

        FileClose(fileNo3)

        Application.DoEvents()

        Label4.Text = " 4 / 14"
        Label4.Refresh()

        fileName1 = strPath & login_ID_ & "\Archive\" & login_ID_ & "_Archive_1.csv"

        PrintLine(fileNo30, "      入力    fileName1 : " & fileName1)

        count_file_rec_filename = fileName1
        ' count_file_rec_sub is called with the file named in count_file_rec_filename.
        Call count_file_rec_sub()

        Dim ffq() As String

        ' Distinct drops repeated keys, keeping the first of each in input order. All row slots
        ' are filled, so the single Nothing comes from the spare last slot and ends up last.
        ffq = fff.Distinct.ToArray

        fileName3 = strPath & login_ID_ & "\Archive\" & login_ID_ & "_Archive_2.csv"

        PrintLine(fileNo30, "      出力    fileName3 : " & fileName3)

        Using sw As New System.IO.StreamWriter(fileName3, False, System.Text.Encoding.Default)

            ' Stopping at the upper bound minus one leaves out that trailing Nothing. With no
            ' rows, ffq holds only it and the loop does not run.
            For i = 0 To ffq.GetUpperBound(0) - 1

                sw.WriteLine(ffq(i))

            Next

            FileClose(fileNo3)

        End Using

        Label4.Text = " 5 / 14"
        Label4.Refresh()

        fileName3 = strPath & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"

        PrintLine(fileNo30, "      出力    fileName3 : " & fileName3)

        ' Output mode replaces the Archive.csv read at the start; its rebuilt rows remain in
        ' _Archive_0.csv.
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        Module1.fp = 1

        For i = 0 To ffq.GetUpperBound(0) - 1

            tmp0 = ffq(i)

            ' IndexOf returns the first position holding the key, so when several rows share call,
            ' date, time, band and mode, only the earliest is kept.
            index1 = Archive_csv_key_ary.IndexOf(tmp0)

            If index1 >= 0 Then

                buf1 = Archive_csv_ary(index1)

                ' Each kept row gets a new running number from 1, so the numbers have no gaps
                ' where duplicates were dropped.
                PrintLine(fileNo3, Module1.fp.ToString & "," & buf1)

                Module1.fp = Module1.fp + 1

            End If

        Next

        FileClose(fileNo3)

        disp_selector_filename_str = fileName3
        ' get_all_html_sub_Jufuku_sakujo is called with disp_selector_filename_str naming the new
        ' Archive.csv.
        Call get_all_html_sub_Jufuku_sakujo()

        Call disp_mycall_Archive_csv_sub()

        sw.Stop()

        ' Whole hours, minutes, seconds and three-digit milliseconds. A run of 65 min 3 s 7 ms reads
        ' "01:05:03.007".
        lbuf = sw_elapsed_str()

        Label2.Text = "所要時間 : " & lbuf
        Label2.Refresh()

        Label1.Text = "Archive.csv 作成完了"
        Label1.Refresh()

        Me.Enabled = True

        ' The rewritten Archive.csv is counted so the log entry below records the row count after
        ' duplicates are removed.
        fileName1 = strPath & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
        count_file_rec_filename = fileName1
        count_file_rec_sub()

        fileName7 = strPath & login_ID_ & "\処理所要時間.txt"
        ' Append mode adds one block per run to the timing log: a heading, the current time, the
        ' elapsed time, the row count and a blank line.
        FileOpen(fileNo7, fileName7, OpenMode.Append)

        PrintLine(fileNo7, "Archive.csv 作成完了")
        PrintLine(fileNo7, "　Now : " & Now)
        PrintLine(fileNo7, "　所要時間 : " & lbuf)
        PrintLine(fileNo7, "　件数 ： " & count_file_rec.ToString)

        PrintLine(fileNo7, "")

        FileClose(fileNo7)

    End Sub

    Private Sub TestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TestToolStripMenuItem.Click

        Archive_csv_jufuku_sakujo_sub()

    End Sub

    Private Sub TESTToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles TESTToolStripMenuItem1.Click

        downLoadFile = "BRIBETEC_1961-01-20_0944_40M_AM,DisplayeQSL.cfm?Callsign=BRIBETEC&VisitorCallsign=N0CALL&QSODate=1961%2D01%2D20%2009%3A44%3A00%2E0&Band=40M&Mode=AM"

        saveFileName = strPath & "test.jpg"

        ' Fetches one fixed page address into test.jpg under strPath; the call's result code lands
        ' in Ret2.
        Ret2 = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)

    End Sub
End Class
