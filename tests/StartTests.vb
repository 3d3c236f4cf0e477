''' <summary>
''' Starts the main window from ini lines giving an address but no port, then checks the 9501
''' fallback port, the applied font size and word wrap, a status picture matching image 1 of imgList
''' and not image 0, the four top menus, and that Exit disposes the form.
''' </summary>
Public Class StartTests
    Inherits UiTest

    <Fact>
    Public Sub MainWindowStartsOnIniSettingsDisconnected()
        Dim fMain As frmWxMcliPda = StartMain("TCPAddress=localhost", "FontSize=10", "WordWrap=True")

        Assert.Equal("localhost", gblTCPAddress)
        Assert.Equal(9501, gblTCPPort)
        Assert.Equal(10.0F, fMain.rtxtMessage.Font.Size)
        Assert.True(fMain.rtxtMessage.WordWrap)
        Assert.Equal(Pixel(fMain.imgList.Images(1)), Pixel(fMain.picConnected.Image))
        Assert.NotEqual(Pixel(fMain.imgList.Images(0)), Pixel(fMain.picConnected.Image))
        Assert.Equal("&Options &Silence &Request &Alarms", String.Join(" ", fMain.MainMenu1.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text)))

        fMain.mnuExit.PerformClick()
        Assert.True(fMain.IsDisposed)
    End Sub

End Class
