' Writes confirmed QSL marks into the Hamlog.hdb database and archives the files used to do it.
' Button8_Click drives the work: Button8_sub first copies Hamlog.hdb into a time-stamped Backup
' folder. The handler then opens the database through the Hamlog DLL calls and walks
' need_update_hdb2.csv, or need_update_hdb2_new.csv built by make_need_update_hdb2_new_csv_sub
' when callsigns with "/" were removed. Next it closes the database and copies the archive files
' into a dated old folder, deleting the consumed ones. Many shared form-level variables (fp, ttmp,
' buf, fileName1 and others) are reused between these methods, so their values do not survive one
' call into the next.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True only by Button8_sub's Catch. Application.Exit does not stop the running handler,
    ''' so Button8_Click checks this flag to avoid touching the database after a failed backup.
    ''' </summary>
    Private Button8_sub_failed As Boolean

    ''' <summary>
    ''' Loads QSL_Rcvd_Mark.csv into QSL_Rcvd_Mark_csv_ary with one-based rows, leaving row 0 and
    ''' column 3 unfilled. QSL_Rcvd_Mark_csv_rec is set to the number of rows stored. A line with
    ''' fewer than three fields throws, and nothing here catches it.
    ''' </summary>
    Private Sub read_QSL_Rcvd_Mark_csv_sub()
        Dim tmp1() As String

        PrintLine(fileNo30, "     Private Sub read_QSL_Rcvd_Mark_csv_sub()")

        fileName = strPath & "QSL_Rcvd_Mark.csv"

        If Not System.IO.File.Exists(fileName) Then
            PrintLine(fileNo30, "              filename : " & fileName & "　無し")
            MsgBox(strPath & fileName + " が有りません。コピーして下さい。")
            Application.Exit()
            Exit Sub
        End If

        ' count_file_rec_sub reads its file name from this shared variable, so it must be set
        ' first; the count sizes both the progress bar and the array.
        count_file_rec_filename = fileName
        count_file_rec_sub()

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = count_file_rec + 1

        ReDim QSL_Rcvd_Mark_csv_ary(count_file_rec + 1, 3)

        Using sr As New System.IO.StreamReader(fileName, System.Text.Encoding.Default)
            fp1 = 1
            Do Until sr.Peek = -1
                ttmp = sr.ReadLine
                ' Any line containing "Old" anywhere is skipped, as are blank lines, and neither
                ' advances fp1.
                If InStr(ttmp, "Old") = 0 Then
                    If Trim(ttmp) <> "" Then
                        Label5.Text = fp1 & " / " & count_file_rec : Label5.Refresh()
                        ProgressBar1.Value = fp1 : ProgressBar1.Refresh()
                        Application.DoEvents()

                        ' All double quotes are stripped before splitting, so a quoted field
                        ' containing a comma is still split at that comma.
                        ttmp = Replace(ttmp, """", "")

                        tmp1 = ttmp.Split(New String() {","}, StringSplitOptions.None)
                        QSL_Rcvd_Mark_csv_ary(fp1, 0) = Trim(tmp1(0))
                        QSL_Rcvd_Mark_csv_ary(fp1, 1) = Trim(tmp1(1))
                        QSL_Rcvd_Mark_csv_ary(fp1, 2) = Trim(tmp1(2))

                        fp1 = fp1 + 1
                        Application.DoEvents()
                    End If
                End If
            Loop

            sr.Close()
        End Using

        ' fp1 started at 1 and points past the last row, so three stored lines leave fp1 = 4 and a
        ' count of 3.
        QSL_Rcvd_Mark_csv_rec = fp1 - 1

    End Sub

    ''' <summary>
    ''' Loads Archive_csv2_ary from zero-based rows with six untrimmed fields per non-blank line.
    ''' Errors are logged, shown and end the application.
    ''' </summary>
    Private Sub read_Archive_csv2_ary_csv_sub()
        PrintLine(fileNo30, "     Private Sub read_Archive_csv2_ary_csv_sub()")

        Try

            fileName1 = strPath_set & login_ID_ & "\Archive_csv2_ary.csv"   'hdb + Archive1 : Matched  照合後

            ' Application.Exit here does not leave the method, so a missing file then fails in
            ' count_file_rec_sub or the StreamReader and lands in the Catch.
            If Not System.IO.File.Exists(fileName1) Then
                PrintLine(fileNo30, "              filename1 : " & fileName1 & "　無し")
                MsgBox(strPath & fileName1 + " が有りません。")
                Application.Exit()
            End If

            count_file_rec_filename = fileName1
            count_file_rec_sub()

            ReDim Archive_csv2_ary(count_file_rec + 1, 5)

            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1
            Application.DoEvents()

            Using sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                Dim tmp1() As String
                fp = 0
                Do Until sr1.Peek = -1
                    ttmp = sr1.ReadLine

                    If Trim(ttmp) <> "" Then
                        Label5.Text = (fp + 1).ToString & " / " & count_file_rec : Label5.Refresh()
                        ProgressBar1.Value = fp + 1 : ProgressBar1.Refresh()
                        Application.DoEvents()

                        ' Unlike the QSL mark reader, quotes and spaces are kept as they are. A
                        ' line with fewer than six fields throws IndexOutOfRange.
                        tmp1 = ttmp.Split(New String() {","}, StringSplitOptions.None)

                        Archive_csv2_ary(fp, 0) = tmp1(0) : '通信種目(期待)
                        Archive_csv2_ary(fp, 1) = tmp1(1) : ' 州
                        Archive_csv2_ary(fp, 2) = tmp1(2) : ' GridLocator 
                        Archive_csv2_ary(fp, 3) = tmp1(3) : ' 交信相手
                        Archive_csv2_ary(fp, 4) = tmp1(4) : ' eQSLReceived
                        Archive_csv2_ary(fp, 5) = tmp1(5) : ' eQSL_QSLRDate
                        fp = fp + 1
                        Application.DoEvents()
                    End If
                Loop

                sr1.Close()
            End Using

            ' Rows start at 0, so this holds the index of the last stored row: three lines give fp
            ' = 3 and Archive_csv2_rec = 2.
            Archive_csv2_rec = fp - 1
            ProgressBar1.Value = 1

        Catch ex1 As Exception
            PrintLine(fileNo30, "Form2.vb" & "_read_Archive_csv2_ary_csv_sub()" & vbCrLf & ex1.Message)

            MessageBox.Show("Form2.vb" & "_read_Archive_csv2_ary_csv_sub()" & vbCrLf & ex1.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: back up the database, open it, apply the CFM updates, close it, then
    ''' archive and delete the input files.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        'Hamlog_tmp2.csv  ->   hdb
        PrintLine(fileNo30, "")
        PrintLine(fileNo30, "   Form2 [ hdb 更新 ] 開始")
        PrintLine(fileNo30, "          Private Sub Button8_Click()")

        Label1.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        PrintLine(fileNo30, "         Button8_1 ")
        'hdb  Backup 
        Button8_sub()
        If Button8_sub_failed Then Exit Sub

        PrintLine(fileNo30, "         Button8_3")
        ' Lets the Catch close the database only if HamlogOpen returned. It is reset after the
        ' normal close so a later file-copy failure does not close it twice.
        Dim hamlog_opened As Boolean = False
        Try
            PrintLine(fileNo30, "         Button8_4")
            InitHamlogDLL()
            PrintLine(fileNo30, "         Button8_5")
            '============================================================
            SetDbsShare(1)
            PrintLine(fileNo30, "         Button8_6")
            '============================================================
            HamlogOpen(Th1, hamlogpath, 0)
            hamlog_opened = True

            ' The sum is above zero when either count says callsigns had "/" removed. In that case
            ' the update list is rebuilt with the extra lines first.
            If ja_check_Remove_slash_from_callsign_hdb_fp + ja_check_Remove_slash_from_callsign_archive_fp > 0 Then
                PrintLine(fileNo30, "         Button8_7")
                ' "/" 文字 : 入力されたコールサインを削除した.csv ファイルも必要です。
                make_need_update_hdb2_new_csv_sub()
                fileName1 = strPath_set & login_ID_ & "\need_update_hdb2_new.csv"
            Else
                fileName1 = strPath_set & login_ID_ & "\need_update_hdb2.csv"
            End If

            PrintLine(fileNo30, "         Button8_8")
            ' Application.Exit does not return from here, so a missing file still reaches the
            ' StreamReader, which throws into the Catch.
            If Not System.IO.File.Exists(fileName1) Then
                PrintLine(fileNo30, fileName1 & "　がありません。")
                MsgBox(strPath & fileName1 & " が有りません。")
                Application.Exit()
            End If

            Using sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                Dim tmp1() As String
                ' The first line is read and discarded as the header.
                tmp2 = sr1.ReadLine

                Dim cntx As Integer = 17
                Do Until sr1.Peek = -1
                    tmp2 = sr1.ReadLine

                    If Trim(tmp2) = "" Then
                    Else
                        Application.DoEvents()

                        tmp1 = tmp2.Split(New String() {","}, StringSplitOptions.None)

                        Dim update_Rno As Integer
                        ' Field 0 is the record number. A non-numeric value throws and ends in the
                        ' Catch, which closes the database.
                        update_Rno = Integer.Parse(tmp1(0))

                        ' Only rows marked CFM are written; every other row is read and ignored.
                        If tmp1(4) = "CFM" Then

                            Rno = update_Rno
                            PrintLine(fileNo30, "           Rno = update_Rno : " & Rno.ToString)
                            ' Both handles are loaded with the same record Rno. The field at index
                            ' 10 of Th1 is then replaced with field 5 before THW_update receives
                            ' both handles.
                            THWVB_CopyBuffer(Th2, Th1)
                            THW_read(Th1, Rno, 0)
                            THW_read(Th2, Rno, 0)

                            index = 10
                            datastring = tmp1(5)

                            THWVB_SetBuffer(Th1, datastring, index)
                            sd = THW_update(Th1, Th2, Rno, IsQSOdata, 32)
                            PrintLine(fileNo30, "            sd = THW_update(Th1, Th2, Rno, IsQSOdata, 32) : " & sd.ToString)
                        End If
                    End If
                Loop

                sr1.Close()
            End Using

            '============================================================
            HamlogClose(Th1, 0)
            SetDbsShare(0)
            DoneHamlogDLL()
            hamlog_opened = False

            PrintLine(fileNo30, "         Button8_9")

            ' Backup 日付を設定
            Dim sep(), tmp, tmp3() As String

            'Button8_10
            ' Backup  ディレクトリの作成
            ' [yyyy / mm / dd hh: mm: ss]形式で日付を記入
            ReDim sep(0)
            sep(0) = " "
            ' The folder name comes from the string form of the current time. With a time part of
            ' "8:05:09", the hour is padded to "08:05:09", colons are removed and the first four
            ' digits give "0805".
            buf = System.DateTime.Now()
            tmp = buf
            tmp3 = tmp.Split(sep, StringSplitOptions.None)

            buf1 = tmp3(0)
            ' buf1： 2023/01/31  8 桁設定が必要
            buf1 = Microsoft.VisualBasic.Left(buf, 10)  '左から順に、strの先頭から10バイト分を取り出す
            buf1 = Replace(buf1, "/", "")
            buf2 = tmp3(1)
            buf2 = Microsoft.VisualBasic.Right("0" & buf2, 8)  '右から順に、strの8バイト分を取り出す
            buf2 = Replace(buf2, ":", "")
            buf2 = Microsoft.VisualBasic.Left(buf2, 4)  '左から順に、strの先頭から4バイト分を取り出す

            buf3 = buf1 & "_" & buf2

            PrintLine(fileNo30, "            Button8_10")
            ' buf3 is the date digits, an underscore and HHmm, so two runs within the same minute
            ' share one folder. File.Copy with True then overwrites the earlier copies.
            System.IO.Directory.CreateDirectory(strPath_set & login_ID_ & "\old\" & buf3 & "\")

            PrintLine(fileNo30, "            Button8_11")
            Dim Original_img_filename As String
            Dim backup_img_filename As String

            Original_img_filename = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            backup_img_filename = strPath_set & login_ID_ & "\old\" & buf3 & "\" & login_ID_ & "_Archive_now.csv"

            ' The live archive is saved as _Archive_now.csv. These two copies have no existence
            ' check, so a missing source throws into the Catch.
            System.IO.File.Copy(Original_img_filename, backup_img_filename, True)

            PrintLine(fileNo30, "            Button8_12")
            Original_img_filename = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"
            backup_img_filename = strPath_set & login_ID_ & "\old\" & buf3 & "\Archive_Selector.csv"

            System.IO.File.Copy(Original_img_filename, backup_img_filename, True)

            PrintLine(fileNo30, "            Button8_13")
            ' The new_add files are moved rather than copied: each is copied into the backup
            ' folder and then deleted, so the next run starts without them.
            If System.IO.File.Exists(strPath_set & login_ID_ & "\Archive\new_add_Archive.csv") Then
                Original_img_filename = strPath_set & login_ID_ & "\Archive\new_add_Archive.csv"
                backup_img_filename = strPath_set & login_ID_ & "\old\" & buf3 & "\new_add_Archive.csv"

                System.IO.File.Copy(Original_img_filename, backup_img_filename, True)

                Dim fi As New System.IO.FileInfo(strPath_set & login_ID_ & "\Archive\new_add_Archive.csv")
                fi.Delete()
            End If

            PrintLine(fileNo30, "            Button8_14")
            If System.IO.File.Exists(strPath_set & login_ID_ & "\Archive\new_add_Archive_Selector.csv") Then
                Original_img_filename = strPath_set & login_ID_ & "\Archive\new_add_Archive_Selector.csv"
                backup_img_filename = strPath_set & login_ID_ & "\old\" & buf3 & "\new_add_Archive_Selector.csv"

                System.IO.File.Copy(Original_img_filename, backup_img_filename, True)

                Dim fi1 As New System.IO.FileInfo(strPath_set & login_ID_ & "\Archive\new_add_Archive_Selector.csv")
                fi1.Delete()
            End If

            PrintLine(fileNo30, "            Button8_15")
            ' need_update_hdb2.csv is archived and deleted even when need_update_hdb2_new.csv was
            ' the file applied. The _new file is left in place.
            If System.IO.File.Exists(strPath_set & login_ID_ & "\need_update_hdb2.csv") Then
                Original_img_filename = strPath_set & login_ID_ & "\need_update_hdb2.csv"
                backup_img_filename = strPath_set & login_ID_ & "\old\" & buf3 & "\need_update_hdb2.csv"

                System.IO.File.Copy(Original_img_filename, backup_img_filename, True)

                Dim fi2 As New System.IO.FileInfo(strPath_set & login_ID_ & "\need_update_hdb2.csv")
                fi2.Delete()
            End If

            PrintLine(fileNo30, "            Button8_16")
            Label1.Text = "Hamlog.hdb 更新終了" : Label1.ForeColor = Color.Blue : Label1.Refresh()
            PrintLine(fileNo30, Label1.Text)

        Catch ex As Exception
            PrintLine(fileNo30, "Form2.vb" & "_Button8_Click()" & vbCrLf & ex.Message)
            ' The database is only closed here if it was opened and not already closed above.
            If hamlog_opened Then
                HamlogClose(Th1, 0)
                SetDbsShare(0)
                DoneHamlogDLL()
            End If

            MessageBox.Show("Form2.vb" & "_Button8_Click()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Copies the file at hamlogpath into the user's Backup folder under a time-stamped name. On
    ''' any failure it sets Button8_sub_failed, shows the error and requests exit.
    ''' </summary>
    Private Sub Button8_sub()

        PrintLine(fileNo30, "         Private Sub Button8_sub()")
        PrintLine(fileNo30, "         Button8_2 ")
        Button8_sub_failed = False
        Try

            ' Backup  ディレクトリの作成
            ' [yyyy / mm / dd hh: mm: ss]形式で日付を記入
            System.IO.Directory.CreateDirectory(strPath_set & login_ID_ & "\Backup\")
            ' Removing "/" and ":" and turning the space into "_" makes the time text usable in a
            ' file name.
            buf = System.DateTime.Now()
            ' 念のため、/と:と" "を消しておかないと、name に使えない文字なので付加できません
            buf = Replace(buf, "/", "")
            buf = Replace(buf, ":", "")
            ' 念のため、" "を"_"に変換
            buf = Replace(buf, " ", "_")

            ' Thirteen characters give date_HHmm for a two-digit hour. For a one-digit hour such
            ' as "8:05:09", the time part is "80509" and only "8050" is kept.
            buf = Microsoft.VisualBasic.Left(buf, 13)  '左から順に、strの先頭から13バイト分を取り出す

            ' thw_path is hamlogpath without "Hamlog.hdb". Replacing it with the Backup folder
            ' moves the renamed file there, turning "…\Hamlog.hdb" into
            ' "…\Backup\Hamlog_<stamp>.hdb".
            buf1 = hamlogpath

            ' Backup  ディレクトリ名の取り出し
            thw_path = Replace(buf1, "Hamlog.hdb", "")
            ' Hamlog.hdb に日付 buf を追加
            buf2 = Replace(buf1, ".hdb", "_" & buf & ".hdb")

            buf2 = Replace(buf2, thw_path, strPath_set & login_ID_ & "\Backup\")

            Dim Original_img_filename As String
            Dim backup_img_filename As String
            Original_img_filename = buf1
            backup_img_filename = buf2

            System.IO.File.Copy(Original_img_filename, backup_img_filename, True)

        Catch ex As Exception
            Button8_sub_failed = True
            MessageBox.Show("Form2.vb" & "_Button8_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Builds need_update_hdb2_new.csv and new_MatcheOK_hdb2.csv. Both receive the header of
    ''' need_update_hdb2.csv, and need_update_hdb2_new.csv also receives each of its non-blank
    ''' lines. A line is added to both files for every entry in the Hamlog_tmp2_ary lists whose date
    ''' matches but whose callsign differs.
    ''' </summary>
    Private Sub make_need_update_hdb2_new_csv_sub()
        PrintLine(fileNo30, "      Private Sub make_need_update_hdb2_new_csv_sub()")
        PrintLine(fileNo30, "            Button8_7-1")
        Try

            ' 交信日、コールサイン、QSLRDate
            fileName1 = strPath_set & login_ID_ & "\Hamlog_tmp1_ary_new.csv"
            ' End terminates the process at once, bypassing the Catch and any file closing.
            If Not System.IO.File.Exists(fileName1) Then
                PrintLine(fileNo30, "              filename1 : " & fileName1 & "　無し")
                MsgBox("filename1 : " & fileName1 & "　無し")
                End
            End If

            PrintLine(fileNo30, "            Button8_7-2")
            count_file_rec_filename = fileName1
            count_file_rec_sub()
            ' The first pass only counts non-blank lines; Hamlog_tmp2_ary_count ends as that count
            ' minus one.
            Hamlog_tmp2_rec = count_file_rec
            PrintLine(fileNo30, "            Button8_7-3  :  " & count_file_rec.ToString)

            ProgressBar1.Maximum = count_file_rec + 1
            ProgressBar1.Minimum = 1
            ProgressBar1.Visible = True
            Application.DoEvents()

            Using sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                Dim tmp1() As String
                fp = 0
                Do Until sr1.Peek = -1
                    ttmp = sr1.ReadLine

                    If Trim(ttmp) = "" Then
                    Else
                        Application.DoEvents()

                        tmp1 = ttmp.Split(New String() {","}, StringSplitOptions.None)

                        fp = fp + 1

                        Application.DoEvents()
                    End If
                Loop
                sr1.Close()
            End Using

            Hamlog_tmp2_ary_count = fp - 1
            PrintLine(fileNo30, "            Button8_7-4")
            'need_update_hdb2_new.csv に変換 
            'need_update_hdb2.csv に変換　 入力されたコールサインを削除して取り込み可能なファイルを作成
            fileName6 = strPath_set & login_ID_ & "\need_update_hdb2_new.csv"
            ' Output mode truncates both files, so each call rebuilds them from scratch.
            FileOpen(fileNo6, fileName6, OpenMode.Output)

            ' MatcheOK_hdb2.csv に変換　　はハミング QSLマーク変換 の時点で同じファイルが作成される
            fileName5 = strPath_set & login_ID_ & "\new_MatcheOK_hdb2.csv"
            FileOpen(fileNo5, fileName5, OpenMode.Output)

            fileName1 = strPath_set & login_ID_ & "\need_update_hdb2.csv"
            If Not System.IO.File.Exists(fileName1) Then
                PrintLine(fileNo30, "              filename1 : " & fileName1 & "　無し")
                MsgBox("filename1 : " & fileName1 & "　無し")
                End
            End If

            Using sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                Dim tmp1() As String
                ' The first line is treated as a header and copied unchanged into both output
                ' files.
                tmp2 = sr1.ReadLine

                ' new_MatcheOK_hdb2.csv  need_update_hdb2.csv   
                PrintLine(fileNo5, tmp2) : PrintLine(fileNo6, tmp2)

                Dim cntx As Integer = 17
                Do Until sr1.Peek = -1
                    tmp2 = sr1.ReadLine
                    ttmp = ""

                    If Trim(tmp2) = "" Then
                    Else
                        PrintLine(fileNo6, tmp2)
                        Application.DoEvents()

                        tmp1 = tmp2.Split(New String() {","}, StringSplitOptions.None)
                        ' 交信日、コールサイン、QSLRDate  need_update_hdb2.csv   コールサイン不一致を探す 
                        For i = 0 To Hamlog_tmp2_ary_0.Count - 1
                            ' A line of need_update_hdb2.csv is matched against every list entry,
                            ' so one input line can yield several extra lines. For example, a CFM
                            ' line for callsign ABC with an entry having the same date and ABC/1
                            ' yields a line for ABC/1 with the same fields 4 and 5.
                            If tmp1(0) = Hamlog_tmp2_ary_0(i) Then '交信日時
                                If tmp1(1) = Hamlog_tmp2_ary_1(i) Then 'コールサイン
                                Else
                                    'コールサインが一致しない
                                    ttmp = Hamlog_tmp2_ary_0(i) & "," & Hamlog_tmp2_ary_1(i) & "," &
                                        Hamlog_tmp2_ary_2(i) & "," & Hamlog_tmp2_ary_3(i)
                                    ' The added line keeps the list entry's four values and takes
                                    ' fields 4 and 5 from the input line, so Button8_Click applies
                                    ' the same CFM mark to that entry's record number.
                                    ttmp = ttmp & "," & tmp1(4) & "," & tmp1(5)
                                    ' need_update_hdb2.csv , new_MatcheOK_hdb2.csv  ttmp  
                                    PrintLine(fileNo6, ttmp)
                                    PrintLine(fileNo5, ttmp)
                                    new_MatcheOK_hdb2_csv_rec = new_MatcheOK_hdb2_csv_rec + 1

                                    For j = 1 To DataGridView1.Rows.Count - 2
                                        buf0 = DataGridView1(0, j).Value
                                        If Trim(buf0) = tmp1(0) Then '交信日時
                                            If tmp1(1) = Hamlog_tmp2_ary_1(i) Then 'コールサイン
                                            Else
                                                'コールサインが一致しない
                                            End If
                                        End If
                                    Next j

                                End If
                            End If
                        Next i

                    End If
                Loop
                sr1.Close()
                ' The files opened with FileOpen are closed here on success; the Catch closes them
                ' again on failure.
                FileClose(fileNo6)
                FileClose(fileNo5)
            End Using

            PrintLine(fileNo30, "            Button8_7-5")

        Catch ex As Exception
            PrintLine(fileNo30, "Form2.vb" & "_make_need_update_hdb2_new_csv_sub()" & vbCrLf & ex.Message)
            FileClose(fileNo6)
            FileClose(fileNo5)

            MessageBox.Show("Form2.vb" & "_make_need_update_hdb2_new_csv_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try

    End Sub

End Class
