''' <summary>
''' Shows the result of Form1's copy of the jpgs whose callsign is shorter than 6 characters.
''' </summary>
Public Class Form23

    Private Sub Form23_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "コールサインが６文字未満の ＪＰＧ : " & Calsign_less_than_6_digits_rec.ToString & " 件   → " & folderPath_thw
        For Each item As Object In Form1.ListBox1.Items
            ListBox1.Items.Add(item)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
