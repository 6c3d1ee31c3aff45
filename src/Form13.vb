' Loads a per-login check text file into an editable text box, choosing the file by the shared
' call_form_flag (2 or 4), and keeps window bounds in an ini file read on load and written by the
' Back menu. Save writes the edited text back over the check file. It then rereads that file to
' rebuild a memo file that holds only the lines whose fourth '#'-separated field is filled. Save
' relies on the shared fileName that Load sets, since that is the path it overwrites.
Imports System.IO

Public Class Form13

    Dim Form13_Top As String
    Dim Form13_Left As String
    Dim Form13_Height As String
    Dim Form13_Width As String
    Dim Form13_disp_flag As Integer = 0

    Private Sub Form13_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '位置などの取得
        If File.Exists(strPath & "ini\Form13_posi.ini") Then
            Call load_posi_Form()
            Me.Top = Val(Form13_Top)
            Me.Left = Val(Form13_Left)
            Me.Height = Val(Form13_Height)
            Me.Width = Val(Form13_Width)
            Form13_disp_flag = 1
        End If

        If call_form_flag = 2 Then
            Me.Text = " " & login_ID & " :   Match_NG_Archive_csv2_Check.txt   Form13"
            fileName = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check.txt"
        ElseIf call_form_flag = 4 Then
            Me.Text = " " & login_ID & " :   Match_NG_Archive_csv4_Check.txt   Form13"
            fileName = strPath_set & login_ID_ & "\Form4\Match_NG_Archive_csv4_Check.txt"
        End If

        Call read_text_sub_2()

        TextBox1.SelectionStart = 0

        ' KeyPreview lets the form receive key events before the text box does.
        KeyPreview = True

    End Sub


    ''' <summary>
    ''' Reads the whole file in one call, keeping its own line endings as they are.
    ''' </summary>
    Private Sub read_text_sub_1()
        Dim sr As StreamReader
        TextBox1.Clear()
        sr = New System.IO.StreamReader(fileName, System.Text.Encoding.Default)
        TextBox1.Text = sr.ReadToEnd()
        sr.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the text line by line with vbNewLine after each line, so the box always ends with a
    ''' line break even if the file did not. The builder's starting capacity is the file's length in
    ''' bytes.
    ''' </summary>
    Private Sub read_text_sub_2()
        TextBox1.Clear()
        Using reader As New StreamReader(fileName, System.Text.Encoding.Default)
            Dim sb As New System.Text.StringBuilder(CInt(New System.IO.FileInfo(fileName).Length))
            Do While reader.Peek() <> -1
                sb.Append(reader.ReadLine & vbNewLine)
            Loop
            TextBox1.Text = sb.ToString
        End Using
    End Sub
    
    Private Sub load_posi_Form()
        Dim tmpfilename As String

        tmpfilename = strPath & "ini\Form13_posi.ini"

        Dim objCsv As New StreamReader(tmpfilename, System.Text.Encoding.Default)

        Do While objCsv.Peek() <> -1
            ttmp = objCsv.ReadLine()
            If InStr(ttmp, "Form13_Top=") > 0 Then
                Form13_Top = Replace(ttmp, "Form13_Top=", "")
            End If
            If InStr(ttmp, "Form13_Left=") > 0 Then
                Form13_Left = Replace(ttmp, "Form13_Left=", "")
            End If
            If InStr(ttmp, "Form13_Height=") > 0 Then
                Form13_Height = Replace(ttmp, "Form13_Height=", "")
            End If
            If InStr(ttmp, "Form13_Width=") > 0 Then
                Form13_Width = Replace(ttmp, "Form13_Width=", "")
            End If
        Loop
        objCsv.Close()
    End Sub

    Private Sub save_posi_Form()
        Form13_Top = Me.Top
        Form13_Left = Me.Left
        Form13_Height = Me.Height
        Form13_Width = Me.Width
        Form13_disp_flag = 0

        fileName5 = strPath & "ini\Form13_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form13_Top=" & Form13_Top)
        PrintLine(fileNo5, "Form13_Left=" & Form13_Left)
        PrintLine(fileNo5, "Form13_Height=" & Form13_Height)
        PrintLine(fileNo5, "Form13_Width=" & Form13_Width)
        FileClose(fileNo5)
    End Sub

    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        Call save_posi_Form()
        Me.Close()
    End Sub

    Private Sub Form13_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        With TextBox1
            '幅を指定
            .Width = Me.Width - 40
            ' 高さを指定
            .Height = Me.Height - 90
        End With

    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click

        ' fileName1 names the same check file as fileName, and fileName2 the memo beside it. With
        ' any other flag, both keep the values they held before.
        If (call_form_flag = 2) Then
            fileName1 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check.txt"
            fileName2 = strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check_Memo.txt"
        ElseIf (call_form_flag = 4) Then
            fileName1 = strPath_set & login_ID_ & "\Form4\Match_NG_Archive_csv4_Check.txt"
            fileName2 = strPath_set & login_ID_ & "\Form4\Match_NG_Archive_csv4_Check_Memo.txt"
        End If
        ' Nothing is written unless both the check file and fileName1 already exist.
        If File.Exists(fileName) = False Then
            Exit Sub
        End If
        If File.Exists(fileName1) = False Then
            Exit Sub
        End If
        Dim tmp As String = TextBox1.Text
        ' False means overwrite, so the file holds exactly the edited text. This happens before
        ' the read below, so the memo reflects the edits.
        Dim writer As New StreamWriter(fileName, False, System.Text.Encoding.Default)
        writer.Write(tmp)
        writer.Close()

        'Delete or Copy
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        ' fp counts the lines copied to the memo, which the output open above has just emptied.
        fp = 0
        Using fs As New StreamReader(fileName1, System.Text.Encoding.Default)
          Try

            ' The first line is read and dropped, so a header line is never copied.
            ttmp = fs.ReadLine()
            Do While fs.Peek() <> -1
                ttmp = fs.ReadLine()
                ' Splitting on '#' makes array(3) the fourth field. The line "a#b#c#note" is
                ' copied, while "a#b#c#" or "a#b" gives an empty field and is skipped.
                If InStr(ttmp, "#") > 0 Then
                    Dim delimStr As String() = {"#"}
                    Dim array As String() = ttmp.Split(delimStr, StringSplitOptions.None)
                    ttmp12 = If(array.Length > 3, array(3), "")
                    If Trim(ttmp12) <> "" Then
                        PrintLine(fileNo2, ttmp)
                        fp = fp + 1
                    End If
                End If
            Loop
            fs.Close()
          Finally
            ' Closing in Finally releases the memo's file number even if reading throws.
            FileClose(fileNo2)
          End Try

            ' When no line was copied, the empty memo file is deleted rather than kept.
            If fp = 0 Then
                If (call_form_flag = 2) Then
                    Dim fi As New System.IO.FileInfo(strPath_set & login_ID_ & "\Match_NG_Archive_csv2_Check_Memo.txt")
                    fi.Delete()
                ElseIf (call_form_flag = 4) Then
                    Dim fi As New System.IO.FileInfo(strPath_set & login_ID_ & "\Form4\Match_NG_Archive_csv4_Check_Memo.txt")
                    fi.Delete()
                End If
            End If
        End Using

    End Sub
End Class
