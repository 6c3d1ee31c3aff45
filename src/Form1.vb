' Main window of the eQSL.cc archive tool. At load it reads the saved settings and the account
' list from LogIn_ID_1.ini and LogIn_ID_2.ini, fills the account combo box, creates the
' per-account Archive, htm and jpg folders, and opens the site's login page in the embedded
' browser. Login and page scraping run as a small state machine:
' WebBrowser1_DocumentCompleted_flag is set before a navigation, and the DocumentCompleted handler
' acts on the arriving page according to that value. Most state lives in shared variables
' (login_ID, login_ID_, hamlogpath, the strPath roots, tmp and the numbered file handles), so a
' method's result often depends on which method ran before it. Menu items open modal dialog forms,
' check an .hdb log database for fields holding line breaks, pad short callsigns in saved JPG
' names, and turn downloaded InBox pages into plain text files, while progress lines go to an
' error log opened at load.
Imports System.IO
Imports System.Text
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Public Class Form1
    ''' <summary>
    ''' Target recorded by the login and logout handlers before they navigate.
    ''' </summary>
    Dim myUrl As Uri
    ''' <summary>
    ''' State code read by WebBrowser1_DocumentCompleted. 22 fills in and submits the login form, 33
    ''' inspects the page reached after login, 1, 2, 3, 4 and 6 save or parse the loaded page, 10
    ''' looks for the InBox selector link, 11 advances to 22, and 0 or 99 take no page action. Set
    ''' it before each Navigate so the next completed document is handled as intended.
    ''' </summary>
    Dim WebBrowser1_DocumentCompleted_flag As Integer
    ''' <summary>
    ''' Scratch strings shared by several methods; tmp in particular can carry a value from one
    ''' method into the next, so changing the order of calls can change what a later method reads.
    ''' </summary>
    Dim tmp, buf, buf1, buf2, buf3, buf4, buf5 As String
    Dim url, get_url, jpg_url, His_call As String
    ''' <summary>
    ''' Not read or written by the methods shown; the handlers use ComboBox1.SelectedIndex directly.
    ''' </summary>
    Dim ComboBox1_SelectedIndex As Integer
    ''' <summary>
    ''' Source URL and target path handed to URLDownloadToFile; several download methods reuse the
    ''' same variables, so their values are only meaningful right after the call that set them.
    ''' </summary>
    Dim downLoadFile As String
    Dim downLoadFile2 As String
    Dim saveFileName As String
    Dim saveFileName2 As String
    ''' <summary>
    ''' Return code of URLDownloadToFile; callers here treat 0 as success and any other value as
    ''' failure.
    ''' </summary>
    Dim ret As Integer
    Dim i, j, k As Integer
    ''' <summary>
    ''' Eleven slots, 0 to 10, holding the lines of multi-line message boxes; callers fill 0 to 9 or
    ''' 0 to 3 and join them with line breaks.
    ''' </summary>
    Dim msg_ary(10) As String
    Dim msg As String
    ''' <summary>
    ''' Saved window geometry kept as text, exactly as read from or written to ini\Form1_posi.ini,
    ''' and turned back into numbers with Val when applied.
    ''' </summary>
    Dim Form1_Top, Form1_Left, Form1_Height, Form1_Width As String
    ''' <summary>
    ''' Set to 1 once a saved position has been applied at load and back to 0 when the position is
    ''' saved on exit.
    ''' </summary>
    Dim Form1_disp_flag As Integer = 0
    ''' <summary>
    ''' Page markers gathered after login: InBox_flag and Archive_flag become 1 when the page source
    ''' contains those words, and Generation_flag becomes 4 or 5 from the home page title. Button3
    ''' resets all three before each new login attempt.
    ''' </summary>
    Dim InBox_flag As Integer = 0
    Dim Archive_flag As Integer = 0
    Dim Generation_flag As Integer = 0

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The tooltip is created here and again further down; the second instance replaces this
        ' one, so the 2, 1 and 10 second delays set here do not stay in effect.
        ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        ToolTip1.InitialDelay = 2000
        ToolTip1.ReshowDelay = 1000
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.ShowAlways = True
        WebBrowser1.ScriptErrorsSuppressed = True

        ' The working folder must exist before the error log is opened inside it; the log stays
        ' open in Output mode, written by PrintLine throughout the form, until the Exit menu item
        ' closes it.
        System.IO.Directory.CreateDirectory(strPath)
        fileName30 = strPath + "error_log.txt"
        FileOpen(fileNo30, fileName30, OpenMode.Output)
        Me.Label1.Text = ""

        ' Both site pages are kept twice, as Uri objects for Navigate and as strings for matching
        ' and saving in LogIn_URL.
        myUrl_1 = New Uri("https://www.eqsl.cc/qslcard/login.cfm")    'OK
        myUrl_2 = New Uri("https://www.eqsl.cc/qslcard/index.cfm")    'OK

        myUrl_1_ = "https://www.eqsl.cc/qslcard/login.cfm"    'OK
        myUrl_2_ = "https://www.eqsl.cc/qslcard/index.cfm"    'OK

        ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        ToolTip1.AutoPopDelay = 2000                          '２秒間表示
        ToolTip1.SetToolTip(Me.Button1, "Archive Selector Date のＱＳＯデータ数を取得します。表示迄に時間が掛かります。")
        ToolTip1.SetToolTip(Me.ComboBox1, "最初に ログインＩＤ を確定して下さい。")
        ToolTip1.SetToolTip(Me.CheckBox1, "正常終了でも error_log.txt を残します。")
        ' When this changes the box's state, CheckBox1_CheckedChanged sets error_log_txt_flag to 1
        ' so the log is kept on exit.
        Me.CheckBox1.Checked = True

        ' 作業用フォルダがない場合は作成する
        System.IO.Directory.CreateDirectory(strPath)
        System.IO.Directory.CreateDirectory(strPath + "ini\")
        ' ffp1 and ffp2 start at 0 and are raised to 1 once the configuration and the account list
        ' are confirmed; Form1_Load_sub_1 runs Form1_Load_sub only when both are 1.
        ffp1 = 0                                              ' Form6_Config の書込完了フラグ
        ffp2 = 0                                              ' Form6_LogIn_ID_Password の複数ID書込
        ' strPath_set is read here before Form1_Load_sub_2 assigns it from the settings, so this
        ' test uses whatever value it holds at this moment.
        Dim folderName As String = strPath_set + "\Continent\"
        If (System.IO.Directory.Exists(folderName)) Then
            Me.JPGBUNRUIToolStripMenuItem.Enabled = True
        Else
            Me.JPGBUNRUIToolStripMenuItem.Enabled = False
        End If

        '' ==== eQSL2Thw.ini が存在しない場合 登録様式へ ====
        fileName1 = strPath + "eQSL2Thw.ini"
        ' With no eQSL2Thw.ini the main form is hidden and the settings dialog Form6 runs modally;
        ' this branch does not call Form1_Load_sub_2, so no accounts are loaded and no page is
        ' opened from here.
        If (System.IO.File.Exists(fileName1)) = False Then
            eQSL2Thw_ini_file_flag = 0
            ' Hide keeps the form loaded while Form6 runs, and ShowDialog blocks until the dialog
            ' is closed, after which it is disposed.
            Me.Hide()
            Dim myForm6 As New Form6
            myForm6.ShowDialog(Me)
            myForm6.Dispose()
            '' ==== eQSL2Thw.ini が存在する場合 ====
        Else
            eQSL2Thw_ini_file_flag = 1

            WebBrowser1.ScriptErrorsSuppressed = True
            login_flag = 0
            ' The lines that follow log the version and folder settings in place after ini_read,
            ' and the version test compares get_ver with ver.
            ini_read()

            PrintLine(fileNo30, "eQSL2Thw.exe ver= " + ver)     ' テキストに出力する
            PrintLine(fileNo30, "       htm_jpg_save_forder= " + htm_jpg_save_forder)     ' テキストに出力する
            PrintLine(fileNo30, "       htm_jpg_save_forder_betu= " + htm_jpg_save_forder_betu)     ' テキストに出力する
            PrintLine(fileNo30, "")     ' テキストに出力する

            ' Versions are compared in whole hundredths: get_ver 0.21 and ver 0.22 give 21 < 22,
            ' so Form6_posi.ini is deleted and, when that file existed, Form6 is shown again. Both
            ' branches then continue with Form1_Load_sub_2.
            If Val(get_ver) * 10 ^ 2 < Val(ver) * 10 ^ 2 Then
                Dim in1 As String = strPath + "ini\Form6_posi.ini"
                If (System.IO.File.Exists(in1)) Then
                    Dim fi As System.IO.FileInfo = _
                       New System.IO.FileInfo(in1)
                    fi.Delete()
                    eQSL2Thw_ini_file_flag = 0
                    Me.Hide()
                    Dim myForm6 As New Form6
                    myForm6.ShowDialog(Me)
                    myForm6.Dispose()
                End If
                Form1_Load_sub_2()
            Else
                Form1_Load_sub_2()
            End If
        End If
        ' Only the control's Name property is changed; the text shown on the menu item is left as
        ' it was.
        ChangeNameJPGToolStripMenuItem.Name = "ｊｐｇのファイル名を - から _ に変更する"

    End Sub
    ''' <summary>
    ''' Second load stage. It saves the settings, restores the window geometry, normalises the login
    ''' page choice into LogIn_URL_fp, chooses the root folders for account data, and then hands
    ''' over to Form1_Load_sub, which loads the accounts.
    ''' </summary>
    Private Sub Form1_Load_sub_2()
        ini_write()     '' version up の場合を考えるとここに登録が必要     2021 06 06

        '' ==== form の位置設定あれば設定する ====
        tmp = strPath + "ini\Form1_posi.ini"
        ' Geometry is applied only when Form1_posi.ini exists; load_posi_Form fills the four text
        ' fields and Val converts each one, so a stored Form1_Width=800 sets Width to 800.
        If (System.IO.File.Exists(tmp)) Then
            load_posi_Form()
            Me.Top = Val(Form1_Top)
            Me.Left = Val(Form1_Left)
            Me.Height = Val(Form1_Height)
            Me.Width = Val(Form1_Width)
            Form1_disp_flag = 1
        End If
        ffp1 = 1    ' Form6_Config の書込完了フラグ
        myUrl_1 = New Uri("https://www.eqsl.cc/qslcard/login.cfm")    'OK
        myUrl_2 = New Uri("https://www.eqsl.cc/qslcard/index.cfm")    'OK ' どれでも良い
        myUrl_1_ = "https://www.eqsl.cc/qslcard/login.cfm"
        ' LogIn_URL_fp selects the page opened for login: 1 for login.cfm, 2 for index.cfm. An
        ' empty setting becomes login.cfm and is saved at once, a value containing either page
        ' name is reset to that page's full address, and a value naming neither page leaves
        ' LogIn_URL_fp as it was.
        myUrl_2_ = "https://www.eqsl.cc/qslcard/index.cfm"
        '' == LogIn_URL_fp の処理
        If LogIn_URL = "" Then                                    '' eQSL2Thw.ini に LogIn_URL= が無い場合
            LogIn_URL = myUrl_1_
            LogIn_URL_fp = 1
            ini_write()
        ElseIf InStr(LogIn_URL, "/login.cfm") > 0 Then
            LogIn_URL = myUrl_1_
            LogIn_URL_fp = 1
        ElseIf InStr(LogIn_URL, "/index.cfm") > 0 Then
            LogIn_URL = myUrl_2_
            LogIn_URL_fp = 2
        End If
        ' With a separate save folder selected, both strPath_set and strPath_htm_jpg point at
        ' htm_jpg_save_forder; otherwise both use the working folder strPath. Every account path
        ' below is built on one of these two roots.
        If htm_jpg_save_forder_betu = "yes" Then              '' .ini に htm_jpgを別保存が指定されてきる場合     2021 06 05
            strPath_set = htm_jpg_save_forder
            strPath_htm_jpg = strPath_set
        Else                                                 ''  htm_jpgを別保存がなし場合     2021 06 05
            strPath_set = strPath
            strPath_htm_jpg = strPath
        End If
        Form1_Load_sub()
    End Sub
    ''' <summary>
    ''' Alternative load stage. Below version 0.20 (get_ver 0.19 gives 19 &lt; 20) it deletes
    ''' eQSL2Thw.ini and LogIn_ID_1.ini and hides the form. Otherwise it requires LogIn_ID_1.ini,
    ''' opening Form6 when it is absent, and proceeds to Form1_Load_sub only when ffp1 and ffp2 are
    ''' both 1.
    ''' </summary>
    Private Sub Form1_Load_sub_1()
        '' ver 0.20 より前の ver で登録されている ini ファイルを削除する 
        '' ver 0.20 より前の ver の場合
        If Val(get_ver) * 10 ^ 2 < 20 Then
            LogIn_ID_ini_file_flag = 0
            Dim in1 As String = fileName1
            If (System.IO.File.Exists(in1)) = True Then
                Dim fi As System.IO.FileInfo = _
                   New System.IO.FileInfo(in1)
                fi.Delete()     ''  .ini 消去
            End If
            Dim in2 As String = strPath + "LogIn_ID_1.ini"
            If (System.IO.File.Exists(in2)) = True Then
                Dim fi As System.IO.FileInfo = _
                   New System.IO.FileInfo(in2)
                fi.Delete()     ''  LogIn_ID_1.ini 消去
            End If
            LogIn_ID_ini_file_flag = 0
            Me.Hide()
        Else
            '' ==== LogIn_ID_1.ini ファイルが無ければ、登録様式へ ====
            LogIn_ID_ini_file_flag = 1
            Dim infile As String = strPath + "LogIn_ID_1.ini"
            If (System.IO.File.Exists(infile)) = True Then
                ffp2 = 1    '  LogIn_ID_1.ini の書込完了フラグ 
            Else
                LogIn_ID_ini_file_flag = 0
                Me.Hide()
                Dim myForm6 As New Form6
                myForm6.ShowDialog(Me)
                myForm6.Dispose()
            End If
        End If
        '' ==== Form6_Config と Form6_LogIn_ID_Password の書込が完了していれば    ====
        '' ==== Form1_Load_sub をコールする                                        ====
        If ffp1 = 1 And ffp2 = 1 Then
            Form1_Load_sub()
        End If
    End Sub

    ''' <summary>
    ''' Loads the account list and prepares the first account. Each non-blank line of LogIn_ID_1.ini
    ''' fills the 1-based arrays login_ID_ary, login_Password_ary, idouchi_kinyu_saki_ary and
    ''' login_hamlogpath_ary and adds a combo entry, and LogIn_ID_2.ini supplies sub-callsigns by
    ''' line order. The first account then becomes current, its folders are created, buttons and
    ''' menu items are enabled from what exists on disk, and the login page is opened.
    ''' </summary>
    Sub Form1_Load_sub()
        ComboBox1.Items.Clear()
        ' rmks_ary is filled from index 1; index 0 is not set here.
        rmks_ary(1) = "Rmks1"
        rmks_ary(2) = "Rmks2"
        rmks_ary(3) = "no_use"
        fileName4 = strPath + "LogIn_ID_1.ini"
        If File.Exists(fileName4) Then
            Dim reader As New StreamReader(fileName4, Encoding.Default)
            fp = 0
            login_ID_kazu = 0
            ' login_ID_kazu counts accounts, so after the loop it equals the number of non-blank
            ' lines, and array slot n holds the values of the n-th non-blank line.
            Do While reader.Peek() <> -1
                buf = reader.ReadLine()
                If Trim(buf) = "" Then
                Else
                    Dim sAry1() As String = New String() {":"}
                    ' Each line holds ID, password, the third field, then the HamLog path: the
                    ' rest of the line after the third ":", with or without a drive colon.
                    ' "ID:PW:X:C:\Hamlog\Hamlog.hdb" gives the path "C:\Hamlog\Hamlog.hdb".
                    Dim sAry2() As String = buf.Split(sAry1, StringSplitOptions.None)    'buf を " : " で分割
                    tmp1 = Trim(sAry2(0))
                    tmp2 = Trim(sAry2(1))
                    tmp3 = Trim(sAry2(2))
                    tmp4 = String.Join(":", sAry2, 3, sAry2.Length - 3)
                    ' The combo entry uses the untrimmed first field with two leading spaces, and
                    ' combo index 0 corresponds to array slot 1; the handlers below add 1 to
                    ' SelectedIndex for that reason.
                    ComboBox1.Items.Add("  " + sAry2(0))
                    login_ID_kazu += 1
                    login_ID_ary(login_ID_kazu) = Trim(tmp1)
                    login_Password_ary(login_ID_kazu) = Trim(tmp2)
                    idouchi_kinyu_saki_ary(login_ID_kazu) = Trim(tmp3)
                    login_hamlogpath_ary(login_ID_kazu) = Trim(tmp4)

                    ' folderPath_thw is the stored path with its last segment removed after / is
                    ' treated as \: C:\Hamlog\Hamlog.hdb gives C:\Hamlog\. Replace removes every
                    ' occurrence of that file name text, and since ini_write runs for every line,
                    ' the value from the last account line is the one left in place.
                    tmp1 = login_hamlogpath_ary(login_ID_kazu)
                    Dim p As String() = Split(tmp1.Replace("/", "\"), "\")                 '区切り文字を指定する
                    fp = p.GetUpperBound(0)
                    tmp2 = p(fp)
                    folderPath_thw = Replace(tmp1, tmp2, "", 1, -1, CompareMethod.Binary)       ' jpgフォルダ配下の ＪＰＧ画像のファイル名のｺｰﾙｻｲﾝが６文字未満のフォルダ
                    ini_write()
                End If
            Loop
            reader.Close()
        End If
        fileName5 = strPath + "LogIn_ID_2.ini"
        If File.Exists(fileName5) Then
            Dim reader As New StreamReader(fileName5, Encoding.Default)
            ' Sub-callsigns are stored from slot 1 in line order, blank lines included, so line n
            ' of LogIn_ID_2.ini must belong to the account on line n of LogIn_ID_1.ini.
            fp = 1
            Do While reader.Peek() <> -1
                buf = reader.ReadLine()
                login_ID_Sub_Callsign_ary(fp) = buf
                fp += 1
            Loop
            reader.Close()
            ' The first account becomes current here, inside the LogIn_ID_2.ini branch; login_ID_
            ' swaps / for _ so a portable callsign such as A/B can be used as folder name A_B.
            ComboBox1.Text = " " + login_ID_ary(1)
            login_ID = Trim(login_ID_ary(1))
            login_ID_ = Replace(login_ID, "/", "_", 1, -1, CompareMethod.Binary)
            idousaki_Call = login_ID_Sub_Callsign_ary(1)
            ' CreateDirectory does nothing for an existing folder and creates missing parents, so
            ' repeating these calls is harmless and the account folder appears with its first
            ' subfolder.
            System.IO.Directory.CreateDirectory(strPath_set + login_ID_ + "\Archive\")                      '    ID フォルダと Archive フォルダの作成
            System.IO.Directory.CreateDirectory(strPath_set + login_ID_ + "\Archive_backup\")
            System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\htm\")                      '    ID フォルダと htm フォルダの作成
            System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\jpg\")
            System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\jpg\htm\")                   ' jpg.htm の保存先 htm フォルダの作成
            System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\jpg\htm2\")
            System.IO.Directory.CreateDirectory(strPath_set + login_ID_ + "\Archive\PaideQSLPagecfm\")

            ' jpg_new_path and the login, HamLog path and destination values are taken from slot
            ' 1, matching the account shown in the combo box.
            jpg_new_path = strPath_htm_jpg + login_ID_ + "\jpg\"
            login_Password = login_Password_ary(1)
            hamlogpath = login_hamlogpath_ary(1)
            idou_saki = idouchi_kinyu_saki_ary(1)
        End If
        ' A get_ver of 0.22 or lower (22 <= 22) triggers this migration prompt. Both answers end
        ' the application, and Yes first deletes the account's Archive folder with everything in
        ' it. Application.Exit closes the forms but returns, so the statements after this block
        ' still run before the message loop ends.
        If Val(get_ver) * 10 ^ 2 <= 22 Then
            ini_write()                                   '' version up の場合を考えるとここに登録が必要     2021 06 06
            msg_ary(0) = "ver 0.22 より前の ver では一部ファイルに不具合がある可能性があるので "
            msg_ary(1) = strPath_set + login_ID_ + "\Archive\ フォルダを削除します。"
            msg_ary(2) = ""
            msg_ary(3) = "一旦、自動終了しますので eQSL2Thw.exe を再起動して下さい。"
            msg_ary(4) = ""
            msg_ary(5) = strPath_set + login_ID_ + "\Archive\ フォルダの削除を実行しますか？"
            msg_ary(6) = ""
            msg_ary(7) = "は　い　：　フォルダの削除を実行後、自動終了します。"
            msg_ary(8) = ""
            msg_ary(9) = "いいえ　：　フォルダはそのまま残し、自動終了します。手動で削除後に eQSL2Thw.exe を再起動して下さい。"
            ' msg is rebuilt from empty here: ten lines, each followed by a line break, the Yes
            ' and No meanings last.
            msg = ""
            For i As Integer = 0 To 9
                msg = msg & msg_ary(i) & vbCrLf
            Next
            tmp = strPath_set + login_ID_ + "\Archive\"
            Dim result As DialogResult = _
            MessageBox.Show(msg, _
                        "質  問", _
                        MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
            If result = DialogResult.Yes Then
                System.IO.Directory.Delete(strPath_set + login_ID_ + "\Archive\", True)
                Application.Exit()                            ' アプリケーションの終了
            Else
                Application.Exit()                            ' アプリケーションの終了
            End If
        End If

        Label1.Text = ""                                  ' 処理状態表示
        ' Button5, the matching button, is enabled when the first account's Archive CSV exists;
        ' nothing here disables it otherwise.
        tmp = strPath_set + login_ID_ary(1) + "\Archive\" + login_ID_ary(1) + "_Archive.csv"
        If (System.IO.File.Exists(tmp)) Then
            Button5.Enabled = True                        ' 照合ボタン
        End If
        ' Button1 follows login_flag, which the page handler sets to 1 after a page shows a
        ' successful login.
        If login_flag = 1 Then
            Button1.Enabled = True                        '    処理
        Else
            Button1.Enabled = False                       '    処理
        End If
        ' The .hdb check menu item is usable only when the current HamLog path points at an
        ' existing file.
        If (System.IO.File.Exists(hamlogpath)) Then
            Me.CheckhdbToolStripMenuItem.Enabled = True
        Else
            Me.CheckhdbToolStripMenuItem.Enabled = False
        End If

        buf = strPath_htm_jpg + login_ID_ + "\jpg\"                 ' jpgフォルダ有り
        ' GetAllFiles_1st sets jpg_rec_count to 1 when the account's jpg folder holds at least one
        ' .jpg name; the image display item is then enabled only if the Archive CSV also exists,
        ' and is left unchanged when no image is found.
        GetAllFiles_1st(strPath_htm_jpg + login_ID_ + "\jpg\")        ' jpgフォルダ有り

        If jpg_rec_count > 0 Then
            If (System.IO.File.Exists(strPath_set + login_ID_ + "\Archive\" + login_ID_ + "_Archive.csv")) Then
                DispJPGToolStripMenuItem.Enabled = True     ' 画像表示
            Else
                DispJPGToolStripMenuItem.Enabled = False    ' 画像表示
            End If
        End If
        CheckBox1.Checked = True
        CheckBox1.ForeColor = Color.Brown
        error_log_txt_flag = 1

        ' With the flag at 0 the first completed page falls through the Select Case, so this
        ' navigation only displays the page; entering the credentials starts from Button3.
        WebBrowser1_DocumentCompleted_flag = 0
        If LogIn_URL_fp = 1 Then
            WebBrowser1.Navigate(myUrl_1)                                                    'OK
        ElseIf LogIn_URL_fp = 2 Then
            WebBrowser1.Navigate(myUrl_2)                                                    'OK
        End If
        ' ** fp1 を算出
        Dim s As String() = New String() {"\"}
        ' Hamlog_hdb_str keeps the text before the first dot of the last \-separated segment:
        ' C:\Hamlog\Hamlog.hdb gives Hamlog. Unlike folderPath_thw, / is not treated as a
        ' separator here.
        Dim x As String() = hamlogpath.Split(s, StringSplitOptions.None)    'hamlogpath を " \ " で分割
        fp1 = x.GetUpperBound(0)
        tmp1 = x(fp1)                                          'Hamlog.hdb
        Dim bh1 As String() = New String() {"."}
        Dim bh3 As String() = tmp1.Split(bh1, StringSplitOptions.None)
        Hamlog_hdb_str = bh3(0)                                   'Hamlog
        Me.Text = " eQSL2Thw.exe ｖｅｒ " _
                      + disp_ver _
                      + "     " _
                      + login_ID_ary(1) _
                      + "     Form1    ログイン・ＩＤを変更する時は一度終了させる事。" _
                      + Space(60) _
                      + "@EVVOTEC"
    End Sub
    ''' <summary>
    ''' Sets jpg_rec_count to 1 and stops at the first file whose name contains .jpg, compared
    ''' case-sensitively, and leaves it 0 when none matches. The folder must exist, because
    ''' Directory.GetFiles throws DirectoryNotFoundException otherwise.
    ''' </summary>
    Private Sub GetAllFiles_1st(ByVal sourDirectory As String)
        PrintLine(fileNo30, "       Private Sub GetAllFiles_1st()")     ' テキストに出力する
        '   指定されたフォルダ内にあるファイル数が 1 以上有るか否かの判定
        jpg_rec_count = 0            ' ファイル数を求める（初期化）  
        Dim strArr_file As String() = Directory.GetFiles(sourDirectory)

        ' The trailing backslash is added after the listing, so it affects only the names rebuilt
        ' inside the loop.
        With sourDirectory
            If Not (.EndsWith("\")) Then
                sourDirectory = sourDirectory + "\"
            End If
        End With

        For Each File As String In strArr_file
            tmp = sourDirectory + Path.GetFileName(File)
            If InStr(tmp, ".jpg") > 0 Then
                jpg_rec_count = 1         ' ファイルが１個以上あればフラグを１にする
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads ini\Form1_posi.ini line by line; a line containing a key has that key text removed and
    ''' the remainder stored, so Form1_Top=120 yields 120. The caller checks that the file exists
    ''' before calling.
    ''' </summary>
    Private Sub load_posi_Form()
        Dim in1 As String = strPath + "ini\Form1_posi.ini"
        Dim reader As New StreamReader(in1, Encoding.Default)
        Do While reader.Peek() <> -1
            ttmp = reader.ReadLine()
            If InStr(ttmp, "Form1_Top=", CompareMethod.Binary) > 0 Then
                Form1_Top = Replace(ttmp, "Form1_Top=", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(ttmp, "Form1_Left=", CompareMethod.Binary) > 0 Then
                Form1_Left = Replace(ttmp, "Form1_Left=", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(ttmp, "Form1_Height=", CompareMethod.Binary) > 0 Then
                Form1_Height = Replace(ttmp, "Form1_Height=", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(ttmp, "Form1_Width=", CompareMethod.Binary) > 0 Then
                Form1_Width = Replace(ttmp, "Form1_Width=", "", 1, -1, CompareMethod.Binary)
            End If
        Loop
        reader.Close()
    End Sub
    ''' <summary>
    ''' Writes the current geometry as four key=value lines that load_posi_Form reads back; Output
    ''' mode recreates the file on each save. Assigning Me.Top to a string field converts the number
    ''' to text, so 120 is written as Form1_Top=120.
    ''' </summary>
    Private Sub save_posi_Form()
        Form1_Top = Me.Top()
        Form1_Left = Me.Left()
        Form1_Height = Me.Height()
        Form1_Width = Me.Width()
        Form1_disp_flag = 0

        '' ファイルが存在しない場合は新規作成、存在する場合は上書き
        fileName5 = strPath + "ini\Form1_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)

        PrintLine(fileNo5, "Form1_Top=" + Form1_Top)
        PrintLine(fileNo5, "Form1_Left=" + Form1_Left)
        PrintLine(fileNo5, "Form1_Height=" + Form1_Height)
        PrintLine(fileNo5, "Form1_Width=" + Form1_Width)

        FileClose(fileNo5)
    End Sub

    '' ========== ログイン ＩＤ選択ボタン =========================
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Starts a login for the account chosen in the combo box. The account's values are copied
        ' from slot SelectedIndex + 1, its folders are created, and the flag is set to 22 before
        ' navigating so DocumentCompleted fills in and submits the form.
        PrintLine(fileNo30, "   Private Sub Button3_Click()_LogIn")     ' テキストに出力する
        Me.Label1.Text = ""
        InBox_flag = 0
        Archive_flag = 0
        Generation_flag = 0
        ' An index of -1 or 0 both end up as 0, so the first account is used when nothing is
        ' chosen.
        If Me.ComboBox1.SelectedIndex > 0 Then
        Else
            Me.ComboBox1.SelectedIndex = 0
        End If
        WebBrowser1_DocumentCompleted_flag = 0
        WebBrowser1.ScriptErrorsSuppressed = True

        login_ID = Trim(login_ID_ary(Me.ComboBox1.SelectedIndex + 1))
        login_Password = login_Password_ary(Me.ComboBox1.SelectedIndex + 1)                  ' ログインパスワード
        idou_saki = idouchi_kinyu_saki_ary(Me.ComboBox1.SelectedIndex + 1)                   ' 送金先
        hamlogpath = login_hamlogpath_ary(Me.ComboBox1.SelectedIndex + 1)                    ' HamLog.hdb
        idousaki_Call = login_ID_Sub_Callsign_ary(Me.ComboBox1.SelectedIndex + 1)
        login_ID_ = Replace(login_ID, "/", "_", 1, -1, CompareMethod.Binary)
        PrintLine(fileNo30, "           login_ID_ : " + login_ID_)     ' テキストに出力する
        System.IO.Directory.CreateDirectory(strPath_set + login_ID_ + "\Archive\")                      'ID フォルダと Archive フォルダの作成
        System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\htm\")                      'ID フォルダと htm フォルダの作成
        System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\jpg\")                      'ID フォルダと jpg フォルダの作成
        System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\jpg\htm\")
        System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\jpg\htm2\")
        Me.Button3.Enabled = True        'log in
        Me.Button5.Enabled = True        'Button5照合処理
        Me.Text = " eQSL2Thw.exe ver " _
                      + ver _
                      + "     " _
                      + login_ID _
                      + "     Form1       ログイン・ＩＤを変更する時は一度終了させる事。" _
                      + Space(20) _
                      + "@EVVOTEC"
        Me.Refresh()
        With WebBrowser1
            .ScriptErrorsSuppressed = True
            ' The flag must be 22 before Navigate; with another value left over, the arriving page
            ' would be handled by a different case and no credentials would be entered.
            WebBrowser1_DocumentCompleted_flag = 22
            myUrl = New Uri("https://www.eqsl.cc/qslcard/login.cfm")    'OK
            If LogIn_URL_fp = 1 Then
                WebBrowser1.Navigate(myUrl_1)                                                    'OK
            ElseIf LogIn_URL_fp = 2 Then
                WebBrowser1.Navigate(myUrl_2)                                                    'OK
            End If
            .Refresh()
        End With
    End Sub

    '' ========== Archive処理　ボタン =========================
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Runs Form21 and then Form3 as modal dialogs, in that order; the second opens only after
        ' the first has been closed and disposed.
        PrintLine(fileNo30, "")     ' テキストに出力する
        PrintLine(fileNo30, "Private Sub Button1_Click()")     ' テキストに出力する
        Me.Label1.Text = ""
        Dim Button1_Click_Form As New Form21
        Button1_Click_Form.ShowDialog(Me)
        Button1_Click_Form.Dispose()
        Dim Form3_Conf As New Form3
        Form3_Conf.ShowDialog(Me)
        Form3_Conf.Dispose()
    End Sub

    '' ========== logOut ボタン =========================
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Logout sets the flag to 99, a case that takes no action, so the logout page is only
        ' displayed; the login and Archive buttons stay disabled until a combo selection or a
        ' successful login page enables them again.
        Me.Label1.Text = ""
        myUrl = New Uri("https://www.eqsl.cc/qslcard/logout.cfm")
        WebBrowser1_DocumentCompleted_flag = 99
        WebBrowser1.Url = myUrl
        Me.Button3.Enabled = False        'log in
        Me.Button1.Enabled = False        'Archive
    End Sub
    '' ========== 言語表示確認 =========================
    Private Sub get_lang_sub()
        ' Downloads the profile page to tmp.htm in the account folder and scans it with quotes
        ' removed. A selected English option ends the scan silently, a selected Japanese option
        ' asks the user to switch to English, and a non-zero download result skips the scan.
        saveFileName = strPath_htm_jpg + login_ID_ + "\tmp.htm"
        downLoadFile = "https://www.eqsl.cc/qslcard/editProfile.cfm"
        ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
        If ret = 0 Then
            Dim reader As New StreamReader(saveFileName, Encoding.Default)
            fp = 0
            Do While reader.Peek() <> -1
                tmp = reader.ReadLine()
                tmp = Replace(tmp, """", "", 1, -1, CompareMethod.Binary)
                '' ================ 表示名 語言表示 ==============================
                If InStr(tmp, "<OPTION VALUE=EN SELECTED>English</OPTION>") > 0 Then
                    Exit Do
                ElseIf InStr(tmp, "<OPTION VALUE=JP SELECTED>Japanese</OPTION>") > 0 Then
                    MessageBox.Show("Language Preference : Japanese です。" + vbCrLf + vbCrLf + "English に変更して下さい。")
                    Exit Do
                End If
            Loop
            reader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Acts on each completed page according to WebBrowser1_DocumentCompleted_flag. Cases 11 and 22
    ''' move the flag on, so after Button3 one page leads through 22 (form filled and submitted) to
    ''' 33 (result checked); the other cases save or parse the loaded page and leave the flag as it
    ''' is.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim i As Integer = 0
        Dim element As HtmlElement = Nothing
        Dim htmlText As String = ""

        If TypeName(sender) <> "WebBrowser" Or e.Url <> myUrl Then
        End If

        With WebBrowser1
            Select Case WebBrowser1_DocumentCompleted_flag
                Case 11                                   '  WebBrowser1_DocumentCompleted_flag = 11 の場合
                    WebBrowser1_DocumentCompleted_flag = 22
                Case 22                                   'LogIn
                    WebBrowser1_DocumentCompleted_flag = 33
                    ' The login form is located by the element ids Callsign and EnteredPassword;
                    ' on a page without them GetElementById returns Nothing and the SetAttribute
                    ' call throws.
                    .Document.GetElementById("Callsign").SetAttribute("Value", login_ID)
                    .Document.GetElementById("EnteredPassword").SetAttribute("Value", login_Password)
                    ' Submit is invoked on the first form of the page, which has to be the login
                    ' form for the values just set to be sent.
                    .Document.Forms(0).InvokeMember("Submit")
                Case 33
                    ' The address of the page reached after submitting is written to
                    ' WebBrowser1_Url.txt in the working folder, replacing its previous content
                    ' each time.
                    tmp = .Document.Body.InnerText
                    fileName5 = strPath + "WebBrowser1_Url.txt"
                    FileOpen(fileNo5, fileName5, OpenMode.Output)
                    PrintLine(fileNo5, WebBrowser1.Url.ToString)
                    FileClose(fileNo5)
                    ' Login counts as successful when the body text contains the upper-cased ID,
                    ' with or without the you are Logged In! phrase, so the second test also
                    ' covers the first.
                    If InStr(tmp, UCase(login_ID) + ", you are Logged In!") > 0 Then
                        login_flag = 1
                    End If
                    If InStr(tmp, UCase(login_ID)) > 0 Then
                        login_flag = 1
                    End If

                    ' Three independent tests may each enable Button1: a detected login, both
                    ' InBox and Archive somewhere in the page source, or a 4th or 5th generation
                    ' home page title. gl_flag records whether any of them passed, and only then
                    ' is the status shown and logged.
                    tmp2 = .DocumentText
                    If InStr(tmp2, "<title>Home Page - 4th Generation - eQSL.cc</title>") > 0 Then
                        Generation_flag = 4
                    End If
                    If InStr(tmp2, "<title>Home Page - 5th Generation - eQSL.cc</title>") > 0 Then
                        Generation_flag = 5
                    End If

                    If InStr(tmp2, "InBox") > 0 Then
                        InBox_flag = 1
                    End If
                    If InStr(tmp2, "Archive") > 0 Then
                        Archive_flag = 1
                    End If

                    Dim gl_flag = 0
                    If login_flag = 1 Then
                        gl_flag = 1
                        Me.Label1.ForeColor = Color.Blue
                        Me.Button1.Enabled = True        'Archive処理
                    End If
                    If InBox_flag = 1 And Archive_flag = 1 Then
                        gl_flag = 1
                        Me.Label1.ForeColor = Color.Blue
                        Me.Button1.Enabled = True        'Archive処理
                    End If

                    If Generation_flag > 1 Then
                        gl_flag = 1
                        Me.Label1.ForeColor = Color.Blue
                        Me.Button1.Enabled = True        'Archive処理
                    End If

                    If gl_flag = 1 Then
                        Me.Label1.Text = "ＬｏｇＩｎ 完了"
                        PrintLine(fileNo30, "　　　　　　　　　　　 ＬｏｇＩｎ完了")     ' テキストに出力する
                    End If
                ' Case 1 saves the body text to fileName, then copies from InBox_Selector.txt in
                ' the account folder into InBox_Selector2.txt, with Bands removed and each line
                ' trimmed, stopping at the first line containing Modes. After TABLE OF CONTENTS
                ' three lines are skipped and the fourth is examined like any other line.
                Case 1            'InBox_Selector.txt    '  InBox_Selector.htm の取得
                    FileOpen(fileNo, fileName, OpenMode.Output)
                    tmp = .Document.Body.InnerText
                    PrintLine(fileNo, tmp)
                    FileClose(fileNo)
                    fileName2 = strPath_set + login_ID_ + "\InBox_Selector2.txt"
                    FileOpen(fileNo2, fileName2, OpenMode.Output)
                    Dim reader As New StreamReader(strPath_set + login_ID_ + "\InBox_Selector.txt", Encoding.Default)
                    Dim stb As New StringBuilder(CInt(New FileInfo(strPath_set + "InBox_Selector.txt").Length))
                    fp = 0
                    Do While reader.Peek() <> -1
                        tmp = reader.ReadLine()
                        If InStr(tmp, "TABLE OF CONTENTS") > 0 Then
                            fp = 1
                            tmp = reader.ReadLine()
                            tmp = reader.ReadLine()
                            tmp = reader.ReadLine()
                            tmp = reader.ReadLine()
                        End If
                        If InStr(tmp, "Modes") > 0 Then
                            Exit Do
                        End If
                        If fp = 1 Then
                            tmp = Replace(tmp, "Bands", "", 1, -1, CompareMethod.Binary)
                            tmp = Trim(tmp)
                            PrintLine(fileNo2, tmp)
                        End If
                    Loop
                    reader.Close()
                    FileClose(fileNo2)
                ' Case 2 follows the same steps as case 1, but reads Archive_Selector.txt and
                ' writes Archive_Selector2.txt in the root folder strPath_set rather than the
                ' account folder.
                Case 2    'Archive_Selector      '  Archive_Selector.cfm の取得
                    FileOpen(fileNo, fileName, OpenMode.Output)
                    tmp = .Document.Body.InnerText
                    PrintLine(fileNo, tmp)
                    FileClose(fileNo)
                    fileName2 = strPath_set + "Archive_Selector2.txt"
                    FileOpen(fileNo2, fileName2, OpenMode.Output)
                    Dim reader As New StreamReader(strPath_set + "Archive_Selector.txt", Encoding.Default)
                    Dim stb As New StringBuilder(CInt(New FileInfo(strPath_set + "Archive_Selector.txt").Length))
                    fp = 0
                    Do While reader.Peek() <> -1
                        tmp = reader.ReadLine()
                        If InStr(tmp, "TABLE OF CONTENTS") > 0 Then
                            fp = 1
                            tmp = reader.ReadLine()
                            tmp = reader.ReadLine()
                            tmp = reader.ReadLine()
                            tmp = reader.ReadLine()
                        End If
                        If InStr(tmp, "Modes") > 0 Then
                            Exit Do
                        End If
                        If fp = 1 Then
                            tmp = Replace(tmp, "Bands", "", 1, -1, CompareMethod.Binary)
                            tmp = Trim(tmp)
                            PrintLine(fileNo2, tmp)
                        End If
                    Loop
                    reader.Close()
                    FileClose(fileNo2)
                ' Case 3 only stores the page's body text in fileName.
                Case 3      'Archive_Selector.txt   'CEQHF
                    FileOpen(fileNo, fileName, OpenMode.Output)
                    tmp = .Document.Body.InnerText
                    PrintLine(fileNo, tmp)
                    FileClose(fileNo)

                Case 4        'Archive_Selector.txt   '  .cfm の ＨＴＭＬの取得
                    FileOpen(fileNo, fileName, OpenMode.Output)

                    htmlText = fStrCut("No.", 5) + fStrCut("要素名", 7) + fStrCut("   U  R  L", 70) + fStrCut(" リンク文字", 70) + vbCrLf
                    For Each element In .Document.GetElementsByTagName("A")                '最初のA要素か ら順番に ElementsNameに設定

                        Dim tmp1 As String = fStrCut(i.ToString(), 5)
                        Dim tmp2 As String = fStrCut(element.TagName, 9)
                        Dim tmp3 As String = element.GetAttribute("href")
                        Dim tmp4 As String = fStrCut(element.InnerText + " ", 70)
                        If InStr(tmp3, "DisplayeQSL.cfm") > 0 Then
                            Dim sAry1() As String = New String() {","}
                            Dim sAry2() As String = tmp3.Split(sAry1, StringSplitOptions.RemoveEmptyEntries)    'tmp3 を " , " で分割
                            tmp = Replace(sAry2(0), "javascript:popupPrintPage(", "", 1, -1, CompareMethod.Binary)
                            tmp = Replace(tmp, "'", "", 1, -1, CompareMethod.Binary)
                            PrintLine(fileNo, "https://www.eqsl.cc/qslcard/" + tmp)
                            i += 1
                        End If
                    Next
                    FileClose(fileNo)
                ' Case 6 saves the body text, converts the Dates section of Archive_Selector.txt
                ' into Archive\Archive_Selector.csv for the account, and then writes every link
                ' containing LimitDateMonth= to fileName3, after which the status turns green.
                Case 6    'Archive_Selector.cfm           '  .cfm の ＨＴＭＬの取得
                    FileOpen(fileNo, fileName, OpenMode.Output)
                    tmp = .Document.Body.InnerText
                    PrintLine(fileNo, tmp)
                    FileClose(fileNo)
                    fileName2 = strPath_set + login_ID_ + "\Archive\Archive_Selector.csv"
                    FileOpen(fileNo2, fileName2, OpenMode.Output)
                    Dim reader As New StreamReader(strPath_set + "Archive_Selector.txt", Encoding.Default)
                    fp = 0
                    fp6 = 0                                            'Archiveから Dates 開始
                    Do While reader.Peek() <> -1
                        tmp = reader.ReadLine()
                        ' After the marker two lines are skipped and the third is examined; output
                        ' starts at the first line containing Dates and stops at the first line
                        ' containing Countries, which is not written.
                        If InStr(tmp, "TABLE OF CONTENTS") > 0 Then
                            tmp = reader.ReadLine()                    'Bands              ""
                            tmp = reader.ReadLine()                    '最初の出力年行は除く
                            tmp = reader.ReadLine()                    '最初の 2013 行は除く
                            fp = 1
                        End If
                        If InStr(tmp, "Dates") > 0 Then
                            fp6 = 1                                    'Archive のDate 取得開始
                        End If
                        If InStr(tmp, "Countries") > 0 Then
                            Exit Do                                    'Archive 取得完了
                        End If
                        If fp = 1 And fp6 = 1 Then
                            ' A kept line has Dates removed, is trimmed and split on single
                            ' spaces, and its first three parts are written comma-separated: Dates
                            ' 2013 05 12 becomes 2013,05,12. A line with fewer than three parts
                            ' makes qdate(2) throw IndexOutOfRangeException.
                            If InStr(tmp, "AGNon-") = 0 Then              ' "AG     non-" 行を除く
                                tmp = Replace(tmp, "Dates", "", 1, -1, CompareMethod.Binary)
                                tmp = Trim(tmp)
                                Dim qdate() As String = Split(tmp, " ")
                                Print(fileNo2, qdate(0) & "," & qdate(1) & ",")          '    2013 
                                PrintLine(fileNo2, qdate(2))                              '    0512
                            End If
                        End If

                    Loop
                    reader.Close()
                    FileClose(fileNo2)

                    '' ===  .cfm の ＨＴＭＬの取得　=======================================
                    FileOpen(fileNo3, fileName3, OpenMode.Output)
                    htmlText = fStrCut("No.", 5) + fStrCut("要素名", 7) + fStrCut("   U  R  L", 70) + fStrCut(" リンク文字", 70) + vbCrLf
                    For Each element In .Document.GetElementsByTagName("A")           '最初のA要素か ら順番に ElementsNameに設定

                        Dim tmp1 As String = fStrCut(i.ToString(), 5)
                        Dim tmp2 As String = fStrCut(element.TagName, 9)
                        Dim tmp3 As String = element.GetAttribute("href")
                        Dim tmp4 As String = fStrCut(element.InnerText + " ", 70)
                        ' For these links the full href text is written to fileName3, one per
                        ' line.
                        If InStr(tmp3, "LimitDateMonth=") > 0 Then
                            Dim sAry1() As String = New String() {","}
                            Dim sAry2() As String = tmp3.Split(sAry1, StringSplitOptions.RemoveEmptyEntries)    'tmp3 を " , " で分割
                            tmp = Replace(sAry2(0), "javascript:popupPrintPage(", "", 1, -1, CompareMethod.Binary)
                            tmp = Replace(tmp, "'", "", 1, -1, CompareMethod.Binary)
                            PrintLine(fileNo3, tmp3)
                            i += 1
                        End If
                    Next

                    FileClose(fileNo3)
                    ' The finish message is both shown in green on the form and copied into the
                    ' error log.
                    Label1.Text = "処 理 終 了"
                    Label1.ForeColor = Color.Green
                    PrintLine(fileNo30, "           " + Label1.Text)     ' テキストに出力する

                ' Case 10 marks a login as complete when the body text contains an
                ' InBoxSelector.cfm?Archive= link, setting login_flag without enabling Button1
                ' here.
                Case 10                                   '  WebBrowser1_DocumentCompleted_flag = 10 の場合　LogIn->更新 by Fiddler
                    tmp = .Document.Body.InnerText
                    If InStr(tmp, "InBoxSelector.cfm?Archive=") > 0 Then

                        Me.Label1.Text = "ＬｏｇＩｎ完了"
                        PrintLine(fileNo30, "        ＬｏｇＩｎ完了_4")     ' テキストに出力する
                        Me.Label1.ForeColor = Color.Blue
                        PrintLine(fileNo30, "           " + Label1.Text)     ' テキストに出力する
                        login_flag = 1
                    End If
                Case 99

            End Select
            tmp = .Document.Body.InnerText                                    'LogIn完了時
            If InStr(tmp, "you are Logged In!") > 0 Then
            End If
        End With
    End Sub
    '' ========== 終了 ボタン =========================
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Saves the window position first, then closes the error log; when the check box has been
        ' cleared (error_log_txt_flag 0) the log file is deleted before the form closes.
        save_posi_Form()      'Form1_posi.ini

        error_log_flag = 1
        If (System.IO.File.Exists(fileName30) = True) And error_log_flag = 1 Then
            FileClose(fileNo30)
            If error_log_txt_flag = 0 Then
                Dim fi As System.IO.FileInfo = _
                   New System.IO.FileInfo(fileName30)
                fi.Delete()
            End If
        End If
        Me.Close()        ' アプリケーションの終了
    End Sub

    '' ========== 設定 ボタン =========================
    Private Sub ConfigToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigToolStripMenuItem.Click
        Dim Config_Form As New Form6                              '    設定の処理
        Config_Form.ShowDialog(Me)
        Config_Form.Dispose()
    End Sub

    '' ========== 最大・最小ボタン =========================
    Private Sub Form1_Resize_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the browser 75 px from the top and 50 px narrower and 100 px shorter than the
        ' form: a 1000 x 700 form gives a 950 x 600 browser.
        With WebBrowser1
            .Top = 75
            .Width = Me.Width - 50
            .Height = Me.Height - 100
        End With
    End Sub

    ''' <summary>
    ''' Reads a fixed .htm file as bytes, asks JudgeCode for an encoding name, decodes by that name
    ''' and writes bytes to a fixed output file. The statements after each If chain set Shift-JIS
    ''' for both decoding and encoding, so the written bytes come from the Shift-JIS path whatever
    ''' JudgeCode returns.
    ''' </summary>
    Private Sub moji_henkann_sub()
        Dim bin As Byte() = New Byte() {}
        Dim fs As Stream = Nothing
        Dim bw As Stream = Nothing
        Dim br As BinaryReader = Nothing
        Dim bw2 As BinaryWriter = Nothing
        Try
            fs = File.Open("C:\eQSL2Thw_SYSADEX\htm\2013_05.htm", FileMode.Open, FileAccess.Read)
            br = New BinaryReader(fs)
            bin = New Byte(fs.Length - 1) {}
            bin = br.ReadBytes(fs.Length)
            br.Close()
            fs.Close()
            Dim iCode As String
            iCode = JudgeCode(bin)
            Dim szData As String
            If (iCode = "JIS") Then
                szData = Encoding.GetEncoding("ISO-2022-JP").GetString(bin)
            ElseIf (iCode = "EUC") Then
                szData = Encoding.GetEncoding("EUC-JP").GetString(bin)
            ElseIf (iCode = "UNICODE") Then
                szData = Encoding.GetEncoding("UNICODE").GetString(bin)
            ElseIf (iCode = "UTF7") Then
                szData = Encoding.GetEncoding("UTF-7").GetString(bin)
            ElseIf (iCode = "UTF8") Then
                szData = Encoding.GetEncoding("UTF-8").GetString(bin)
            Else
                szData = Encoding.GetEncoding("SHIFT-JIS").GetString(bin)
            End If
            szData = Encoding.GetEncoding("SHIFT-JIS").GetString(bin)
            iCode = "SJIS"
            If (iCode = "JIS") Then
                bin = Encoding.GetEncoding("ISO-2022-JP").GetBytes(szData)
            ElseIf (iCode = "EUC") Then
                bin = Encoding.GetEncoding("EUC-JP").GetBytes(szData)
            ElseIf (iCode = "UNICODE") Then
                bin = Encoding.GetEncoding("UNICODE").GetBytes(szData)
            ElseIf (iCode = "UTF7") Then
                bin = Encoding.GetEncoding("UTF-7").GetBytes(szData)
            ElseIf (iCode = "UTF8") Then
                bin = Encoding.GetEncoding("UTF-8").GetBytes(szData)
            Else
                bin = Encoding.GetEncoding("SHIFT-JIS").GetBytes(szData)
            End If
            bin = Encoding.GetEncoding("SHIFT-JIS").GetBytes(szData)
            bw = File.Open("C:\test2.htm", FileMode.Create, FileAccess.Write)
            bw2 = New BinaryWriter(bw)
            bw2.Write(bin)
        Catch ex As Exception
            ' Finally closes whichever readers, writers and streams were created, whether the copy
            ' succeeded or an exception was rethrown.
            Throw ex
        Finally
            If br IsNot Nothing Then br.Close()
            If bw2 IsNot Nothing Then bw2.Close()
            If fs IsNot Nothing Then fs.Close()
            If bw IsNot Nothing Then bw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Makes the chosen combo entry the current account: it copies values from slot SelectedIndex +
    ''' 1, derives login_ID_ and Hamlog_hdb_str, logs the paths and folder settings, creates the
    ''' account folders and enables the login and matching buttons.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        PrintLine(fileNo30, "           Private Sub ComboBox1_SelectedIndexChanged()")     ' テキストに出力する
        fp = ComboBox1.SelectedIndex
        ' login_ID comes from the combo text, trimmed of the leading spaces added at load, while
        ' the other values come from the arrays by position.
        login_ID = Trim(ComboBox1.SelectedItem.ToString)
        login_Password = login_Password_ary(ComboBox1.SelectedIndex + 1)                  ' ログインパスワード
        idou_saki = idouchi_kinyu_saki_ary(ComboBox1.SelectedIndex + 1)                   ' 送金先
        hamlogpath = login_hamlogpath_ary(ComboBox1.SelectedIndex + 1)                    ' HamLog.hdb

        '' ==== Hamlog.hdb 汎用
        Dim s As String() = New String() {"\"}
        Dim x As String() = hamlogpath.Split(s, StringSplitOptions.None)    'hamlogpath を " \ " で分割
        fp1 = x.GetUpperBound(0)
        tmp1 = x(fp1)    'Hamlog.hdb
        Dim bh1 As String() = New String() {"."}
        Dim bh3 As String() = tmp1.Split(bh1, StringSplitOptions.None)

        ' Here Hamlog_hdb_str receives the part after the first dot of the file name, so
        ' Hamlog.hdb gives hdb; a file name without a dot makes bh3(1) throw
        ' IndexOutOfRangeException.
        Hamlog_hdb_str = bh3(1)    'hdb　汎用
        idousaki_Call = login_ID_Sub_Callsign_ary(ComboBox1.SelectedIndex + 1)
        login_ID_ = Replace(login_ID, "/", "_", 1, -1, CompareMethod.Binary)
        PrintLine(fileNo30, "           idousaki_Call : " + idousaki_Call)     ' テキストに出力する
        PrintLine(fileNo30, "           login_ID_ : " + login_ID_)     ' テキストに出力する
        PrintLine(fileNo30, "           hamlogpath " + hamlogpath)     ' テキストに出力する
        PrintLine(fileNo30, "")     ' テキストに出力する
        PrintLine(fileNo30, "           folderPath_thw = " + folderPath_thw)     ' テキストに出力する
        PrintLine(fileNo30, "           jpg_add_space_foldar = " + jpg_add_space_foldar)     ' テキストに出力する
        PrintLine(fileNo30, "")     ' テキストに出力する
        PrintLine(fileNo30, "           htm_jpg_save_forder = " + htm_jpg_save_forder)     ' テキストに出力する
        PrintLine(fileNo30, "           htm_jpg_save_forder_bet u= " + htm_jpg_save_forder_betu)     ' テキストに出力する
        PrintLine(fileNo30, "")     ' テキストに出力する

        ''==== login_ID_ フォルダの作成 ====
        System.IO.Directory.CreateDirectory(strPath_set + login_ID_ + "\Archive\")                      'ID フォルダと Archive フォルダの作成
        System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\htm\")                      'ID フォルダと htm フォルダの作成
        System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\jpg\")                      'ID フォルダと jpg フォルダの作成
        System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\jpg\htm\")
        System.IO.Directory.CreateDirectory(strPath_htm_jpg + login_ID_ + "\jpg\htm2\")
        ' The text is cleared and set again so the box shows the ID with one leading space.
        Me.ComboBox1.Text = ""
        Me.ComboBox1.Text = " " + Trim(login_ID)

        Me.Button3.Enabled = True        'log in
        Me.Button5.Enabled = True        'Button5照合処理
        Me.Text = " eQSL2Thw.exe ver " _
                      + ver _
                      + "     " _
                      + login_ID _
                      + "     Form1    ログイン・ＩＤを変更する時は一度終了させる事。" _
                      + Space(60) _
                      + "@EVVOTEC"
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Builds the operating steps from msg(0) to msg(8), each followed by a line break; msg(10) is
    ''' unassigned and appends nothing to the text shown.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Dim msg(10) As String
        msg(0) = "　　　  操　作　方　法"
        msg(1) = ""
        msg(2) = "１．　[ 設定 ]  画面にて必要事項を記入する。"
        msg(3) = "２．　[ 保存 ] をしたら [ 戻る ] でメイン画面に戻り戻ります。"
        msg(4) = "３．　左側の コールサイン（ Log In ID ）を選択する。"
        msg(5) = "４．　[ Log In ]  ボタンをクリックする。"
        msg(6) = "５．  Log In が完了してから [ Archive の処理 ] ボタンをクリックする。"
        msg(7) = "６．　Archive_Selector の取得が終了してから"
        msg(8) = "７．　[ 照　合 ] ボタンをクリックする。"
        msg(9) = ""
        buf = ""
        For j As Integer = 0 To 8
            buf = buf + msg(j) & vbCrLf
        Next
        buf = buf + msg(10)
        MessageBox.Show(buf)
    End Sub

    '' ==== hamlog_ID を dbf_open で開き、チェックの後 結果を .csv に出力する ====
    Private Sub CheckhdbToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckhdbToolStripMenuItem.Click
        ' Scans every record of the account's .hdb file for fields holding a carriage return or
        ' line feed and reports them in Hamlog_check.csv. The record count comes from a dbf_open
        ' handle that must be closed before the file is opened again through HamlogOpen.
        Label1.Text = ""        ' 処理状態表示

        '' ==== hamlog_ID_ を dbf_open で開く ====
        f = hamlogpath
        InitHamlogDLL()
        sd = dbf_open(f, tth)        ' CHAMLOG.DLL
        '' ==== レコード数 recno を取得する ====
        recno = dbf_rcount(tth)
        '' dbf_close するまで dbf_open　不可
        dbf_close(tth)                   ' CHAMLOG.DLL
        ' The DLL is initialised again and shared access switched on with SetDbsShare(1) before
        ' HamlogOpen, whose handle Th1 serves all reads below.
        InitHamlogDLL()
        SetDbsShare(1)
        sd = HamlogOpen(Th1, hamlogpath, 0)             ' CHAMLOG.DLL


        ''==== ファイル名の作成 ====
        fileName4 = strPath_set + "Hamlog_check.csv"
        FileOpen(fileNo4, fileName4, OpenMode.Output)

        Dim kazu As Integer = 0
        ' Records are numbered from 1 to recno; the label shows progress as i / recno and is
        ' refreshed each time because the loop runs on the UI thread.
        For i As Integer = 1 To recno
            Label1.Text = CStr(i) + " / " + CStr(recno)
            Label1.Refresh()
            rd = THW_read(Th1, i, 2)
            ' Each CSV row starts with the record number padded to seven characters: record 12
            ' gives 12 followed by five spaces and a comma.
            buf = Strings.Left(CStr(i) + "       ", 7) + ","
            Dim rec_have_flag = 0
            '' ==== １件まるごと .csv に出力し、そのうちの該当項目について詳細報告する ====
            For j As Integer = 1 To 14
                THWVB_ReadBuffer(readbuffer, 1000, Th1, j)
                tmp = readbuffer.ToString
                tmp = Replace(tmp, """", "'", 1, -1, CompareMethod.Binary)
                tmp = Replace(tmp, ",", ".", 1, -1, CompareMethod.Binary)
                If InStr(tmp, vbCr) > 0 Then
                    rec_have_flag += 1
                    ' Detail lines carry the field number right-aligned in two characters: 3 gives
                    ' a space and 3, 14 gives 14.
                    PrintLine(fileNo4, Strings.Right(" " + CStr(j), 2) + " 項目  : " + tmp)
                End If
                If InStr(tmp, vbLf) > 0 Then
                    rec_have_flag += 1
                    PrintLine(fileNo4, Strings.Right(" " + CStr(j), 2) + " 項目  : " + tmp)
                End If
                buf = buf + tmp + ","
            Next
            ''==== QSODateGMT 項目の追加部分です
            THWVB_ReadBuffer(readbuffer, 1000, Th1, 16)
            tmp = readbuffer.ToString
            If InStr(tmp, vbCr) > 0 Then
                rec_have_flag += 1
                PrintLine(fileNo4, Strings.Right(" " + CStr(16), 2) + " 項目  : " + tmp)
            End If
            If InStr(tmp, vbLf) > 0 Then
                rec_have_flag += 1
                PrintLine(fileNo4, Strings.Right(" " + CStr(16), 2) + " 項目  : " + tmp)
            End If
            buf = buf + tmp + ", ,"
            ' Only records with at least one line break are written, as the full row followed by a
            ' blank line, and kazu counts them for the closing message.
            If rec_have_flag > 0 Then
                PrintLine(fileNo4, buf)
                PrintLine(fileNo4, "")
                kazu += 1
            End If
        Next
        ' The log handle and the DLL are released before the CSV is closed; the message then gives
        ' the count and the CSV path, or the status shows the check as finished when nothing was
        ' found.
        HamlogClose(Th1, 0)      ' CHAMLOG.DLL
        DoneHamlogDLL()                                ' CHAMLOG.DLL
        FileClose(fileNo4)

        ''==== 改行コードのあるレコードがあれば、その件数を MessageBox.Showする ====
        If kazu > 0 Then
            Dim result2 As DialogResult = _
                MessageBox.Show(hamlogpath & vbCrLf & " 修正が必要なデータが " + CStr(kazu) + " 件あります。" + vbCrLf + vbCrLf + _
                strPath_set + "Hamlog_check.csv", _
                "修正が必要なデータ", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation, _
                MessageBoxDefaultButton.Button1)
        Else
            Label1.Text = "hdb check 終了"
            Label1.ForeColor = Color.Blue
        End If

    End Sub

    ''' <summary>
    ''' Switches the login page between login.cfm (1) and index.cfm (2), opens the newly chosen page
    ''' and saves the choice with ini_write. The page flag is not changed, so the page is only
    ''' displayed; with LogIn_URL_fp at neither value nothing switches but the settings are still
    ''' saved.
    ''' </summary>
    Private Sub LogInHtmlToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogInHtmlToolStripMenuItem.Click
        If LogIn_URL_fp = 1 Then
            LogIn_URL = myUrl_2_                                                         ' index.cfm
            LogIn_URL_fp = 2
            WebBrowser1.Navigate(myUrl_2)
        ElseIf LogIn_URL_fp = 2 Then
            LogIn_URL = myUrl_1_                                                          ' login.cfm
            LogIn_URL_fp = 1
            WebBrowser1.Navigate(myUrl_1)
        End If
        ini_write()
    End Sub

    '' ========== 照合処理 ボタン =========================
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The error log gets a blank line and the handler name before the matching dialog Form2
        ' opens modally.
        PrintLine(fileNo30, "")     ' テキストに出力する
        PrintLine(fileNo30, "Private Sub Button5_Click()")     ' テキストに出力する
        Me.Label1.Text = ""
        Dim Form2_Conf As New Form2
        Form2_Conf.ShowDialog(Me)
        Form2_Conf.Dispose()
    End Sub

    Private Sub UpLoadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpLoadToolStripMenuItem.Click
        Dim Form15_Conf As New Form15
        Form15_Conf.ShowDialog(Me)
        Form15_Conf.Dispose()
    End Sub

    ''' <summary>
    ''' error_log_txt_flag mirrors the box: 1 keeps error_log.txt on exit, 0 makes the Exit menu
    ''' item delete it; the label colour shows which state is active.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            error_log_txt_flag = 1
            CheckBox1.ForeColor = Color.Brown
        Else
            error_log_txt_flag = 0
            CheckBox1.ForeColor = Color.Black
        End If
    End Sub

    Private Sub DispJPGMigiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DispJPGMigiToolStripMenuItem.Click
        Dim Conf9_Form As New Form9
        Conf9_Form.ShowDialog(Me)
        Conf9_Form.Dispose()
    End Sub

    Private Sub DispJPGShitaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DispJPGShitaToolStripMenuItem.Click
        Dim Conf17_Form As New Form17
        Conf17_Form.ShowDialog(Me)
        Conf17_Form.Dispose()
    End Sub

    ''' <summary>
    ''' The add-space menu item opens Form22; the _sub_1 and _sub_org routines below scan the jpg
    ''' folder themselves.
    ''' </summary>
    Private Sub JPGAddspaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JPGAddspaceToolStripMenuItem.Click
        JPGAddspaceToolStripMenuItem_sub_2()
    End Sub

    Private Sub JPGAddspaceToolStripMenuItem_sub_2()
        ' The With block holds the new form for the modal call and disposes it once the dialog
        ' closes.
        With New Form22
            .ShowDialog(Me)
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Counts JPG files in the account's jpg folder whose callsign part, the text before the first
    ''' underscore, is shorter than six characters, listing every file in ListBox1. folderPath_thw
    ''' is created first so the padded copies made on Yes have a target folder.
    ''' </summary>
    Private Sub JPGAddspaceToolStripMenuItem_sub_1()
        Dim myfd As New FolderBrowserDialog
        Dim myfolder As String = strPath_set + login_ID_ + "\jpg\"
        Dim myFileName As String = ""
        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True
        Calsign_less_than_6_digits_rec = 0
        System.IO.Directory.CreateDirectory(folderPath_thw)       ' jpgフォルダ配下の ＪＰＧ画像のファイル名のｺｰﾙｻｲﾝが６文字未満のフォルダ
        ' The scan needs the jpg folder to exist, because Directory.GetFiles throws
        ' DirectoryNotFoundException otherwise.
        If myfolder.Length > 1 Then
            For Each myFileName In Directory.GetFiles(myfolder, "*.jpg")
                ListBox1.Items.Add(myFileName)           ' ファイル名を ListBox1 に表示

                Dim s As String() = Split(myFileName, "\")                  '区切り文字を指定する
                fp = s.GetUpperBound(0)
                tmp1 = s(fp)
                Dim nameParts As String() = Split(tmp1, "_")                 '区切り文字を指定する
                tmp2 = nameParts(0)
                ' JOAK_20180906_1211_14.MHz_LSB.jpg has callsign JOAK, four characters, so it
                ' counts; a name without an underscore is measured as a whole.
                If Len(tmp2) < 6 Then
                    Calsign_less_than_6_digits_rec += 1
                End If
            Next
            If Calsign_less_than_6_digits_rec > 0 Then
                msg_ary(0) = "ＪＰＧ画像のコールサインの桁数が６文字未満が" & vbCrLf
                msg_ary(1) = Calsign_less_than_6_digits_rec.ToString & "　ケあります。" & vbCrLf
                msg_ary(2) = "６文字に足りない数だけ空白を追加しますか？" & vbCrLf
                msg_ary(3) = ""
                For i As Integer = 0 To 3
                    msg = msg & msg_ary(i) & vbCrLf
                Next

                Dim result9 As DialogResult = MessageBox.Show(msg, "ＪＰＧ画像のファイル名のコールサイン", MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                ' Yes creates the padded copies and then opens Form23; No leaves the files as they
                ' are.
                If result9 = DialogResult.Yes Then
                    get_jpg_filename_sub_1()
                    Dim Conf23_Form As New Form23
                    Conf23_Form.ShowDialog(Me)
                    Conf23_Form.Dispose()
                End If
            Else
                MessageBox.Show("ファイル名の変更の必要はありません。")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies, never moves, each short-callsign JPG to folderPath_thw with the callsign padded with
    ''' spaces to six characters; an existing target is left untouched.
    ''' </summary>
    Private Sub get_jpg_filename_sub_1()

        Dim myfd As New FolderBrowserDialog
        Dim myfolder As String = strPath_set + login_ID_ + "\jpg\"
        Dim myFileName As String = ""
        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True
        If myfolder.Length > 1 Then
            For Each myFileName In Directory.GetFiles(myfolder, "*.jpg")
                ListBox1.Items.Add(myFileName)           ' ファイル名を ListBox1 に表示

                Dim s As String() = Split(myFileName, "\")
                fp = s.GetUpperBound(0)
                tmp1 = s(fp)                                'JOAK_20180906_1211_14.MHz_LSB.jpg
                Dim nameParts As String() = Split(tmp1, "_")
                tmp2 = nameParts(0)                                'JOAK コールサイン
                If Len(tmp2) < 6 Then
                    ' JOAK becomes JOAK plus two spaces, and Replace pads every occurrence of JOAK
                    ' in the file name, giving the same name with a six-character callsign before
                    ' the first underscore.
                    tmp3 = Strings.Left(tmp2 + "      ", 6)
                    tmp4 = Replace(tmp1, tmp2, tmp3, 1, -1, CompareMethod.Binary)
                    tmp5 = folderPath_thw + "\" + tmp4

                    ' File.Copy without overwrite throws when the target exists, so padded copies
                    ' already present are skipped rather than replaced.
                    If (System.IO.File.Exists(tmp5)) = False Then
                        System.IO.File.Copy(myFileName, tmp5)                           ' 既存のファイルを新規にコピーする
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Variant of the same count and prompt; Yes renames the short-callsign files in place through
    ''' get_jpg_filename_sub_org instead of copying them.
    ''' </summary>
    Private Sub JPGAddspaceToolStripMenuItem_sub_org()
        Dim myfd As New FolderBrowserDialog
        Dim myfolder As String = strPath_set + login_ID_ + "\jpg\"
        Dim myFileName As String = ""
        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True
        Calsign_less_than_6_digits_rec = 0
        If myfolder.Length > 1 Then
            For Each myFileName In Directory.GetFiles(myfolder, "*.jpg")
                ListBox1.Items.Add(myFileName)           ' ファイル名を ListBox1 に表示

                Dim s As String() = Split(myFileName, "\")                  '区切り文字を指定する
                fp = s.GetUpperBound(0)
                tmp1 = s(fp)
                Dim nameParts As String() = Split(tmp1, "_")                 '区切り文字を指定する
                tmp2 = nameParts(0)
                If Len(tmp2) < 6 Then
                    Calsign_less_than_6_digits_rec += 1
                End If
            Next
            If Calsign_less_than_6_digits_rec > 0 Then
                msg_ary(0) = "ＪＰＧ画像のコールサインの桁数が６文字未満が" & vbCrLf
                msg_ary(1) = Calsign_less_than_6_digits_rec.ToString & "　ケあります。" & vbCrLf
                msg_ary(2) = "６文字に足りない数だけ空白を追加しますか？" & vbCrLf
                msg_ary(3) = ""
                For i As Integer = 0 To 3
                    msg = msg & msg_ary(i) & vbCrLf
                Next

                Dim result9 As DialogResult = MessageBox.Show(msg, "ＪＰＧ画像のファイル名のコールサイン", MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If result9 = DialogResult.Yes Then
                    get_jpg_filename_sub_org()
                End If
            Else
                MessageBox.Show("ファイル名の変更の必要はありません。")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Renames each short-callsign JPG by moving it to the padded name; the padding is applied with
    ''' Replace to the full path, not only to the last segment.
    ''' </summary>
    Private Sub get_jpg_filename_sub_org()

        Dim myfd As New FolderBrowserDialog
        Dim myfolder As String = strPath_set + login_ID_ + "\jpg\"
        Dim myFileName As String = ""
        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True
        If myfolder.Length > 1 Then
            For Each myFileName In Directory.GetFiles(myfolder, "*.jpg")
                ListBox1.Items.Add(myFileName)           ' ファイル名を ListBox1 に表示

                Dim s As String() = Split(myFileName, "\")
                fp = s.GetUpperBound(0)
                tmp1 = s(fp)                                'JOAK_20180906_1211_14.MHz_LSB.jpg
                Dim nameParts As String() = Split(tmp1, "_")
                tmp2 = nameParts(0)                                'JOAK コールサイン
                If Len(tmp2) < 6 Then
                    tmp3 = Strings.Left(tmp2 + "      ", 6)
                    tmp4 = Replace(myFileName, tmp2, tmp3, 1, -1, CompareMethod.Binary)
                    ' The move is attempted only when the source still exists and the target does
                    ' not, so running it a second time changes nothing.
                    If (System.IO.File.Exists(tmp4) = False) And (System.IO.File.Exists(myFileName) = True) Then
                        System.IO.File.Move(myFileName, tmp4)                           ' 既存のファイルを新しい名前に移動する
                    End If
                End If
            Next
        End If
    End Sub


    Private Sub CopytoHamlogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopytoHamlogToolStripMenuItem.Click
        '' ===== jpg ファイルをアルバムフォルダにコピーする ===============
        Dim Conf18_Form As New Form18
        Conf18_Form.ShowDialog(Me)
        Conf18_Form.Dispose()
    End Sub

    Private Sub Test1ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)               '' Sub メニュー用
        Test1ToolStripMenuItem1_sub_2_1()
    End Sub

    ''' <summary>
    ''' Downloads DownloadInBox.cfm, finds the first list item linking into downloadedfiles/ with
    ''' the text .ADI file, takes the file name from it, and downloads that file into the account
    ''' folder. A failure of either download shows the failure message.
    ''' </summary>
    Private Sub Test1ToolStripMenuItem1_sub_1()
        Dim result9 As DialogResult = MessageBox.Show("時間が掛かります！　完了までお待ち下さい。", "DownloadInBox.adi をダウンロードします。", MessageBoxButtons.OKCancel, _
                        MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

        buf = "https://www.eqsl.cc/qslcard/DownloadInBox.cfm"
        saveFileName = strPath_set + login_ID_ + "\DownloadInBox.cfm"
        downLoadFile = buf
        ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
        If ret = 0 Then
            saveFileName = strPath_set + login_ID_ + "\DownloadInBox.cfm"
            Dim reader As New StreamReader(saveFileName, Encoding.Default)
            fp = 0
            Do While reader.Peek() <> -1
                tmp = reader.ReadLine()
                tmp = Replace(tmp, """", "", 1, -1, CompareMethod.Binary)
                If InStr(tmp, "<LI><A HREF=downloadedfiles/") <> 0 Then
                    If InStr(tmp, ".ADI file</A>") <> 0 Then
                        buf1 = Trim(tmp)
                        ' The link markup is stripped by text replacement after quotes were
                        ' removed: <LI><A HREF=downloadedfiles/name.adi>.ADI file</A> leaves
                        ' name.adi, and tabs are removed as well.
                        buf2 = Replace(buf1, "<LI><A HREF=downloadedfiles/", "", 1, -1, CompareMethod.Binary)
                        buf3 = Replace(buf2, ">.ADI file</A>", "", 1, -1, CompareMethod.Binary)
                        buf4 = Replace(buf3, vbTab, "", 1, -1, CompareMethod.Binary)
                        Exit Do
                    End If
                End If
            Loop
            reader.Close()
            saveFileName = strPath_set + login_ID_ + "\" + Trim(buf4)
            buf5 = "https://www.eqsl.cc/qslcard/downloadedfiles/" + Trim(buf4)
            downLoadFile = buf5
            fp = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
            If fp = 0 Then
                MessageBox.Show("ダウンロード完了")
            Else
                MessageBox.Show("ダウンロード失敗")
            End If
        Else
            MessageBox.Show("ダウンロード失敗")
        End If
    End Sub
    ''' <summary>
    ''' Downloads InBox.cfm into the account folder and, on success, turns it into text files with
    ''' Test1ToolStripMenuItem1_sub_2_1.
    ''' </summary>
    Private Sub Test1ToolStripMenuItem1_sub_2()
        Dim result9 As DialogResult = MessageBox.Show("時間が掛かります！　完了までお待ち下さい。", "DownloadInBox.adi をダウンロードします。", MessageBoxButtons.OKCancel, _
                        MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        buf = "https://www.eqsl.cc/QSLCard/InBox.cfm"
        saveFileName = strPath_set + login_ID_ + "\InBox.cfm"
        downLoadFile = buf
        ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
        If ret = 0 Then
            Test1ToolStripMenuItem1_sub_2_1()
        End If
    End Sub

    '' ==== InBox.cfm の読込み -> InBox_1.txt -> InBox_2.txt -> InBox_3.txt
    Private Sub Test1ToolStripMenuItem1_sub_2_1()
        '' ==== InBox.cfm の読込み -> InBox_1.txt ====
        saveFileName = strPath_set + login_ID_ + "\InBox.cfm"
        ' First pass: with quotes removed, lines are copied from each hidden QSLIDLine input up
        ' to, but not including, the next line with a Javascript:alert( link, which also stops
        ' copying until the next QSLIDLine.
        fileName2 = strPath_set + login_ID_ + "\InBox_1.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        Dim reader As New StreamReader(saveFileName, Encoding.Default)
        fpp = 0
        Do While reader.Peek() <> -1
            tmp = reader.ReadLine()
            tmp = Replace(tmp, """", "", 1, -1, CompareMethod.Binary)
            If InStr(tmp, "<INPUT TYPE=HIDDEN NAME=QSLIDLine") <> 0 Then
                fpp = 1
            End If
            If fpp = 1 Then
                If InStr(tmp, "<A HREF=Javascript:alert(") = 0 Then
                    PrintLine(fileNo2, tmp)
                End If
            End If
            If InStr(tmp, "<A HREF=Javascript:alert(") <> 0 Then
                fpp = 0
            End If

            If InStr(tmp, "<INPUT TYPE=CHECKBOX NAME=CheckedLine") <> 0 Then
            End If
        Loop
        reader.Close()
        FileClose(fileNo2)
        '' ====  InBox_1.txt から不要な行を除いて InBox_2.txt に出力  ================================
        fileName1 = strPath_set + login_ID_ + "\InBox_1.txt"
        ' Second pass: tabs are removed and a line is dropped when it is blank or contains any of
        ' the listed table or form fragments; kept lines are trimmed. The SendMail, popupPrintPage
        ' and popupGraphic tests leave fp1 unchanged.
        fileName2 = strPath_set + login_ID_ + "\InBox_2.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        Dim reader1 As New StreamReader(fileName1, Encoding.Default)

        fpp = 0
        Do While reader1.Peek() <> -1
            fp1 = 0
            tmp = reader1.ReadLine()
            tmp = Replace(tmp, vbTab, "", 1, -1, CompareMethod.Binary)

            '' <TD CLASS=clsTD で除外する
            If InStr(tmp, "<TD CLASS=clsTD") > 0 Then
                fp1 = 1
            End If
            '' </TD>  で除外する
            If InStr(tmp, "</TD>") > 0 Then
                fp1 = 1
            End If
            '' <INPUT  で除外する
            If InStr(tmp, "<INPUT") > 0 Then
                fp1 = 1
            End If
            '' <TD CLASS=clsTD  で除外する
            If InStr(tmp, "<TD CLASS=clsTD") > 0 Then
                fp1 = 1
            End If
            '' <TR>  で除外する
            If InStr(tmp, "<TR>") > 0 Then
                fp1 = 1
            End If
            '' <TD WIDTH=25>  で除外する
            If InStr(tmp, "<TD WIDTH=25>") > 0 Then
                fp1 = 1
            End If
            '' </TR>  で除外する
            If InStr(tmp, "</TR>") > 0 Then
                fp1 = 1
            End If
            '' <BR>  で除外する
            If InStr(tmp, "<BR>") > 0 Then
                fp1 = 1
            End If
            '' </TABLE>  で除外する
            If InStr(tmp, "</TABLE>") > 0 Then
                fp1 = 1
            End If
            If InStr(tmp, "<A HREF=SendMail.cfm") > 0 Then
            End If
            If InStr(tmp, "<A HREF=Javascript:popupPrintPage(") > 0 Then
            End If
            If InStr(tmp, "<A HREF=Javascript:popupGraphic(") > 0 Then
                If InStr(tmp, "Title=Reject") = 0 Then
                End If
                If InStr(tmp, "Title=Confirm") = 0 Then
                End If
            End If

            '' ブランクレコードの除外
            If Trim(tmp) = "" Then
                fp1 = 1
            End If

            If fp1 = 0 Then
                PrintLine(fileNo2, Trim(tmp))                    ''   tmp を  InBox_2.txt に出力
            End If

        Loop
        reader1.Close()
        FileClose(fileNo2)

        '' ==== InBox_2.txt の読込み -> InBox_3.txt に出力 ====
        fileName1 = strPath_set + login_ID_ + "\InBox_2.txt"
        fileName2 = strPath_set + login_ID_ + "\InBox_3.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        Dim reader2 As New StreamReader(fileName1, Encoding.Default)
        Do While reader2.Peek() <> -1
            tmp1 = reader2.ReadLine()
            tmp2 = reader2.ReadLine()
            tmp3 = reader2.ReadLine()
            tmp4 = reader2.ReadLine()
            tmp5 = reader2.ReadLine()
            tmp6 = reader2.ReadLine()
            tmp7 = reader2.ReadLine()
            tmp8 = reader2.ReadLine()
            tmp9 = reader2.ReadLine()

            ' The link is split at a fixed visitor-callsign parameter: the text before it, after
            ' DisplayeQSL.cfm?Callsign=, is the sender's callsign, and the text after it holds the
            ' QSO date. A line without that parameter makes sAry2(1) throw
            ' IndexOutOfRangeException.
            Dim sAry1() As String = New String() {"&VisitorCallsign=EVVOTEC&"}
            Dim sAry2() As String = tmp1.Split(sAry1, StringSplitOptions.None)    'tmp1 を "&VisitorCallsign=" で分割
            buf0 = sAry2(0)
            Dim sAry3() As String = New String() {"DisplayeQSL.cfm?Callsign="}      '' コールサインの前にある << DisplayeQSL.cfm?Callsign= >> を除去
            Dim vcall() As String = buf0.Split(sAry3, StringSplitOptions.None)
            PrintLine(fileNo2, vcall(1))                                     ''   コールサインを InBox_3.txt に出力

            buf1 = sAry2(1)
            ' The date is URL-decoded for /, -, : and space, then cut at Band= and at the first
            ' remaining %: QSODate=2023%2F07%2F21&Band=20M gives 2023/07/21&.
            buf1 = Replace(buf1, "QSODate=", "", 1, -1, CompareMethod.Binary)
            buf1 = Replace(buf1, "%2F", "/", 1, -1, CompareMethod.Binary)
            buf1 = Replace(buf1, "%2D", "-", 1, -1, CompareMethod.Binary)
            buf1 = Replace(buf1, "%3A", ":", 1, -1, CompareMethod.Binary)
            buf1 = Replace(buf1, "%20", " ", 1, -1, CompareMethod.Binary)
            Dim sAry4() As String = New String() {"Band="}
            Dim sAry5() As String = buf1.Split(sAry4, StringSplitOptions.None)    'buf1 を " Band= " で分割　band 以降を削除
            Dim sAry6() As String = New String() {"%"}
            Dim sAry7() As String = sAry5(0).Split(sAry6, StringSplitOptions.None)    'sAry5(0) を " % " で分割　% 以降を削除

            PrintLine(fileNo2, sAry7(0))
            PrintLine(fileNo2, tmp3)
            PrintLine(fileNo2, tmp4)
            PrintLine(fileNo2, tmp5)
            buf1 = Replace(sAry5(1), "%2F", "/", 1, -1, CompareMethod.Binary)
            buf1 = Replace(buf1, "%2D", "-", 1, -1, CompareMethod.Binary)
            ' Each record ends with the trimmed shared tmp, which still holds the last line read
            ' in the second pass.
            PrintLine(fileNo2, Trim(tmp))
        Loop
        reader2.Close()
        FileClose(fileNo2)
    End Sub

    ''' <summary>
    ''' After Form19 closes, the shared tmp is inspected: a popupGraphic link has its callsign
    ''' extracted as in the InBox conversion and written to file number fileNo2, and any other text
    ''' is written trimmed. PrintLine needs fileNo2 to be open at that point.
    ''' </summary>
    Private Sub JPGBUNRUIToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JPGBUNRUIToolStripMenuItem.Click
        Dim Conf19_Form As New Form19
        Conf19_Form.ShowDialog(Me)
        Conf19_Form.Dispose()
        If InStr(tmp, "<A HREF=Javascript:popupGraphic(") > 0 Then
            Dim sAry1() As String = New String() {"&VisitorCallsign=EVVOTEC&"}
            Dim sAry2() As String = tmp.Split(sAry1, StringSplitOptions.None)    'tmp を "&VisitorCallsign=" で分割し以降を削除
            tmp1 = sAry2(0)
            Dim sAry3() As String = New String() {"DisplayeQSL.cfm?Callsign="}
            Dim vcall() As String = tmp1.Split(sAry3, StringSplitOptions.None)    'tmp1 を " DisplayeQSL.cfm?Callsign= " で分割
            PrintLine(fileNo2, vcall(1))
        Else
            PrintLine(fileNo2, Trim(tmp))
        End If
    End Sub

    Private Sub Form30ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '' ダウンロードしたアルバムを htm jpg に変換する
        Dim Conf30_Form As New Form30
        Conf30_Form.ShowDialog(Me)
        Conf30_Form.Dispose()
    End Sub

    Private Sub DetaCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetaCheckToolStripMenuItem.Click
        Dim Conf24_Form As New Form24
        Conf24_Form.ShowDialog(Me)
        Conf24_Form.Dispose()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Button2_sub_1()
    End Sub

    ''' <summary>
    ''' Tests the year 2021, passed as text and converted to a number, giving dy = 28, then reports
    ''' whether the current year is a leap year.
    ''' </summary>
    Private Sub Button2_sub_1()
        Dim y As String = "2021"
        Dim dy As Integer
        Dim isUrulike As Boolean = System.DateTime.IsLeapYear(y)

        If isUrulike = True Then
            dy = 29
        Else
            dy = 28
        End If
        '今年は閏年か？
        If System.DateTime.IsLeapYear(System.DateTime.Now.Year) Then
            MsgBox("今年は閏年です。")
        Else
            MsgBox("今年は閏年ではありません。")
        End If
    End Sub

    Private Sub Button2_sub_2()
        Dim Conf40_Form As New Form40
        Conf40_Form.ShowDialog(Me)
        Conf40_Form.Dispose()
    End Sub

    Private Sub ChangeNameJPGToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeNameJPGToolStripMenuItem.Click
        Dim Conf27_Form As New Form27
        Conf27_Form.ShowDialog(Me)
        Conf27_Form.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a GeteQSL.cfm query from fixed test values, records the URL in Archive_jpg_url.txt,
    ''' downloads the returned page to test_jpg.html, takes the image path from its first
    ''' /CFFileServlet/ line, and downloads that image into the account's jpg folder.
    ''' </summary>
    Private Sub TESTToolStripMenuItem_sub()
        '' ==== test.html か jpg を取得する ====

        '' 問題のある　JPG 200KB を取得できない　原因と対応処理
        '' 結果的に 200KB の大きすぎるファイルは　200px/g 位に縮小していて　表示されない
        username = "evvotec"
        login_Password = "YOUR_PASSWORD"
        mypassword = "YOUR_PASSWORD"
        mycall = "evvotec"
        sendercall = "N0CALL"
        QSOBand = "40M"
        QSOMode = "AM"
        QSOYear = "1961"
        QSOMonth = "01"
        QSODay = "20"
        QSOHour = "09"
        QSOMinute = "44"

        sendercall = "N1CALL"
        QSOBand = "20M"
        QSOMode = "FT8"
        QSOYear = "2023"
        QSOMonth = "07"
        QSODay = "21"
        QSOHour = "10"
        QSOMinute = "34"

        ' The second group of assignments above replaces the first, so the query uses the 20M FT8
        ' values.
        tmp0 = "HTTPS://www.eqsl.cc/qslcard/GeteQSL.cfm?"
        tmp1 = "Username=" + mycall + "&Password=" + mypassword
        tmp2 = "&CallsignFrom=" + sendercall + "&QSOBand=" + QSOBand + "&QSOMode=" + QSOMode
        tmp3 = "&QSOYear=" + QSOYear + "&QSOMonth=" + QSOMonth + "&QSODay=" + QSODay
        tmp4 = "&QSOHour=" + QSOHour + "&QSOMinute=" + QSOMinute
        downLoadFile = tmp0 + tmp1 + tmp2 + tmp3 + tmp4
        fileName16 = strPath_htm_jpg + "\Archive_jpg_url.txt"
        FileOpen(fileNo16, fileName16, OpenMode.Output)
        PrintLine(fileNo16, downLoadFile)        'Archive_jpg_url
        FileClose(fileNo16)

        saveFileName2 = strPath + "test_jpg.html"
        Ret2 = URLDownloadToFile(0, downLoadFile, saveFileName2, 0, 0)
        If Ret2 = 0 Then
            fileName2 = strPath + "test_jpg.html"
            Using reader As New StreamReader(fileName2, Encoding.Default)
                If ret = 0 Then
                    Do While reader.Peek() <> -1
                        tmp = reader.ReadLine()
                        tmp = Replace(tmp, """", "", 1, -1, CompareMethod.Binary)
                        '' <img src="/CFFileServlet/_cf_image/_cfimg137234693695048367.jpg" alt= />    jpg の緑文字ファイル名を取得する場合
                        If InStr(tmp, "/CFFileServlet/") > 0 Then
                            '' /CFFileServlet/_cf_image/_cfimg13463342111831868.jpg　の緑文字ファイル名を取得し
                            tmp = Replace(tmp, "<img src=", "", 1, -1, CompareMethod.Binary)
                            ' With quotes already removed, <img src=/CFFileServlet/x.jpg alt= />
                            ' is reduced to /CFFileServlet/x.jpg, and the site root is then placed
                            ' in front of it.
                            tmp = Replace(tmp, "alt= />", "", 1, -1, CompareMethod.Binary)
                            tmp = Trim(tmp)
                            '' /CFFileServlet/_cf_image/_cfimg13463342111831868.jpg + "https://www.eqsl.cc" を追加して
                            buf = "https://www.eqsl.cc" + tmp
                            downLoadFile3 = buf                       '' jpg のアドレス
                            Exit Do
                        End If
                    Loop
                    reader.Close()
                    '' jpg ファイル名の取得
                    saveFileName3 = sendercall + "_" + QSOYear + QSOMonth + QSODay + "_" + QSOHour + QSOMinute + "_" + QSOBand + "_" + QSOMode + ".jpg"
                    ' The file name follows callsign_yyyymmdd_hhmm_band_mode.jpg: the test values
                    ' give N1CALL_20230721_1034_20M_FT8.jpg, saved under the account's jpg folder.
                    saveFileName3 = strPath_htm_jpg + login_ID_ + "\jpg\" + saveFileName3
                    Ret3 = URLDownloadToFile(0, downLoadFile3, saveFileName3, 0, 0)
                    If Ret3 = 0 Then
                    End If
                End If
            End Using
        End If
    End Sub

    Private Sub JPGREMAMEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JPGREMAMEToolStripMenuItem.Click
        Dim Conf28_Form As New Form28
        Conf28_Form.ShowDialog(Me)
        Conf28_Form.Dispose()
    End Sub


End Class
