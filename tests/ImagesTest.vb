''' <summary>
''' Tests card image saving, marking and viewing against a local EqslServerHelper that knows the
''' account and serves five QSOs. Fetched builds a registered folder and opens Form3 through
''' ArchiveTest.WithForm3. It waits until the first run has produced a message and filled the grid,
''' then clicks DL3ToolStripMenuItem and hands the form to an optional callback. The first test
''' checks that three images are saved and marked. It also checks that the thumbnail view counts
''' them and that a redraw after deleting one image marks only those still on disk. The second test
''' checks that a grid click fetches a missing card, then shows the saved one, and refuses another
''' fetch too soon after.
''' </summary>
Public Class ImagesTest
    ''' <summary>
    ''' Each entry is call, date, time, band and mode, and the saved file names are built from
    ''' these. For example, "DL1ABC,20230901,0331,15M,FT8" becomes
    ''' DL1ABC_2023_09_01_0331_15M_FT8.jpg.
    ''' </summary>
    Private Shared ReadOnly Qsos As String() = {"W1AW,20230806,0610,20M,FT8", "JA1ABC/1,20230807,1240,40M,FT8", "DL1ABC,20230901,0331,15M,FT8", "JA2XYZ,20230902,1115,40M,SSB", "VK2AAA,20231015,0945,20M,CW"}

    Private Shared Function Jpgs(ByVal dir As String) As String()
        ' Names are sorted so the result can be compared with a fixed expected array whatever
        ' order the file system returns.
        Return Directory.GetFiles(Path.Combine(dir, "JA1TEST", "jpg"), "*.jpg").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray
    End Function

    ''' <summary>
    ''' A first run, then 連続画像保存 ３ from record 1.
    ''' </summary>
    Private Shared Function Fetched(ByVal server As EqslServerHelper, ByVal texts As List(Of String), Optional ByVal after As Action(Of String, Form3) = Nothing) As String
        Dim dir As String = NewFolder()
        Register(dir, "JA1TEST", Path.Combine(dir, "Hamlog.hdb"))
        ArchiveTest.WithForm3(dir, texts, Sub(f3)
                                              ' The wait covers a message text, an enabled form
                                              ' and more than one grid row, so the menu click
                                              ' below runs only after the first run has loaded the
                                              ' records.
                                              WaitFor(Function() texts.Count > 0 AndAlso f3.Enabled AndAlso f3.DataGridView2.Rows.Count > 1)
                                              f3.DL3ToolStripMenuItem.PerformClick()
                                              If after IsNot Nothing Then after(dir, f3)
                                          End Sub)
        Return dir
    End Function

    <Fact>
    Public Sub ContinuousSaveOfThreeSavesAndMarksThemAndTheRedrawFollowsTheFiles()
        Dim texts As New List(Of String)
        Dim dir As String
        Dim gridMarks As String() = Nothing
        Dim thumbnails As Integer
        Using server As New EqslServerHelper({"JA1TEST:secret"}, Qsos)
            dir = Fetched(server, texts, Sub(d, f3)
                                             ' サムネイル表示 draws the three cards, once however often 表示 is clicked.
                                             WhenShown(Of Form10)(Sub(f10)
                                                                      f10.DispToolStripMenuItem.PerformClick()
                                                                      f10.DispToolStripMenuItem.PerformClick()
                                                                      f10.ListView1.Refresh()
                                                                      thumbnails = f10.ListView1.Items.Count
                                                                      f10.Close()
                                                                  End Sub)
                                             f3.ThumbnailToolStripMenuItem.PerformClick()
                                             ' The DL1ABC image and the archive are copied aside
                                             ' while the form is still open, so the checks after
                                             ' Using can see the state right after the save. The
                                             ' image is then deleted so the redraw finds it
                                             ' missing.
                                             File.Copy(Path.Combine(d, "JA1TEST", "jpg", "DL1ABC_2023_09_01_0331_15M_FT8.jpg"), Path.Combine(d, "DL1ABC.jpg"))
                                             File.Copy(Path.Combine(d, "JA1TEST", "Archive", "JA1TEST_Archive.csv"), Path.Combine(d, "after_fetch.csv"))
                                             File.Delete(Path.Combine(d, "JA1TEST", "jpg", "DL1ABC_2023_09_01_0331_15M_FT8.jpg"))
                                             f3.GotJPGMarkToolStripMenuItem.PerformClick()
                                             gridMarks = Enumerable.Range(1, 5).Select(Function(r) CStr(f3.DataGridView2.Item(11, r).Value).Trim).ToArray
                                         End Sub)
        End Using
        ' The deleted image is put back only after the form has closed: the redraw inside it saw
        ' the file missing, while Jpgs here still finds all three saved cards.
        File.Move(Path.Combine(dir, "DL1ABC.jpg"), Path.Combine(dir, "JA1TEST", "jpg", "DL1ABC_2023_09_01_0331_15M_FT8.jpg"))
        Assert.Equal({"DL1ABC_2023_09_01_0331_15M_FT8.jpg", "JA2XYZ_2023_09_02_1115_40M_SSB.jpg", "VK2AAA_2023_10_15_0945_20M_CW.jpg"}, Jpgs(dir))
        Assert.Equal(3, thumbnails)
        Dim archive = File.ReadAllLines(Path.Combine(dir, "after_fetch.csv"))
        ' In the copy taken straight after the save, three archive lines end in ",*,". W1AW, which
        ' was not saved, ends in ", ," instead.
        Assert.Equal(3, archive.Count(Function(l) l.EndsWith(",*,")))
        Assert.EndsWith(",*,", archive.Single(Function(l) l.Contains(",VK2AAA,")))
        Assert.EndsWith(", ,", archive.Single(Function(l) l.Contains(",W1AW,")))
        ' After the redraw only the two cards still on disk are marked: VK2AAA (1) and JA2XYZ (3).
        Dim redrawn = ArchiveTest.ArchiveRows(dir)
        ' The first comma field of an archive row is the record number, right-aligned in six
        ' characters, as in "     1".
        Assert.Equal({"     1", "     3"}, redrawn.Where(Function(l) l.EndsWith(",*,")).Select(Function(l) l.Split(","c)(0)))
        ' Only the first three grid rows are compared. Row 2 is DL1ABC, whose file was deleted
        ' before the redraw, so its mark is empty.
        Assert.Equal({"*", "", "*"}, gridMarks.Take(3))
    End Sub
    <Fact>
    Public Sub AGridClickFetchesAMissingCardThenShowsIt()
        Dim texts As New List(Of String)
        Dim dir As String = NewFolder()
        Register(dir, "JA1TEST", Path.Combine(dir, "Hamlog.hdb"))
        Dim fetchedShown, savedShown As Boolean
        Dim mark As String = Nothing
        Using server As New EqslServerHelper({"JA1TEST:secret"}, Qsos)
            ArchiveTest.WithForm3(dir, texts, Sub(f3)
                                                  WaitFor(Function() texts.Count > 0 AndAlso f3.Enabled AndAlso f3.DataGridView2.Rows.Count > 1)
                                                  ' Queued before the click so it answers the Form4
                                                  ' that the click opens. It waits for the picture
                                                  ' because the fetched image arrives while the
                                                  ' message loop runs.
                                                  WhenShown(Of Form4)(Sub(f4)
                                                                          WaitFor(Function() f4.PictureBox1.Image IsNot Nothing)
                                                                          fetchedShown = f4.PictureBox1.Image IsNot Nothing
                                                                          f4.Close()
                                                                      End Sub)
                                                  ' Row 2 is DL1ABC, which has no saved card in this
                                                  ' test. Clicking column 1 fetches it, shows it in
                                                  ' Form4 and marks the row with "*".
                                                  ClickCell(f3.DataGridView2, 1, 2)
                                                  mark = CStr(f3.DataGridView2.Item(11, 2).Value)
                                                  WhenShown(Of Form8)(Sub(f8)
                                                                          savedShown = f8.PictureBox1.Image IsNot Nothing
                                                                          f8.Close()
                                                                      End Sub)
                                                  ' The same row clicked again, now with its image on
                                                  ' disk, is expected to open Form8 with the saved
                                                  ' picture instead of fetching.
                                                  ClickCell(f3.DataGridView2, 1, 2)
                                                  ' Another missing card within 7 seconds of the fetch is not fetched.
                                                  WhenShown(Of Form4)(Sub(f4) f4.Close())
                                                  ' Row 1 also has no saved card, but it is clicked
                                                  ' within seven seconds of the fetch. The refusal
                                                  ' text is therefore expected in texts, and the
                                                  ' queued handler just closes the Form4.
                                                  ClickCell(f3.DataGridView2, 1, 1)
                                              End Sub)
        End Using
        Assert.True(fetchedShown)
        Assert.Equal("*", mark)
        Assert.Contains("DL1ABC_2023_09_01_0331_15M_FT8.jpg", Jpgs(dir))
        Assert.True(savedShown)
        Assert.Contains("取得間隔を７秒以上あける事！", texts)
    End Sub
End Class
