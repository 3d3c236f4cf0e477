Imports System.IO

Public Class WxIniTests

    <Fact>
    Public Sub MissingFileOrKeyGivesTheDefaultAndSaveKeepsOtherLines()
        Dim iniFile As New WxIni
        Dim sPath As String = Path.Combine(AppFolder, "WxIniTest.ini")

        ' With the file deleted, reading gives the default and saving creates the file with the
        ' section header and key.
        File.Delete(sPath)
        Assert.Equal("none", iniFile.GetSetting("WxIniTest", "Settings", "Key", "none"))
        iniFile.SaveSetting("WxIniTest", "Settings", "Key", "one")
        Assert.Equal({"[Settings]", "Key=one"}, File.ReadAllLines(sPath))

        ' Sections and keys match without regard to case, and a value keeps everything after the
        ' first equals sign.
        File.WriteAllLines(sPath, {"; note", "[Other]", "Key=other", "[settings]", "Kept=a=b", "key=old", "[Last]", "X=1"})
        Assert.Equal("none", iniFile.GetSetting("WxIniTest", "Settings", "Missing", "none"))
        Assert.Equal("a=b", iniFile.GetSetting("WxIniTest", "Settings", "Kept", "none"))
        ' An existing key is replaced in place under the caller's spelling, a new key goes at the
        ' end of its section, and a new section at the end of the file.
        iniFile.SaveSetting("WxIniTest", "Settings", "Key", "new")
        iniFile.SaveSetting("WxIniTest", "Settings", "Added", "2")
        iniFile.SaveSetting("WxIniTest", "New", "Y", "3")
        Assert.Equal({"; note", "[Other]", "Key=other", "[settings]", "Kept=a=b", "Key=new", "Added=2", "[Last]", "X=1", "[New]", "Y=3"}, File.ReadAllLines(sPath))
    End Sub

End Class
