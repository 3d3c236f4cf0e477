Imports System.IO

Public Class AlarmTests
    Inherits UiTest

    Private Function Expiry(ByVal Minutes As Integer) As String
        ' Negative minutes give an expiry already past, as the sweep test below uses with -20 and
        ' -10.
        Return Date.UtcNow.AddMinutes(Minutes).ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    <Fact>
    Public Sub AlarmsWindowListsEachAlarmOnceAndOpensItsText()
        Dim lServer As New FakeServer
        Dim fMain As frmWxMcliPda = ConnectMain(lServer)
        ' This record is sent twice. The test expects the repeat neither to add a second entry nor
        ' to move ahead of SVRTX. ZFPTX, which has no expiry, is expected not to be listed.
        Dim sTornado As String = FakeServer.Rec("M", 0, "TORTX", "Tornado", "TORNADO TEXT", Expiry(30), "Travis;Hays")
        Dim sCells As New List(Of String)
        Dim sHeaderText As String = Nothing
        Dim sText As String = Nothing

        lServer.Send(sTornado & FakeServer.Rec("M", 0, "SVRTX", "Severe", "SEVERE TEXT", Expiry(30), "Bexar") & sTornado & FakeServer.Rec("M", 0, "ZFPTX", "Forecast", "NO EXPIRY"))
        ' Frames are taken in order, so once the last text shows, every earlier record has been
        ' handled.
        WaitFor(Function() fMain.rtxtMessage.Text.StartsWith("NO EXPIRY"))
        Assert.Equal({"SVRTX", "TORTX"}, wxAlarms.Select(Function(a) a.aaAFOS))

        ' This is set up before the menu click at the end, because the window opens as a dialog.
        ' The helper's timer then runs this action inside the dialog's loop.
        WhenShown(Of frmAlarms)(
            Sub(f)
                For iColumn As Integer = 0 To 3
                    ' Row 1 holds wxAlarms(1), TORTX, as the assert below compares against. Its
                    ' four cells are description, counties, expiry and time left.
                    sCells.Add(CStr(f.grdAlarms(1, iColumn)))
                Next
                Dim rCell As Rectangle = f.grdAlarms.GetCellBounds(1, 0)
                WhenShown(Of frmText)(
                    Sub(t)
                        sText = t.txtBox.Text
                        t.cmdExit.PerformClick()
                    End Sub)
                ' Five pixels above row 0's top lands on the column header, and the test expects
                ' no text window to open from there.
                ClickAt(f.grdAlarms, New Point(rCell.X + 5, f.grdAlarms.GetCellBounds(0, 0).Y - 5))
                sHeaderText = sText
                ClickAt(f.grdAlarms, New Point(rCell.X + 5, rCell.Y + 5))
                f.cmdExit.PerformClick()
            End Sub)
        fMain.mnuAlarms.PerformClick()

        ' "Travis;Hays" comes back joined with ", ", and the expiry matches the stored date
        ' formatted with "g".
        Assert.Equal({"Tornado", "Travis, Hays", Format(wxAlarms(1).aaExpireDate, "g")}, sCells.Take(3))
        ' The expiry was 30 minutes ahead when sent, and time passes before the cell is read, so
        ' the whole-minute count may already be 29.
        Assert.Matches("^(29|30) min$", sCells(3))
        Assert.Null(sHeaderText)
        Assert.Equal("TORNADO TEXT", sText)
    End Sub

    <Fact>
    Public Sub SweepDropsAlarmsLongPastExpiryThenStops()
        Dim lServer As New FakeServer
        Dim fMain As frmWxMcliPda = ConnectMain(lServer)

        lServer.Send(FakeServer.Rec("M", 0, "OLD", "Old", "OLD", Expiry(-20)) & FakeServer.Rec("M", 0, "RECENT", "Recent", "RECENT", Expiry(-10)))
        WaitFor(Function() fMain.rtxtMessage.Text.StartsWith("RECENT"))
        ' Both alarms are kept on arrival, even OLD, which is already more than 15 minutes past;
        ' only the sweep removes them.
        Assert.Equal(2, wxAlarms.Length)
        Assert.Equal(60000, fMain.timActiveAlarm.Interval)

        ' A 50 ms sweep lets WaitFor see the removal within its ten seconds.
        fMain.timActiveAlarm.Interval = 50
        WaitFor(Function() wxAlarms.Length = 1)
        Assert.Equal("RECENT", wxAlarms(0).aaAFOS)
        ' The sweep stays on while any alarm is left.
        Assert.True(fMain.timActiveAlarm.Enabled)

        ' Pushing the expiry 16 minutes back takes RECENT past the 15-minute mark. Assigning
        ' through the array element changes the stored structure in place.
        wxAlarms(0).aaExpireDate = Now.AddMinutes(-16)
        WaitFor(Function() Not fMain.timActiveAlarm.Enabled)
        Assert.Empty(wxAlarms)
    End Sub

    <Fact>
    Public Sub AlarmTypesPlayTheirSoundsAsSet()
        Dim lServer As New FakeServer
        ' The pipe fields follow wxAlarmTypes in order: wave, style, pop-up, on top, fore colour,
        ' back colour and the AWIPS-wave flag.
        Dim fMain As frmWxMcliPda = ConnectMain(lServer, "Alarm Type 1=one.wav|Once|1|0|-1|-16776961|0", "Alarm Type 2=minute.wav|1 Minute|1|0|-1|-1|0",
                                                "Alarm Type 3=loop.wav|Continous|1|0|-1|-1|0", "Alarm Type 4=wave.wav|Once|1|0|-1|-1|1")
        Dim lError As New StringWriter
        ' This clears the captured error text, sends one record, waits for its text to show, and
        ' returns what the PlaySound stub wrote.
        Dim Play = Function(iType As Integer, sAFOS As String) As String
                       lError.GetStringBuilder.Clear()
                       lServer.Send(FakeServer.Rec("M", iType, sAFOS, "D", sAFOS & iType))
                       WaitFor(Function() fMain.rtxtMessage.Text.StartsWith(sAFOS & iType))
                       Return lError.ToString
                   End Function

        Directory.CreateDirectory(Path.Combine(AppFolder, "Sounds"))
        ' These files are empty, so loading them fails. The stub writes its line before loading,
        ' though, so the StartsWith checks still hold.
        File.WriteAllText(Path.Combine(AppFolder, "Sounds", "TORTX.wav"), "")
        File.WriteAllText(Path.Combine(AppFolder, "Sounds", "SVR.wav"), "")
        Console.SetError(lError)
        Try
            Assert.StartsWith("PlaySound: one.wav (once)", Play(1, "A"))
            Assert.Equal(-16776961, fMain.txtAFOSDesc.BackColor.ToArgb)
            ' Type 25 lies outside 1 to 20, yet the test expects type 1's sound and a white
            ' background.
            Assert.StartsWith("PlaySound: one.wav (once)", Play(25, "B"))
            Assert.Equal(Color.White, fMain.txtAFOSDesc.BackColor)
            Assert.StartsWith("PlaySound: " & AppFolder & "\Sounds\TORTX.wav (once)", Play(4, "TORTX"))
            ' No SVRAB.wav exists, so the test expects SVR.wav, the file named by the code's first
            ' three letters.
            Assert.StartsWith("PlaySound: " & AppFolder & "\Sounds\SVR.wav (once)", Play(4, "SVRAB"))
            ' With no file for the code, the type's own wave plays.
            Assert.StartsWith("PlaySound: wave.wav (once)", Play(4, "XYZAB"))
            Assert.False(fMain.wxPlayingSound)

            Assert.StartsWith("PlaySound: minute.wav (loop)", Play(2, "C"))
            Assert.True(fMain.wxPlayingSound)
            Assert.Equal(60000, fMain.timSoundAlarm.Interval)
            ' While a looping sound plays, a once-style alarm makes no PlaySound call at all.
            Assert.Equal("", Play(1, "D"))
            fMain.timSoundAlarm.Interval = 50
            WaitFor(Function() Not fMain.wxPlayingSound)

            ' "Continous" loops with no timer to end it; only Silence stops it.
            Assert.StartsWith("PlaySound: loop.wav (loop)", Play(3, "E"))
            Assert.False(fMain.timSoundAlarm.Enabled)
            fMain.mnuSilence.PerformClick()
            Assert.False(fMain.wxPlayingSound)
            Assert.StartsWith("PlaySound: one.wav (once)", Play(1, "F"))
        Finally
            ' SetError replaced standard error for the whole process, so it is put back here with
            ' AutoFlush on.
            Console.SetError(New StreamWriter(Console.OpenStandardError) With {.AutoFlush = True})
        End Try
    End Sub

End Class
