' Lets the user edit a three-column Old/CFM/New table stored in QSL_Rcvd_Mark.csv under strPath
' and shown in DataGridView1. disp_csv_sub rebuilds the grid from that file, and it runs on load,
' after a row is added and after a save. Adding a row rewrites the file with an extra empty record
' and then reloads it. Deleting a row changes only the grid until SAVE, which first copies the
' file to a timestamped backup under the login folder and then writes the grid back through
' CsvFileSave. On Back and on closing, the window's position and size are written to an ini file
' as key=value lines.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows.Forms


Partial Public Class Form60
    ''' <summary>
    ''' Window geometry held as text. load_posi_Form fills these from the ini file, and
    ''' save_posi_Form fills them from the form's own bounds.
    ''' </summary>
    Dim Form60_Top As String
    Dim Form60_Left As String
    Dim Form60_Height As String
    Dim Form60_Width As String

    Private Sub Form60_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' fileName is shared state that disp_csv_sub reads, so it must be set before the first
        ' load.
        fileName = strPath & "QSL_Rcvd_Mark.csv"
        ' Keeps the trailing blank entry row out of the grid, so Rows.Count counts only records.
        ' The add-row handlers rely on this when they select the last row, and CsvFileSave relies
        ' on it when it walks RowCount.
        DataGridView1.AllowUserToAddRows = False                                     '行の「1」自動挿入の禁止
        disp_csv_sub()
    End Sub
    Private Sub load_posi_Form()
        ' A line matches when it contains its key anywhere, and the key text is then removed, so
        ' "Form60_Top=120" leaves "120". A key missing from the file leaves its field unchanged.
        Dim fffname As String = strPath & "ini\Form60_posi.ini"
        Dim sr1 As New StreamReader(fffname, System.Text.Encoding.Default)           '読み込むファイルのパスファイル名, 文字コード
        While sr1.Peek() <> -1
            ttmp = sr1.ReadLine()
            If InStr(ttmp, "Form60_Top=") > 0 Then                                   '文字列の検索                   
                Form60_Top = Replace(ttmp, "Form60_Top=", "")                ' 置換
            End If
            If InStr(ttmp, "Form60_Left=") > 0 Then                                   '文字列の検索
                Form60_Left = Replace(ttmp, "Form60_Left=", "")                ' 置換
            End If
            If InStr(ttmp, "Form60_Height=") > 0 Then                                   '文字列の検索
                Form60_Height = Replace(ttmp, "Form60_Height=", "")                ' 置換
            End If
            If InStr(ttmp, "Form60_Width=") > 0 Then                                   '文字列の検索
                Form60_Width = Replace(ttmp, "Form60_Width=", "")                ' 置換
            End If
        End While
        sr1.Close()
    End Sub
    Private Sub save_posi_Form()
        ' The integer bounds are converted to text for the String fields, and the file is
        ' rewritten from scratch on every call.
        Form60_Top = Me.Top
        Form60_Left = Me.Left
        Form60_Height = Me.Height
        Form60_Width = Me.Width
        fileName5 = strPath & "ini\Form60_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form60_Top=" & Form60_Top)
        PrintLine(fileNo5, "Form60_Left=" & Form60_Left)
        PrintLine(fileNo5, "Form60_Height=" & Form60_Height)
        PrintLine(fileNo5, "Form60_Width=" & Form60_Width)
        FileClose(fileNo5)
    End Sub
    Private Sub disp_csv_sub()

        DataGridView1.RowHeadersVisible = False 'データグリッドビューの行ヘッダの非表示化
        DataGridView1.RowTemplate.HeaderCell = New dgvRowHeaderCell() ' クラスするにある ' 行番号を表示する。
        For colCount As Integer = 0 To DataGridView1.ColumnCount - 1
            DataGridView1.Columns(colCount).HeaderCell = New dgvColumnHeaderCell() '列番号を表示する

        Next

        With DataGridView1.ColumnHeadersDefaultCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        ' A new DataTable is built on every call, so rebinding discards any unsaved edits in the
        ' grid. Each column name gets a leading space, which CsvFileSave writes into the header
        ' line as " Old, CFM, New".
        Dim dt As New DataTable()
        Dim colName As String = "Old,CFM,New"
        Dim dataColumn As String() = colName.Split(",")

        For i As Integer = 0 To 2
            dt.Columns.Add(New DataColumn(" " & dataColumn(i), GetType(String)))
        Next

        Using MyReader As New TextFieldParser(fileName, System.Text.Encoding.GetEncoding("UTF-8"))

            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(",") '区切り文字を"," として
            ' The first record is read and dropped as the header line.
            Dim temp As String() = MyReader.ReadFields()

            While Not MyReader.EndOfData
                'フィールドを読み込む
                temp = MyReader.ReadFields()
                '読み込んだフィールドの処理
                Dim icnt As Integer = 0
                Dim row As DataRow = dt.NewRow()

                ' Fields fill the columns by position and each gains two leading spaces. A record
                ' with fewer than three fields leaves the remaining cells empty, and records must
                ' have at most three fields.
                For Each elm As String In temp
                    row(icnt) = "  " & elm
                    icnt += 1
                Next

                dt.Rows.Add(row)

            End While

        End Using

        DataGridView1.DataSource = dt
        DataGridView1.AutoResizeColumns()
        ' These fixed widths replace the auto-sized ones.
        DataGridView1.Columns(0).Width = 40
        DataGridView1.Columns(1).Width = 50
        DataGridView1.Columns(2).Width = 40
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

    End Sub
    Private Sub CsvFileSave(ByVal SaveFileName As String) '現在のDataGridViewをCSVファイルで保存する機能
        ' This local fileName shadows the shared one, so saving does not change which file
        ' disp_csv_sub reads.
        Dim fileName As String = SaveFileName

        ' Writes in Shift_JIS and replaces the whole file, because append is False.
        Using sw As New System.IO.StreamWriter(fileName, False, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
            'フィールドを区切る文字
            Dim MyFldSplit As String = ""
            Dim MySpit As String = ","
            Dim i, j As Integer
            Dim MyStr As String = ""
            Dim MyLine As String = ""
            ' The header line is the column header texts joined by commas, with no quoting.
            With DataGridView1
                For i = 0 To .Columns.Count - 1
                    MyStr = .Columns(i).HeaderText
                    If MyStr.IndexOf(""""c) > -1 Then
                        MyStr = MyStr.Replace(""""c, "")
                    End If
                    If i = .Columns.Count - 1 Then
                        MyLine = MyLine & MyFldSplit & (.Columns(i).HeaderText) & MyFldSplit
                    Else
                        MyLine = MyLine & MyFldSplit & (.Columns(i).HeaderText) & MySpit
                    End If
                Next i
                sw.WriteLine(MyLine)
                DataGridView1.AllowUserToAddRows = False

                ' Each row becomes one line of trimmed cells joined by commas, so the two spaces
                ' added on load are dropped. For example, cells "  A", "  CFM" and "  B" give
                ' A,CFM,B.
                For i = 0 To .RowCount - 1
                    MyLine = ""
                    For j = 0 To .Columns.Count - 1
                        ' Each cell has its double quotes removed and is trimmed. A cell
                        ' containing a comma is quoted, so it is read back as one field.
                        MyStr = .Item(j, i).Value.ToString()
                        If 0 <= MyStr.IndexOf(""""c) Then
                            MyStr = MyStr.Replace(""""c, "")
                            MyStr = Trim(MyStr)
                        End If
                        If MyStr.Contains(",") Then MyStr = """" & Trim(MyStr) & """"
                        If j = DataGridView1.Columns.Count - 1 Then
                            MyStr = Trim(MyStr)
                            MyFldSplit = Trim(MyFldSplit)
                            MyLine = MyLine & MyFldSplit & MyStr & MyFldSplit
                            MyLine = Trim(MyLine)
                        Else
                            MyStr = Trim(MyStr)
                            MySpit = Trim(MySpit)
                            MyLine = MyLine & MyFldSplit & MyStr & MySpit
                            MyLine = Trim(MyLine)
                        End If
                    Next j
                    '最終処理
                    MyLine = Trim(MyLine)
                    sw.WriteLine(MyLine)
                Next i
            End With
        End Using
        MessageBox.Show("現在表示中のデータを " & fileName & " で保存しました。")
    End Sub
    Private Sub SAVEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SAVEToolStripMenuItem.Click
        ' The backup is copied from the file on disk before CsvFileSave overwrites it.
        Button8_sub()
        CsvFileSave(strPath & "QSL_Rcvd_Mark.csv")
        fileName = strPath & "QSL_Rcvd_Mark.csv"
        ' Reloading shows the file as written, which adds the two-space prefix back to each field.
        disp_csv_sub()
    End Sub
    Private Sub Button8_sub()
        ' Writes a trace line to file number fileNo30, which must already be open.
        PrintLine(fileNo30, "         Private Sub Button8_sub()")
        Try
            Directory.CreateDirectory(strPath & login_ID_ & "\Backup_QSL_Rcvd_Mark\")                       '新しいフォルダーを作成する   
            ' The current date and time, as text, loses its slashes and colons, and its space
            ' becomes an underscore. With a yyyy/MM/dd HH:mm:ss format, the first 13 characters
            ' are yyyyMMdd_HHmm, so saves within the same minute share one backup name.
            buf = Date.Now()
            buf = Replace(buf, "/", "")
            buf = Replace(buf, ":", "")
            buf = Replace(buf, " ", "_")
            buf = Strings.Left(buf, 13)
            buf1 = strPath & "QSL_Rcvd_Mark.csv"
            tmp = strPath & login_ID_ & "\Backup_QSL_Rcvd_Mark\"
            ttmp = Replace(buf1, strPath, "")
            ttmp = Replace(ttmp, "QSL_Rcvd_Mark.csv", "")
            buf2 = Replace(buf1, ".csv", "_" & buf & ".csv")
            buf2 = strPath & login_ID_ & "\Backup_QSL_Rcvd_Mark\" & "QSL_Rcvd_Mark_" & buf & ".csv"
            ' Copy overwrites an existing backup with the same name.
            System.IO.File.Copy(buf1, buf2, True)
        Catch ex As Exception
            ' Any failure, such as a missing source file, ends the whole application.
            MessageBox.Show("Form60.vb_Button8_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        End Try
    End Sub

    Private Sub HELPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HELPToolStripMenuItem.Click
        Dim ary(12 + 18) As String
        ary(0) = "行を追加するには [ 行 追加  ] をボタンクリックする。"
        ary(1) = "[ Old ]  欄に置換前の文字列を入力する。"
        ary(2) = "[ CFM ]  欄に CFM と入力する。"
        ary(3) = "[ New ]  欄に置後換の文字列を入力する。"
        ary(4) = ""
        ary(5) = ""
        ary(6) = "半角の英数字１文字のみの事。"
        ary(7) = "半角の "" は使用しないで下さい。"
        ary(8) = "修正する時には文字を削除してから入力する事。"
        ary(9) = ""
        ary(10) = ""
        ary(11) = "[ 行削除する ] 時の方法"
        ary(12) = ""
        ary(13) = "削除したい行をマウスでクリックする。"
        ary(14) = "[ 行削除する ] ボタンをクリックする。"
        ary(15) = "必要により [ 保存 ] ボタンをクリックして保存する。"

        buf = ""
        ' Joins entries 0 to 15 with line breaks; the later array slots stay empty.
        For i As Integer = 0 To 12 + 3
            buf = buf & ary(i) & vbCrLf
        Next
        buf = buf & ary(10)
        MessageBox.Show(buf)
    End Sub

    ''' <summary>
    ''' Performs the same append as Button1_Click, and the notes there apply here too.
    ''' </summary>
    Private Sub AddGYOToolStripMenuItem_Click(sender As Object, e As EventArgs)
        fileName2 = strPath & "QSL_Rcvd_Mark_.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName1 = strPath & "QSL_Rcvd_Mark.csv"
        Dim sr1 As New StreamReader(fileName1, System.Text.Encoding.Default) '読み込むファイルのパスファイル名, 文字コード
        While sr1.Peek() <> -1
            tmp = sr1.ReadLine()
            PrintLine(fileNo2, tmp)
        End While
        sr1.Close()
        PrintLine(fileNo2, ",,")
        FileClose(fileNo2)
        fileName3 = strPath & "QSL_Rcvd_Mark.csv"
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        fileName2 = strPath & "QSL_Rcvd_Mark_.csv"
        Dim sr2 As New StreamReader(fileName2, System.Text.Encoding.Default) '読み込むファイルのパスファイル名, 文字コード
        While sr2.Peek() <> -1
            tmp = sr2.ReadLine()
            PrintLine(fileNo3, tmp)
        End While
        sr2.Close()
        FileClose(fileNo3)
        disp_csv_sub()
        Dim n As Integer = DataGridView1.Rows.Count - 1
        DataGridView1.CurrentCell = DataGridView1(0, n) 'セルを設定
    End Sub

    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        ' Close raises FormClosing, which saves the position a second time.
        save_posi_Form()
        Me.Close()
    End Sub

    Private Sub Form60_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        save_posi_Form()
        ' e.Cancel is not set, so the close still goes ahead after the form is hidden.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Appends an empty record in three steps. It copies the CSV into QSL_Rcvd_Mark_.csv plus one
    ''' extra line, copies that back over the CSV, and then reloads. Because the grid is rebuilt
    ''' from the file, any unsaved edits and deletions in the grid are lost.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        fileName2 = strPath & "QSL_Rcvd_Mark_.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName1 = strPath & "QSL_Rcvd_Mark.csv"
        Dim sr1 As New StreamReader(fileName1, System.Text.Encoding.Default) '読み込むファイルのパスファイル名, 文字コード
        While sr1.Peek() <> -1
            tmp = sr1.ReadLine()
            PrintLine(fileNo2, tmp)
        End While
        sr1.Close()
        ' ",," is three empty fields, which load as three cells holding two spaces each.
        PrintLine(fileNo2, ",,")
        FileClose(fileNo2)
        fileName3 = strPath & "QSL_Rcvd_Mark.csv"
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        fileName2 = strPath & "QSL_Rcvd_Mark_.csv"
        ' The temporary file is left in place after it is copied back.
        Dim sr2 As New StreamReader(fileName2, System.Text.Encoding.Default) '読み込むファイルのパスファイル名, 文字コード
        While sr2.Peek() <> -1
            tmp = sr2.ReadLine()
            PrintLine(fileNo3, tmp)
        End While
        sr2.Close()
        FileClose(fileNo3)
        disp_csv_sub()
        Dim n As Integer = DataGridView1.Rows.Count - 1
        ' Moves the current cell to the new last row, which relies on AllowUserToAddRows being
        ' False.
        DataGridView1.CurrentCell = DataGridView1(0, n) 'セルを設定
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Removes the row only from the grid. The file changes only when SAVE writes the grid
        ' back.
        If Me.DataGridView1.CurrentCell IsNot Nothing Then
            Me.DataGridView1.Rows.RemoveAt(Me.DataGridView1.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub Form60_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        With DataGridView1
            ' The grid keeps a fixed top and stretches with the form, leaving 130 pixels of the
            ' form's height outside it.
            .Top = 75
            .Height = Me.Height - 130
        End With
    End Sub
End Class
