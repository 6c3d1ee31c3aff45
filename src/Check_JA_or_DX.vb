Option Explicit On

''' <summary>
''' The JA / DX check of a callsign: the caller sets calls_chk and calls Check_JA_or_DX_sub.
''' </summary>
Module Check_JA_or_DX
    Public calls_chk As String = ""
    Public MyCheck As Boolean
    Public MyCheck_fp As Integer
    Public MyCheck_str As String = ""
    Public MyCheck_str_left As String = ""
    Public MyCheck_str_right As String = ""

    ''' <summary>
    ''' Module2's JA_or_DX_check_sub_, started from MyCheck_fp = 0: MyCheck_fp is 0 for DX, 1 for JA.
    ''' </summary>
    Public Sub Check_JA_or_DX_sub()
        MyCheck_fp = 0
        JA_or_DX_check_sub_()
    End Sub
End Module
