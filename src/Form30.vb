''' <summary>
''' Counts on a button press how many rows of the user's Archive.csv have 13 or more comma-separated
''' fields (fp3) and how many have fewer (fp5), leaving both tallies in shared counters.
''' </summary>
Public Class Form30

    Private Sub Form30_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"

        'StreamReaderオブジェクトを作成する

        fp3 = 0
        fp5 = 0

        Archive_csv_rec = 0

        Dim sr1 As New System.IO.StreamReader(fileName7,
            System.Text.Encoding.Default)

        Do While sr1.Peek() <> -1

            tmp = sr1.ReadLine()

            Dim ks0() As String = {","}

            Dim ss0 As String = tmp

            Dim kr0() As String = ss0.Split(ks0, StringSplitOptions.None)

            fp4 = kr0.GetUpperBound(0)

            ' An upper bound above 11 means 13 or more fields, the shape Form3 writes with its
            ' leading number. A blank line splits into one field and is counted in fp5.
            If fp4 > 11 Then

                fp3 = fp3 + 1

            Else

                fp5 = fp5 + 1

            End If

        Loop
        '閉じる
        sr1.Close()

    End Sub
End Class
