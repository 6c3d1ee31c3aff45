''' <summary>
''' These tests build an archive of four records with a red JPEG card saved for each, then open the
''' two image viewers from Form1's menus. Form9 is caught by a WhenShown registered before
''' DispJPGMigi is clicked, and Form17 by one registered before DispJPGShita. Each viewer is checked
''' for three things: the row that is clicked puts its card on screen, a row whose card file was
''' deleted leaves the picture box empty and releases the old image, and a JA-only slideshow stops
''' on the last JA card. Results are stored in locals during the run and checked after Ui.Run
''' returns.
''' </summary>
Public Class ViewersTest
    ''' <summary>
    ''' An archive of four records, JA and DX in turn, each with its saved card.
    ''' </summary>
    Private Shared Function SavedCards() As String
        Dim dir As String = NewFolder()
        Register(dir, "JA1TEST", Path.Combine(dir, "Hamlog.hdb"))
        Dim jpg As String = Path.Combine(dir, "JA1TEST", "jpg")
        Directory.CreateDirectory(jpg)
        Directory.CreateDirectory(Path.Combine(dir, "JA1TEST", "Archive"))
        ' The rows alternate JA and DX calls, and the third row is the portable call JA1ABC/1.
        Dim rows = {"JA2XYZ,2023-09-02,11:15,40M,SSB", "W1AW,2023-08-06,06:10,20M,FT8", "JA1ABC/1,2023-08-07,12:40,40M,FT8", "DL1ABC,2023-09-01,03:31,15M,FT8"}
        Dim lines As New List(Of String)
        For n As Integer = 0 To rows.Length - 1
            Dim f = rows(n).Split(","c)
            ' The record number is right-aligned in 6 characters, so n = 0 gives five spaces and
            ' then 1.
            lines.Add(Strings.Right("      " & (n + 1), 6) & "," & f(0) & "," & f(1) & "," & f(2) & "," & f(3) & "," & f(4) & ",Japan,-10,,Y,, ,")
            Using bmp As New Bitmap(60, 40), g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Red)
                ' Slashes, dashes and colons are replaced, so JA1ABC/1 on 2023-08-07 at 12:40
                ' becomes JA1ABC-1_2023_08_07_1240_40M_FT8.jpg.
                bmp.Save(Path.Combine(jpg, f(0).Replace("/", "-") & "_" & f(1).Replace("-", "_") & "_" & f(2).Replace(":", "") & "_" & f(3) & "_" & f(4) & ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        File.WriteAllLines(Path.Combine(dir, "JA1TEST", "Archive", "JA1TEST_Archive.csv"), lines)
        Return dir
    End Function

    ''' <summary>
    ''' Whether the screen shows the red card in the middle of the picture box (waits for the paint).
    ''' </summary>
    Private Shared Function CardShown(ByVal pb As PictureBox) As Boolean
        Dim shown As Boolean
        WaitFor(Function()
                    Using b As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(b)
                        ' This reads the real screen pixel at the box's centre, so it only passes
                        ' once the card has actually been painted.
                        g.CopyFromScreen(pb.PointToScreen(New Point(pb.Width \ 2, pb.Height \ 2)), Point.Empty, New Size(1, 1))
                        ' Thresholds are used instead of an exact red, because the card was saved
                        ' as lossy JPEG.
                        shown = b.GetPixel(0, 0).R > 200 AndAlso b.GetPixel(0, 0).G < 60
                    End Using
                    Return shown
                End Function)
        Return shown
    End Function

    ''' <summary>
    ''' Whether img was released (a disposed image has no size).
    ''' </summary>
    Private Shared Function Released(ByVal img As Image) As Boolean
        Try
            ' A live image never has a negative width, so this returns False; a disposed one
            ' throws ArgumentException instead.
            Return img.Width < 0
        Catch ex As ArgumentException
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Clicks DL1ABC's row after its card file was removed; returns the title, whether the picture
    ''' box is empty and whether the image shown before was released.
    ''' </summary>
    Private Shared Function ClickRowWithoutCard(ByVal dir As String, ByVal grid As DataGridView, ByVal pb As PictureBox, ByVal f As Form) As Tuple(Of String, Boolean, Boolean)
        ' The image is captured before the click so its release can be checked afterwards.
        Dim shownBefore As Image = pb.Image
        For Each jpg In Directory.GetFiles(Path.Combine(dir, "JA1TEST", "jpg"), "DL1ABC_*.jpg")
            File.Delete(jpg)
        Next
        ' The row is found by the trimmed call in column 1; First throws if DL1ABC is not in the
        ' grid.
        ClickCell(grid, 1, Enumerable.Range(0, grid.Rows.Count).First(Function(r) CStr(grid.Item(1, r).Value).Trim = "DL1ABC"))
        Return Tuple.Create(f.Text, pb.Image Is Nothing, Released(shownBefore))
    End Function

    <Fact>
    Public Sub ImageViewerSplitsTheSavedCardsIntoJaAndDxAndShowsThem()
        Dim dir As String = SavedCards()
        Dim counts As String() = Nothing
        Dim clicked As String = Nothing
        Dim shown, shownBelow As Boolean
        Dim lastJa As String = Nothing
        Dim noCard As Tuple(Of String, Boolean, Boolean) = Nothing
        Dim noCardBelow As Tuple(Of String, Boolean, Boolean) = Nothing
        Dim lastJaBelow As String = Nothing
        Dim shownLastBelow As Boolean
        Ui.Run(dir, Sub()
                        WhenShown(Of Form9)(Sub(f9)
                                                ' The test expects 4, 2 and 2, matching four records
                                                ' split into two JA calls and two DX calls.
                                                counts = {f9.Label3.Text, f9.Label4.Text, f9.Label5.Text}
                                                ' A click on the W1AW row shows its card.
                                                Dim row As Integer = Enumerable.Range(0, f9.DataGridView2.Rows.Count).First(Function(r) CStr(f9.DataGridView2.Item(1, r).Value).Trim = "W1AW")
                                                ClickCell(f9.DataGridView2, 1, row)
                                                clicked = f9.Text
                                                shown = CardShown(f9.PictureBox1)
                                                noCard = ClickRowWithoutCard(dir, f9.DataGridView2, f9.PictureBox1, f9)
                                                ' The JA のみ slideshow ends on the last JA card.
                                                f9.RadioButton2.Checked = True
                                                f9.NumericUpDown1.Value = 1
                                                f9.Button1.PerformClick()
                                                WaitFor(Function() f9.Label2.Text.Contains("最終"))
                                                ' Button2 is clicked only after Label2 shows 最終, so
                                                ' Label1 holds the name of the final JA card.
                                                f9.Button2.PerformClick()
                                                lastJa = f9.Label1.Text
                                                f9.BackToolStripMenuItem.PerformClick()
                                            End Sub)
                        Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                        f1.Show()
                        f1.DispJPGMigiToolStripMenuItem.PerformClick()
                        WhenShown(Of Form17)(Sub(f17)
                                                 ' Row 0 is clicked here, whatever call it holds, to
                                                 ' check that a card is painted.
                                                 ClickCell(f17.DataGridView2, 1, 0)
                                                 shownBelow = CardShown(f17.PictureBox1)
                                                 noCardBelow = ClickRowWithoutCard(dir, f17.DataGridView2, f17.PictureBox1, f17)
                                                 ' The JA のみ slideshow below ends on the portable call's card.
                                                 f17.RadioButton2.Checked = True
                                                 f17.NumericUpDown1.Value = 1
                                                 f17.Button1.PerformClick()
                                                 WaitFor(Function() f17.Label2.Text.Contains("最終"))
                                                 f17.Button2.PerformClick()
                                                 ' Form17 is read by its title, which ends with the
                                                 ' card's file name.
                                                 lastJaBelow = f17.Text
                                                 shownLastBelow = CardShown(f17.PictureBox1)
                                                 ' Closing Form17 lets the DispJPGShita click return,
                                                 ' so Exit can run next.
                                                 f17.Close()
                                             End Sub)
                        f1.DispJPGShitaToolStripMenuItem.PerformClick()
                        f1.ExitToolStripMenuItem.PerformClick()
                    End Sub)
        Assert.Equal({"4", "2", "2"}, counts)
        Assert.EndsWith("W1AW_2023_08_06_0610_20M_FT8.jpg", clicked)
        Assert.True(shown)
        Assert.True(shownBelow)
        ' In archive order the JA calls are JA2XYZ and then JA1ABC/1, so the slideshow ends on the
        ' portable call's file.
        Assert.Equal("JA1ABC-1_2023_08_07_1240_40M_FT8.jpg", lastJa)
        ' A row without its card shows neither the card nor the name of the row clicked before,
        ' and the image shown before is released.
        For Each result In {noCard, noCardBelow}
            Assert.False(result.Item1.EndsWith(".jpg"), result.Item1)
            Assert.True(result.Item2)
            Assert.True(result.Item3)
        Next
        Assert.EndsWith("JA1ABC-1_2023_08_07_1240_40M_FT8.jpg", lastJaBelow)
        Assert.True(shownLastBelow)
    End Sub
End Class
