Imports System.IO

' The forms share one UI loop and the program-wide values, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared steps: the INI file, the main window as Main starts it, the UI loop, modal dialogs.
''' </summary>
Public Module Helpers

    Public ReadOnly Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
    Public ReadOnly AppFolder As String = Path.GetDirectoryName(GetType(frmWxMcliPda).Assembly.Location)
    Public ReadOnly IniFile As String = Path.Combine(AppFolder, "WxMcliPda.ini")

    ''' <summary>
    ''' Writes the [Settings] lines to the INI file, then starts the main window as Main does.
    ''' </summary>
    Public Function StartMain(ByVal ParamArray Lines() As String) As frmWxMcliPda
        File.WriteAllLines(IniFile, New String() {"[Settings]"}.Concat(Lines))
        Dim fMain As New frmWxMcliPda
        fMain.Show()
        Return fMain
    End Function

    ''' <summary>
    ''' Starts the main window on the server's port and connects through Options > Connect.
    ''' </summary>
    Public Function ConnectMain(ByVal Server As FakeServer, ByVal ParamArray Lines() As String) As frmWxMcliPda
        Dim fMain As frmWxMcliPda = StartMain(New String() {"TCPPort=" & Server.Port}.Concat(Lines).ToArray)
        fMain.mnuConnect.PerformClick()
        Server.Accept()
        WaitFor(Function() fMain.txtAFOSDesc.Text = "Connected")
        Return fMain
    End Function

    ''' <summary>
    ''' Runs the UI loop until the condition holds, ten seconds at the most.
    ''' </summary>
    Public Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim dEnd As Date = Now.AddSeconds(10)
        While Not Condition() AndAlso Now < dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(Condition())
    End Sub

    ''' <summary>
    ''' Runs the action on the form of type T once it shows, as inside a modal dialog.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(ByVal Action As Action(Of T))
        Dim timWait As New Timer With {.Interval = 50}
        AddHandler timWait.Tick,
            Sub()
                Dim fShown As T = Application.OpenForms.OfType(Of T).FirstOrDefault
                If Not fShown Is Nothing AndAlso fShown.Visible Then
                    timWait.Stop()
                    Action(fShown)
                End If
            End Sub
        timWait.Start()
    End Sub

    ''' <summary>
    ''' Clicks the control at the point: the pointer moves there, then the control's Click is raised.
    ''' </summary>
    Public Sub ClickAt(ByVal Ctl As Control, ByVal At As Point)
        Cursor.Position = Ctl.PointToScreen(At)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl, {EventArgs.Empty})
    End Sub

    Public Function Pixel(ByVal Image As Image) As Integer
        Return CType(Image, Bitmap).GetPixel(8, 8).ToArgb
    End Function

End Module

''' <summary>
''' Closes what a test left open: the main window through Options > Exit, then the other forms.
''' </summary>
Public MustInherit Class UiTest
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not fMainForm Is Nothing AndAlso Not fMainForm.IsDisposed Then
            ' The form's timers outlive it here, where no process ends with the window.
            For Each timStop As Timer In {fMainForm.timKeepAlive, fMainForm.timTcpTimer, fMainForm.timSoundAlarm, fMainForm.timActiveAlarm}
                timStop.Enabled = False
            Next
            fMainForm.mnuExit.PerformClick()
        End If
        For Each fOpen As Form In Application.OpenForms.Cast(Of Form).ToArray
            fOpen.Close()
        Next
        fRequest = Nothing
    End Sub

End Class
