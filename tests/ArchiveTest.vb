Public Class ArchiveTest
    ''' <summary>
    ''' These are three inbox records in the server helper's "CALL,yyyyMMdd,HHmm,BAND,MODE" form:
    ''' two in August 2023 and one in September. That is why the first run is expected to give a
    ''' three-line archive and an August selector line counting 2.
    ''' </summary>
    Private Shared ReadOnly FirstQsos As String() = {"W1AW,20230806,0610,20M,FT8", "K1ABC,20230807,1240,40M,FT8", "DL1ABC,20230901,0331,15M,FT8"}

    ''' <summary>
    ''' Logs in from Form1, opens Archive の処理 (Form21, then Form3), lets Form3 finish its start,
    ''' runs use on it and leaves with 戻る. Message boxes are answered Yes; their texts go to texts.
    ''' </summary>
    Friend Shared Sub WithForm3(ByVal dir As String, ByVal texts As List(Of String), ByVal use As Action(Of Form3))
        Ui.Run(dir, Sub()
                        AnswerMessageBoxes(DialogResult.Yes, texts)
                        Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                        f1.Show()
                        f1.ComboBox1.SelectedIndex = 0
                        f1.Button3.PerformClick()
                        ' Button1 is clicked only near the end, so the wait makes sure it has
                        ' become enabled after the Button3 login before anything depends on it.
                        WaitFor(Function() f1.Button1.Enabled)
                        ' Both handlers are registered before Button1 is clicked below, so they
                        ' are in place whenever the forms appear. Form21 is closed as soon as it
                        ' shows, so the flow goes on to Form3.
                        WhenShown(Of Form21)(Sub(f21) f21.Close())
                        WhenShown(Of Form3)(Sub(f3)
                                                ' use runs only after the HTML menu item is enabled,
                                                ' which is the sign taken here that Form3 has
                                                ' finished its start.
                                                WaitFor(Function() f3.HTMLToolStripMenuItem.Enabled)
                                                use(f3)
                                                f3.BackToolStripMenuItem.PerformClick()
                                            End Sub)
                        f1.Button1.PerformClick()
                        f1.ExitToolStripMenuItem.PerformClick()

                    End Sub)
    End Sub

    ''' <summary>
    ''' The path is fixed to the JA1TEST account that every test registers. File.ReadAllLines throws
    ''' if the archive was never written, so a missing archive fails the test here.
    ''' </summary>
    Friend Shared Function ArchiveRows(ByVal dir As String) As String()
        Return File.ReadAllLines(Path.Combine(dir, "JA1TEST", "Archive", "JA1TEST_Archive.csv"))
    End Function

    <Fact>
    Public Sub FirstRunDownloadsEveryMonthIntoTheArchive()
        Dim dir As String = NewFolder()
        Register(dir, "JA1TEST", Path.Combine(dir, "Hamlog.hdb"))
        Dim texts As New List(Of String)
        Dim rows As Integer
        ' EQSL_URL points at this server only inside the Using block; Dispose stops the server and
        ' clears the variable again.
        Using New EqslServerHelper({"JA1TEST:secret"}, FirstQsos)
            WithForm3(dir, texts, Sub(f3)
                                      ' The first-run question comes from a timer after the start.
                                      WaitFor(Function() texts.Count > 0 AndAlso f3.Enabled AndAlso f3.DataGridView2.Rows.Count > 1)
                                      ' The row count is taken inside the callback, while Form3 is
                                      ' still open, because the form is left with 戻る right after
                                      ' use returns.
                                      rows = f3.DataGridView2.Rows.Count
                                  End Sub)
        End Using
        Assert.Contains(texts, Function(t) t.Contains("初期処理が必要です"))
        Dim archive = ArchiveRows(dir)
        Assert.Equal(3, archive.Length)
        ' The single September record is expected to carry No 1, right-aligned in six characters.
        Assert.Contains("     1,DL1ABC,2023-09-01,03:31,15M,FT8,Japan,-10,,Y,, ,", archive)
        Assert.Contains(archive, Function(l) l.Contains(",W1AW,2023-08-06,06:10,20M,FT8,"))
        Assert.Contains("2023_08,2,2", File.ReadAllLines(Path.Combine(dir, "JA1TEST", "Archive", "Archive_Selector.csv")))
        Assert.True(rows >= 3)
    End Sub

    <Fact>
    Public Sub AMonthAddedOnTheServerIsFoundAndFetched()
        Dim dir As String = NewFolder()
        Register(dir, "JA1TEST", Path.Combine(dir, "Hamlog.hdb"))
        Dim texts As New List(Of String)
        Dim added As String = Nothing
        Dim painted As Color() = Nothing
        Dim newMonth As Color
        Using server As New EqslServerHelper({"JA1TEST:secret"}, FirstQsos)
            ' The first pass builds the initial archive from FirstQsos, so the second pass has
            ' something to compare the server against.
            WithForm3(dir, texts, Sub(f3) WaitFor(Function() texts.Count > 0 AndAlso f3.Enabled AndAlso f3.DataGridView2.Rows.Count > 1))
            ' An October QSO is appended on the server between the two sessions, so the second
            ' opening has exactly one new month to find.
            server.SetInbox(FirstQsos.Concat({"VK2AAA,20231015,0945,20M,CW"}))
            WithForm3(dir, texts, Sub(f3)
                                      added = f3.Label7.Text
                                      newMonth = f3.DataGridView1.Item(0, 0).Style.BackColor
                                      f3.OnlyAddhtmGetToolStripMenuItem1.PerformClick()
                                      ' Both colours are read after the fetch: grid row 0 should
                                      ' stay unpainted and row 1, which holds the added record,
                                      ' should be yellow.
                                      painted = {f3.DataGridView2.Item(1, 0).Style.BackColor, f3.DataGridView2.Item(1, 1).Style.BackColor}
                                  End Sub)
        End Using
        Assert.Equal("追 加 あ り", added)
        ' The new month is the newest, row 0 of the month list.
        Assert.Equal(Color.Yellow, newMonth)
        Assert.Contains(texts, Function(t) t.Contains("Archive Selector に追加があります"))
        Dim archive = ArchiveRows(dir)
        Assert.Equal(4, archive.Length)
        Assert.Contains("     1,VK2AAA,2023-10-15,09:45,20M,CW,Japan,-10,,Y,, ,", archive)
        ' The added record No 1 is painted on its own grid row, below the header-text row 0.
        Assert.NotEqual(Color.Yellow, painted(0))
        Assert.Equal(Color.Yellow, painted(1))
        ' 戻る backs the Archive folder up.
        Assert.True(File.Exists(Path.Combine(dir, "JA1TEST", "Archive_backup", "JA1TEST_Archive.csv")))
        Assert.Contains("2023_10,0,1", File.ReadAllLines(Path.Combine(dir, "JA1TEST", "Archive", "new_add_Archive_Selector.csv")))
    End Sub
    <Fact>
    Public Sub AMonthOverTwoThousandIsFetchedDayByDay()
        Dim dir As String = NewFolder()
        Register(dir, "JA1TEST", Path.Combine(dir, "Hamlog.hdb"))
        ' 2001 cards in August on days 1, 3, 5 ... 19 (the even days are empty), one in September.
        Dim qsos As New List(Of String)
        For n As Integer = 0 To 2000
            ' The day is 1 + 2 × (n mod 10), giving the odd days 1 to 19, and the time is hours
            ' n\10\60 with minutes n\10 mod 60. For n = 2000 that is day 01 at 03:20, and for n =
            ' 1999 it is day 19 at 03:19, which are the two lines checked at the end. August holds
            ' 2001 cards in all.
            qsos.Add("K" & n & "AB,202308" & (1 + 2 * (n Mod 10)).ToString("00") & "," & (n \ 10 \ 60).ToString("00") & (n \ 10 Mod 60).ToString("00") & ",20M,FT8")
        Next
        qsos.Add("DL1ABC,20230901,0331,15M,FT8")
        Dim texts As New List(Of String)
        Using New EqslServerHelper({"JA1TEST:secret"}, qsos)
            WithForm3(dir, texts, Sub(f3) WaitFor(Function() texts.Count > 0 AndAlso f3.Enabled AndAlso f3.DataGridView2.Rows.Count > 1))
        End Using
        ' When a month is over the limit, the test expects per-day htm files such as 2023_08_19
        ' and no file for the whole month.
        Assert.True(File.Exists(Path.Combine(dir, "JA1TEST", "htm", "2023_08_19.htm")))
        Assert.False(File.Exists(Path.Combine(dir, "JA1TEST", "htm", "2023_08.htm")))
        Dim archive = ArchiveRows(dir)
        ' 2001 August records plus the September one give 2002 lines.
        Assert.Equal(2002, archive.Length)
        Assert.Contains(archive, Function(l) l.EndsWith(",K2000AB,2023-08-01,03:20,20M,FT8,Japan,-10,,Y,, ,"))
        Assert.Contains(archive, Function(l) l.EndsWith(",K1999AB,2023-08-19,03:19,20M,FT8,Japan,-10,,Y,, ,"))
    End Sub
End Class
