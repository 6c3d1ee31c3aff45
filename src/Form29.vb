' Renames the JPEG files in the logged-in user's jpg folder so that hyphens in the second
' underscore-separated part of each name become underscores. Button1 previews which names still
' need the change, and Button2 performs it. Button2's loop stores each path in the class field
' FileName before calling rename_jpg_sub_2, which reads that field rather than taking a parameter.
' The window's position and size are kept between runs in an ini file that is read on load and
' written on close.
Imports System.IO
Imports System.Text
Public Class Form29

    ''' <summary>
    ''' Position values are kept as text because they are read from and written to the ini file as
    ''' key=value lines. Val converts them back to numbers on load.
    ''' </summary>
    Dim Form29_Top As String
    Dim Form29_Left As String
    Dim Form29_Height As String
    Dim Form29_Width As String

    Dim jpg_filename As String

    Dim old_callsign As String
    Dim new_callsign As String

    Dim new_jpg_name As String
    Dim old_jpg_name As String

    Dim old_callsign_s As String
    Dim new_callsign_s As String

    ''' <summary>
    ''' FileName doubles as the For Each loop variable in both button handlers, which is how
    ''' rename_jpg_sub_2 learns which file to process.
    ''' </summary>
    Dim FolderName As String = ""
    Dim FileName As String = ""

    Private Sub Form29_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tmp = strPath & "ini\Form29_posi.ini"
        ' When the ini file does not exist yet, the designer's default position and size stay in
        ' effect.
        If System.IO.File.Exists(tmp) = True Then
            load_posi_Form()
            Me.Top = Val(Form29_Top)
            Me.Left = Val(Form29_Left)
            Me.Height = Val(Form29_Height)
            Me.Width = Val(Form29_Width)
        End If
        Label1.Text = "リネーム未処理数 : "
        Label3.Text = ""
        Label2.Text = "処理フォルダは 修正前と修正後、共に " & strPath_set & login_ID_ & "\jpg\ 固定です。"
        Me.Text = "  Form29   Archive ウインドウでクリックで保存したｊｐｇのファイル名の 2023-08-23 等を 2023_08_23 等に変更する"
    End Sub

    Private Sub Form29_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If Trim(folderPath_thw) <> "" Then
        Else
        End If
    End Sub

    ''' <summary>
    ''' Reads every line of the ini file and checks it for each of the four keys. InStr matches a
    ''' key anywhere in the line, and a later matching line overwrites an earlier one.
    ''' </summary>
    Private Sub load_posi_Form()
        Dim fileName As String = strPath & "ini\Form29_posi.ini"
        Dim stReader As StreamReader
        stReader = New StreamReader(fileName, _
              System.Text.Encoding.Default)
        Do While stReader.Peek() <> -1
            ttmp = stReader.ReadLine()
            If InStr(ttmp, "Form29_Top=") > 0 Then
                Form29_Top = Replace(ttmp, "Form29_Top=", "")
            End If
            If InStr(ttmp, "Form29_Left=") > 0 Then
                Form29_Left = Replace(ttmp, "Form29_Left=", "")
            End If
            If InStr(ttmp, "Form29_Height=") > 0 Then
                Form29_Height = Replace(ttmp, "Form29_Height=", "")
            End If
            If InStr(ttmp, "Form29_Width=") > 0 Then
                Form29_Width = Replace(ttmp, "Form29_Width=", "")
            End If
        Loop
        stReader.Close()
    End Sub

    ''' <summary>
    ''' OpenMode.Output recreates the file, so each save replaces the four lines written by the
    ''' previous one.
    ''' </summary>
    Private Sub save_posi_Form()
        Form29_Top = Me.Top
        Form29_Left = Me.Left
        Form29_Height = Me.Height
        Form29_Width = Me.Width
        fileName5 = strPath & "ini\Form29_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form29_Top=" & Form29_Top)
        PrintLine(fileNo5, "Form29_Left=" & Form29_Left)
        PrintLine(fileNo5, "Form29_Height=" & Form29_Height)
        PrintLine(fileNo5, "Form29_Width=" & Form29_Width)
        FileClose(fileNo5)
    End Sub

    ''' <summary>
    ''' Both closing paths save the position. The Back menu item saves first and then calls Close,
    ''' which raises this handler and saves again.
    ''' </summary>
    Private Sub Form29_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        save_posi_Form()
        Me.Hide()
    End Sub

    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        save_posi_Form()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Preview pass over the folder: a name is counted as still needing the rename when splitting
    ''' on underscores gives exactly five parts. For example, a_b_c_d_e.jpg has upper bound 4 and is
    ''' marked ☓, while a_b.jpg has upper bound 1 and is marked 〇.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        FolderName = strPath_set & login_ID_ & "\jpg\"
        If (FolderName.Length < 1) Then
            Exit Sub
        End If

        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True

        ListBox3.Items.Clear()
        ListBox3.HorizontalScrollbar = True

        fpp1 = 0
        If (FolderName.Length > 1) Then
            'フォルダ内のすべてのファイルパスを取得する 
            Dim files() As String = System.IO.Directory.GetFiles(FolderName)
            For Each FileName In files
                'ファイルだけその時に必要な者迄にする
                If InStr(FileName, ".jpg") > 0 Then
                    old_jpg_name = Path.GetFileName(FileName)
                    Dim bufSeparator(0) As String
                    bufSeparator(0) = "_"
                    Dim buf As String = old_jpg_name
                    Dim part() As String = buf.Split(bufSeparator, StringSplitOptions.None)
                    fp2 = part.GetUpperBound(0)
                    If (fp2 = 4) Then
                        ' The argument contains no directory separator, so GetFileName returns the
                        ' marked name unchanged.
                        ListBox1.Items.Add(Path.GetFileName("☓ " & old_jpg_name))
                        fpp1 = fpp1 + 1
                    Else
                        ListBox1.Items.Add(Path.GetFileName("〇 " & old_jpg_name))

                    End If

                End If
            Next
        End If

        Label1.Text = "リネーム未処理数 : " & fpp1.ToString


    End Sub

    ''' <summary>
    ''' Runs the same scan as Button1, but passes each .jpg path to rename_jpg_sub_2 through the
    ''' FileName field.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        FolderName = strPath_set & login_ID_ & "\jpg\"
        If (FolderName.Length < 1) Then
            Exit Sub
        End If

        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True

        ListBox3.Items.Clear()
        ListBox3.HorizontalScrollbar = True

        If (FolderName.Length > 1) Then
            'フォルダ内のすべてのファイルパスを取得する 
            Dim files() As String = System.IO.Directory.GetFiles(FolderName)
            For Each FileName In files
                'ファイルだけその時に必要な者迄にする
                If InStr(FileName, ".jpg") > 0 Then
                    ListBox1.Items.Add(Path.GetFileName(FileName))
                    rename_jpg_sub_2()
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Only names with exactly five underscore parts are changed, and only the second part has its
    ''' hyphens replaced. For example, p_2023-08-23_q_r_s.jpg becomes p_2023_08_23_q_r_s.jpg. The
    ''' new name has seven parts, so a later scan marks it 〇 and leaves it alone.
    ''' </summary>
    Private Sub rename_jpg_sub_2()
        buf = FileName
        old_jpg_name = Path.GetFileName(FileName)
        FolderName = strPath_set & login_ID_ & "\jpg\"
        Dim bufSeparator(0) As String
        bufSeparator(0) = "_"
        Dim name_buf As String = old_jpg_name
        Dim part() As String = name_buf.Split(bufSeparator, StringSplitOptions.None)
        fp2 = part.GetUpperBound(0)

        If (fp2 = 4) Then
            bbuf4 = part(fp2)
            bbuf3 = part(fp2 - 1)
            bbuf2 = part(fp2 - 2)
            bbuf1 = part(fp2 - 3)
            bbuf1 = Replace(bbuf1, "-", "_")
            bbuf0 = part(fp2 - 4)
            old_jpg_name = strPath_set & login_ID_ & "\jpg\" & old_jpg_name
            bbuf5 = old_jpg_name
            ' The parts are rejoined in their original order, so the extension in the last part is
            ' carried over.
            new_callsign = bbuf0 & "_" & bbuf1 & "_" & bbuf2 & "_" & bbuf3 & "_" & bbuf4
            new_jpg_name = strPath_set & login_ID_ & "\jpg\" & new_callsign
            fp3 = 0
            ffp2 = 0
            Dim copyFrom As String = old_jpg_name
            Dim copyTo As String = new_jpg_name
            ' The copy is made under the new name before the old file is deleted, so a failing
            ' copy throws before the old file is removed. A name that stays the same is kept.
            If System.IO.File.Exists(copyFrom) Then
                ' If a file with the new name already exists, no copy is made and the counter is
                ' not advanced. The old file is still deleted when the two names differ.
                If Not System.IO.File.Exists(copyTo) Then
                    System.IO.File.Copy(copyFrom, copyTo)
                    ListBox3.Items.Add(Path.GetFileName(new_jpg_name))
                    ' The running total in fpp2 is only ever incremented here, so Label3 shows the
                    ' total across all runs of Button2.
                    fpp2 = fpp2 + 1
                End If
                Dim filePath As String = old_jpg_name
                If System.IO.File.Exists(filePath) And copyFrom <> copyTo Then
                    Dim fi As New System.IO.FileInfo(filePath)
                    fi.Delete()
                End If
            End If
            ' Label3 is refreshed once for every five-part name, including names that were not
            ' renamed.
            Label3.Text = "リネーム処理数 : " & fpp2.ToString
        End If

    End Sub

    Private Sub HELPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HELPToolStripMenuItem.Click

        Dim bbuf1(30) As String
        bbuf1(0) = "　　　　　  操　作　方　法"
        bbuf1(1) = ""
        bbuf1(2) = "左側のボタンの"
        bbuf1(3) = "「新ｊｐｇのファイル名の不備のリストを表示する。」を"
        bbuf1(4) = "クリックして下さい。"
        bbuf1(5) = ""
        bbuf1(6) = strPath_set & login_ID_ & "\jpg\　フォルダ内の"
        bbuf1(7) = "2023-08-23 等が含まれるｊｐｇファイル名のリストが表示されます。"
        bbuf1(8) = ""
        bbuf1(9) = "右側のボタンの"
        bbuf1(10) = "「新ｊｐｇのファイル名の不備を修正処理する。」を"
        bbuf1(11) = "クリックして下さい。"
        bbuf1(12) = ""
        bbuf1(13) = "2023-08-23 等が含まれるｊｐｇファイルがリネームされて"
        bbuf1(14) = "2023_08_23 等になったｊｐｇファイルが作成されます。"
        bbuf1(15) = "2023_08_23 等になったｊｐｇファイルは右側に表示されます。"
        bbuf1(16) = ""
        bbuf1(17) = "2023-08-23 等のｊｐｇファイルは削除されます。"

        buf = ""
        For cnt As Integer = 0 To 17
            buf = buf & bbuf1(cnt) & vbCrLf
        Next
        buf = buf & bbuf1(10)
        MessageBox.Show(buf)


    End Sub
End Class
