' Converts one month's saved HTML page into a line-based text file of records. The page is loaded
' into TextBox1, flattened to a single line, and re-split so that each table cell, link, hidden
' input and image sits on its own line. That text is saved as an intermediate ".htm_0" file and
' read back line by line. Lines are filtered into "_0.txt": each QSLIDLine value starts a record,
' followed by the record's kept text lines and its AG, RC_R and RC_C status lines. The file names,
' counters and flags are class-level fields shared with the rest of Form3, and this routine resets
' them before use.
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Private Sub make_yymm_html_to_txt_sub()

        ' Writes to the log file opened elsewhere under file number fileNo30; the tag names the
        ' year and month being converted.
        PrintLine(fileNo30, "       Private Sub make_yymm_html_to_txt_sub() : " & set_yyyy & "_" & set_mm)
        Try
            fileName11 = strPath_htm_jpg & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & ".htm"

            ' A missing page is only logged here. The reader below then throws, the empty Catch
            ' swallows it, and TextBox1 stays empty, so both output files are written empty.
            If Not System.IO.File.Exists(fileName11) Then PrintLine(fileNo30, "              fileName11 : " & fileName11 & "　無し")

            TextBox1.Clear()
            Dim tmp_NO As Integer
            Try
                ' Encoding.Default reads with the system code page, and both files below are
                ' written with the same encoding.
                Using sr As New System.IO.StreamReader(fileName11, System.Text.Encoding.Default)

                    TextBox1.Text = sr.ReadToEnd()
                End Using
            Catch ex As Exception
            End Try

            ' Quotes are removed so that attributes read unquoted, which is the form every later
            ' search pattern (ALIGN=LEFT>, <A HREF=, ...) expects.
            TextBox1.Text = Replace(TextBox1.Text, """", "")

            ' Removing every CR and LF joins the whole page into one line. The replacements that
            ' follow then insert breaks only at chosen tag boundaries.
            TextBox1.Text = Replace(TextBox1.Text, vbCr, "")
            TextBox1.Text = Replace(TextBox1.Text, vbLf, "")

            TextBox1.Text = Replace(TextBox1.Text, vbCrLf, "")

            ' The closing ">" of an aligned cell becomes a line break, so the cell's content
            ' starts a new line.
            TextBox1.Text = Replace(TextBox1.Text, "ALIGN=LEFT>", vbCrLf)
            TextBox1.Text = Replace(TextBox1.Text, "ALIGN=RIGHT>", vbCrLf)
            TextBox1.Text = Replace(TextBox1.Text, "ALIGN=CENTER>", vbCrLf)


            TextBox1.Text = Replace(TextBox1.Text, "ALIGN=>", vbCrLf)

            ' Inputs, links and images are pushed onto their own lines so each can be recognised
            ' by its prefix in the loop below.
            TextBox1.Text = Replace(TextBox1.Text, "<INPUT TYPE=", vbCrLf & "<INPUT TYPE=")

            TextBox1.Text = Replace(TextBox1.Text, "<A HREF=", vbCrLf & "<A HREF=")
            TextBox1.Text = Replace(TextBox1.Text, "</TD>", vbCrLf)
            TextBox1.Text = Replace(TextBox1.Text, "</A>", "</A>" & vbCrLf)
            TextBox1.Text = Replace(TextBox1.Text, "<IMG SRC=", vbCrLf & "<IMG SRC=")
            ' Holds the re-split text on disk so it can be read back with ReadLine.
            fileName12 = strPath_htm_jpg & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & ".htm_0"
            PrintLine(fileNo30, "           System.IO.StreamWriter(fileName12) : " & fileName12)
            Using sw0 As New System.IO.StreamWriter(fileName12, False, System.Text.Encoding.Default)
                sw0.Write(TextBox1.Text)
            End Using

            tmp_NO = 0
            fileName12 = strPath_htm_jpg & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & ".htm_0"
            If Not System.IO.File.Exists(fileName12) Then PrintLine(fileNo30, "              fileName12 : " & fileName12 & "　無し")
            Using sr2 As New System.IO.StreamReader(fileName12, System.Text.Encoding.Default)
                ' Derives the output name, for example <yyyy>_<mm>.htm_0 becomes <yyyy>_<mm>_0.txt
                ' in the same folder.
                fileName13 = Replace(fileName12, ".htm_0", "_0.txt")
                PrintLine(fileNo30, "             System.IO.StreamWriter(fileName13) : " & fileName13)
                Using sw2 As New System.IO.StreamWriter(fileName13, False, System.Text.Encoding.Default)
                    ' These fields are class-level and keep values from earlier runs, so they are
                    ' reset before each conversion.
                    fp = 0 : fp1 = 0 : rc_flag = 0 : ag_flag = 0 : fp3 = 0 : QSLIDLine_fp = 0
                    ag_str = "AG="
                    rc_r_str = "RC_R="
                    rc_c_str = "RC_C="
                    spp3 = 0
                    Do Until sr2.Peek() = -1
                        fp2 = 0
                        tmp = sr2.ReadLine
                        tmp = Replace(tmp, """", "")
                        tmp = Replace(tmp, Chr(9), "")
                        tmp = Trim(tmp)
                        ' Commas turn into periods on every line, so the "," splits below find at
                        ' most the one piece Str(0).
                        tmp = Replace(tmp, ",", ".")
                        tmp = Replace(tmp, vbLf, "")

                        If InStr(tmp, "QSLIDLine") > 0 Then

                            ' spp0 and spp2 are set elsewhere; spp3 counts records seen so far and
                            ' drives the progress text.
                            Label4.Text = spp0 & " : " & spp2 & "    ( " & spp3 & " / " & spp2 & " )"

                            Label4.Refresh()
                            spp3 = spp3 + 1

                            fp = 1
                            fp1 = 0
                            If QSLIDLine_fp > 0 Then
                                sw2.WriteLine(ag_str)
                                sw2.WriteLine(rc_r_str)
                                sw2.WriteLine(rc_c_str)
                                ag_str = "AG="
                                rc_r_str = "RC_R="
                                rc_c_str = "RC_C="
                                fp3 = 0
                            End If
                            rc_flag = 0 : ag_flag = 0
                            fp3 = fp3 + 1
                            tmp2 = tmp
                            QSLIDLine_fp = QSLIDLine_fp + 1
                        End If

                        ' Nothing is written and </TABLE> is not checked until the first QSLIDLine
                        ' sets fp.
                        If fp = 1 Then

                            ' fp2 = 1 marks a markup-only line that must not be copied to the
                            ' output.
                            If InStr(tmp, "<STRONG>Note: </STRONG>") > 0 Then fp2 = 1
                            If InStr(tmp, "<TD CLASS=") > 0 Then fp2 = 1

                            If InStr(tmp, "<IMG SRC=") > 0 Then fp2 = 1
                            If InStr(tmp, "</TD>") > 0 Then fp2 = 1
                            If InStr(tmp, "</TR>") > 0 Then fp2 = 1
                            If InStr(tmp, "<TR>") > 0 Then fp2 = 1

                            If InStr(tmp, "<TD WIDTH=25>") > 0 Then fp2 = 1

                            ' After the first record, the end of the table stops the whole scan;
                            ' the remaining status lines are then written after the loop.
                            If InStr(tmp, "</TABLE>") > 0 Then Exit Do
                            If InStr(tmp, "</form>") > 0 Then fp2 = 1

                            If InStr(tmp, "<P>") > 0 Then fp2 = 1
                            If InStr(tmp, "&nbsp;") > 0 Then fp2 = 1

                            ' The certificate link sets ag_str to "Y", but the line itself is
                            ' suppressed by fp2.
                            If InStr(tmp, "<A HREF=Javascript:popupGraphic('DisplayAGCertificate.cfm") > 0 Then
                                Dim Str As String() = Split(tmp, ">")
                                buf = Replace(Str(1), "'", "")
                                buf = Replace(buf, "<A HREF=Javascript:popupGraphic('DisplayAGCertificate.cfm", "")
                                buf = Replace(buf, "</A", "")
                                tmp = "AG=" & buf
                                ag_str = "Y"
                                ag_flag = 1
                                fp2 = 1
                            End If


                            ' Reject and Confirm links only set the record's RC_R or RC_C status;
                            ' the link line itself is suppressed.
                            If InStr(tmp, "<A HREF=Javascript:popupGraphic('RejectQSO.cfm") > 0 Then

                                Dim Str As String() = Split(tmp, ",")
                                buf = Replace(Str(0), "'", "")
                                buf = Replace(buf, "<A HREF=Javascript:popupGraphic(", "")
                                tmp = buf
                                rc_flag = 1
                                rc_r_str = "RC_R=Reject"
                                fp2 = 1
                            End If

                            If InStr(tmp, "<A HREF=Javascript:popupGraphic('ConfirmQSO.cfm") > 0 Then

                                Dim Str As String() = Split(tmp, ",")
                                buf = Replace(Str(0), "'", "")
                                buf = Replace(buf, "<A HREF=Javascript:popupGraphic(", "")
                                tmp = buf
                                rc_flag = 1
                                rc_c_str = "RC_C=Confirm"
                                fp2 = 1
                            End If

                            mail_fp = 0 : adif_fp = 0 : lotw_fp = 0
                            If InStr(tmp, "<BR>ADIF") > 0 Then mail_fp = 1

                            If InStr(tmp, "<BR>LOTW") > 0 Then lotw_fp = 1
                            If InStr(tmp, "<BR><STRONG>LOTW</STRONG>") > 0 Then lotw_fp = 1

                            tmp = Replace(tmp, "</A>", "")

                            fp4 = fp2

                            ' Worked example: <INPUT TYPE=HIDDEN NAME=QSLIDLine VALUE=12345> loses
                            ' its quotes, prefix, " VALUE" and ">" and becomes QSLIDLine=12345.
                            ' Text before any later "<" is written as the record's first line.
                            If InStr(tmp, "QSLIDLine") > 0 Then
                                tmp = Replace(tmp, "<INPUT TYPE=HIDDEN NAME=", "")
                                tmp = Replace(tmp, " VALUE", "")
                                tmp = Replace(tmp, ">", "")
                                tmp1 = tmp
                                Dim Str As String() = tmp.Split(New String() {"<"}, StringSplitOptions.None)
                                tmp = Trim(Str(0))
                                buf2 = tmp
                                sw2.WriteLine(tmp)
                                fp2 = 1
                            End If

                            ' Only non-blank lines that no marker flagged reach the output branch.
                            If Trim(tmp) <> "" And fp2 = 0 Then

                                If InStr(tmp, "MaileQSL.cfm") > 0 Then tmp_NO = 1
                                ' Keeps the fourth "="-separated piece. If the link has fewer than
                                ' three "=", indexing Str(3) throws, and the outer Catch ends the
                                ' application.
                                If InStr(tmp, "<A HREF=SendMail.cfm") > 0 Then
                                    Dim Str As String() = Split(tmp, "=")
                                    tmp = Replace(Str(3), "&SubjectLine", "")
                                End If

                                ' Reduces a print-page link to its first piece, with quotes and
                                ' the javascript wrapper removed.
                                If InStr(tmp, "<A HREF=Javascript:popupPrintPage(") > 0 Then

                                    Dim Str As String() = Split(tmp, ",")
                                    buf = Replace(Str(0), "'", "")
                                    buf = Replace(buf, "<A HREF=Javascript:popupPrintPage(", "")
                                    tmp = buf
                                End If

                                If InStr(tmp, "<BR>ADIF") > 0 Then adif_fp = 1
                                If InStr(tmp, "<BR>Manual") > 0 Then adif_fp = 1
                                If InStr(tmp, "<BR>LOTW") > 0 Then lotw_fp = 1
                                If InStr(tmp, "<BR><STRONG>LOTW</STRONG>") > 0 Then lotw_fp = 1

                                ' An ADIF, Manual or mail marker overrides LOTW, so such a line is
                                ' dropped whatever its LOTW text.
                                If adif_fp = 1 Or mail_fp = 1 Then lotw_fp = 0

                                If InStr(tmp, "Javascript:alert('Card Printing/Mailing") > 0 Then mail_fp = 1
                                If mail_fp = 0 And adif_fp = 0 And lotw_fp = 0 Then
                                    ' Lines starting with "(" are dropped and are not counted in
                                    ' fp1, the per-record count of written lines.
                                    If Strings.Left(tmp, 1) = "(" Then
                                    Else
                                        If InStr(tmp, "DisplayeQSL.cfm?Callsign=") > 0 Then
                                            ' Only the text before the first ". ." is kept from an
                                            ' eQSL display line.
                                            Dim Str As String() = tmp.Split(New String() {". ."}, StringSplitOptions.None)
                                            sw2.WriteLine(Str(0))
                                        Else
                                            ' Mail-card links are counted but never written.
                                            If InStr(tmp, "MaileQSL.cfm") = 0 Then sw2.WriteLine(tmp)
                                        End If

                                        fp1 = fp1 + 1
                                    End If
                                    tmp_NO = 0
                                End If
                            End If
                        End If

                        ' Lets the form repaint Label4 and handle input during long pages.
                        Application.DoEvents()
                    Loop
                    ' The last card's flags are written after the loop, including after the
                    ' </TABLE> exit. A page with no cards writes nothing.
                    If QSLIDLine_fp > 0 Then
                        sw2.WriteLine(ag_str)
                        sw2.WriteLine(rc_r_str)
                        sw2.WriteLine(rc_c_str)
                    End If
                    sr2.Close()
                End Using
            End Using

        Catch ex As Exception
            ' Any unexpected error is logged and shown, then the application is asked to exit.
            ' Exit Sub returns at once, because Application.Exit does not stop the thread itself.
            PrintLine(fileNo30, "Form3.vb_make_yymm_html_to_txt_sub()" & vbCrLf & ex.Message)
            MessageBox.Show("Form3.vb_make_yymm_html_to_txt_sub()" & vbCrLf & ex.Message)
            Application.Exit()
            Exit Sub
        End Try
    End Sub


End Class
