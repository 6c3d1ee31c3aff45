' Shows jpg images whose names are derived from the records of a logbook archive CSV, in a grid
' and as a timed slideshow. On load it first marks with "*" in column 11 each CSV record whose
' name Call_Date_Time_Band_Mode.jpg exists in the user's jpg folder and rewrites the CSV. It then
' loads a copy of that CSV into DataGridView2 and collects the marked records into an all list, a
' JA list and a DX list. The grid and the lists read the file only after the marks are written,
' which is why Form9_Load calls them in that order. Clicking a grid row shows that row's image.
' Button1 starts Timer1, which steps the shared counter cnt through the list chosen by the radio
' buttons.
Imports System.Runtime.InteropServices
Imports System.Text
Public Class Form9
    Dim Form9_Top As String
    Dim Form9_Left As String
    Dim Form9_Height As String
    Dim Form9_Width As String
    ''' <summary>
    ''' Set to 1 when a saved position is applied on load and back to 0 when the position is saved.
    ''' </summary>
    Dim Form9_disp_flag As Integer = 0

    ''' <summary>
    ''' Replaced in check_got_jpg_sub by a ReDim sized from the archive's line count; per row,
    ''' column 0 holds the record number, 1 the derived jpg file name and 2 the text "JA" or "DX".
    ''' </summary>
    Dim got_jpg_ary(100, 5) As String
    Dim got_jpg_ary_rec As Long

    ''' <summary>
    ''' Zero-based position in the selected list; Button1 resets it to 0 and Timer1_Tick advances it
    ''' after each image shown.
    ''' </summary>
    Public cnt As Integer = 0
    ''' <summary>
    ''' Same layout as got_jpg_ary but holding only the records classed JA, or below only DX, each
    ''' filled from index 0 with its own counter.
    ''' </summary>
    Dim got_jpg_ary_ja(100, 5) As String
    Dim got_jpg_ary_rec_ja As Integer

    Dim got_jpg_ary_dx(100, 5) As String
    Dim got_jpg_ary_rec_dx As Integer
    ''' <summary>
    ''' Length of the list chosen by the radio buttons, refreshed on every tick and used by
    ''' Disp_jpg_sub_2 to mark the last entry.
    ''' </summary>
    Dim got_jpg_disp_rec As Integer


    Private Sub Form9_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A saved position is applied only when the ini file exists; otherwise the designer's size
        ' and position stay.
        tmp = strPath & "ini\Form9_posi.ini"
        If System.IO.File.Exists(tmp) = True Then
            Call load_posi_Form()
            Top = Val(Form9_Top)
            Left = Val(Form9_Left)
            Height = Val(Form9_Height)
            Width = Val(Form9_Width)
            Form9_disp_flag = 1
        End If
        ''''''''''''''''''''''''''''''
        Text = " " & login_ID & " :  Ｊ Ｐ Ｇ 画 像 表 示    Form9"
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        Call set_jpg_gotmark_sub_9()        '.jpg ﾌｧｲﾙの取得済マークの設定
        Call disp_mycall_Archive_csv_sub()
        Call check_got_jpg_sub()            '.jpg ﾌｧｲﾙの取得済ﾏｰｸ([*])のあるﾃﾞｰﾀの数を数える  
        NumericUpDown1.Value = 2            '初期値
        Timer1.Enabled = False              '停止
        ' Checking RadioButton1 also runs its CheckedChanged handler, which unchecks the other
        ' two, so the slideshow starts on the full list.
        RadioButton1.Checked = True
        RadioButton1.ForeColor = Color.Blue
        RadioButton2.ForeColor = Color.Black
        RadioButton3.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Marks are only ever added here: a record whose file has gone keeps its old "*".
    ''' </summary>
    Private Sub set_jpg_gotmark_sub_9()
        ' Writes a trace line to file number fileNo30, which must already be open or PrintLine
        ' throws and the Catch below ends the application.
        PrintLine(fileNo30, "       Private Sub set_jpg_gotmark_sub()")
        Try
            FolderName = strPath_htm_jpg & login_ID_ & "\jpg\"
            ' fp starts at 0 because the match loop below takes it as the number of entries in
            ' FolderName_ary after GetAllFiles_jpg runs.
            fp = 0
            GetAllFiles_jpg(FolderName)

            'ＱＲＺcsv 
            fileName7 = strPath_set + login_ID_ + "\Archive\" + login_ID_ & "_Archive.csv"
            ' A missing archive is only logged here; reading it further down then raises, and the
            ' Catch shows the message and exits the application.
            If Not System.IO.File.Exists(fileName7) Then
                PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
            End If
            Dim Old_file(10, 13) As Object
            Call GetLinesOfTextFile(fileName7)
            ' Rows come from count_file_rec after GetLinesOfTextFile has run on the same file,
            ' plus one spare; columns 0 to 12 hold the 13 CSV fields.
            ReDim Old_file(count_file_rec + 1, 13)
            fp5 = 0
            Archive_csv_rec = 0
            Dim sr As New System.IO.StreamReader(fileName7, System.Text.Encoding.Default)
            Do Until sr.Peek() = -1
                tmp = sr.ReadLine()                         'ﾌｧｲﾙから１行読み込む()
                Dim split_tmp() As String
                '区切り文字をコンマに指定
                Dim delimStr As String = ","
                ' Each line needs at least 13 comma-separated fields or split_tmp(12) throws into
                ' the Catch; fields past the thirteenth are dropped when the file is rewritten.
                split_tmp = tmp.Split(New String() {delimStr}, StringSplitOptions.None)
                '分析終了
                For i = 0 To 12
                    Old_file(fp5, i) = split_tmp(i)
                Next
                fp5 = fp5 + 1
                Archive_csv_rec = Archive_csv_rec + 1
            Loop
            sr.Close()

            ' The expected name takes columns 1 to 5: "/" in the call becomes "-", "-" in the date
            ' becomes "_", and ":" is removed from the time, so a time of 12:34 contributes 1234.
            For i = 0 To fp5 - 1
                tmp0 = Old_file(i, 0)
                tmp1 = Old_file(i, 1)
                tmp2 = Old_file(i, 2)
                tmp2 = Replace(tmp2, "-", "_")
                tmp3 = Old_file(i, 3)
                tmp4 = Old_file(i, 4)
                tmp5 = Old_file(i, 5)
                tmp1 = Replace(tmp1, "/", "-")
                tmp3 = Replace(tmp3, ":", "")
                tmp = tmp1 & "_" & tmp2 & "_" & tmp3 & "_" & tmp4 & "_" & tmp5 & ".jpg"
                tmp0 = Trim(tmp0)

                For i2 = 0 To fp - 1
                    ' The record number in column 0 picks the row to mark, so number 1 marks row
                    ' 0; marks land on the right line only when the numbers follow the file's line
                    ' order from 1.
                    fp1 = Val(tmp0)
                    ' Folder entries hold full paths; removing the jpg folder prefix leaves the
                    ' bare file name to compare.
                    buf = Replace(FolderName_ary(i2), strPath_htm_jpg & login_ID_ & "\jpg\", "")
                    If tmp = buf Then
                        Old_file(fp1 - 1, 11) = "*"
                        Exit For
                    End If
                Next
            Next

            ' Overwrites the archive in the system default encoding, writing columns 0 to 11 each
            ' followed by a comma and column 12 last, so each line again has 13 fields.
            Using writer As New System.IO.StreamWriter(fileName7, False, System.Text.Encoding.Default)
                For fp5_ = 0 To fp5 - 1
                    tmp = ""
                    For i3 = 0 To 11
                        tmp = tmp & Old_file(fp5_, i3) & ","
                    Next
                    tmp = tmp & Old_file(fp5_, 12)
                    writer.WriteLine(tmp)
                Next
            End Using
        Catch ex As Exception
            MessageBox.Show("Form3.vb_set_jpg_gotmark_sub()" + vbCrLf &
                            ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' The grid reads a copy named with a trailing underscore, overwritten on every call, rather
    ''' than the archive that set_jpg_gotmark_sub_9 writes.
    ''' </summary>
    Private Sub disp_mycall_Archive_csv_sub()
        ' コピー元のファイルのパス
        ' (同じフォルダにあるファイルにしている)

        Dim FilePath1 = strPath_set + login_ID_ + "\Archive\" + login_ID_ & "_Archive.csv"
        Dim FilePath2 = strPath_set + login_ID_ + "\Archive\" + login_ID_ & "_Archive.csv_"

        ' コピー先のファイルのパス
        ' (同じフォルダに新しいファイル名でコピーを作成)
        System.IO.File.Copy(FilePath1, FilePath2, True)

        ' fileName is shared state; it takes the copy's path and is read back into the local
        ' strPath below.
        fileName = FilePath2
        ''''''''
        Me.DataGridView2.DefaultCellStyle.Font = New Font("MSゴシック", 9)

        'データグリッドのクリア
        If Me.DataGridView2.Rows.Count > 2 Then
            'データグリッドのクリア
            Me.DataGridView2.Columns.Clear()
            Me.DataGridView2.DataSource = Nothing
            Me.DataGridView2.Refresh()
        End If

        'データグリッドビュー
        '１．データセット宣言、データテーブル宣言
        Dim ds As DataSet = New DataSet
        Dim dt As DataTable = ds.Tables.Add
        Dim build_file() As String
        ' This local strPath hides the shared strPath used for the ini folder; inside this method
        ' it holds the copy's path.
        Dim strPath As String
        Dim sr As System.IO.StreamReader
        Dim buf As String
        Dim colCount As Integer
        Dim colHead As String
        Dim colItem() As String
        Dim fp4 As Integer
        Dim col_wid(13) As Integer
        ' Widths in pixels for the 13 grid columns, in order from No to cfm.
        col_wid(0) = 60
        col_wid(1) = 100
        col_wid(2) = 80
        col_wid(3) = 40
        col_wid(4) = 40
        col_wid(5) = 40
        col_wid(6) = 100
        col_wid(7) = 40
        col_wid(8) = 130
        col_wid(9) = 30
        col_wid(10) = 30
        col_wid(11) = 30
        col_wid(12) = 30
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
        Me.DataGridView2.RowHeadersVisible = False
        strPath = fileName
        ' The copy is read as Shift_JIS while set_jpg_gotmark_sub_9 writes in the system default
        ' encoding; the two agree only where that default is Shift_JIS.
        sr = New System.IO.StreamReader(strPath, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
        Dim loop_rec As Integer
        Try
            mycall_Archive_csv_rec_count = 0
            Dim head As String = "No,Callsign,Date,Time,Band,Mode,Entity,RST,Rmks,AG,RC,jpg,cfm"
            'ヘッダー行とデータ行が存在するcsvファイル
            While sr.Peek() <> -1
                fp4 = fp4 + 1
                buf = sr.ReadLine()
                ' Every line becomes one row; Rows.Add throws if a line has more than 13 fields,
                ' and the Finally still disposes the reader before the error reaches Form9_Load.
                build_file = Split(buf, ",")
                dt.Rows.Add(build_file)
                mycall_Archive_csv_rec_count = mycall_Archive_csv_rec_count + 1
            End While
            'データグリッドにテーブルの値設定
            Me.DataGridView2.DataSource = dt
            'データグリッドにカラムの幅を設定
            For i = 0 To Me.DataGridView2.Columns.Count - 1
                ' Widths are set after binding because the grid creates its columns from dt when
                ' DataSource is assigned.
                Me.DataGridView2.Columns(i).Width = col_wid(i)
            Next
        Finally
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The position is written to the ini only on this path; closing the window any other way keeps
    ''' the position saved earlier.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        Call save_posi_Form()
        Close()
    End Sub
    ''' <summary>
    ''' Each line is matched by substring and its value is the line with the key text removed, so
    ''' "Form9_Top=5" gives "5"; a later line with the same key overwrites an earlier one.
    ''' </summary>
    Private Sub load_posi_Form()
        'ＱＲＺ 位置読込み
        Dim load_file As String = strPath & "ini\Form9_posi.ini"
        Dim sr As New System.IO.StreamReader(load_file, System.Text.Encoding.Default)
        Do Until sr.Peek() = -1
            ttmp = sr.ReadLine() 'ﾌｧｲﾙから１行読み込む
            'Form9_Top=5　など読込む
            If InStr(ttmp, "Form9_Top=") > 0 Then
                Form9_Top = Replace(ttmp, "Form9_Top=", "")
            End If
            If InStr(ttmp, "Form9_Left=") > 0 Then
                Form9_Left = Replace(ttmp, "Form9_Left=", "")
            End If
            If InStr(ttmp, "Form9_Height=") > 0 Then
                Form9_Height = Replace(ttmp, "Form9_Height=", "")
            End If
            If InStr(ttmp, "Form9_Width=") > 0 Then
                Form9_Width = Replace(ttmp, "Form9_Width=", "")
            End If
        Loop
        sr.Close()
    End Sub
    ''' <summary>
    ''' Overwrites the ini with four key=value lines in the form load_posi_Form reads, each number
    ''' stored as its decimal text.
    ''' </summary>
    Private Sub save_posi_Form()
        'ＱＲＺ位置 書込み
        Form9_Top = Me.Top
        Form9_Left = Me.Left
        Form9_Height = Me.Height
        Form9_Width = Me.Width
        Form9_disp_flag = 0
        fileName5 = strPath & "ini\Form9_posi.ini"
        ' fileNo5 must not be open elsewhere, since FileOpen fails on a file number already in
        ' use.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form9_Top=" & Form9_Top)
        PrintLine(fileNo5, "Form9_Left=" & Form9_Left)
        PrintLine(fileNo5, "Form9_Height=" & Form9_Height)
        PrintLine(fileNo5, "Form9_Width=" & Form9_Width)
        FileClose(fileNo5)
    End Sub

    ''' <summary>
    ''' Rebuilds the image name from columns 0 to 5 of the row holding CurrentCell, not the row in
    ''' e, the same way the mark pass does, also removing URL-encoded "%2F" and "%3A".
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
        buf0 = DataGridView2.Item(0, DataGridView2.CurrentCell.RowIndex).Value
        buf1 = DataGridView2.Item(1, DataGridView2.CurrentCell.RowIndex).Value
        buf2 = DataGridView2.Item(2, DataGridView2.CurrentCell.RowIndex).Value
        buf3 = DataGridView2.Item(3, DataGridView2.CurrentCell.RowIndex).Value
        buf4 = DataGridView2.Item(4, DataGridView2.CurrentCell.RowIndex).Value
        buf5 = DataGridView2.Item(5, DataGridView2.CurrentCell.RowIndex).Value

        buf1 = Trim(buf1)
        buf2 = Trim(buf2)
        buf3 = Trim(buf3)
        buf4 = Trim(buf4)
        buf5 = Trim(buf5)

        buf1 = Replace(buf1, "/", "-")
        buf1 = Replace(buf1, "%2F", "-")
        buf2 = Replace(buf2, "-", "_")
        buf3 = Replace(buf3, "%3A", "")
        buf3 = Replace(buf3, ":", "")

        buf0 = Trim(buf0)

        Dim buf_split1() As String
        Dim buf_split11() As String
        '区切り文字をモード:に
        Dim buf_delimStr11 As String = "MODE"
        ' Band keeps only the text before the first "MODE" and Mode only the text before the first
        ' "(", each trimmed; "CW (x)" gives "CW", and a value without them is kept whole.
        buf_split11 = buf4.Split(New String() {buf_delimStr11}, StringSplitOptions.None)
        buf4 = Trim(buf_split11(0))
        '区切り文字をモード>に
        Dim buf_delimStr2 As String = "("
        buf_split1 = buf5.Split(New String() {buf_delimStr2}, StringSplitOptions.None)
        buf5 = Trim(buf_split1(0))

        ' Calls shorter than six characters get trailing spaces, so "ABCD" becomes "ABCD  ";
        ' disp_jpg_name1 uses the padded form and disp_jpg_name2 the trimmed one.
        If Len(buf1) < 6 Then
            tmp3 = Microsoft.VisualBasic.Left(buf1 & "      ", 6)
            buf1 = Replace(buf1, buf1, tmp3)
        End If

        'csvに記録された名称.jpg
        disp_jpg_name_new = ""
        disp_jpg_name1 = strPath_htm_jpg & login_ID_ & "\jpg\" & buf1 & "_" & buf2 & "_" & buf3 & "_" & buf4 & "_" & buf5 & ".jpg"
        buf1 = Trim(buf1)

        disp_jpg_name2 = strPath_htm_jpg & login_ID_ & "\jpg\" & buf1 & "_" & buf2 & "_" & buf3 & "_" & buf4 & "_" & buf5 & ".jpg"

        If System.IO.File.Exists(disp_jpg_name1) Then
            disp_jpg_name_new = disp_jpg_name1
        End If

        ' When both files exist the trimmed name wins; when neither exists disp_jpg_name_new is
        ' empty and no card is shown.
        If System.IO.File.Exists(disp_jpg_name2) Then
            disp_jpg_name_new = disp_jpg_name2
        End If
        ' With no file found the caption shows only the login ID while Label1 still shows the
        ' expected name.
        Text = " " & login_ID & " :  " & disp_jpg_name_new
        Label1.Text = buf1 & "_" & buf2 & "_" & buf3 & "_" & buf4 & "_" & buf5 & ".jpg"  'csvに記録された名称.jpg
        Label2.Text = "番 号 ：　" & buf0

        '.jpgが有るかを調べ、
        If System.IO.File.Exists(disp_jpg_name_new) Then
            ' A copy of the loaded jpg: Mono does not draw the jpg's own 24-bit image in an AutoSize
            ' box once the form is shown. The loaded jpg and the image shown before are released.
            Using img As Image = Image.FromFile(disp_jpg_name_new.Replace("\", "/"))
                Form17.sChangeImage(PictureBox1, New Bitmap(img))
            End Using
        Else
            ' With no file the picture box is passed alone, whereas Disp_jpg_sub_2 leaves the
            ' previous image in place.
            Form17.sChangeImage(PictureBox1)
        End If
    End Sub
    ''' <summary>
    ''' Resets a grid by copying the default styles of a new DataGridView, with 21-pixel rows and
    ''' 23-pixel column headers; a grid with no rows is left untouched.
    ''' </summary>
    Private Sub DGVClear(ByVal dgv As DataGridView)
        PrintLine(fileNo30, "       Private Sub DGVClear()")
        With dgv
            If .Rows.Count > 0 Then
                .Columns.Clear()                                    'すべての列の削除 
                .DataSource = Nothing                               'データソースのクリア 
                .DefaultCellStyle = New DataGridView().DefaultCellStyle                         'DefaultCellStyle を既定に戻す
                .RowHeadersDefaultCellStyle = New DataGridView().RowHeadersDefaultCellStyle               'RowHeadersDefaultCellStyle を既定に戻す
                .RowHeadersVisible = True                           'ﾃﾞｰﾀｸﾞﾘｯﾄﾞの各行の最も左に表示される、行ヘッダーを表示する 
                .RowTemplate.Height = 21                            'DataGridViewの行の高さ
                .ColumnHeadersDefaultCellStyle = New DataGridView().ColumnHeadersDefaultCellStyle            'ColumnHeadersDefaultCellStyle を既定に戻す
                .ColumnHeadersVisible = True                        'ﾃﾞｰﾀｸﾞﾘｯﾄﾞの上部に、列名を表示する 
                .ColumnHeadersHeight = 23                           'DataGridViewの列の高さ
                .TopLeftHeaderCell = Nothing                        'TopLeftHeaderCell=null
                .AlternatingRowsDefaultCellStyle = New DataGridView().AlternatingRowsDefaultCellStyle          'AlternatingRowsDefaultCellStyle を既定に戻す
                .AdvancedCellBorderStyle.All = DataGridViewAdvancedCellBorderStyle.Single
                .GridColor = SystemColors.ControlDark               'データグリッドビューの枠線色
                .Refresh()                                          'データグリッドビューの再描画

            End If
        End With
    End Sub

    ''' <summary>
    ''' For each archive line with "*" in column 11, stores its number, expected jpg name and JA or
    ''' DX class in got_jpg_ary and in the matching JA or DX list; the three counts go to Label3,
    ''' Label4 and Label5.
    ''' </summary>
    Private Sub check_got_jpg_sub()
        'ＱＲＺcsv 
        fileName1 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
        count_file_rec_filename = fileName1
        Call count_file_rec_sub()

        Call GetLinesOfTextFile(fileName1)
        ' Each list gets the archive's line count plus five rows, so it can hold every marked line
        ' even if all are one class.
        ReDim got_jpg_ary(count_file_rec + 5, 13)
        ReDim got_jpg_ary_ja(count_file_rec + 5, 5)
        ReDim got_jpg_ary_dx(count_file_rec + 5, 5)
        jpg_ja_dx_rec = 0
        jpg_ja_rec = 0
        jpg_dx_rec = 0

        fp5 = 0
        got_jpg_rec = 0
        Dim sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        Do Until sr.Peek() = -1
            tmp = sr.ReadLine()                         'ﾌｧｲﾙから１行読み込む()
            Dim split_tmp() As String
            '区切り文字をコンマに指定
            Dim delimStr As String = ","
            split_tmp = tmp.Split(New String() {delimStr}, StringSplitOptions.None)
            '分析終了
            If split_tmp(11) = "*" Then
                tmp0 = split_tmp(0)
                tmp1 = split_tmp(1)
                tmp2 = split_tmp(2)
                tmp3 = split_tmp(3)
                tmp4 = split_tmp(4)
                tmp5 = split_tmp(5)

                Check_JA_or_DX.calls_chk = tmp1
                Call Check_JA_or_DX.Check_JA_or_DX_sub()
                ' MyCheck_fp of 0 classes the call as DX and any other value as JA; the class is
                ' stored as text in column 2 and picks the list below.
                If Check_JA_or_DX.MyCheck_fp = 0 Then
                    tmp6 = "DX"
                Else
                    tmp6 = "JA"
                End If

                tmp1 = Replace(tmp1, "/", "-")
                tmp3 = Replace(tmp3, ":", "")

                If Len(tmp1) < 6 Then
                    Dim pad_tmp1 As String = Microsoft.VisualBasic.Left(tmp1 & "      ", 6)
                    buf1 = Replace(tmp1, tmp1, pad_tmp1)
                End If

                tmp2 = Replace(tmp2, "-", "_")
                ' Built from the unpadded call, the same form set_jpg_gotmark_sub_9 matched, so
                ' column 1 names the file that earned the mark.
                tmp = tmp1 & "_" & tmp2 & "_" & tmp3 & "_" & tmp4 & "_" & tmp5 & ".jpg"
                tmp0 = Trim(tmp0)
                got_jpg_ary(fp5, 0) = tmp0
                got_jpg_ary(fp5, 1) = tmp
                got_jpg_ary(fp5, 2) = tmp6
                fp5 = fp5 + 1
                got_jpg_rec = got_jpg_rec + 1

                If Check_JA_or_DX.MyCheck_fp = 0 Then
                    got_jpg_ary_dx(jpg_dx_rec, 0) = tmp0
                    got_jpg_ary_dx(jpg_dx_rec, 1) = tmp
                    got_jpg_ary_dx(jpg_dx_rec, 2) = tmp6
                    jpg_dx_rec = jpg_dx_rec + 1
                Else
                    got_jpg_ary_ja(jpg_ja_rec, 0) = tmp0
                    got_jpg_ary_ja(jpg_ja_rec, 1) = tmp
                    got_jpg_ary_ja(jpg_ja_rec, 2) = tmp6
                    jpg_ja_rec = jpg_ja_rec + 1
                End If
            End If
        Loop
        sr.Close()
        jpg_ja_dx_rec = jpg_ja_rec + jpg_dx_rec
        Label3.Text = jpg_ja_dx_rec.ToString
        Label4.Text = jpg_ja_rec.ToString
        Label5.Text = jpg_dx_rec.ToString
        ' An empty JA or DX list unchecks its radio button so the show does not start on it; the
        ' user can still check it again.
        If jpg_ja_rec = 0 Then
            RadioButton2.Checked = False
        End If
        If jpg_dx_rec = 0 Then
            RadioButton3.Checked = False
        End If


    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ' The list length is read on every tick, so switching radio buttons mid-show changes list
        ' while cnt keeps its place.
        If RadioButton1.Checked = True Then
            got_jpg_disp_rec = jpg_ja_dx_rec
        ElseIf RadioButton2.Checked = True Then
            got_jpg_disp_rec = jpg_ja_rec

        ElseIf RadioButton3.Checked = True Then
            got_jpg_disp_rec = jpg_dx_rec
        End If

        ' With 3 entries the ticks show cnt 0, 1 and 2, the third with the last-entry label;
        ' further ticks do nothing until Button1 resets cnt.
        If cnt < got_jpg_disp_rec Then
            Call Disp_jpg_sub_1()
            cnt = cnt + 1
        End If
    End Sub

    ''' <summary>
    ''' Restarts from the first entry; the interval is seconds times 1000, so the initial 2 gives
    ''' 2000 ms.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        cnt = 0
        Timer1.Enabled = True
        Timer1.Interval = CInt(NumericUpDown1.Value * 1000)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Applies a new interval without resetting cnt, so the show continues from its current entry.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Timer1.Interval = CInt(NumericUpDown1.Value * 1000)
    End Sub

    ''' <summary>
    ''' Copies row cnt of the selected list into buf0 to buf2 (number, file name, class); with no
    ''' radio button checked nothing is shown.
    ''' </summary>
    Private Sub Disp_jpg_sub_1()
        If RadioButton1.Checked = True Then
            buf0 = got_jpg_ary(cnt, 0)
            buf1 = got_jpg_ary(cnt, 1)
            buf2 = got_jpg_ary(cnt, 2)
            Call Disp_jpg_sub_2()

        ElseIf RadioButton2.Checked = True Then
            buf0 = got_jpg_ary_ja(cnt, 0)
            buf1 = got_jpg_ary_ja(cnt, 1)
            buf2 = got_jpg_ary_ja(cnt, 2)
            Call Disp_jpg_sub_2()

        ElseIf RadioButton3.Checked = True Then
            buf0 = got_jpg_ary_dx(cnt, 0)
            buf1 = got_jpg_ary_dx(cnt, 1)
            buf2 = got_jpg_ary_dx(cnt, 2)
            Call Disp_jpg_sub_2()

        End If

    End Sub
    Private Sub Disp_jpg_sub_2()
        If CheckBox1.Checked = True Then
            ' Scrolls so the record sits near the top: a number of "10" sets the first displayed
            ' row to 8, and numbers of 2 or less leave the scroll alone.
            If Val(buf0) > 2 Then
                DataGridView2.FirstDisplayedScrollingRowIndex = Val(buf0) - 2
            End If
        End If
        ' buf1 is the bare file name stored by check_got_jpg_sub, joined here to the user's jpg
        ' folder.
        disp_jpg_name_new = strPath_htm_jpg & login_ID_ & "\jpg\" & buf1   'csvに記録された名称.jpg
        Text = " " & login_ID & " :  " & disp_jpg_name_new
        Label1.Text = buf1  'csvに記録された名称.jpg
        ' The last entry is judged against the count of the selected category's list.
        If cnt = got_jpg_disp_rec - 1 Then
            Label2.Text = "番 号 ：　" & buf0 & "  最終"
        Else
            Label2.Text = "番 号 ：　" & buf0
        End If

        '.jpgが有るかを調べ、
        If System.IO.File.Exists(disp_jpg_name_new) Then
            Using img As Image = Image.FromFile(disp_jpg_name_new.Replace("\", "/"))
                Form17.sChangeImage(PictureBox1, New Bitmap(img))
            End Using
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            CheckBox1.ForeColor = Color.Blue
        Else
            CheckBox1.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' When a radio button becomes checked its handler unchecks the other two, so at most one list
    ''' is selected; each one unchecked then runs its own handler and turns black.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            RadioButton1.ForeColor = Color.Blue
            RadioButton2.ForeColor = Color.Black
            RadioButton3.ForeColor = Color.Black
            RadioButton2.Checked = False
            RadioButton3.Checked = False
        Else
            RadioButton1.ForeColor = Color.Black

        End If
    End Sub

    ''' <summary>
    ''' Same rule as RadioButton1_CheckedChanged, selecting the JA list.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            RadioButton2.ForeColor = Color.Blue
            RadioButton1.ForeColor = Color.Black
            RadioButton3.ForeColor = Color.Black
            RadioButton1.Checked = False
            RadioButton3.Checked = False
        Else
            RadioButton2.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Same rule again, selecting the DX list.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            RadioButton3.ForeColor = Color.Blue
            RadioButton1.ForeColor = Color.Black
            RadioButton2.ForeColor = Color.Black
            RadioButton1.Checked = False
            RadioButton2.Checked = False
        Else
            RadioButton3.ForeColor = Color.Black
        End If
    End Sub

End Class
