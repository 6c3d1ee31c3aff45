' Scans the login's jpg folder and works out a new name for each image. The new name is the part
' before the first underscore, with hyphens turned into underscores and padded with underscores to
' seven characters. It writes that plan to a CSV file, then copies the images not yet present into
' a chosen destination folder. On load the form restores its saved position and the destination
' folder; Button1 picks and stores that folder. Button2 builds the CSV and the counts, and Button3
' is enabled only after that scan because it reads the same CSV.
Imports System.IO

Public Class Form22

    ''' <summary>
    ''' These hold position values as text; Val turns them into numbers on load, so a key missing
    ''' from the file gives 0.
    ''' </summary>
    Private Form22_Top As String
    Private Form22_Left As String
    Private Form22_Height As String
    Private Form22_Width As String

    Private Sub Form22_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load 'lic　フォームを開く

        ' The position file is optional; when it is absent the designer's size and position stay.
        tmp = strPath & "ini\Form22_posi.ini"
        If (IO.File.Exists(tmp)) Then
            load_posi_Form()
            Me.Top = Val(Form22_Top)
            Me.Left = Val(Form22_Left)
            Me.Height = Val(Form22_Height)
            Me.Width = Val(Form22_Width)
        End If

        Label5.Text = ""
        Label7.Text = ""
        Label9.Text = ""
        Label10.Text = ""
        Label12.Text = ""
        Label14.Text = ""
        ' The copy button stays off until a scan has written the list file it reads.
        Button3.Enabled = False


        TextBox1.Text = strPath_set & login_ID_ & "\jpg\"
        TextBox1.Select(TextBox1.Text.Length, 0)
        ' Same folder as TextBox1; it is written as the first line of the CSV, which the copy step
        ' skips.
        jpg_org_foldar = strPath_set & login_ID_ & "\jpg\"

        fileName1 = strPath & "eQSL2Thw.ini"
        If (IO.File.Exists(fileName1)) Then
            ini_read()

            TextBox8.Text = jpg_add_space_foldar
            TextBox8.Select(TextBox8.Text.Length, 0)
            Button2.Enabled = True
        End If


    End Sub


    Private Sub load_posi_Form()
        Dim fileName As String
        fileName = strPath & "ini\Form22_posi.ini"
        Dim sr As New System.IO.StreamReader(fileName, System.Text.Encoding.Default)
        Do While (sr.Peek <> -1)
            ttmp = sr.ReadLine

            ' InStr matches the key anywhere in the line, and Replace strips it, leaving only the
            ' value text.
            If (InStr(ttmp, "Form22_Top=") > 0) Then
                Form22_Top = Replace(ttmp, "Form22_Top=", "")
            End If
            If (InStr(ttmp, "Form22_Left=") > 0) Then
                Form22_Left = Replace(ttmp, "Form22_Left=", "")
            End If
            If (InStr(ttmp, "Form22_Height=") > 0) Then
                Form22_Height = Replace(ttmp, "Form22_Height=", "")
            End If
            If (InStr(ttmp, "Form22_Width=") > 0) Then
                Form22_Width = Replace(ttmp, "Form22_Width=", "")
            End If

        Loop
        sr.Close()
    End Sub

    Private Sub save_posi_Form()

        ' The integer properties convert implicitly to strings here.
        Form22_Top = Me.Top
        Form22_Left = Me.Left
        Form22_Height = Me.Height
        Form22_Width = Me.Width

        fileName5 = strPath & "ini\Form22_posi.ini"
        ' OpenMode.Output recreates the file on every save, so only the latest four lines remain.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form22_Top=" & Form22_Top)
        PrintLine(fileNo5, "Form22_Left=" & Form22_Left)
        PrintLine(fileNo5, "Form22_Height=" & Form22_Height)
        PrintLine(fileNo5, "Form22_Width=" & Form22_Width)
        FileClose(fileNo5)

    End Sub

    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click 'lic 元の画面に戻るを選択
        save_posi_Form()   'form サイズとposiを保存
        Me.Close()  ' 　終了
    End Sub

    Private Sub Form22_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The Back menu also saves before calling Close, so that path writes the position file
        ' twice.
        save_posi_Form()   'form サイズとposiを保存
        Me.Hide()  ' 　終了
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click 'lic 処理するフォルダを選択

        Dim fbd As New FolderBrowserDialog()

        fbd.Description = "６桁未満の ｺｰﾙｻｲﾝ に半角のアンダーバーを追加した jpg の ｺﾋﾟｰ 先 ﾌｫﾙﾀﾞの指定"
        fbd.RootFolder = Environment.SpecialFolder.MyComputer
        fbd.SelectedPath = folderPath_thw

        If (fbd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then

            ' A trailing backslash lets later code join file names directly onto this folder.
            jpg_add_space_foldar = fbd.SelectedPath & "\"

            TextBox8.Text = jpg_add_space_foldar

            TextBox8.Select(TextBox8.Text.Length, 0) 'lic 文末にカーソル移動

            Button2.Enabled = True

            ini_write()

        End If

        'リソースを解放する
        fbd.Dispose()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        get_org_jpg_filename_sub()
    End Sub


    Private Sub get_org_jpg_filename_sub()

        Dim fbd As New FolderBrowserDialog()
        Dim sakuzu_foldar As String
        Dim foldar_jpg_name As String

        sakuzu_foldar = strPath_set & login_ID_ & "\jpg\"

        foldar_jpg_name = ""

        fileName4 = strPath_set & login_ID_ & "\jpg\eQSL_jpgh_list.csv"
        ' Output mode overwrites any earlier list, so each scan starts from a fresh CSV.
        FileOpen(fileNo4, fileName4, OpenMode.Output)
        PrintLine(fileNo4, jpg_org_foldar)

        jpg_org_foldar_jpg_kazu = 0
        jpg_6_keta_miman_kazu = 0
        jpg_6_keta_over_kazu = 0
        jpg_slash_ari_kazu = 0
        jpg_need_copy_kazu = 0


        If (sakuzu_foldar.Length > 1) Then
            Dim stAryFiles As String()
            stAryFiles = Directory.GetFiles(sakuzu_foldar, "*.jpg")
            For Each foldar_jpg_name In stAryFiles
                jpg_org_foldar_jpg_kazu = jpg_org_foldar_jpg_kazu + 1
                buf1 = Replace(foldar_jpg_name, jpg_org_foldar, "")

                ' Slashes are normalised so the last element after splitting is the bare file
                ' name.
                Dim pathAry As String() = Split(foldar_jpg_name.Replace("/", "\"), "\")
                fp = pathAry.GetUpperBound(0)
                tmp0 = pathAry(fp)

                ' The text before the first underscore is treated as the callsign part, e.g.
                ' "JA1ABC_2020.jpg" gives "JA1ABC". With no underscore the whole name, extension
                ' included, is taken.
                Dim nameAry As String() = Split(tmp0, "_")
                tmp2 = nameAry(0)

                jpg_name_mae = tmp2
                ' Replace removes every occurrence of the prefix, leaving the rest of the name,
                ' e.g. "_2020.jpg", or an empty string when there was no underscore.
                tmp1 = Replace(tmp0, tmp2, "")

                ' A hyphen stands in for a slash in the callsign; it becomes an underscore and the
                ' file is counted.
                If InStr(tmp2, "-") > 0 Then
                    tmp3 = Replace(tmp2, "-", "_")
                    jpg_slash_ari_kazu = jpg_slash_ari_kazu + 1
                Else
                    tmp3 = tmp2
                End If


                ' Drops an extension that stayed attached when the name had no underscore.
                Dim dotAry As String() = Split(tmp3, ".")
                tmp3 = dotAry(0)

                ' Names up to six characters are padded to exactly seven: "JA1AB" gives "JA1AB__"
                ' and "JA1ABC" gives "JA1ABC_". Every longer name falls into the next branch, so
                ' each file gets a target.
                If Len(tmp3) < 7 Then
                    jpg_name_ato = Strings.Left(tmp3 & "______", 7)
                    jpg_6_keta_miman_kazu = jpg_6_keta_miman_kazu + 1

                    ' Each row holds the rest of the name, the original prefix, the target name
                    ' and a copy flag, in that order.
                    tmp = tmp1 & "," & tmp2 & "," & jpg_name_ato

                ElseIf Len(tmp3) > 5 Then
                    jpg_name_ato = tmp3
                    jpg_6_keta_over_kazu = jpg_6_keta_over_kazu + 1

                    tmp = tmp1 & "," & tmp2 & "," & jpg_name_ato

                End If

                ' "Y" means the target already exists in the destination; "N" marks a file the
                ' copy step will process and count.
                If (IO.File.Exists(jpg_add_space_foldar & jpg_name_ato & ".jpg")) Then
                    tmp4 = "Y"
                Else
                    tmp4 = "N"
                    jpg_need_copy_kazu = jpg_need_copy_kazu + 1
                End If

                PrintLine(fileNo4, tmp & "," & tmp4)

            Next
        End If
        FileClose(fileNo4)

        Button3.Enabled = True
        Label9.Text = "調　査　終　了"

        ' Counts are right-aligned in a six-character field.
        Label10.Text = Strings.Right("      " & jpg_org_foldar_jpg_kazu.ToString, 6)
        Label5.Text = Strings.Right("      " & jpg_6_keta_miman_kazu.ToString, 6)
        Label12.Text = Strings.Right("      " & jpg_6_keta_over_kazu.ToString, 6)
        Label14.Text = Strings.Right("      " & jpg_slash_ari_kazu.ToString, 6)
        Label7.Text = Strings.Right("      " & jpg_need_copy_kazu.ToString, 6)

    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click 'lic ｊｐｇ コピー処理

        ' The bar runs from 1 to count+1, so the counter, which starts at 1 and rises once per CSV
        ' row, stays in range. The scan writes one row per jpg.
        ProgressBar1.Maximum = (jpg_org_foldar_jpg_kazu + 1)
        ProgressBar1.Minimum = 1
        ffp = 1
        Dim bBuf() As String

        fileName1 = strPath_set & login_ID_ & "\jpg\eQSL_jpgh_list.csv"
        Using sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)

            ' The first line holds the source folder, not a file row.
            tmp = sr.ReadLine()
            Do While (sr.Peek <> -1)

                tmp = sr.ReadLine()
                ProgressBar1.Value = ffp

                ' Blank lines are skipped but still advance the progress counter.
                If Trim(tmp) = "" Then
                Else

                    bBuf = tmp.Split(",")

                    buf0 = bBuf(0)
                    buf1 = bBuf(1)
                    buf2 = bBuf(2)
                    buf3 = bBuf(3)

                    If buf3 = "N" Then

                        ' The source path is rebuilt as prefix plus rest, e.g. "JA1ABC" &
                        ' "_2020.jpg".
                        tmp1 = strPath_set & login_ID_ & "\jpg\" & buf1 & buf0
                        tmp2 = jpg_add_space_foldar & buf2 & ".jpg"
                        ' Overwrite is allowed, though only rows flagged "N", missing at scan
                        ' time, reach this line.
                        File.Copy(tmp1, tmp2, True)

                    End If

                End If

                ffp = ffp + 1

            Loop

            sr.Close()

        End Using

        ' The bar goes back to its minimum once the copy is done.
        ProgressBar1.Value = 1
        Label9.Text = "コ ピ ー 処 理 終　了"

    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click 'lic help

        ' Only elements 0 to 24 are filled; they are joined with line breaks into one message box.
        Dim ttmp(30) As String

        ttmp(0) = "ｊｐｇファイルのコピー処理"
        ttmp(1) = ""
        ttmp(2) = "Hamlog のメニューの 「 オプション 」 「 設定４ 」 の"
        ttmp(3) = "「 ヒットしたらｊｐｇG画像を表示 」 がチェックされていると"
        ttmp(4) = "入力したコールサインと同名のJPEG画像ファイルや"
        ttmp(5) = "ビットマップ画像ファイルを探し、表示されます。"
        ttmp(6) = ""
        ttmp(7) = "コールサインが６桁未満の時は半角アンダーバーを追加して"
        ttmp(8) = "６桁にリネームしておく必要があります。"
        ttmp(9) = ""
        ttmp(10) = "コールサインに / が含まれる時は半角アンダーバーに置き換えて"
        ttmp(11) = "おく必要があります。"
        ttmp(12) = ""
        ttmp(13) = "eQSL2Thw.exe の 「 ｊｐｇをコピー 」では"
        ttmp(14) = ""
        ttmp(15) = "６桁未満のコールサインは半角アンダーバーを追加して６桁にします。"
        ttmp(16) = ""
        ttmp(17) = "コールサインに / が含まれる時は事前に - に置換して"
        ttmp(18) = "ありますので - を半角アンダーバーに置換します。"
        ttmp(19) = "（ ファイル名に / は使用出来ない為 ）"
        ttmp(20) = ""
        ttmp(21) = "６桁以上のコールサインのｊｐｇはそのままでコピーします。"
        ttmp(22) = ""
        ttmp(23) = "上記の処理をしてから C:\Hamlog\jpg\ にコピーします。"
        ttmp(24) = ""

        buf = ""
        For i As Integer = 0 To 24 Step 1
            buf = buf & ttmp(i) & vbCrLf
        Next

        MessageBox.Show(buf)

    End Sub

End Class
