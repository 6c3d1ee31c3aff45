''' <summary>
''' Opens Form24 directly, without going through Form1, and clicks its Button2 to check the
''' account's archive CSV. With an archive whose second line has the impossible date 2023-02-30,
''' only that line is expected in Archive_csv_Date_time_error.csv and in Form25's text. With no
''' archive at all, a single message should name the missing file.
''' </summary>
Public Class Form24Test
    <Fact>
    Public Sub ArchiveCheckListsABadDate()
        Dim dir As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(dir, "JA1TEST", "Archive"))
        File.WriteAllLines(Path.Combine(dir, "JA1TEST", "Archive", "JA1TEST_Archive.csv"), {
            "     1,W1AW,2023-08-06,06:10,20M,FT8,United States,-10,,Y,,,",
            "     2,K1ABC,2023-02-30,12:00,20M,FT8,United States,-10,,Y,,,"})
        Dim shown As String = Nothing
        Ui.Run(dir, Sub()
                        ' Form24 is created here without a login, so the shared path and login ID
                        ' are set by hand before it is opened.
                        strPath_set = strPath
                        login_ID_ = "JA1TEST"
                        WhenShown(Of Form25)(Sub(f25)
                                                 shown = f25.TextBox1.Text
                                                 f25.Close()
                                             End Sub)
                        Using f24 As New Form24
                            f24.Show()
                            f24.Button2.PerformClick()
                        End Using
                    End Sub)
        Dim lines = File.ReadAllLines(Path.Combine(dir, "Archive_csv_Date_time_error.csv"))
        Assert.Single(lines)
        Assert.Contains("K1ABC,2023-02-30", lines(0))
        Assert.Contains("K1ABC,2023-02-30", shown)
    End Sub

    <Fact>
    Public Sub ArchiveCheckBeforeAnyArchiveSaysItIsMissing()
        Dim texts As New List(Of String)
        Ui.Run(NewFolder(), Sub()
                                strPath_set = strPath
                                login_ID_ = "JA1TEST"
                                AnswerMessageBoxes(DialogResult.OK, texts)
                                Using f24 As New Form24
                                    f24.Show()
                                    f24.Button2.PerformClick()
                                End Using
                            End Sub)
        ' texts.Single also fails if any other message box appeared during the check.
        Assert.Contains("JA1TEST_Archive.csv　がありません", texts.Single)
    End Sub
End Class
