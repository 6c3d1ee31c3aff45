' Shows QSL_Rcvd_Mark.csv in a three-column grid for editing and writes it back to the same file.
' Loading sets edit_QSL_mark and updates the ini, restores the window geometry saved in
' ini\Form7_posi.ini, and then parses the CSV into a DataTable bound to DataGridView1. The user
' types text into TextBox1 and Button1 copies it into the current cell, while Button2 deletes the
' current row after confirmation. Save rewrites the CSV from the grid and sets edit_QSL_mark2, and
' Back saves the geometry and hides the form instead of closing it.
Option Explicit On

Imports System.Text
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows.Forms

Public Class Form7
    Private col_fp As Integer
    Private row_fp As Integer
    ''' <summary>
    ''' Window geometry is held as text between the ini file and the form: Val turns it into numbers
    ''' on load, and the Integer properties convert to text implicitly on save.
    ''' </summary>
    Dim Form7_Top As String
    Dim Form7_Left As String
    Dim Form7_Height As String
    Dim Form7_Width As String
    ''' <summary>
    ''' Set to 1 once saved geometry has been applied, and back to 0 whenever the geometry is saved.
    ''' </summary>
    Dim Form7_disp_flag As Integer = 0

    Private Sub Form7_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        edit_QSL_mark = "1"
        ini_write()      ' ini file を更新

        Me.MinimizeBox = False  '最小化ボタンを不可とする

        ' Geometry is restored only when the position file exists; Val turns non-numeric text into
        ' 0.
        If System.IO.File.Exists(strPath & "ini\Form7_posi.ini") = True Then
            Call load_posi_Form()
            Me.Top = Val(Form7_Top)
            Me.Left = Val(Form7_Left)
            Me.Height = Val(Form7_Height)
            Me.Width = Val(Form7_Width)
            Form7_disp_flag = 1
        End If
        'csv file の存在を確認
        fileName = strPath & "QSL_Rcvd_Mark.csv"
        ' Exit Sub after Application.Exit keeps disp_csv_sub from trying to open a missing file.
        If System.IO.File.Exists(fileName) = False Then
            MessageBox.Show(fileName & "　がありません")
            Application.Exit()
            Exit Sub
        End If
        Me.Text = " " & fileName

        Call disp_csv_sub()
    End Sub

    Private Sub disp_csv_sub()

        DataGridView1.RowHeadersVisible = False
        DataGridView1.RowTemplate.HeaderCell = New Module2.dgvRowHeaderCell

        Dim colCount As Integer
        '列ヘッダーの見た目を変える
        For i As Integer = 0 To DataGridView1.ColumnCount - 1
            DataGridView1.Columns(i).HeaderCell = New Module2.dgvColumnHeaderCell
        Next
        'センタリングする
        With DataGridView1.ColumnHeadersDefaultCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        ' The table's columns are named " Old", " CFM" and " New", each with a leading space, and
        ' that text becomes the grid headers that CsvFileSave writes back.
        Dim datTbl As DataTable = New DataTable()
        Dim datRow As DataRow
        Dim ColumnName As String = "Old,CFM,New"
        Dim tmp() As String
        Dim colNames() As String

        colNames = ColumnName.Split(","c)

        For i As Integer = 0 To 2
            datTbl.Columns.Add(New DataColumn(" " & colNames(i), GetType(String)))
        Next

        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(fileName, System.Text.Encoding.GetEncoding("UTF-8"))
            parser.TextFieldType = FieldType.Delimited
            parser.SetDelimiters(",")

            ' The first record is the header line; it is read and discarded, so the table's own
            ' column names are used instead.
            tmp = parser.ReadFields()
            While Not parser.EndOfData
                tmp = parser.ReadFields()
                colCount = 0
                datRow = datTbl.NewRow()

                ' Fields fill the columns by position and each gets two leading spaces. A record
                ' must have no more than three fields, and a shorter record leaves its remaining
                ' columns DBNull.
                For Each item As String In tmp
                    datRow(colCount) = "  " & item
                    colCount += 1
                Next
                datTbl.Rows.Add(datRow)
            End While
        End Using

        DataGridView1.DataSource = datTbl
        DataGridView1.AutoResizeColumns()
        ' Fixed widths are set after AutoResizeColumns, so they override the auto-sized result.
        DataGridView1.Columns(0).Width = 45
        DataGridView1.Columns(1).Width = 75
        DataGridView1.Columns(2).Width = 45

        'センタリングする
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        DataGridView1.BeginEdit(True)

    End Sub

    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        Form7_Top = Me.Top
        Form7_Left = Me.Left
        ' save_posi_Form reads Top, Left, Height and Width again itself, so all four are saved.
        Call save_posi_Form()
        Form7_disp_flag = 0
        ' Hiding keeps this instance and its grid contents alive, so any unsaved edits are not
        ' discarded.
        Me.Hide()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Call CsvFileSave(strPath & "QSL_Rcvd_Mark.csv")
        edit_QSL_mark2 = "Edited"
        ini_write()      ' ini file を更新
    End Sub

    Private Sub CsvFileSave(SaveFileName As String)

        Dim SaveFilePath As String
        SaveFilePath = SaveFileName

        ' Append is False, so the file is rewritten from the grid alone.
        Using sw As New System.IO.StreamWriter(SaveFilePath, False, _
            System.Text.Encoding.GetEncoding("SHIFT_JIS"))

            ' StrDqt stays empty, so no field is quoted; the Trim calls below leave the separator
            ' and the empty quote unchanged.
            Dim StrDqt As String
            StrDqt = ""

            Dim StrSep As String
            StrSep = ","

            Dim row As Integer
            Dim col As Integer
            Dim pBuf As String
            pBuf = ""
            Dim hBuf As String
            hBuf = ""

            With DataGridView1

                For col = 0 To .Columns.Count - 1

                    pBuf = .Columns(col).HeaderText

                    If pBuf.IndexOf(Chr(34)) > -1 Then
                        pBuf = pBuf.Replace(Chr(34), "")
                    End If

                    If col = .Columns.Count - 1 Then

                        ' Headers are written as they stand, e.g. " Old, CFM, New", and the loader
                        ' skips this line.
                        hBuf = hBuf & StrDqt & .Columns(col).HeaderText & StrDqt

                    Else
                        hBuf = hBuf & StrDqt & .Columns(col).HeaderText & StrSep

                    End If
                Next

                sw.WriteLine(hBuf)

                ' Hiding the new-row placeholder makes RowCount count only data rows; it stays off
                ' after the save.
                DataGridView1.AllowUserToAddRows = False
                For row = 0 To .RowCount - 1

                    hBuf = ""
                    For col = 0 To .Columns.Count - 1

                        ' A DBNull cell gives an empty string. Double quotes are stripped because
                        ' values are written unquoted.
                        pBuf = .Item(col, row).Value.ToString
                        If pBuf.IndexOf(Chr(34)) > -1 Then
                            pBuf = pBuf.Replace(Chr(34), "")
                            pBuf = Trim(pBuf)
                        End If

                        If col = .Columns.Count - 1 Then
                            ' Trimming removes the two-space padding added on load, so values do
                            ' not grow on each round trip: "  A", "  x", "  B" becomes the line
                            ' "A,x,B".
                            pBuf = Trim(pBuf)
                            StrDqt = Trim(StrDqt)
                            hBuf = hBuf & StrDqt & pBuf & StrDqt
                            hBuf = Trim(hBuf)

                        Else
                            pBuf = Trim(pBuf)
                            StrSep = Trim(StrSep)
                            hBuf = hBuf & StrDqt & pBuf & StrSep
                            hBuf = Trim(hBuf)


                        End If

                    Next

                    hBuf = Trim(hBuf)
                    sw.WriteLine(hBuf)

                Next 'row
            End With

        End Using

        MessageBox.Show("現在表示中のデータを " & SaveFilePath & " で保存しました。")

    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click
        Dim hs(30) As String
        hs(0) = "New を書き込みたい時の方法"
        hs(1) = ""
        hs(2) = "半角の英数字１文字のみの事。"
        hs(3) = "半角の "" は使用しないで下さい。"
        hs(4) = "修正する時には文字を削除してから入力する事。"
        hs(5) = ""
        hs(6) = "赤色エリアに New の文字を入力する。"
        hs(7) = "書き込みたいセルをクリックする。"
        hs(8) = "[ カレントセルに値を書込 ] ボタンをクリックする。"
        hs(9) = ""
        hs(10) = ""
        hs(11) = "[ クリックした行を削除する ] 時の方法"
        hs(12) = ""
        hs(13) = "削除したい行をマウスでクリックする。"
        hs(14) = "[ クリックした行を削除する ] ボタンをクリックする。"
        hs(15) = "必要により [ Save ] ボタンをクリックして保存する。"

        buf = ""
        ' The loop joins entries 0 to 15, one per line, into the shared buf before it is shown.
        For i As Integer = 0 To 15
            buf = buf & hs(i) & vbNewLine
        Next i
        buf = buf & hs(10)
        MessageBox.Show(buf)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The typed text goes in without padding; CsvFileSave trims every value, so the saved
        ' result matches loaded cells.
        DataGridView1.CurrentCell.Value = TextBox1.Text
    End Sub

    Private Sub load_posi_Form()

        '  ###    ファイルのオープン    ###

        Dim strFileName As String = strPath & "ini\Form7_posi.ini"
        Dim sr As New System.IO.StreamReader(strFileName, System.Text.Encoding.Default)

        ' Every line is checked against all four keys, and Replace deletes the key text to leave
        ' the value, e.g. "Form7_Top=120" gives "120". A key that is absent leaves its field
        ' unchanged.
        Do While (sr.Peek() <> -1)
            ttmp = sr.ReadLine
            If InStr(ttmp, "Form7_Top=") > 0 Then
                Form7_Top = Replace(ttmp, "Form7_Top=", "")
            End If
            If InStr(ttmp, "Form7_Left=") > 0 Then
                Form7_Left = Replace(ttmp, "Form7_Left=", "")
            End If
            If InStr(ttmp, "Form7_Height=") > 0 Then
                Form7_Height = Replace(ttmp, "Form7_Height=", "")
            End If
            If InStr(ttmp, "Form7_Width=") > 0 Then
                Form7_Width = Replace(ttmp, "Form7_Width=", "")
            End If

tugi:
        Loop

        sr.Close()
    End Sub

    Private Sub save_posi_Form()

        Form7_Top = Me.Top
        Form7_Left = Me.Left
        Form7_Height = Me.Height
        Form7_Width = Me.Width
        Form7_disp_flag = 0

        fileName5 = strPath & "ini\Form7_posi.ini"
        ' OpenMode.Output overwrites the file. The key=value lines match what load_posi_Form
        ' parses.
        FileOpen(fileNo5, fileName5, OpenMode.Output)

        PrintLine(fileNo5, "Form7_Top=" & Form7_Top)
        PrintLine(fileNo5, "Form7_Left=" & Form7_Left)
        PrintLine(fileNo5, "Form7_Height=" & Form7_Height)
        PrintLine(fileNo5, "Form7_Width=" & Form7_Width)

        FileClose(fileNo5)

    End Sub

    Private Sub Form7_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' The grid keeps a fixed top of 100 and follows the form's size: a 400 by 600 form gives a
        ' grid 360 wide and 480 high.
        With Me.DataGridView1
            .Top = 100
            .Width = Me.Width - 40
            .Height = Me.Height - 120
        End With
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If True Then
            '行削除の実施と取り消しの選択
            Dim result As DialogResult
            Dim msg As String
            Dim col0 As String
            Dim col1 As String
            Dim col2 As String
            Dim i As Integer

            If DataGridView1.CurrentCell Is Nothing Then Exit Sub
            ' The row is taken from the current cell, so the confirmation shows that row's three
            ' values.
            i = DataGridView1.CurrentCell.RowIndex

            col0 = DataGridView1.Item(0, i).Value.ToString
            col1 = DataGridView1.Item(1, i).Value.ToString
            col2 = DataGridView1.Item(2, i).Value.ToString
            msg = col0 & " " & col1 & " " & col2

            result = MessageBox.Show("[ " & msg & " ] の行を削除してもよろしいですか？", _
              "削除確認", MessageBoxButtons.YesNo)
            If result = DialogResult.Yes Then
                ' Only the grid's bound data changes here; the CSV file changes only when Save is
                ' used.
                DataGridView1.Rows.RemoveAt(i)

            End If
        End If
    End Sub

End Class
