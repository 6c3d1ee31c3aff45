Imports System.IO

''' <summary>
''' The viewer of the saved card disp_jpg_name (Form3's grid click), shown modally.
''' </summary>
Public Class Form8

    Private Sub Form8_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = " " & disp_jpg_name & "   Form8"
        ' Read through a stream, so the jpg file is not kept open while it is shown.
        PictureBox1.Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(disp_jpg_name)))
    End Sub

    Private Sub Form8_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        PictureBox1.Image = Nothing
    End Sub
End Class
