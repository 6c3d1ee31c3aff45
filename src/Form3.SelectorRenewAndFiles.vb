' Maintains the per-user archive CSV files under the Archive folder of strPath_set & login_ID_ and
' shows their contents in Form3's grids. The selector files are rebuilt from
' Archive_Selector_now.csv and shown in DataGridView1. The main archive CSV is loaded into the
' shared Archive_all_csv_ary, gets a "*" in column 11 for each jpg found on disk, and is written
' back; new_add_Archive_csv compares it with the copy under old. Data moves through form-level
' fields (fp, fp5, tmp*, buf*, count_file_rec, file numbers) rather than parameters, so each
' method depends on what earlier calls left in them. The methods with a Try block log the error to
' fileNo30, show it and exit the application.
Imports System.IO
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Public Sub Selector_Renew_sub() ' archive select
        Try
            fileName2 = strPath_set & login_ID_ & "\Archive\Archive_Selector_now.csv"
            ' A missing file is only logged here; the StreamReader below then throws, and the
            ' Catch block ends the application.
            If File.Exists(fileName2) = False Then
                PrintLine(fileNo30, "              fileName2 : " & fileName2 & "　無し")
            End If
            Using sReader1 As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)
                fp = 0
                Do Until sReader1.Peek() = -1
                    tmp = sReader1.ReadLine()
                    ' Each line needs at least three comma-separated fields. Rows are stored in
                    ' file order from index 0, and rows of year_month_ary_now past the last line
                    ' read keep their earlier contents.
                    Dim val_ary() As String = Split(tmp, ",")
                    buf0 = val_ary(0)
                    buf1 = val_ary(1)
                    buf2 = val_ary(2)
                    year_month_ary_now(fp, 0) = buf0
                    year_month_ary_now(fp, 1) = buf1
                    year_month_ary_now(fp, 2) = buf2
                    fp = fp + 1
                Loop
                sReader1.Close()
            End Using
            fp = 0
            ' Visits 81 years times 12 months, so 972 rows (index 0 to 971) of year_month_ary_new,
            ' copying column 2 over column 1 in each.
            For i1 = 1950 To 2030 Step 1
                For ii = 1 To 12 Step 1
                    year_month_ary_new(fp, 1) = year_month_ary_new(fp, 2) ' replace
                    fp = fp + 1
                Next
            Next
            fileName2 = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"
            FileOpen(fileNo2, fileName2, OpenMode.Output)
            fileName3 = strPath_set & login_ID_ & "\Archive\Archive_Selector_now.csv"
            FileOpen(fileNo3, fileName3, OpenMode.Output)
            fileName4 = strPath_set & login_ID_ & "\Archive\Archive_Selector_new.csv"
            FileOpen(fileNo4, fileName4, OpenMode.Output)
            ' The bound year_month_ary_rec is inclusive. All three files are truncated by
            ' OpenMode.Output and get identical content.
            For i As Integer = 0 To year_month_ary_rec Step 1
                buf1 = year_month_ary_now(i, 0)
                buf2 = year_month_ary_now(i, 1)
                buf3 = year_month_ary_now(i, 2)
                ' Val of an empty or non-numeric string is 0, so rows with nothing in either count
                ' are dropped. For example "2021_05,3,5" is kept and "2021_06,0,0" is not.
                If Val(buf2) + Val(buf3) > 0 Then
                    ' The third column is written in both the second and third positions, so the
                    ' kept row "2021_05,3,5" becomes "2021_05,5,5".
                    PrintLine(fileNo2, buf1 & "," & buf3 & "," & buf3)
                    PrintLine(fileNo3, buf1 & "," & buf3 & "," & buf3)
                    PrintLine(fileNo4, buf1 & "," & buf3 & "," & buf3)
                End If
            Next
            FileClose(fileNo2)
            FileClose(fileNo3)
            FileClose(fileNo4)
            ' Marks the selector CSV as present for code that checks this flag.
            Archive_Selector_csv_File_Exists_flag = 1
        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_Selector_Renew_sub()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_Selector_Renew_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try

    End Sub

    Private Sub disp_Archive_Selector_sub()
        PrintLine(fileNo30, "       Private Sub disp_Archive_Selector_sub()")
        Try
            ' disp_selector_filename_str is set before get_all_html_sub_Jufuku_sakujo runs, so
            ' that call sees this path.
            fileName = strPath_set & login_ID_ & "\Archive\Archive_Selector.csv"
            disp_selector_filename_str = fileName
            get_all_html_sub_Jufuku_sakujo()
            If File.Exists(fileName) = False Then
                PrintLine(fileNo30, "              fileName : " & fileName & "　無し")
            End If
            DataGridView1.RowTemplate.HeaderCell = New dgvRowHeaderCell
            DataGridView1.RowHeadersVisible = False
            DataGridView1.ColumnHeadersVisible = False
            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            DataGridView1.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

            ' DGVClear does nothing when the grid has no rows. When it does reset, it also turns
            ' the headers visible again, which is why RowHeadersVisible is set to False once more
            ' after the second clear.
            DGVClear(DataGridView1)
            DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9)
            count_file_rec_filename = fileName
            ' count_file_rec_sub reads the file named in count_file_rec_filename, so that field
            ' must be set first.
            count_file_rec_sub()
            For cc = 0 To DataGridView1.ColumnCount - 1
                DataGridView1.Columns(cc).HeaderCell = New dgvColumnHeaderCell
            Next
            DGVClear(DataGridView1)
            DataGridView1.RowHeadersVisible = False
            '***************************************************************
            Dim dt As DataTable = New DataTable
            Dim row As DataRow
            Dim ct As Integer
            ' Gives the three column names. Each gets a leading space, so the columns are "
            ' YYYY_MM", " Got" and " New".
            Dim s As String = "YYYY_MM,Got,New"
            Dim vals As String() = s.Split(","c)

            ' --- 列を作成 ---
            For cn = 0 To 2 Step 1
                dt.Columns.Add(New DataColumn(" " & vals(cn), GetType(String)))
            Next
            ' データファイルをオープン
            Using parser As New FileIO.TextFieldParser(fileName, System.Text.Encoding.GetEncoding("UTF-8"))
                parser.TextFieldType = FileIO.FieldType.Delimited
                ' 区切り文字はコンマ
                parser.SetDelimiters(",")

                ' 最後まで読み込み
                While Not parser.EndOfData
                    ' 1行読み込み
                    Dim vals1() = parser.ReadFields()
                    ct = 0
                    row = dt.NewRow()
                    For Each val As String In vals1
                        ' Stops after 15 fields. Each stored value is prefixed with a space,
                        ' matching the column names.
                        If ct = 15 Then
                            Exit For
                        End If
                        row(ct) = " " & val

                        ct += 1
                    Next

                    ' DataTableに追加
                    dt.Rows.Add(row)

                End While
            End Using

            DataGridView1.DataSource = dt
            '***************************************************************
            DataGridView1.AutoResizeColumns()

            ' Fixed widths are set after AutoResizeColumns, so they replace the automatic sizes.
            DataGridView1.Columns(0).Width = 70
            DataGridView1.Columns(1).Width = 40
            DataGridView1.Columns(2).Width = 40

        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_disp_Archive_Selector_sub()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_disp_Archive_Selector_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    Private Sub DataGridView2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView2.MouseClick
        PrintLine(fileNo30, "       Private Sub DataGridView2_MouseClick()")
        Dim ht As DataGridView.HitTestInfo =
        DataGridView2.HitTest(e.X, e.Y)
        ' Only clicks on a cell count; header and empty-area clicks are ignored. buf keeps the
        ' clicked cell's value in a shared field.
        If ht.Type = DataGridViewHitTestType.Cell Then
            buf = DataGridView2.Item(ht.ColumnIndex, ht.RowIndex).Value
            tmp = Trim(DataGridView2.Item(10, ht.RowIndex).Value)
            ' Only rows whose column 10 trims to "*" can open an image.
            If tmp = "*" Then
                tmp1 = Trim(DataGridView2.Item(1, ht.RowIndex).Value)
                tmp2 = Trim(DataGridView2.Item(2, ht.RowIndex).Value)
                tmp3 = Trim(DataGridView2.Item(3, ht.RowIndex).Value)
                tmp4 = Trim(DataGridView2.Item(4, ht.RowIndex).Value)
                tmp1 = Replace(tmp1, "/", "-")
                tmp2 = Replace(tmp2, " ", "_")
                ' The image name joins columns 1 to 4 with "_", after changing "/" to "-" in
                ' column 1 and spaces to "_" in column 2. For example "A/B", "C D", "E", "F" give
                ' "A-B_C_D_E_F.jpg".
                disp_jpg_name = strPath_htm_jpg & login_ID_ & "\jpg\" & tmp1 & "_" & tmp2 & "_" & tmp3 & "_" & tmp4 & ".jpg"
                If File.Exists(disp_jpg_name) = True Then
                    Dim Form4 As New Form4
                    ' disp_jpg_name is a shared field set before Form4 is created. The dialog is
                    ' modal and is disposed once it closes.
                    Form4.ShowDialog(Me)
                    Form4.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the full path of each matching file to fileNo2, so the caller must already have that
    ''' file number open for output. The method calls itself on each subdirectory, so it walks the
    ''' whole tree.
    ''' </summary>
    Private Sub GetAllFiles(ByVal sourDirectory As String) '子DirrectiryのFileName
        PrintLine(fileNo30, "       Private Sub GetAllFiles()")
        Dim files() As String = System.IO.Directory.GetFiles(sourDirectory)
        Dim file As String

        Dim targetDirectory As String = sourDirectory
        ' ディレクトリの末尾が"\"で終わっていなければ追加する
        If Not targetDirectory.EndsWith("\") Then
            targetDirectory += "\"
        End If
        For Each file In files
            ' ファイル名が代入されている
            tmp = targetDirectory + System.IO.Path.GetFileName(file)
            ' InStr is case-sensitive and matches anywhere in the path, so "x.JPG" is skipped
            ' while "x.jpg.bak" is written.
            If InStr(tmp, ".jpg") > 0 Then
                PrintLine(fileNo2, tmp) 'subdirectory file put
            End If
        Next file

        ' サブディレクトリを取得する
        Dim directories() As String = System.IO.Directory.GetDirectories(sourDirectory)
        Dim directory As String
        For Each directory In directories
            GetAllFiles(directory)
        Next directory

    End Sub

    ''' <summary>
    ''' Looks only at the top-level directory, with no recursion. jpg_rec_count is 1 if at least one
    ''' path there contains ".jpg" and 0 otherwise.
    ''' </summary>
    Private Sub GetAllFiles_1st(ByVal sourDirectory As String) '1st archive 0 or 1
        PrintLine(fileNo30, "       Private Sub GetAllFiles_1st()")
        jpg_rec_count = 0
        Dim files() As String = System.IO.Directory.GetFiles(sourDirectory)
        Dim file As String

        Dim targetDirectory As String = sourDirectory
        ' ディレクトリの末尾が"\"で終わっていなければ追加する
        If Not targetDirectory.EndsWith("\") Then
            targetDirectory += "\"
        End If
        For Each file In files
            tmp = targetDirectory + System.IO.Path.GetFileName(file)
            If InStr(tmp, ".jpg") > 0 Then
                ' The first match is enough, so the scan stops here.
                jpg_rec_count = 1
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds archive lines that are in only one of the current and old per-user archive CSVs,
    ''' writes them to _Archive_new.csv and reports how many there are.
    ''' </summary>
    Private Sub new_add_Archive_csv()
        PrintLine(fileNo30, "       Private Sub new_add_Archive_csv()")
        Try
            fileName1 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            If File.Exists(fileName1) = False Then
                PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
            End If
            count_file_rec_filename = fileName1
            count_file_rec_sub()
            ' Holds count_file_rec + 2 slots. Slots past the last line read stay Nothing, and both
            ' arrays carry such slots into their HashSets.
            Dim sNewArray As String() = New String(count_file_rec + 1) {}
            Using sReader1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                fp1 = 0
                Do Until sReader1.Peek() = -1
                    tmp = sReader1.ReadLine()
                    Dim spStrings() As String = {","}
                    Dim ssplit() As String = tmp.Split(spStrings, StringSplitOptions.None)
                    buf1 = ""
                    ' Only fields 0 to 5 are kept, so two lines that differ only after the sixth
                    ' field compare as equal. A line with fewer than six fields throws into the
                    ' Catch block.
                    buf1 = ssplit(0) & ","
                    For k As Integer = 1 To 4 Step 1
                        buf1 = buf1 & ssplit(k) & ","
                    Next
                    buf1 = buf1 & ssplit(5)
                    sNewArray(fp1) = buf1
                    fp1 = fp1 + 1
                Loop
                sReader1.Close()
            End Using
            fileName1 = strPath_set & login_ID_ & "\Archive\old\" & login_ID_ & "_Archive.csv"
            If File.Exists(fileName1) = False Then
                PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
            End If
            count_file_rec_filename = fileName1
            count_file_rec_sub()
            Dim sNewArray2 As String() = New String(count_file_rec + 1) {}
            Using sReader2 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
                fp2 = 0
                Do Until sReader2.Peek() = -1
                    tmp2 = sReader2.ReadLine()
                    Dim spStrings() As String = {","}
                    Dim ssplit() As String = tmp2.Split(spStrings, StringSplitOptions.None)
                    buf2 = ""
                    buf2 = ssplit(0) & ","
                    For k As Integer = 1 To 4 Step 1
                        buf2 = buf2 & ssplit(k) & ","
                    Next
                    buf2 = buf2 & ssplit(5)
                    sNewArray2(fp2) = buf2
                    fp2 = fp2 + 1
                Loop
                sReader2.Close()
            End Using
            ' Duplicate lines collapse to a single entry in each set.
            Dim hSet1 As New HashSet(Of String)(sNewArray)
            Dim hSet2 As New HashSet(Of String)(sNewArray2)
            ' Keeps lines found in exactly one set. For example, current {A,B,C} and old {A,B,D}
            ' give {C,D}. A Nothing present in both sets is removed.
            hSet1.SymmetricExceptWith(hSet2) '追加されたもの抽出
            Dim sNewArray3 As String() = New String(hSet1.Count - 1) {}
            hSet1.CopyTo(sNewArray3, 0)

            fileName2 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive_new.csv"
            Using sWriter As New System.IO.StreamWriter(fileName2, False, System.Text.Encoding.Default)
                ' Lines are written in HashSet order, which need not match either file's order.
                ' The file is overwritten (append is False).
                fp = sNewArray3.Count - 1
                fp1 = 0
                For i As Integer = 0 To fp Step 1
                    tmp = sNewArray3(i)
                    ' ファイルに書き込む
                    sWriter.WriteLine(tmp)
                    fp1 = fp1 + 1
                Next
            End Using
            ' fp1 ends up equal to the number of lines written, and is both stored and reported.
            new_add_Archive_csv_rec = fp1
            If fp1 > 0 Then
                MessageBox.Show(login_ID_ & "_Archive_new.csv が " & fp1 & " 件あります。")
            End If
            Label1.Text = "終　了"
            Label1.Refresh()
        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_new_add_Archive_csv()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_new_add_Archive_csv()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    Private Sub DGVClear(ByVal dgv As DataGridView)
        PrintLine(fileNo30, "       Private Sub DGVClear()")
        With dgv
            ' An empty grid is left as it is. Otherwise columns and data source are removed and
            ' the styles are reset to those of a new DataGridView.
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
    ''' Writes back the fp5 rows loaded into Archive_all_csv_ary, so read_mycall_Archive_csv_ary_sub
    ''' or another loader must have filled both beforehand.
    ''' </summary>
    Private Sub write_mycall_Archive_csv_ary_sub()
        PrintLine(fileNo30, "       Private Sub write_mycall_Archive_csv_ary_sub()")
        Try
            fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            Using sWriter As New System.IO.StreamWriter(fileName7, False, System.Text.Encoding.Default)
                For i As Integer = 0 To fp5 - 1 Step 1
                    tmp = ""
                    ' Columns 0 to 11 get a trailing comma and column 12 closes the line, giving
                    ' 13 fields per line.
                    For j As Integer = 0 To 11 Step 1
                        tmp = tmp & Archive_all_csv_ary(i, j) & ","
                    Next
                    tmp = tmp & Archive_all_csv_ary(i, 12)
                    sWriter.WriteLine(tmp)
                Next
            End Using
            mycall_Archive_csv_File_Exists_flag = 1
        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_write_mycall_Archive_csv_ary_sub()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_write_mycall_Archive_csv_ary_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    Private Sub read_mycall_Archive_csv_ary_sub()
        PrintLine(fileNo30, "       Private Sub read_mycall_Archive_csv_ary_sub()")
        Try
            fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
            If File.Exists(fileName7) = False Then
                PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
            End If
            GetLinesOfTextFile(fileName7)
            ' ReDim without Preserve discards the old contents. It makes rows 0 to count_file_rec
            ' + 1 and columns 0 to 13; only columns 0 to 12 are filled.
            ReDim Archive_all_csv_ary(count_file_rec + 1, 13)
            fp5 = 0
            Archive_csv_rec = 0
            Using sReader As New System.IO.StreamReader(fileName7, System.Text.Encoding.Default)
                Do Until sReader.Peek() = -1
                    'データを1行読み込む
                    tmp = sReader.ReadLine()
                    'データを","で分割して配列に格納する
                    Dim spStrings() As String = {","}

                    ' Plain Split with no quote handling. A line with fewer than 13 fields throws
                    ' into the Catch block.
                    Dim ssplit() As String = tmp.Split(spStrings, StringSplitOptions.None)
                    For j As Integer = 0 To 12
                        Archive_all_csv_ary(fp5, j) = ssplit(j)
                    Next
                    fp5 = fp5 + 1
                    ' fp5 and Archive_csv_rec both end equal to the number of lines read.
                    Archive_csv_rec = Archive_csv_rec + 1
                Loop
                sReader.Close()
            End Using
        Catch ex As Exception
            PrintLine(fileNo30, "Form3.vb_read_mycall_Archive_csv_ary_sub()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_read_mycall_Archive_csv_ary_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Marks in Archive_all_csv_ary each archive row whose derived jpg name exists under the jpg
    ''' folder, then rewrites the archive CSV from that array. The array must already hold this
    ''' file's rows in file order, because list indexes are used as row indexes. There is no Try
    ''' block, so errors go to the caller.
    ''' </summary>
    Private Sub set_jpg_gotmark_sub_new()
        PrintLine(fileNo30, "       Form3_Private Sub set_jpg_gotmark_sub_new()")
        FolderName = strPath_htm_jpg & login_ID_ & "\jpg\"
        fp = 0
        got_jpg_name_ary.Clear()
        ' got_jpg_name_ary is cleared first and then filled by GetAllFiles_jpg_2; the loop further
        ' down reads got_jpg_kazu of its entries.
        GetAllFiles_jpg_2(FolderName)
        fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"  'jpg_mark set at mycall_Archive_csv
        If File.Exists(fileName7) = False Then
            PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
        End If
        fp5 = 0
        Archive_csv_rec = 0
        Archive_all_csv_ary_jpg_name.Clear()
        Archive_all_csv_ary_jpg_mark.Clear()
        Using sReader As New System.IO.StreamReader(fileName7, System.Text.Encoding.Default)
            Do Until sReader.Peek() = -1
                'データを1行読み込む
                tmp = sReader.ReadLine()
                'データを","で分割して配列に格納する
                Dim spStrings() As String = {","}
                Dim ssplit() As String = tmp.Split(spStrings, StringSplitOptions.None)
                tmp0 = ssplit(0)
                tmp1 = ssplit(1)
                tmp2 = ssplit(2)
                tmp3 = ssplit(3)
                tmp4 = ssplit(4)
                tmp5 = ssplit(5)
                ' Field 1 gets "/" changed to "-", and field 3 has every ":" removed.
                tmp1 = Replace(tmp1, "/", "-")
                tmp3 = Replace(tmp3, ":", "")
                ' Case-insensitive test. When field 4 contains "MODE", only the text before its
                ' first space is kept, so "ABC MODE X" becomes "ABC".
                If InStr(UCase(tmp4), "MODE") > 0 Then
                    tmp4 = Replace(tmp4, "  ", " ")
                    tmp4 = Replace(tmp4, "  ", " ")
                    Dim spStrings2() As String = {" "}
                    Dim ssplit2() As String = tmp4.Split(spStrings2, StringSplitOptions.None)
                    tmp4 = ssplit2(0)
                End If
                ' Five parts are joined with "_". For example "A-B", "C", "DE", "F" and "G" give
                ' "A-B_C_DE_F_G.jpg".
                ttmp = tmp1 & "_" & tmp2 & "_" & tmp3 & "_" & tmp4 & "_" & tmp5 & ".jpg"
                Archive_all_csv_ary_jpg_name.Add(ttmp)

                ' Added at the same index as the name, so both lists stay in line with the file's
                ' row order.
                Archive_all_csv_ary_jpg_mark.Add(ssplit(11)) ' got for file exist

                Archive_csv_rec = Archive_csv_rec + 1
                fp5 = fp5 + 1
            Loop
            sReader.Close()
        End Using
        For jj = 0 To got_jpg_kazu - 1 Step 1
            ' IndexOf returns the first matching row only, so when several rows share a name, only
            ' the first gets the mark. Names with no row give -1 and are skipped.
            index1 = Archive_all_csv_ary_jpg_name.IndexOf(got_jpg_name_ary(jj))
            If index1 >= 0 Then
                Archive_all_csv_ary(index1, 11) = "*"
            End If
        Next
        ' Overwrites the archive CSV from Archive_all_csv_ary, writing fp5 rows of 13 fields. Rows
        ' come from the array, not from the lines just read, apart from the marks set above.
        Using sWriter As New System.IO.StreamWriter(fileName7, False, System.Text.Encoding.Default)
            For i As Integer = 0 To fp5 - 1 Step 1
                tmp = ""
                For j As Integer = 0 To 11 Step 1
                    tmp = tmp & Archive_all_csv_ary(i, j) & ","
                Next
                tmp = tmp & Archive_all_csv_ary(i, 12)
                sWriter.WriteLine(tmp)
            Next
        End Using
    End Sub
End Class
