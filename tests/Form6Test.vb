''' <summary>
''' Checks the first-start registration path and the start after it. The first Ui.Run queues a
''' handler for Form6, then shows Form1. The handler fills in the account, fills in the hdb path and
''' clicks through Form6, and the ini files left on disk are checked afterwards. A second Ui.Run in
''' the same folder checks that Form1 reads those files back into its combo list and the shared
''' hamlogpath and idou_saki values. It also checks that the config menu reopens Form6 listing the
''' saved ID. Each handler is queued before the code that opens its form.
''' </summary>
Public Class Form6Test
    <Fact>
    Public Sub FirstStartRegistersAnAccountAndTheNextStartListsIt()
        Dim dir As String = NewFolder()
        Dim hdb As String = Path.Combine(dir, "Hamlog.hdb")
        Ui.Run(dir, Sub()
                        WhenShown(Of Form6)(Sub(f6)
                                                f6.TextBox1.Text = "JA1TEST"
                                                f6.TextBox2.Text = "secret"
                                                f6.ComboBox1.Text = "Rmks1"
                                                f6.TextBox3.Text = hdb
                                                f6.TextBox4.Text = "JA1TEST/1"
                                                f6.Button1.PerformClick()
                                                f6.Button5.PerformClick()
                                                f6.Button6.PerformClick()
                                            End Sub)
                        ' Form6 is answered by the handler queued above while this Show runs, so
                        ' by the time Show returns the account files already exist.
                        Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                        f1.Show()
                        ' The expected item has two leading spaces before the ID, and the
                        ' comparison is exact on that padding.
                        Assert.Equal("  JA1TEST", f1.ComboBox1.Items(0))
                        f1.ExitToolStripMenuItem.PerformClick()
                    End Sub)
        ' The first line of LogIn_ID_1.ini joins four fields with colons: id, password, the combo
        ' text and the hdb path. An example is "JA1TEST:secret:Rmks1:" followed by the full hdb
        ' path.
        Assert.Equal("JA1TEST:secret:Rmks1:" & hdb, File.ReadAllLines(Path.Combine(dir, "LogIn_ID_1.ini"))(0))
        Assert.Equal("JA1TEST/1", File.ReadAllLines(Path.Combine(dir, "LogIn_ID_2.ini"))(0))
        Assert.True(File.Exists(Path.Combine(dir, "ini", "Form6_posi.ini")))
        Assert.Contains("ver=2.03", File.ReadAllText(Path.Combine(dir, "eQSL2Thw.ini")))

        ' The next start reads the ini and lists the ID again, without Form6; 設定 reopens Form6
        ' with the saved account.
        Dim listed As String() = Nothing
        Ui.Run(dir, Sub()
                        Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                        f1.Show()
                        Assert.Equal("  JA1TEST", f1.ComboBox1.Items(0))
                        Assert.Equal(hdb, hamlogpath)
                        Assert.Equal("Rmks1", idou_saki)
                        ' Queued before the config menu click below, so it catches the Form6 that
                        ' the click opens, records its list and then clicks Button6.
                        WhenShown(Of Form6)(Sub(f6)
                                                listed = f6.ListBox1.Items.Cast(Of String).ToArray
                                                f6.Button6.PerformClick()
                                            End Sub)
                        f1.ConfigToolStripMenuItem.PerformClick()
                        f1.ExitToolStripMenuItem.PerformClick()
                    End Sub)
        ' listed is set on the UI thread and is read here only after Run has joined that thread.
        Assert.Equal({"JA1TEST"}, listed)
    End Sub
End Class
