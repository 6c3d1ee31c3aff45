' Loads seven per-continent lists of JPEG file names from text files into arrays, collects the
' JPEG files in the user's jpg folder, and fills a page combo with one entry per 100 files.
' Button3 rebuilds those lists. For each file it derives a call from the name, asks get_Entity for
' the continent, and writes the name to that continent's list file and array. Thumbnail1 shows
' thumbnails for the files on the chosen page whose names appear in the EU array, so Load must run
' first to set jpgFiles and the arrays. The other handlers write thumbnail files by two methods or
' show get_Entity results in labels.
Imports System.IO
Public Class Form19
    'イベントハンドラ内で利用されるアセンブリは含まない
    Public Shared Function dummy() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Every continent block below follows one pattern: count the lines of the list file, size the
    ''' array, then read each line into it while counting records in the matching jpg_xx_rec
    ''' counter.
    ''' </summary>
    Private Sub Form19_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        'フォームの表示
        'initialize setarea

        Label1.Text = ""
        Label3.Text = ""
        Label4.Text = ""

        ' The ini file is read, and the window title changed, only when the file exists; otherwise
        ' both keep their earlier values.
        fileName1 = strPath & "eQSL2Thw.ini"

        If System.IO.File.Exists(fileName1) = True Then

            eQSL2Thw_ini_file_flag = 1  'eQSL2Thw.iniファイルが存在する
            Text = " eQSL2Thw.exe ver " & ver & "    " & Space(30) & "@EVVOTEC  Form19"
            ini.ini_read()

        End If

        strPath_set = strPath

        ' Login ID and callsign are set to the same value, and both are later used to build paths
        ' under strPath_set.
        login_ID_ = "evvotec"
        MyCallsign = login_ID_

        'Continent
        '----------------------------------------------------------------------------
        fileName1 = strPath_set & "\Continent\AF_jpg_list.txt"

        ' The ReDim below sizes the array from fp_cnt as it stands right after this call, so the
        ' call must stay before it.
        cntLineFromFile(fileName1)

        ' An upper bound of fp_cnt + 1 gives fp_cnt + 2 slots, e.g. 10 lines give indices 0 to 11.
        ' A missing file still gets an array, and its counter stays 0.
        ReDim AF_jpg_list_ary(fp_cnt + 1)  'add 2012/02/22

        ' The counter ends equal to the number of lines read, and later loops use it as the count
        ' of valid entries.
        jpg_af_rec = 0

        If System.IO.File.Exists(fileName1) = True Then


            Using sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
                ' Peek returns -1 at end of stream, and every line, blank ones included, is stored
                ' as read.
                Do While sr.Peek() <> -1

                    tmp = sr.ReadLine()

                    AF_jpg_list_ary(jpg_af_rec) = tmp

                    jpg_af_rec = jpg_af_rec + 1

                Loop
                sr.Close()
            End Using

        End If

        ' Same steps as the AF block, for the AS list.
        fileName1 = strPath_set & "\Continent\AS_jpg_list.txt"

        cntLineFromFile(fileName1)

        ReDim AS_jpg_list_ary(fp_cnt + 1)  'add 2012/02/22

        jpg_as_rec = 0

        If System.IO.File.Exists(fileName1) = True Then

            Using sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
                Do While sr.Peek() <> -1

                    tmp = sr.ReadLine()

                    AS_jpg_list_ary(jpg_as_rec) = tmp

                    jpg_as_rec = jpg_as_rec + 1

                Loop
                sr.Close()
            End Using

        End If

        ' Same steps for the AT list.
        fileName1 = strPath_set & "\Continent\AT_jpg_list.txt"

        cntLineFromFile(fileName1)

        ReDim AT_jpg_list_ary(fp_cnt + 1)  'add 2012/02/22

        jpg_at_rec = 0

        If System.IO.File.Exists(fileName1) = True Then

            Using sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
                Do While sr.Peek() <> -1

                    tmp = sr.ReadLine()

                    AT_jpg_list_ary(jpg_at_rec) = tmp

                    jpg_at_rec = jpg_at_rec + 1

                Loop
                sr.Close()
            End Using

        End If

        ' Same steps for the EU list, which is the only one Thumbnail1 searches.
        fileName1 = strPath_set & "\Continent\EU_jpg_list.txt"

        cntLineFromFile(fileName1)

        ReDim EU_jpg_list_ary(fp_cnt + 1)  'add 2012/02/22

        jpg_eu_rec = 0

        If System.IO.File.Exists(fileName1) = True Then

            Using sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
                Do While sr.Peek() <> -1

                    tmp = sr.ReadLine()

                    EU_jpg_list_ary(jpg_eu_rec) = tmp

                    jpg_eu_rec = jpg_eu_rec + 1

                Loop
                sr.Close()
            End Using

        End If

        ' Same steps for the NA list.
        fileName1 = strPath_set & "\Continent\NA_jpg_list.txt"

        cntLineFromFile(fileName1)

        ReDim NA_jpg_list_ary(fp_cnt + 1)

        jpg_na_rec = 0

        If System.IO.File.Exists(fileName1) = True Then

            Using sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
                Do While sr.Peek() <> -1

                    tmp = sr.ReadLine()

                    NA_jpg_list_ary(jpg_na_rec) = tmp

                    jpg_na_rec = jpg_na_rec + 1

                Loop
                sr.Close()
            End Using

        End If

        ' Same steps for the OC list.
        fileName1 = strPath_set & "\Continent\OC_jpg_list.txt"

        cntLineFromFile(fileName1)

        ReDim OC_jpg_list_ary(fp_cnt + 1)  'add 2012/02/22

        jpg_oc_rec = 0

        If System.IO.File.Exists(fileName1) = True Then

            Using sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
                Do While sr.Peek() <> -1

                    tmp = sr.ReadLine()

                    OC_jpg_list_ary(jpg_oc_rec) = tmp

                    jpg_oc_rec = jpg_oc_rec + 1

                Loop
                sr.Close()
            End Using

        End If

        ' Same steps for the SA list.
        fileName1 = strPath_set & "\Continent\SA_jpg_list.txt"

        cntLineFromFile(fileName1)

        ReDim SA_jpg_list_ary(fp_cnt + 1)  'add 2012/02/22

        jpg_sa_rec = 0

        If System.IO.File.Exists(fileName1) = True Then

            Using sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
                Do While sr.Peek() <> -1

                    tmp = sr.ReadLine()

                    SA_jpg_list_ary(jpg_sa_rec) = tmp

                    jpg_sa_rec = jpg_sa_rec + 1

                Loop
                sr.Close()
            End Using

        End If
        '----------------------------------------------------------------------------
        'Continentフォルダを作成する。
        System.IO.Directory.CreateDirectory(strPath & "Continent\")

        'add 2014/09/22 EVVOTEC
        imageDir = strPath_set & login_ID_ & "\jpg"
        ' When the folder is missing, jpgFiles becomes an empty array, so fp is 0 and the combo
        ' gets no pages.
        If Directory.Exists(imageDir) Then
            jpgFiles = Directory.GetFiles(imageDir, "*.jpg")
        Else
            jpgFiles = New String() {}
        End If
        'muki 0
        If jpgFiles.Length > 0 Then tmp = jpgFiles(0)
        ' fp holds the total JPEG count from which the page count is derived.
        fp = jpgFiles.Length

        ' Combo pages are counted in blocks of 100, matching disp_kazu. With 650 files, shou =
        ' 6 and amari = 50, giving pages 1 to 7. With 600 files, pages 1 to 6 are listed.
        shou = fp \ 100
        amari = fp Mod 100

        ComboBox1.Text = 1

        For i As Integer = 1 To shou + If(amari > 0, 1, 0)

            ComboBox1.Items.Add(i)

        Next i

        ComboBox1.Text = 1
        ' Page size used by both the combo pages and Thumbnail1's page range.
        disp_kazu = 100

        get_Entity.read_cty_dat_sub()

    End Sub

    Dim imageDir As String
    ''' <summary>
    ''' Full paths of the *.jpg files in imageDir, fixed at Load. Thumbnail1's page range indexes
    ''' into this array.
    ''' </summary>
    Dim jpgFiles() As String

    ''' <summary>
    ''' Page number chosen in the combo. It stays 0 until a selection is made, and Thumbnail1 treats
    ''' that as page 1.
    ''' </summary>
    Dim disp_page As Integer
    Dim disp_kazu As Integer

    ''' <summary>
    ''' Each continent array holds file names without folder. Entries 0 to the matching jpg_xx_rec -
    ''' 1 are valid, and later slots may be Nothing.
    ''' </summary>
    Dim AF_jpg_list_ary() As String
    Dim AS_jpg_list_ary() As String
    Dim AT_jpg_list_ary() As String
    Dim EU_jpg_list_ary() As String
    Dim NA_jpg_list_ary() As String
    Dim OC_jpg_list_ary() As String
    Dim SA_jpg_list_ary() As String


    Private Sub BackToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles BackToolStripMenuItem.Click

    End Sub
    ''' <summary>
    ''' For each JPEG in a fixed folder, takes the image bytes stored in one Exif property, saves
    ''' them as "tn_" plus the file name in the current directory, and adds them to ImageList1 and
    ''' ListView1.
    ''' </summary>
    Private Sub ThumbnailToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ThumbnailToolStripMenuItem.Click

        'add 2014/09/22 EVVOTEC
        'サムネール
        Dim srcDir As String = "D:\eQSL2Thw_031_EVVOTEC\evvotec\jpg2"
        Dim srcFiles() As String = IO.Directory.GetFiles(srcDir, "*.jpg")

        ' On a folder with no JPEG files this index throws before any file is handled.
        tmp = srcFiles(0)

        Dim ic As New ImageConverter

        Dim sw As Stopwatch = Stopwatch.StartNew()

        For Each filename As String In srcFiles
            ' Exifサムネールを取得。なんでStreamなのか。
            Using fs As IO.FileStream = IO.File.OpenRead(filename)

                ' jpgファイルからEXIF情報取得したフルサイズの画像を生成
                ' 画像読み込みによって、ファイル掴みっぱなしになることを防ぐ
                Dim img As Image = Image.FromStream(fs, False, False)
                ' 生成した画像からEXIF情報（プロパティ）を取得
                Dim prptyColl As Integer() = img.PropertyIdList
                ' 欲しいEXIF情報（サムネイル の座標）を取得
                Dim index As Integer = Array.IndexOf(prptyColl, CInt(&H501B))
                ' Files without the wanted property jump to finish, so they are disposed and
                ' skipped while the Using block still closes the stream.
                If index = -1 Then
                    GoTo finish
                End If
                '' Exif thumbnailを取得
                Dim pitem As Imaging.PropertyItem = img.PropertyItems(index)
                ' The property's value is a complete encoded image, which ImageConverter turns
                ' back into an Image.
                Dim imageByte As Byte() = pitem.Value
                ' ImageConverterでByte型配列のイメージをイメージの型に変換
                Dim thumbImage As Image = ic.ConvertFrom(imageByte)
                ' 保存
                thumbImage.Save("tn_" & IO.Path.GetFileName(filename), Imaging.ImageFormat.Jpeg)

                ImageList1.Images.Add(thumbImage)

                ' Item text is the full path, and the image index is the one just added, which
                ' keeps each item paired with its thumbnail.
                ListView1.Items.Add(filename, ImageList1.Images.Count - 1)

finish:
                img.Dispose()

            End Using
        Next

        sw.Stop()

        ' The time covers the whole loop, skipped files included.
        Label1.Text = sw.ElapsedMilliseconds & "ミリ秒"

    End Sub
    '2014/09/22 EVVOTEC
    'add function
    Public Function createThumbnail(ByVal image As Image, ByVal w As Integer, ByVal h As Integer) As Image

        ' Fits the image inside w by h while keeping its aspect ratio and centres it on white. For
        ' a 400x200 image into 100x80, the ratios are 0.25 and 0.4, min 0.25, so it draws 100x50
        ' at (0,15). A 50x40 image gets ratio 2 and is enlarged. The caller owns the returned
        ' bitmap.
        Dim thumbnail As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(thumbnail)

        '背景を白で塗りつぶす
        g.FillRectangle(Brushes.White, 0, 0, w, h)
        '縮小画像を描画する
        Dim wRatio As Double = w / image.Width
        Dim hRatio As Double = h / image.Height

        Dim ratio As Double = Math.Min(wRatio, hRatio)

        '画像のアスペクト比を維持したまま表示可能な幅、高さを計算
        Dim wt As Integer = CInt(image.Width * ratio)
        Dim ht As Integer = CInt(image.Height * ratio)

        '画像が枠の中央に表示されるよう余白を設ける
        g.DrawImage(image, (w - wt) \ 2, (h - ht) \ 2, wt, ht)

        ' Only the Graphics object is released here; the bitmap it drew on is returned.
        g.Dispose()

        '縮小された画像を返す
        Return thumbnail

    End Function

    '2014/09/22
    'add 
    Private Sub Thumbnail1ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Thumbnail1ToolStripMenuItem.Click

        Dim w As Integer = 100
        Dim h As Integer = 80

        '表示するアイテムの大きさを設定する
        ImageList1.ImageSize = New Size(w, h)
        ' LargeImageList supplies the icons when the ListView is in large-icon view.
        ListView1.LargeImageList = ImageList1

        fp = jpg_eu_rec

        disp_kazu = 100

        ' Pages are counted from 1 and each page spans disp_kazu positions. With disp_page = 2
        ' and disp_kazu = 100, fp1 = 100 and fp2 = 199; page 1 covers 0 to 99. Val at ComboBox1
        ' gives 0 for non-numeric text.
        If disp_page < 1 Then disp_page = 1
        fp1 = (disp_page - 1) * disp_kazu
        fp2 = ((disp_page - 1) * disp_kazu) + (disp_kazu - 1)
        ' The range is clamped to the last file. With 650 files, page 7 gives 600 to 699, cut to
        ' 649. With no files fp2 is -1, so the loop below does not run.
        If fp2 > jpgFiles.Length - 1 Then fp2 = jpgFiles.Length - 1

        ' shou is forced to 1, so the outer loop runs once and Label1 shows 1.
        shou = 1

        ' Items and images are not cleared first, so each run appends to what is already listed.
        ' BeginUpdate with EndUpdate batches the redraw.
        ListView1.BeginUpdate()

        disp_Continent = "EU"

        For z As Integer = 0 To shou - 1

            Label1.Text = (z + 1).ToString
            Label1.Refresh()

            For j As Integer = fp1 To fp2

                ' Linear search of the EU names for each file on the page, so the cost is page
                ' size times EU count. Exit For stops at the first match, so a duplicated name
                ' adds one item.
                For k As Integer = 0 To jpg_eu_rec - 1

                    ' Only the file name part of the path is compared, so this match does not
                    ' depend on how deep imageDir sits.
                    If EU_jpg_list_ary(k) = IO.Path.GetFileName(jpgFiles(j)) Then

                        '2014/09/22 add
                        'サムネイルのサイズを設定する
                        Dim img As Image = Image.FromFile(jpgFiles(j))
                        ' Image.FromFile keeps the file open until img is disposed below.
                        Dim thumbnail As Image = createThumbnail(img, w, h)

                        '一覧に表示する
                        ImageList1.Images.Add(thumbnail)
                        ListView1.Items.Add(jpgFiles(j), ImageList1.Images.Count - 1)


                        '後始末
                        img.Dispose()
                        thumbnail.Dispose()
                        '使用後に破棄する

                        Exit For

                    End If

                Next

            Next
            ListView1.Refresh()
        Next

        ListView1.EndUpdate()

    End Sub
    ''' <summary>
    ''' Writes 160x120 thumbnails with GetThumbnailImage for each JPEG in the same fixed folder.
    ''' They are saved under the same "tn_" names in the current directory as the other thumbnail
    ''' menu, so each run overwrites the other's output.
    ''' </summary>
    Private Sub Thumbnail2ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Thumbnail2ToolStripMenuItem.Click

        'add 2014/09/22 EVVOTEC
        'サムネール
        Dim srcDir As String = "D:\eQSL2Thw_031_EVVOTEC\evvotec\jpg2"
        Dim srcFiles() As String = IO.Directory.GetFiles(srcDir, "*.jpg")


        Dim sw As Stopwatch = Stopwatch.StartNew()

        For Each filename As String In srcFiles
            ' Exifサムネールを取得。なんでStreamなのか。
            Using fs As IO.FileStream = IO.File.OpenRead(filename)

                ' jpgファイルからEXIF情報取得したフルサイズの画像を生成
                ' 画像読み込みによって、ファイル掴みっぱなしになることを防ぐ
                Dim img As Image = Image.FromStream(fs, False, False)
                'ダミーの関数を指定関数が無いってエラーになるらしいので何でも良い
                Dim thumbnailImage As System.Drawing.Image = img.GetThumbnailImage(160, 120, _
                    New Image.GetThumbnailImageAbort(AddressOf dummy), IntPtr.Zero)
                thumbnailImage.Save("tn_" & IO.Path.GetFileName(filename), Imaging.ImageFormat.Jpeg)

                img.Dispose()
                thumbnailImage.Dispose()

            End Using
        Next
        sw.Stop()

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' The only place disp_page changes; Thumbnail1 reads it on its next run.
        disp_page = Val(ComboBox1.Text)

    End Sub
    
    ''' <summary>
    ''' Reads the archive CSV line by line, skips blank lines, and after each line shows
    ''' get_Entity's entity code and name. The form stays disabled throughout, with DoEvents letting
    ''' the labels repaint. sw is shared, so it is reset after every run for the next Start to begin
    ''' at zero.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        Me.Enabled = False
        Application.DoEvents()

        sw.Start()

        fileName1 = strPath_set & login_ID_ & "\Archive\" & MyCallsign & "_Archive.csv"

        ' On any failure, including a missing CSV, the Catch resets the stopwatch and re-enables
        ' the form before rethrowing, so the form is not left disabled.
        Try
        Using sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
            Do While sr.Peek() <> -1

                tmp = sr.ReadLine()

                If Trim(tmp) = "" Then Continue Do

                Dim comma(0) As String
                comma(0) = ","

                Dim buf As String() = tmp.Split(comma, StringSplitOptions.None)

                get_Entity.get_code_entity_sub()

                Label3.Text = get_Entity.entity_
                Label4.Text = get_Entity.entity_name

                Application.DoEvents()

            Loop
            sr.Close()
        End Using
        Catch
            sw.Reset()
            Me.Enabled = True
            Throw
        End Try

        sw.Stop()

        ' Only minutes and seconds are kept, e.g. 1 h 2 min 5 s gives "02:05".
        lbuf = sw.Elapsed.Minutes.ToString("00") & ":" & sw.Elapsed.Seconds.ToString("00")

        Label3.Text = ""
        Label4.Text = ""
        Label4.Text = "Hamlog.hdb 読込終了"
        Label3.Text = "所要時間 : " & sw.Elapsed.ToString()


        Label3.ForeColor = Color.Blue
        Label3.Refresh()

        sw.Reset()

        Me.Enabled = True
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Looks up one fixed call containing "/" and shows the result. Button3 builds calls in the
    ''' same form by turning "-" into "/".
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click

        get_Entity.thw_call = "FO/JA9ZZZ"

        get_Entity.get_code_entity_sub()

        Label3.Text = get_Entity.entity_
        Label4.Text = get_Entity.entity_name

    End Sub

    'Continent 2014/09/23
    'jpg_list.txt を作成
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        ' Rebuilds jpg_list.txt, the seven continent list files and the arrays from the files in
        ' the user's jpg folder, then writes the per-continent counts to jpg_kazu.txt.
        Me.Enabled = False
        Application.DoEvents()

        sw.Start()

        ' Only the counters restart here. The per-continent arrays start from the sizes given to
        ' them at Load and grow when a continent holds more files.
        jpg_af_rec = 0
        jpg_as_rec = 0
        jpg_at_rec = 0
        jpg_eu_rec = 0
        jpg_na_rec = 0
        jpg_oc_rec = 0
        jpg_sa_rec = 0

        ' OpenMode.Output replaces any existing contents of each list file.
        fileName4 = strPath_set & login_ID_ & "\jpg_list.txt"

        Try
        FileOpen(fileNo4, fileName4, OpenMode.Output)

        fileName5 = strPath_set & login_ID_ & "\jpg_kazu.txt"

        FileOpen(fileNo5, fileName5, OpenMode.Output)

        fileName21 = strPath_set & "\Continent\AF_jpg_list.txt"

        FileOpen(fileNo21, fileName21, OpenMode.Output)

        fileName22 = strPath_set & "\Continent\AS_jpg_list.txt"

        FileOpen(fileNo22, fileName22, OpenMode.Output)

        fileName23 = strPath_set & "\Continent\AT_jpg_list.txt"

        FileOpen(fileNo23, fileName23, OpenMode.Output)

        fileName24 = strPath_set & "\Continent\EU_jpg_list.txt"

        FileOpen(fileNo24, fileName24, OpenMode.Output)

        fileName25 = strPath_set & "\Continent\NA_jpg_list.txt"

        FileOpen(fileNo25, fileName25, OpenMode.Output)

        fileName26 = strPath_set & "\Continent\OC_jpg_list.txt"

        FileOpen(fileNo26, fileName26, OpenMode.Output)

        fileName27 = strPath_set & "\Continent\SA_jpg_list.txt"

        FileOpen(fileNo27, fileName27, OpenMode.Output)

        Dim topDir As String = ""
        Dim filename As String = ""

        ' GetFiles below reads only this folder, not subfolders.
        topDir = strPath_set & login_ID_ & "\jpg\"

        If topDir.Length < 1 Then Exit Sub

        If topDir.Length > 1 Then

            For Each filename In System.IO.Directory.GetFiles(topDir)

                jpg_name = System.IO.Path.GetFileName(filename)

                ' InStr is a case-sensitive substring test, so "a.JPG" is skipped and "a.jpg.bak"
                ' is kept.
                If InStr(jpg_name, ".jpg") > 0 Then

                    ' jpg_name has no folder part, so buf ends up equal to jpg_name.
                    buf = Replace(jpg_name, topDir, "")

                    Dim comma(0) As String
                    comma(0) = "_"

                    ' The call is the text before the first "_", with "-" turned into "/":
                    ' "AB1CD-P_x.jpg" gives "AB1CD/P". A name without "_" passes the whole file
                    ' name.
                    Dim buf_ary As String() = buf.Split(comma, StringSplitOptions.None)

                    buf0 = buf_ary(0)
                    buf0 = Replace(buf0, "-", "/")

                    get_Entity.thw_call = buf0
                    get_Entity.get_code_entity_sub()

                    'ここで大陸別にして整理する。 add 2014/09/23
                    Select Case get_Entity.Continent
                        Case "AF"
                            PrintLine(fileNo21, jpg_name)

                            ' When the index passes the upper bound, the array grows to index + 1,
                            ' e.g. upper bound 11 with record 12 becomes 13, and existing names
                            ' are kept.
                            If jpg_af_rec > UBound(AF_jpg_list_ary) Then ReDim Preserve AF_jpg_list_ary(jpg_af_rec + 1)
                            AF_jpg_list_ary(jpg_af_rec) = jpg_name

                            jpg_af_rec = jpg_af_rec + 1

                        Case "AS"
                            PrintLine(fileNo22, jpg_name)

                            If jpg_as_rec > UBound(AS_jpg_list_ary) Then ReDim Preserve AS_jpg_list_ary(jpg_as_rec + 1)
                            AS_jpg_list_ary(jpg_as_rec) = jpg_name

                            jpg_as_rec = jpg_as_rec + 1

                        Case "AT"
                            PrintLine(fileNo23, jpg_name)

                            If jpg_at_rec > UBound(AT_jpg_list_ary) Then ReDim Preserve AT_jpg_list_ary(jpg_at_rec + 1)
                            AT_jpg_list_ary(jpg_at_rec) = jpg_name

                            jpg_at_rec = jpg_at_rec + 1

                        Case "EU"
                            PrintLine(fileNo24, jpg_name)

                            If jpg_eu_rec > UBound(EU_jpg_list_ary) Then ReDim Preserve EU_jpg_list_ary(jpg_eu_rec + 1)
                            EU_jpg_list_ary(jpg_eu_rec) = jpg_name

                            jpg_eu_rec = jpg_eu_rec + 1

                        Case "NA"
                            PrintLine(fileNo25, jpg_name)

                            If jpg_na_rec > UBound(NA_jpg_list_ary) Then ReDim Preserve NA_jpg_list_ary(jpg_na_rec + 1)
                            NA_jpg_list_ary(jpg_na_rec) = jpg_name

                            jpg_na_rec = jpg_na_rec + 1

                        Case "OC"
                            PrintLine(fileNo26, jpg_name)

                            If jpg_oc_rec > UBound(OC_jpg_list_ary) Then ReDim Preserve OC_jpg_list_ary(jpg_oc_rec + 1)
                            OC_jpg_list_ary(jpg_oc_rec) = jpg_name

                            jpg_oc_rec = jpg_oc_rec + 1

                        Case "SA"
                            PrintLine(fileNo27, jpg_name)

                            If jpg_sa_rec > UBound(SA_jpg_list_ary) Then ReDim Preserve SA_jpg_list_ary(jpg_sa_rec + 1)
                            SA_jpg_list_ary(jpg_sa_rec) = jpg_name

                            jpg_sa_rec = jpg_sa_rec + 1

                    End Select

                    ' Every matching file goes to the combined list, whatever its continent.
                    PrintLine(fileNo4, jpg_name)

                End If
            Next
        End If

        ' Counts are written after the loop, so they reflect this run only.
        PrintLine(fileNo5, "大陸別ダウンロード済　ｊｐｇの数")
        PrintLine(fileNo5, "AF : " & jpg_af_rec.ToString)
        PrintLine(fileNo5, "AS : " & jpg_as_rec.ToString)
        PrintLine(fileNo5, "AT : " & jpg_at_rec.ToString)
        PrintLine(fileNo5, "EU : " & jpg_eu_rec.ToString)
        PrintLine(fileNo5, "NA : " & jpg_na_rec.ToString)
        PrintLine(fileNo5, "OC : " & jpg_oc_rec.ToString)
        PrintLine(fileNo5, "SA : " & jpg_sa_rec.ToString)

        ' Closing flushes each file so that the next Load reads the complete lists.
        FileClose(fileNo4)
        FileClose(fileNo5)

        FileClose(fileNo21)
        FileClose(fileNo22)
        FileClose(fileNo23)
        FileClose(fileNo24)
        FileClose(fileNo25)
        FileClose(fileNo26)
        FileClose(fileNo27)
        Catch
            ' Closes every list file number, resets the stopwatch and re-enables the form before
            ' rethrowing.
            FileClose(fileNo4, fileNo5, fileNo21, fileNo22, fileNo23, fileNo24, fileNo25, fileNo26, fileNo27)
            sw.Reset()
            Me.Enabled = True
            Throw
        End Try

        Label3.Text = ""
        Label4.Text = ""
        Label4.Text = "Hamlog.hdb 読込終了"
        Label3.Text = "所要時間 : " & sw.Elapsed.ToString()

        Label3.ForeColor = Color.Blue
        Label3.Refresh()

        sw.Reset()

        Me.Enabled = True
        Application.DoEvents()

    End Sub
    ' サブフォルダを含むサブルーチン
    Private Sub GetAllFiles(ByVal sourDirectory As String)

        ' ファイル名取得
        Dim SourFiles() As String = System.IO.Directory.GetFiles(sourDirectory)
        Dim sFile As String
        For Each sFile In SourFiles
        Next

        ' フォルダ名取得
        Dim s As String = sourDirectory
        If Not s.EndsWith("\") Then s = s & "\"

        ' サブフォルダ再帰呼出し
        Dim sDirs() As String = System.IO.Directory.GetDirectories(sourDirectory)
        Dim sDir As String
        For Each sDir In sDirs
            GetAllFiles(sDir)
        Next
    End Sub

End Class
