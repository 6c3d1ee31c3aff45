''' <summary>
''' Checks that JudgeCode returns "SJIS" for an empty byte array instead of failing.
''' </summary>
Public Class JudgeCodeTest
    <Fact>
    Public Sub AnEmptyFileIsJudgedSjisWithoutAnError()
        Assert.Equal("SJIS", Module3.JudgeCode(New Byte() {}))
    End Sub
End Class
