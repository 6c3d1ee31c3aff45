' Shows a CSV file in a grid and restores and saves the window's position and size through an ini
' file. On load, the saved position is read first, then call_form_flag (2 or 4) picks the title
' and the CSV path, and disp_sub fills the grid. disp_sub reads the file as Shift_JIS, using its
' first line as String column names and the later lines as rows. Back writes the current bounds to
' the ini before closing.
Imports System.IO
Imports System.Text

Public Class Form11

    ''' <summary>
    ''' These hold the ini values as text. Val turns them into numbers on load, and save_posi_Form
    ''' fills them from the current bounds.
    ''' </summary>
    Dim Form11_Top As String
    Dim Form11_Left As String
    Dim Form11_Height As String
    Dim Form11_Width As String
    ''' <summary>
    ''' Set to 1 once the bounds are restored from the ini, and reset to 0 when they are saved.
    ''' </summary>
    Dim Form11_disp_flag As Integer = 0

    Private Sub Form11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        If System.IO.File.Exists(strPath & "ini\Form11_posi.ini") = True Then
            Call load_posi_Form()
            Me.Top = Val(Form11_Top)
            Me.Left = Val(Form11_Left)
            Me.Height = Val(Form11_Height)
            Me.Width = Val(Form11_Width)
            Form11_disp_flag = 1
        End If
        ' For any other flag value, the title is left unchanged.
        If call_form_flag = 2 Then
            Me.Text = " " & login_ID & " :   Match_OK_hdb2.csv   Form11"
        ElseIf call_form_flag = 4 Then
            Me.Text = " " & login_ID & " :   Match_OK_hdb4.csv   Form11"
        End If
        disp_sub()
    End Sub

    Private Sub disp_sub()
        ' For any other flag value, fileName1 keeps whatever shared value it already had.
        If call_form_flag = 2 Then
            fileName1 = strPath_set & login_ID_ & "\Match_OK_hdb2.csv"
        ElseIf call_form_flag = 4 Then
            fileName1 = strPath_set & login_ID_ & "\Form4\Match_OK_hdb4.csv"
        End If
        '
        ' フォントの指定.  
        Me.DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9) ' 

        If Me.DataGridView1.Rows.Count > 2 Then '一度データを表示させた場合,Clear()を実行すると,エラーになるので,この処理を追加する.
            Me.DataGridView1.Columns.Clear()
            Me.DataGridView1.DataSource = Nothing
            DataGridView1.Refresh()      ' 表示されているデータもクリア.
        End If
        '各列の表示幅
        Dim value1(7) As Integer
        Dim c As Integer
        value1(0) = 50      '表示幅 50
        value1(1) = 150     '表示幅150
        value1(2) = 80    '表示幅 80
        value1(3) = 50    '表示幅 50
        value1(4) = 35    '表示幅 35
        value1(5) = 35    '表示幅 35
        value1(6) = 45    '表示幅 45

        Me.DataGridView1.RowHeadersVisible = False
        Dim dataSet As DataSet = New DataSet()
        Dim dataTable As DataTable = dataSet.Tables.Add()
        'データの読み込み。(上記CSV使用)
        Dim tsmf8_csvPath As String = fileName1

        Dim i As Integer
        Dim linedata() As String
        Dim MemberCount As Integer
        ' If the file is missing, the grid binds to an empty table with no columns.
        If System.IO.File.Exists(tsmf8_csvPath) Then
        Using streamReader As StreamReader = New StreamReader(tsmf8_csvPath, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
            While streamReader.Peek() <> -1
                i = i + 1
                If i = 1 Then
                    linedata = Split(streamReader.ReadLine(), ",")      'カンマに変更(8/24 18:37)
                    ' UBound gives the last index, so a header "a,b,c" gives MemberCount 2 and
                    ' three columns.
                    MemberCount = UBound(linedata)
                    For k = 0 To MemberCount
                        dataTable.Columns.Add(linedata(k), Type.GetType("System.String"))
                    Next
                Else
                    ' A plain Split does not handle quotes, so a comma inside a field adds a
                    ' field. A row with fewer fields leaves the rest empty, and one with more
                    ' fields than columns makes Rows.Add throw.
                    Dim data() As String = Split(streamReader.ReadLine(), ",")      'カンマに変更(8/24 18:37)
                    dataTable.Rows.Add(data)
                End If
            End While
        End Using
        End If

        Me.DataGridView1.DataSource = dataTable

        '
        For c = 0 To DataGridView1.Columns.Count - 1
            DataGridView1.Columns(c).Width = value1(c)
        Next c

    End Sub

    Private Sub load_posi_Form()
        Dim Fname As String
        Fname = strPath & "ini\Form11_posi.ini"
        ' A key is found anywhere in the line, and only its prefix is removed. If a key repeats,
        ' the last line wins, and a key that is missing leaves the field unchanged.
        Dim sr As New System.IO.StreamReader(Fname, System.Text.Encoding.Default)
        Do While sr.Peek() <> -1
            ttmp = sr.ReadLine()
            If InStr(ttmp, "Form11_Top=") > 0 Then
                Form11_Top = Replace(ttmp, "Form11_Top=", "")
            End If
            If InStr(ttmp, "Form11_Left=") > 0 Then
                Form11_Left = Replace(ttmp, "Form11_Left=", "")
            End If
            If InStr(ttmp, "Form11_Height=") > 0 Then
                Form11_Height = Replace(ttmp, "Form11_Height=", "")
            End If
            If InStr(ttmp, "Form11_Width=") > 0 Then
                Form11_Width = Replace(ttmp, "Form11_Width=", "")
            End If
            '
        Loop
        sr.Close()
    End Sub
    Private Sub save_posi_Form()
        ' The numeric bounds become strings by implicit conversion.
        Form11_Top = Me.Top
        Form11_Left = Me.Left
        Form11_Height = Me.Height
        Form11_Width = Me.Width
        Form11_disp_flag = 0
        fileName5 = strPath & "ini\Form11_posi.ini"
        ' Output mode creates or overwrites the ini, so only the four current lines remain. The
        ' ini folder must already exist.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form11" & "_Top=" & Form11_Top)
        PrintLine(fileNo5, "Form11" & "_Left=" & Form11_Left)
        PrintLine(fileNo5, "Form11" & "_Height=" & Form11_Height)
        PrintLine(fileNo5, "Form11" & "_Width=" & Form11_Width)
        '
        FileClose(fileNo5)
    End Sub

    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        ' Bounds are saved before Close, so the next load restores this position.
        Call save_posi_Form()
        Me.Close()
    End Sub

    Private Sub Form11_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With DataGridView1
            '
            .Width = Me.Width - 30
            .Height = Me.Height - 90
            '
        End With
    End Sub
End Class
