Imports System.IO

Public Class SettingsTests
    Inherits UiTest

    ''' <summary>
    ''' Edits every server and display box but the primary address, so the Exit and Save runs start
    ''' from identical edits and TCPAddress must stay localhost.
    ''' </summary>
    Private Sub EditServerAndScreen(ByVal f As frmSettings)
        f.txtTcpPort.Text = "1234"
        f.txtTcpAddressBackup.Text = "backup"
        f.txtTcpPortBackup.Text = "4321"
        f.cmbClientId.Text = "7"
        f.cmbFontSize.Text = "10"
        f.chkWordWrap.Checked = True
    End Sub

    <Fact>
    Public Sub SettingsOpenOnCurrentValues()
        Dim fMain As frmWxMcliPda = StartMain("TCPAddress=localhost", "TCPPort=9600", "TCPAddressBackup=backup", "ClientId=5", "FontSize=9.5", "WordWrap=True",
                                              "Alarm Type 1=a.wav|1 Minute|1|0|-65536|-16711936|1")
        Dim sShown() As String = Nothing

        ' The handler runs while the settings form is up; values are copied out and checked after
        ' the menu click returns.
        WhenShown(Of frmSettings)(
            Sub(f)
                sShown = {f.txtTcpAddress.Text, f.txtTcpPort.Text, f.txtTcpAddressBackup.Text, f.txtTcpPortBackup.Text, f.cmbClientId.Text, CStr(f.cmbClientId.Items.Count),
                          f.cmbFontSize.Text, f.chkWordWrap.Checked, f.txtType.Text, f.txtWave.Text, f.cmbStyle.Text, f.chkProductToWave.Checked,
                          f.lblFore.BackColor.ToArgb, f.lblBack.BackColor.ToArgb}
                f.cmdExit.PerformClick()
            End Sub)
        fMain.mnuSettings.PerformClick()
        ' With no TCPPortBackup line the backup port shows 9600, the main port; chkProductToWave
        ' reads the alarm line's last field, 1.
        Assert.Equal({"localhost", "9600", "backup", "9600", "5", "100", "9.5", "True", "1", "a.wav", "1 Minute", "True", "-65536", "-16711936"}, sShown)
    End Sub

    <Fact>
    Public Sub SaveWritesEverySettingAndAppliesItWhileExitChangesNothing()
        Dim fMain As frmWxMcliPda = StartMain("TCPAddress=localhost", "FontSize=8")
        Dim sBefore As String = File.ReadAllText(IniFile)

        WhenShown(Of frmSettings)(
            Sub(f)
                EditServerAndScreen(f)
                f.cmdExit.PerformClick()
            End Sub)
        fMain.mnuSettings.PerformClick()
        ' Exit writes and applies nothing; 9501 is the port used when no TCPPort line exists.
        Assert.Equal(sBefore, File.ReadAllText(IniFile))
        Assert.Equal(9501, gblTCPPort)
        Assert.Equal(8.0F, fMain.rtxtMessage.Font.Size)

        WhenShown(Of frmSettings)(
            Sub(f)
                EditServerAndScreen(f)
                f.cmdSave.PerformClick()
            End Sub)
        fMain.mnuSettings.PerformClick()
        Dim sIni() As String = File.ReadAllLines(IniFile)
        ' Assert.Subset checks these lines occur among the file's lines, which hold other keys
        ' too.
        Assert.Subset(New HashSet(Of String)(sIni), New HashSet(Of String) From {"TCPAddress=localhost", "TCPPort=1234", "TCPAddressBackup=backup", "TCPPortBackup=4321", "ClientId=7", "FontSize=10", "WordWrap=True"})
        Assert.Equal(20, sIni.Count(Function(s) s.StartsWith("Alarm Type ")))
        Assert.Equal(10.0F, fMain.rtxtMessage.Font.Size)
        Assert.True(fMain.rtxtMessage.WordWrap)

        fMain.mnuConnect.PerformClick()
        Assert.Equal("localhost", wxCurrentAddress)
        Assert.Equal(1234, wxCurrentPort)

        fMain.mnuExit.PerformClick()
        ' A second main window, made after the first has exited, must come up with the saved
        ' values.
        Dim fAgain As New frmWxMcliPda
        fAgain.Show()
        Assert.Equal("backup 4321 7 10 True", String.Join(" ", New Object() {gblTCPAddressBackup, gblTCPPortBackup, gblClientId, gblFontSize, gblWordWrap}))
        Assert.Equal(10.0F, fAgain.rtxtMessage.Font.Size)
    End Sub

    <Fact>
    Public Sub SaveWithABoxThatIsNoNumberWritesNothingAndStaysOpen()
        Dim fMain As frmWxMcliPda = StartMain("TCPPort=9600")
        Dim sBefore As String = File.ReadAllText(IniFile)
        Dim sShown As New List(Of String)

        ' Each number box is made invalid in turn, the primary port by blanking it, while the
        ' others keep their old text.
        WhenShown(Of frmSettings)(
            Sub(f)
                For Each ctlBox As Control In {f.txtTcpPort, f.txtTcpPortBackup, f.cmbClientId, f.cmbFontSize}
                    Dim sOld As String = ctlBox.Text
                    ctlBox.Text = If(ctlBox Is f.txtTcpPort, "", "abc")
                    ' The message box is closed as soon as it shows, and its caption kept.
                    Dim timClose As New Timer With {.Interval = 50}
                    AddHandler timClose.Tick,
                        Sub()
                            ' Any open form other than the main and settings windows is taken as
                            ' the message box; polling goes on every 50 ms until one appears.
                            Dim fBox As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) Not TypeOf o Is frmWxMcliPda AndAlso Not TypeOf o Is frmSettings)
                            If Not fBox Is Nothing Then timClose.Stop() : sShown.Add(fBox.Text) : fBox.Close()
                        End Sub
                    timClose.Start()
                    ' A failed conversion is recorded as its message, so the assertion shows it
                    ' instead of the test stopping.
                    Try
                        f.cmdSave.PerformClick()
                    Catch ex As InvalidCastException
                        sShown.Add(ex.Message)
                    End Try
                    timClose.Stop()
                    ' A hidden form means Save went through, so the caption list falls short.
                    If Not f.Visible Then Exit For
                    ctlBox.Text = sOld
                Next
                f.Close()
            End Sub)
        fMain.mnuSettings.PerformClick()
        Assert.Equal({"Settings", "Settings", "Settings", "Settings"}, sShown)
        Assert.Equal(sBefore, File.ReadAllText(IniFile))
        Assert.Equal(9600, gblTCPPort)
    End Sub

    <Fact>
    Public Sub EachAlarmTypeKeepsItsEditsAndTheMainWindowUsesThem()
        Dim lServer As New FakeServer
        Dim fMain As frmWxMcliPda = ConnectMain(lServer)
        Dim sBackToTwo() As String = Nothing
        Dim lError As New StringWriter

        WhenShown(Of frmSettings)(
            Sub(f)
                f.tabSettings.SelectedIndex = 1
                ' Changing txtType stores the fields under the old type and loads the new type's,
                ' keeping edits to 2 and 3 apart.
                f.txtType.Value = 2
                f.txtWave.Text = "two.wav"
                f.cmbStyle.Text = "Continous"
                f.lblFore.BackColor = Color.Red
                f.lblBack.BackColor = Color.Yellow
                f.txtType.Value = 3
                f.txtWave.Text = "three.wav"
                f.chkProductToWave.Checked = True
                f.txtType.Value = 2
                ' Type 2's edits must survive the move to 3 and back, and type 3's product check
                ' must not carry over.
                sBackToTwo = {f.txtWave.Text, f.cmbStyle.Text, f.chkProductToWave.Checked}
                f.cmdPlay.PerformClick()
                f.cmdSave.PerformClick()
            End Sub)
        ' PlaySound output goes to standard error; it is captured here and restored in Finally so
        ' later tests write to the real stream.
        Console.SetError(lError)
        Try
            fMain.mnuSettings.PerformClick()
            Assert.StartsWith("PlaySound: two.wav (once)", lError.ToString)
            ' Type 2's style Continous should make this record loop two.wav and paint the
            ' description box red on yellow.
            lServer.Send(FakeServer.Rec("M", 2, "SVRTX", "Severe", "SEVERE"))
            ' The record arrives asynchronously, so the test waits for its description.
            WaitFor(Function() fMain.txtAFOSDesc.Text = "Severe")
            Assert.Contains("PlaySound: two.wav (loop)", lError.ToString)
        Finally
            Console.SetError(New StreamWriter(Console.OpenStandardError) With {.AutoFlush = True})
        End Try

        Assert.Equal({"two.wav", "Continous", "False"}, sBackToTwo)
        Dim sIni() As String = File.ReadAllLines(IniFile)
        ' Type 3 keeps its earlier style and colours, taking only the new wave and, in the last
        ' field, the product check.
        Assert.Contains("Alarm Type 2=two.wav|Continous|True|False|-65536|-256|False", sIni)
        Assert.Contains("Alarm Type 3=three.wav|Once|True|False|-16776961|-1|True", sIni)
        Assert.Equal(Color.Red.ToArgb, fMain.txtAFOSDesc.ForeColor.ToArgb)
        Assert.Equal(Color.Yellow.ToArgb, fMain.txtAFOSDesc.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub RequestAndTextWindowsTakeFontSizeAndWordWrap()
        Dim fMain As frmWxMcliPda = StartMain("FontSize=12", "WordWrap=True")
        Dim fText As New frmText

        fMain.mnuRequest.PerformClick()
        fText.Show()
        ' fRequest is the window the Request menu opens; both boxes take size 12 from the ini
        ' lines.
        Assert.Equal({12.0F, 12.0F}, {fRequest.txtBox.Font.Size, fText.txtBox.Font.Size})
        Assert.True(fRequest.txtBox.WordWrap And fText.txtBox.WordWrap)
    End Sub

End Class
