' Shows the user's archive CSV, whose path is built from strPath and my_id_call, in a text box,
' and keeps the window's geometry in Form26_posi.ini. Load restores the saved position and size
' when the ini exists, then reads the whole file into TextBox1. The Back menu item saves the
' geometry and hides the form, and Resize keeps the text box fitted to the window.
Imports System.IO
Imports System.Text

Public Class Form26
    Dim Form26_Top As String
    Dim Form26_Left As String
    Dim Form26_Height As String
    Dim Form26_Width As String

    Private Sub Form26_Load(sender As Object, e As EventArgs) Handles Me.Load

        '前回のwindows位置を復元　＆　ウィンドウサイズ復元
        tmp = strPath & "ini\Form26_posi.ini"
        If File.Exists(tmp) Then
            load_posi_Form()

            ' Val gives 0 for text that is not numeric.
            Me.Top = Val(Form26_Top)
            Me.Left = Val(Form26_Left)
            Me.Height = Val(Form26_Height)
            Me.Width = Val(Form26_Width)
        End If

        ' For example, a my_id_call of ABC gives strPath & "ABC\Archive\ABC_Archive.csv".
        fileName3 = strPath & my_id_call & "\Archive\" & my_id_call & "_Archive.csv"
        Me.Text = " " & fileName3

        TextBox1.Clear()

        'Archivecsvファイルの表示
        Try
            'Shift JISで読み込む
            Using sr As New StreamReader(fileName3, System.Text.Encoding.Default)
                ' The byte length sets only the starting capacity of the builder.
                Dim text As New StringBuilder(CInt(New System.IO.FileInfo(fileName3).Length))

                '末尾まで繰り返す
                While sr.Peek <> -1

                    'ファイルを一行ずつ読み込む
                    text.Append(sr.ReadLine() & vbCrLf)
                End While
                TextBox1.Text = text.ToString()

                TextBox1.Select(TextBox1.Text.Length, 0)
            End Using

        Catch ex As Exception
            ' On a read failure the text box stays cleared.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the four String fields from lines of the form Key=value. A line containing a key
    ''' anywhere matches, and a later match wins.
    ''' </summary>
    Private Sub load_posi_Form()
        Dim FileName As String
        FileName = strPath & "ini\Form26_posi.ini"
        Dim sr As New StreamReader(FileName, System.Text.Encoding.Default)

        'ストリームの末尾まで繰り返す
        Do While sr.Peek() <> -1
            'ファイルを読み込む
            ttmp = sr.ReadLine()

            '変数へ読み込み
            If InStr(ttmp, "Form26_Top=") > 0 Then
                Form26_Top = Replace(ttmp, "Form26_Top=", "")
            End If
            If InStr(ttmp, "Form26_Left=") > 0 Then
                Form26_Left = Replace(ttmp, "Form26_Left=", "")
            End If
            If InStr(ttmp, "Form26_Height=") > 0 Then
                Form26_Height = Replace(ttmp, "Form26_Height=", "")
            End If
            If InStr(ttmp, "Form26_Width=") > 0 Then
                Form26_Width = Replace(ttmp, "Form26_Width=", "")
            End If
        Loop
        'ファイルを閉じる
        sr.Close()
    End Sub
    Private Sub save_posi_Form()
        Form26_Top = Me.Top
        Form26_Left = Me.Left
        Form26_Height = Me.Height
        Form26_Width = Me.Width

        fileName5 = strPath & "ini\Form26_posi.ini"

        '書き込むファイルが既に存在している場合は、上書きする
        FileOpen(fileNo5, fileName5, OpenMode.Output, OpenAccess.Default, OpenShare.Default)

        PrintLine(fileNo5, "Form26_Top=" & Form26_Top)
        PrintLine(fileNo5, "Form26_Left=" & Form26_Left)
        PrintLine(fileNo5, "Form26_Height=" & Form26_Height)
        PrintLine(fileNo5, "Form26_Width=" & Form26_Width)
        FileClose(fileNo5)
    End Sub

    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        ' The geometry is saved before hiding so that the next Load can restore it.
        save_posi_Form()

        Me.Hide()
    End Sub

    Private Sub Form26_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        With TextBox1
            ' A 600 by 450 window gives a 570 by 370 text box.
            .Width = Me.Width - 30
            .Height = Me.Height - 80
        End With
    End Sub
End Class
