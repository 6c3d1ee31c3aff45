' Stand-in for the user32.dll window calls (FindWindow, FindWindowA, FindWindowEx, SendMessage),
' which are not on this machine. It works on this program's own windows: a window is an open
' form found by its caption, a child is a control found by its text, and SendMessage with
' BM_CLICK clicks a button.
Module User32
    Public Const BM_CLICK As Integer = 245

    ''' <summary>
    ''' The open form whose caption is lpWindowName (the class name is not looked at); IntPtr.Zero when none.
    ''' </summary>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
        For Each f As Form In Application.OpenForms
            If f.Text = lpWindowName Then Return f.Handle
        Next
        Return IntPtr.Zero
    End Function

    Public Function FindWindowA(ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
        Return FindWindow(lpClassName, lpWindowName).ToInt32
    End Function

    ''' <summary>
    ''' The first control under the window hwndParent, after hwndChildAfter, whose text is lpszWindow; 0 when none.
    ''' </summary>
    Public Function FindWindowEx(ByVal hwndParent As Integer, ByVal hwndChildAfter As Integer, ByVal lpszClass As String, ByVal lpszWindow As String) As Integer
        Dim parent As Control = Control.FromHandle(New IntPtr(hwndParent))
        If parent Is Nothing Then Return 0
        Dim passed As Boolean = (hwndChildAfter = 0)
        Dim found As Integer = 0
        Dim search As Action(Of Control) = Nothing
        search = Sub(c As Control)
                     For Each child As Control In c.Controls
                         If found <> 0 Then Exit Sub
                         If passed And child.Text = lpszWindow Then
                             found = child.Handle.ToInt32
                             Exit Sub
                         End If
                         If child.Handle.ToInt32 = hwndChildAfter Then passed = True
                         search(child)
                     Next
                 End Sub
        search(parent)
        Return found
    End Function

    ''' <summary>
    ''' Only BM_CLICK is carried out: the button hWnd is clicked.
    ''' </summary>
    Public Function SendMessage(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Dim c As Control = Control.FromHandle(New IntPtr(hWnd))
        If wMsg = BM_CLICK AndAlso TypeOf c Is IButtonControl Then
            CType(c, IButtonControl).PerformClick()
        End If
        Return 0
    End Function
End Module
