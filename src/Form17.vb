' Shows jpg images matched to records of the login's archive CSV, one at a time or as a timed
' slideshow. On load the form restores its saved position, fills DataGridView2 from a copy of the
' CSV, and then check_got_jpg_sub scans the CSV for rows whose jpg column holds "*", building jpg
' file names into an all-records list, a JA list and a DX list. Clicking a grid row builds a file
' name from that row and shows the image if the file exists. Timer1 walks shared counter cnt
' through whichever list the radio buttons select, so the lists must be built before the timer
' starts. Back saves the position to the ini file and closes.
Imports System.Data.OleDb
Imports System.IO
Imports System.Data
Imports System.Drawing

Public Class Form17

    ''' <summary>
    ''' Position values stay as the text read from or written to Form17_posi.ini; Val converts them
    ''' when applied to the form.
    ''' </summary>
    Dim Form17_Top As String
    Dim Form17_Left As String
    Dim Form17_Height As String
    Dim Form17_Width As String
    Dim Form17_disp_flag As Integer = 0

    ''' <summary>
    ''' Rows hold record number, jpg file name and "JA" or "DX"; check_got_jpg_sub resizes this
    ''' array and the JA and DX arrays to fit the archive before filling them.
    ''' </summary>
    Dim got_jpg_ary(100, 5) As String
    Dim got_jpg_ary_rec As Integer

    Dim got_jpg_ary_ja_dx(100, 5) As String
    Dim got_jpg_ary_rec_ja_dx As Integer

    Dim got_jpg_ary_ja(100, 5) As String
    Dim got_jpg_ary_rec_ja As Integer

    Dim got_jpg_ary_dx(100, 5) As String
    Dim got_jpg_ary_rec_dx As Integer

    Dim got_jpg_disp_rec As Integer


    ''' <summary>
    ''' The steps run in order: position, title and tooltip, cleared labels, grid fill, jpg lists,
    ''' then timer and radio defaults.
    ''' </summary>
    Private Sub Form17_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tmp = strPath & "ini\Form17_posi.ini"
        ' Without a saved ini the designer's position and size are kept and Form17_disp_flag stays
        ' 0.
        If System.IO.File.Exists(tmp) = True Then		'ファイルの存在チェック
            Call load_posi_Form()
            Me.Top = Val(Form17_Top)
            Me.Left = Val(Form17_Left)
            Me.Height = Val(Form17_Height)
            Me.Width = Val(Form17_Width)
            Form17_disp_flag = 1
        End If

        Me.Text = " " + login_ID + " " & ":  Ｊ Ｐ Ｇ 画 像 表 示   Form17"

        ' ToolTip1 is replaced by a new ToolTip owned by the form's components, so its delays
        ' below apply from here on.
        ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        '  ToolTipの表示時間
        ToolTip1.InitialDelay = 2000      '停止後ポインタがとどまるまでの時間
        ToolTip1.ReshowDelay = 1000
        ToolTip1.AutoPopDelay = 10000     ' 10秒  表示する時間
        ToolTip1.ShowAlways = True


        Label1.Text = ""
        Label2.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        Label6.Text = ""

        Call disp_mycall_Archive_csv_sub()

        check_got_jpg_sub()

        ' The NumericUpDown value is in seconds and Timer1 takes milliseconds, so the default 2
        ' gives 2000 ms. The timer stays off until Button1 is clicked.
        NumericUpDown1.Value = 2
        Timer1.Interval = NumericUpDown1.Value * 1000
        Timer1.Enabled = False

        ' All-records mode is the default; its CheckedChanged handler also unchecks the JA and DX
        ' buttons.
        RadioButton1.Checked = True
        RadioButton1.ForeColor = Color.Blue
        RadioButton2.ForeColor = Color.Black
        RadioButton3.ForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' Fills DataGridView2 from a copy of the archive CSV, so the grid reads "_Archive.csv_" rather
    ''' than the original file. Copy overwrites any earlier copy.
    ''' </summary>
    Private Sub disp_mycall_Archive_csv_sub()

        Dim source_file As String = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
        Dim destination_file As String = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv_"
        File.Copy(source_file, destination_file, True)
        fileName = destination_file

        DataGridView2.DefaultCellStyle.Font = New Font("MSゴシック", 9)

        ' An earlier fill is cleared only when more than two rows are present.
        If DataGridView2.Rows.Count > 2 Then
            DataGridView2.Columns.Clear()
            DataGridView2.DataSource = Nothing
            DataGridView2.Refresh()
        End If

        Dim Cn_file As New DataSet
        Dim CnTbl_file As DataTable = Cn_file.Tables.Add()

        Dim CnFile As String

        CnFile = fileName

        Dim sr As StreamReader
        Dim Str_tmp() As String
        Dim flds() As String
        Dim In_No, i, fp As Integer
        ' Widths in pixels for the 13 grid columns, applied by index once the table is bound.
        Dim colIdx(13) As Integer        'フィールド長



        colIdx(0) = 60
        colIdx(1) = 100
        colIdx(2) = 80
        colIdx(3) = 40
        colIdx(4) = 40
        colIdx(5) = 40
        colIdx(6) = 100
        colIdx(7) = 40
        colIdx(8) = 130
        colIdx(9) = 30
        colIdx(10) = 30
        colIdx(11) = 30
        colIdx(12) = 30

        'データテーブルを作る処理。

        'データテーブル作る。
        CnTbl_file.Columns.Add("No", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("Call", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("Date", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("Time", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("Band", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("Mode", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("Entity", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("RST", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("Remarks", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("AG", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("R/C", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("jpg", Type.GetType("System.String"))
        CnTbl_file.Columns.Add("cfm", Type.GetType("System.String"))

        DataGridView2.RowHeadersVisible = False

        ' The copy is read as Shift_JIS text.
        sr = New StreamReader(CnFile, System.Text.Encoding.GetEncoding("SHIFT_JIS"))

        Try

            mycall_Archive_csv_rec_count = 0

            Dim ss As String = "No,Callsign,Date,Time,Band,Mode,Entity,RST,Rmks,AG,RC,jpg,cfm"
            Do Until sr.Peek() = -1

                In_No = In_No + 1

                ' Each CSV line becomes one row. A line with more than 13 fields makes Rows.Add
                ' throw; a shorter one leaves the trailing columns empty.
                Str_tmp = Split(sr.ReadLine, ",")
                CnTbl_file.Rows.Add(Str_tmp)

                ' Counts every line read, including a header line if the file has one.
                mycall_Archive_csv_rec_count += 1

            Loop

            DataGridView2.DataSource = CnTbl_file

            ' Relies on the grid having exactly the table's 13 columns, which match colIdx(0) to
            ' colIdx(12).
            For i = 0 To DataGridView2.Columns.Count - 1
                DataGridView2.Columns(i).Width = colIdx(i)
            Next

        Finally
            ' Finally closes the reader even if a malformed line stops the loop.
            If sr IsNot Nothing Then sr.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Reads key=value lines; a line containing a key has that key text removed, leaving the value.
    ''' A key that is missing leaves its field unchanged.
    ''' </summary>
    Private Sub load_posi_Form()

        Dim fl As String = strPath & "ini\Form17_posi.ini"
        Dim myReader As New System.IO.StreamReader(fl, System.Text.Encoding.Default)
        'ファイル終端まで繰り返す
        Do Until myReader.Peek = -1
            ttmp = myReader.ReadLine
            If InStr(ttmp, "Form17_Top=") > 0 Then
                Form17_Top = Replace(ttmp, "Form17_Top=", "")
            End If
            If InStr(ttmp, "Form17_Left=") > 0 Then
                Form17_Left = Replace(ttmp, "Form17_Left=", "")
            End If
            If InStr(ttmp, "Form17_Height=") > 0 Then
                Form17_Height = Replace(ttmp, "Form17_Height=", "")
            End If
            If InStr(ttmp, "Form17_Width=") > 0 Then
                Form17_Width = Replace(ttmp, "Form17_Width=", "")
            End If
        Loop
        myReader.Close()

    End Sub
    ''' <summary>
    ''' Writes the current position as four key=value lines in the format load_posi_Form reads,
    ''' replacing the whole ini file.
    ''' </summary>
    Private Sub save_posi_Form()

        Form17_Top = Me.Top
        Form17_Left = Me.Left
        Form17_Height = Me.Height
        Form17_Width = Me.Width
        Form17_disp_flag = 0

        fileName5 = strPath & "ini\Form17_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)

        PrintLine(fileNo5, "Form17_Top=" & Form17_Top)
        PrintLine(fileNo5, "Form17_Left=" & Form17_Left)
        PrintLine(fileNo5, "Form17_Height=" & Form17_Height)
        PrintLine(fileNo5, "Form17_Width=" & Form17_Width)

        FileClose(fileNo5)

    End Sub

    ''' <summary>
    ''' Rebuilds the jpg file name from the clicked row's fields (No, Call, Date, Time, Band, Mode)
    ''' and shows that image. A call "JA1ABC/1" becomes "JA1ABC-1", a date "2023-03-15" becomes
    ''' "2023_03_15", and a time "12:34" becomes "1234". URL-encoded "%2F" and "%3A" are handled the
    ''' same way.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick

        buf0 = DataGridView2(0, DataGridView2.CurrentCell.RowIndex).Value
        buf1 = DataGridView2(1, DataGridView2.CurrentCell.RowIndex).Value
        buf2 = DataGridView2(2, DataGridView2.CurrentCell.RowIndex).Value
        buf3 = DataGridView2(3, DataGridView2.CurrentCell.RowIndex).Value
        buf4 = DataGridView2(4, DataGridView2.CurrentCell.RowIndex).Value
        buf5 = DataGridView2(5, DataGridView2.CurrentCell.RowIndex).Value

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

        Dim delimStr4(0) As String
        delimStr4(0) = "MODE"
        Dim txt4, result4(), target4 As String
        target4 = buf4
        ' Only the part of Band before "MODE" is kept. For example, "7 MODE x" gives "7".
        result4 = target4.Split(delimStr4, System.StringSplitOptions.None)
        buf4 = Trim(result4(0))

        Dim delimStr5(0) As String
        delimStr5(0) = "("
        Dim txt5, result5(), target5 As String
        target5 = buf5
        ' Only the part of Mode before "(" is kept. For example, "CW (x)" gives "CW".
        result5 = target5.Split(delimStr5, System.StringSplitOptions.None)
        buf5 = Trim(result5(0))

        ' A call shorter than six characters is padded with spaces to six. For example, "JA1AB"
        ' becomes "JA1AB ", used for the first candidate path.
        If Len(buf1) < 6 Then
            tmp3 = Strings.Left(buf1 & "      ", 6)
            buf1 = Replace(buf1, buf1, tmp3)
        End If

        ' Two candidate paths are built, one with the call padded to six characters and one
        ' trimmed. The trimmed name wins when both files exist. When neither exists,
        ' disp_jpg_name_new is empty and no card is shown.
        disp_jpg_name_new = ""
        disp_jpg_name1 = strPath_htm_jpg & login_ID_ & "\jpg\" & buf1 & "_" & buf2 & "_" & buf3 & "_" & buf4 & "_" & buf5 & ".jpg"
        buf1 = Trim(buf1)
        disp_jpg_name2 = strPath_htm_jpg & login_ID_ & "\jpg\" & buf1 & "_" & buf2 & "_" & buf3 & "_" & buf4 & "_" & buf5 & ".jpg"


        If System.IO.File.Exists(disp_jpg_name1) = True Then		'ファイルの存在チェック
            disp_jpg_name_new = disp_jpg_name1
        End If
        If System.IO.File.Exists(disp_jpg_name2) = True Then		'ファイルの存在チェック
            disp_jpg_name_new = disp_jpg_name2
        End If

        Me.Text = " " + login_ID + " " & ":  " & disp_jpg_name_new

        Label1.Text = buf1 & "_" & buf2 & "_" & buf3 & "_" & buf4 & "_" & buf5 & ".jpg"
        Label2.Text = "番 号 ：　" & buf0

        ' If neither file exists, the PictureBox is cleared instead of keeping the previous card.
        If File.Exists(disp_jpg_name_new) Then

            ' A copy of the loaded jpg: Mono does not draw the jpg's own 24-bit image in an AutoSize
            ' box once the form is shown. The loaded jpg and the image shown before are released.
            Using img As Image = Image.FromFile(disp_jpg_name_new.Replace("\", "/"))
                sChangeImage(PictureBox1, New Bitmap(img))
            End Using
        Else
            sChangeImage(PictureBox1)
        End If


    End Sub

    ''' <summary>
    ''' Writes a trace line to file number fileNo30 and, only when the grid has rows, removes its
    ''' columns and data source and resets its styles to those of a fresh DataGridView.
    ''' </summary>
    Private Sub DGVClear(ByVal dgv As DataGridView)

        PrintLine(fileNo30, "       Private Sub DGVClear()")


        With dgv
            If .Rows.Count > 0 Then
                .Columns.Clear()
                .DataSource = Nothing
                .DefaultCellStyle = New DataGridView().DefaultCellStyle
                .RowHeadersDefaultCellStyle = New DataGridView().RowHeadersDefaultCellStyle
                .RowHeadersVisible = True
                .RowTemplate.Height = 21
                .ColumnHeadersDefaultCellStyle = New DataGridView().ColumnHeadersDefaultCellStyle
                .ColumnHeadersVisible = True
                .ColumnHeadersHeight = 23
                .TopLeftHeaderCell = Nothing
                .AlternatingRowsDefaultCellStyle = New DataGridView().AlternatingRowsDefaultCellStyle
                .AdvancedCellBorderStyle.All = DataGridViewAdvancedCellBorderStyle.Single
                .GridColor = SystemColors.ControlDark
                .Refresh()
            End If
        End With
    End Sub
    ''' <summary>
    ''' 画像変更
    ''' </summary>
    ''' <param name="myPictureBox">対象PictureBox</param>
    ''' <param name="newImage">変更後画像(省略すると画像なし)</param>
    Public Shared Sub sChangeImage(myPictureBox As PictureBox, Optional newImage As Image = Nothing)

        ' AutoSize makes the PictureBox take the new image's size.
        With (myPictureBox)
            .SizeMode = PictureBoxSizeMode.AutoSize
            ' The old image is detached from the box before it is disposed, so the box never holds
            ' a disposed image. Omitting newImage leaves the box empty.
            Dim dispImage As Image = .Image
            If Not (dispImage Is Nothing) Then
                .Image = newImage
                dispImage.Dispose()
                dispImage = Nothing
            Else
                .Image = newImage
            End If
        End With

    End Sub

    ''' <summary>
    ''' The position is saved before closing so the next Load restores it.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click

        save_posi_Form()

        Me.Close()

    End Sub


    ''' <summary>
    ''' Builds the three jpg lists from the original archive CSV, not the grid's copy. Entries are
    ''' appended in file order, so cnt order matches record order.
    ''' </summary>
    Private Sub check_got_jpg_sub()

        fileName1 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
        count_file_rec_filename = fileName1

        Dim st() As String
        Dim fp As String
        Dim flag_JA As Integer
        Dim flag_DX As Integer

        Call count_file_rec_sub()

        Call GetLinesOfTextFile(fileName1)

        ' Array sizes come from count_file_rec, which count_file_rec_sub sets from
        ' count_file_rec_filename, so that filename must be assigned first.
        ReDim got_jpg_ary(count_file_rec + 1, 13)
        ReDim got_jpg_ary_ja(count_file_rec + 5, 5)
        ReDim got_jpg_ary_dx(count_file_rec + 5, 5)

        ' All counters restart at zero, so a repeat call rebuilds the lists rather than appending
        ' to them.
        jpg_ja_dx_rec = 0
        jpg_ja_rec = 0
        jpg_dx_rec = 0

        fp5 = 0
        got_jpg_rec = 0

        Dim sr As StreamReader

        sr = New StreamReader(fileName1, System.Text.Encoding.Default)

        Do Until sr.Peek = -1

            tmp = sr.ReadLine()
            Dim delimStr(0) As String
            delimStr(0) = ","
            Dim result() As String
            Dim target As String
            target = tmp
            result = target.Split(delimStr, System.StringSplitOptions.None)

            ' Field 11 is the jpg column. A line with fewer than 12 fields throws here.
            If result(11) = "*" Then			'jpg あり

                tmp0 = result(0)
                tmp1 = result(1)
                tmp2 = result(2)
                tmp3 = result(3)
                tmp4 = result(4)
                tmp5 = result(5)
                calls_chk = tmp1
                ' Check_JA_or_DX_sub reads calls_chk and leaves its verdict in MyCheck_fp: 0 is
                ' filed as DX and any other value as JA.
                Call Check_JA_or_DX_sub()
                If MyCheck_fp = 0 Then
                    tmp6 = "DX"
                Else
                    tmp6 = "JA"
                End If

                tmp1 = Replace(tmp1, "/", "-")
                tmp2 = Replace(tmp2, "-", "_")
                tmp3 = Replace(tmp3, ":", "")


                If Len(tmp1) < 6 Then
                    Dim pad_call As String = Strings.Left(tmp1 & "      ", 6)
                    buf1 = Replace(tmp1, tmp1, pad_call)
                End If

                ' Builds call_date_time_band_mode.jpg as the cards are saved. A call "JA1ABC/1"
                ' becomes "JA1ABC-1", a date "2023-03-15" "2023_03_15" and a time "12:34" "1234".
                tmp = tmp1 & "_" & tmp2 & "_" & tmp3 & "_" & tmp4 & "_" & tmp5 & ".jpg"
                tmp0 = Trim(tmp0)
                got_jpg_ary(fp5, 0) = tmp0
                got_jpg_ary(fp5, 1) = tmp
                got_jpg_ary(fp5, 2) = tmp6

                ' fp5 and got_jpg_rec rise together, so both end equal to the JA plus DX total.
                fp5 = fp5 + 1

                got_jpg_rec = got_jpg_rec + 1

                If MyCheck_fp = 0 Then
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

        ' The total shown for all records is the sum of the two lists, matching the number of
        ' entries in got_jpg_ary.
        jpg_ja_dx_rec = jpg_ja_rec + jpg_dx_rec

        Label6.Text = jpg_ja_dx_rec.ToString()
        Label4.Text = jpg_ja_rec.ToString()
        Label5.Text = jpg_dx_rec.ToString()

        ' An empty JA or DX list leaves its radio button unchecked.
        If jpg_ja_rec = 0 Then
            RadioButton2.Checked = False
        End If
        If jpg_dx_rec = 0 Then
            RadioButton3.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Index of the next entry the slideshow shows; Button1 resets it and Timer1_Tick advances it.
    ''' </summary>
    Public cnt As Integer = 0

    ''' <summary>
    ''' Restarts the slideshow from the first entry of the selected list, using the interval
    ''' currently in the NumericUpDown.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        cnt = 0
        Timer1.Enabled = True
        Timer1.Interval = NumericUpDown1.Value * 1000

    End Sub

    ''' <summary>
    ''' Stops the timer but keeps cnt, although the next Button1 click starts again from the first
    ''' entry.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Applies a new interval without restarting the slideshow.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Timer1.Interval = NumericUpDown1.Value * 1000
    End Sub

    ''' <summary>
    ''' Picks the entry at cnt from the list matching the checked radio button and hands it to
    ''' Disp_jpg_sub_2 through buf0 to buf2.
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


        ' With CheckBox1 checked, the grid scrolls to follow the record. For example, record No 10
        ' puts row index 8 at the top; numbers of 2 or less leave the scroll alone.
        If CheckBox1.Checked = True Then
            If Val(buf0) > 2 Then
                DataGridView2.FirstDisplayedScrollingRowIndex = Val(buf0) - 2
            End If
        End If

        disp_jpg_name_new = strPath_htm_jpg & login_ID_ & "\jpg\" & buf1


        Me.Text = " " + login_ID + " " & ":  " & disp_jpg_name_new

        Label1.Text = buf1
        ' Marks the last entry: with 3 entries, cnt 2 shows "最終".
        If cnt = got_jpg_disp_rec - 1 Then
            Label2.Text = "番 号 ：　" & buf0 & "  最終"
        Else
            Label2.Text = "番 号 ：　" & buf0
        End If

        ' A missing file keeps the previous image on screen.
        If File.Exists(disp_jpg_name_new) Then

            Using img As Image = Image.FromFile(disp_jpg_name_new.Replace("\", "/"))
                sChangeImage(PictureBox1, New Bitmap(img))
            End Using


        End If

    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick

        ' The limit is reread on every tick, so switching radio buttons mid-show changes which
        ' list and which count are used.
        If RadioButton1.Checked = True Then :  got_jpg_disp_rec = jpg_ja_dx_rec
        ElseIf RadioButton2.Checked = True Then :  got_jpg_disp_rec = jpg_ja_rec
        ElseIf RadioButton3.Checked = True Then :  got_jpg_disp_rec = jpg_dx_rec
        End If

        ' When cnt reaches the count, ticks do nothing more while the timer stays enabled. The
        ' last image stays shown until Button1 restarts the show.
        If cnt < got_jpg_disp_rec Then

            Call Disp_jpg_sub_1()

            cnt = cnt + 1

        End If


    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged

        If CheckBox1.Checked = True Then
            CheckBox1.ForeColor = Color.Blue
            Label3.ForeColor = Color.Blue
        Else
            CheckBox1.ForeColor = Color.Black
            Label3.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Setting the other buttons' Checked to False raises their own handlers, which then only turn
    ''' their text black.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged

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
    ''' Same exclusive behaviour as RadioButton1, for the JA list.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton2.CheckedChanged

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
    ''' Same exclusive behaviour as RadioButton1, for the DX list.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged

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
