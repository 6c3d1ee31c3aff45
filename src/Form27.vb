' Finds the .jpg files in the user's jpg folder whose names contain a hyphen and, on a menu
' command, copies each into jpg_After_renaming with every hyphen changed to an underscore. The
' originals stay where they are. Each time the form gains focus, both folders are scanned again
' into ListBox1 (source) and ListBox3 (renamed). Picking an item shows a scaled preview. Window
' position is read from an ini file on Load and written back when Back closes the form.
Imports System.IO

Public Class Form27
    ''' <summary>
    ''' Kept as text read from the ini file, and turned into numbers with Val only when applied in
    ''' Load.
    ''' </summary>
    Dim Form27_Top As String
    Dim Form27_Left As String
    Dim Form27_Height As String
    Dim Form27_Width As String
    Public eQSL2Thw_jpg_ary As List(Of String) = New List(Of String)
    Public new_name_jpg_ary As List(Of String) = New List(Of String)
    Public jpg_ari_nashi_ary As List(Of String) = New List(Of String)
    Public need_rename_jpg_ary As List(Of String) = New List(Of String)
    Dim eQSL2Thw_jpg_ary_rec As Integer
    Dim new_name_jpg_ary_rec As Integer
    Dim eQSL2Thw_jpg_ary_rec2 As Integer
    Dim new_name_jpg_ary_rec2 As Integer
    Dim jpg_ari_nashi_ary_rec As Integer
    Dim need_copy_jpg As Integer
    Dim ListBox_fp As Integer
    Dim ImgWidth As Integer
    Dim ImgHeight As Integer
    Dim jpg_filename As String
    Private Sub Form27_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The position is restored only when the ini file exists; otherwise the form keeps its
        ' designer size and place.
        tmp = strPath & "ini\Form27_posi.ini"
        If System.IO.File.Exists(tmp) = True Then                              'True = ファイルあり
            load_posi_Form()                                                   'Form27の位置復元
            Me.Top = Val(Form27_Top)
            Me.Left = Val(Form27_Left)
            Me.Height = Val(Form27_Height)
            Me.Width = Val(Form27_Width)
        Else
        End If
        ListBox1.Items.Clear()
        ListBox3.Items.Clear()
        ' CreateDirectory does nothing if the folder exists, and it ensures the later GetFiles on
        ' the target folder has a folder to read.
        Directory.CreateDirectory(strPath_set & login_ID_ & "\jpg_After_renaming\")
        Label1.Text = "リネーム未処理数 : "
        Label3.Text = ""
        Label4.Text = ""
        Label2.Text = "リネーム先フォルダは " & strPath_set & login_ID_ & "\jpg_After_renaming\ 固定です。"
        Label8.Text = strPath_set & login_ID_ & "\jpg\"
        Label9.Text = strPath_set & login_ID_ & "\jpg_After_renaming\"
        ' This sets the form-level path that Disp_jpg_sub_1 uses. search_jpg_eQSL2thw declares a
        ' local variable of the same name that hides it.
        folderPath_eQSL2thw = strPath_set & login_ID_ & "\jpg\"
        Me.Text = " ｊｐｇのファイル名を - から _ に変更する"
    End Sub

    Private Sub Form27_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        search_jpg_eQSL2thw()
        ' Renaming is enabled only when folderPath_thw is non-blank; that variable is not set in
        ' this class.
        If Trim(folderPath_thw) <> "" Then
            RenameJPGToolStripMenuItem.Enabled = True
            search_jpg_After_renaming()
        Else
            RenameJPGToolStripMenuItem.Enabled = False
        End If
    End Sub
    Private Sub search_jpg_eQSL2thw()                                          'jpgﾌｧｲﾙが在るか探す
        Dim FBD As FolderBrowserDialog = New FolderBrowserDialog()
        Dim folderPath_eQSL2thw As String = strPath_set & login_ID_ & "\jpg\"
        Dim fname As String = ""
        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True
        ' rec counts hyphenated names and rec2 counts every .jpg. For example, 10 files of which 3
        ' contain "-" give the label "3 / 10".
        eQSL2Thw_jpg_ary_rec = 0
        eQSL2Thw_jpg_ary_rec2 = 0
        If folderPath_eQSL2thw.Length > 1 Then
            Dim files() As String = System.IO.Directory.GetFiles(folderPath_eQSL2thw, "*.jpg")    'ここの"*.jpg"の記述でファイルの種類を指定
            For Each fname In files
                ' This strips the folder prefix so the lists hold bare names. The copy and the
                ' preview rebuild full paths from them. The path is rebuilt from the same string
                ' first (Mono's GetFiles puts a "/" before the name).
                fname = folderPath_eQSL2thw & Path.GetFileName(fname)
                fname = Replace(fname, folderPath_eQSL2thw, "")
                ' InStr is 1-based and returns 0 when there is no match, so only names with at
                ' least one hyphen are listed.
                If InStr(fname, "-") > 0 Then
                    ListBox1.Items.Add(fname)
                    eQSL2Thw_jpg_ary.Add(fname)
                    eQSL2Thw_jpg_ary_rec += 1
                End If
                eQSL2Thw_jpg_ary_rec2 += 1
            Next
        End If
        Label1.Text = "リネーム未処理数 : " & eQSL2Thw_jpg_ary_rec.ToString & " / " & eQSL2Thw_jpg_ary_rec2.ToString
    End Sub
    Private Sub RenameJPGToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameJPGToolStripMenuItem.Click
        Label4.Text = ""
        Label4.Refresh()
        ' It walks the listed names, not the folder. An empty list copies nothing but still
        ' rescans and shows the end message.
        For To_line_num As Integer = 0 To ListBox1.Items.Count - 1
            Label4.Text = (To_line_num + 1).ToString & " / " & ListBox1.Items.Count.ToString
            Label4.Refresh()
            tmp = ListBox1.Items(To_line_num)
            ' Every hyphen is replaced, not only the first: "AB-CD-1.jpg" becomes "AB_CD_1.jpg".
            tmp1 = Replace(tmp, "-", "_")
            buf1 = strPath_set & login_ID_ & "\jpg\" & tmp
            buf2 = strPath_set & login_ID_ & "\jpg_After_renaming\" & tmp1
            SourceFile = buf1
            DestinationFile = buf2
            ' Overwrite is True, so running it again replaces earlier copies instead of throwing;
            ' the source file is left unchanged.
            System.IO.File.Copy(SourceFile, DestinationFile, True)
        Next
        ' The right-hand list is rebuilt so the new copies appear at once.
        search_jpg_After_renaming()
        Label4.Text = "終 了"
        Label4.Refresh()
    End Sub
    Private Sub search_jpg_After_renaming()                                          'jpgﾌｧｲﾙが在るか探す
        Dim FBD As FolderBrowserDialog = New FolderBrowserDialog()
        Dim folderPath_eQSL2thw As String = strPath_set & login_ID_ & "\jpg_After_renaming\"
        Dim fname As String = ""
        ListBox3.Items.Clear()
        ListBox3.HorizontalScrollbar = True
        new_name_jpg_ary_rec = 0
        If folderPath_eQSL2thw.Length > 1 Then
            Dim files() As String = System.IO.Directory.GetFiles(folderPath_eQSL2thw, "*.jpg")    'ここの"*.jpg"の記述でファイルの種類を指定
            For Each fname In files
                fname = folderPath_eQSL2thw & Path.GetFileName(fname)
                fname = Replace(fname, folderPath_eQSL2thw, "")
                ListBox3.Items.Add(fname)
                new_name_jpg_ary.Add(fname)
                new_name_jpg_ary_rec += 1
            Next
        End If
        Label3.Text = "リネーム後側 : " & new_name_jpg_ary_rec.ToString
    End Sub
    Private Sub Disp_jpg_sub_1()
        ' SelectedItem is only a bare file name, so the source folder path is put in front of it.
        tmp1 = ListBox1.SelectedItem
        jpg_filename = folderPath_eQSL2thw & "\" & tmp1
        Get_jpg_size_sub()
        Dim objBMP As Bitmap
        ' Separators become "/", which Windows also accepts as a path separator.
        Using img As Image = Image.FromFile(jpg_filename.Replace("\", "/"))
            objBMP = New Bitmap(img)
        End Using
        ' The factor scales the width to 528 × 0.64 = 337.92 whatever the image size. A 1056×672
        ' image gets 0.32, and the Single-to-Integer conversion in Size gives 338×215, so the
        ' aspect ratio is kept.
        Dim wariai As Single = (528 / ImgWidth) * 0.64
        With PictureBox1
            .Size = New Size(objBMP.Width * wariai, objBMP.Height * wariai)
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Image = objBMP
        End With
    End Sub
    Private Sub Disp_jpg_sub_3()
        tmp3 = ListBox3.SelectedItem
        ' The same preview path, but built for the renamed-copy folder.
        jpg_filename = strPath_set & login_ID_ & "\jpg_After_renaming\" & tmp3
        Get_jpg_size_sub()
        ' A copy, so the file stays free for the next rename to overwrite.
        Dim objBMP As Bitmap
        Using img As Image = Image.FromFile(jpg_filename.Replace("\", "/"))
            objBMP = New Bitmap(img)
        End Using
        ' ImgWidth was just set by Get_jpg_size_sub from this same file, so the scale matches the
        ' bitmap being shown.
        Dim wariai As Single = (528 / ImgWidth) * 0.64
        With PictureBox3
            .Size = New Size(objBMP.Width * wariai, objBMP.Height * wariai)
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Image = objBMP
        End With
    End Sub
    Private Sub Get_jpg_size_sub()
        ' It reads the form field jpg_filename, so the caller must set that field first.
        tmp = jpg_filename
        ' The width must be known before the scale is computed. The image is released at once.
        Using img As Image = System.Drawing.Image.FromFile(tmp.Replace("\", "/"))
            ImgWidth = img.Width
            ImgHeight = img.Height
        End Using
    End Sub
    Private Sub load_posi_Form()
        Dim TextFileName As String
        Dim fp As StreamReader
        TextFileName = strPath & "ini\Form27_posi.ini"
        ' A line matches if the key appears anywhere in it. If a key appears more than once, the
        ' last matching line wins, and a key that is missing leaves its field unchanged.
        fp = New StreamReader(TextFileName, System.Text.Encoding.Default)
        Do While fp.Peek() <> -1
            ttmp = fp.ReadLine()
            If InStr(ttmp, "Form27_Top=") > 0 Then
                Form27_Top = Replace(ttmp, "Form27_Top=", "")
            End If
            If InStr(ttmp, "Form27_Left=") > 0 Then
                Form27_Left = Replace(ttmp, "Form27_Left=", "")
            End If
            If InStr(ttmp, "Form27_Height=") > 0 Then
                Form27_Height = Replace(ttmp, "Form27_Height=", "")
            End If
            If InStr(ttmp, "Form27_Width=") > 0 Then
                Form27_Width = Replace(ttmp, "Form27_Width=", "")
            End If
        Loop
        fp.Close()
    End Sub
    ''' <summary>
    ''' It writes the same four key=value lines that load_posi_Form parses, so the key text must
    ''' stay the same in both.
    ''' </summary>
    Private Sub save_posi_Form()
        Form27_Top = CStr(Me.Top)
        Form27_Left = CStr(Me.Left)
        Form27_Height = CStr(Me.Height)
        Form27_Width = CStr(Me.Width)
        fileName5 = strPath & "ini\Form27_posi.ini"
        ' Output mode truncates the file, so only the current four values remain.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form27_Top=" & Form27_Top)
        PrintLine(fileNo5, "Form27_Left=" & Form27_Left)
        PrintLine(fileNo5, "Form27_Height=" & Form27_Height)
        PrintLine(fileNo5, "Form27_Width=" & Form27_Width)
        FileClose(fileNo5)
    End Sub
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        save_posi_Form()
        ' Closing ends the dialog; Form1 opens a new Form27 each time.
        Me.Close()
    End Sub
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Clearing the list on Activated or after a rename leaves no item selected.
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        ' Records whether ListBox1 (1) or ListBox3 (3) was previewed last.
        ListBox_fp = 1
        Disp_jpg_sub_1()
    End Sub

    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        ' This is the same guard as for ListBox1, because rescans clear this list too.
        If ListBox3.SelectedItem Is Nothing Then Exit Sub
        ListBox_fp = 3
        Disp_jpg_sub_3()
    End Sub
End Class
