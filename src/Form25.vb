' Shows the contents of one of two date-time error CSV files in a text box, chosen by the shared
' DateTime_disp_flag, and keeps the window's position and size between sessions. Load restores the
' geometry from Form24_posi.ini when that file exists, then reads the chosen CSV. FormClosing
' writes the current geometry back to the same ini file in the key=value form that load_posi_Form
' parses.
Imports System.IO
Imports System.Text

Public Class Form25
    Dim Form24_Top As String
    Dim Form24_Left As String
    Dim Form24_Height As String
    Dim Form24_Width As String
    Dim error_1_fp As Integer
    Dim error_2_fp As Integer

    Private Sub Form25_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '前回のwindows位置を復元　＆　ウィンドウサイズ復元
        tmp = strPath & "ini\Form24_posi.ini"
        If File.Exists(tmp) Then
            load_posi_Form()

            ' Val turns each stored text into a number and gives 0 when the text does not start
            ' with digits.
            Me.Top = Val(Form24_Top)
            Me.Left = Val(Form24_Left)
            Me.Height = Val(Form24_Height)
            Me.Width = Val(Form24_Width)
        End If

        ' With any flag value other than 1 or 2, no file is read and the title is left unchanged.
        If DateTime_disp_flag = 1 Then
            fileName3 = strPath & "hdb_Date_time_error.csv"
            Me.Text = " " & fileName3

            disp_error_file_sub()

        ElseIf DateTime_disp_flag = 2 Then
            fileName3 = strPath & "Archive_csv_Date_time_error.csv"
            Me.Text = " " & fileName3

            disp_error_file_sub()
        End If
    End Sub
    ''' <summary>
    ''' Reads the file named by the shared fileName3, which the caller sets first. Any failure, such
    ''' as a missing file, is shown in a message box and leaves the text box empty.
    ''' </summary>
    Private Sub disp_error_file_sub()

        TextBox1.Clear()

        '日時異常ファイルの表示
        Try
            'Shift JISで読み込む
            Using sr As New StreamReader(fileName3, System.Text.Encoding.Default)
                ' The file's byte length is only a starting capacity for the builder.
                Dim text As New StringBuilder(CInt(New System.IO.FileInfo(fileName3).Length))

                '末尾まで繰り返す
                While sr.Peek <> -1

                    'ファイルを一行ずつ読み込む
                    text.Append(sr.ReadLine() & vbCrLf)
                End While
                ' ReadLine drops line endings, so each line gets vbCrLf again, including the last.
                TextBox1.Text = text.ToString()

                ' Putting the caret at the end shows the newest rows.
                TextBox1.Select(TextBox1.Text.Length, 0)
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A key may appear anywhere in a line, and removing it leaves the rest as the value. A later
    ''' matching line overwrites an earlier one.
    ''' </summary>
    Private Sub load_posi_Form()
        Dim FileName As String
        FileName = strPath & "ini\Form24_posi.ini"
        Dim sr As New StreamReader(FileName, System.Text.Encoding.Default)

        'ストリームの末尾まで繰り返す
        Do While sr.Peek() <> -1
            'ファイルを読み込む
            ttmp = sr.ReadLine()

            '変数へ読み込み
            If InStr(ttmp, "Form24_Top=") > 0 Then
                Form24_Top = Replace(ttmp, "Form24_Top=", "")
            End If
            If InStr(ttmp, "Form24_Left=") > 0 Then
                Form24_Left = Replace(ttmp, "Form24_Left=", "")
            End If
            If InStr(ttmp, "Form24_Height=") > 0 Then
                Form24_Height = Replace(ttmp, "Form24_Height=", "")
            End If
            If InStr(ttmp, "Form24_Width=") > 0 Then
                Form24_Width = Replace(ttmp, "Form24_Width=", "")
            End If
        Loop
        'ファイルを閉じる
        sr.Close()
    End Sub
    ''' <summary>
    ''' The integer properties become text when assigned to the String fields.
    ''' </summary>
    Private Sub save_posi_Form()
        Form24_Top = Me.Top
        Form24_Left = Me.Left
        Form24_Height = Me.Height
        Form24_Width = Me.Width

        fileName5 = strPath & "ini\Form24_posi.ini"

        '書き込むファイルが既に存在している場合は、上書きする
        FileOpen(fileNo5, fileName5, OpenMode.Output, OpenAccess.Default, OpenShare.Default)

        PrintLine(fileNo5, "Form24_Top=" & Form24_Top)
        PrintLine(fileNo5, "Form24_Left=" & Form24_Left)
        PrintLine(fileNo5, "Form24_Height=" & Form24_Height)
        PrintLine(fileNo5, "Form24_Width=" & Form24_Width)
        FileClose(fileNo5)
    End Sub

    Private Sub Form25_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        save_posi_Form()

        Me.Hide()
    End Sub

    Private Sub Form25_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        With TextBox1
            ' The fixed margins keep the text box inside the borders. For example, a 500 by 400
            ' window gives a 470 by 320 box.
            .Width = Me.Width - 30
            .Height = Me.Height - 80
        End With
    End Sub
End Class
