''' <summary>
''' Runs two checks of the Hamlog hdb file from Form1's menu and reads the reports they write beside
''' it. The first test expects one flagged record, a record with a backslash-n sequence inside its
''' fields, and a message counting 1 件. The second test reaches Form25 through Form24 and expects a
''' record with an impossible date to be listed both in hdb_Date_time_error.csv and in Form25's text
''' box.
''' </summary>
Public Class Form1HdbTest
    <Fact>
    Public Sub CheckHdbFindsARecordWithALineBreak()
        Dim dir As String = NewFolder()
        Dim hdb As String = Path.Combine(dir, "Hamlog.hdb")
        ' The fields are tab-separated. VB strings have no escapes, so "\n" here is a literal
        ' backslash and n, not a real break. It sits in the 13th and 16th fields of the second
        ' record, and the report should name those fields with the text before it: "via eQSL" and
        ' "DL".
        File.WriteAllLines(hdb, {"W1AW	23/08/06	15:10J	599	599	14.074	FT8	291	FN31	J -	Hiram	CT				K",
                                 "DL1ABC	23/09/01	03:30U	599	599	21.074	FT8	230	JO62	J -	Hans	Berlin	via eQSL\nnew line			DL\nx"})
        Register(dir, "JA1TEST", hdb)
        Dim texts As New List(Of String)
        Ui.Run(dir, Sub()
                        AnswerMessageBoxes(DialogResult.OK, texts)
                        Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                        f1.Show()
                        f1.CheckhdbToolStripMenuItem.PerformClick()
                        f1.ExitToolStripMenuItem.PerformClick()
                    End Sub)
        Assert.Contains("1 件", texts.Single)
        Dim report As String = File.ReadAllText(Path.Combine(dir, "Hamlog_check.csv"))
        Assert.Contains("13 項目  : via eQSL", report)
        Assert.Contains("16 項目  : DL", report)
        Assert.Contains("2      ,DL1ABC", report)
        Assert.DoesNotContain("W1AW", report)
    End Sub

    <Fact>
    Public Sub DateTimeCheckListsABadHdbDate()
        Dim dir As String = NewFolder()
        Dim hdb As String = Path.Combine(dir, "Hamlog.hdb")
        File.WriteAllLines(hdb, {"W1AW	23/08/06	15:10J	599	599	14.074	FT8	291	FN31	J -	Hiram	CT				K",
                                 "K1ABC	23/02/30	21:00J	599	599	7.074	FT8	291	FN42	J -	Bob	MA				K"})
        Register(dir, "JA1TEST", hdb)
        Dim shown As String = Nothing
        Ui.Run(dir, Sub()
                        ' The Form25 handler is registered inside the Form24 one, before Form24's
                        ' Button1 is clicked, so it is ready to capture the text box that click
                        ' leads to.
                        WhenShown(Of Form24)(Sub(f24)
                                                 WhenShown(Of Form25)(Sub(f25)
                                                                          shown = f25.TextBox1.Text
                                                                          f25.Close()
                                                                      End Sub)
                                                 f24.Button1.PerformClick()
                                                 f24.Close()
                                             End Sub)
                        Dim f1 = Global.eQSL2Thw.My.MyProject.Forms.Form1
                        f1.Show()
                        f1.DetaCheckToolStripMenuItem.PerformClick()
                        f1.ExitToolStripMenuItem.PerformClick()
                    End Sub)
        Dim lines = File.ReadAllLines(Path.Combine(dir, "hdb_Date_time_error.csv"))
        Assert.Single(lines)
        Assert.Contains("2,K1ABC,23/02/30,21:00J", lines(0))
        Assert.Contains("K1ABC", shown)
    End Sub
End Class
