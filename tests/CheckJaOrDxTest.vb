''' <summary>
''' The shared JA/DX check runs twice in a row, first on JA1ABC and then on W1AW, so the second
''' result (flag 0, "dx") cannot be left over from the first.
''' </summary>
Public Class CheckJaOrDxTest
    <Fact>
    Public Sub EachCheckStartsFromZero()
        Check_JA_or_DX.calls_chk = "JA1ABC"
        Check_JA_or_DX.Check_JA_or_DX_sub()
        Assert.Equal(1, Check_JA_or_DX.MyCheck_fp)
        Assert.Equal("ja", Check_JA_or_DX.MyCheck_str)
        Check_JA_or_DX.calls_chk = "W1AW"
        Check_JA_or_DX.Check_JA_or_DX_sub()
        Assert.Equal(0, Check_JA_or_DX.MyCheck_fp)
        Assert.Equal("dx", Check_JA_or_DX.MyCheck_str)
    End Sub
End Class
