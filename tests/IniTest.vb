Public Class IniTest
    <Fact>
    Public Sub IniRulesTheProgramReliesOn()
        Dim file As String = Path.Combine(NewFolder(), "x.ini")
        ' The file and the section are created when needed.
        PutIni("Config", "ver", "2.03", file)
        PutIni("Config", "LogIn_URL", "https://www.eqsl.cc/qslcard/login.cfm", file)
        ' Sections and keys match without case.
        Assert.Equal("2.03", GetIni("config", "VER", "", file))
        PutIni("CONFIG", "Ver", "2.04", file)
        Assert.Equal("2.04", GetIni("Config", "ver", "", file))
        ' A missing key gives the default.
        Assert.Equal("dflt", GetIni("Config", "none", "dflt", file))
        Assert.Equal("", GetIni("Nosection", "ver", "", file))
        ' A Nothing value deletes the key and leaves the others.
        PutIni("Config", "ver", Nothing, file)
        Assert.Equal("", GetIni("Config", "ver", "", file))
        Assert.Equal("https://www.eqsl.cc/qslcard/login.cfm", GetIni("Config", "LogIn_URL", "", file))
    End Sub
End Class
