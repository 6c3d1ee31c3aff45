''' <summary>
''' Shows a wait message and closes itself shortly after loading: Load hides the title-bar buttons,
''' starts a 500 ms timer and stores the start time.
''' </summary>
Public Class Form21
    Private Sub Form21_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-------------------------------------------
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ControlBox = False

        Timer1.Interval = 500
        Timer1.Enabled = True
        Label1.Text = "[ Archive の処理 ] に移動します。１５秒程度掛かる時もあります。暫くお待ち下さい。"

        startDt2 = Now
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        endDt2 = Now
        ' The check is strictly greater than one second, so the window usually closes on the third
        ' tick, about 1.5 seconds in.
        If (endDt2 - startDt2).TotalSeconds > 1 Then
            Timer1.Enabled = False
            Me.Hide()
            Me.Close()
        End If

    End Sub
End Class
