Imports System.IO

''' <summary>
''' ｊｐｇファイルを指定フォルダにコピー: copies the downloaded jpgs (strPath_set &amp; login_ID_ &amp;
''' "\jpg\") into the chosen album folder, kept in eQSL2Thw.ini as [Jpg_Copy] folderPath_thw.
''' </summary>
Public Class Form18

    Private Sub Form18_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Button2 reads the source folder back from this label when it lists the jpgs.
        Label3.Text = strPath_set & login_ID_ & "\jpg\"
        TextBox1.Text = folderPath_thw
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The dialog opens at the folder currently typed in the text box.
        FolderBrowserDialog1.SelectedPath = TextBox1.Text
        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then TextBox1.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    '' ==== コピー：コピー先に無い jpg だけをコピーする ====
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        folderPath_thw = Trim(TextBox1.Text)
        If folderPath_thw = "" Then Exit Sub
        ' The trailing "\" lets file names be appended directly, e.g. "D:\Album" becomes
        ' "D:\Album\".
        If Not folderPath_thw.EndsWith("\") Then folderPath_thw &= "\"
        ini_write()
        ' CreateDirectory does nothing when the folder already exists.
        Directory.CreateDirectory(folderPath_thw)
        Dim kazu As Integer = 0
        For Each jpg As String In Directory.GetFiles(Label3.Text, "*.jpg")
            Dim target As String = folderPath_thw & Path.GetFileName(jpg.Replace("\", "/"))
            ' A file whose name is already in the target is skipped, never overwritten, so kazu
            ' counts only new copies.
            If Not File.Exists(target) Then
                File.Copy(jpg, target)
                kazu += 1
            End If
        Next
        ' With every jpg already present, this reports 0 copied.
        Label1.Text = kazu.ToString & " 件 コピーしました。  " & folderPath_thw
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
