''' <summary>
''' Drives the main window against FakeServer on loopback ports: the handshake and keep-alives, how
''' arriving frames are split and shown, the request window, the recent-codes list, and switching
''' between the primary and backup servers. Each test starts the window through StartMain or
''' ConnectMain, clicks menus with PerformClick, and reads what the client sent with NextFrame.
''' Timer intervals are first checked at their set values and then cut to 50 ms, so the timed steps
''' happen inside WaitFor's ten seconds.
''' </summary>
Public Class NetworkTests
    Inherits UiTest

    <Fact>
    Public Sub ConnectSendsHandshakeThenKeepAlives()
        Dim lServer As New FakeServer
        Dim fMain As frmWxMcliPda = StartMain("TCPPort=" & lServer.Port)

        fMain.mnuConnect.PerformClick()
        ' The log line is written during the click itself, since the connection is made on the
        ' client's background thread.
        Assert.StartsWith("Connecting to Host" & vbCrLf, fMain.rtxtMessage.Text)
        ' The handshake fields are separated by Chr(254).
        Assert.Equal("C" & Chr(254) & "000" & Chr(254) & "PDA-" & Net.Dns.GetHostName & Chr(254) & "1.0.0", lServer.Accept())
        WaitFor(Function() fMain.txtAFOSDesc.Text = "Connected")
        ' The icons are compared by the colour of one pixel: image 0 is expected while connected,
        ' and image 1 after a loss.
        Assert.Equal(Pixel(fMain.imgList.Images(0)), Pixel(fMain.picConnected.Image))

        Assert.Equal(180000, fMain.timKeepAlive.Interval)
        fMain.timKeepAlive.Interval = 50
        Assert.Equal("Z", lServer.NextFrame())
    End Sub

    <Fact>
    Public Sub ProductsShowNewestFirstUnderLabels()
        Dim lServer As New FakeServer
        Dim fMain As frmWxMcliPda = ConnectMain(lServer)
        ' The trailing spaces and blank lines are expected to be trimmed, leaving "Line A" in the
        ' log.
        Dim sFirst As String = FakeServer.Rec("M", 0, "ZFPEWX", "Desc A", "Line A   " & vbCrLf & vbCrLf)
        Dim sLabel As String = New String(Chr(151), 12) & Chr(183) & "Desc A" & Chr(183) & New String(Chr(151), 12)

        ' One record split over two arrivals, then two frames in one arrival.
        lServer.Send(sFirst.Substring(0, 10))
        ' The pause lets the first ten characters arrive alone, so the client must hold a partial
        ' frame until the rest comes.
        Threading.Thread.Sleep(200)
        ' "Plain" ends with Chr(250) and has no leading Chr(255), so it is a plain-text frame.
        lServer.Send(sFirst.Substring(10) & FakeServer.Rec("M", 0, "RWRTX", "Desc B", "Line B") & "Plain" & Chr(250))
        WaitFor(Function() fMain.rtxtMessage.Text.StartsWith("Plain"))

        Assert.StartsWith("Plain" & vbCrLf & New String(Chr(151), 12) & Chr(183) & "Desc B", fMain.rtxtMessage.Text)
        ' Newest text sits at the top. The connect line and a 40-character rule stay at the
        ' bottom.
        Assert.EndsWith(vbCrLf & "Line B" & vbCrLf & sLabel & vbCrLf & "Line A" & vbCrLf & "Connecting to Host" & vbCrLf & New String(Chr(151), 40) & vbCrLf, fMain.rtxtMessage.Text)
        Assert.Equal(Color.Black, fMain.txtAFOSDesc.ForeColor)
        ' Alarm type 0 is expected to leave the colours black on white.
        Assert.Equal(Color.White, fMain.txtAFOSDesc.BackColor)
    End Sub

    <Fact>
    Public Sub RequestShowsReplyInRequestWindowOnly()
        Dim lServer As New FakeServer
        Dim fMain As frmWxMcliPda = StartMain("TCPPort=" & lServer.Port)

        fMain.mnuRequest.PerformClick()
        fRequest.txtProduct.Text = "abc"
        fRequest.cmdRequest.PerformClick()
        ' Before any connection, the request is answered in the window itself.
        Assert.Equal("You are not connected to the Weather Message server.", fRequest.txtBox.Text)

        fMain.mnuConnect.PerformClick()
        lServer.Accept()
        WaitFor(Function() fMain.WinSock.Connected)
        fRequest.txtProduct.Text = ""
        ' The empty code sends nothing: the next frame the server reads is PABC.
        fRequest.cmdRequest.PerformClick()
        fRequest.txtProduct.Text = " abc "
        fRequest.cmdRequest.PerformClick()
        ' The box echoes the code as typed, while the frame carries it trimmed and upper-cased.
        Assert.Equal("Requesting  abc ", fRequest.txtBox.Text)
        Assert.Equal("PABC", lServer.NextFrame())

        Dim sLog As String = fMain.rtxtMessage.Text
        lServer.Send(FakeServer.Rec("R", 1, "ABC", "Reply", "Reply text"))
        WaitFor(Function() fRequest.txtBox.Text = "Reply text")
        ' A reply record goes to the request window only. The main log is unchanged and the recent
        ' list gets nothing.
        Assert.Equal(sLog, fMain.rtxtMessage.Text)
        Assert.Equal(0, wxRecentProduct.Count)
        fRequest.mnuExit.PerformClick()
        Assert.Null(fRequest)
    End Sub

    <Fact>
    Public Sub RecentListsCodesNewestFirstAndRequestsThePick()
        Dim lServer As New FakeServer
        Dim fMain As frmWxMcliPda = ConnectMain(lServer)
        Dim sFrames As String = ""

        For iCode As Integer = 1 To 42
            sFrames &= FakeServer.Rec("M", 0, "CODE" & iCode, "D", "T")
        Next
        lServer.Send(sFrames & FakeServer.Rec("M", 0, "CODE42", "D", "Last"))
        WaitFor(Function() fMain.rtxtMessage.Text.StartsWith("Last"))
        ' Of 42 distinct codes only the newest 40 are kept, so CODE1 and CODE2 drop out and CODE3
        ' is item 40. The repeated CODE42 adds no second entry.
        Assert.Equal(40, wxRecentProduct.Count)
        Assert.Equal({"CODE42", "CODE41", "CODE3"}, {wxRecentProduct(1), wxRecentProduct(2), wxRecentProduct(40)})

        fMain.mnuRequest.PerformClick()
        ' Closing the list with Exit sends no request, since the next frame read is PCODE41.
        WhenShown(Of frmRecent)(Sub(f) f.cmdExit.PerformClick())
        fRequest.mnuRecent.PerformClick()
        ' Picking index 1, the second-newest code, fills the product box and sends the request.
        WhenShown(Of frmRecent)(Sub(f) f.lstRecent.SelectedIndex = 1)
        fRequest.mnuRecent.PerformClick()
        Assert.Equal("CODE41", fRequest.txtProduct.Text)
        Assert.Equal("PCODE41", lServer.NextFrame())
    End Sub

    <Fact>
    Public Sub ServerLossLogsAndRetriesTurnAboutWithBackup()
        Dim lPrimary As New FakeServer
        Dim lBackup As New FakeServer
        ' "localhost" with the second server's port is the backup; the primary stays on 127.0.0.1.
        Dim fMain As frmWxMcliPda = ConnectMain(lPrimary, "TCPAddressBackup=localhost", "TCPPortBackup=" & lBackup.Port)

        lPrimary.Client.Close()
        WaitFor(Function() fMain.txtAFOSDesc.Text = "Disconnected")
        Assert.Equal(Pixel(fMain.imgList.Images(1)), Pixel(fMain.picConnected.Image))
        ' After a loss, the retry timer runs every minute.
        Assert.True(fMain.timTcpTimer.Enabled)
        Assert.Equal(60000, fMain.timTcpTimer.Interval)

        fMain.timTcpTimer.Interval = 50
        ' The retry turns to the backup.
        lBackup.Accept()
        WaitFor(Function() fMain.txtAFOSDesc.Text = "Connected")
        Assert.Equal("localhost", wxCurrentAddress)

        ' With the primary no longer listening and the backup dropped, the retry goes back to the
        ' primary and is refused. 10061 is the Windows Sockets code for a refused connection.
        lPrimary.Listener.Stop()
        lBackup.Client.Close()
        WaitFor(Function() fMain.txtAFOSDesc.Text = "Disconnected")
        fMain.timTcpTimer.Interval = 50
        WaitFor(Function() fMain.rtxtMessage.Text.StartsWith("Socket Error: 10061 - "))
        Assert.Equal("127.0.0.1", wxCurrentAddress)
        Assert.Contains(vbCrLf & New String(Chr(151), 30) & vbCrLf, fMain.rtxtMessage.Text)

        ' A manual Connect after that failure turns to the backup again.
        fMain.mnuConnect.PerformClick()
        Assert.Equal("localhost", wxCurrentAddress)
    End Sub

End Class
