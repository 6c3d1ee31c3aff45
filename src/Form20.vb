''' <summary>
''' Shows the text of Match_result.log from strPath in TextBox1, restoring the window's position and
''' size from ini\Form20_posi.ini on load and writing them back when Back is clicked. Load first
''' runs load_posi_Form to fill the four string fields, applies them, and then runs read_text_sub_2.
''' Back runs save_posi_Form, which refreshes the same fields from the window before writing them.
''' Resize keeps the text box sized to the form.
''' </summary>
Public Class Form20
    Dim Form20_Top As String
    Dim Form20_Left As String
    Dim Form20_Height As String
    Dim Form20_Width As String
    Dim Form20_disp_flag As Integer = 0

    Private Sub Form20_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----------- 位置／大きさ 読込み
        If System.IO.File.Exists(strPath & "ini\Form20_posi.ini") = True Then
            Call load_posi_Form()

            ' Val takes the leading number of each saved string, so "120" gives 120 before CInt
            ' converts it.
            Me.Top = CInt(Val(Form20_Top))
            Me.Left = CInt(Val(Form20_Left))
            Me.Height = CInt(Val(Form20_Height))
            Me.Width = CInt(Val(Form20_Width))
            Form20_disp_flag = 1
        End If

        '-------------------------------------------
        fileName = strPath & "Match_result.log"
        Me.Text = " " & fileName & "   Form20"
        ' Match_result.log must exist under strPath, where Form2 writes it, because read_text_sub_2 opens it without
        ' checking.
        read_text_sub_2()

        TextBox1.SelectionStart = 0
        Me.KeyPreview = True
    End Sub

    '---------------------------------
    ' シフトJIS形式のテキストファイル読込
    '---------------------------------
    Private Sub read_text_sub_2()
        Dim sbHtml As System.Text.StringBuilder

        TextBox1.Clear()

        Using fs As New System.IO.StreamReader( _
                    fileName, _
                    System.Text.Encoding.Default)

            ' The capacity is set from the file's byte length, so the builder rarely has to grow.
            sbHtml = New System.Text.StringBuilder( _
                        CInt(New System.IO.FileInfo( _
                        fileName).Length))

            ' ReadLine strips line endings, so vbCrLf is appended to every line, the last one
            ' included; the text therefore ends with a line break.
            While fs.Peek() <> -1
                sbHtml.Append(fs.ReadLine() & vbCrLf)
            End While

            TextBox1.Text = sbHtml.ToString()
        End Using

    End Sub
    Private Sub load_posi_Form()        '                                                 位置／大きさ 読込み
        fileName1 = strPath & "ini\Form20_posi.ini"
        Dim dataFile1 As New System.IO.StreamReader( _
        fileName1, System.Text.Encoding.Default)

        ' Every line is tested against all four keys, and a repeated key overwrites the earlier
        ' value; for example "Form20_Top=120" leaves "120".
        Do While dataFile1.Peek() <> -1
            ttmp = dataFile1.ReadLine()
            If InStr(ttmp, "Form20_Top=") > 0 Then
                Form20_Top = Replace(ttmp, "Form20_Top=", "")
            End If
            If InStr(ttmp, "Form20_Left=") > 0 Then
                Form20_Left = Replace(ttmp, "Form20_Left=", "")
            End If
            If InStr(ttmp, "Form20_Height=") > 0 Then
                Form20_Height = Replace(ttmp, "Form20_Height=", "")
            End If
            If InStr(ttmp, "Form20_Width=") > 0 Then
                Form20_Width = Replace(ttmp, "Form20_Width=", "")
            End If
        Loop
        dataFile1.Close()
    End Sub
    '
    Private Sub save_posi_Form() '                                                     位置／大きさ 保存
        Form20_Top = CStr(Me.Top)
        Form20_Left = CStr(Me.Left)
        Form20_Height = CStr(Me.Height)
        Form20_Width = CStr(Me.Width)
        Form20_disp_flag = 0

        fileName4 = strPath & "ini\Form20_posi.ini"
        ' Output mode creates or truncates the file, and the ini folder must already exist.
        FileOpen(fileNo4, fileName4, OpenMode.Output)
        PrintLine(fileNo4, "Form20_Top=" & Form20_Top)
        PrintLine(fileNo4, "Form20_Left=" & Form20_Left)
        PrintLine(fileNo4, "Form20_Height=" & Form20_Height)
        PrintLine(fileNo4, "Form20_Width=" & Form20_Width)
        FileClose(fileNo4)
    End Sub

    Private Sub Form20_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With TextBox1
            ' A 600 x 400 form gives a 560 x 310 text box.
            .Width = Me.Width - 40
            .Height = Me.Height - 90
        End With

    End Sub
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        ' Only this handler saves the position, so closing the window another way does not record
        ' it.
        save_posi_Form() '                                                               このフォームの位置／大きさを保存
        Me.Close()
    End Sub


End Class
