''' <summary>
''' Shows a CSV file in a read-only grid and remembers the window's position and size between runs
''' through an ini file. On load, load_posi_Form reads saved bounds into the four string fields,
''' which are then applied to the form. disp_sub picks need_update_hdb2.csv or need_update_hdb4.csv
''' under the user's settings folder according to call_form_flag, builds a DataTable from it and
''' binds it to the grid. The Back menu item writes the current bounds back with save_posi_Form
''' before closing, so the next load reopens the form where it was left.
''' </summary>
Public Class Form14
    Dim Form14_Top As String
    Dim Form14_Left As String
    Dim Form14_Height As String
    Dim Form14_Width As String
    Dim Form14_disp_flag As Integer = 0

    Private Sub Form14_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If System.IO.File.Exists(strPath + "ini\Form14_posi.ini") Then
            Call load_posi_Form()
            ' A key absent from the ini file leaves its field Nothing, which Val turns into 0.
            ' Setting Height and Width here also raises Resize, so the grid follows the restored
            ' size.
            Me.Top = Val(Form14_Top)
            Me.Left = Val(Form14_Left)
            Me.Height = Val(Form14_Height)
            Me.Width = Val(Form14_Width)
            Form14_disp_flag = 1
        End If

        ' Only flags 2 and 4 change the title; any other value keeps the designer's caption.
        If call_form_flag = 2 Then
            Me.Text = " " & login_ID & "  :  need_update_hdb2.csv   Form14"

        ElseIf call_form_flag = 4 Then
            Me.Text = " " & login_ID & "  :  need_update_hdb4.csv   Form14"

        End If

        Call disp_sub()
    End Sub
    Private Sub disp_sub()
        If call_form_flag = 2 Then
            ' With a flag other than 2 or 4, fileName1 keeps whatever value it already had, so
            ' that earlier file is read.
            fileName1 = strPath_set + login_ID_ + "\" + "need_update_hdb2.csv"

        ElseIf call_form_flag = 4 Then
            fileName1 = strPath_set + login_ID_ + "\Form4\" + "need_update_hdb4.csv"

        End If

        DataGridView1.DefaultCellStyle.Font = New System.Drawing.Font( _
                "MSゴシック", 9)

        ' Clears the old binding only when more than two rows are present, before a fresh
        ' DataTable is bound below.
        If DataGridView1.Rows.Count > 2 Then
            DataGridView1.Columns.Clear() 'データグリッドビューの列をクリア
            DataGridView1.DataSource = Nothing  'データソースにNothingを指定
            DataGridView1.Refresh()  'データグリッドビューを更新
        End If
        ' Widths in pixels, applied by position to the CSV's columns in header order.
        Dim myArray(7) As Integer
        myArray(0) = 50
        myArray(1) = 150
        myArray(2) = 80
        myArray(3) = 50
        myArray(4) = 35
        myArray(5) = 35
        myArray(6) = 45
        DataGridView1.RowHeadersVisible = False '行ヘッダー非表示
        Dim i As Integer, j As Integer
        Dim p() As String
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim LineData As String()
        Dim fileName As String
        fileName = fileName1

        If System.IO.File.Exists(fileName) Then
            dt = ds.Tables.Add()

            'カラムの設定
            Dim cnt As Integer = 0

            'StreamReader の新しいインスタンスを生成する
            Using sr As New System.IO.StreamReader(fileName,
                            System.Text.Encoding.GetEncoding("SHIFT_JIS"))

                'ファイルを文字列として1行ずつ読み込む
                Do While sr.Peek() <> -1
                    ' ファイルから1行読み込む
                    cnt = cnt + 1
                    ' The first line is the header: each comma-separated field becomes a String
                    ' column, and a duplicate name makes Columns.Add throw.
                    If cnt = 1 Then
                        ' Split関数で「,」ごとに分割して配列に入れる
                        ' 配列の最大添字の取得
                        LineData = Split(sr.ReadLine, ",")
                        For i = 0 To UBound(LineData)
                            dt.Columns.Add(LineData(i), Type.GetType("System.String"))
                        Next
                    Else
                        p = Split(sr.ReadLine, ",")
                        ' Fields fill columns by position. A line with more fields than the header
                        ' throws, and one with fewer leaves the remaining cells empty. Commas
                        ' inside quotes are not treated specially.
                        dt.Rows.Add(p)
                    End If
                Loop
            End Using
            DataGridView1.DataSource = dt


            '列幅調整
            For i = 0 To DataGridView1.Columns.Count - 1
                DataGridView1.Columns(i).Width = myArray(i)
            Next

        End If


    End Sub
    Private Sub load_posi_Form()
        Dim fileName6 As String = strPath + "ini\Form14_posi.ini"
        Dim sr10 As New System.IO.StreamReader(fileName6, System.Text.Encoding.Default)
        Do While (sr10.Peek() <> -1)
            ttmp = sr10.ReadLine()
            ' Each line is tested against all four keys, and Replace strips the key to leave the
            ' value. If a key appears twice, the later line wins.
            If InStr(ttmp, "Form14_Top=") > 0 Then
                Form14_Top = Replace(ttmp, "Form14_Top=", "")

            End If

            If InStr(ttmp, "Form14_Left=") > 0 Then
                Form14_Left = Replace(ttmp, "Form14_Left=", "")

            End If

            If InStr(ttmp, "Form14_Height=") > 0 Then
                Form14_Height = Replace(ttmp, "Form14_Height=", "")

            End If

            If InStr(ttmp, "Form14_Width=") > 0 Then
                Form14_Width = Replace(ttmp, "Form14_Width=", "")

            End If

        Loop
        sr10.Close()
    End Sub
    Private Sub save_posi_Form()

        ' The Integer bounds become strings here, so they can be joined to the same key text that
        ' load_posi_Form strips off.
        Form14_Top = Me.Top
        Form14_Left = Me.Left
        Form14_Height = Me.Height
        Form14_Width = Me.Width
        Form14_disp_flag = 0

        fileName5 = strPath + "ini\Form14_posi.ini"
        ' OpenMode.Output replaces any existing file, so only the four current values remain.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form14_Top=" + Form14_Top)
        PrintLine(fileNo5, "Form14_Left=" + Form14_Left)
        PrintLine(fileNo5, "Form14_Height=" + Form14_Height)
        PrintLine(fileNo5, "Form14_Width=" + Form14_Width)
        FileClose(fileNo5)
    End Sub
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Call save_posi_Form()
        Me.Close()
    End Sub

    Private Sub Form14_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With DataGridView1
            .Width = Me.Width - 30
            .Height = Me.Height - 90
        End With
    End Sub
End Class
