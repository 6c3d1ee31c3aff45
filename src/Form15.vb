' Splits an ADIF log into records with and without Japanese (multi-byte Shift_JIS) text, and moves
' them to eQSL.cc through an embedded WebBrowser. After login, records without Japanese go to a
' new ADIF file that is uploaded through the site's ADIF page; a timer types that file's path into
' the browser's file chooser. Records with Japanese either lose their QSLMSG field and join that
' upload file, or become a CSV plus two in-memory lists, depending on Check_JA_or_DX. Each record
' in those lists is typed into the site's Log Entry form, read back, compared as text, and
' submitted only when CheckBox1 is on. Page loads are routed by
' WebBrowser1_DocumentCompleted_flag, which each action sets before it navigates or submits. The
' Year, Month, Day, Band and Mode option lists are scraped from the entry page into table files
' that map log values to selectedIndex numbers.
Imports System.IO

Public Class Form15
    ''' <summary>
    ''' Decides what the next page load does. 22 fills and submits the login form and moves to 33,
    ''' and 33 checks the login. 7 enables manual entry, and 50 and 51 answer the notify prompt
    ''' after a submit. 11 only moves to 22, and 44 fills the entry form. Values with no case, such
    ''' as 0 and 12, and 99 leave the load alone.
    ''' </summary>
    Dim WebBrowser1_DocumentCompleted_flag As Integer
    Dim hwindow As Integer
    Dim myUrl As System.Uri
    ''' <summary>
    ''' Values as the entry form takes them: the callsign; year, month and day as selectedIndex
    ''' offsets; time as HH:MM; band and mode as selectedIndex; RST and comment. Button12_sub_2
    ''' reloads them from QSO_data_t_ary before it fills the page.
    ''' </summary>
    Dim QSO_callsign, QSO_Year, QSO_Month, QSO_Day, QSO_Time, QSO_Band, QSO_Mode, RSTSent, QSO_Comment As String
    ''' <summary>
    ''' The same fields as display text, with the month as Jan to Dec and band and mode as option
    ''' text. They build the CSV line and the fixed-width line that is compared after entry.
    ''' </summary>
    Dim QSO_callsign_, QSO_Year_, QSO_Month_, QSO_Day_, QSO_Time_, QSO_Band_, QSO_Mode_, RSTSent_, QSO_Comment_ As String
    ''' <summary>
    ''' Fields read back from the filled page by Button1_sub and rebuilt into the same fixed-width
    ''' layout.
    ''' </summary>
    Dim get_QSO_callsign_, get_QSO_Year_, get_QSO_Month_, get_QSO_Day_, get_QSO_Time_, get_QSO_Band_, get_QSO_Mode_, get_RSTSent_, get_QSO_Comment_ As String
    ''' <summary>
    ''' Text of the first Year option on the entry page. A year's selectedIndex is the year minus
    ''' this value, and Button1_sub adds it back.
    ''' </summary>
    Dim QSO_Year_1st As String
    Dim QSO_Year_1st_flag As Integer
    Dim dtmp As String
    Dim Form15_Top, Form15_Left, Form15_Height, Form15_Width As String
    Dim Form15_disp_flag As Integer = 0
    Dim ret As Integer
    ''' <summary>
    ''' Number of records sent to manual entry (ari) and to the upload file (nashi) by the last
    ''' split.
    ''' </summary>
    Dim ari_rec, nashi_rec As Integer
    ''' <summary>
    ''' Option texts of the page's Mode and Band selects in page order, loaded from the table files,
    ''' so a text's list index equals its selectedIndex.
    ''' </summary>
    Dim mode_ary As New List(Of String)
    Dim band_ary As New List(Of String)

    Dim index1 As Integer
    Dim index2 As Integer
    Dim ary_fp As Integer
    ''' <summary>
    ''' Set to 3 by the ADIF page buttons. Once it is set, every later page load scrolls the browser
    ''' to 900, and this form never sets it to anything else.
    ''' </summary>
    Dim SNo As Integer
    Dim GetFileName As String
    Dim GetFileNameWithoutExtension As String
    ''' <summary>
    ''' Parallel lists with one entry per manual-entry record: the comma-joined form values and the
    ''' fixed-width display line. QSO_data_ary_fp is the next entry to enter, and QSO_data_ary_rec
    ''' is the count.
    ''' </summary>
    Dim QSO_data_t_ary As New List(Of String)
    Dim QSO_data_c_ary As New List(Of String)
    Dim QSO_data_ary_fp As Integer
    Dim QSO_data_ary_rec As Integer
    ''' <summary>
    ''' Late-bound text range of the page, kept between searches so that each find starts after the
    ''' previous hit.
    ''' </summary>
    Dim objRange As Object
    ''' <summary>
    ''' Restores the saved window bounds and resets the labels and check boxes. It disables the
    ''' steps that need a login or a split file, and loads the accounts into ComboBox1 and the
    ''' account arrays.
    ''' </summary>
    Private Sub Form15_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PrintLine(fileNo30, "       Private Sub Form15_Load()")
        If File.Exists(strPath & "ini\Form15_posi.ini") Then
            load_posi_Form()
            ' Val turns a missing or non-numeric value into 0, so an incomplete ini puts that edge
            ' at 0.
            Me.Top = Val(Form15_Top)
            Me.Left = Val(Form15_Left)
            Me.Height = Val(Form15_Height)
            Me.Width = Val(Form15_Width)
        End If
        Me.Text = "ＡＤＩＦファイルのＵｐＬｏａｄ 手順　１．LogIn　、２．ADIFを開く 、３．ADIF を [ 日本語 あり／無し ] に分ける。 Form15"
        Label9.Text = "入力ファイル     ： "
        Label10.Text = "日本語を含まない ： "
        Label11.Text = "日本語を含む     ： "
        Timer1.Enabled = False
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label8.Text = ""
        Label12.Text = ""
        Label13.Text = ""
        Label14.Text = ""
        Label15.Text = ""
        Label16.Text = ""
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = True
        CheckBox1.ForeColor = Color.Black
        CheckBox2.ForeColor = Color.Black
        CheckBox3.ForeColor = Color.Blue
        Button12.Text = "５－２．次のデータの転送を準備・転送テストのみ"
        Button3.Enabled = False
        Button4.Enabled = False
        Button5.Enabled = False
        Button6.Enabled = False
        Button7.Enabled = False
        Button12.Enabled = False
        GroupBox1.Enabled = False
        GroupBox2.Enabled = False

        WebBrowser1.ScriptErrorsSuppressed = True
        ComboBox1.Items.Clear()

        fileName4 = strPath & "LogIn_ID_1.ini"
        If Not (File.Exists(fileName4)) Then
            PrintLine(fileNo30, "              fileName4 : " & fileName4 & "　無し")
        End If
        ' Each non-blank line is id:password:third field:path. Accounts are stored from index 1
        ' upward in file order, which matches ComboBox index + 1 in the handlers. A line with
        ' fewer than two colons makes ary(2) throw.
        If File.Exists(fileName4) Then
            Dim sr1 As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)
            fp = 0
            login_ID_kazu = 0
            Dim ary() As String
            While sr1.Peek() <> -1
                buf = sr1.ReadLine()
                If Trim(buf) <> "" Then
                    ary = buf.Split(":")
                    tmp1 = Trim(ary(0))
                    tmp2 = Trim(ary(1))
                    tmp3 = Trim(ary(2))
                    ' The rest of the line after the third ":" is the path, with or without a
                    ' drive colon. For example, "id:pw:x:C:\dir" gives "C:\dir" and
                    ' "id:pw:x:/home/log.hdb" gives "/home/log.hdb".
                    tmp4 = String.Join(":", ary, 3, ary.Length - 3)
                    ' The item keeps the raw first field with two leading spaces, and the handlers
                    ' trim it back to the ID.
                    ComboBox1.Items.Add("  " & ary(0))
                    login_ID_kazu = login_ID_kazu + 1
                    login_ID_ary(login_ID_kazu) = Trim(tmp1)
                    login_Password_ary(login_ID_kazu) = Trim(tmp2)
                    idouchi_kinyu_saki_ary(login_ID_kazu) = Trim(tmp3)
                    login_hamlogpath_ary(login_ID_kazu) = Trim(tmp4)
                End If
            End While
            sr1.Close()
        End If

        fileName5 = strPath & "LogIn_ID_2.ini"
        If Not (File.Exists(fileName5)) Then
            PrintLine(fileNo30, "              fileName5 : " & fileName5 & "　無し")
        End If
        ' Sub callsigns are read one per line from index 1, so line n belongs to account n of
        ' LogIn_ID_1.ini. Account 1 is made current only when this file exists.
        If File.Exists(strPath & "LogIn_ID_2.ini") Then
            Dim sr5 As New System.IO.StreamReader(fileName5, System.Text.Encoding.Default)
            fp = 1
            While sr5.Peek() <> -1
                buf = sr5.ReadLine()
                login_ID_Sub_Callsign_ary(fp) = buf
                fp = fp + 1
            End While
            sr5.Close()
            ComboBox1.Text = " " & login_ID_ary(1)
            login_ID = Trim(login_ID_ary(1))
            ' login_ID_ is the ID with "/" turned into "_" and is used as a folder name under
            ' strPath_set. For example, X/1 gives X_1.
            login_ID_ = Replace(login_ID, "/", "_")

            idousaki_Call = login_ID_Sub_Callsign_ary(1)
            login_Password = login_Password_ary(1)
            hamlogpath = login_hamlogpath_ary(1)
            idou_saki = idouchi_kinyu_saki_ary(1)

        End If

        myUrl = New System.Uri("https://www.eqsl.cc/qslcard/login.cfm")
        ' Flag 0 has no case in the DocumentCompleted handler, so this first load does nothing.
        ' Login starts from Button2, which sets 22.
        WebBrowser1_DocumentCompleted_flag = 0
        If (LogIn_URL_fp = 1) Then
            WebBrowser1.Navigate(myUrl_1)
        End If

        DispToolStripMenuItem.Enabled = False
        ToolTip1 = New ToolTip(Me.components)
        ToolTip1.AutoPopDelay = 2000
        ToolTip1.SetToolTip(Me.Button5, "eQSL.cc に Upload する ADIF ファイルを指定します。")

        ToolTip1.SetToolTip(Me.Button5, "指定した ADIF ファイルを [ 日本語 あり／無し ] に分けます。")
        ToolTip1.SetToolTip(Me.Button4, "「参照」ボタンをクリックして表示されるエリアに自動転記されます。この処理に数秒掛かる" & _
                                        "ので暫く他の操作をしないでお待ち下さい。")
        ToolTip1.SetToolTip(Me.Button8, "日本語無しの ADIF ファイルを 実際に eQSL.cc に Upload します。")
        ToolTip1.SetToolTip(Me.Button7, "日本語を含む ADIF ファイルの手動転送の為に Log Enrtry ページを開くます。")

    End Sub

    ''' <summary>
    ''' Reads key=value lines. A key is matched anywhere in a line, and its value is that line with
    ''' the key removed. Keys missing from the file keep their previous value.
    ''' </summary>
    Private Sub load_posi_Form()
        Dim fileName_1 As String
        fileName_1 = strPath & "ini\Form15_posi.ini"
        Dim sr As New System.IO.StreamReader(fileName_1, System.Text.Encoding.Default)
        While sr.Peek() <> -1
            ttmp = sr.ReadLine()
            If InStr(ttmp, "Form15_Top=") > 0 Then
                Form15_Top = Replace(ttmp, "Form15_Top=", "")
            End If
            If InStr(ttmp, "Form15_Left=") > 0 Then
                Form15_Left = Replace(ttmp, "Form15_Left=", "")
            End If
            If InStr(ttmp, "Form15_Height=") > 0 Then
                Form15_Height = Replace(ttmp, "Form15_Height=", "")
            End If
            If InStr(ttmp, "Form15_Width=") > 0 Then
                Form15_Width = Replace(ttmp, "Form15_Width=", "")
            End If
        End While
        sr.Close()
    End Sub
    ''' <summary>
    ''' Overwrites the ini with the current bounds as the four key=value lines that load_posi_Form
    ''' reads.
    ''' </summary>
    Private Sub save_posi_Form()
        Form15_Top = Me.Top
        Form15_Left = Me.Left
        Form15_Height = Me.Height
        Form15_Width = Me.Width
        Form15_disp_flag = 0
        fileName5 = strPath & "ini\Form15_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form15_Top=" & Form15_Top)
        PrintLine(fileNo5, "Form15_Left=" & Form15_Left)
        PrintLine(fileNo5, "Form15_Height=" & Form15_Height)
        PrintLine(fileNo5, "Form15_Width=" & Form15_Width)
        FileClose(fileNo5)
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first character that takes one Shift_JIS byte (type 0)
    ''' or more than one (type 1), or 0 when there is none. For example, "CQ 様" with type 1 gives 4,
    ''' and plain ASCII gives 0; Button6_sub uses this to tell records with Japanese.
    ''' </summary>
    Private Function Chk_HanZenString(ByVal PIstrChkstr As String, ByVal PIintChktype As Integer) As Long
        Dim JobInt1, sLen, k As Long
        Dim EncSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS") '文字コード
        JobInt1 = 0
        sLen = PIstrChkstr.Length
        For k = 1 To sLen
            Dim s As String = Mid(PIstrChkstr, k, 1)
            If EncSJIS.GetByteCount(s) = 1 Then
                '1バイト文字
                If PIintChktype = 0 Then
                    JobInt1 = k
                    Exit For
                End If
            Else
                '2バイト文字
                If PIintChktype = 1 Then
                    JobInt1 = k
                    Exit For
                End If
            End If
        Next
        Chk_HanZenString = JobInt1
    End Function

    ''' <summary>
    ''' Opens the ADIF upload page and enables the file step. SNo = 3 makes each following page load
    ''' scroll to the form.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        PrintLine(fileNo30, "       Private Sub Button3_Click()_４－１．Upload ADIF Log File ページの表示　")

        SNo = 3
        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.Navigate("https://www.eqsl.cc/qslcard/enterADIF.cfm")
        Button4.Enabled = True
        Application.DoEvents()

        ' This scroll may run before the new page is complete. The DocumentCompleted handler
        ' repeats it once the page has loaded, because SNo is 3.
        WebBrowser1.Document.Body.ScrollTop = 900


    End Sub

    ''' <summary>
    ''' Finds s in the page through the late-bound TextRange, marks it yellow and scrolls to it.
    ''' Collapsing the range to its end makes the next call continue after this hit. When no hit is
    ''' left, findText fails and nothing changes.
    ''' </summary>
    Private Sub Button3_Search_sub(s As String)
        Dim dom = WebBrowser1.Document.DomDocument
        Dim body = dom.Body
        If objRange Is Nothing Then objRange = body.createTextRange
        If objRange.findText(s) Then
            objRange.execCommand("BackColor", False, "YELLOW") '※わかりやすくするため黄色付加。また検索結果の範囲を選択インスタンスの描画エリアに知らせる:メッセージを送る方法でも可能
            WebBrowser1.Document.Window.ScrollTo(0, dom.documentElement.scrollHeight)
            objRange.scrollIntoView(True) 'IEだとアドレスバー隠れちゃうんで、すこしスクロール
            objRange.collapse(False)
        End If
    End Sub

    ''' <summary>
    ''' Does the same as Button3 but waits for the load by polling IsBusy and ReadyState every 100
    ''' ms while pumping messages, so the debug output and the scroll see the finished page.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        SNo = 3
        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.Navigate("https://www.eqsl.cc/qslcard/enterADIF.cfm")
        Button4.Enabled = True
        While WebBrowser1.IsBusy OrElse WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            System.Threading.Thread.Sleep(100)
            Application.DoEvents()

        End While
        Debug.Print("Enabled:" & WebBrowser1.ScrollBarsEnabled)
        Debug.Print("ClientSize:" & WebBrowser1.Size.ToString())
        Debug.Print("SiteSize:" & WebBrowser1.Document.Body.ScrollRectangle.ToString())
        Debug.Print("Left:" & WebBrowser1.Document.DomDocument.documentElement.ScrollLeft)
        Debug.Print("Top:" & WebBrowser1.Document.DomDocument.documentElement.ScrollTop)
        ' ScrollTo 10000 goes to the bottom first, and ScrollTop 900 then sets the final position.
        WebBrowser1.Document.Window.ScrollTo(0, 10000)

        WebBrowser1.Document.Body.ScrollTop = 900


    End Sub

    ''' <summary>
    ''' Starts Timer3 before it clicks the page's file input named Filename. The click opens the
    ''' browser's file chooser, and Timer3 types out_nashi_fileName into it and presses Enter, which
    ''' fills the input with the split file.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        PrintLine(fileNo30, "       Private Sub Button4_Click()_Upload adif")
        WebBrowser1.ScriptErrorsSuppressed = True
        Timer3.Enabled = True
        Timer3.Interval = 100
        With WebBrowser1
            ' GetElementsByName(...)(0) throws if the current page has no such input, so the ADIF
            ' page must be open first.
            .Document.All.GetElementsByName("Filename")(0).InvokeMember("click")
            Label1.Text = ""
            ' This only shows the handle of a window titled 参照 if one is open. The chooser itself
            ' is found by Timer3 under another title.
            hwindow = FindWindowA(vbNullString, "参照")
            If hwindow <> 0 Then
                Label1.Text = hwindow.ToString
                Label1.Refresh()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Runs every 100 ms until a window with the chooser's title exists, then types the path and
    ''' Enter, and stops. SendKeys goes to whichever window has focus, so the chooser must be in
    ''' front when it is found.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        hwindow = FindWindowA(vbNullString, "アップロードするファイルの選択")
        If hwindow <> 0 Then
            SendKeys.Send(out_nashi_fileName)
            SendKeys.Send("{ENTER}")
            Timer3.Enabled = False
        End If

        Application.DoEvents()
        ' Scrolls on every tick, so the page keeps its position while the timer waits.
        WebBrowser1.Document.Body.ScrollTop = 900
    End Sub
    ''' <summary>
    ''' Presses every input whose value is exactly Upload, which sends the file placed in the input
    ''' by Button4. The window lookup only shows a handle in Label1.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        With WebBrowser1
            hwindow = FindWindowA(vbNullString, "Upload")
            If hwindow <> 0 Then

                Label1.Text = hwindow.ToString
                Label1.Refresh()

                If CheckBox2.Checked = True Then
                End If

            End If
        End With
        Dim oInputs As HtmlElement

        For Each oInputs In WebBrowser1.Document.GetElementsByTagName("input")
            If oInputs.GetAttribute("value") = "Upload" Then
                oInputs.InvokeMember("Click")

            End If
        Next
    End Sub

    ''' <summary>
    ''' Types the same path and Enter as Timer3, but waits for a window titled 参照. Load and
    ''' Button6_sub switch it off.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        hwindow = FindWindowA(vbNullString, "参照")
        If hwindow <> 0 Then

            Label1.Text = hwindow.ToString
            Label1.Refresh()
            SendKeys.Send(out_nashi_fileName)
            SendKeys.Send("{ENTER}")
            Timer1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Only relabels Button4 between its test and run texts and logs the choice; the upload itself
    ''' is pressed by Button8.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        PrintLine(fileNo30, "       Private Sub CheckBox2_CheckedChanged()")
        If CheckBox2.Checked = True Then
            CheckBox2.ForeColor = Color.Blue
            Button4.Text = " ４－２．ファイルの指定・Upload adif・実行"
            PrintLine(fileNo30, " ４－２．ファイルの指定・Upload adif・実行")
        Else
            CheckBox2.ForeColor = Color.Black
            Button4.Text = " ４－２．ファイルの指定・Upload adif・テスト"
            PrintLine(fileNo30, " ４－２．ファイルの指定・Upload adif・テスト")
        End If
    End Sub

    ''' <summary>
    ''' Saves the bounds, starts the logout with flag 99 so that its load is ignored, and closes the
    ''' form.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        save_posi_Form()
        myUrl = New System.Uri("https://www.eqsl.cc/qslcard/logout.cfm")
        ' Flag 99 makes the logout page load do nothing.
        WebBrowser1_DocumentCompleted_flag = 99
        WebBrowser1.Url = myUrl
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the browser 300 px below the top, where the controls sit, and fits it to the rest of
    ''' the window.
    ''' </summary>
    Private Sub Form15_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        With WebBrowser1
            .Left = 20
            .Top = 300
            .Width = Me.Width - 50
            .Height = Me.Height - 315
        End With

    End Sub

    ''' <summary>
    ''' Splits in_fileName into an upload file without Japanese and a manual-entry set, in stages
    ''' through files under the account's tmp folder. First the header and body are separated, the
    ''' body is joined into one line, and that line is cut into one record per line. Each record is
    ''' then classified with Chk_HanZenString and Check_JA_or_DX. The manual-entry records are
    ''' converted to form indexes with the Band and Mode tables.
    ''' </summary>
    Private Sub Button6_sub()
        PrintLine(fileNo30, "       Private Sub Button6_sub()_ADIF 日本語 あり／無し に分ける")

        Timer1.Enabled = False
        ' Refreshes the table files and QSO_Year_1st first, because the Band and Mode tables read
        ' below must match the entry page.
        Download_enterLog_sub()
        Dim i, j, k As Integer
        fileName1 = in_fileName
        fileName2 = strPath_set & login_ID_ & "\tmp\Hamlog_1.adi"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName3 = strPath_set & login_ID_ & "\tmp\Hamlog_header.adi"
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        ' This existence check only logs. A missing file still makes the StreamReader below throw.
        If Not (File.Exists(fileName1)) Then
            PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
        End If
        Dim sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        ' Copies lines to the header file until one contains "<EOH>" in any case, reading at
        ' most 11. If the file ends first, ReadLine returns Nothing, and ToUpper throws.
        For i = 0 To 10
            tmp = sr.ReadLine()
            PrintLine(fileNo3, tmp)
            tmp1 = tmp.ToUpper
            If InStr(tmp1, "<EOH>") > 0 Then
                Exit For
            End If
        Next
        ' All body lines are joined with no separator, so a record spread over several lines
        ' becomes one piece, and the split below depends on <EOR> alone.
        tmp1 = ""
        While sr.Peek() <> -1
            tmp = sr.ReadLine()
            tmp1 = tmp1 & tmp
        End While
        PrintLine(fileNo2, tmp1)
        sr.Close()
        FileClose(fileNo2)
        FileClose(fileNo3)


        '１行のデータを <EOR> 毎に改行して書き出す。
        fileName1 = strPath_set & login_ID_ & "\tmp\Hamlog_1.adi"
        fileName2 = strPath_set & login_ID_ & "\tmp\Hamlog_2.adi"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        If Not (File.Exists(fileName1)) Then
            PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
        End If
        Dim sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        ' Only the last line survives this loop. Hamlog_1.adi holds a single line, so tmp is the
        ' whole body.
        While sr1.Peek() <> -1
            tmp = sr1.ReadLine()
        End While
        Dim data1() As String
        Dim data11() As String
        ' Only an uppercase <EOR> splits records. The loop stops one short of the last piece,
        ' which drops whatever follows the final <EOR>. For example, "A<EOR>B<EOR>" gives A<EOR>
        ' and B<EOR> on two lines.
        data1 = New String() {"<EOR>"}
        data11 = tmp.Split(data1, StringSplitOptions.None)
        For i = 0 To data11.GetUpperBound(0) - 1
            tmp1 = Trim(data11(1))
            PrintLine(fileNo2, data11(i) & "<EOR>")
        Next
        sr1.Close()
        FileClose(fileNo2)

        ' The output paths from Button5 point into the ari and nashi folders, so these folders
        ' must exist before the files are opened.
        Directory.CreateDirectory(strPath_set & login_ID_ & "\ari")
        Directory.CreateDirectory(strPath_set & login_ID_ & "\nashi")
        Directory.CreateDirectory(strPath_set & login_ID_ & "\tmp\ari")
        Directory.CreateDirectory(strPath_set & login_ID_ & "\tmp\nashi")



        '1_BAND
        fileName1 = strPath_set & login_ID_ & "\tmp\Hamlog_2.adi"
        fileName2 = out_nashi_fileName
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName3 = strPath_set & login_ID_ & "\tmp\ari\Hamlog_4.adi"
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        ' The upload file starts with the saved header and a blank line, and then gets the records
        ' one per line.
        fileName = strPath_set & login_ID_ & "\tmp\Hamlog_header.adi"
        If Not (File.Exists(fileName)) Then
            PrintLine(fileNo30, "              fileName : " & fileName & "　無し")
        End If
        Dim sr2 As New System.IO.StreamReader(fileName, System.Text.Encoding.Default)
        While sr2.Peek() <> -1
            tmp = sr2.ReadLine()
            PrintLine(fileNo2, tmp)

        End While
        sr2.Close()
        PrintLine(fileNo2, "")

        ari_rec = 0
        nashi_rec = 0
        Dim sr_1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        While sr_1.Peek() <> -1
            tmp = sr_1.ReadLine()
            ' A record with no multi-byte character goes straight to the upload file. A record
            ' with Japanese is split on ">", so each piece ends at a tag and the next piece starts
            ' with that tag's value.
            j = Chk_HanZenString(tmp, 1)
            If j > 0 Then
                Dim data01() As String
                Dim data02() As String
                data01 = New String() {">"}
                data02 = tmp.Split(data01, StringSplitOptions.None)
                For i = 0 To data02.GetUpperBound(0) - 1
                    tmp1 = data02(i)
                    ' The tag match is case-sensitive. For example, "<CALL:4>X1YZ <BAND:3>20m"
                    ' gives the pieces "<CALL:4", "X1YZ <BAND:3" and "20m", and the value is the
                    ' next piece up to its first "<", here X1YZ.
                    If InStr(tmp1, "<CALL:") > 0 Then
                        tmp2 = data02(i + 1)
                        Dim data21() As String
                        Dim data211() As String
                        data21 = New String() {"<"}
                        data211 = tmp2.Split(data21, StringSplitOptions.None)
                        Check_JA_or_DX.calls_chk = Trim(data211(0))
                        Check_JA_or_DX.Check_JA_or_DX_sub()
                        ' MyCheck_fp 0 sends the record to the upload file once its QSLMSG field
                        ' is removed. 1 sends it unchanged to Hamlog_4.adi for manual entry. Any
                        ' other value writes it nowhere and counts it in neither total.
                        If Check_JA_or_DX.MyCheck_fp = 0 Then
                            For k = 0 To data02.GetUpperBound(0) - 1
                                tmp3 = data02(k)

                                If InStr(tmp3, "<QSLMSG:") > 0 Then
                                    tmp4 = data02(i + 1)
                                    Dim data41() As String
                                    Dim data411() As String
                                    data41 = New String() {"<"}
                                    data411 = tmp3.Split(data41, StringSplitOptions.None)
                                    tmp5 = Trim(data411(0))
                                    tmp6 = Trim(data411(1))
                                    tmp7 = Replace(tmp6, "QSLMSG:", "")
                                    fp1 = InStr(tmp, "<QSLMSG:")
                                    fp2 = Len(tmp7)

                                    fp3 = CInt(Val(tmp7))
                                    ' fp1 is the 1-based position of "<QSLMSG:". The value starts
                                    ' after those 8 characters, the fp2 length digits and ">",
                                    ' which gives fp1 + 9 + fp2. For example, "<QSLMSG:12>" found
                                    ' at 40 puts the value at 51, and fp3 = 12 is the declared
                                    ' length. The position counts characters and the length Shift_JIS
                                    ' bytes, so MidB cuts from the rest of the record.
                                    tmp8 = MidB(Mid(tmp, fp1 + 9 + fp2), 1, fp3)

                                    ' Replace removes each occurrence of the message text in the
                                    ' record, and then the tag itself.
                                    tmp9 = Replace(tmp, tmp8, "")
                                    tmp9 = Replace(tmp9, "<QSLMSG:" & tmp7 & ">", "")
                                    tmp = tmp9

                                End If

                            Next
                            PrintLine(fileNo2, tmp)
                            nashi_rec = nashi_rec + 1
                        ElseIf Check_JA_or_DX.MyCheck_fp = 1 Then
                            PrintLine(fileNo3, tmp)
                            ari_rec = ari_rec + 1
                        End If
                    End If
                Next
            Else
                PrintLine(fileNo2, tmp)
                nashi_rec = nashi_rec + 1
            End If
        End While
        sr_1.Close()
        FileClose(fileNo2)
        FileClose(fileNo3)
        ' The upload steps open only when at least one record went to the upload file.
        If (nashi_rec > 0) Then
            GroupBox2.Enabled = True
            CheckBox2.Enabled = True
            Button3.Enabled = True
            Button4.Enabled = True
        End If

        ' The manual-entry part runs only when some record went to Hamlog_4.adi.
        If ari_rec > 0 Then

            '5_Band
            fileName1 = strPath_set & login_ID_ & "\table\QSOBand.txt"
            If Not (File.Exists(fileName1)) Then
                PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
            End If
            ' Each table line is "index,text", as written by Download_enterLog_sub. Only the text
            ' is kept, so the list position equals the option's selectedIndex.
            band_ary.Clear()
            Dim sr_5 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            While sr_5.Peek() <> -1
                tmp = sr_5.ReadLine()
                If Trim(tmp) <> "" Then
                    Dim data12() As String
                    Dim data112() As String
                    data12 = New String() {","}
                    data112 = tmp.Split(data12, StringSplitOptions.None)
                    tmp1 = Trim(data112(1))
                    band_ary.Add(tmp1)
                End If
            End While
            sr_5.Close()

            '6_Mode
            fileName1 = strPath_set & login_ID_ & "\table\QSOMode.txt"
            If Not (File.Exists(fileName1)) Then
                PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
            End If
            mode_ary.Clear()
            Dim sr_6 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            While sr_6.Peek() <> -1
                tmp = sr_6.ReadLine()
                If Trim(tmp) <> "" Then
                    Dim data13() As String
                    Dim data113() As String
                    data13 = New String() {","}
                    data113 = tmp.Split(data13, StringSplitOptions.None)
                    tmp2 = Trim(data113(1))
                    mode_ary.Add(tmp2)
                End If
            End While
            sr_6.Close()

            fileName1 = strPath_set & login_ID_ & "\tmp\ari\Hamlog_4.adi"
            fileName2 = strPath_set & login_ID_ & "\tmp\ari\Hamlog_4_1.adi"
            FileOpen(fileNo2, fileName2, OpenMode.Output)
            fileName3 = out_ari_fileName
            FileOpen(fileNo3, fileName3, OpenMode.Output)
            ' fp counts the records written and becomes QSO_data_ary_rec.
            fp = 0
            QSO_data_t_ary.Clear()
            QSO_data_c_ary.Clear()
            If Not (File.Exists(fileName1)) Then
                PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
            End If
            Dim sr_a As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            While sr_a.Peek() <> -1
                tmp = sr_a.ReadLine()
                ' submode_flag and sub_mode_str are cleared for each record, but the other QSO
                ' fields are not, so a field absent from a record keeps its value from the record
                ' before.
                If Trim(tmp) <> "" Then
                    submode_flag = 0 'ON
                    sub_mode_str = ""
                    Dim data14() As String
                    Dim data114() As String
                    data14 = New String() {">"}
                    data114 = tmp.Split(data14, StringSplitOptions.None)
                    ' Each tag is found in the piece that ends with it, and its value is read from
                    ' the next piece up to "<", the same way as in the classification pass.
                    For j = 0 To data114.GetUpperBound(0) - 1
                        tmp1 = data114(j)
                        If InStr(tmp1, "<CALL:") > 0 Then
                            tmp2 = data114(j + 1)
                            Dim data15() As String
                            Dim data115() As String
                            data15 = New String() {"<"}
                            data115 = tmp2.Split(data15, StringSplitOptions.None)
                            QSO_callsign = Trim(data115(0))
                            QSO_callsign_ = QSO_callsign
                        End If
                        ' Only an eight-character QSO_DATE is read, in any case. For example,
                        ' 20230415 with a first Year option of 2020 gives the form indexes 3, 3
                        ' and 14, and the text 2023, Apr and 15.
                        If InStr(UCase(tmp1), "<QSO_DATE:8") > 0 Then
                            tmp2 = data114(j + 1)
                            Dim data15() As String
                            Dim data115() As String
                            data15 = New String() {"<"}
                            data115 = tmp2.Split(data15, StringSplitOptions.None)

                            tmp3 = Trim(data115(0))
                            QSO_Year = Strings.Left(tmp3, 4)
                            QSO_Year_ = QSO_Year
                            QSO_Month = Mid(tmp3, 5, 2)
                            QSO_Month_ = QSO_Month
                            Select Case QSO_Month_
                                Case "01"
                                    QSO_Month_ = "Jan"
                                Case "02"
                                    QSO_Month_ = "Feb"
                                Case "03"
                                    QSO_Month_ = "Mar"
                                Case "04"
                                    QSO_Month_ = "Apr"
                                Case "05"
                                    QSO_Month_ = "May"
                                Case "06"
                                    QSO_Month_ = "Jun"
                                Case "07"
                                    QSO_Month_ = "Jul"
                                Case "08"
                                    QSO_Month_ = "Aug"
                                Case "09"
                                    QSO_Month_ = "Sep"
                                Case "10"
                                    QSO_Month_ = "Oct"
                                Case "11"
                                    QSO_Month_ = "Nov"
                                Case "12"
                                    QSO_Month_ = "Dec"

                            End Select
                            QSO_Day = Strings.Right(tmp3, 2)
                            QSO_Day_ = QSO_Day

                            ' These offsets turn the date into the selectedIndex values of the
                            ' Year, Month and Day selects; the text forms above are kept for
                            ' display.
                            QSO_Year = (Val(QSO_Year) - Val(QSO_Year_1st)).ToString
                            QSO_Month = (Val(QSO_Month) - 1).ToString
                            QSO_Day = (Val(QSO_Day) - 1).ToString
                        End If
                        If InStr(tmp1, "<TIME_ON:") > 0 Then
                            tmp2 = data114(j + 1)
                            Dim data15() As String
                            Dim data115() As String
                            data15 = New String() {"<"}
                            data115 = tmp2.Split(data15, StringSplitOptions.None)
                            buf = Trim(data115(0)) ' <TIME_ON:4>0729<EOR> 
                            buf1 = Strings.Left(buf, 2)
                            buf2 = Strings.Right(buf, 2)
                            ' For example, 0729 gives 07:29. Only the first two and last two
                            ' characters are used.
                            QSO_Time = buf1 & ":" & buf2
                            QSO_Time_ = QSO_Time

                        End If
                        If InStr(tmp1, "<MODE:") > 0 Then
                            tmp2 = data114(j + 1)
                            Dim data15() As String
                            Dim data115() As String
                            data15 = New String() {"<"}
                            data115 = tmp2.Split(data15, StringSplitOptions.None)
                            buf = Trim(data115(0))
                            ' mode_ary is in the order of the form's Mode options, so its index is
                            ' the selectedIndex to set. A mode not in the list gives -1 and keeps
                            ' its own text, so the form cannot match it and the check fails.
                            index1 = mode_ary.IndexOf(buf)
                            QSO_Mode = index1.ToString
                            QSO_Mode_ = If(index1 < 0, buf, mode_ary(index1))

                        End If
                        If InStr(tmp1, "<SUBMODE:") > 0 Then
                            tmp2 = data114(j + 1)
                            Dim data15() As String
                            Dim data115() As String
                            data15 = New String() {"<"}
                            data115 = tmp2.Split(data15, StringSplitOptions.None)
                            buf = Trim(data115(0))
                            index1 = mode_ary.IndexOf(buf)
                            QSO_Mode = index1.ToString
                            QSO_Mode_ = If(index1 < 0, buf, mode_ary(index1))
                            sub_mode_str = buf
                            submode_flag = 1 'ON
                        End If
                        If InStr(tmp1, "<BAND:") > 0 Then
                            tmp2 = data114(j + 1)
                            ' IndexOf is case-sensitive. This turns a band such as 20M or 70CM into
                            ' 20m or 70cm, as the options read, before the lookup.
                            tmp2 = LCase(tmp2)
                            Dim data15() As String
                            Dim data115() As String
                            data15 = New String() {"<"}
                            data115 = tmp2.Split(data15, StringSplitOptions.None)
                            buf = Trim(data115(0))
                            ' A band missing from band_ary gives index -1, and band_ary(-1)
                            ' throws, which ends the split.
                            index1 = band_ary.IndexOf(buf)
                            QSO_Band = index1.ToString
                            QSO_Band_ = band_ary(index1)

                        End If
                        If InStr(tmp1, "<RST_SENT:") > 0 Then
                            tmp2 = data114(j + 1)
                            Dim data15() As String
                            Dim data115() As String
                            data15 = New String() {"<"}
                            data115 = tmp2.Split(data15, StringSplitOptions.None)
                            RSTSent = Trim(data115(0))
                            RSTSent_ = RSTSent
                        End If
                        If InStr(tmp1, "<QSLMSG:") > 0 Then
                            tmp2 = data114(j + 1)
                            Dim data15() As String
                            Dim data115() As String
                            data15 = New String() {"<"}
                            data115 = tmp2.Split(data15, StringSplitOptions.None)
                            QSO_Comment = Trim(data115(0))
                            QSO_Comment_ = QSO_Comment

                        End If


                    Next

                    ' A SUBMODE is used in place of the MODE, whichever comes first in the record.
                    If submode_flag = 1 Then
                        QSO_Mode = mode_ary.IndexOf(sub_mode_str).ToString
                        QSO_Mode_ = sub_mode_str

                    End If


                    ' ttmp holds the form values in the order Button12_sub_2 splits them: call,
                    ' year, month, day, time, band, mode, RST and comment. It goes to
                    ' Hamlog_4_1.adi and QSO_data_t_ary.
                    ttmp = ""
                    ttmp = ttmp & QSO_callsign & ","
                    ttmp = ttmp & QSO_Year & ","
                    ttmp = ttmp & QSO_Month & ","
                    ttmp = ttmp & QSO_Day & ","
                    ttmp = ttmp & QSO_Time & ","
                    ttmp = ttmp & QSO_Band & ","
                    ttmp = ttmp & QSO_Mode & ","
                    ttmp = ttmp & RSTSent & ","
                    ttmp = ttmp & QSO_Comment

                    PrintLine(fileNo2, ttmp)

                    ' btmp is the readable CSV line written to out_ari_fileName.
                    btmp = ""
                    btmp = btmp & QSO_callsign_ & ","
                    btmp = btmp & QSO_Year_ & QSO_Month_ & QSO_Day_ & ","
                    btmp = btmp & QSO_Time_ & ","
                    btmp = btmp & QSO_Band_ & ","
                    btmp = btmp & QSO_Mode_ & ","
                    btmp = btmp & RSTSent_ & ","
                    btmp = btmp & QSO_Comment_

                    ' ctmp is the fixed-width line shown in Label2 and Label3 and compared with
                    ' Button1_sub's read-back. The call is padded or cut to 13, then come the date
                    ' as 2023Apr15 and the time, then band, mode and RST padded or cut to 5, then
                    ' the comment. For example, X1YZ becomes "X1YZ" plus nine spaces.
                    ctmp = ""
                    ctmp = ctmp & Strings.Left(QSO_callsign & Space(13), 13)

                    ctmp = ctmp & QSO_Year_ & QSO_Month_ & QSO_Day_ & " "

                    ctmp = ctmp & QSO_Time_ & " "
                    ctmp = ctmp & Strings.Left(QSO_Band_ & Space(5), 5)
                    ctmp = ctmp & Strings.Left(QSO_Mode_ & Space(5), 5)
                    ctmp = ctmp & Strings.Left(RSTSent_ & Space(5), 5)
                    ctmp = ctmp & QSO_Comment_

                    QSO_data_t_ary.Add(ttmp)
                    QSO_data_c_ary.Add(ctmp)


                    PrintLine(fileNo3, btmp)
                    fp = fp + 1

                End If
            End While

            sr_a.Close()
            FileClose(fileNo2)
            FileClose(fileNo3)

            ' The list pointer starts at the first record, which Label3 shows as the next to
            ' enter.
            QSO_data_ary_rec = fp
            QSO_data_ary_fp = 0

            tmp3 = QSO_data_c_ary(QSO_data_ary_fp)
            Label3.Text = tmp3
            Label8.Text = "  1"
            GroupBox1.Enabled = True
            CheckBox1.Enabled = True
            Button7.Enabled = True

        End If

        Label10.Text = "日本語を含まない ： " & Strings.Right("     ", 5) & nashi_rec.ToString & "  : " & out_nashi_fileName
        Label11.Text = "日本語を含む     ： " & Strings.Right("     ", 5) & ari_rec.ToString & "  : " & out_ari_fileName

        ' Label6 shows QSO_data_ary_rec, which only the manual-entry part sets, so with no such
        ' records it keeps its earlier value.
        Label6.Text = "総 数 ： " & QSO_data_ary_rec.ToString
        Label6.Refresh()
        PrintLine(fileNo30, "        入力　：  " & (ari_rec + nashi_rec).ToString())
        PrintLine(fileNo30, "        無し　：  " & (nashi_rec).ToString())
        PrintLine(fileNo30, "        あり　：  " & (ari_rec).ToString())
        PrintLine(fileNo30, "        総数　：  " & (QSO_data_ary_rec).ToString())
    End Sub

    ''' <summary>
    ''' Opens the Log Entry page with flag 7, so that its load enables Button12 while records
    ''' remain.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        PrintLine(fileNo30, "       Private Sub Button7_Click()_５－１．Log Entry ページの表示")
        WebBrowser1_DocumentCompleted_flag = 7
        WebBrowser1.Navigate("https://www.eqsl.cc/qslcard/enterLog.cfm")

    End Sub

    ''' <summary>
    ''' Handles each finished load according to WebBrowser1_DocumentCompleted_flag. A case that
    ''' expects a further page sets the next flag before it acts. The SNo scroll at the end runs for
    ''' every load, whatever the flag.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim fp As Integer = 0
        Dim element As Windows.Forms.HtmlElement = Nothing
        Dim element_tmp As String = ""
        With WebBrowser1

            Select Case WebBrowser1_DocumentCompleted_flag


                Case 11
                    WebBrowser1_DocumentCompleted_flag = 22
                Case 22
                    WebBrowser1_DocumentCompleted_flag = 33
                    ' The ID and password go into the inputs by id, and the first form is
                    ' submitted; the next load is checked under 33.
                    .Document.GetElementById("Callsign").SetAttribute("Value", login_ID)
                    .Document.GetElementById("EnteredPassword").SetAttribute("Value", login_Password)
                    .Document.Forms(0).InvokeMember("Submit")
                Case 33
                    ' Login counts as done when the page text contains the ID in upper case. This
                    ' form only ever sets login_flag to 1, so an earlier success stays.
                    tmp = .Document.Body.InnerText
                    If InStr(tmp, UCase(login_ID) & ", you are Logged In!") > 0 Then
                        login_flag = 1
                    End If
                    If InStr(tmp, UCase(login_ID)) > 0 Then
                        login_flag = 1
                    End If
                    If login_flag = 1 Then
                        Label1.Text = "ＬｏｇＩｎ完了"
                        ' The tables are fetched after login, because before it the entry URL
                        ' leads to the login page, which has no option lists. Button5 (choose
                        ' file) opens only then.
                        Download_enterLog_sub()
                        Button5.Enabled = True
                    End If

                Case 44

                    ' Fills the entry form with the current call, time, RST and comment, plus
                    ' fixed selections and a fixed day.
                    .Document.GetElementById("VisitorCallsign").SetAttribute("Value", QSO_callsign)
                    .Document.GetElementsByTagName("SELECT")(0).SetAttribute("selectedIndex", "2")
                    .Document.GetElementsByTagName("SELECT")(1).SetAttribute("selectedIndex", "2")
                    .Document.GetElementById("QSODay").SetAttribute("Value", "12")
                    .Document.GetElementById("QSOTime").SetAttribute("Value", QSO_Time)
                    .Document.GetElementsByTagName("SELECT")(3).SetAttribute("selectedIndex", "0")
                    .Document.GetElementsByTagName("SELECT")(4).SetAttribute("selectedIndex", "0")
                    .Document.GetElementById("RSTSent").SetAttribute("Value", RSTSent)
                    .Document.GetElementById("Comment").SetAttribute("Value", QSO_Comment)

                Case 7
                    ' Button12_sub_2 writes into this page's elements, so entry is enabled only
                    ' once the page has loaded, and only while a record is left to type.
                    Button12.Enabled = (QSO_data_ary_fp < QSO_data_ary_rec)

                Case 99
                    'Logout

                Case 50
                    ' After a submit from Button10_sub, the next page is answered by pressing Do
                    ' Not Notify. Flag 51 then presses it again on each load while the page still
                    ' offers it.
                    WebBrowser1_DocumentCompleted_flag = 51
                    Button2_sub()
                Case 51
                    tmp = .Document.Body.InnerText

                    If InStr(tmp, "Do Not Notify") > 0 Then
                        Button2_sub()
                    End If

            End Select

        End With


        ' SNo stays 3 after Button3 or Button9, so from then on every load, on any page, ends with
        ' this scroll.
        If SNo = 3 Then
            Application.DoEvents()


            WebBrowser1.Document.Body.ScrollTop = 900
        End If

    End Sub
    ''' <summary>
    ''' Downloads the login page to Login.htm and treats login as done if a line contains the
    ''' upper-case login_ID_. It then fetches the tables and opens the Log Entry page with flag 7.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        saveFileName = strPath_set & login_ID_ & "\Login.htm"
        downLoadFile = "https://www.eqsl.cc/qslcard/login.cfm"
        ' URLDownloadToFile returns 0 on success; any other result skips the check.
        ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
        If ret = 0 Then
            fileName1 = strPath_set & login_ID_ & "\Login.htm"
            If Not (File.Exists(fileName1)) Then
                PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
            End If
            Dim sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            While sr.Peek() <> -1
                tmp = sr.ReadLine()
                If InStr(tmp, UCase(login_ID_)) > 0 Then
                    Label1.Text = "ＬｏｇＩｎ完了"
                    login_flag = 1
                    Timer2.Enabled = False
                    Exit While
                End If
            End While
            sr.Close()
            'Login確認
            If login_flag = 1 Then
                Download_enterLog_sub()
                WebBrowser1_DocumentCompleted_flag = 7
                WebBrowser1.Navigate("https://www.eqsl.cc/qslcard/enterLog.cfm")

            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the entry page to table\enterLog.htm and writes the options of its five selects to the
    ''' QSOYear, QSOMonth, QSODay, QSOBand and QSOMode text files. The page is read line by line:
    ''' each select's opening tag turns on a section flag, and an option line belongs to the newest
    ''' open section. Band and Mode lines get a running index, so line n of those files is
    ''' selectedIndex n.
    ''' </summary>
    Private Sub Download_enterLog_sub()
        PrintLine(fileNo30, "       Private Sub Download_enterLog_sub()_Date , Band , Mode の各 table を取得する")

        saveFileName = strPath_set & login_ID_ & "\table\enterLog.htm"
        downLoadFile = "https://www.eqsl.cc/qslcard/enterLog.cfm"
        ret = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)
        If ret = 0 Then
            fileName1 = strPath_set & login_ID_ & "\table\enterLog.htm"
            fileName2 = strPath_set & login_ID_ & "\table\QSOYear.txt"
            FileOpen(fileNo2, fileName2, OpenMode.Output)
            fileName3 = strPath_set & login_ID_ & "\table\QSOMonth.txt"
            FileOpen(fileNo3, fileName3, OpenMode.Output)
            fileName4 = strPath_set & login_ID_ & "\table\QSODay.txt"
            FileOpen(fileNo4, fileName4, OpenMode.Output)
            fileName5 = strPath_set & login_ID_ & "\table\QSOBand.txt"
            FileOpen(fileNo5, fileName5, OpenMode.Output)
            fileName6 = strPath_set & login_ID_ & "\table\QSOMode.txt"
            FileOpen(fileNo6, fileName6, OpenMode.Output)

            If Not (File.Exists(fileName1)) Then
                PrintLine(fileNo30, "              fileName1 : " & fileName1 & "　無し")
            End If

            Dim sr1 As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
            ' These counters are not local to this method, and Button6_sub also uses fp1 to fp3,
            ' so they are reset before each parse.
            fp = 0
            fp0 = 0 'Year
            fp1 = 0 'Month
            fp2 = 0 'Day
            fp3 = 0 'Band
            fp4 = 0 'Mode
            fpp3 = 0 'Band_fp
            fpp4 = 0 'Mode_fp

            QSO_Year_1st_flag = 0
            While sr1.Peek() <> -1
                tmp = sr1.ReadLine()

                If Trim(tmp) <> "" Then

                    ' Removing quotes and the SELECTED marker lets one pattern match every option,
                    ' chosen or not. For example, <OPTION SELECTED VALUE="3">Mar</OPTION> becomes
                    ' <OPTION VALUE=3>Mar</OPTION>.
                    tmp = Replace(tmp, Chr(34), "")
                    tmp = Replace(tmp, "SELECTED ", "")
                    tmp = Replace(tmp, "selected ", "")
                    If InStr(tmp, "VisitorCallsign") > 0 Then
                        fp = 1
                    End If
                    If InStr(tmp, "name=QSOYear") > 0 Then
                        fp0 = 1
                    End If

                    If InStr(tmp, "<select name=QSOMonth id=QSOMonth>") > 0 Then
                        fp1 = 1
                    End If
                    If InStr(tmp, "<select name=QSODay id=QSODay") > 0 Then
                        fp2 = 1
                    End If
                    If InStr(tmp, "<select name=Band id=Band") > 0 Then
                        fp3 = 1
                    End If
                    If InStr(tmp, "<select name=Mode id=Mode") > 0 Then
                        fp4 = 1
                    End If

                    '  Year
                    If fp0 = 1 And fp1 = 0 And InStr(tmp, "<OPTION") > 0 Then
                        tmp = Replace(tmp, "<OPTION >", "")
                        tmp = Replace(tmp, "</OPTION>", "")
                        tmp = Replace(tmp, "<OPTION SELECTED>", "")
                        tmp = Trim(tmp)
                        PrintLine(fileNo2, tmp)
                        ' The first Year option becomes the base for all year indexes.
                        If QSO_Year_1st_flag = 0 Then
                            QSO_Year_1st = tmp
                            QSO_Year_1st_flag = 1
                        End If

                    End If
                    '  Month
                    If fp1 = 1 And fp2 = 0 And InStr(tmp, "<OPTION VALUE=") > 0 Then
                        tmp = Replace(tmp, "<OPTION VALUE=", "")
                        tmp = Replace(tmp, "</OPTION>", "")
                        tmp = Replace(tmp, "SELECTED", "")
                        tmp = Replace(tmp, ">", ",")
                        tmp = Trim(tmp)
                        PrintLine(fileNo3, tmp)

                    End If
                    '  Day
                    If fp2 = 1 And fp3 = 0 And InStr(tmp, "<OPTION") > 0 Then
                        tmp = Replace(tmp, "<OPTION >", "")
                        tmp = Replace(tmp, "<OPTION SELECTED>", "")
                        tmp = Replace(tmp, "<OPTION  VALUE=", "")
                        tmp = Replace(tmp, "</OPTION>", "")
                        tmp = Trim(tmp)
                        PrintLine(fileNo4, tmp)

                    End If
                    '  Band
                    If fp3 = 1 And fp4 = 0 And InStr(tmp, "<OPTION") > 0 Then
                        tmp = Replace(tmp, "<OPTION >", "")
                        tmp = Replace(tmp, "</OPTION>", "")
                        tmp = Trim(tmp)
                        Dim data As String()
                        Dim data_1 As String()
                        data = New String() {">"}
                        data_1 = tmp.Split(data, StringSplitOptions.None)
                        tmp1 = Trim(data_1(1))
                        PrintLine(fileNo5, fpp3.ToString & "," & tmp1)
                        fpp3 = fpp3 + 1
                    End If
                    '  Mode
                    If fp4 = 1 And InStr(tmp, "<OPTION VALUE=") > 0 Then
                        tmp = Replace(tmp, "<OPTION VALUE=", "")
                        tmp = Replace(tmp, "</OPTION>", "")
                        tmp = Trim(tmp)
                        Dim data As String()
                        Dim data_1 As String()
                        data = New String() {">"}
                        data_1 = tmp.Split(data, StringSplitOptions.None)
                        tmp1 = Trim(data_1(1))

                        PrintLine(fileNo6, fpp4.ToString & "," & tmp1)
                        fpp4 = fpp4 + 1
                    End If
                End If
            End While
            sr1.Close()
            FileClose(fileNo2)
            FileClose(fileNo3)
            FileClose(fileNo4)
            FileClose(fileNo5)
            FileClose(fileNo6)
        End If
    End Sub

    ''' <summary>
    ''' Switches between fill-and-check only and fill, check and submit, and restarts the entry list
    ''' at its first record. QSO_data_c_ary(0) throws if no record list has been built.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        PrintLine(fileNo30, "       Private Sub CheckBox1_CheckedChanged()")

        If CheckBox1.Checked = True Then
            Button12.Text = "５－２．次のデータの転送を準備・実際に転送を実行"
            CheckBox1.ForeColor = Color.Blue
            PrintLine(fileNo30, "       Private Sub CheckBox1()_5_2_次のデータの転送を準備・実際に転送を実行")
        Else
            Button12.Text = "５－２．次のデータの転送を準備・転送テストのみ"
            CheckBox1.ForeColor = Color.Black
            PrintLine(fileNo30, "       Private Sub CheckBox1()_5_2_次のデータの転送を準備・転送テストのみ")
        End If

        QSO_data_ary_fp = 0
        tmp3 = QSO_data_c_ary(QSO_data_ary_fp)
        Label3.Text = tmp3
        Label3.ForeColor = Color.Green

        Label8.Text = "  1"
        Label7.Text = ""
        Label16.Text = ""
        Label2.Text = ""
        Label15.Text = ""

        Label6.Text = "総 数 ： " & QSO_data_ary_rec.ToString
        Label6.Refresh()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        PrintLine(fileNo30, "       Private Sub Button12_Click()_次のデータを転送")
        Button12_sub()

    End Sub

    ''' <summary>
    ''' Enters the record at QSO_data_ary_fp. Button12_sub_2 fills the page and advances the
    ''' pointer, Button1_sub reads the page back into Label15, and the two fixed-width lines are
    ''' compared. Only a match is submitted, and only when CheckBox1 is checked.
    ''' </summary>
    Private Sub Button12_sub()
        If QSO_data_ary_fp < QSO_data_ary_rec Then

            tmp7 = Strings.Right("   " & (QSO_data_ary_fp + 1).ToString, 3)
            Label7.Text = tmp7
            tmp2 = QSO_data_c_ary(QSO_data_ary_fp)
            Label2.Text = tmp2
            Label2.ForeColor = Color.Green

            ' Flag 12 has no case in the load handler, so loads caused while filling are ignored
            ' until Button10_sub sets 50.
            WebBrowser1_DocumentCompleted_flag = 12
            Button12_sub_2()
            Button1_sub()

            ' Label2 holds this record's ctmp line, so equal text means every field reached the
            ' page as intended. A band or mode the page could not select shows up here as NG.
            If Label2.Text = Label15.Text Then
                Label16.Text = "確 認 Ｏ Ｋ"
                Label16.ForeColor = Color.Blue
                Label2.ForeColor = Color.Blue
                Label15.ForeColor = Color.Blue

                If CheckBox1.Checked = True Then
                    Button10_sub()
                End If
            Else
                Label16.Text = "確 認 Ｎ Ｇ"
                Label16.ForeColor = Color.Red
                Label2.ForeColor = Color.Red
                Label15.ForeColor = Color.Red
            End If
            ' After the last record, Button12_sub_2 writes this end message into Label3, so the
            ' button is switched off here.
            If (Label3.Text = "手入力するデータは此処までです。") Then
                Label3.ForeColor = Color.Red
                Button12.Enabled = False
            End If

        ElseIf QSO_data_ary_fp = QSO_data_ary_rec Then

            tmp7 = Strings.Right("   " & (QSO_data_ary_fp + 1).ToString, 3)
            Label7.Text = tmp7
            tmp2 = QSO_data_c_ary(QSO_data_ary_fp)
            Label2.Text = tmp2
            Label2.ForeColor = Color.Yellow

            WebBrowser1_DocumentCompleted_flag = 12
            Button12_sub_2()
            Button1_sub()

            If Label2.Text = Label15.Text Then

                If CheckBox1.Checked = True Then
                    Button10_sub()
                End If
            End If
            Label3.Text = "手入力するデータは此処までです。"
            Label3.ForeColor = Color.Red
            Button12.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Splits the record's ttmp line back into its nine fields and writes them into the entry page.
    ''' The five selects are set by position: Year, Month, Day, Band, Mode. A comma in the comment
    ''' splits it, so only the text before that comma reaches the page.
    ''' </summary>
    Private Sub Button12_sub_2()
        PrintLine(fileNo30, "       Private Sub Button12_sub_2()_手入力転送")
        tmp = QSO_data_t_ary(QSO_data_ary_fp)

        Dim data As String()
        Dim data_1 As String()
        data = New String() {","}
        data_1 = tmp.Split(data, StringSplitOptions.None)
        QSO_callsign = data_1(0)
        QSO_Year = data_1(1)
        QSO_Month = data_1(2)
        QSO_Day = data_1(3)
        QSO_Time = data_1(4)
        QSO_Band = data_1(5)
        QSO_Mode = data_1(6)
        RSTSent = data_1(7)
        QSO_Comment = data_1(8)
        With WebBrowser1
            .Document.GetElementById("VisitorCallsign").SetAttribute("Value", QSO_callsign)
            PrintLine(fileNo30, "         QSO_callsign = " & QSO_callsign)
            .Document.GetElementsByTagName("SELECT")(0).SetAttribute("selectedIndex", QSO_Year)
            PrintLine(fileNo30, "         QSO_Year = " & QSO_Year_)
            .Document.GetElementsByTagName("SELECT")(1).SetAttribute("selectedIndex", QSO_Month)
            PrintLine(fileNo30, "         QSO_Month = " & QSO_Month_)
            .Document.GetElementsByTagName("SELECT")(2).SetAttribute("selectedIndex", QSO_Day)
            PrintLine(fileNo30, "         QSO_Day = " & QSO_Day_)
            .Document.GetElementById("QSOTime").SetAttribute("Value", QSO_Time)
            PrintLine(fileNo30, "         QSO_Time = " & QSO_Time)
            .Document.GetElementsByTagName("SELECT")(3).SetAttribute("selectedIndex", QSO_Band)
            PrintLine(fileNo30, "         QSO_Band = " & QSO_Band & " : " & QSO_Band_)
            .Document.GetElementsByTagName("SELECT")(4).SetAttribute("selectedIndex", QSO_Mode)
            PrintLine(fileNo30, "         QSO_Mode = " & QSO_Mode_)
            .Document.GetElementById("RSTSent").SetAttribute("Value", RSTSent)
            PrintLine(fileNo30, "         QSO_RSTSent = " & RSTSent)
            .Document.GetElementById("Comment").SetAttribute("Value", QSO_Comment)
            PrintLine(fileNo30, "         QSO_Comment = " & QSO_Comment)
        End With

        ' Label2 shows this record's display line in yellow until Button12_sub colours it after
        ' the comparison.
        tmp = Strings.Right("   " & (QSO_data_ary_fp + 1).ToString, 3)
        Label7.Text = tmp
        tmp = QSO_data_c_ary(QSO_data_ary_fp)
        Label2.Text = tmp
        Label2.ForeColor = Color.Yellow

        ' The pointer moves before the read-back, so Label3 and Label8 already show the next
        ' record while this one is checked.
        QSO_data_ary_fp = QSO_data_ary_fp + 1

        If QSO_data_ary_fp < QSO_data_ary_rec Then
            tmp8 = Strings.Right("   " & (QSO_data_ary_fp + 1).ToString, 3)
            Label8.Text = tmp8
            tmp3 = QSO_data_c_ary(QSO_data_ary_fp)
            Label3.Text = tmp3
            Label3.ForeColor = Color.Green

        ElseIf QSO_data_ary_fp = QSO_data_ary_rec Then
            Label3.Text = "手入力するデータは此処までです。"
            Label3.ForeColor = Color.Red
            Label8.Text = ""

        End If


    End Sub

    ''' <summary>
    ''' Reads the page back and turns each index into the text that Button6_sub used. The year is
    ''' the index plus QSO_Year_1st, the month index 0 to 11 becomes Jan to Dec, the day is the
    ''' index plus 1 in two digits, and band and mode come from the tables. For example, year index
    ''' 3 with a base of 2020 gives 2023, and day index 14 gives 15.
    ''' </summary>
    Private Sub Button1_sub()
        With WebBrowser1


            get_QSO_callsign_ = .Document.GetElementById("VisitorCallsign").GetAttribute("Value")
            get_QSO_Year_ = .Document.GetElementsByTagName("SELECT")(0).GetAttribute("selectedIndex")
            get_QSO_Year_ = (Val(get_QSO_Year_) + Val(QSO_Year_1st)).ToString
            get_QSO_Month_ = .Document.GetElementsByTagName("SELECT")(1).GetAttribute("selectedIndex")
            Select Case get_QSO_Month_
                Case "0"
                    get_QSO_Month_ = "Jan"
                Case "1"
                    get_QSO_Month_ = "Feb"
                Case "2"
                    get_QSO_Month_ = "Mar"
                Case "3"
                    get_QSO_Month_ = "Apr"
                Case "4"
                    get_QSO_Month_ = "May"
                Case "5"
                    get_QSO_Month_ = "Jun"
                Case "6"
                    get_QSO_Month_ = "Jul"
                Case "7"
                    get_QSO_Month_ = "Aug"
                Case "8"
                    get_QSO_Month_ = "Sep"
                Case "9"
                    get_QSO_Month_ = "Oct"
                Case "10"
                    get_QSO_Month_ = "Nov"
                Case "11"
                    get_QSO_Month_ = "Dec"
            End Select

            get_QSO_Day_ = .Document.GetElementsByTagName("SELECT")(2).GetAttribute("selectedIndex")
            get_QSO_Day_ = Strings.Right("0" & (Val(get_QSO_Day_) + 1).ToString, 2)
            get_QSO_Time_ = .Document.GetElementById("QSOTime").GetAttribute("Value")
            ' selectedIndex comes back as a string and is converted when it is stored in fp. A
            ' value of -1 makes band_ary(fp) throw, while the mode maps -1 to empty text.
            fp = .Document.GetElementsByTagName("SELECT")(3).GetAttribute("selectedIndex")
            get_QSO_Band_ = band_ary(fp)
            fp = .Document.GetElementsByTagName("SELECT")(4).GetAttribute("selectedIndex")
            get_QSO_Mode_ = If(fp < 0, "", mode_ary(fp))
            get_RSTSent_ = .Document.GetElementById("RSTSent").GetAttribute("Value")
            get_QSO_Comment_ = .Document.GetElementById("Comment").GetAttribute("Value")

            dtmp = ""

            ' Uses the same widths as ctmp in Button6_sub, so the two lines compare character for
            ' character.
            dtmp = dtmp & Strings.Left(get_QSO_callsign_ & Space(13), 13)

            dtmp = dtmp & get_QSO_Year_ & get_QSO_Month_ & get_QSO_Day_ & " "
            dtmp = dtmp & get_QSO_Time_ & " "
            dtmp = dtmp & Strings.Left(get_QSO_Band_ & Space(5), 5)
            dtmp = dtmp & Strings.Left(get_QSO_Mode_ & Space(5), 5)
            dtmp = dtmp & Strings.Left(get_RSTSent_ & Space(5), 5)
            dtmp = dtmp & get_QSO_Comment_

            Label15.Text = dtmp
            Label15.ForeColor = Color.Green
        End With
    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs)
        Button10_sub()
    End Sub
    ''' <summary>
    ''' Submits the page's third form with flag 50, so the next load is answered by the Do Not
    ''' Notify step.
    ''' </summary>
    Private Sub Button10_sub()
        PrintLine(fileNo30, "       Private Sub Button5_Click()_ファイルを開く")
        WebBrowser1_DocumentCompleted_flag = 50
        WebBrowser1.Document.Forms(2).InvokeMember("SUBMIT")

    End Sub
    ''' <summary>
    ''' Clicks every input whose value is exactly Do Not Notify.
    ''' </summary>
    Private Sub Button2_sub()

        PrintLine(fileNo30, "       Private Sub Button5_Click()_ファイルを開く")
        Dim oInputs As HtmlElement
        For Each oInputs In WebBrowser1.Document.GetElementsByTagName("input")
            If oInputs.GetAttribute("value") = "Do Not Notify" Then
                oInputs.InvokeMember("Click")

            End If
        Next


    End Sub

    ''' <summary>
    ''' Makes the chosen account current: SelectedIndex + 1 indexes the account arrays, and the ID
    ''' comes from the item text with its padding trimmed. The account folders are created here so
    ''' that the later file steps can write into them.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        PrintLine(fileNo30, "       Private Sub ComboBox1_SelectedIndexChanged")


        fp = ComboBox1.SelectedIndex
        login_ID = Trim(ComboBox1.SelectedItem.ToString)
        login_Password = login_Password_ary(ComboBox1.SelectedIndex + 1)
        idou_saki = idouchi_kinyu_saki_ary(ComboBox1.SelectedIndex + 1)
        hamlogpath = login_hamlogpath_ary(ComboBox1.SelectedIndex + 1)
        idousaki_Call = login_ID_Sub_Callsign_ary(ComboBox1.SelectedIndex + 1)
        login_ID_ = Replace(login_ID, "/", "_")

        ComboBox1.Text = ""
        ComboBox1.Text = " " & Trim(login_ID)


        PrintLine(fileNo30, "         Private Sub Check3_CheckedIndexChanged_ComboBox1.Text= " & ComboBox1.Text)
        Directory.CreateDirectory(strPath_set & login_ID_ & "\table")
        Directory.CreateDirectory(strPath_set & login_ID_ & "\nashi\")
        Directory.CreateDirectory(strPath_set & login_ID_ & "\ari\")
        Directory.CreateDirectory(strPath_set & login_ID_ & "\tmp\")

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        PrintLine(fileNo30, "       Private Sub Button2_Click()_ＬｏｇＩｎ")

        ' With no selection (-1), the first account is chosen. Setting the index raises
        ' SelectedIndexChanged, which creates that account's folders.
        If ComboBox1.SelectedIndex > 0 Then
        Else
            ComboBox1.SelectedIndex = 0
        End If
        With WebBrowser1
            .ScriptErrorsSuppressed = True

            login_ID = Trim(login_ID_ary(ComboBox1.SelectedIndex + 1))
            login_Password = login_Password_ary(ComboBox1.SelectedIndex + 1)
            idou_saki = idouchi_kinyu_saki_ary(ComboBox1.SelectedIndex + 1)
            hamlogpath = login_hamlogpath_ary(ComboBox1.SelectedIndex + 1)
            idousaki_Call = login_ID_Sub_Callsign_ary(ComboBox1.SelectedIndex + 1)
            login_ID_ = Replace(login_ID, "/", "_")
            ' Flag 22 makes the loaded login page get filled and submitted.
            WebBrowser1_DocumentCompleted_flag = 22

            .Navigate("https://www.eqsl.cc/qslcard/login.cfm")
            .Refresh()


        End With


    End Sub

    ''' <summary>
    ''' Logs out with flag 99 so that the logout page load is ignored, and closes the ADIF page
    ''' step.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PrintLine(fileNo30, "       Private Sub Button１_Click()_ＬｏｇＯｕｔ")
        myUrl = New System.Uri("https://www.eqsl.cc/qslcard/logout.cfm")
        WebBrowser1_DocumentCompleted_flag = 99
        WebBrowser1.Url = myUrl
        Button3.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds the tables and then splits the chosen file, both under the current account's folder.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        PrintLine(fileNo30, "       Private Sub Button6_Click()")
        '手入力用　の各 table 取得
        'enterLog.htm
        '   ・WebBrowser1 実行
        '   ・ログイン前はログインページへ遷移
        '   ・ログイン後はデータ入力画面へ遷移
        '   ・上記内容をファイルに書出し
        Download_enterLog_sub()
        Button6_sub()

    End Sub
    ''' <summary>
    ''' Lets the user pick an ADIF file and derives the two output paths inside the account folder.
    ''' For example, D:\logs\a.adi gives nashi\a_nashi.adi and ari\a_ari.csv under strPath_set &amp;
    ''' login_ID_.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        PrintLine(fileNo30, "       Private Sub Button5_Click()_ファイルを開く")

        Dim opf1 As New OpenFileDialog()


        'タイトル設定
        opf1.Title = "eQSL.cc に　Upload するＡＤＩＦファイルの指定"
        opf1.InitialDirectory = "C:\"
        opf1.FileName = ""
        'フィルタ設定
        opf1.Filter = _
            "ＡＤＩＦ ファイル|*.adi"
        opf1.FilterIndex = 2

        '前回のフォルダを記憶させる
        opf1.RestoreDirectory = True
        '複数選択を可能にする
        opf1.Multiselect = True
        opf1.ShowHelp = True
        '読み取り専用ファイルを開く
        opf1.ShowReadOnly = True
        opf1.ReadOnlyChecked = True


        If opf1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Only the first selected file is used, although the dialog allows several.
            in_fileName = opf1.FileName()

            'パス名とファイル名に分ける
            tmp = System.IO.Path.GetDirectoryName(in_fileName)
            ' The input's folder is replaced by the account folder and the file name is then
            ' removed, which leaves the account folder with a trailing backslash.
            tmp1 = Replace(in_fileName, tmp, strPath_set & login_ID_)
            'ファイル名を取得する
            GetFileName = System.IO.Path.GetFileName(in_fileName)
            tmp1 = Replace(tmp1, GetFileName, "")
            'ファイル名（拡張子なし）を取得する
            GetFileNameWithoutExtension = System.IO.Path.GetFileNameWithoutExtension(in_fileName)

            out_nashi_fileName = tmp1 & "nashi\" & GetFileNameWithoutExtension & "_nashi.adi"
            out_ari_fileName = tmp1 & "ari\" & GetFileNameWithoutExtension & "_ari.csv"
            Dim call_kazu As Integer
            Dim sr1 As New System.IO.StreamReader(in_fileName, System.Text.Encoding.Default)
            call_kazu = 0
            ' Counts lines with a CALL tag in any case, so several records on one line count once.
            While sr1.Peek() <> -1
                tmp = sr1.ReadLine()
                If (InStr(UCase(tmp), "<CALL:") > 0) Then
                    call_kazu = call_kazu + 1
                End If

            End While
            sr1.Close()
            Label9.Text = "入力ファイル     ： " & Strings.Right("     ", 5) & call_kazu.ToString & "  : " & in_fileName
            ' Button6 (split) and the Form16 menu open only after a file is chosen.
            Button6.Enabled = True
            DispToolStripMenuItem.Enabled = True

        End If

        opf1.Dispose()


    End Sub

    ''' <summary>
    ''' Only recolours the box and logs its state.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        PrintLine(fileNo30, "       Private Sub Check3_CheckedIndexChanged_ＪＡ以外は日本語削除")

        If CheckBox3.Checked = True Then

            CheckBox3.ForeColor = Color.Blue
            PrintLine(fileNo30, "         Private Sub Check3_CheckedIndexChanged_CheckBox3.Checked=True")
        Else
            CheckBox3.ForeColor = Color.Black
            PrintLine(fileNo30, "         Private Sub Check3_CheckedIndexChanged_CheckBox3.Checked=False")
        End If
    End Sub


    ''' <summary>
    ''' Shows Form16 modally and frees it when it closes.
    ''' </summary>
    Private Sub DispToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DispToolStripMenuItem.Click
        Dim f As New Form16
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Presses OK on the browser's message box, found by the standard dialog class #32770 and its
    ''' title, through its child Button window. It then clicks the first link whose text is
    ''' Continue.
    ''' </summary>
    Private Sub Button10_Click_1(sender As Object, e As EventArgs) Handles Button10.Click
        Dim hwnd As Integer
        hwnd = CType(FindWindow("#32770", "Ｗｅｂページからのメッセージ"), Integer)
        Dim child_hwnd As Integer
        Dim ClassName As String
        Dim WindowName As String
        ClassName = "Button"
        WindowName = "OK"
        child_hwnd = FindWindowEx(hwnd, 0, ClassName, WindowName)
        SendMessage(child_hwnd, 245, 0, 0) 'BM_CLICK

        Dim oInputs_1 As HtmlElement
        For Each oInputs_1 In WebBrowser1.Document.GetElementsByTagName("A")

            If oInputs_1.InnerText = "Continue" Then
                oInputs_1.InvokeMember("Click")
                Exit For
            End If

        Next



    End Sub

End Class
