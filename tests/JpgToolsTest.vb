''' <summary>
''' Tests the image renaming and copying tools opened from Form1's menu. Each test runs in a fresh
''' program folder from Setup with an empty JA1TEST\jpg folder. WithForm1 shows Form1 on its own UI
''' thread, runs the test's steps and exits through the menu. Each test queues its WhenShown
''' handlers before clicking the menu item that opens the tool form, since a handler runs only once
''' its form is shown on top. Form28 with Form29 is checked on old and dashed dates, and Form22 on
''' its survey list and copies under short names. Form27 is checked on copying dashed calls while
''' previews are open.
''' </summary>
Public Class JpgToolsTest
    ''' <summary>
    ''' jpg is ByRef, so a caller gets both the program folder, which is returned, and its image
    ''' folder from one call. The hdb path points into a hamlog subfolder that is not created here.
    ''' </summary>
    Private Shared Function Setup(ByRef jpg As String) As String
        Dim dir As String = NewFolder()
        Register(dir, "JA1TEST", Path.Combine(dir, "hamlog", "Hamlog.hdb"))
        jpg = Path.Combine(dir, "JA1TEST", "jpg")
        Directory.CreateDirectory(jpg)
        Return dir
    End Function

    Private Shared Sub WithForm1(ByVal dir As String, ByVal use As Action(Of Form1))
        Ui.Run(dir, Sub()
                        Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                        f1.Show()
                        use(f1)
                        ' Exiting through the menu ends the body, and Run then disposes any form
                        ' still open.
                        f1.ExitToolStripMenuItem.PerformClick()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Form28CopiesOldNamesAsNewAndForm29FixesDashedDates()
        Dim jpg As String = Nothing
        Dim dir As String = Setup(jpg)
        Dim old As String = Path.Combine(dir, "old")
        Directory.CreateDirectory(old)
        ' One old-format card is plain text, and the other is a real JPEG so that the previews
        ' have an image to load.
        File.WriteAllText(Path.Combine(old, "W1AW_06Aug2023_0610_70CM_FT8.jpg"), "card1")
        Using bmp As New Bitmap(40, 30)
            bmp.Save(Path.Combine(old, "VK2AAA_15Oct2023_0945_20M_CW.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        ' eQSL2Thw_2.ini gives the tool the old folder, written with a trailing backslash.
        File.WriteAllLines(Path.Combine(dir, "eQSL2Thw_2.ini"), {"[Config2]", "jpg_old_path=" & old & "\"})
        File.WriteAllText(Path.Combine(jpg, "K1ABC_2023-08-07_1240_40M_FT8.jpg"), "card2")
        File.WriteAllText(Path.Combine(jpg, "JA2XYZ_20230902_1115_40M_SSB.jpg"), "card3")
        Dim listed As String() = Nothing
        Dim shown As Boolean() = Nothing
        WithForm1(dir, Sub(f1)
                           WhenShown(Of Form28)(Sub(f28)
                                                    ' Raised by hand so the form's Activated handling
                                                    ' runs even with no window manager to raise it.
                                                    Activated(f28)
                                                    f28.ListBox1.SelectedItem = "VK2AAA_15Oct2023_0945_20M_CW.jpg"
                                                    ' Expected to copy each old-format name into jpg
                                                    ' under the new form, leaving the source in place.
                                                    ' For example, W1AW_06Aug2023_0610_70CM_FT8.jpg
                                                    ' becomes W1AW_2023_08_06_0610_70CM_FT8.jpg.
                                                    f28.RenameJPGToolToolStripMenuItem.PerformClick()
                                                    WhenShown(Of Form29)(Sub(f29)
                                                                             f29.Button2.PerformClick()
                                                                             f29.Close()
                                                                         End Sub)
                                                    ' Opens Form29, which the handler above answers with
                                                    ' Button2 and then closes. The dashed K1ABC date
                                                    ' becomes underscored, and the dashed file is gone
                                                    ' afterwards.
                                                    f28.JPGRENAMEToolStripMenuItem.PerformClick()
                                                    ' The lists are refilled when Form29 closes.
                                                    listed = f28.ListBox3.Items.Cast(Of String).ToArray
                                                    f28.ListBox3.SelectedItem = "VK2AAA_2023_10_15_0945_20M_CW.jpg"
                                                    ' Both previews are expected to hold an image once
                                                    ' the converted VK2AAA name, a real JPEG, is
                                                    ' selected.
                                                    shown = {f28.PictureBox1.Image IsNot Nothing, f28.PictureBox3.Image IsNot Nothing}
                                                    f28.Close()
                                                End Sub)
                           f1.JPGREMAMEToolStripMenuItem.PerformClick()
                       End Sub)
        Assert.Equal("card1", File.ReadAllText(Path.Combine(jpg, "W1AW_2023_08_06_0610_70CM_FT8.jpg")))
        ' The old-format source is kept, unlike the dashed-date fix, which leaves no dashed file
        ' behind.
        Assert.True(File.Exists(Path.Combine(old, "W1AW_06Aug2023_0610_70CM_FT8.jpg")))
        Assert.Equal("card2", File.ReadAllText(Path.Combine(jpg, "K1ABC_2023_08_07_1240_40M_FT8.jpg")))
        Assert.False(File.Exists(Path.Combine(jpg, "K1ABC_2023-08-07_1240_40M_FT8.jpg")))
        ' A name that needs no fix is not lost.
        Assert.Equal("card3", File.ReadAllText(Path.Combine(jpg, "JA2XYZ_20230902_1115_40M_SSB.jpg")))
        Assert.Contains("K1ABC_2023_08_07_1240_40M_FT8.jpg", listed)
        Assert.Equal({True, True}, shown)
    End Sub

    <Fact>
    Public Sub Form22SurveysAndCopiesShortCallsToTheChosenFolder()
        Dim jpg As String = Nothing
        Dim dir As String = Setup(jpg)
        Dim target As String = Path.Combine(dir, "album")
        Directory.CreateDirectory(target)
        ' Appended so Register's [Config] section stays, with a [Config22] section giving the
        ' target folder.
        File.AppendAllLines(Path.Combine(dir, "eQSL2Thw.ini"), {"[Config22]", "jpg_add_space_foldar=" & target & "\"})
        File.WriteAllText(Path.Combine(jpg, "W1AW_2023_08_06_0610_20M_FT8.jpg"), "card1")
        File.WriteAllText(Path.Combine(jpg, "JA1ABC-1_2023_09_02_1115_40M_SSB.jpg"), "card2")
        ' A file already under the short name in the target must keep its content, so the copy is
        ' checked not to overwrite it.
        File.WriteAllText(Path.Combine(target, "JA1ABC_1.jpg"), "already there")
        WithForm1(dir, Sub(f1)
                           WhenShown(Of Form22)(Sub(f22)
                                                    f22.Button2.PerformClick()
                                                    f22.Button3.PerformClick()
                                                    f22.Close()
                                                End Sub)
                           f1.JPGAddspaceToolStripMenuItem.PerformClick()
                       End Sub)
        Dim list = File.ReadAllLines(Path.Combine(jpg, "eQSL_jpgh_list.csv"))
        ' Each survey line holds the rest of the name after the call, the call, the short name and
        ' a flag. W1AW becomes W1AW___ (padded to seven characters with underscores), and JA1ABC-1
        ' becomes JA1ABC_1, dash replaced by underscore.
        Assert.Contains("_2023_08_06_0610_20M_FT8.jpg,W1AW,W1AW___,N", list)
        Assert.Contains("_2023_09_02_1115_40M_SSB.jpg,JA1ABC-1,JA1ABC_1,Y", list)
        Assert.Equal("card1", File.ReadAllText(Path.Combine(target, "W1AW___.jpg")))
        Assert.Equal("already there", File.ReadAllText(Path.Combine(target, "JA1ABC_1.jpg")))
    End Sub

    <Fact>
    Public Sub Form27CopiesDashedNamesAgainWhileACopyIsPreviewed()
        Dim jpg As String = Nothing
        Dim dir As String = Setup(jpg)
        Using bmp As New Bitmap(40, 30)
            ' The dashed call is a real JPEG so both previews can load it.
            bmp.Save(Path.Combine(jpg, "JA1ABC-1_2023_09_02_1115_40M_SSB.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        Dim renamed As String() = Nothing
        Dim previewed As Boolean
        WithForm1(dir, Sub(f1)
                           WhenShown(Of Form27)(Sub(f27)
                                                    Activated(f27)
                                                    f27.RenameJPGToolStripMenuItem.PerformClick()
                                                    ' Both lists previewed; the copy is made again, and the form is activated again.
                                                    f27.ListBox1.SelectedIndex = 0
                                                    f27.ListBox3.SelectedIndex = 0
                                                    previewed = f27.PictureBox1.Image IsNot Nothing AndAlso f27.PictureBox3.Image IsNot Nothing
                                                    ' The second click runs while both previews hold
                                                    ' images, and the list afterwards must still hold a
                                                    ' single entry.
                                                    f27.RenameJPGToolStripMenuItem.PerformClick()
                                                    Activated(f27)
                                                    renamed = f27.ListBox3.Items.Cast(Of String).ToArray
                                                    f27.BackToolStripMenuItem.PerformClick()
                                                End Sub)
                           f1.ChangeNameJPGToolStripMenuItem.PerformClick()
                       End Sub)
        Assert.True(previewed)
        ' The dash in the call becomes an underscore, and the rest of the name is unchanged.
        Assert.Equal({"JA1ABC_1_2023_09_02_1115_40M_SSB.jpg"}, renamed)
        Assert.True(File.Exists(Path.Combine(dir, "JA1TEST", "jpg_After_renaming", "JA1ABC_1_2023_09_02_1115_40M_SSB.jpg")))
    End Sub
End Class
