' Builds a user's archive CSV and jpg-URL lists from per-month text records, keeps the form's grid
' layout in step with its size, and opens related dialogs or starts the jpg download for newly
' added entries. make_all_Archive_csv_sub reads month keys from Archive_Selector.csv and, for each
' month, parses the matching htm\<month>_0.txt file in fixed groups of lines. It writes one CSV
' line and one jpg line per record to four output files. Records from months listed in
' new_add_Archive_Selector.csv are also copied to new_add_Archive.csv and
' Archive_tuika_jpg_url.txt. get_jpg_tuika_sub later counts that tuika file and runs the download.
' All methods share module-level fields such as file numbers, counters and the fileNo30 log.
Imports System.IO

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The new-add month keys must be loaded before the four writers are opened, because the
    ''' per-record loop compares each month against that array.
    ''' </summary>
    Private Sub make_all_Archive_csv_sub()

        ' Each step of this method writes a trace line to the log opened as fileNo30.
        PrintLine(fileNo30, "       Private Sub make_all_Archive_csv_sub()")
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        Label3.Refresh()
        Label4.Refresh()
        Label5.Refresh()
        Label7.Text = ""

        'new_add_Archive_Selector.csv のファイルのチェック

        'new_add_Archive_Selector.csv のレコード数をカウント、配列変数に格納


        fileName1 = strPath_set & login_ID_ & "\Archive\new_add_Archive_Selector.csv"

        ' A missing file is only logged. new_add_Archive_Selector_csv_flag is set only in the
        ' branch below and is never cleared in this method, so it keeps any value it held on
        ' entry.
        If File.Exists(fileName1) = False Then
            PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
        End If

        If File.Exists(fileName1) = True Then

            ' count_file_rec_sub reads count_file_rec_filename and leaves the line count in
            ' count_file_rec, which sizes the array here.
            count_file_rec_filename = fileName1
            count_file_rec_sub()

            ' The upper bound is count plus 100. For example, 12 records give indexes 0 to 112.
            ReDim new_add_Archive_Selector_csv_ary(count_file_rec + 100)

            Using sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)

                new_add_Archive_Selector_csv_flag = 1

                ffp1 = 0

                Do Until sr.Peek() = -1

                    ttmp = sr.ReadLine()

                    Dim szWork() As String = {","}

                    Dim tx() As String
                    tx = ttmp.Split(szWork, StringSplitOptions.None)

                    ' Only the first comma field (the month key) is kept, to be matched against
                    ' check_yymm later.
                    new_add_Archive_Selector_csv_ary(ffp1) = tx(0)

                    ffp1 = ffp1 + 1

                    Application.DoEvents()

                Loop

                sr.Close()

            End Using

            ' This is the last used index, not a count. An empty file gives -1, so the matching
            ' loop below runs zero times.
            new_add_Archive_Selector_csv_ary_rec = ffp1 - 1

            'new_add_Archive.csv オープン

            fileName5 = strPath_set & login_ID_ & "\Archive\new_add_Archive.csv"
            ' fileNo5 is overwritten here and closed after the Using blocks, only when the flag
            ' equals 1.
            FileOpen(fileNo5, fileName5, OpenMode.Output)

        End If

        'Archive.csv オープン

        fileName8 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
        ' False means overwrite. All the StreamWriters here use the system default ANSI code page.
        Using sw_fileName8 As New System.IO.StreamWriter(fileName8, False, System.Text.Encoding.Default)


            fileName4 = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"

            fileName16 = strPath_htm_jpg & login_ID_ & "\jpg\Archive_tuika_jpg_url.txt"
            ' fileNo16 is opened on every run and closed inside the innermost Using block, even
            ' when the selector file is skipped.
            FileOpen(fileNo16, fileName16, OpenMode.Output)
            fileName2 = strPath_htm_jpg & login_ID_ & "\jpg\Archive_all_jpg_url.txt"

            Using sw_fileName2 As New System.IO.StreamWriter(fileName2, False, System.Text.Encoding.Default)


                ' This name uses set_yyyy and set_mm as they are on entry, because the selector
                ' loop assigns them only after this file is opened.
                fileName9 = strPath_htm_jpg & login_ID_ & "\Archive\PaideQSLPagecfm\" & set_yyyy & "_" & set_mm & "_1.txt"
                Using sw_fileName9 As New System.IO.StreamWriter(fileName9, False, System.Text.Encoding.Default)


                    fileName10 = strPath_htm_jpg & login_ID_ & "\Archive\PaideQSLPagecfm\Archive_all_jpg_url.txt"
                    Using sw_fileName10 As New System.IO.StreamWriter(fileName10, False, System.Text.Encoding.Default)

                        If File.Exists(fileName4) = False Then
                            PrintLine(fileNo30, "              fileName4 : " & fileName4 & "　無し")
                        End If

                        ' Counts the skip_str_ary entries whose first comma field occurs anywhere
                        ' in the selector path. Any match makes np nonzero, and then no month is
                        ' read.
                        np = 0
                        For i = 0 To skip_str_ary.Count - 1
                            Dim szWork() As String = {","}
                            Dim tx() As String
                            tx = skip_str_ary(i).Split(szWork, StringSplitOptions.None)

                            If InStr(fileName4, tx(0)) > 0 Then
                                np = np + 1
                            End If
                        Next

                        ' The selector file is read only when it exists and np is still 0.
                        If np = 0 And File.Exists(fileName4) Then

                            ' This reader is not in a Using block. It is closed explicitly once
                            ' the selector has been read to its end.
                            Dim sr4 As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)

                            ' ffp2 starts at 1 and grows by one per QSO record, not per month, so
                            ' it numbers records across all months.
                            ffp2 = 1

                            Do Until sr4.Peek() = -1

                                ttmp = sr4.ReadLine()


                                ' Assumes each line starts with a four-character year, one
                                ' separator, then a two-character month. A line beginning 2007_06
                                ' gives 2007 and 06.
                                set_yyyy = Strings.Left(ttmp, 4)
                                set_mm = Mid(ttmp, 6, 2)

                                Dim szWork() As String = {","}

                                Dim tx() As String
                                tx = ttmp.Split(szWork, StringSplitOptions.None)


                                fileName5 = strPath_htm_jpg & login_ID_ & "\htm\" & tx(0) & "_0.txt"

                                check_yymm = tx(0)

                                Application.DoEvents()
                                ' tx(2) requires at least three comma fields in the selector line.
                                ' Otherwise an index error is thrown.
                                Label4.Text = ffp2.ToString & " / " & count_file_rec.ToString & "   " & tx(0) & " : " & tx(2)
                                Label4.Refresh()
                                Application.DoEvents()

                                ' These are reset for each month, so a PaideQSLPage line from one
                                ' month is never carried into the next.
                                Dim pageDisplaureQSL_cfm_str As String = ""
                                Dim MaileQSL_cfm_str As String = ""
                                Dim PaideQSLPagecfm_str As String = ""
                                Dim PaideQSLPagecfm_flag As Integer = 0

                                If File.Exists(fileName5) = False Then
                                    PrintLine(fileNo30, "              fileName5 : " & fileName5 & "　無し")

                                Else

                                    Dim sr5 As New System.IO.StreamReader(fileName5, System.Text.Encoding.Default)

                                    fp2 = 1

                                    PaideQSLPagecfm_flag = 0

                                    ' Each record takes ten lines, or eleven when the ninth line
                                    ' is a continuation. Peek is checked only at the top, so a
                                    ' short final record reads Nothing into the remaining fields.
                                    Do Until sr5.Peek() = -1

                                        ttmp1 = sr5.ReadLine()
                                        ttmp2 = sr5.ReadLine()
                                        If InStr(ttmp2, "DisplayeQSL.cfm") > 0 Then

                                            pageDisplaureQSL_cfm_str = ttmp2


                                        End If

                                        ' The PaideQSLPage URL line is kept here and later
                                        ' appended to the jpg line. It also adds the "!" marker to
                                        ' the CSV line.
                                        If InStr(ttmp2, "PaideQSLPage.cfm") > 0 Then 'Archive pageのCFMの処理

                                            PaideQSLPagecfm_str = ttmp2
                                            PaideQSLPagecfm_flag = 1


                                        End If

                                        ttmp3 = sr5.ReadLine()
                                        ttmp4 = sr5.ReadLine()
                                        ttmp5 = sr5.ReadLine()
                                        ttmp6 = sr5.ReadLine()

                                        If InStr(ttmp5, "<BR>") > 0 Then

                                            ttmp5 = Replace(ttmp5, "<BR>", "")

                                        End If

                                        ' Matching is case-insensitive here. Double spaces are
                                        ' collapsed twice and the text before the first space is
                                        ' kept. "430MHz  MODE" becomes "430MHz MODE" and then
                                        ' "430MHz".
                                        If InStr(UCase(ttmp5), "MODE") > 0 Then

                                            ttmp5 = Replace(ttmp5, "  ", " ")
                                            ttmp5 = Replace(ttmp5, "  ", " ")

                                            Dim szWork2() As String = {" "}

                                            Dim tx2() As String
                                            tx2 = ttmp5.Split(szWork2, StringSplitOptions.None)
                                            ttmp5 = tx2(0)

                                        End If

                                        If InStr(ttmp6, "<BR>") > 0 Then

                                            ttmp6 = Replace(ttmp6, "<BR>", "")

                                        End If

                                        ' Fields containing upper-case MODE are upper-cased and
                                        ' have their <BR> tags removed.
                                        If InStr(ttmp4, "MODE") > 0 Then

                                            ttmp4 = UCase(ttmp4)
                                            ttmp4 = Replace(ttmp4, "<BR>", "")

                                        End If

                                        If InStr(ttmp5, "MODE") > 0 Then

                                            ttmp5 = UCase(ttmp5)
                                            ttmp5 = Replace(ttmp5, "<BR>", "")

                                        End If

                                        If InStr(ttmp6, "MODE") > 0 Then

                                            ttmp6 = UCase(ttmp6)
                                            ttmp6 = Replace(ttmp6, "<BR>", "")

                                        End If

                                        ' Satellite modes are rebuilt as "part before the bracket"
                                        ' plus "(rest". "FM  (SAT) 51GHz" becomes "FM (SAT)
                                        ' 51GHz". Any text after a second "(" is dropped.
                                        If InStr(ttmp6, "(SAT)") > 0 Then

                                            ttmp6 = Replace(ttmp6, vbTab, " ")

                                            Dim szWork2() As String = {"("}

                                            Dim tx2() As String
                                            tx2 = ttmp6.Split(szWork2, StringSplitOptions.None)


                                            tx2(0) = Trim(tx2(0))
                                            tx2(1) = "(" & Trim(tx2(1)) '"(SAT) 51GHz FM"


                                            ttmp6 = Trim(tx2(0) & " " & tx2(1))


                                        End If

                                        ' All spaces and every ")" are removed, then the text is
                                        ' split at "(". "SSB (1.2GHz)" gives "SSB". "MFSK (FT4)"
                                        ' gives "FT4". Any other first part leaves the stripped
                                        ' text, for example "FM(SAT51GHz".
                                        If InStr(ttmp6, "(") > 0 Then

                                            For i = 0 To 5
                                                ttmp6 = Replace(ttmp6, " ", "")
                                            Next
                                            ttmp6 = Replace(ttmp6, ")", "")

                                            Dim szWork2() As String = {"("}
                                            Dim tx2() As String
                                            tx2 = ttmp6.Split(szWork2, StringSplitOptions.None)


                                            'MODE SSB<BR>(1.2GHz/5760MHz RTTY) QSO

                                            Dim k1 As Integer = 0
                                            If tx2(0) = "SSB" Then
                                                k1 = 1
                                            End If
                                            If tx2(0) = "CW" Then
                                                k1 = 1
                                            End If
                                            If tx2(0) = "RTTY" Then
                                                k1 = 1
                                            End If
                                            If tx2(0) = "JT65" Then
                                                k1 = 1
                                            End If
                                            If tx2(0) = "FT8" Then
                                                k1 = 1
                                            End If


                                            Dim h1 As Integer = 0
                                            If tx2(0) = "MFSK" Then
                                                h1 = 1
                                            End If
                                            If tx2(0) = "PSK" Then
                                                h1 = 1
                                            End If


                                            If k1 = 1 Then
                                                ttmp6 = Trim(tx2(0))
                                            End If

                                            If h1 = 1 Then
                                                ttmp6 = Trim(tx2(1))
                                            End If

                                        End If

                                        ttmp7 = sr5.ReadLine()
                                        ttmp8 = sr5.ReadLine()
                                        ttmp9 = sr5.ReadLine()

                                        ' Only one continuation line is handled. Its text is
                                        ' joined to the RST/remarks line with a space, and the
                                        ' next line is read as the AG field.
                                        If ttmp9 <> "Y" And ttmp9 <> "AG=" Then

                                            tmp8 = ttmp9

                                            ttmp8 = ttmp8 & " " & tmp8
                                            ttmp9 = sr5.ReadLine()

                                        End If

                                        ttmp10 = sr5.ReadLine()
                                        ttmp11 = sr5.ReadLine()

                                        ' Without <BR>, yymmdd and hhmm are not assigned and keep
                                        ' the previous record's values.
                                        If InStr(ttmp4, "<BR>") > 0 Then

                                            Dim pcr() As String = Split(ttmp4, "<BR>")
                                            yymmdd = pcr(0) '2007/06/07<BR>1814

                                            hhmm = pcr(1) '2007/06/07<BR>1814

                                        End If

                                        ' "9/9<BR>599/599<BR>-43" gives RST "9/9" and remarks
                                        ' "599/599". Later segments are dropped. Commas become
                                        ' periods so the CSV column count stays fixed.
                                        If InStr(ttmp8, "<BR>") > 0 Then

                                            Dim pcr() As String = Split(ttmp8, "<BR>")
                                            RST = pcr(0) '9/9<BR>599/599<BR>-43
                                            Rmks = Replace(pcr(1), ",", ".")  '9/9<BR>599/599<BR>-43
                                        Else
                                            RST = ttmp8
                                            Rmks = ""
                                        End If

                                        AG = Replace(ttmp9, "AG=", "")
                                        ' Only the exact text RC_R=Reject marks the record with
                                        ' "?".
                                        If ttmp10 = "RC_R=Reject" Then
                                            RC = "?"
                                        Else
                                            RC = ""
                                        End If

                                        ' Upper-casing comes first, so a lower-case "%2f" also
                                        ' becomes "%2F" and is then decoded to "/".
                                        HisCall = UCase(ttmp3)
                                        HisCall = Replace(HisCall, "%2F", "/")
                                        HisCall = Replace(HisCall, "%2D", "-")


                                        Band = UCase(ttmp5)


                                        Mode = UCase(ttmp6)
                                        ' Mode keeps only the trimmed text before the first "(".
                                        ' "FM(SAT51GHz" becomes "FM".
                                        If InStr(Mode, "(") > 0 Then

                                            Dim pcr() As String = Split(Mode, "(")
                                            Mode = pcr(0)
                                            Mode = Trim(Mode)

                                        End If

                                        If InStr(UCase(ttmp6), "(SAT)") > 0 Then
                                            Mode = Replace(Mode, "MODE", "")
                                            Mode = Replace(Mode, "J", "")
                                            Mode = Replace(Mode, "<BR>", "")


                                        End If

                                        Entity = ttmp7

                                        ' Right-aligns the sequence number to six characters. 42
                                        ' gives "    42". Values above 999999 keep only their last
                                        ' six digits.
                                        ttmp12 = Strings.Right("      " & ffp2, 6) & ","
                                        ttmp12 = ttmp12 & HisCall & "," & yymmdd & "," & hhmm & "," & Band & "," & Mode & ","


                                        ' Column order is: sequence, call, date, time, band, mode,
                                        ' entity, RST, remarks, AG, RC, then a "!" marker for
                                        ' PaideQSLPage records, then a trailing comma.
                                        If InStr(ttmp2, "PaideQSLPage.cfm") > 0 Then 'Archive pageのCFMの処理

                                            ttmp12 = ttmp12 & Entity & "," & RST & "," & Rmks & "," & AG & "," & RC & ",!,"

                                        Else
                                            ttmp12 = ttmp12 & Entity & "," & RST & "," & Rmks & "," & AG & "," & RC & ",,"

                                        End If


                                        ' MFSK is replaced by set_mode_MFSK_str everywhere in the
                                        ' line when the setting is "Yes". Lines containing MFSK16
                                        ' or "(FT4)" are left unchanged.
                                        If InStr(ttmp12, "MFSK16") = 0 Then

                                            If InStr(ttmp12, "MFSK") > 0 Then
                                                If InStr(ttmp12, "(FT4)") = 0 Then
                                                    If set_mode_MFSK_flag = "Yes" Then
                                                        ttmp12 = Replace(ttmp12, "MFSK", set_mode_MFSK_str)
                                                    End If
                                                End If

                                            End If
                                        End If

                                        ' The same CSV line goes to the user's Archive.csv and to
                                        ' the month file under PaideQSLPagecfm.
                                        sw_fileName8.WriteLine(ttmp12)
                                        sw_fileName9.WriteLine(ttmp12)


                                        If InStr(Mode, "(SAT)") > 0 Then

                                            Dim pcr() As String = Split(Mode, "(")
                                            Mode = pcr(0)
                                            Mode = Trim(Mode)

                                        End If

                                        Mode = Trim(Mode)


                                        ' Band keeps the trimmed text before "MODE". "430 MODE
                                        ' SSB" gives "430".
                                        If InStr(Band, "MODE") > 0 Then

                                            Dim ppcr() As String = Split(Band, "MODE")
                                            Band = ppcr(0) '430 ss
                                            Band = Trim(Band)

                                        End If

                                        Band = Trim(Band)

                                        hhmm = Replace(hhmm, ":", "")

                                        ' The jpg line is the sequence number, then call, date,
                                        ' time, band and mode joined by underscores, then the
                                        ' record's URL line.
                                        ttmp13 = Strings.Right("      " & ffp2, 6) & ","
                                        ttmp13 = ttmp13 & HisCall & "_" & yymmdd & "_" & hhmm & "_" & Band & "_" & Mode & ","

                                        'evvotec_evvotec_qso_MODE_SSB_(_RTTY__5760MHz.jpg


                                        If InStr(ttmp2, "PaideQSLPage.cfm") > 0 Then 'Archive pageのCFMの処理

                                            ttmp13 = ttmp13 & PaideQSLPagecfm_str

                                        ElseIf InStr(ttmp2, "MaileQSL.cfm") > 0 Then

                                            ' In every branch the appended text equals this
                                            ' record's ttmp2, because PaideQSLPagecfm_str was set
                                            ' from the same line above.
                                            MaileQSL_cfm_str = ttmp2
                                            ttmp13 = ttmp13 & MaileQSL_cfm_str

                                        Else

                                            ttmp13 = ttmp13 & ttmp2

                                        End If


                                        sw_fileName2.WriteLine(ttmp13)
                                        sw_fileName10.WriteLine(ttmp13)


                                        ' Linear search through the new-add month keys. On the
                                        ' first match the record goes to new_add_Archive.csv and
                                        ' the tuika jpg list. Exit For stops a month listed twice
                                        ' from being written twice.
                                        If new_add_Archive_Selector_csv_flag > 0 Then

                                            For i As Integer = 0 To new_add_Archive_Selector_csv_ary_rec
                                                new_add_yymm = new_add_Archive_Selector_csv_ary(i)

                                                If new_add_yymm = check_yymm Then

                                                    If InStr(ttmp12, "MFSK16") = 0 Then

                                                        If InStr(ttmp12, "MFSK") > 0 Then
                                                            If InStr(ttmp12, "(FT4)") = 0 Then
                                                                If set_mode_MFSK_flag = "Yes" Then
                                                                    ttmp12 = Replace(ttmp12, "MFSK", set_mode_MFSK_str)
                                                                End If
                                                            End If

                                                        End If
                                                    End If

                                                    PrintLine(fileNo5, ttmp12)
                                                    PrintLine(fileNo16, ttmp13)


                                                    Exit For

                                                End If
                                            Next

                                        End If
                                        ffp2 = ffp2 + 1

                                        Application.DoEvents()

                                    Loop

                                    sr5.Close()


                                End If

                                Application.DoEvents()

                            Loop

                            sr4.Close()

                        End If

                        FileClose(fileNo16)

                    End Using
                End Using

            End Using
        End Using

        ' Set after the files are closed, whether or not any record was written.
        mycall_Archive_csv_File_Exists_flag = 1


        ' fileNo5 is opened only in the new-add branch, so it is closed only under the same flag.
        If new_add_Archive_Selector_csv_flag = 1 Then
            FileClose(fileNo5)
        End If

        ' Both routines run after every output file of this method is closed.
        Selector_Renew_sub()
        disp_Archive_Selector_sub()

        Label3.Text = "CSV 作成終了"
        Label3.ForeColor = Color.Blue
        Label3.Refresh()
        Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Opens Form2 modally. It is disposed after it closes, so each click gets a fresh instance.
    ''' </summary>
    Private Sub NewaddyymmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewaddyymmToolStripMenuItem.Click

        PrintLine(fileNo30, "")
        PrintLine(fileNo30, "       Private Sub NewaddyymmToolStripMenuItem_Click()")
        PrintLine(fileNo30, "          new_add_Archive.csv を照合処理する。")
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        PrintLine(fileNo30, "            frm2.Show")

        Dim frm2 As New Form2
        frm2.ShowDialog(Me)
        frm2.Dispose()

    End Sub

    Private Sub Form3_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        With Me.DataGridView2

            ' The grid's top-left corner is fixed. Its size follows the form, with 220 and 160
            ' pixels left for the surrounding controls.
            .Top = 61
            .Left = 199
            .Width = Me.Width - 220
            .Height = Me.Height - 160


            ' Holds widths for 14 columns, and column 8 takes the remaining width. A 1000-pixel
            ' form gives a 780-pixel grid, so column 8 is 140. Math.Max keeps each width at or
            ' above MinimumWidth, because a smaller value makes DataGridViewColumn throw.
            Dim Column_w As Integer() = {60, 100, 80, 40, 40, 40, 100, 40, 120, 30, 30, 30, 30, 0}
            Column_w(8) = .Width - 640
            For i = 0 To DataGridView2.Columns.Count - 1
                DataGridView2.Columns(i).Width = Math.Max(Column_w(i), DataGridView2.Columns(i).MinimumWidth)
            Next

            Me.DataGridView1.Height = .Height

            ' The controls below the grid sit in two rows: labels 15 pixels under it and numeric
            ' boxes 10, with the second label row 40 pixels under it.
            Me.Label10.Top = .Top + .Height + 15
            Me.Label12.Top = .Top + .Height + 15
            Me.Label13.Top = .Top + .Height + 15
            Me.Label14.Top = .Top + .Height + 15
            Me.NumericUpDown1.Top = .Top + .Height + 10
            Me.NumericUpDown2.Top = .Top + .Height + 10

            Me.Label6.Top = .Top + .Height + 40
            Me.Label8.Top = .Top + .Height + 40
            Me.Label9.Top = .Top + .Height + 40

            ' ListBox1 is laid exactly over DataGridView1, so either one can be shown in the same
            ' place.
            Me.ListBox1.Width = Me.DataGridView1.Width
            Me.ListBox1.Height = Me.DataGridView1.Height
            Me.ListBox1.Top = Me.DataGridView1.Top
            Me.ListBox1.Left = Me.DataGridView1.Left

        End With


    End Sub


    ''' <summary>
    ''' Opens Form9 modally and disposes it after it closes.
    ''' </summary>
    Private Sub DispJPGMigiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DispJPGMigiToolStripMenuItem.Click

        Dim frm9 As New Form9
        frm9.ShowDialog(Me)
        frm9.Dispose()

    End Sub

    ''' <summary>
    ''' Opens Form17 modally and disposes it after it closes.
    ''' </summary>
    Private Sub DispJPGShitaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DispJPGShitaToolStripMenuItem.Click

        Dim frm17 As New Form17
        frm17.ShowDialog(Me)
        frm17.Dispose()


    End Sub

    ''' <summary>
    ''' Downloads only the jpgs listed in the tuika file written by make_all_Archive_csv_sub. The
    ''' form is disabled while Button1_sub runs and restored afterwards.
    ''' </summary>
    Private Sub get_jpg_tuika_sub()

        PrintLine(fileNo30, "       Private Sub get_jpg_tuika_sub()")

        ' Disabling the form blocks input during the download. DoEvents lets the disabled state
        ' and the warning title paint first.
        Me.Enabled = False
        Application.DoEvents()

        Me.Text = " Archive の処理　　ｊｐｇ取得中はパソコンの操作をしないで下さい！" & Space(30) & "eQSL2Thw.exe  ver : " & ver & "    @EVVOTEC"
        Me.Refresh()

        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        fileName = strPath_htm_jpg & login_ID_ & "\jpg\Archive_tuika_jpg_url.txt"

        ' A missing file is only logged, and the count below still runs on that path.
        If File.Exists(fileName) = False Then
            PrintLine(fileNo30, "              fileName : " & fileName & "　無し")

        End If

        count_file_rec_filename = fileName
        count_file_rec_sub()

        ' The line count of the tuika file is kept in need_DL_jpg_rec and reported in the finish
        ' message below.
        need_DL_jpg_rec = count_file_rec

        Button1_sub()

        Label4.Text = "追加分のみの jpg " & need_DL_jpg_rec.ToString & " ケ 取得終了"
        Label4.ForeColor = Color.Blue
        Application.DoEvents()

        ' The thumbnail menu is enabled only after a download pass has completed.
        ThumbnailToolStripMenuItem.Enabled = True
        Me.Text = " Archive の処理" & Space(30) & "eQSL2Thw.exe  ver : " & ver & "    @EVVOTEC"
        Me.Refresh()
        Me.Enabled = True

    End Sub

End Class
