Public Class IniTests
    <Fact>
    Sub IniValuesAreWrittenAndReadBack()
        Assert.NotEqual(0, writeinistring("测试", "路径", "D:\大4MOD\DK4MOD.exe"))
        Assert.NotEqual(0, writeinistring("测试", "Scale", -1))
        Assert.Equal("D:\大4MOD\DK4MOD.exe", getinistring("测试", "路径"))
        Assert.Equal(-1, getiniint("测试", "Scale"))

        writeinistring("测试", "Scale", 2)
        Assert.Equal(2, getiniint("测试", "Scale"))
        Assert.Equal("D:\大4MOD\DK4MOD.exe", getinistring("测试", "路径"))

        ' A missing key gives the default: -1 for a number, an empty string for text.
        Assert.Equal(-1, getiniint("测试", "Missing"))
        Assert.Equal("", getinistring("Missing", "路径"))
    End Sub
End Class
