''' <summary>
''' Logs in against a local EqslServerHelper that accepts JA1TEST:secret, then returns the label
''' text and Button1's enabled state. The helper rewrites the LogIn_ID_1.ini left by Register with
''' the given password, selects the ID, clicks Button3 and waits for either outcome.
''' </summary>
Public Class LoginTest
    Private Shared Function LogIn(ByVal password As String, ByRef archiveEnabled As Boolean) As String
        Dim dir As String = NewFolder()
        Dim label As String = Nothing
        Dim enabled As Boolean
        Using New EqslServerHelper({"JA1TEST:secret"}, {"W1AW,20230806,0610,20M,FT8"})
            Register(dir, "JA1TEST", Path.Combine(dir, "Hamlog.hdb"))
            File.WriteAllLines(Path.Combine(dir, "LogIn_ID_1.ini"), {"JA1TEST:" & password & ":no_use:" & Path.Combine(dir, "Hamlog.hdb")})
            Ui.Run(dir, Sub()
                            Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                            f1.Show()
                            f1.ComboBox1.SelectedIndex = 0
                            f1.Button3.PerformClick()
                            ' The wait ends on a label text or a "failed" page, so the
                            ' wrong-password case does not run the full 60 seconds.
                            WaitFor(Function() f1.Label1.Text <> "" OrElse f1.WebBrowser1.DocumentText.Contains("failed"))
                            label = f1.Label1.Text
                            enabled = f1.Button1.Enabled
                            f1.ExitToolStripMenuItem.PerformClick()
                        End Sub)
        End Using
        ' Copied into the ByRef parameter only after Run has joined the thread, since VB lambdas
        ' cannot use ByRef parameters.
        archiveEnabled = enabled
        Return label
    End Function

    <Fact>
    Public Sub LogInWithTheRightPasswordEnablesTheArchive()
        Dim enabled As Boolean
        Assert.Equal("ＬｏｇＩｎ 完了", LogIn("secret", enabled))
        Assert.True(enabled)
    End Sub

    <Fact>
    Public Sub AWrongPasswordDoesNotLogIn()
        Dim enabled As Boolean
        Assert.NotEqual("ＬｏｇＩｎ 完了", LogIn("wrong", enabled))
        Assert.False(enabled)
    End Sub
End Class
