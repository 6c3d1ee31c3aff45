' Shows three text files (an input file and the outputs without and with Japanese text) in three
' stacked text boxes, and remembers the window's position and size between sessions. On load,
' saved geometry is read from an ini file into four string fields and applied, and then each file
' is loaded. The Back menu item writes the current geometry to the same ini file before closing.
' Resize stacks the boxes so they share the window height.
Imports System.Text

Public Class Form16

    ''' <summary>
    ''' Geometry is held as text so the ini lines can be built and parsed directly, and Val converts
    ''' it back to numbers on load.
    ''' </summary>
    Dim Form16_Top As String
    Dim Form16_Left As String
    Dim Form16_Height As String
    Dim Form16_Width As String

    Private Sub Form16_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""

        If System.IO.File.Exists(strPath & "ini\Form16_posi.ini") = True Then
            Call load_posi_Form()  'Form16の位置を読込む
            ' Val yields 0 for text that is not a number, so a damaged value puts that edge or
            ' size at 0.
            Me.Top = Val(Form16_Top)
            Me.Left = Val(Form16_Left)
            Me.Height = Val(Form16_Height)
            Me.Width = Val(Form16_Width)
        End If

        Label1.Text = "入力ファイル ： " & in_fileName       'ラベル
        Label2.Text = "日本語を含まない ： " & out_nashi_fileName
        Label3.Text = "日本語  を 含 む ： " & out_ari_fileName

        ' Each box is cleared first, so a missing file shows nothing instead of old text. Files
        ' are read with the system default encoding.
        TextBox1.Clear()
        If System.IO.File.Exists(in_fileName) = True Then
            ' TextBox1に読み込むファイルを開く
            Using swIn As New System.IO.StreamReader(in_fileName, System.Text.Encoding.Default)
                ' Textboxに読み込む
                TextBox1.Text = swIn.ReadToEnd()
            End Using
            ' 末尾にカーソルを移す
            TextBox1.SelectionStart = Me.TextBox1.TextLength
        End If

        TextBox2.Clear()
        If System.IO.File.Exists(out_nashi_fileName) = True Then
            ' TextBox2に読み込むファイルを開く
            Using swIn As New System.IO.StreamReader(out_nashi_fileName, System.Text.Encoding.Default)
                ' Textboxに読み込む
                TextBox2.Text = swIn.ReadToEnd()
            End Using
            ' 末尾にカーソルを移す
            TextBox2.SelectionStart = Me.TextBox2.TextLength
        End If

        TextBox3.Clear()
        If System.IO.File.Exists(out_ari_fileName) = True Then
            ' TextBox3に読み込むファイルを開く
            Using swIn As New System.IO.StreamReader(out_ari_fileName, System.Text.Encoding.Default)
                ' Textboxに読み込む
                TextBox3.Text = swIn.ReadToEnd()
            End Using
            ' 末尾にカーソルを移す
            TextBox3.SelectionStart = Me.TextBox3.TextLength
        End If

    End Sub

    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        ' Geometry is saved only from this menu item; closing the window any other way keeps the
        ' old ini values.
        Call save_posi_Form()  'Form16の位置を保存
        Me.Close()
    End Sub

    Private Sub load_posi_Form()

        Dim filePosi As String = strPath & "ini\Form16_posi.ini"
        Dim swRead As New System.IO.StreamReader(filePosi, System.Text.Encoding.Default)


        Do While swRead.Peek() <> -1

            ttmp = swRead.ReadLine()

            ' A key can match anywhere in the line, and a later duplicate line overwrites an
            ' earlier one.
            If InStr(ttmp, "Form16_Top=") > 0 Then
                Form16_Top = Replace(ttmp, "Form16_Top=", "")
            End If

            If InStr(ttmp, "Form16_Left=") > 0 Then
                Form16_Left = Replace(ttmp, "Form16_Left=", "")
            End If

            If InStr(ttmp, "Form16_Height=") > 0 Then
                Form16_Height = Replace(ttmp, "Form16_Height=", "")
            End If

            If InStr(ttmp, "Form16_Width=") > 0 Then
                Form16_Width = Replace(ttmp, "Form16_Width=", "")
            End If

        Loop

        swRead.Close()

    End Sub

    Private Sub save_posi_Form()

        Form16_Top = Me.Top
        Form16_Left = Me.Left
        Form16_Height = Me.Height
        Form16_Width = Me.Width

        fileName5 = strPath & "ini\Form16_posi.ini"
        ' Output mode replaces the whole file with the four key=value lines that load_posi_Form
        ' parses.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form16_Top=" & Form16_Top)
        PrintLine(fileNo5, "Form16_Left=" & Form16_Left)
        PrintLine(fileNo5, "Form16_Height=" & Form16_Height)
        PrintLine(fileNo5, "Form16_Width=" & Form16_Width)
        FileClose(fileNo5)

    End Sub


    Private Sub Form16_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        Label1.Top = 35
        TextBox1.Top = 55

        ' Example: a height of 900 gives fp2 = (900 − 600) / 3 = 100, so each box is 240 high,
        ' with TextBox2 at 330 and TextBox3 at 605. Below 600, fp2 is negative and the boxes
        ' shrink under 140.
        fp = Me.Height
        fp1 = fp - 600
        fp2 = fp1 / 3

        TextBox1.Height = 140 + fp2
        TextBox2.Height = 140 + fp2
        TextBox3.Height = 140 + fp2

        TextBox1.Width = Me.Width - 50
        TextBox2.Width = Me.Width - 50
        TextBox3.Width = Me.Width - 50

        TextBox2.Top = 230 + fp2
        TextBox3.Top = 405 + fp2 + fp2

        Label2.Top = TextBox2.Top - 20
        Label3.Top = TextBox3.Top - 20

    End Sub

End Class
