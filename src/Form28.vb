' Renames eQSL card images from the old day-month-year file name form (06Aug2023) to the
' year_month_day form (2023_08_06). The left list shows the chosen source folder and the right
' list shows the fixed per-login jpg folder. Each activation first scans jpg_old_path and moves
' files whose callsign part has extra underscores to a hyphen-joined callsign, so the date becomes
' the second underscore segment. It then lists the files whose date segment holds a month
' abbreviation. The rename menu copies each listed file into the destination under its new name
' and relists that folder. Helpers pass data through non-local variables such as fileName, fp, buf
' and mm_buf rather than parameters, so they must be called in the order the callers use.
Imports System.IO
Public Class Form28
    '座標サイズ
    Dim Form28_Top As String
    Dim Form28_Left As String
    Dim Form28_Height As String
    Dim Form28_Width As String

    ''' <summary>
    ''' Names of source-folder files that passed the month check, appended by each listing pass.
    ''' </summary>
    Public eQSL2Thw_jpg_ary As New List(Of String)           'リネーム前の ｊｐｇ名
    ''' <summary>
    ''' File names found in the destination jpg folder, appended by search_jpg_After_renaming.
    ''' </summary>
    Public new_name_jpg_ary As New List(Of String)           'リネーム後の ｊｐｇ名

    Public jpg_ari_nashi_ary As New List(Of String)
    Public need_rename_jpg_ary As New List(Of String)

    ''' <summary>
    ''' Number of files put into ListBox1 by the latest source pass; each pass resets it to zero.
    ''' </summary>
    Dim eQSL2Thw_jpg_ary_rec As Integer
    Dim new_name_jpg_ary_rec As Integer

    ''' <summary>
    ''' Number of files examined by the latest source pass, shown after the slash in Label1.
    ''' </summary>
    Dim eQSL2Thw_jpg_ary_rec2 As Integer                      '全ｊｐｇ数
    Dim new_name_jpg_ary_rec2 As Integer                      '全ｊｐｇ数

    Dim jpg_ari_nashi_ary_rec As Integer

    Dim need_copy_jpg As Integer                             '要ｊｐｇコピー
    ''' <summary>
    ''' Set to 1 or 3 by the list selection handlers to record which list was clicked last.
    ''' </summary>
    Dim ListBox_fp As Integer                                'ListBox1 or ListBox3 の選択

    ''' <summary>
    ''' Pixel size of the selected image, filled by the Get_jpg_size subs and used to scale the
    ''' preview.
    ''' </summary>
    Dim ImgWidth As Integer
    Dim ImgHeight As Integer

    ''' <summary>
    ''' Full path of the image being previewed, built from the selected list item.
    ''' </summary>
    Dim jpg_filename As String
    Dim old_callsign As String
    Dim new_callsign As String
    Dim new_jpg_name As String
    Dim old_jpg_name As String
    ''' <summary>
    ''' Callsign prefix as it appears in the old name (underscore-joined, with a trailing
    ''' underscore), and its hyphen-joined replacement, both built by search_jpg_eQSL2thw_sub_1.
    ''' </summary>
    Dim old_callsign_s As String
    Dim new_callsign_s As String
    ''' <summary>
    ''' Slots 0 to 11 hold the English month abbreviations set in Form28_Load; every month search
    ''' loops only over those twelve slots.
    ''' </summary>
    Dim month_ary(15) As String                              '月名
    Private ToolTip1 As ToolTip

    ''Form28　ロード
    Private Sub Form28_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The saved window bounds are restored only when the position file exists; otherwise the
        ' designer's size and position stay.
        tmp = strPath & "ini\Form28_posi.ini"               'フオーム・サイズの復元
        If File.Exists(tmp) Then
            load_posi_Form()
            Me.Top = Val(Form28_Top)
            Me.Left = Val(Form28_Left)
            Me.Height = Val(Form28_Height)
            Me.Width = Val(Form28_Width)
        End If

        ini.ini_read2()

        tmp = jpg_old_path

        ' These abbreviations match the middle three characters of a date such as 06Aug2023 and
        ' are what the scans compare name segments against.
        month_ary(0) = "Jan"
        month_ary(1) = "Feb"
        month_ary(2) = "Mar"
        month_ary(3) = "Apr"
        month_ary(4) = "May"
        month_ary(5) = "Jun"
        month_ary(6) = "Jul"
        month_ary(7) = "Aug"
        month_ary(8) = "Sep"
        month_ary(9) = "Oct"
        month_ary(10) = "Nov"
        month_ary(11) = "Dec"


        ListBox1.Items.Clear()
        ListBox3.Items.Clear()
        Label1.Text = "リネーム未処理数 : "
        Label3.Text = ""

        Label4.Text = ""

        ' The destination is always strPath_set plus login_ID_ plus \jpg\, the same path that
        ' search_jpg_After_renaming lists and the rename copy writes into.
        Label2.Text = "リネーム先フォルダは " & strPath_set & login_ID_ & "\jpg\" & " 固定です。"
        Label8.Text = jpg_old_path
        ''
        folderPath_eQSL2thw = strPath_set & login_ID_ & "\jpg\"
        Me.Text = "  Form28  ｊｐｇのファイル名を 06Aug2023 の旧書式から 2023_08_06 の新旧書式に変更する"         '' 1_9_5追加 

    End Sub

    ''Form28　表示 

    Private Sub Form28_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated

        ' Activated fires when the form is shown, and this runs again after the folder dialog and
        ' Form29 close. This rescan can therefore move files in jpg_old_path each time, not only
        ' at load.
        search_jpg_eQSL2thw()                                   '全ｊｐｇ捜し５,6 文字
        ' This pass is also made inside search_jpg_eQSL2thw_sub_1, but that only happens for names
        ' with six or more segments. Calling it here fills ListBox1 even when no file needed
        ' moving.
        search_jpg_eQSL2thw_org()                               '全ｊｐｇ捜し ３文字　オリジナル

        ' The rename menu and the right-hand list depend on folderPath_thw being non-blank; when
        ' it is blank the menu is disabled and ListBox3 is not refilled here.
        If Trim(folderPath_thw) <> "" Then
            RenameJPGToolToolStripMenuItem.Enabled = True
            search_jpg_After_renaming()
        Else
            RenameJPGToolToolStripMenuItem.Enabled = False
        End If

    End Sub

    ''Form28,読込み処理
    Private Sub load_posi_Form()
        ' Each line is matched by containing a key, and the value is the line with that key text
        ' removed. Keys missing from the file leave their field unchanged.
        Dim SR As StreamReader
        Dim now As String = strPath & "ini\Form28_posi.ini"

        SR = New StreamReader(now, System.Text.Encoding.Default)

        While SR.Peek() <> -1
            ttmp = SR.ReadLine()                                              '１行読み込み
            '
            If InStr(ttmp, "Form28_Top=") > 0 Then Form28_Top = Replace(ttmp, "Form28_Top=", "")
            If InStr(ttmp, "Form28_Left=") > 0 Then Form28_Left = Replace(ttmp, "Form28_Left=", "")
            If InStr(ttmp, "Form28_Height=") > 0 Then Form28_Height = Replace(ttmp, "Form28_Height=", "")
            If InStr(ttmp, "Form28_Width=") > 0 Then Form28_Width = Replace(ttmp, "Form28_Width=", "")
        End While
        SR.Close()

    End Sub

    '''' Form28,書込み処理
    Private Sub save_posi_Form()

        ' The Integer bounds are converted to decimal text when assigned to the string fields.
        Form28_Top = Me.Top
        Form28_Left = Me.Left
        Form28_Height = Me.Height
        Form28_Width = Me.Width

        fileName5 = strPath & "ini\Form28_posi.ini"
        ' OpenMode.Output recreates the file, so each save replaces all four lines.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form28_Top=" & Form28_Top)
        PrintLine(fileNo5, "Form28_Left=" & Form28_Left)
        PrintLine(fileNo5, "Form28_Height=" & Form28_Height)
        PrintLine(fileNo5, "Form28_Width=" & Form28_Width)
        FileClose(fileNo5)

    End Sub

    ''Form28　終了
    Private Sub Form28_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' e.Cancel is not set, so the form still closes after Hide; the position is saved first so
        ' the next load can restore it.
        save_posi_Form()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Copies each ListBox1 file into the destination under a new name and leaves the original in
    ''' jpg_old_path. The second underscore segment is taken as the date. For
    ''' AB-CD_06Aug2023_0610_70CM_FT8.jpg that is 06Aug2023, split into day 06, month Aug and year
    ''' 2023 and rewritten as 2023_08_06, which gives AB-CD_2023_08_06_0610_70CM_FT8.jpg.
    ''' </summary>
    Private Sub RenameJPGToolToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameJPGToolToolStripMenuItem.Click

        ListBox3.Items.Clear()
        Label4.Text = ""
        Label4.Refresh()

        For i = 0 To ListBox1.Items.Count - 1

            ' Label4 is refreshed on each pass so progress such as 3 / 10 is drawn while the loop
            ' holds the UI thread.
            Label4.Text = (i + 1).ToString & " / " & (ListBox1.Items.Count).ToString
            Label4.Refresh()

            ttmp2 = ListBox1.Items(i)
            Dim tmp_ary As String() = New String(0) {}
            tmp_ary(0) = "_"

            Dim targetString As String = ttmp2
            Dim splitString As String() = targetString.Split(tmp_ary, StringSplitOptions.None)
            tmp1 = splitString(1)

            ' The day is the first two characters, the month the next three and the year the last
            ' four, so the segment must be exactly in ddMmmyyyy form for the new name to be right.
            buf0 = Microsoft.VisualBasic.Left(tmp1, 2)
            buf1 = Microsoft.VisualBasic.Mid(tmp1, 3, 3)
            buf2 = Microsoft.VisualBasic.Right(tmp1, 4)

            mm_tmp = buf1
            Button14_01_sub()
            ttmp = buf2 & "_" & mm_buf & "_" & buf0

            ' Replace substitutes every occurrence of the old date text in the name; normally that
            ' is only the date segment.
            ttmp1 = Replace(ttmp2, tmp1, ttmp)

            buf1 = jpg_old_path & ttmp2
            buf2 = strPath_set & login_ID_ & "\jpg\" & ttmp1

            SourceFile = buf1
            DestinationFile = buf2

            ' With overwrite set to True, an existing file with the new name in the destination is
            ' replaced, so running the rename again copies over the earlier result.
            File.Copy(SourceFile, DestinationFile, True)

        Next

        ' Relists the destination so the copied files appear in ListBox3.
        search_jpg_After_renaming()

        Label4.Text = "終 了"
        Label4.Refresh()

    End Sub

    ''月名を月番号 mm_buf に変換
    Private Sub Button14_01_sub()

        ' Turns the abbreviation in mm_tmp into a two-digit month in mm_buf, for example Aug
        ' becomes 08. Text that is not one of the twelve names matches no case, so mm_buf keeps
        ' its previous value.
        Select Case mm_tmp

            Case "Jan"
                mm_buf = "01"
            Case "Feb"
                mm_buf = "02"
            Case "Mar"
                mm_buf = "03"
            Case "Apr"
                mm_buf = "04"
            Case "May"
                mm_buf = "05"
            Case "Jun"
                mm_buf = "06"
            Case "Jul"
                mm_buf = "07"
            Case "Aug"
                mm_buf = "08"
            Case "Sep"
                mm_buf = "09"
            Case "Oct"
                mm_buf = "10"
            Case "Nov"
                mm_buf = "11"
            Case "Dec"
                mm_buf = "12"

        End Select

    End Sub
    ''' <summary>
    ''' Lists every .jpg in the fixed destination folder into ListBox3 and shows the count in
    ''' Label3. The length check always passes, because the path ends in \jpg\.
    ''' </summary>
    Private Sub search_jpg_After_renaming()

        Dim folder As New FolderBrowserDialog
        Dim FolderName As String = strPath_set & login_ID_ & "\jpg\"
        Dim FullName As String = ""

        ListBox3.Items.Clear()
        ListBox3.HorizontalScrollbar = True
        new_name_jpg_ary_rec = 0

        If FolderName.Length > 1 Then
            For Each fileName As String In Directory.GetFiles(FolderName, "*.jpg")
                FullName = FolderName & Path.GetFileName(fileName)
                ' This strips the folder prefix so only the file name is listed; the prefix
                ' matches because the path is built from the same string (Mono's GetFiles puts a
                ' "/" before the name).
                FullName = Replace(FullName, FolderName, "")
                ListBox3.Items.Add(FullName)
                new_name_jpg_ary.Add(FullName)
                new_name_jpg_ary_rec += 1
            Next
        End If

        Label3.Text = "リネーム後側 : " & new_name_jpg_ary_rec.ToString

    End Sub

    ''' 1-9-5追加 ６文字,５文字の時 have / have not
    Private Sub search_jpg_eQSL2thw()

        ' fileName is not local, so it carries the current name into search_jpg_eQSL2thw_sub_1 and
        ' must be set before that call.
        FolderName = jpg_old_path

        If FolderName.Length > 1 Then
            For Each jpg_file As String In Directory.GetFiles(FolderName, "*.jpg")
                ''対象ファイル名.....コールサイン_01Aug2023_0610_70CM_FT8.jpg 等
                fileName = FolderName & Path.GetFileName(jpg_file)
                fileName = Replace(fileName, FolderName, "")          'ダイレクトを取り除く

                old_callsign = fileName
                old_jpg_name = FolderName & fileName                '旧 ｊｐｇ名

                ' The upper bound of the underscore split is the number of underscores.
                ' AB_CD_01Aug2023_0610_70CM_FT8.jpg splits into six parts with upper bound 5, so
                ' it goes to search_jpg_eQSL2thw_sub_1.
                If InStr(fileName, "_") > 0 Then
                    Dim tmp_ary As String() = New String(0) {}
                    tmp_ary(0) = "_"

                    Dim targetString As String = fileName
                    Dim splitString As String() = targetString.Split(tmp_ary, StringSplitOptions.None)
                    fp = splitString.GetUpperBound(0)
                    If fp >= 5 Then                                         '６，７,８文字書式
                        search_jpg_eQSL2thw_sub_1()
                    ElseIf fp = 4 Then                                      '５文字書式
                        search_jpg_eQSL2thw_sub_2()
                    End If
                End If
            Next
        End If
    End Sub

    ''1-9-5
    Private Sub search_jpg_eQSL2thw_sub_1()
        ''L追加 コールサイン_01-Aug-2023_0610_70CM_FT8.jpg         6文字
        ''L追加 コールサイン_01-Aug-0610_70CM_FT8.jpg                5文字

        ''対象ファイル名.....コールサイン_01Aug2023_0610_70CM_FT8.jpg 等
        FolderName = jpg_old_path
        ' Finds the first underscore segment that contains a month abbreviation and treats every
        ' segment before it as the callsign, joining those with hyphens so the date lands in the
        ' second segment. For AB_CD_01Aug2023_0610_70CM_FT8.jpg the month is at index 2,
        ' old_callsign_s is AB_CD_, new_callsign_s is AB-CD_, and the file becomes
        ' AB-CD_01Aug2023_0610_70CM_FT8.jpg.
        If FolderName.Length > 1 Then

            If InStr(fileName, "_") > 0 Then

                Dim tmp_ary As String() = New String(0) {}          '文字配列設定
                tmp_ary(0) = "_"                                    '_アンダーバーが区切り文字

                Dim targetString As String = fileName
                Dim splitString As String() = targetString.Split(tmp_ary, StringSplitOptions.None)
                fp = splitString.GetUpperBound(0)                  '分解数
                fp1 = 0
                For i = 0 To fp

                    For j = 0 To 11

                        ' InStr returns a 1-based position and any non-zero value counts as True,
                        ' so a month name anywhere inside a segment is a match.
                        If InStr(splitString(i), month_ary(j)) Then ''月名＝日付/月名/年号あり(6 + 1 = 7)

                            fp1 = 1
                            buf0 = fileName
                            buf = splitString(i)

                            '旧ｺｰﾙｻｲﾝ
                            old_callsign_s = ""
                            ' When the month is at index 1 this loop does not run and both
                            ' prefixes become the first segment plus an underscore. The new name
                            ' then equals the old one and nothing is moved.
                            For k = 0 To i - 2
                                old_callsign_s = old_callsign_s & splitString(k) & "_"
                            Next
                            old_callsign_s = old_callsign_s & splitString(i - 1) & "_"

                            ''新ｺｰﾙｻｲﾝ
                            new_callsign_s = ""
                            For k = 0 To i - 2
                                new_callsign_s = new_callsign_s & splitString(k) & "-"
                            Next
                            new_callsign_s = new_callsign_s & splitString(i - 1) & "_"

                            '新ｊｐｇ名セット
                            new_jpg_name = Replace(fileName, old_callsign_s, new_callsign_s)
                            buf = old_jpg_name

                            fileName = jpg_old_path & new_jpg_name

                            ' A move happens only when the target name is free and the source
                            ' still exists, so no existing file is overwritten. When old and new
                            ' names are equal, the target already exists and the file stays put.
                            If Not File.Exists(jpg_old_path & new_jpg_name) Then                '無い時
                                If File.Exists(old_jpg_name) Then
                                    File.Move(old_jpg_name, jpg_old_path & new_jpg_name)
                                End If
                            End If

                            Exit For
                        End If
                    Next

                    ' fp1 ends the outer loop after the first month match, so later segments
                    ' cannot rebuild the prefixes.
                    If fp1 = 1 Then
                        Exit For
                    End If

                Next

                ' Relists the source folder after each file is handled, so ListBox1 reflects a
                ' move straight away.
                search_jpg_eQSL2thw_org()

            End If
        End If
    End Sub

    ''1-9-5
    Private Sub search_jpg_eQSL2thw_sub_2()

    End Sub

    ''1-9-5
    Private Sub search_jpg_eQSL2thw_sub_0()

        Dim folder As New FolderBrowserDialog
        Dim FolderName As String = strPath_set & login_ID_ & "\jpg\"
        Dim FullName As String = ""

        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True
        eQSL2Thw_jpg_ary_rec = 0
        eQSL2Thw_jpg_ary_rec2 = 0

        ''oｆｆlineはオフライン・フォルダに旧書式で更新する

        FolderName = jpg_old_path

        If FolderName.Length > 1 Then
            For Each fileName As String In Directory.GetFiles(FolderName, "*.jpg")
                FullName = FolderName & Path.GetFileName(fileName)
                FullName = Replace(FullName, FolderName, "")
                If InStr(FullName, "_") > 0 Then

                    Dim tmp_ary As String() = New String(0) {}          '文字配列設定
                    tmp_ary(0) = "_"                                    '_アンダーバーが区切り文字

                    Dim targetString As String = FullName
                    Dim splitString As String() = targetString.Split(tmp_ary, StringSplitOptions.None)
                    fp = splitString.GetUpperBound(0)                  '分解数

                    If fp > 4 Then
                        fp1 = 0
                        For i = 0 To fp
                            For j = 0 To 11                                 ''月名検索

                                If InStr(splitString(i), month_ary(j)) Then ''月名＝日付/月名/年号あり(5 + 1 = 6)
                                    fp1 = 1
                                    buf0 = FullName
                                    buf = splitString(i)

                                    old_callsign = ""
                                    For k = 0 To i - 2
                                        old_callsign = old_callsign & splitString(k) & "_"
                                    Next
                                    old_callsign = old_callsign & splitString(i - 1) & "_"

                                    new_callsign = ""
                                    For k = 0 To i - 2
                                        new_callsign = new_callsign & splitString(k) & "-"
                                    Next
                                    new_callsign = new_callsign & splitString(i - 1) & "_"

                                    ' Replace swaps the underscore-joined callsign prefix for its
                                    ' hyphen-joined form, built the same way as in
                                    ' search_jpg_eQSL2thw_sub_1.
                                    new_jpg_name = Replace(FullName, old_callsign, new_callsign)

                                    Exit For
                                End If
                            Next

                            If fp1 = 1 Then
                                Exit For
                            End If
                        Next

                        If fp = 1 Then
                            ListBox1.Items.Add(FullName)
                            eQSL2Thw_jpg_ary.Add(FullName)
                            eQSL2Thw_jpg_ary_rec += 1

                        End If
                        eQSL2Thw_jpg_ary_rec2 += 1

                    End If
                Else

                    If InStr(FullName, "_") > 0 Then
                        Dim tmp_ary As String() = New String(0) {}          '文字配列設定
                        tmp_ary(0) = "-"                                    'ハイフンが区切り文字

                        Dim targetString As String = FullName
                        Dim splitString As String() = targetString.Split(tmp_ary, StringSplitOptions.None)
                        buf0 = splitString(1)                               ''10Aug2021_

                        buf1 = Microsoft.VisualBasic.Mid(buf0, 3, 3)        ''Aug

                        fp = 0
                        For i = 0 To 11
                            If buf1 = month_ary(i) Then
                                fp = 1
                                Exit For
                            End If
                        Next
                        If fp = 1 Then
                            ListBox1.Items.Add(FullName)
                            eQSL2Thw_jpg_ary.Add(FullName)
                            eQSL2Thw_jpg_ary_rec += 1
                        End If
                        eQSL2Thw_jpg_ary_rec2 += 1
                    End If
                End If
            Next
        End If

        Label1.Text = "リネーム未処理数 : " & eQSL2Thw_jpg_ary_rec.ToString & " / " & eQSL2Thw_jpg_ary_rec2.ToString

    End Sub

    ''オリジナルｊｐｇ書式

    Private Sub search_jpg_eQSL2thw_org()

        ' Rebuilds ListBox1 from jpg_old_path. A file is listed when characters 3 to 5 of the text
        ' after its first hyphen, or of its second underscore segment, are a month abbreviation.
        ' Label1 then shows the listed count over the examined count.
        Dim folder As New FolderBrowserDialog
        Dim FolderName As String = strPath_set & login_ID_ & "\jpg\"
        Dim FullName As String = ""

        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True
        eQSL2Thw_jpg_ary_rec = 0
        eQSL2Thw_jpg_ary_rec2 = 0

        ''oｆｆlineはオフライン・フォルダに旧書式で更新する
        FolderName = jpg_old_path

        If FolderName.Length > 1 Then
            For Each fileName As String In Directory.GetFiles(FolderName, "*.jpg")
                FullName = FolderName & Path.GetFileName(fileName)
                FullName = Replace(FullName, FolderName, "")

                ' The InStr check ensures index 1 exists after the split. For
                ' AB-10Aug2021_0610.jpg the text after the first hyphen is 10Aug2021_0610.jpg, and
                ' Mid from 3 for 3 gives Aug.
                If InStr(FullName, "-") > 0 Then
                    Dim tmp_ary As String() = New String(0) {}          '文字配列設定
                    tmp_ary(0) = "-"                                    'ハイフンが区切り文字

                    Dim targetString As String = FullName
                    Dim splitString As String() = targetString.Split(tmp_ary, StringSplitOptions.None)
                    buf0 = splitString(1)                               ''10Aug2021_

                    buf1 = Microsoft.VisualBasic.Mid(buf0, 3, 3)        ''Aug

                    fp = 0
                    For i = 0 To 11
                        If buf1 = month_ary(i) Then
                            fp = 1
                            Exit For
                        End If
                    Next
                    If fp = 1 Then

                        ListBox1.Items.Add(FullName)
                        eQSL2Thw_jpg_ary.Add(FullName)
                        eQSL2Thw_jpg_ary_rec += 1
                    End If
                    eQSL2Thw_jpg_ary_rec2 += 1
                End If

                ' For AB-CD_06Aug2023_0610_70CM_FT8.jpg the second segment is 06Aug2023, which
                ' gives Aug, so names already moved by search_jpg_eQSL2thw_sub_1 are listed. A
                ' name still starting AB_CD_ has CD as its second segment, gets an empty Mid
                ' result and is not listed.
                If InStr(FullName, "_") > 0 Then
                    Dim tmp_ary As String() = New String(0) {}          '文字配列設定
                    tmp_ary(0) = "_"                                    '_アンダーバーが区切り文字

                    Dim targetString As String = FullName
                    Dim splitString As String() = targetString.Split(tmp_ary, StringSplitOptions.None)
                    buf0 = splitString(1)                               ''10Aug2021_

                    buf1 = Microsoft.VisualBasic.Mid(buf0, 3, 3)        ''Aug

                    fp = 0
                    For i = 0 To 11
                        If buf1 = month_ary(i) Then
                            fp = 1
                            Exit For
                        End If
                    Next
                    If fp = 1 Then
                        ListBox1.Items.Add(FullName)
                        eQSL2Thw_jpg_ary.Add(FullName)
                        eQSL2Thw_jpg_ary_rec += 1
                    End If
                    eQSL2Thw_jpg_ary_rec2 += 1
                End If
            Next
        End If

        Label1.Text = "リネーム未処理数 : " & eQSL2Thw_jpg_ary_rec.ToString & " / " & eQSL2Thw_jpg_ary_rec2.ToString

    End Sub

    ''' <summary>
    ''' Shows the selected source image in PictureBox1. Get_jpg_size_sub_1 must run first because
    ''' scale divides by ImgWidth. The box comes out about 528 × 0.64 ≈ 338 pixels wide with the
    ''' height in proportion; a 1200 × 800 image gives scale 0.2816 and a 338 × 225 box.
    ''' </summary>
    Private Sub Disp_jpg_sub_1()

        tmp1 = ListBox1.SelectedItem

        jpg_filename = jpg_old_path & tmp1
        Get_jpg_size_sub_1()

        ''表示
        Dim bmp As New Bitmap(jpg_filename.Replace("\", "/"))
        Dim scale As Single  '大きさ
        scale = 528 / ImgWidth * 0.64
        With PictureBox1
            .Size = New Size(CInt(bmp.Width * scale), CInt(bmp.Height * scale))
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Image = bmp
        End With
    End Sub

    ''' <summary>
    ''' Same preview as Disp_jpg_sub_1, but for the ListBox3 item read from the destination folder
    ''' into PictureBox3.
    ''' </summary>
    Private Sub Disp_jpg_sub_3()
        tmp3 = ListBox3.SelectedItem
        jpg_filename = strPath_set & login_ID_ & "\jpg\" & tmp3
        Get_jpg_size_sub_3()

        ''表示
        Dim bmp As New Bitmap(jpg_filename.Replace("\", "/"))
        Dim scale As Single  '大きさ
        scale = 528 / ImgWidth * 0.64
        With PictureBox3
            .Size = New Size(CInt(bmp.Width * scale), CInt(bmp.Height * scale))
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Image = bmp
        End With

    End Sub
    ''ｊｐｇ画像サイズの取得
    Private Sub Get_jpg_size_sub_1()
        ' Width and height are each read from a separate Image.FromFile load of the same file.
        tmp = jpg_filename
        ImgWidth = System.Drawing.Image.FromFile(tmp.Replace("\", "/")).Width
        ImgHeight = System.Drawing.Image.FromFile(tmp.Replace("\", "/")).Height
    End Sub
    Private Sub Get_jpg_size_sub_3()
        tmp = jpg_filename
        ImgWidth = System.Drawing.Image.FromFile(tmp.Replace("\", "/")).Width
        ImgHeight = System.Drawing.Image.FromFile(tmp.Replace("\", "/")).Height
    End Sub
    ''' <summary>
    ''' ListBox_fp is set before the index check, so it changes even when the selection is cleared.
    ''' SelectedIndex is -1 in that case, for example after Items.Clear, and no preview is tried.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        '
        ListBox_fp = 1
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        Disp_jpg_sub_1()

    End Sub

    Private Sub ListBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox3.SelectedIndexChanged
        '
        ListBox_fp = 3
        If ListBox3.SelectedIndex < 0 Then Exit Sub
        Disp_jpg_sub_3()

    End Sub

    ''リネーム前ｊｐｇフォルダの指定

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Both lists are refilled through Form28_Activated once the dialog closes.
        ListBox1.Items.Clear()
        ListBox3.Items.Clear()
        Dim FBD As New FolderBrowserDialog()
        ' ダイアログに表示する説明文を設定します
        FBD.Description = "フォルダを指定してください。"
        ' ルートになるフォルダを指定する
        ' デフォルトでDesktop
        FBD.RootFolder = Environment.SpecialFolder.Desktop
        ' 最初に選択するフォルダを指定する
        ' RootFolder以下にあるフォルダである必要がある
        FBD.SelectedPath = "C:\"
        ' ユーザーが新しいフォルダを作成できるようにする
        ' デフォルトでTrue
        FBD.ShowNewFolderButton = True
        ' ダイアログを表示する
        If FBD.ShowDialog(Me) = DialogResult.OK Then

            ' A trailing backslash is added because every user of jpg_old_path appends a file name
            ' directly to it.
            jpg_old_path = FBD.SelectedPath & "\"
            Label8.Text = jpg_old_path
            ini.ini_write2()

        End If
        ' The rescan runs whether or not the dialog was confirmed, so after a cancel the previous
        ' folder is listed again.
        Form28_Activated(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, which calls save_posi_Form again, so the position file is written
    ''' twice on this path.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        save_posi_Form()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Joins entries 0 to 25 with CRLF into the text of a single message box.
    ''' </summary>
    Private Sub HELPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HELPToolStripMenuItem.Click

        Dim tmp_ary(30) As String

        tmp_ary(0) = "　　　  操　作　方　法"
        tmp_ary(1) = ""
        tmp_ary(2) = "右側の表示エリアは新書式の "
        tmp_ary(3) = strPath_set & login_ID_ & "\jpg\"
        tmp_ary(4) = "フォルダに固定です。"
        tmp_ary(5) = ""
        tmp_ary(6) = "[ リネーム前の ｊｐｇ のあるフォルダの指定 ] ボタンをクリックして"
        tmp_ary(7) = "旧書式のｊｐｇファイルがあるフォルダを指定します。"
        tmp_ary(8) = ""
        tmp_ary(9) = "左側の表示エリアに旧書式のｊｐｇファイルが表示されます。"
        tmp_ary(10) = ""
        tmp_ary(11) = "メニューの「 リネーム処理実行 」をクリックする。"
        tmp_ary(12) = "右側の表示エリアに新書式のリネームされた"
        tmp_ary(13) = "ｊｐｇファイルが表示されます。"
        tmp_ary(14) = ""
        ''
        '追加1 - 2021 - 0430
        tmp_ary(15) = ""
        tmp_ary(16) = "メニューの「 新のＪＰＧ名の修正 」"
        tmp_ary(17) = ""
        tmp_ary(18) = "Archive ウインドウをクリックするとｊｐｇが有れば表示し、"
        tmp_ary(19) = "無ければダウンロード処理をします。"
        tmp_ary(20) = "プログラム・ミスで正しくは XX0ABC_2021_01_30_1023_70CM_FT8.jpg 等と "
        tmp_ary(21) = "なるべきが　XX0ABC_2021-01-30_1023_70CM_FT8.jpg 等とＮＧです。"
        tmp_ary(22) = ""
        tmp_ary(23) = "メニューの「 新のＪＰＧ名の修正 」をクリックすると"
        tmp_ary(24) = "別ウインドウの Form29 が表示されます。"
        tmp_ary(25) = "ｊｐｇファイル名を正しく修正する処理を行って下さい。"
        tmp_ary(26) = ""

        buf = ""
        For i = 0 To 25
            buf = buf & tmp_ary(i) & vbCrLf
        Next
        buf += tmp_ary(10)
        MessageBox.Show(buf)

    End Sub

    ''' <summary>
    ''' Forms shown with ShowDialog are not disposed when they close, so Form29 is disposed here
    ''' explicitly before the lists are rescanned.
    ''' </summary>
    Private Sub JPGRENAMEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JPGRENAMEToolStripMenuItem.Click

        Dim F29 As New Form29
        F29.ShowDialog(Me)
        F29.Dispose()
        Form28_Activated(Me, EventArgs.Empty)
    End Sub

End Class
