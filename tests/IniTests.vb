Public Class IniTests
    <Fact>
    Sub IniValuesAreWrittenAndReadBack()
        Assert.NotEqual(0, WriteINIString("测试", "路径", "D:\大4MOD\DK4MOD.exe"))
        Assert.NotEqual(0, WriteINIString("测试", "Scale", -1))
        Assert.Equal("D:\大4MOD\DK4MOD.exe", GetINIString("测试", "路径"))
        Assert.Equal(-1, GetINIInt("测试", "Scale"))

        WriteINIString("测试", "Scale", 2)
        Assert.Equal(2, GetINIInt("测试", "Scale"))
        Assert.Equal("D:\大4MOD\DK4MOD.exe", GetINIString("测试", "路径"))

        ' A missing key gives the default: -1 for a number, an empty string for text.
        Assert.Equal(-1, GetINIInt("测试", "Missing"))
        Assert.Equal("", GetINIString("Missing", "路径"))
    End Sub
End Class
