''' <summary>
''' These tests drive the upload screen (Form15) through Form1's UpLoad menu against a local server
''' helper that accepts the JA1TEST account. WithForm15 prepares a program folder holding a written
''' ADIF, then runs the UI. Inside the run, handlers are queued with WhenShown before the menu
''' click, so they act when each form appears: pick the call, open the file, split it, run the
''' test's own steps and go Back. After the UI ends, the server's sent log is handed back so each
''' test can compare it with the split files left in the folder.
''' </summary>
Public Class UploadTest
    ''' <summary>
    ''' From Form1's ＵｐＬｏａｄ: log in, open the ADIF, split it, then use(f15); returns the program
    ''' folder. sent receives the server's sent log.
    ''' </summary>
    Private Shared Function WithForm15(ByVal adif As String, ByVal use As Action(Of Form15), ByRef sent As String) As String
        Dim dir As String = NewFolder()
        Register(dir, "JA1TEST", Path.Combine(dir, "Hamlog.hdb"))
        Dim adi As String = Path.Combine(dir, "mylog.adi")
        ' The ADIF lengths count Shift_JIS bytes, so each kana or kanji counts 2: ありがとう is 5
        ' characters and QSLMSG:10, and 太郎 is NAME:4.
        File.WriteAllText(adi, adif, Text.Encoding.UTF8)
        Dim texts As New List(Of String)
        ' Only the JA1TEST account with password secret is given; the second list is empty.
        Using server As New EqslServerHelper({"JA1TEST:secret"}, {})
            ' Every WhenShown below is registered before Form1's menu click, so each handler is in
            ' place when its form appears.
            Ui.Run(dir, Sub()
                            AnswerMessageBoxes(DialogResult.OK, texts)
                            WhenShown(Of Form15)(Sub(f15)
                                                     f15.ComboBox1.SelectedIndex = 0
                                                     f15.Button2.PerformClick()
                                                     ' Button5 is clicked only after Button2's work has
                                                     ' enabled it.
                                                     WaitFor(Function() f15.Button5.Enabled)
                                                     ' ２．ADIFを開く: the file is chosen in the open dialog.
                                                     WhenShown(Of Form)(Sub(dialog)
                                                                            ' The type test keeps only controls whose exact type
                                                                            ' is ComboBox, leaving out derived types; the last
                                                                            ' of these takes the file path.
                                                                            dialog.Controls.OfType(Of ComboBox).Last(Function(c) c.GetType Is GetType(ComboBox)).Text = adi
                                                                            dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                                                        End Sub)
                                                     f15.Button5.PerformClick()
                                                     f15.Button6.PerformClick()
                                                     use(f15)
                                                     ' Going Back after use(f15) returns control to
                                                     ' Form1, whose Exit menu is clicked next.
                                                     f15.BackToolStripMenuItem.PerformClick()
                                                 End Sub)
                            Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                            f1.Show()
                            f1.UpLoadToolStripMenuItem.PerformClick()
                            f1.ExitToolStripMenuItem.PerformClick()
                        End Sub)
            Dim log As String = Path.Combine(server.Data, "JA1TEST", "sent.adi")
            ' If the server never wrote a sent log, sent becomes an empty string, so the
            ' DoesNotContain checks still run instead of failing on a missing file.
            sent = If(File.Exists(log), File.ReadAllText(log), "")
        End Using
        Return dir
    End Function

    Private Const Header As String = "ADIF export <EOH>" & vbCrLf

    <Fact>
    Public Sub SplitsTheAdifAndUploadsTheRecordsWithoutJapanese()
        Dim sent As String = Nothing
        Dim dir As String = WithForm15(Header &
            "<CALL:4>W1AW <QSO_DATE:8>20230806 <TIME_ON:4>0610 <BAND:3>20M <MODE:3>FT8 <RST_SENT:3>-10 <EOR>" & vbCrLf &
            "<CALL:6>DL1ABC <QSO_DATE:8>20230901 <TIME_ON:4>0331 <BAND:3>15M <MODE:3>FT8 <RST_SENT:3>-05 <NAME:4>太郎 <QSLMSG:10>ありがとう <EOR>" & vbCrLf &
            "<CALL:6>JA2XYZ <QSO_DATE:8>20230902 <TIME_ON:4>1115 <BAND:3>40M <MODE:3>SSB <RST_SENT:2>59 <QSLMSG:10>ありがとう <EOR>" & vbCrLf,
            Sub(f15)
                f15.Button3.PerformClick()
                f15.Button4.PerformClick()
                f15.Button8.PerformClick()
                ' The steps end only when the browser page contains Result, so the server's log is
                ' complete before the UI closes.
                WaitFor(Function() f15.WebBrowser1.DocumentText.Contains("Result"))
            End Sub, sent)
        ' ADIF lengths count Shift_JIS bytes, as HAMLOG writes them. The DX record with Japanese goes to
        ' the upload without its QSLMSG, also with Japanese before it; the JA one to Log Entry.
        Dim nashi As String = File.ReadAllText(Path.Combine(dir, "JA1TEST", "nashi", "mylog_nashi.adi"))
        Assert.Contains("<CALL:4>W1AW", nashi)
        ' DL1ABC keeps NAME:4 太郎 and is followed by a space; the next line checks that its QSLMSG
        ' and ありがとう are gone.
        Assert.Contains("<CALL:6>DL1ABC <QSO_DATE:8>20230901 <TIME_ON:4>0331 <BAND:3>15M <MODE:3>FT8 <RST_SENT:3>-05 <NAME:4>太郎 ", nashi)
        Assert.DoesNotContain("QSLMSG", nashi)
        Assert.DoesNotContain("ありがとう", nashi)
        Assert.DoesNotContain("JA2XYZ", nashi)
        ' The CSV row is reformatted from the ADIF record: 20230902 becomes 2023Sep02, 1115
        ' becomes 11:15 and 40M becomes 40m.
        Assert.Equal({"JA2XYZ,2023Sep02,11:15,40m,SSB,59,ありがとう"}, File.ReadAllLines(Path.Combine(dir, "JA1TEST", "ari", "mylog_ari.csv")))
        Assert.Contains("<CALL:4>W1AW <QSO_DATE:8>20230806", sent)
        Assert.Contains("<CALL:6>DL1ABC", sent)
        Assert.DoesNotContain("JA2XYZ", sent)
    End Sub

    <Fact>
    Public Sub LogEntrySubmitsEachJapaneseRecord()
        Dim sent As String = Nothing
        Dim checks As New List(Of String)
        ' This starts True, so the Assert.False check fails if the closing step is never reached.
        Dim enabledAfterAll As Boolean = True
        ' A lower-case end of header; a mode the Log Entry page does not offer.
        WithForm15("ADIF export <eoh>" & vbCrLf &
            "<CALL:6>JA2XYZ <QSO_DATE:8>20230902 <TIME_ON:4>1115 <BAND:4>70CM <MODE:2>FM <RST_SENT:2>59 <QSLMSG:10>ありがとう <EOR>" & vbCrLf &
            "<CALL:6>JA4BBB <QSO_DATE:8>20231001 <TIME_ON:4>0800 <BAND:3>2M <MODE:4>C4FM <RST_SENT:2>59 <QSLMSG:10>ありがとう <EOR>" & vbCrLf &
            "<CALL:6>JA3AAA <QSO_DATE:8>20231015 <TIME_ON:4>0945 <BAND:3>20M <MODE:4>MFSK <SUBMODE:3>FT4 <RST_SENT:3>-12 <QSLMSG:5>また! <EOR>" & vbCrLf,
            Sub(f15)
                ' ５－１．Log Entry: the page loads at once and DocumentCompleted follows in the queue.
                Dim openLogEntry = Sub()
                                       f15.Button7.PerformClick()
                                       Dim loaded As Boolean = False
                                       ' BeginInvoke queues behind the pending DocumentCompleted,
                                       ' so loaded turns True only after that handler has run.
                                       f15.BeginInvoke(New Action(Sub() loaded = True))
                                       WaitFor(Function() loaded)
                                   End Sub
                f15.CheckBox1.Checked = True
                For n As Integer = 1 To 3
                    openLogEntry()
                    f15.Button12.PerformClick()
                    ' Each pass waits for either the Ｎ Ｇ check label or a page that contains
                    ' entered.
                    WaitFor(Function() f15.Label16.Text.Contains("Ｎ Ｇ") OrElse f15.WebBrowser1.DocumentText.Contains("entered"))
                    checks.Add(f15.Label16.Text)
                Next
                ' Log Entry opened again once every record is typed leaves 次のデータを転送 off.
                openLogEntry()
                enabledAfterAll = f15.Button12.Enabled
            End Sub, sent)
        ' JA4BBB (2M, C4FM) fails the check while 70CM FM and 20M MFSK pass.
        Assert.Equal({"確 認 Ｏ Ｋ", "確 認 Ｎ Ｇ", "確 認 Ｏ Ｋ"}, checks)
        Assert.False(enabledAfterAll)
        Assert.Contains("<CALL:6>JA2XYZ <QSO_DATE:8>20230902 <TIME_ON:4>1115 <BAND:4>70CM <MODE:2>FM <RST_SENT:2>59", sent)
        Assert.DoesNotContain("JA4BBB", sent)
        ' The SUBMODE FT4 takes the place of MODE MFSK, so the length becomes MODE:3.
        Assert.Contains("<CALL:6>JA3AAA <QSO_DATE:8>20231015 <TIME_ON:4>0945 <BAND:3>20M <MODE:3>FT4 <RST_SENT:3>-12", sent)
    End Sub
End Class
