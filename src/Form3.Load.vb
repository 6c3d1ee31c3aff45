' Prepares the archive-processing form when it loads. It restores the saved window position and
' size from an ini file and creates the per-user archive, backup, htm and jpg folders. It enables
' menu items according to which of the user's files exist and whether login_flag is 1. It fills
' year_month_ary with one row per month from 1950_01 to 2050_12; get_Archive_Selector_2nd_sub
' writes the text it scrapes for a month into the row whose label matches, and from the downloaded
' selector page builds Archive_Selector_now.csv, Archive_Selector.csv and
' Archive_Selector_new.csv. Loading ends by starting Timer2, which calls Form3_Shown_sub once,
' after more than one second.
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Text 'Encodingを指定
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'コンポーネント トレイを使用して変更できます。
    'コード エディターを使って変更しないでください。

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        shokai_jikou = 0
        tmp = strPath & "ini\Form3_posi.ini"
        ' The saved geometry is applied only when the ini file exists; otherwise the designer's
        ' position and size stay and Form3_disp_flag keeps its previous value.
        If File.Exists(tmp) = True Then
            Call load_posi_Form()
            ' Val turns the strings that load_posi_Form read into numbers: a non-numeric value
            ' gives 0, and a key missing from the file leaves its variable unchanged.
            Me.Top = Val(Form3_Top)
            Me.Left = Val(Form3_Left)
            Me.Height = Val(Form3_Height)
            Me.Width = Val(Form3_Width)
            Form3_disp_flag = 1
        End If
        TuikacolorToolStripMenuItem.Visible = False

        Me.Text = " " & login_ID & " ： Archive の処理" & Space(10) & "eQSL2Thw.exe  ver : " & ver & "    Form3" & Space(60) & "@EVVOTEC"

        Label12.Text = "ｊｐｇ 欄が ！ のデータはＱＳＬ画像の取得は出来ません。  Donation をするとＱＳＬ画像の取得が出来る様になる模様。（詳細は不明）"
        buf1 = "ｊｐｇ 欄が ＊ のデータはＱＳＬ画像の取得済なのでスキップして未取得のみの ｊｐｇ 画像をダウンロードします。"
        Label8.Text = buf1

        ' CreateDirectory does not fail on folders that already exist, so these calls run on every
        ' load and give the later reads and writes under the user's folders a parent directory.
        IO.Directory.CreateDirectory(strPath_set & login_ID_ & "\Archive\")
        IO.Directory.CreateDirectory(strPath_set & login_ID_ & "\Archive_backup\")
        IO.Directory.CreateDirectory(strPath_htm_jpg & login_ID_ & "\htm\")
        IO.Directory.CreateDirectory(strPath_htm_jpg & login_ID_ & "\jpg\")
        IO.Directory.CreateDirectory(strPath_htm_jpg & login_ID_ & "\jpg\htm\")
        IO.Directory.CreateDirectory(strPath_htm_jpg & login_ID_ & "\jpg\htm2\")
        IO.Directory.CreateDirectory(strPath_set & login_ID_ & "\Archive\PaideQSLPagecfm\")

        ListBox1.Visible = False

        If Research_sub_flag = 0 Then
            Call Research_sub()
        End If

        If MaileQSLcfm_QSLID_Flag = 1 Then
            Me.Text = " " & login_ID & " ： Archive の処理    MaileQSLcfm_QSLID あり" & Space(25) & "eQSL2Thw.exe  ver : " & ver & "        Form3        @EVVOTEC"
        Else
            Me.Text = " " & login_ID & " ： Archive の処理    MaileQSLcfm_QSLID なし" & Space(25) & "eQSL2Thw.exe  ver : " & ver & "        Form3        @EVVOTEC"
        End If

        Try

            ALLHDBToolStripMenuItem.Enabled = False
            Label3.Text = ""
            Label4.Text = ""
            Label5.Text = ""
            Label7.Text = ""
            DataGridView2_disp_flag = 0

            ' Records whether the user's own Archive csv exists, as 1 or 0, before any download
            ' work starts.
            If IO.File.Exists(strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv") = True Then
                mycall_Archive_csv_File_Exists_flag = 1
            Else
                mycall_Archive_csv_File_Exists_flag = 0
            End If

            'Selector 選択用下地の取得
            If IO.File.Exists(strPath_set & login_ID_ & "\Archive\Archive_Selector.csv") = True Then
                fileName4 = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"
                disp_selector_filename_str = fileName4
                Call get_all_html_sub_Jufuku_sakujo()
                ' The file to count is passed through the shared count_file_rec_filename variable,
                ' so it is set just before count_file_rec_sub, and the result is then read from
                ' count_file_rec.
                count_file_rec_filename = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"
                Call count_file_rec_sub()

                ' An existing but empty selector file is treated like a missing one: a count of 0
                ' makes the form download the selector page again and rebuild the file.
                If count_file_rec > 0 Then
                    Archive_Selector_csv_File_Exists_flag = 1
                Else
                    Archive_Selector_csv_File_Exists_flag = 0
                    Call get_Archive_Selector_2nd_sub()
                End If
            Else
                Archive_Selector_csv_File_Exists_flag = 0
                Call get_Archive_Selector_2nd_sub()
            End If

            disp_csv_flag = 0
            Button17.Enabled = False

            'newaddyymm.htm の処理
            new_add_Archive_csv_rec = 0
            OnlyAddhtmGetToolStripMenuItem1.Enabled = False

            If IO.File.Exists(strPath_set & login_ID_ & "\Archive\new_add_Archive.csv") = True Then
                NewaddyymmToolStripMenuItem.Enabled = True
            Else
                NewaddyymmToolStripMenuItem.Enabled = False
            End If

            If IO.File.Exists(strPath_set & login_ID_ & "\jpg\Archive_all_jpg_url.txt") = True Then
            Else
                Button17.Enabled = False
            End If

            ' The items that fetch pages are enabled only when login_flag is exactly 1; any other
            ' value disables all three.
            If login_flag = 1 Then
                YYMMHTMGetToolStripMenuItem1.Enabled = True
                SelectorOldNewToolStripMenuItem.Enabled = True
                OnlyAddhtmGetToolStripMenuItem1.Enabled = True
            Else
                YYMMHTMGetToolStripMenuItem1.Enabled = False
                SelectorOldNewToolStripMenuItem.Enabled = False
                OnlyAddhtmGetToolStripMenuItem1.Enabled = False
            End If

            PrintLine(fileNo30, "         For i As Int32 = 1950 To 2050")
            fp = 0
            ' Builds 101 years × 12 months = 1212 rows. Column 0 holds the label, and columns 1
            ' and 2 start as "0". For example, i=2015 and j=6 give "2015_06".
            For i As Int32 = 1950 To 2050
                For j As Int32 = 1 To 12
                    buf = Convert.ToString(j)
                    ' Pads the month to two digits: j=6 gives Right("06",2)="06", and j=12 gives
                    ' Right("012",2)="12".
                    buf = Strings.Right("0" & buf, 2)
                    year_month_ary(fp, 0) = Convert.ToString(i) & "_" & buf
                    year_month_ary(fp, 1) = "0"
                    year_month_ary(fp, 2) = "0"
                    fp = fp + 1
                Next
            Next
            PrintLine(fileNo30, "         Call GetAllFiles_1st(strPath_htm_jpg & login_ID_ & \jpg\")
            Call GetAllFiles_1st(strPath_htm_jpg & login_ID_ & "\jpg\")

            ' ThumbnailToolStripMenuItem and DispJPGToolStripMenuItem are set to False again just
            ' below, so after loading they are disabled whatever jpg_rec_count is.
            If jpg_rec_count > 0 Then
                ThumbnailToolStripMenuItem.Enabled = True
                DispJPGToolStripMenuItem.Enabled = True
            Else
                ThumbnailToolStripMenuItem.Enabled = False
                DispJPGToolStripMenuItem.Enabled = False
            End If

            ' fp is 1212 after the loops, so year_month_ary_rec is 1211, the index of the last
            ' row. It bounds the month search in get_Archive_Selector_2nd_sub.
            year_month_ary_rec = fp - 1

            MatchToolStripMenuItem.Enabled = False
            JPGDLToolStripMenuItem.Enabled = False
            DispJPGToolStripMenuItem.Enabled = False
            ThumbnailToolStripMenuItem.Enabled = False
            SelectorToolStripMenuItem.Enabled = False
            DispToolStripMenuItem.Enabled = False
            HTMLToolStripMenuItem.Enabled = False

            Label11.Visible = True
            Label11.Text = "前処理を行っています．．．．"
            ' Load runs on the UI thread, so Refresh forces the label to paint now instead of
            ' after the handler returns.
            Label11.Refresh()

            ' Delays are in milliseconds: 2 s before a tip first shows, 1 s when moving between
            ' controls, and 10 s on screen. ShowAlways shows tips even when the form is inactive.
            ToolTip1 = New ToolTip(components)
            ToolTip1.InitialDelay = 2000
            ToolTip1.ReshowDelay = 1000
            ToolTip1.AutoPopDelay = 10000
            ToolTip1.ShowAlways = True

            ToolTip1.SetToolTip(Button17, "連続取得はeQSL.ccの制限があり飛び飛び取得となります。")
            ToolTip1.SetToolTip(DataGridView2, "上部のデータをクリックするとｊｐｇが未取得なら取得・表示します。")

            ToolTip1.SetToolTip(NumericUpDown2, "最小値は７です。それ以下で実行しても処理時に強制的に ７ に書き換えられます。")

            ' A blank or whitespace-only setting falls back to "15".
            If Trim(Allowable_range_of_time_error) = "" Then
                Allowable_range_of_time_error = "15"
            End If
            NumericUpDown1.Minimum = 1
            NumericUpDown1.Maximum = 100000
            ' Limits NumericUpDown2 to 7–15, matching the minimum of 7 given in its tooltip.
            NumericUpDown2.Minimum = 7
            NumericUpDown2.Maximum = 15

            ' sTime10 is the start point that Timer2_Tick measures from. The timer checks every
            ' 100 ms.
            sTime10 = DateTime.Now
            sTime11 = Environment.TickCount()
            Timer2.Interval = 100
            Timer2.Enabled = True

            TuikaToolStripMenuItem.Enabled = False
            GotJPGMarkToolStripMenuItem.Enabled = False
        Catch ex As Exception
            ' Any exception during loading is logged to fileNo30, shown to the user, and ends the
            ' application.
            PrintLine(fileNo30, "Form3.vb_Form3_Load(()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Form3_Load(()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the ini line by line. Each line containing a key has that key text removed and the
    ''' rest kept, so "Form3_Top=120" gives "120". If a key appears twice, the later line wins.
    ''' </summary>
    Private Sub load_posi_Form()
        Dim fileName As String = strPath & "ini\Form3_posi.ini"
        ' Encoding.Default reads the file in the system's ANSI code page.
        Dim reader2 As New StreamReader(fileName, System.Text.Encoding.Default)
        Do Until reader2.Peek = -1
            ttmp = reader2.ReadLine
            If InStr(ttmp, "Form3_Top=") > 0 Then
                Form3_Top = Replace(ttmp, "Form3_Top=", "")
            End If
            If InStr(ttmp, "Form3_Left=") > 0 Then
                Form3_Left = Replace(ttmp, "Form3_Left=", "")
            End If
            If InStr(ttmp, "Form3_Height=") > 0 Then
                Form3_Height = Replace(ttmp, "Form3_Height=", "")
            End If
            If InStr(ttmp, "Form3_Width=") > 0 Then
                Form3_Width = Replace(ttmp, "Form3_Width=", "")
            End If
        Loop
        reader2.Close()
    End Sub

    ''' <summary>
    ''' Copies the current bounds into the shared strings and resets Form3_disp_flag to 0. It then
    ''' writes the four key=value lines in the exact form load_posi_Form parses.
    ''' </summary>
    Private Sub save_posi_Form()
        Form3_Top = Me.Top
        Form3_Left = Me.Left
        Form3_Height = Me.Height
        Form3_Width = Me.Width
        Form3_disp_flag = 0

        fileName5 = strPath & "ini\Form3_posi.ini"
        ' OpenMode.Output creates the ini or truncates an existing one, so the old values are
        ' replaced.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form3_Top=" & Form3_Top)
        PrintLine(fileNo5, "Form3_Left=" & Form3_Left)
        PrintLine(fileNo5, "Form3_Height=" & Form3_Height)
        PrintLine(fileNo5, "Form3_Width=" & Form3_Width)
        FileClose(fileNo5)
    End Sub

    ''' <summary>
    ''' Downloads the archive selector page to Archive_Selector_0.htm, extracts one row per month
    ''' link into Archive_Selector_now.csv, and rewrites that data as Archive_Selector.csv. It then
    ''' copies Archive_Selector.csv back over the now file and into the new file.
    ''' </summary>
    Private Sub get_Archive_Selector_2nd_sub()
        PrintLine(fileNo30, "       Private Sub get_Archive_Selector_2nd_sub()")
        'HTMLデータをﾀﾞｳﾝﾛｰﾄﾞする仕組み
        saveFileName = strPath_set & login_ID_ & "\Archive\Archive_Selector_0.htm"
        downLoadFile = "https://www.eqsl.cc/qslcard/InBoxSelector.cfm?Archive=1"
        PrintLine(fileNo30, "                   downLoadFile : " & downLoadFile)
        PrintLine(fileNo30, "                   saveFileName : " & saveFileName)
        PrintLine(fileNo30, "                   URLDownloadToFile : downLoadFile , saveFileName")
        ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)

        fileName2 = strPath_set & login_ID_ & "\Archive\Archive_Selector_now.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output) '書き出し準備

        If File.Exists(saveFileName) = False Then
            PrintLine(fileNo30, "              saveFileName : " & saveFileName & "　無し")
        End If

        ' Each line containing LimitDateMonth= is a month link, and the line after it is read at
        ' once as continuation text, so that line is never scanned on its own.
        Using sr20 As New System.IO.StreamReader(saveFileName, System.Text.Encoding.Default)
            fp = 0
            fp6 = 0
            Do Until sr20.Peek() = -1

                tmp = sr20.ReadLine()
                If InStr(tmp, "TABLE OF CONTENTS") > 0 Then
                    fp = 1
                End If
                ' Removing the double quotes leaves the month key directly after LimitDateMonth=
                ' and before the first '>'.
                tmp = Replace(tmp, Chr(34), "") 'ﾀﾞﾌﾞﾙｸｵｰﾄ
                If InStr(tmp, "LimitDateMonth=") > 0 Then
                    tmp2 = sr20.ReadLine()
                    tmp2 = Replace(tmp2, Chr(34), "") 'ﾀﾞﾌﾞﾙｸｵｰﾄ
                    tmp3 = Replace(tmp2, vbTab, "")
                    tmp4 = Replace(tmp3, "&", "")
                    tmp5 = Replace(tmp4, "</A>", "")
                    tmp = Trim(tmp)
                    ' Text after LimitDateMonth= is split at '>'. The part before it becomes the
                    ' month key, with %20 replaced by an underscore (2015%2006 becomes 2015_06).
                    ' The part after it, with </A removed, gets the cleaned next line appended.
                    Dim buf_() As String = Split(tmp, "LimitDateMonth=")
                    Dim buf_2() As String = Split(buf_(1), ">")
                    buf_2(0) = Strings.Replace(buf_2(0), "%20", "_")
                    buf_2(1) = Strings.Replace(buf_2(1), "</A", "") & tmp5

                    ' Each month is written as key,0,text to Archive_Selector_now.csv.
                    PrintLine(fileNo2, buf_2(0) & ",0," & buf_2(1))

                    '2015_06 の数 76
                    '2015_07 の数 120
                    '2015_08 の数 201
                    '2015_09 の数 166
                    '2015_10 の数 21
                    'ary(0,1) : 2015
                    'ary(0,2) : 06
                    'ary(0,3) : 76 (date count)
                    '↓ ここの部分と対応させると手間が掛かるので 1950-01 から 2050-12 迄の ary(,) を作り，計算していく

                    For p As Int32 = 0 To year_month_ary_rec
                        ' A linear search over the 1212 labels. A key outside 1950_01–2050_12
                        ' matches no row and is not stored, though its csv row is still written.
                        If year_month_ary(p, 0) = buf_2(0) Then
                            year_month_ary(p, 2) = buf_2(1)
                            Exit For
                        End If
                    Next
                End If
            Loop

            sr20.Close()
        End Using
        FileClose(fileNo2)

        'Archive_Selector_new.csv 処理
        fileName3 = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"
        FileOpen(fileNo3, fileName3, OpenMode.Output) '書き出し準備

        fileName2 = strPath_set & login_ID_ & "\Archive\Archive_Selector_now.csv"
        If File.Exists(fileName2) = False Then
            PrintLine(fileNo30, "              fileName2 : " & fileName2 & "　無し")
        End If
        Using sr20 As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)
            fp1 = 0
            fp2 = 0
            Do Until sr20.Peek() = -1
                tmp = sr20.ReadLine()
                Dim delimStr As String = ","
                Dim delimiter() As Char = delimStr.ToCharArray()
                ' Splitting at every comma means a label that contains a comma is cut at it in
                ' cells(2). A row with fewer than three fields would fail at cells(2).
                Dim cells() As String = tmp.Split(delimiter)
                now_0 = cells(0)
                now_1 = cells(1)
                now_2 = cells(2)

                'これは fileName2 : Archive_Selector_now.csv の最終件数とピッタリ会っている
                PrintLine(fileNo3, now_0 & "," & now_2 & "," & now_2)
                ' fp1 counts the rows whose third field is not "0", and fp2 sums Val of that
                ' field. Val reads only a leading number, so a label starting with text adds 0.
                If now_2 <> "0" Then
                    fp1 = fp1 + 1
                    fp2 = fp2 + Val(now_2)
                End If
            Loop
            sr20.Close()
        End Using
        FileClose(fileNo3)

        ' Reopening for Output empties Archive_Selector_now.csv. The copy loop then makes it and
        ' Archive_Selector_new.csv identical to Archive_Selector.csv.
        fileName3 = strPath_set & login_ID_ & "\Archive\Archive_Selector_now.csv"
        FileOpen(fileNo3, fileName3, OpenMode.Output) '書き出し準備
        fileName4 = strPath_set & login_ID_ & "\Archive\Archive_Selector_new.csv"
        FileOpen(fileNo4, fileName4, OpenMode.Output) '書き出し準備

        fileName2 = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"
        If File.Exists(fileName2) = False Then
            PrintLine(fileNo30, "              fileName2 : " & fileName2 & "　無し")
        End If

        Using sr20 As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)
            fp1 = 0
            fp2 = 0
            Do Until sr20.Peek() = -1
                tmp = sr20.ReadLine()
                PrintLine(fileNo3, tmp)    'Archive_Selector_now.csv
                PrintLine(fileNo4, tmp)    'Archive_Selector_new.csv
            Loop
            sr20.Close()
        End Using
        FileClose(fileNo3)
        FileClose(fileNo4)
        ' Called only after both output files are closed, so everything written to them has been
        ' flushed.
        Call disp_Archive_Selector_new_sub()
    End Sub

    ''' <summary>
    ''' Ticks every 100 ms until more than one second has passed since loading set sTime10.
    ''' Disabling the timer before the call means Form3_Shown_sub runs once each time the timer is
    ''' enabled.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        eTime10 = DateTime.Now
        eTime11 = Environment.TickCount()
        Dim sec As Double = eTime10.Subtract(sTime10).TotalSeconds
        If sec > 1 Then
            Timer2.Enabled = False
            Call Form3_Shown_sub()
        End If
    End Sub
End Class
