' Stand-in for SendKeys, which types into the foreground window on Windows. Mono's goes through
' X11 key codes and loses shifted and some other characters here ("_" arrives as "-", "\" is
' dropped), so a typed path comes out wrong. This one works on this program's own windows: the
' text goes into the focused text box of the active form, and {ENTER} or ~ presses the form's
' AcceptButton, as Enter does in a dialog.
Public Class SendKeys
    Public Shared Sub Send(ByVal keys As String)
        Dim f As Form = If(Form.ActiveForm, Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible))
        If f Is Nothing Then Exit Sub
        Dim i As Integer = 0
        While i < keys.Length
            Dim text As String
            If keys(i) = "{"c AndAlso keys.IndexOf("}"c, i + 2) > 0 Then
                Dim close As Integer = keys.IndexOf("}"c, i + 2)
                text = keys.Substring(i + 1, close - i - 1)
                i = close + 1
                If text.Equals("ENTER", StringComparison.OrdinalIgnoreCase) Then text = vbCr
            Else
                text = If(keys(i) = "~"c, vbCr, keys(i).ToString)
                i += 1
            End If
            If text = vbCr Then
                If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick()
            Else
                Dim box As Control = f.ActiveControl
                While TypeOf box Is ContainerControl AndAlso CType(box, ContainerControl).ActiveControl IsNot Nothing
                    box = CType(box, ContainerControl).ActiveControl
                End While
                If TypeOf box Is TextBoxBase Then CType(box, TextBoxBase).SelectedText = text
            End If
        End While
    End Sub
End Class
