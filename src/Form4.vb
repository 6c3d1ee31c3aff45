' Downloads and shows the card image for the grid row selected in Form3 when no image file for it
' exists yet; an existing file is neither fetched nor shown. On load the form restores the window
' bounds saved in ini\Form4_posi.ini. It then scans Archive_all_jpg_url.txt for the line whose
' number matches DataGridView2_fp_str. From that line it builds a file key out of the call and the
' date, time, band and mode in the query string. It fetches the card page into htm2, follows the
' image link in the page and saves the image under jpg. On closing it saves the bounds back and
' disposes the displayed image.
Imports System.IO
Public Class Form4

    ''' <summary>
    ''' Bounds are held as text, as read from and written to the ini file, and pass through Val when
    ''' applied.
    ''' </summary>
    Dim Form4_Top As String
    Dim Form4_Left As String
    Dim Form4_Height As String
    Dim Form4_Width As String

    Dim Form4_disp_flag As Integer

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Form4_disp_flag = 1

        tmp = strPath & "ini\Form4_posi.ini"

        ' Without the ini file, the designer's size and position stay in effect.
        If File.Exists(tmp) = True Then
            Call load_posi_Form()
            Me.Top = Val(Form4_Top)
            Me.Left = Val(Form4_Left)
            Me.Height = Val(Form4_Height)
            Me.Width = Val(Form4_Width)
        End If

        Me.Text = " ｊｐｇ　取得中．．．．"

        Call get_jpg_sub()
        endDt = DateTime.Now

    End Sub

    ''' <summary>
    ''' Each key text is matched anywhere in a line and removed to leave the value, so Form4_Top=120
    ''' yields "120". A later line for the same key overwrites an earlier one, and a missing key
    ''' leaves its field unchanged.
    ''' </summary>
    Private Sub load_posi_Form()

        Dim tmp_fliename As String

        tmp_fliename = strPath & "ini\Form4_posi.ini"

        Dim sr As New System.IO.StreamReader(tmp_fliename, System.Text.Encoding.Default)

        Do While sr.Peek() <> -1 '行がなくなるまで繰り返す

            ttmp = sr.ReadLine() 'ファイルを1行ずつ読み込む

            If InStr(ttmp, "Form4_Top=") > 0 Then ' 開始     Top

                Form4_Top = Replace(ttmp, "Form4_Top=", "")

            End If

            If InStr(ttmp, "Form4_Left=") > 0 Then ' 開始     Left

                Form4_Left = Replace(ttmp, "Form4_Left=", "")

            End If

            If InStr(ttmp, "Form4_Height=") > 0 Then ' 開始     Height

                Form4_Height = Replace(ttmp, "Form4_Height=", "")

            End If

            If InStr(ttmp, "Form4_Width=") > 0 Then ' 開始     Width

                Form4_Width = Replace(ttmp, "Form4_Width=", "")

            End If

        Loop

        sr.Close()

    End Sub

    ''' <summary>
    ''' Writes the four bounds as key=value lines in the form load_posi_Form parses. Output mode
    ''' replaces the previous file.
    ''' </summary>
    Private Sub save_posi_Form()

        Form4_Top = Me.Top
        Form4_Left = Me.Left
        Form4_Height = Me.Height
        Form4_Width = Me.Width

        Form4_disp_flag = 0

        fileName5 = strPath & "ini\Form4_posi.ini"

        FileOpen(fileNo5, fileName5, OpenMode.Output)

        PrintLine(fileNo5, "Form4_Top=" & Form4_Top)
        PrintLine(fileNo5, "Form4_Left=" & Form4_Left)
        PrintLine(fileNo5, "Form4_Height=" & Form4_Height)
        PrintLine(fileNo5, "Form4_Width=" & Form4_Width)

        FileClose(fileNo5)

    End Sub

    Private Sub disp_jpg_sub()

        With PictureBox1

            ' AutoSize makes the box take the image's own pixel size.
            .SizeMode = PictureBoxSizeMode.AutoSize

            ' Bitmap.FromFile keeps the file open until the image is disposed, which the closing
            ' handler does.
            .Image = System.Drawing.Bitmap.FromFile(disp_jpg_name.Replace("\", "/")) 'ver 19N

        End With

    End Sub

    Dim ret As Integer

    Dim frm As Form

    Private Sub Form4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Threading.Thread.Sleep(1000)

        Application.DoEvents()

        Call save_posi_Form()

        ' Disposing releases the displayed jpg file.
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = Nothing 'ver 19M
    End Sub

    Private Sub get_jpg_sub()

        ' Each list line is expected as number, call_..., relative page address. Only the line
        ' whose trimmed number equals DataGridView2_fp_str is processed, and a line with fewer
        ' than three fields raises an index error.
        fileName = strPath_htm_jpg & login_ID_ & "\jpg\Archive_all_jpg_url.txt"

        If File.Exists(fileName) = False Then

            PrintLine(fileNo30, "              fileName : " & fileName & "　無し")

            Exit Sub

        End If

        Using sr As New System.IO.StreamReader(fileName,
            System.Text.Encoding.Default)

            Do While sr.Peek() <> -1

                ttmp = sr.ReadLine()

                Dim ab As String() = Split(ttmp, ",")

                Dim ss0 As String = ab(1)

                Dim ks0() As String = {"_"}

                Dim kr0() As String = ss0.Split(ks0, StringSplitOptions.None)

                ' The call is the text before the first underscore of field 1.
                Dim call_j As String = kr0(0)

                tmp_set_rec = Trim(ab(0))

                If DataGridView2_fp_str = tmp_set_rec Then

                Else

                    ' Non-matching lines jump to next_line, which also skips the DoEvents at
                    ' non_execute.
                    GoTo next_line

                End If


                buf = ab(2)

                ' An address containing PaideQSLPage.cfm is skipped with no download.
                If InStr(buf, "PaideQSLPage.cfm") > 0 Then

                Else

                    ' Trace for QSODate=Y%2DM%2DD%2009%3A44%3A00%2E0&Band=40M&Mode=AM. Splitting
                    ' on %20 gives Y%2DM%2DD, which becomes Y_M_D, and
                    ' 09%3A44%3A00%2E0&Band=40M&Mode=AM. Splitting that on %3A gives 09, 44 and a
                    ' rest. Band= then &Mode= cut band 40M from the rest, and Mode= cuts mode AM.
                    ' A missing marker raises an index error.
                    Dim ks1() As String = {"QSODate="}

                    Dim ss1 As String = buf

                    Dim kr1() As String = ss1.Split(ks1, StringSplitOptions.None)

                    bbuf = kr1(1)

                    Dim ks2() As String = {"%20"}

                    Dim ss2 As String = bbuf

                    Dim kr2() As String = ss2.Split(ks2, StringSplitOptions.None)

                    bbuf0 = kr2(0)

                    bbuf0 = Replace(bbuf0, "%2D", "_")

                    bbuf1 = kr2(1)

                    Dim ks3() As String = {"%3A"}

                    Dim ss3 As String = bbuf1

                    Dim kr3() As String = ss3.Split(ks3, StringSplitOptions.None)

                    bbuf2 = kr3(0)
                    bbuf3 = kr3(1)
                    bbuf4 = kr3(2)

                    Dim ks4() As String = {"Band="}

                    Dim ss4 As String = bbuf4

                    Dim kr4() As String = ss4.Split(ks4, StringSplitOptions.None)

                    bbuf4 = kr4(1)

                    Dim ks5() As String = {"&Mode="}

                    Dim ss5 As String = bbuf4

                    Dim kr5() As String = ss5.Split(ks5, StringSplitOptions.None)

                    bbuf5 = kr5(0)

                    Dim ks6() As String = {"Mode="}

                    Dim ss6 As String = bbuf4

                    Dim kr6() As String = ss6.Split(ks6, StringSplitOptions.None)

                    bbuf6 = kr6(1)

                    ' 2020-03-01   UTL

                    ' 2020_03_01

                    ab(1) = Replace(ab(1), "/", "-")

                    ' Slashes in the call become hyphens so it can be part of a file name. The
                    ' same change on field 1 only affects the window title.
                    call_j = Replace(call_j, "/", "-")

                    ' With call C, this gives C_Y_M_D_0944_40M_AM, used for both the saved page
                    ' and the image file name.
                    Dim jpgKey As String = call_j & "_" & bbuf0 & "_" & bbuf2 & bbuf3 & "_" & bbuf5 & "_" & bbuf6

                    saveFileName = strPath_htm_jpg & login_ID_ & "\jpg\" & jpgKey & ".jpg"

                    ' An image already saved under this key ends the work on this line, with no
                    ' download and no display.
                    If File.Exists(saveFileName) = True Then

                        GoTo non_execute

                    End If

                    jpg_url = ab(2)

                    fileName2 = strPath_htm_jpg & login_ID_ & "\jpg\htm2\" & jpgKey

                    ' The relative address from field 2 is appended to the eQSL card path, and the
                    ' page is saved without an extension in htm2.
                    downLoadFile = "http://www.eqsl.cc/qslcard/" & jpg_url

                    ret = URLDownloadToFile(0, downLoadFile, fileName2, 0, 0)

                    ' A missing page file is logged and the line is abandoned.
                    If File.Exists(fileName2) = False Then

                        PrintLine(fileNo30, "              fileName2 : " & fileName2 & "　無し")

                        GoTo non_execute

                    End If

                    Dim sr2 As New System.IO.StreamReader(fileName2, System.Text.Encoding.Default)

                    ' URLDownloadToFile returns 0 (S_OK) on success. On any other code the page
                    ' file is opened and closed without being read.
                    If ret = 0 Then

                        Do While sr2.Peek() <> -1

                            tmp = sr2.ReadLine

                            tmp = Replace(tmp, """", "")

                            ' The image link comes from a page line containing /CFFileServlet/.
                            ' Quotes, the img tag text and spaces are removed, and the site root
                            ' is prefixed.
                            If InStr(tmp, "/CFFileServlet/") > 0 Then

                                tmp = Replace(tmp, "<img src=", "")
                                tmp = Replace(tmp, "alt= />", "")
                                tmp = Trim(tmp)

                                buf = "http://www.eqsl.cc" & tmp

                                buf = Replace(buf, " ", "")

                                saveFileName = strPath_htm_jpg & login_ID_ & "\jpg\" & jpgKey & ".jpg"

                                downLoadFile = buf

                                Ret2 = URLDownloadToFile(0, downLoadFile, saveFileName, 0, 0)

                                Application.DoEvents()

                                ' If this download fails, the scan goes on to later matching
                                ' lines; the first success ends it through Exit Do.
                                If Ret2 = 0 Then 'download  成功

                                    ' A copy is made when the name contains MFSK but not MFSK16 or
                                    ' (FT4), and set_mode_MFSK_flag is Yes. In the copy's name
                                    ' every MFSK is replaced by set_mode_MFSK_str, and an existing
                                    ' copy is overwritten.
                                    If InStr(saveFileName, "MFSK16") = 0 Then

                                        If InStr(saveFileName, "MFSK") > 0 Then

                                            If InStr(saveFileName, "(FT4)") = 0 Then

                                                If set_mode_MFSK_flag = "Yes" Then

                                                    buf2 = Replace(saveFileName, "MFSK", set_mode_MFSK_str)

                                                    SourceFile = saveFileName
                                                    DestinationFile = buf2

                                                    ' ファイルのコピー

                                                    File.Copy(SourceFile, DestinationFile, True)

                                                End If

                                            End If

                                        End If

                                    End If

                                    Me.Text = " " & ab(1) & ".jpg    Form4"


                                    disp_jpg_name = saveFileName

                                    Call disp_jpg_sub()

                                    'ＪＰＧ取得
                                    jpg_fp = Val(Trim(ab(0)))

                                    Form3.DataGridView2.Refresh()

                                    Exit Do

                                End If

                            End If

                            Application.DoEvents()

                        Loop

                    End If

                    ' Reached however the scan ends, so the page reader is closed before the next
                    ' list line.
                    sr2.Close()

                End If

non_execute:

                Application.DoEvents()

next_line:

            Loop

            sr.Close()

        End Using

    End Sub

End Class
