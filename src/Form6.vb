Imports System.IO
Imports System.Text

''' <summary>
''' 設定: the settings and the eQSL accounts. It writes eQSL2Thw.ini (ini_write), LogIn_ID_1.ini
''' (ID:Password:Rmks1|Rmks2|no_use:hdb path, one line per account, up to 20), LogIn_ID_2.ini
''' (line n = the sub callsign of account n) and ini\Form6_posi.ini.
''' </summary>
Public Class Form6
    ''' <summary>
    ''' Form6_Load fills these four strings through load_posi_Form and turns them into numbers with
    ''' Val; save_posi_Form writes the same four keys back.
    ''' </summary>
    Dim Form6_Top, Form6_Left, Form6_Height, Form6_Width As String
    ''' <summary>
    ''' account_lines, sub_call_lines and ListBox1 run in parallel, so index n in each refers to the
    ''' same account; every add, replace and remove changes them together.
    ''' </summary>
    Dim account_lines As New List(Of String)
    Dim sub_call_lines As New List(Of String)

    Private Sub Form6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tmp = strPath & "ini\Form6_posi.ini"
        If File.Exists(tmp) Then
            load_posi_Form()
            Me.Top = Val(Form6_Top)
            Me.Left = Val(Form6_Left)
            Me.Height = Val(Form6_Height)
            Me.Width = Val(Form6_Width)
        End If
        ComboBox1.Items.AddRange(New String() {"Rmks1", "Rmks2", "no_use"})
        ' Index 2 selects "no_use", so a new account gets that remark field until the user picks
        ' another.
        ComboBox1.SelectedIndex = 2
        ComboBox2.Items.AddRange(New String() {"https://www.eqsl.cc/qslcard/login.cfm", "https://www.eqsl.cc/qslcard/index.cfm"})
        ' A stored URL containing "/index.cfm" selects the second entry; any other value,
        ' including an empty one, selects login.cfm. Button5 applies the same test to set
        ' LogIn_URL_fp to 2 or 1.
        ComboBox2.SelectedIndex = If(InStr(LogIn_URL, "/index.cfm") > 0, 1, 0)

        CheckBox1.Checked = (htm_jpg_save_forder_betu = "yes")
        TextBox6.Text = htm_jpg_save_forder
        CheckBox2.Checked = (ja_check_Remove_slash_from_callsign = "yes")
        ' An empty stored tolerance is shown as 15, so saving without editing it writes 15.
        TextBox7.Text = If(Allowable_range_of_time_error = "", "15", Allowable_range_of_time_error)
        ' This flag is compared with "Yes" (capital Y), unlike the two "yes" flags above, and
        ' Button5 writes back the same spelling.
        CheckBox3.Checked = (set_mode_MFSK_flag = "Yes")
        TextBox8.Text = set_mode_MFSK_str

        If File.Exists(strPath & "LogIn_ID_1.ini") Then
            For Each line As String In File.ReadAllLines(strPath & "LogIn_ID_1.ini", Encoding.Default)
                ' Blank lines are skipped so they don't become empty entries in the list.
                If Trim(line) <> "" Then account_lines.Add(line)
            Next
        End If
        If File.Exists(strPath & "LogIn_ID_2.ini") Then
            sub_call_lines.AddRange(File.ReadAllLines(strPath & "LogIn_ID_2.ini", Encoding.Default))
        End If
        ' Padding gives every account a sub callsign entry; for example, 3 accounts and a 1-line
        ' LogIn_ID_2.ini gain two "" entries, while surplus lines are kept.
        While sub_call_lines.Count < account_lines.Count
            sub_call_lines.Add("")
        End While
        For Each line As String In account_lines
            ' The list shows only the ID, the text before the first colon.
            ListBox1.Items.Add(line.Split(":"c)(0))
        Next
    End Sub

    '' ==== 一覧で選んだ ID を入力欄に表示する ====
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim n As Integer = ListBox1.SelectedIndex
        If n < 0 Then Exit Sub
        ' The code expects at least four colon-separated fields, which Button1 always writes.
        Dim p() As String = account_lines(n).Split(":"c)
        TextBox1.Text = p(0)
        TextBox2.Text = p(1)
        ComboBox1.Text = p(2)
        ' The hdb path may itself contain colons, so all fields from the fourth on are joined
        ' again; "AB:pw:no_use:C:\x.hdb" splits into 5 parts, and joining p(3) and p(4) gives
        ' "C:\x.hdb".
        TextBox3.Text = String.Join(":", p, 3, p.Length - 3)
        TextBox4.Text = sub_call_lines(n)
    End Sub

    '' ==== 入力欄の ID を一覧に追加する（同じ ID は置き換える） ====
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim id As String = Trim(TextBox1.Text)
        If id = "" Or Trim(TextBox2.Text) = "" Or Trim(TextBox3.Text) = "" Then
            MessageBox.Show("ID、Password、Hamlog.hdb を入力して下さい。")
            Exit Sub
        End If
        Dim line As String = id & ":" & Trim(TextBox2.Text) & ":" & ComboBox1.Text & ":" & Trim(TextBox3.Text)
        ' IndexOf matches the listed ID by exact string equality, so an ID that differs only in
        ' case is added as a new account.
        Dim n As Integer = ListBox1.Items.IndexOf(id)
        If n >= 0 Then
            account_lines(n) = line
            sub_call_lines(n) = Trim(TextBox4.Text)
        ElseIf account_lines.Count < 20 Then
            account_lines.Add(line)
            sub_call_lines.Add(Trim(TextBox4.Text))
            ListBox1.Items.Add(id)
        Else
            MessageBox.Show("登録できる ID は 20 までです。")
        End If
    End Sub

    '' ==== 一覧で選んだ ID を削除する ====
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim n As Integer = ListBox1.SelectedIndex
        If n < 0 Then Exit Sub
        account_lines.RemoveAt(n)
        sub_call_lines.RemoveAt(n)
        ' Both lists shrink before the list box, so a SelectedIndexChanged raised by this removal
        ' reads entries that already line up.
        ListBox1.Items.RemoveAt(n)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        OpenFileDialog1.Filter = "Hamlog.hdb|*.hdb|All|*.*"
        If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then TextBox3.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then TextBox6.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    '' ========== 保存 ボタン =========================
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If account_lines.Count = 0 Then
            MessageBox.Show("ID を追加してから保存して下さい。")
            Exit Sub
        End If
        htm_jpg_save_forder_betu = If(CheckBox1.Checked, "yes", "")
        htm_jpg_save_forder = Trim(TextBox6.Text)
        ' Every path is built as strPath_set & login_ID_ & "\…", so the folder ends with "\".
        If htm_jpg_save_forder <> "" And Not htm_jpg_save_forder.EndsWith("\") Then htm_jpg_save_forder &= "\"
        ja_check_Remove_slash_from_callsign = If(CheckBox2.Checked, "yes", "")
        Allowable_range_of_time_error = Trim(TextBox7.Text)
        set_mode_MFSK_flag = If(CheckBox3.Checked, "Yes", "")
        set_mode_MFSK_str = Trim(TextBox8.Text)
        LogIn_URL = ComboBox2.Text
        LogIn_URL_fp = If(InStr(LogIn_URL, "/index.cfm") > 0, 2, 1)
        ' ini_write runs after every global above has been assigned, so it saves the new values.
        ini_write()
        ffp1 = 1                                              ' Form6_Config の書込完了フラグ

        ' Writing both parallel lists keeps line n of LogIn_ID_2.ini as the sub callsign of
        ' account n in LogIn_ID_1.ini.
        File.WriteAllLines(strPath & "LogIn_ID_1.ini", account_lines, Encoding.Default)
        File.WriteAllLines(strPath & "LogIn_ID_2.ini", sub_call_lines, Encoding.Default)
        ffp2 = 1                                              ' Form6_LogIn_ID_Password の複数ID書込
        save_posi_Form()

        ' The settings are read back from disk, and Form1 reloads them, so the main form runs on
        ' what was just saved.
        ini_read()
        Form1.Form1_Load_sub()
        Label1.Text = "保 存 終 了"
    End Sub

    '' ========== 戻る ボタン =========================
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub load_posi_Form()
        Dim sr As New StreamReader(strPath & "ini\Form6_posi.ini", Encoding.Default)
        ' Every line is checked for all four keys; if a key appears twice, the later line wins.
        Do While sr.Peek() <> -1
            ttmp = sr.ReadLine()
            If InStr(ttmp, "Form6_Top=") > 0 Then Form6_Top = Replace(ttmp, "Form6_Top=", "")
            If InStr(ttmp, "Form6_Left=") > 0 Then Form6_Left = Replace(ttmp, "Form6_Left=", "")
            If InStr(ttmp, "Form6_Height=") > 0 Then Form6_Height = Replace(ttmp, "Form6_Height=", "")
            If InStr(ttmp, "Form6_Width=") > 0 Then Form6_Width = Replace(ttmp, "Form6_Width=", "")
        Loop
        sr.Close()
    End Sub

    Private Sub save_posi_Form()
        ' The current position and size are written here so the next Form6_Load can restore them.
        File.WriteAllLines(strPath & "ini\Form6_posi.ini", New String() {"Form6_Top=" & Me.Top, "Form6_Left=" & Me.Left, "Form6_Height=" & Me.Height, "Form6_Width=" & Me.Width}, Encoding.Default)
    End Sub
End Class
