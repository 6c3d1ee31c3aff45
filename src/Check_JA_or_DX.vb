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
    ''' Sets MyCheck_str to "ja" for the prefixes 7J–7N, 8J–8N or JA–JS followed by a digit, and to
    ''' "dx" otherwise. For example, "JA1ABC" and "7K1XYZ" give ja, while "JT1ABC" gives dx.
    ''' MyCheck_fp counts the matching prefixes: 0 = DX, 1 = JA. Each check starts from 0.
    ''' </summary>
    Public Sub Check_JA_or_DX_sub()
        MyCheck_fp = 0

        MyCheck = calls_chk Like "7[J-N]#*" 'True False
        If MyCheck = True Then MyCheck_fp += 1

        MyCheck = calls_chk Like "8[J-N]#*" 'True False
        If MyCheck = True Then MyCheck_fp += 1

        MyCheck = calls_chk Like "J[A-S]#*" 'True False
        If MyCheck = True Then MyCheck_fp += 1

        If MyCheck_fp > 0 Then
            MyCheck_str = "ja"
        Else
            MyCheck_str = "dx"
        End If

    End Sub
End Module
