' Collects and tabulates amateur-radio QSO data for one login and month. Button1 reads an
' ADIF-style log and writes per-value counts of band, mode and date. Button2 and Button4 save eQSL
' inbox pages one day at a time into the htm folder, and Button3 and Button5 flatten those saved
' pages into a month text file of record lines. Button6 joins the month files listed in
' Archive_Selector.csv into an archive CSV and image URL lists. All steps share module-level state
' (strPath, login_ID_, set_yyyy, set_mm, set_dd, Ret, fp and the file numbers), so pages must be
' downloaded before they are converted, and converted before the CSV step reads them.
Imports System.IO

Public Class Form40

    Dim spp0 As String
    Dim spp2 As String
    ''' <summary>
    ''' Counts the QSLIDLine records seen in the current day page; make_yymm_html_to_txt_sub resets
    ''' it to 0 and shows it in Label4 as progress.
    ''' </summary>
    Dim spp3 As Integer
    Dim spp4 As Integer
    ''' <summary>
    ''' Holds the first comma field of the Archive_Selector.csv line being processed, which is the
    ''' stem of that month's text file.
    ''' </summary>
    Dim check_yymm As String

    ''' <summary>
    ''' Seeds the shared login and date that every button builds its paths and URLs from; set_dd is
    ''' overwritten later by the day loops in Button4 and Button5.
    ''' </summary>
    Private Sub Form40_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = ""

        login_ID_ = "sampleuser"
        set_yyyy = "2020"
        set_mm = "12"
        set_dd = "01"

    End Sub

    ''' <summary>
    ''' Pulls BAND, MODE and QSO_DATE values from each CALL line of 202012.adi into three raw files
    ''' and three list boxes. For each field it then writes the distinct values and a value = count
    ''' tally. The tallies reread the raw files, so those files must be closed after the read loop
    ''' before StreamReader opens them again.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Label1.Text = ""

        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox3.Items.Clear()


        ' The output files are opened before the input so every value can be written during a
        ' single pass; OpenMode.Output empties any earlier contents.
        fileName2 = strPath & "202012_band.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        fileName3 = strPath & "202012_mode.txt"
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        fileName4 = strPath & "202012_date.txt"
        FileOpen(fileNo4, fileName4, OpenMode.Output)


        fileName1 = strPath & "202012.adi"
        Dim sr As StreamReader = Nothing
        Try
            ' If the log cannot be opened, the three output files just opened are closed before
            ' the exception is rethrown, so their file numbers are not left in use.
            sr = New StreamReader(fileName1, System.Text.Encoding.Default)
        Catch
            FileClose(fileNo2, fileNo3, fileNo4)
            Throw
        End Try
        fp = 0
        fp6 = 0

        While sr.Peek() <> -1
            tmp = sr.ReadLine()

            ' Only lines carrying a CALL tag are parsed. This check ignores case through UCase,
            ' but the field tests below do not.
            If InStr(UCase(tmp), "<CALL") > 0 Then

                Dim tmp0 As String() = Split(tmp, "<")
                ' Splitting on '<' gives one segment per tag, and the last segment is left out.
                ' For '<CALL:1>X<BAND:3>20m<EOR>' the split gives '', 'CALL:1>X', 'BAND:3>20m' and
                ' 'EOR>'. UBound is 3, fp is 2, and the loop visits indexes 0 to 2.
                fp = UBound(tmp0) - 1

                For fp1 As Integer = 0 To fp
                    If InStr(tmp0(fp1), "BAND:") > 0 Then
                        ' The value is the text after '>' in the segment, so 'BAND:3>20m' splits
                        ' into 'BAND:3' and '20m'. The Replace on tmp1(0) only changes the length
                        ' part, which is not read afterwards.
                        Dim tmp1 As String() = Split(tmp0(fp1), ">")
                        tmp1(0) = Replace(tmp1(0), "BAND:", "")
                        tmp2 = tmp1(1)
                        ' The file keeps the value in upper case, as the list box does. The tally
                        ' below compares file lines with the list entries.
                        PrintLine(fileNo2, UCase(tmp1(1)))
                        ListBox1.Items.Add(UCase(tmp1(1)))

                    End If

                    ' Requiring MODE: at position 1 keeps a SUBMODE: segment, which also contains
                    ' MODE:, from being counted as a mode.
                    If InStr(tmp0(fp1), "MODE:") = 1 Then
                        Dim tmp1 As String() = Split(tmp0(fp1), ">")
                        tmp1(0) = Replace(tmp1(0), "MODE:", "")
                        tmp3 = tmp1(1)
                        ' The mode file gets the value as read, while the list box gets it in
                        ' upper case. The tally further down compares the file lines with the
                        ' distinct list values.
                        PrintLine(fileNo3, tmp1(1))

                        ListBox2.Items.Add(UCase(tmp1(1)))

                    End If

                    If InStr(tmp0(fp1), "QSO_DATE:") > 0 Then
                        Dim tmp1 As String() = Split(tmp0(fp1), ">")
                        tmp1(0) = Replace(tmp1(0), "QSO_DATE:8:D", "")
                        tmp4 = tmp1(1)
                        PrintLine(fileNo4, tmp1(1))

                        ListBox3.Items.Add(UCase(tmp1(1)))

                    End If


                Next

            End If

        End While
        sr.Close()

        FileClose(fileNo2)

        FileClose(fileNo3)

        FileClose(fileNo4)

        Dim tmpBand1(10) As String
        Dim tmpBand11 As Integer = 0
        Dim tmpBand22(30) As String
        Dim tmpBand33(30) As Integer

        ' New String(n) {} makes n + 1 elements, so the last slot stays Nothing. Distinct keeps
        ' first occurrences in order, and Nothing first appears at the end, so it becomes the last
        ' distinct element. The GetUpperBound(0) - 1 bound of the loop leaves it out. For 20M,
        ' 40M, 20M the array is 20M, 40M, 20M, Nothing; Distinct gives 20M, 40M, Nothing, and
        ' indexes 0 and 1 are written. An empty list yields no lines.
        tmpBand1 = New String(ListBox1.Items.Count) {}

        For i As Integer = 0 To ListBox1.Items.Count - 1
            tmpBand1(i) = Me.ListBox1.Items(i).ToString()
        Next i

        Dim tmpBand2() As String = (tmpBand1.Distinct()).ToArray()

        Using writer As StreamWriter = New StreamWriter(strPath & "band_kazu.txt", False, System.Text.Encoding.Default)

            For i As Integer = 0 To tmpBand2.GetUpperBound(0) - 1
                writer.WriteLine(tmpBand2(i))

                ' tmpBand22 collects the distinct values, with tmpBand11 as their count; its
                ' indexes run from 0 to 30. tmpBand33 holds the matching count at the same index.
                tmpBand22(tmpBand11) = tmpBand2(i)
                tmpBand11 = tmpBand11 + 1
            Next

        End Using

        fileName1 = strPath & "202012_band.txt"
        Dim sr1 As New StreamReader(fileName1, System.Text.Encoding.Default)
        fp = 0
        fp6 = 0

        ' Each raw line is compared with every distinct value, and the counter at the matching
        ' index is increased; because the entries are distinct, a line adds to at most one
        ' counter.
        While sr1.Peek() <> -1
            tmp = sr1.ReadLine()
            For k As Integer = 0 To tmpBand11 - 1
                If tmp = tmpBand22(k) Then
                    tmpBand33(k) = tmpBand33(k) + 1
                End If

            Next k

        End While

        sr1.Close()

        FileClose(fileNo2)

        ' Each line is written as value = count, for example 20M = 3, in the order the values
        ' first appeared in the log.
        Using writer As StreamWriter = New StreamWriter(strPath & "band_kazu_fp.txt", False, System.Text.Encoding.Default)

            For k As Integer = 0 To tmpBand11 - 1
                writer.WriteLine(tmpBand22(k) & " = " & tmpBand33(k).ToString)
            Next

        End Using


        ' The mode tally repeats the band steps with its own arrays: distinct ListBox2 values go
        ' to mode_kazu.txt, and counts taken from 202012_mode.txt go to mode_kazu_fp.txt.
        Dim sppb1(50) As String
        Dim sppb11 As Integer = 0
        Dim sppb22(50) As String
        Dim sppb33(50) As Integer

        sppb1 = New String(ListBox2.Items.Count) {}
        For k As Integer = 0 To ListBox2.Items.Count - 1
            sppb1(k) = Me.ListBox2.Items(k).ToString()
        Next k

        Dim sppb2() As String = (sppb1.Distinct()).ToArray()

        Using writer As StreamWriter = New StreamWriter(strPath & "mode_kazu.txt", False, System.Text.Encoding.Default)

            For k As Integer = 0 To sppb2.GetUpperBound(0) - 1
                writer.WriteLine(sppb2(k))

                sppb22(sppb11) = sppb2(k)
                sppb11 = sppb11 + 1
            Next

        End Using

        fileName1 = strPath & "202012_mode.txt"
        Dim sr2 As New StreamReader(fileName1, System.Text.Encoding.Default)
        fp = 0
        fp6 = 0

        While sr2.Peek() <> -1
            tmp = sr2.ReadLine()
            For k As Integer = 0 To sppb11 - 1
                If tmp = sppb22(k) Then
                    sppb33(k) = sppb33(k) + 1
                End If

            Next k

        End While

        sr2.Close()

        FileClose(fileNo2)

        Using writer As StreamWriter = New StreamWriter(strPath & "mode_kazu_fp.txt", False, System.Text.Encoding.Default)

            For k As Integer = 0 To sppb11 - 1
                writer.WriteLine(sppb22(k) & " = " & sppb33(k).ToString)
            Next

        End Using

        ' The date tally repeats the same steps for ListBox3 and 202012_date.txt, giving one count
        ' per distinct QSO_DATE value.
        Dim tmpDate1(10) As String
        Dim tmpDate11 As Integer = 0
        Dim tmpDate22(30) As String
        Dim tmpDate33(30) As Integer

        Dim tmpDate2() As String

        tmpDate1 = New String(ListBox3.Items.Count) {}
        For i As Integer = 0 To ListBox3.Items.Count - 1
            tmpDate1(i) = Me.ListBox3.Items(i).ToString()
        Next

        tmpDate2 = (tmpDate1.Distinct()).ToArray()

        Using writer As StreamWriter = New StreamWriter(strPath & "Date_kazu.txt", False, System.Text.Encoding.Default)

            For i As Integer = 0 To tmpDate2.GetUpperBound(0) - 1
                writer.WriteLine(tmpDate2(i))

                tmpDate22(tmpDate11) = tmpDate2(i)
                tmpDate11 = tmpDate11 + 1
            Next

        End Using

        fileName1 = strPath & "202012_date.txt"
        Dim sr3 As New StreamReader(fileName1, System.Text.Encoding.Default)
        fp = 0
        fp6 = 0

        While sr3.Peek() <> -1
            tmp = sr3.ReadLine()
            For k As Integer = 0 To tmpDate11 - 1
                If tmp = tmpDate22(k) Then
                    tmpDate33(k) = tmpDate33(k) + 1
                End If

            Next k

        End While

        sr3.Close()

        FileClose(fileNo2)

        Using writer As StreamWriter = New StreamWriter(strPath & "date_kazu_fp.txt", False, System.Text.Encoding.Default)

            For k As Integer = 0 To tmpDate11 - 1
                writer.WriteLine(tmpDate22(k) & " = " & tmpDate33(k).ToString)
            Next

        End Using

        Label1.Text = "終了"

    End Sub

    ''' <summary>
    ''' Downloads the inbox page for the single day in set_yyyy, set_mm and set_dd. A nonzero Ret
    ''' leaves Label1 showing the error code instead of the finished mark.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Label1.Text = ""

        get_set_yymm_html_sub()
        If Ret <> 0 Then
            Label1.Text = "Error " & Ret.ToString
            Return
        End If


        Label1.Text = "終了"

    End Sub

    ''' <summary>
    ''' Builds an eQSL inbox query whose low and high date limits are both the current day, written
    ''' as month%2Fday%2Fyear, where %2F is an encoded '/'. For 2020, 12 and 01 this gives
    ''' LimitDateLo=12%2F01%2F2020. The response is saved as htm\yyyy_mm_dd.htm under the login
    ''' folder, and the result code is left in Ret for the caller.
    ''' </summary>
    Private Sub get_set_yymm_html_sub()

        tmp1 = "https://www.eqsl.cc/QSLCard/InBox.cfm?Archive=1&Reject=0&SortOrder=1" &
           "&LimitCallsign=&"
        tmp2 = "LimitDateLo=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy
        tmp3 = "&LimitDateHi=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy &
            "&LimitBand=&LimitMode="
        fileName2 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_" & set_dd & ".htm"
        downLoadFile = tmp1 & tmp2 & tmp3

        '== メイン ==  

        Ret = URLDownloadToFile(0, _
                                downLoadFile, _
                                fileName2, _
                                0, 0)


        If Ret = 0 Then

        End If

        Return
    End Sub

    ''' <summary>
    ''' Converts only the day currently in set_dd and appends its record lines to the month file
    ''' yyyy_mm_0.txt. fileName13 is set first because the converter appends to whatever file it
    ''' names.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Label1.Text = ""
        fileName13 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_0.txt"
        make_yymm_html_to_txt_sub()
        Label1.Text = "終了"


        Return
    End Sub

    ''' <summary>
    ''' Downloads day pages starting at day 01 and continues through Button4_sub while each download
    ''' succeeds. Strings.Right("0" &amp; fp, 2) pads the day: fp 1 gives "01", and fp 12 gives
    ''' "012", trimmed to "12".
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        fp = 1
        set_dd = Strings.Right("0" & fp.ToString, 2)
        Label1.Text = set_mm & "/" & set_dd
        Label1.Refresh()

        tmp1 = "https://www.eqsl.cc/QSLCard/InBox.cfm?Archive=1&Reject=0&SortOrder=1" &
           "&LimitCallsign=&"
        tmp2 = "LimitDateLo=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy
        tmp3 = "&LimitDateHi=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy &
            "&LimitBand=&LimitMode="
        fileName2 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_" & set_dd & ".htm"
        downLoadFile = tmp1 & tmp2 & tmp3

        '== メイン ==  

        Ret = URLDownloadToFile(0, _
                                downLoadFile, _
                                fileName2, _
                                0, 0)


        ' Only a successful download advances fp and starts the chain, so the first failure stops
        ' all later days.
        If Ret = 0 Then
            fp = fp + 1

            Button4_sub()

        End If


        Return

    End Sub

    ''' <summary>
    ''' Recursive step of the day chain: each call downloads day fp and, on success, calls itself
    ''' with fp + 1. The fp &lt; 32 test ends the chain after day 31, so at most 30 nested calls are
    ''' made. Label1 is refreshed explicitly because the UI thread stays busy for the whole chain.
    ''' </summary>
    Private Sub Button4_sub()
        If fp < 32 Then
            set_dd = Strings.Right("0" & fp.ToString, 2)
            Label1.Text = set_mm & "/" & set_dd
            Label1.Refresh()

            tmp1 = "https://www.eqsl.cc/QSLCard/InBox.cfm?Archive=1&Reject=0&SortOrder=1" &
               "&LimitCallsign=&"
            tmp2 = "LimitDateLo=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy
            tmp3 = "&LimitDateHi=" & set_mm & "%2F" & set_dd & "%2F" & set_yyyy &
                "&LimitBand=&LimitMode="
            fileName2 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_" & set_dd & ".htm"
            downLoadFile = tmp1 & tmp2 & tmp3

            '== メイン ==  

            Ret = URLDownloadToFile(0, _
                                    downLoadFile, _
                                    fileName2, _
                                    0, 0)


            If Ret = 0 Then
                fp = fp + 1
                Button4_sub()

            End If

        End If


        Return

    End Sub

    ''' <summary>
    ''' Rebuilds the month file from scratch by deleting yyyy_mm_0.txt and then converting day pages
    ''' 01 to 31 in order, each one appending to that file. FileClose on fileNo13 runs first to free
    ''' that number, because the converter opens the month file with it.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Label1.Text = ""


        Dim fileName002 As String
        Dim file As System.IO.FileInfo

        fileName13 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_0.txt"
        FileClose(fileNo13)


        fileName002 = fileName13
        If System.IO.File.Exists(fileName13) = True Then

            file = New System.IO.FileInfo(fileName13)
            file.Delete()
        End If

        ' The loop declares its own fp, so the converter resetting the shared fp to 0 does not
        ' disturb the day count.
        For fp As Integer = 1 To 31
            set_dd = Strings.Right("0" & fp.ToString, 2)
            Label1.Text = set_mm & "/" & set_dd
            Label1.Refresh()

            make_yymm_html_to_txt_sub()

        Next

        Label1.Text = "終了"

    End Sub


    ''' <summary>
    ''' This turns one saved day page into record lines and appends them to fileName13. fileName13
    ''' must already name the month file; Button3_Click and Button5_Click set it.
    ''' </summary>
    Private Sub make_yymm_html_to_txt_sub()

        Dim tmpfp2 As Integer

        fileName11 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_" & set_dd & ".htm"


        If System.IO.File.Exists(fileName11) = False Then

        End If

        ' Read failures are swallowed, so a missing day page leaves TextBox1 empty. The empty text
        ' is still saved to .htm_0 below, which gives the later StreamReader a file to open.
        TextBox1.Clear()

        Try
            Using sr As New StreamReader(fileName11, System.Text.Encoding.Default)
                TextBox1.Text = sr.ReadToEnd
            End Using
        Catch ex As Exception

        End Try

        ' Quotes and all line breaks are removed first so the page becomes one line. Breaks are
        ' then added back only at the markers below, which puts one tag or cell text on each line
        ' for the parser.
        TextBox1.Text = Replace(TextBox1.Text, """", "")
        TextBox1.Text = Replace(TextBox1.Text, vbCr, "")
        TextBox1.Text = Replace(TextBox1.Text, vbLf, "")
        TextBox1.Text = Replace(TextBox1.Text, vbCrLf, "")

        ' For example, '<TD ALIGN=LEFT>20M</TD>' becomes '<TD ', a break, '20M' and another break,
        ' so the cell text stands on its own line.
        TextBox1.Text = Replace(TextBox1.Text, "ALIGN=LEFT>", vbCrLf)
        TextBox1.Text = Replace(TextBox1.Text, "ALIGN=RIGHT>", vbCrLf)
        TextBox1.Text = Replace(TextBox1.Text, "ALIGN=CENTER>", vbCrLf)
        TextBox1.Text = Replace(TextBox1.Text, "ALIGN=>", vbCrLf)
        TextBox1.Text = Replace(TextBox1.Text, "<INPUT TYPE=", vbCrLf & "<INPUT TYPE=")
        TextBox1.Text = Replace(TextBox1.Text, "<A HREF=", vbCrLf & "<A HREF=")

        TextBox1.Text = Replace(TextBox1.Text, "</TD>", vbCrLf)
        ' </A> is kept and a break is added after it, while <A HREF=, <INPUT TYPE= and <IMG SRC=
        ' get a break before them, so each link or input tag starts its own line.
        TextBox1.Text = Replace(TextBox1.Text, "</A>", "</A>" & vbCrLf)
        TextBox1.Text = Replace(TextBox1.Text, "<IMG SRC=", vbCrLf & "<IMG SRC=")

        ' The reshaped text is written to a .htm_0 file beside the page, then read back line by
        ' line below.
        fileName12 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_" & set_dd & ".htm_0"

        Try

            Using writer As StreamWriter = New StreamWriter(fileName12, False, System.Text.Encoding.Default)
                writer.Write(TextBox1.Text)
            End Using

        Catch ex As Exception

        End Try

        tmpfp2 = 0

        fileName12 = strPath & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_" & set_dd & ".htm_0"

        If System.IO.File.Exists(fileName12) = False Then

        End If


        Dim sr3 As New StreamReader(fileName12, System.Text.Encoding.Default)

        ' Parser state for one page: fp becomes 1 at the first QSLIDLine, so everything before the
        ' first record is ignored. QSLIDLine_fp counts records, and ag_str, rc_r_str and rc_c_str
        ' hold the current record's trailer until the next record or the end of the page.
        fp = 0
        fp1 = 0
        rc_flag = 0
        ag_flag = 0

        fp3 = 0
        QSLIDLine_fp = 0
        ag_str = "AG="
        rc_r_str = "RC_R="
        rc_c_str = "RC_C="

        ' Append mode lets each day's records build up in the month file; Button5 deletes that
        ' file before its day loop so a rerun does not repeat days.
        FileOpen(fileNo13, fileName13, OpenMode.Append)

        spp3 = 0

        While sr3.Peek() <> -1
            fp2 = 0
            tmp = sr3.ReadLine()
            tmp = Replace(tmp, """", "")
            tmp = Replace(tmp, vbTab, "")
            tmp = Trim(tmp)
            ' Commas become periods, so a ', ,' sequence in a line reaches the DisplayeQSL split
            ' below as '. .'.
            tmp = Replace(tmp, ",", ".")
            tmp = Replace(tmp, vbLf, "")

            ' A QSLIDLine input marks the start of a record. From the second record on, the
            ' previous record's three trailer lines are written first and reset to their empty
            ' forms, so each record is followed by its own AG, RC_R and RC_C lines.
            If InStr(tmp, "QSLIDLine") > 0 Then

                Label4.Text = spp0 & " : " & spp2 & "    ( " & spp3 & " / " & spp2 & " )"
                Label4.Refresh()

                spp3 = spp3 + 1
                fp = 1
                fp1 = 0

                If QSLIDLine_fp > 0 Then
                    PrintLine(fileNo13, ag_str)
                    PrintLine(fileNo13, rc_r_str)
                    PrintLine(fileNo13, rc_c_str)

                    ag_str = "AG="
                    rc_r_str = "RC_R="
                    rc_c_str = "RC_C="

                    fp3 = 0

                End If

                rc_flag = 0
                ag_flag = 0
                fp3 = fp3 + 1

                QSLIDLine_fp = QSLIDLine_fp + 1


            End If

            ' fp2 = 1 marks a line to drop. Markup-only lines matched here are skipped, and the
            ' AG, reject and confirm links only update the trailer instead of being written.
            If fp = 1 Then
                If InStr(tmp, "<STRONG>Note:</STRONG>") > 0 Then
                    fp2 = 1
                End If
                If InStr(tmp, "<TD CLASS=") > 0 Then
                    fp2 = 1
                End If
                If InStr(tmp, "<IMG SRC=") > 0 Then
                    fp2 = 1
                End If
                If InStr(tmp, "</TD>") > 0 Then
                    fp2 = 1
                End If
                If InStr(tmp, "</TR>") > 0 Then
                    fp2 = 1
                End If

                If InStr(tmp, "<TR>") > 0 Then
                    fp2 = 1
                End If

                If InStr(tmp, "<TD WIDTH=25>") > 0 Then
                    fp2 = 1
                End If

                ' </TABLE> after the first record ends the page: the loop exits, and the trailer
                ' for the last record is written after it.
                If InStr(tmp, "</TABLE>") > 0 Then

                    Exit While

                End If

                If InStr(tmp, "</form>") > 0 Then
                    fp2 = 1

                End If

                If InStr(tmp, "<P>") > 0 Then
                    fp2 = 1

                End If

                If InStr(tmp, "&nbsp;") > 0 Then
                    fp2 = 1
                End If

                If InStr(tmp, "<A HREF=Javascript:popupGraphic('DisplayAGCertificate.cfm") > 0 Then
                    Dim tmp0() As String
                    tmp0 = Split(tmp, ">")
                    buf = Replace(tmp0(1), "'", "")
                    buf = Replace(buf, "<A HREF=Javascript:popupGraphic('DisplayAGCertificate.cfm", "")
                    buf = Replace(buf, "</A", "")
                    tmp = "AG=" & buf

                    ' The AG link sets that trailer line to Y instead of the AG= default, and the
                    ' archive step accepts either form.
                    ag_str = "Y"
                    ag_flag = 1
                    fp2 = 1
                End If

                If InStr(tmp, "<A HREF=Javascript:popupGraphic('RejectQSO.cfm") > 0 Then
                    Dim tmp0() As String
                    tmp0 = Split(tmp, ",")
                    buf = Replace(tmp0(0), "'", "")
                    buf = Replace(buf, "<A HREF=Javascript:popupGraphic(", "")
                    tmp = buf
                    rc_flag = 1

                    ' The reject link and the confirm link each set their own trailer line, so one
                    ' record can carry both flags.
                    rc_r_str = "RC_R=Reject"
                    fp2 = 1
                End If

                If InStr(tmp, "<A HREF=Javascript:popupGraphic('ConfirmQSO.cfm") > 0 Then
                    Dim tmp0() As String
                    tmp0 = Split(tmp, ",")
                    buf = Replace(tmp0(0), "'", "")
                    buf = Replace(buf, "<A HREF=Javascript:popupGraphic(", "")

                    tmp = buf
                    rc_flag = 1

                    rc_c_str = "RC_C=Confirm"
                    fp2 = 1
                End If

                tmp = Replace(tmp, "</A>", "")

                ' Lines that are not blank and were not marked by the filters above are rewritten
                ' and written to the month file.
                If Trim(tmp) <> "" And fp2 = 0 Then
                    If InStr(tmp, "QSLIDLine") > 0 Then

                        ' The hidden input becomes name=value: '<INPUT TYPE=HIDDEN NAME=QSLIDLine
                        ' VALUE=123>' loses its prefix, ' VALUE' and '>', leaving 'QSLIDLine=123'.
                        tmp = Replace(tmp, "<INPUT TYPE=HIDDEN NAME=", "")
                        tmp = Replace(tmp, " VALUE", "")
                        tmp = Replace(tmp, ">", "")
                    End If

                    If InStr(tmp, "MaileQSL.cfm") > 0 Then
                        tmpfp2 = 1
                    End If

                    If InStr(tmp, "<A HREF=SendMail.cfm") > 0 Then
                        Dim tmp1() As String
                        ' The SendMail link is cut at each '=', and the fourth piece is kept
                        ' without its &SubjectLine suffix.
                        tmp1 = Split(tmp, "=")
                        tmp = Replace(tmp1(3), "&SubjectLine", "")
                    End If


                    If InStr(tmp, "<A HREF=Javascript:popupPrintPage(") > 0 Then

                        Dim tmp0() As String
                        tmp0 = Split(tmp, ",")
                        buf = Replace(tmp0(0), "'", "")
                        buf = Replace(buf, "<A HREF=Javascript:popupPrintPage(", "")
                        tmp = buf
                    End If

                    ' Lines starting with '(' are dropped. A DisplayeQSL.cfm?Callsign= line is cut
                    ' before its first '. .', and a line naming MaileQSL.cfm is not written.
                    If Strings.Left(tmp, 1) <> "(" Then
                        If InStr(tmp, "DisplayeQSL.cfm?Callsign=") > 0 Then
                            Dim strs0(0) As String
                            strs0(0) = ". ."

                            Dim strq As String = tmp
                            Dim strs1 As String() = strq.Split(strs0, System.StringSplitOptions.None)

                            PrintLine(fileNo13, strs1(0))
                        Else

                            If InStr(tmp, "MaileQSL.cfm") = 0 Then
                                PrintLine(fileNo13, tmp)
                            End If

                        End If


                        fp1 = fp1 + 1
                    End If

                    tmpfp2 = 0

                End If

            End If

            ' DoEvents lets the form repaint and handle input during long pages, since the day
            ' loops call this method many times in a row.
            Application.DoEvents()
        End While

        ' This writes the trailer for the last record. It is skipped when the page held no
        ' QSLIDLine, so an empty or unreadable day appends nothing.
        If QSLIDLine_fp > 0 Then
            PrintLine(fileNo13, ag_str)
            PrintLine(fileNo13, rc_r_str)
            PrintLine(fileNo13, rc_c_str)
        End If
        ' The month file is closed after each day so the next call can reopen it for append under
        ' the same file number.
        FileClose(fileNo13)

        sr3.Close()

        Label1.Text = "終了"

    End Sub

    ''' <summary>
    ''' Builds the archive CSV and image URL lists from the month files named in
    ''' Archive_Selector.csv; those month files are produced by the page conversion step.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        make_all_Archive_csv_sub()

    End Sub

    ''' <summary>
    ''' Opens four writers up front: the all-months CSV, two copies of the URL list, and a month CSV
    ''' named from set_yyyy and set_mm before the selector loop changes them. Every record goes to
    ''' all four with one running number, ffp2, so row numbers stay unique across months.
    ''' </summary>
    Private Sub make_all_Archive_csv_sub()

        fileName8 = strPath & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"

        Using sw1 As StreamWriter = New StreamWriter(fileName8, False, System.Text.Encoding.Default)


            fileName4 = strPath & login_ID_ & "\Archive\" & "Archive_Selector.csv"
            fileName2 = strPath & login_ID_ & "\jpg\" & "Archive_all_jpg_url.txt"


            fileName16 = strPath & login_ID_ & "\jpg\" & "Archive_tuika_jpg_url.txt"

            ' fileNo16 is closed first in case it is still open, then reopened in Output mode,
            ' which empties Archive_tuika_jpg_url.txt. It is closed again after the selector loop.
            FileClose(fileNo16)
            FileOpen(fileNo16, fileName16, OpenMode.Output)

            Using sw2 As StreamWriter = New StreamWriter(fileName2, False, System.Text.Encoding.Default)

                fileName9 = strPath & login_ID_ & "\Archive\PaideQSLPagecfm\" & set_yyyy & "_" & set_mm & "_1.txt"

                Using sw3 As StreamWriter = New StreamWriter(fileName9, False, System.Text.Encoding.Default)

                    fileName10 = strPath & login_ID_ & "\Archive\PaideQSLPagecfm\" & "Archive_all_jpg_url.txt"

                    Using sw4 As StreamWriter = New StreamWriter(fileName10, False, System.Text.Encoding.Default)


                        ' A missing selector file is noted in the file open on fileNo30.
                        If System.IO.File.Exists(fileName4) = False Then
                            PrintLine(fileNo30, "              fileName4 : " & fileName4 & "　無し")

                        End If

                        Using sr9 As New StreamReader(fileName4, System.Text.Encoding.Default)


                        ffp2 = 1


                        While sr9.Peek() <> -1

                            ttmp = sr9.ReadLine

                            ' Each selector line begins with the year and month: characters 1 to 4
                            ' give the year, and 6 to 7 give the month. The first comma field
                            ' names the month file <field>_0.txt in the htm folder, and the third
                            ' field only appears in the progress label.
                            set_yyyy = Strings.Left(ttmp, 4)
                            set_mm = Mid(ttmp, 6, 2)


                            Dim sel_strs0(0) As String
                            sel_strs0(0) = ","

                            Dim sel_strq As String = ttmp
                            Dim sel_strs1 As String() = sel_strq.Split(sel_strs0, System.StringSplitOptions.None)

                            fileName5 = strPath & login_ID_ & "\htm\" & sel_strs1(0) & "_0.txt"

                            check_yymm = sel_strs1(0)

                            Label4.Text = ffp2 & " / " & count_file_rec
                            Label4.Refresh()
                            Application.DoEvents()

                            Label4.Text = sel_strs1(0) & " : " & sel_strs1(2)
                            Label4.Refresh()
                            Application.DoEvents()

                            Dim tmppAG As String = ""
                            Dim tmppRC_R As String = ""
                            Dim tmppRC_C As String = ""

                            Dim QSLling As Integer = 0

                            ' A selector month with no month file adds no rows.
                            If System.IO.File.Exists(fileName5) = False Then

                            Else

                                Using sr10A As New StreamReader(fileName5, System.Text.Encoding.Default)

                                fp2 = 1
                                QSLling = 0

                                ' Records are read as a fixed block of lines: QSLIDLine, link
                                ' line, call, date<BR>time, band, mode, entity, RST<BR>remarks,
                                ' then the AG, RC_R and RC_C trailer. If the block were off by one
                                ' line, every later field would land in the wrong column.
                                While sr10A.Peek() <> -1

                                    ttmp1 = sr10A.ReadLine

                                    ttmp2 = sr10A.ReadLine


                                    If InStr(ttmp2, "DisplayeQSL.cfm") > 0 Then
                                        tmppAG = ttmp2
                                    End If

                                    If InStr(ttmp2, "PaideQSLPage.cfm") > 0 Then
                                        tmppRC_C = ttmp2
                                        QSLling = 1
                                    End If

                                    ttmp3 = sr10A.ReadLine
                                    ttmp4 = sr10A.ReadLine
                                    ttmp5 = sr10A.ReadLine
                                    ttmp6 = sr10A.ReadLine

                                    If InStr(ttmp4, "<BR>") > 0 Then
                                        If Mid(ttmp4, 6, 2) = "19" Then

                                        ElseIf Mid(ttmp4, 6, 2) = "20" Then

                                        End If
                                    End If

                                    If InStr(ttmp5, "<BR>") > 0 Then

                                        ttmp5 = Replace(ttmp5, "<BR>", "")
                                    End If

                                    If InStr(ttmp6, "<BR>") > 0 Then
                                        ttmp6 = Replace(ttmp6, "<BR>", "")
                                    End If


                                    If InStr(ttmp4, "MODE") > 0 Then
                                        ttmp4 = UCase(ttmp4)
                                        ttmp4 = Replace(ttmp4, "<BR>", "")

                                    End If

                                    If InStr(ttmp5, "MODE") > 0 Then
                                        ttmp5 = UCase(ttmp5)
                                        ttmp5 = Replace(ttmp5, "<BR>", "")

                                    End If

                                    If InStr(ttmp6, "MODE") > 0 Then
                                        ttmp6 = UCase(ttmp6)
                                        ttmp6 = Replace(ttmp6, "<BR>", "")
                                    End If


                                    ' For a satellite mode, the text before '(' is trimmed and
                                    ' joined again to the '(SAT...' part with a single space, so
                                    ' the next step sees one consistent shape.
                                    If InStr(ttmp6, "(SAT)") > 0 Then
                                        ttmp6 = Replace(ttmp6, vbTab, " ")

                                        Dim strs0(0) As String
                                        Dim strs1() As String
                                        Dim strq As String


                                        strs0(0) = "("

                                        strq = ttmp6

                                        strs1 = strq.Split(strs0, System.StringSplitOptions.None)

                                        strs1(0) = Trim(strs1(0))
                                        strs1(1) = "(" & Trim(strs1(1))

                                        ttmp6 = Trim(strs1(0) & " " & strs1(1))

                                    End If

                                    ' Spaces and ')' are removed, and the text is split at '('.
                                    ' For SSB, CW, RTTY, JT65 and FT8 the part before '(' is kept;
                                    ' for MFSK and PSK the part inside is kept. 'MFSK (FT4)'
                                    ' becomes 'MFSK(FT4', splits into MFSK and FT4, and leaves
                                    ' FT4. 'SSB (SAT)' leaves SSB.
                                    If InStr(ttmp6, "(") > 0 Then

                                        For i2 As Integer = 0 To 5

                                            ttmp6 = Replace(ttmp6, " ", "")

                                        Next
                                        ttmp6 = Replace(ttmp6, ")", "")

                                        Dim strs0(0) As String
                                        strs0(0) = "("

                                        Dim strq As String = ttmp6
                                        Dim strs1() As String = strq.Split(strs0, System.StringSplitOptions.None)

                                        Dim strs1_sp1 As Integer = 0
                                        Dim strs1_sp2 As Integer = 0

                                        If strs1(0) = "SSB" Then strs1_sp1 = 1
                                        If strs1(0) = "CW" Then strs1_sp1 = 1
                                        If strs1(0) = "RTTY" Then strs1_sp1 = 1
                                        If strs1(0) = "JT65" Then strs1_sp1 = 1
                                        If strs1(0) = "FT8" Then strs1_sp1 = 1

                                        If strs1(0) = "MFSK" Then strs1_sp2 = 1

                                        If strs1(0) = "PSK" Then strs1_sp2 = 1


                                        If strs1_sp1 = 1 Then ttmp6 = Trim(strs1(0))

                                        If strs1_sp2 = 1 Then ttmp6 = Trim(strs1(1))

                                    End If


                                    ttmp7 = sr10A.ReadLine

                                    ttmp8 = sr10A.ReadLine
                                    ttmp9 = sr10A.ReadLine

                                    ' When the line after RST is neither Y nor AG=, it is taken as
                                    ' more remarks. It is joined to ttmp8 with a space, and the AG
                                    ' trailer is read from the next line, so the block grows by
                                    ' one line.
                                    If ttmp9 <> "Y" And ttmp9 <> "AG=" Then
                                        tmp8 = ttmp9
                                        ttmp8 = ttmp8 & " " & tmp8
                                        ttmp9 = sr10A.ReadLine
                                    End If

                                    ttmp10 = sr10A.ReadLine


                                    ttmp11 = sr10A.ReadLine


                                    Dim flg As Integer

                                    If InStr(ttmp4, "<BR>") > 0 Then
                                        Dim strs0() As String
                                        strs0 = Split(ttmp4, "<BR>")

                                        yymmdd = strs0(0)
                                        hhmm = strs0(1)
                                    Else
                                        flg = 1
                                    End If

                                    If InStr(ttmp8, "<BR>") > 0 Then

                                        Dim strs0() As String
                                        strs0 = Split(ttmp8, "<BR>")

                                        RST = strs0(0)
                                        ' Commas in the remarks become periods so the remarks stay
                                        ' in one CSV column.
                                        Rmks = Replace(strs0(1), ",", ".")
                                    Else
                                        RST = ttmp8
                                        Rmks = ""
                                    End If

                                    ' AG becomes Y for a record with the AG link and is empty
                                    ' otherwise; RC becomes ? only for a rejected record.
                                    AG = Replace(ttmp9, "AG=", "")


                                    If ttmp10 = "RC_R=Reject" Then
                                        RC = "?"
                                    Else
                                        RC = ""
                                    End If


                                    ' %2F and %2D are the URL encodings of '/' and '-', restored
                                    ' so portable calls read normally.
                                    HisCall = UCase(ttmp3)
                                    HisCall = Replace(HisCall, "%2F", "/")
                                    HisCall = Replace(HisCall, "%2D", "-")

                                    Band = UCase(ttmp5)
                                    Mode = UCase(ttmp6)

                                    If InStr(Mode, "(") > 0 Then

                                        Dim strs1() As String = Split(Mode, "(")


                                        Mode = strs1(0)

                                        Mode = Trim(Mode)
                                    End If


                                    If InStr(UCase(ttmp6), "(SAT") > 0 Then

                                        Mode = Replace(Mode, "MODE", "")
                                        Mode = Replace(Mode, "J", "")
                                        Mode = Replace(Mode, "<BR>", "")
                                    End If

                                    Entity = ttmp7

                                    ' The running number is right-aligned in six characters, so
                                    ' ffp2 = 7 gives five spaces and then 7. The columns that
                                    ' follow are call, date, time, band, mode, entity, RST,
                                    ' remarks, AG and RC, then ! for a PaideQSLPage link or an
                                    ' empty field.
                                    ttmp12 = Strings.Right("      " & ffp2, 6) & ","
                                    ttmp12 = ttmp12 & HisCall & "," & yymmdd & "," & hhmm & "," & Band & "," & Mode & ","

                                    If InStr(ttmp2, "PaideQSLPage.cfm") > 0 Then
                                        ttmp12 = ttmp12 & Entity & "," & RST & "," & Rmks & "," & AG & "," & RC & ",!,"
                                    Else
                                        ttmp12 = ttmp12 & Entity & "," & RST & "," & Rmks & "," & AG & "," & RC & ",,"
                                    End If

                                    sw1.WriteLine(ttmp12)

                                    sw3.WriteLine(ttmp12)

                                    ' After the CSV row is written, Mode and Band are trimmed
                                    ' further for the URL key only: a (SAT) suffix and any text
                                    ' from MODE onward are cut, and MFSK is renamed FT4.
                                    If InStr(Mode, "(SAT)") > 0 Then

                                        Dim strs0(0) As String
                                        strs0(0) = "("
                                        Dim strq As String = Mode
                                        Dim strs1() As String = strq.Split(strs0, System.StringSplitOptions.None)

                                        Mode = Trim(strs1(0))

                                    End If

                                    Mode = Trim(Mode)

                                    If Mode = "MFSK" Then Mode = "FT4"

                                    If InStr(Band, "MODE") > 0 Then
                                        Dim strs0(0) As String
                                        strs0(0) = "MODE"
                                        Dim strq As String = Band
                                        Dim strs1() As String = strq.Split(strs0, System.StringSplitOptions.None)

                                        Band = Trim(strs1(0))
                                    End If

                                    Band = Trim(Band)

                                    ' The key joins the call, the date, the time without colons,
                                    ' the band and the mode with underscores; a time of 12:34
                                    ' becomes 1234.
                                    hhmm = Replace(hhmm, ":", "")
                                    ttmp13 = Strings.Right("      " & ffp2, 6) & ","
                                    ttmp13 = ttmp13 & HisCall & "_" & yymmdd & "_" & hhmm & "_" & Band & "_" & Mode & ","


                                    ' The URL column takes the link line itself for PaideQSLPage
                                    ' and other links. For a MaileQSL.cfm link it takes tmppRC_R,
                                    ' which keeps its empty start value in this method.
                                    If InStr(ttmp2, "PaideQSLPage.cfm") > 0 Then
                                        ttmp13 = ttmp13 & tmppRC_C
                                    ElseIf InStr(ttmp2, "MaileQSL.cfm") > 0 Then
                                        ttmp13 = ttmp13 & tmppRC_R
                                    Else
                                        ttmp13 = ttmp13 & ttmp2
                                    End If


                                    sw2.WriteLine(ttmp13)
                                    sw4.WriteLine(ttmp13)

                                    ffp2 = ffp2 + 1

                                    Application.DoEvents()

                                End While
                                sr10A.Close()
                                End Using

                            End If


                            Application.DoEvents()

                        End While

                        sr9.Close()
                        End Using

                        FileClose(fileNo16)


                    End Using
                End Using
            End Using
        End Using

        ' The flag records that the archive CSV now exists. fileNo5 is closed only when
        ' new_add_Archive_Selector_csv_flag is 1.
        mycall_Archive_csv_File_Exists_flag = 1

        If new_add_Archive_Selector_csv_flag = 1 Then
            FileClose(fileNo5)
        End If

        Label1.Text = "CSV 作成終了"
        Label1.ForeColor = Color.Blue
        Label1.Refresh()

        Application.DoEvents()


    End Sub

End Class
