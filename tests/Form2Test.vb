''' <summary>
''' Exercises Form2, opened from Form1's Button5, on a small hdb log and an archive for the same
''' account. The first test walks one session through matching, the hdb update, the update list, the
''' Match NG check with a note added in Form13, and the QSL received mark table in Form60. It then
''' reopens Form2 to see that new_add_Archive.csv is gone, and its asserts read the files each step
''' left. The second test checks that a CFM search scrolls the grid to its single hit at the bottom
''' of 40 rows.
''' </summary>
Public Class Form2Test
    ''' <summary>
    ''' These are three tab-separated hdb records. Each frequency lies in the band its archive entry
    ''' gives (14.074 in 20M, 7.074 in 40M), and the calls and modes agree too. Only the times
    ''' therefore set W1AW apart as the one expected match.
    ''' </summary>
    Private Const Log As String =
        "W1AW	23/08/06	15:10J	599	599	14.074	FT8	291	FN31	J -	Hiram	CT				K" & vbLf &
        "K1ABC	23/08/07	21:00J	-10	-12	7.074	FT8	291	FN42	J -	Bob	MA				K" & vbLf &
        "K2XYZ	23/08/08	12:00U	-10	-12	14.074	FT8	291	FN20	J -	Joe	NJ				K" & vbLf

    <Fact>
    Public Sub MatchUpdatesTheLogWithinTheToleranceAndListsTheOthersAsNG()
        Dim dir As String = NewFolder()
        Dim hdb As String = Path.Combine(dir, "Hamlog.hdb")
        File.WriteAllText(hdb, Log)
        File.WriteAllText(Path.Combine(dir, "Hamlog.mst"), "")
        Register(dir, "JA1TEST", hdb)
        Directory.CreateDirectory(Path.Combine(dir, "JA1TEST", "Archive"))
        Dim archive As String() = {
            "     1,W1AW,2023-08-06,06:10,20M,FT8,United States,-10,,Y,,,",
            "     2,K1ABC,2023-08-07,12:40,40M,FT8,United States,-10,,Y,,,",
            "     3,K2XYZ,2023-08-08,10:15,20M,FT8,United States,-10,,Y,,,"}
        File.WriteAllLines(Path.Combine(dir, "JA1TEST", "Archive", "JA1TEST_Archive.csv"), archive)
        ' The three records were just added: Form2 offers new_add_Archive.csv.
        File.WriteAllLines(Path.Combine(dir, "JA1TEST", "Archive", "new_add_Archive.csv"), archive)
        File.WriteAllLines(Path.Combine(dir, "JA1TEST", "Archive", "Archive_Selector.csv"), {"2023_08,3,3"})
        ' The mark table is a header plus one row. After the update, W1AW's tenth hdb field is
        ' expected to go from "J -" to "J E" as this row maps -, while the unmatched K1ABC keeps
        ' "J -".
        File.WriteAllLines(Path.Combine(dir, "QSL_Rcvd_Mark.csv"), {"Old,CFM,New", "-,CFM,E"})
        Dim texts As New List(Of String)
        Dim updateRows As Integer = -1
        Dim noteInFront As Boolean
        Dim markShown As String = Nothing
        Ui.Run(dir, Sub()
                        AnswerMessageBoxes(DialogResult.Yes, texts)
                        ' The handler is registered before Form1 is shown and Button5 clicked, so
                        ' it is in place when Form2 appears. All of Form2's steps then run inside
                        ' it.
                        WhenShown(Of Form2)(Sub(f2)
                                                f2.Button12.PerformClick()
                                                f2.Button14.PerformClick()
                                                f2.Button8.PerformClick()
                                                ' hdb 更新 moved need_update_hdb2.csv away: Form14 shows an empty list.
                                                WhenShown(Of Form14)(Sub(f14)
                                                                         ' An empty list is read as a grid with no columns,
                                                                         ' so 0 is expected, while the -1 start value shows
                                                                         ' the handler never ran.
                                                                         updateRows = f14.DataGridView1.Columns.Count
                                                                         f14.Close()
                                                                     End Sub)
                                                f2.NeedupdatehdbcsvToolStripMenuItem.PerformClick()
                                                ' Match NG check, a note on its K1ABC line in Form13 (a dialog in front of Form2), and the check again.
                                                f2.Button1.PerformClick()
                                                WhenShown(Of Form13)(Sub(f13)
                                                                         ' Captured inside the handler because Modal and
                                                                         ' Owner only mean something while the form is open.
                                                                         noteInFront = f13.Modal AndAlso f13.Owner Is f2
                                                                         ' Only the line starting "# K1ABC" is changed. After
                                                                         ' saving, the check file is expected to end that
                                                                         ' line with "# QSL via bureau".
                                                                         f13.TextBox1.Text = String.Join(vbCrLf, f13.TextBox1.Lines.Select(Function(l) If(l.StartsWith("# K1ABC"), l & " QSL via bureau", l)))
                                                                         f13.SaveToolStripMenuItem.PerformClick()
                                                                         f13.Close()
                                                                     End Sub)
                                                f2.EditToolStripMenuItem.PerformClick()
                                                f2.Button1.PerformClick()
                                                ' ＱＳＬ受領マークの編集: a New mark typed with a comma is saved, and the table shown again.
                                                WhenShown(Of Form60)(Sub(f60)
                                                                         ' The comma inside "E,F" is the case under test: the
                                                                         ' saved CSV line should read -,CFM,"E,F" with the
                                                                         ' field quoted, and the grid shows the value back
                                                                         ' with two leading spaces.
                                                                         f60.DataGridView1.Item(2, 0).Value = "E,F"
                                                                         f60.SAVEToolStripMenuItem.PerformClick()
                                                                         markShown = CStr(f60.DataGridView1.Item(2, 0).Value)
                                                                         f60.Close()
                                                                     End Sub)
                                                f2.EditQSLRcvdMarkcsvToolStripMenuItem.PerformClick()
                                                f2.BackToolStripMenuItem.PerformClick()
                                            End Sub)
                        Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                        f1.Show()
                        f1.Button5.PerformClick()
                        ' Opened again, Form2 finds no new_add_Archive.csv (hdb 更新 moved it).
                        texts.Clear()
                        WhenShown(Of Form2)(Sub(f2) f2.BackToolStripMenuItem.PerformClick())
                        f1.Button5.PerformClick()
                        f1.ExitToolStripMenuItem.PerformClick()
                    End Sub)
        Assert.Equal(0, updateRows)
        Assert.True(noteInFront)
        Assert.Contains(texts, Function(t) t.Contains("new_add_Archive.csv はゼロ件です"))
        Dim id As String = Path.Combine(dir, "JA1TEST")
        Dim ok = File.ReadAllLines(Path.Combine(id, "Match_OK_hdb2.csv"))
        ' Two lines, the second being W1AW as No 1 with the key call_band_mode.
        Assert.Equal(2, ok.Length)
        Assert.StartsWith("1,W1AW_20M_FT8,", ok(1).Trim)
        Dim ng = File.ReadAllText(Path.Combine(id, "Match_NG_Archive2.csv"))
        Assert.Contains("K1ABC_40M_FT8", ng)
        Assert.Contains("K2XYZ_20M_FT8", ng)
        Dim records = File.ReadAllLines(hdb)
        Assert.Equal("J E", records(0).Split(ControlChars.Tab)(9))
        Assert.Equal("J -", records(1).Split(ControlChars.Tab)(9))
        ' One hdb update is expected to leave exactly one file in Backup.
        Assert.Single(Directory.GetFiles(Path.Combine(id, "Backup")))
        Dim check = File.ReadAllLines(Path.Combine(id, "Match_NG_Archive_csv2_Check.txt"))
        Assert.Contains(check, Function(l) l.StartsWith("# K1ABC") AndAlso l.EndsWith("# QSL via bureau"))
        Assert.Equal("-,CFM,""E,F""", File.ReadAllLines(Path.Combine(dir, "QSL_Rcvd_Mark.csv"))(1))
        Assert.Equal("  E,F", markShown)
    End Sub

    <Fact>
    Public Sub CfmSearchBringsTheFoundRowIntoView()
        Dim dir As String = NewFolder()
        Dim hdb As String = Path.Combine(dir, "Hamlog.hdb")
        ' 40 QSOs; only the last is in the archive at its time, so it is the one CFM row.
        Dim calls = Enumerable.Range(1, 40).Select(Function(n) "K" & n & "AB").ToList
        File.WriteAllLines(hdb, calls.Select(Function(c) c & "	23/08/06	15:10J	599	599	14.074	FT8	291	FN31	J -	Bob	MA				K"))
        File.WriteAllText(Path.Combine(dir, "Hamlog.mst"), "")
        Register(dir, "JA1TEST", hdb)
        Directory.CreateDirectory(Path.Combine(dir, "JA1TEST", "Archive"))
        File.WriteAllLines(Path.Combine(dir, "JA1TEST", "Archive", "JA1TEST_Archive.csv"),
                           calls.Select(Function(c, n) Strings.Right("      " & (n + 1), 6) & "," & c & ",2023-08-06," & If(n = 39, "06:10", "09:10") & ",20M,FT8,United States,-10,,Y,,,"))
        File.WriteAllLines(Path.Combine(dir, "QSL_Rcvd_Mark.csv"), {"Old,CFM,New", "-,CFM,E"})
        ' The legacy login file, with another operator's log path that has no drive letter.
        File.WriteAllLines(Path.Combine(dir, "LogIn_ID.ini"), {"JA9ZZZ:pw:x:/home/ja9zzz/Hamlog.hdb"})
        Dim shown As Boolean
        Ui.Run(dir, Sub()
                        AnswerMessageBoxes(DialogResult.Yes, New List(Of String))
                        WhenShown(Of Form2)(Sub(f2)
                                                f2.Button12.PerformClick()
                                                f2.Button14.PerformClick()
                                                f2.Button7.PerformClick()
                                                ' DoEvents lets the grid handle the pending scroll
                                                ' and layout before Displayed is read; without it
                                                ' the value could be stale.
                                                Application.DoEvents()
                                                ' Rows(39) is the 40th and last row. The test passes
                                                ' only if the search scrolled it into the visible
                                                ' area.
                                                shown = f2.DataGridView1.Rows(39).Displayed
                                                f2.BackToolStripMenuItem.PerformClick()
                                            End Sub)
                        Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                        f1.Show()
                        f1.Button5.PerformClick()
                        f1.ExitToolStripMenuItem.PerformClick()
                    End Sub)
        Assert.True(shown)
    End Sub
End Class
