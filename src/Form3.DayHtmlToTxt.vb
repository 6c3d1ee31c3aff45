' Converts one day's saved HTML page into a line-based text file in two passes. The first pass
' loads the .htm file into TextBox1, flattens it to a single line, then inserts breaks around
' table cells, inputs, links and images so each element sits on its own line, and saves the result
' as a .htm_0 file. The second pass reads the .htm_0 line by line and writes a _0.txt file. In
' that file each record opens with the value from a QSLIDLine line, continues with its kept text
' lines, and ends with three flag lines. Form-level fields (path, login ID, set_yyyy, set_mm,
' set_bp) must be set before the call, and the log file fileNo30 must be open.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Private Sub make_yyyymmdd_html_to_txt_sub_2()


        Dim A() As String

        PrintLine(fileNo30, "       Private Sub make_yyyymmdd_html_to_txt_sub() : " + set_yyyy + "_" + set_mm)

        ' set_bp is padded to two digits, so 7 gives "07" and 12 stays "12", making names such as
        ' yyyy_mm_07.htm.
        set_dd = Microsoft.VisualBasic.Right("0" + set_bp.ToString(), 2)

        Try
            fileName11 = strPath_htm_jpg + login_ID_ + "\htm\" + set_yyyy + "_" + set_mm + "_" + set_dd + ".htm"

            ' A missing file is only logged. The read below then fails inside the empty Catch,
            ' TextBox1 stays empty, and empty .htm_0 and _0.txt files are still written.
            If Not System.IO.File.Exists(fileName11) Then
                PrintLine(fileNo30, "              fileName11 : " + fileName11 + "　無し")
            End If

            TextBox1.Clear()
            Try
                Using sr = New System.IO.StreamReader( _
                fileName11, System.Text.Encoding.Default)
                    '内容をすべて読み込む
                    TextBox1.Text = sr.ReadToEnd()
                End Using
            Catch ex As Exception
            End Try

            ' Quotes and every CR and LF are removed first so the page becomes one line; only the
            ' breaks inserted below split it again.
            TextBox1.Text = Replace(TextBox1.Text, Chr(34), "")
            TextBox1.Text = Replace(TextBox1.Text, vbCr, "")
            TextBox1.Text = Replace(TextBox1.Text, vbLf, "")
            TextBox1.Text = Replace(TextBox1.Text, vbCrLf, "")
            ' A cell opening that ends in an ALIGN attribute becomes a break, so `<TD
            ' ALIGN=LEFT>abc</TD>` turns into `<TD `, then `abc`, then an empty line.
            TextBox1.Text = Replace(TextBox1.Text, "ALIGN=LEFT>", vbCrLf)
            TextBox1.Text = Replace(TextBox1.Text, "ALIGN=RIGHT>", vbCrLf)
            TextBox1.Text = Replace(TextBox1.Text, "ALIGN=CENTER>", vbCrLf)
            TextBox1.Text = Replace(TextBox1.Text, "ALIGN=>", vbCrLf)

            ' These markers get a break before them (after, for </A>) so each input, link and
            ' image starts its own line for the second pass.
            TextBox1.Text = Replace(TextBox1.Text, "<INPUT TYPE=", vbCrLf + "<INPUT TYPE=")
            TextBox1.Text = Replace(TextBox1.Text, "<A HREF=", vbCrLf + "<A HREF=")
            TextBox1.Text = Replace(TextBox1.Text, "</TD>", vbCrLf)
            TextBox1.Text = Replace(TextBox1.Text, "</A>", "</A>" + vbCrLf)
            TextBox1.Text = Replace(TextBox1.Text, "<IMG SRC=", vbCrLf + "<IMG SRC=")

            fileName12 = strPath_htm_jpg + login_ID_ + "\htm\" + set_yyyy + "_" + set_mm + "_" + set_dd + ".htm_0"
            PrintLine(fileNo30, "           System.IO.StreamWriter(fileName12) : " + fileName12)
            ' The intermediate file is overwritten each run, in the system default encoding used
            ' for all reads and writes here.
            Using sw = New System.IO.StreamWriter( _
            fileName12, False, System.Text.Encoding.Default)
                sw.Write(TextBox1.Text)
            End Using

            Dim sp As Integer
            sp = 0
            fileName12 = strPath_htm_jpg + login_ID_ + "\htm\" + set_yyyy + "_" + set_mm + "_" + set_dd + ".htm_0"

            If Not System.IO.File.Exists(fileName12) Then
                PrintLine(fileNo30, "              fileName12 : " + fileName12 + "　無し")
            End If

            Using sr1 As StreamReader = New System.IO.StreamReader( _
        fileName12, System.Text.Encoding.Default)

            fileName13 = Replace(fileName12, ".htm_0", "_0.txt")
            PrintLine(fileNo30, "             System.IO.StreamWriter(fileName13) : " + fileName13)
            Using sw = New System.IO.StreamWriter( _
        fileName13, False, System.Text.Encoding.Default)

                ' Per-file state is reset here. fp turns 1 at the first QSLIDLine line, so every
                ' line before it is ignored. QSLIDLine_fp counts records, and the three strings
                ' hold the default flag lines for the current record.
                fp = 0
                fp1 = 0
                rc_flag = 0
                ag_flag = 0
                fp3 = 0
                QSLIDLine_fp = 0
                ag_str = "AG="
                rc_r_str = "RC_R="
                rc_c_str = "RC_C="

                spp3 = 0
                While sr1.Peek() <> -1
                    fp2 = 0
                    tmp = sr1.ReadLine()
                    ' Each line loses quotes and tabs, is trimmed, and has its commas turned into
                    ' periods before any test below.
                    tmp = Replace(tmp, Chr(34), "")
                    tmp = Replace(tmp, vbTab, "")

                    tmp = Trim(tmp)
                    tmp = Replace(tmp, ",", ".")
                    tmp = Replace(tmp, vbLf, "")
                    ' A QSLIDLine line starts a new record: the progress label advances. If an
                    ' earlier record exists, its three flag lines are written and reset first, so
                    ' they always follow that record's content.
                    If InStr(tmp, "QSLIDLine") > 0 Then


                        Label4.Text = spp0 + " : " + spp2 + "    ( " + CStr(spp3) + " / " + spp2 + " )"
                        Label4.Refresh()
                        spp3 = spp3 + 1
                        fp = 1
                        fp1 = 0
                        If QSLIDLine_fp > 0 Then
                            sw.WriteLine(ag_str)
                            sw.WriteLine(rc_r_str)
                            sw.WriteLine(rc_c_str)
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
                    If fp = 1 Then
                        'ここで、除外タグ類を除去するはず
                        If InStr(tmp, "<STRONG>Note:</STRONG>") > 0 Then : fp2 = 1
                        End If
                        If InStr(tmp, "<TD CLASS=") > 0 Then : fp2 = 1
                        End If
                        If InStr(tmp, "<IMG SRC=") > 0 Then : fp2 = 1
                        End If
                        If InStr(tmp, "</TD>") > 0 Then : fp2 = 1
                        End If
                        If InStr(tmp, "</TR>") > 0 Then : fp2 = 1
                        End If
                        If InStr(tmp, "<TR>") > 0 Then : fp2 = 1
                        End If
                        If InStr(tmp, "<TD WIDTH=25>") > 0 Then : fp2 = 1
                        End If

                        ' The first </TABLE> after a record has started ends the whole scan. The
                        ' last record's flags are still written after the loop.
                        If InStr(tmp, "</TABLE>") > 0 Then
                            Exit While
                        End If

                        If InStr(tmp, "</form>") > 0 Then : fp2 = 1
                        End If
                        If InStr(tmp, "<P>") > 0 Then : fp2 = 1
                        End If
                        If InStr(tmp, "&nbsp;") > 0 Then : fp2 = 1
                        End If


                        ' Splitting on ">" takes the text between the first and second ">", e.g.
                        ' `...cfm?x')>Yes</A` gives "Yes". Only ag_str changes, to "Y", and the
                        ' built line is not written. A line with no ">" raises an exception, which
                        ' the outer Catch handles.
                        If InStr(tmp, "<A HREF=Javascript:popupGraphic('DisplayAGCertificate.cfm") > 0 Then


                            A = Split(tmp, ">")

                            buf = A(1)
                            buf = Replace(buf, "'", "")
                            buf = Replace(buf, "<A HREF=Javascript:popupGraphic('DisplayAGCertificate.cfm", "")
                            buf = Replace(buf, "</A", "")
                            tmp = "AG=" + buf
                            ag_str = "Y" : ag_flag = 1
                            fp2 = 1
                        End If

                        ' Reject and Confirm links only set their flag strings; the trimmed link
                        ' text in tmp is never written because fp2 is 1.
                        If InStr(tmp, "<A HREF=Javascript:popupGraphic('RejectQSO.cfm") > 0 Then


                            A = Split(tmp, ",")

                            buf = A(0)
                            buf = Replace(buf, "'", "")
                            buf = Replace(buf, "<A HREF=Javascript:popupGraphic(", "")
                            tmp = buf
                            rc_flag = 1 : rc_r_str = "RC_R=Reject"
                            fp2 = 1
                        End If
                        If InStr(tmp, "<A HREF=Javascript:popupGraphic('ConfirmQSO.cfm") > 0 Then


                            A = Split(tmp, ",")

                            buf = A(0)
                            buf = Replace(buf, "'", "")
                            buf = Replace(buf, "<A HREF=Javascript:popupGraphic(", "")
                            tmp = buf
                            rc_flag = 1 : rc_c_str = "RC_C=Confirm"
                            fp2 = 1
                        End If

                        ' mail_fp and adif_fp are cleared for every line, so the skip decisions
                        ' below depend only on the current line.
                        mail_fp = 0

                        adif_fp = 0
                        tmp = Replace(tmp, "</A>", "")
                        fp4 = fp2
                        ' The hidden input is reduced to its name and value: `<INPUT TYPE=HIDDEN
                        ' NAME=QSLIDLine VALUE=123>` becomes `QSLIDLine=123`. Any text from a
                        ' following "<" onward is dropped before the line is written.
                        If InStr(tmp, "QSLIDLine") > 0 Then


                            tmp = Replace(tmp, "<INPUT TYPE=HIDDEN NAME=", "")
                            tmp = Replace(tmp, " VALUE", "")
                            tmp = Replace(tmp, ">", "")

                            tmp1 = tmp

                            Dim strData As String = tmp
                            Dim sep(0) As String
                            sep(0) = "<"
                            Dim strAfter As String() = strData.Split(sep, StringSplitOptions.None)

                            tmp = Trim(strAfter(0))


                            buf2 = tmp
                            sw.WriteLine(tmp)
                        End If

                        ' Only non-empty lines not marked as layout reach the content rules.
                        If Trim(tmp) <> "" And fp2 = 0 Then
                            If InStr(tmp, "MaileQSL.cfm") > 0 Then
                                sp = 1
                            End If
                            ' With `<A HREF=SendMail.cfm`, the fourth "="-separated piece is kept
                            ' without "&SubjectLine". A line with fewer than three "=" raises an
                            ' exception, which the outer Catch handles.
                            If InStr(tmp, "<A HREF=SendMail.cfm") > 0 Then
                                A = Split(tmp, "=")
                                tmp = Replace(A(3), "&SubjectLine", "")
                            End If
                            ' A print-page link keeps only its first argument, with its single
                            ' quotes and the call prefix removed.
                            If InStr(tmp, "<A HREF=Javascript:popupPrintPage(") > 0 Then
                                A = Split(tmp, ",")
                                buf = A(0)
                                buf = Replace(buf, "'", "")
                                buf = Replace(buf, "<A HREF=Javascript:popupPrintPage(", "")
                                tmp = buf
                            End If
                            ' Lines containing <BR>ADIF or <BR>Manual, lines with the card
                            ' printing alert, and lines starting with "(" are all left out of the
                            ' text file.
                            If InStr(tmp, "<BR>ADIF") > 0 Then
                                adif_fp = 1
                            End If
                            If InStr(tmp, "<BR>Manual") > 0 Then
                                adif_fp = 1
                            End If

                            If InStr(tmp, "Javascript:alert('Card Printing/Mailing") > 0 Then
                                mail_fp = 1
                            End If
                            If mail_fp = 0 And adif_fp = 0 Then
                                If Microsoft.VisualBasic.Left(tmp, 1) <> "(" Then
                                    ' For a DisplayeQSL.cfm link, only the part before the first
                                    ' ". ." is written. A ", ," in the source also matches here,
                                    ' since commas were turned into periods.
                                    If InStr(tmp, "DisplayeQSL.cfm?Callsign=") > 0 Then

                                        Dim sep2(0) As String
                                        sep2(0) = ". ."
                                        Dim strData2 As String = tmp
                                        Dim strAfter2 As String() = strData2.Split(sep2, StringSplitOptions.None)

                                        sw.WriteLine(strAfter2(0))
                                    Else
                                        ' Lines mentioning MaileQSL.cfm are never written.
                                        If InStr(tmp, "MaileQSL.cfm") = 0 Then

                                            sw.WriteLine(tmp)
                                        End If
                                    End If
                                    ' fp1 counts content lines written since the current record
                                    ' began.
                                    fp1 = fp1 + 1
                                End If
                                sp = 0
                            End If
                        End If
                    End If
                    ' DoEvents lets the form process messages during a long scan.
                    Application.DoEvents()
                End While

                ' The last record's flags; a day with no record writes nothing.
                If QSLIDLine_fp > 0 Then
                    sw.WriteLine(ag_str)
                    sw.WriteLine(rc_r_str)
                    sw.WriteLine(rc_c_str)
                End If

                sr1.Close()

            End Using
            End Using

        Catch ex As Exception
            ' Any exception from either pass is logged and shown, and then the whole application
            ' exits.
            PrintLine(fileNo30, "Form3.vb_make_yymm_html_to_txt_sub_2()" + vbCrLf + ex.Message)
            MessageBox.Show("Form3.vb_make_yymm_html_to_txt_sub_2()" + vbCrLf + ex.Message)

            Windows.Forms.Application.Exit()
        End Try
    End Sub

End Class
