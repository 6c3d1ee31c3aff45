' Shows a per-login CSV archive in a grid, picking the file by the shared call_form_flag (2 or 4),
' and keeps the window's position and size in an ini file between openings. Load reads that ini
' first when it exists, then sets the title and calls disp_sub to fill the grid. Bounds are
' written back only through the Back menu, just before the form closes.
Imports System.IO
Imports System.IO.StreamReader
Imports System.IO.StreamWriter
Imports System.Text


Public Class Form12
    Dim Form12_Top As String
    Dim Form12_Left As String
    Dim Form12_Height As String
    Dim Form12_Width As String
    Dim Form12_disp_flag As Integer = 0


    Private Sub Form122_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '位置などの取得
        If File.Exists(strPath & "ini\Form12_posi.ini") Then
            Call load_posi_Form()
            ' Val turns the stored text into a number, so the line "Form12_Top=120" places the top
            ' edge at 120.
            Me.Top = Val(Form12_Top)
            Me.Left = Val(Form12_Left)
            Me.Height = Val(Form12_Height)
            Me.Width = Val(Form12_Width)
            Form12_disp_flag = 1
        End If

        If call_form_flag = 2 Then
            Me.Text = " " & login_ID & " :   Match_NG_Archive2.csv"
        ElseIf call_form_flag = 4 Then
            Me.Text = " " & login_ID & " :   Match_NG_Archive4.csv"
        End If

        Call disp_sub()
    End Sub


    Private Sub disp_sub()
        Dim i As Integer ' 配列数
        Dim fp As Integer

        If (call_form_flag = 2) Then
            fileName1 = strPath_set & login_ID_ & "\Match_NG_Archive2.csv"
        ElseIf (call_form_flag = 4) Then
            fileName1 = strPath_set & login_ID_ & "\Form4\Match_NG_Archive4.csv"
        End If

        DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9)

        ' Only when more than two rows are shown are the earlier columns and binding cleared
        ' before the new table is bound.
        If (DataGridView1.Rows.Count > 2) Then
            DataGridView1.Columns.Clear()
            DataGridView1.DataSource = Nothing
            DataGridView1.Refresh()
        End If

        ' Pixel widths for the columns in order: the first column gets 50, the second 150, and so
        ' on.
        Dim colWidth(5) As Integer
        colWidth(0) = 50
        colWidth(1) = 150
        colWidth(2) = 100
        colWidth(3) = 100
        colWidth(4) = 50
        DataGridView1.RowHeadersVisible = False

        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add()
        Dim ttmp As String = fileName1
        Dim fp1 As Integer

        If File.Exists(ttmp) Then
            Using sr As New System.IO.StreamReader(ttmp, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
                ' The first line supplies the column names, all typed as strings, and each later
                ' line is split on every comma into one row; under the header "No,Name" the line
                ' "1,abc" gives No=1 and Name=abc.
                While sr.Peek() <> -1
                    fp1 = fp1 + 1
                    If fp1 = 1 Then
                        Dim stArray() As String = Split(sr.ReadLine, ",")
                        Dim max4 As Integer = UBound(stArray)
                        For i = 0 To max4
                            dt.Columns.Add(stArray(i), Type.GetType("System.String"))
                        Next
                    Else
                        Dim stArray() As String = Split(sr.ReadLine, ",")
                        dt.Rows.Add(stArray)
                    End If
                End While
            End Using
            DataGridView1.DataSource = dt

            ' Widths are set after binding because the grid creates its columns from the table
            ' only once it becomes the data source.
            For m = 0 To DataGridView1.Columns.Count - 1
                DataGridView1.Columns.Item(m).Width = colWidth(m)
            Next
        End If
    End Sub

    Private Sub load_posi_Form()
        Dim tmpfilename As String

        tmpfilename = strPath & "ini\Form12_posi.ini"

        Dim objCsv As New StreamReader(tmpfilename, System.Text.Encoding.Default)

        ' InStr finds each key anywhere in the line and Replace strips it, leaving the value. A
        ' key missing from the file leaves its field unchanged.
        Do While objCsv.Peek() <> -1
            ttmp = objCsv.ReadLine()
            If InStr(ttmp, "Form12_Top=") > 0 Then
                Form12_Top = Replace(ttmp, "Form12_Top=", "")
            End If
            If InStr(ttmp, "Form12_Left=") > 0 Then
                Form12_Left = Replace(ttmp, "Form12_Left=", "")
            End If
            If InStr(ttmp, "Form12_Height=") > 0 Then
                Form12_Height = Replace(ttmp, "Form12_Height=", "")
            End If
            If InStr(ttmp, "Form12_Width=") > 0 Then
                Form12_Width = Replace(ttmp, "Form12_Width=", "")
            End If
        Loop
        objCsv.Close()
    End Sub

    ''' <summary>
    ''' Copies the current bounds into the string fields, then overwrites the ini with one
    ''' "key=value" line each, in the format load_posi_Form parses.
    ''' </summary>
    Private Sub save_posi_Form()
        Form12_Top = Me.Top
        Form12_Left = Me.Left
        Form12_Height = Me.Height
        Form12_Width = Me.Width
        Form12_disp_flag = 0

        fileName5 = strPath & "ini\Form12_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form12_Top=" & Form12_Top)
        PrintLine(fileNo5, "Form12_Left=" & Form12_Left)
        PrintLine(fileNo5, "Form12_Height=" & Form12_Height)
        PrintLine(fileNo5, "Form12_Width=" & Form12_Width)
        FileClose(fileNo5)
    End Sub

    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        Call save_posi_Form()
        Me.Close()
    End Sub

    Private Sub Form12_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the grid filling the form with a 30-pixel horizontal and a 90-pixel vertical
        ' margin, so an 800 by 600 form gives a 770 by 510 grid.
        With DataGridView1
            '幅を指定
            .Width = Me.Width - 30
            ' 高さを指定
            .Height = Me.Height - 90
        End With

    End Sub

End Class
