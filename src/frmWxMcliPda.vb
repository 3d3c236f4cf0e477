''' <summary>
''' A Windows Forms client that connects over TCP to a message server, shows incoming messages
''' newest-first in a rich text box, plays configured alarm sounds and keeps lists of active alarms
''' and recently seen products. WinSock_onDataArrival buffers socket data in fullMsg, cuts it into
''' messages at each Chr(250) and passes each one through WxThreadPassData with a synchronous Invoke
''' to procMessage on the form's thread. The connect, disconnect and socket-error events set
''' wxThreadConnected and invoke WinSock_Update_Status. That method either starts the keep-alive
''' timer or arms timTcpTimer, whose tick alternates between the primary and backup address and
''' calls connectServer. The Load handler must run first, because it reads the settings, fills
''' wxType entries 1 to 20 and creates wxRecentProduct and an empty wxAlarms. wxLastType and
''' wxLastDesc carry the previous message's banner, which is written above that message only when
''' the next message or a connect attempt inserts text at the top.
''' </summary>
Public Class frmWxMcliPda

    Public Shared Sub Main()
        Application.Run(New frmWxMcliPda())
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Declared WithEvents so its events reach the Handles methods below; mnuExit_Click sets it to
    ''' Nothing and connectServer creates a new one in that case.
    ''' </summary>
    Public WithEvents WinSock As New SocketsClient

    ''' <summary>
    ''' -1 means no banner is pending, and Load sets it that way; any value of 0 or more means a
    ''' banner with wxLastDesc is still owed above the most recent message.
    ''' </summary>
    Dim wxLastType As Integer = 0
    ''' <summary>
    ''' The socket thread assigns one message here and procMessage reads it; because Invoke waits
    ''' for procMessage to finish, a value is read before the next one is assigned.
    ''' </summary>
    Public WxThreadPassData As String
    Public WxThreadPassError As String
    Public wxThreadConnected As Boolean
    ''' <summary>
    ''' True while a looping sound plays; playAlarm then starts no other sound until
    ''' mnuSilence_Click clears it.
    ''' </summary>
    Public wxPlayingSound As Boolean
    Dim wxLastDesc As String = String.Empty

    Const clMaxRecentProducts As Integer = 40
    ''' <summary>
    ''' Caps the upper bound of wxAlarms, so at most 51 entries (indexes 0 to 50) are kept.
    ''' </summary>
    Const clMaxAlarms As Integer = 50


    ''' <summary>
    ''' Trims the log, writes any pending banner or a plain separator, notes the attempt and calls
    ''' Connect; on error it shows the message and retries in 60 seconds through timTcpTimer.
    ''' </summary>
    Private Sub connectServer()
        On Error GoTo connectServer_Error
        ' Stops the retry timer so it cannot start a second attempt while this one runs.
        timTcpTimer.Enabled = False

        ' Newest text sits at the top, so removing everything past character 64000 drops the
        ' oldest lines; for example, 64500 characters lose their last 500.
        If Len(rtxtMessage.Text) > 64000 Then
            With rtxtMessage
                .SelectionStart = 64000
                .SelectionLength = Len(rtxtMessage.Text) - 64000
                .SelectedText = String.Empty
                .SelectionStart = 0
            End With
        End If

        With rtxtMessage
            .SelectionStart = 0
            If wxLastType >= 0 Then
                Dim lSpaces As Integer
                ' Centres the description in about 30 characters: a 7-character description gives
                ' 15 - 3 - 1 = 11 filler characters on each side. Here a negative value is clamped
                ' to 0, whereas procMessage clamps to 1.
                lSpaces = 15 - (Len(wxLastDesc) \ 2) - (Len(wxLastDesc) Mod 2)
                If lSpaces < 0 Then lSpaces = 0

                ' Each SelectedText assignment leaves the caret after the inserted text, so the
                ' three pieces end up in order on one line.
                .SelectedText = "".PadLeft(lSpaces, Chr(151))
                .SelectedText = Chr(183) & wxLastDesc & Chr(183)
                .SelectedText = "".PadLeft(lSpaces, Chr(151)) & vbCrLf
                ' Clearing the pending banner stops procMessage from writing it a second time.
                wxLastType = -1
                wxLastDesc = Nothing
            Else
                .SelectedText = "".PadLeft(40, Chr(151)) & vbCrLf
            End If

            ' Resetting the caret to 0 places the connecting notice above the banner.
            .SelectionStart = 0
            .SelectedText = "Connecting to Host" & vbCrLf
            .SelectionStart = 0
            .Invalidate()
        End With

        ' After Load the current address is empty, so the first attempt uses the primary address
        ' and port.
        If wxCurrentAddress.Length = 0 Then
            wxCurrentAddress = gblTCPAddress
            wxCurrentPort = gblTCPPort
        End If

        If WinSock Is Nothing Then WinSock = New SocketsClient
        WinSock.Connect(wxCurrentAddress, wxCurrentPort)

        timTcpTimer.Enabled = False
        Exit Sub

' Any failure, including an error thrown by Connect, schedules another attempt in one minute.
connectServer_Error:
        MsgBox("connectEvteZo Error-" & Err.Number.ToString & ":" & Err.Description)
        timTcpTimer.Interval = 60000
        timTcpTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs on the form's thread through Invoke. It parses a structured record if there is one,
    ''' sends "R" replies to the request window, sets colours and sound by alarm type, inserts the
    ''' text at the top of the log, and records active alarms and recent products. Text without
    ''' Chr(255) is shown as is, with alarm type 0 and no description.
    ''' </summary>
    Private Sub procMessage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim wxAlarmDesc As String
        Dim wxAlarmType As Integer

        On Error GoTo procMessage_Error

        Dim wxMessageType As String
        Dim wxAFOS As String
        Dim wxCounty As String
        Dim wxExpireDate As DateTime
        Dim wxDescription As String
        Dim wxData As String
        Dim wxUpdateAlarms As String
        Dim wxAbbreviation As String

        wxData = WxThreadPassData
        wxMessageType = Nothing
        wxAlarmType = 0
        wxAFOS = Nothing
        wxCounty = Nothing
        wxAbbreviation = Nothing
        ' A Chr(255) marks a structured record. The first character is dropped and the rest is
        ' split on Chr(254). Used fields: 0 type, 1 alarm type, 2 AFOS, 3 county, 4 abbreviation, 5
        ' description, 6 expiry, 7 alarm counties, 10 alarm description, 11 text. Fewer than 12
        ' fields raises an error that goes to procMessage_Error.
        If InStr(wxData, Chr(255)) <> 0 Then
            Dim tmpArray() As String
            ' The first character is dropped whatever it is, not searched for.
            tmpArray = Split(Strings.Right(wxData, Len(wxData) - 1), Chr(254))
            wxMessageType = tmpArray(0)
            wxAlarmType = CInt(tmpArray(1))
            wxAFOS = tmpArray(2)
            wxCounty = tmpArray(3)
            wxAbbreviation = tmpArray(4)
            wxDescription = tmpArray(5)
            ' If the expiry is not a date, wxExpireDate stays at the DateTime default, so the 2000
            ' check below rejects the message as an alarm.
            If IsDate(tmpArray(6)) Then
                wxExpireDate = CDate(tmpArray(6)).ToLocalTime
            Else
                tmpArray(6) = "1/1/1900"
            End If
            wxUpdateAlarms = tmpArray(7)

            wxAlarmDesc = tmpArray(10)
            wxData = tmpArray(11)
        End If


        ' Replies to requests only fill the request window's text box; if that window was never
        ' opened, the reply is dropped.
        If wxMessageType = "R" Then
            If Not fRequest Is Nothing Then
                fRequest.txtBox.Text = wxData
            End If
            Exit Sub
        End If

        ' Types 1 to 20 index the wxType table filled by Load; any other non-zero type, negatives
        ' included, plays sound entry 1 with default colours.
        Select Case wxAlarmType
            Case 0 'Standard Background
                txtAFOSDesc.ForeColor = Color.Black
                txtAFOSDesc.BackColor = Color.White
            Case 1 To 20
                playAlarm(wxAlarmType, wxAFOS)
                txtAFOSDesc.ForeColor = Color.FromArgb(wxType(wxAlarmType).atColorFore)
                txtAFOSDesc.BackColor = Color.FromArgb(wxType(wxAlarmType).atColorBack)
            Case Else 'Standard Background
                playAlarm(1, wxAFOS)
                txtAFOSDesc.ForeColor = Color.Black
                txtAFOSDesc.BackColor = Color.White
        End Select

        txtAFOSDesc.Text = wxDescription

        'Strip out unnessary, blank, lines.
        If Len(wxData) > 0 Then
            Dim tmpArray() As String
            Dim Cntr As Integer
            ' Right-trims every line, then removes trailing empty lines but always keeps the
            ' first; for example, "A  " CRLF "B" CRLF CRLF becomes "A" CRLF "B".
            tmpArray = Split(wxData, Chr(13) & Chr(10))
            For Cntr = 0 To UBound(tmpArray)
                tmpArray(Cntr) = RTrim(tmpArray(Cntr))
            Next
            Cntr = UBound(tmpArray)
            While tmpArray(Cntr).Length = 0 And Cntr > 0
                ReDim Preserve tmpArray(Cntr - 1)
                Cntr = Cntr - 1
            End While
            wxData = Join(tmpArray, Chr(13) & Chr(10))
        End If

        With rtxtMessage
            .SelectionStart = 0
            ' Writes the previous message's banner before the new text is placed above it. It is
            ' skipped only right after Load or after connectServer has already written the banner.
            If wxLastType >= 0 Then
                Dim lSpaces As Integer
                lSpaces = 15 - (Len(wxLastDesc) \ 2) - (Len(wxLastDesc) Mod 2)
                If lSpaces <= 0 Then lSpaces = 1

                .SelectedText = "".PadLeft(lSpaces, Chr(151))
                .SelectedText = Chr(183) & wxLastDesc & Chr(183)
                .SelectedText = "".PadRight(lSpaces, Chr(151)) & vbCrLf
            End If
            .SelectionStart = 0
            ' Inserted at position 0, so the new text sits above the banner it just wrote.
            .SelectedText = wxData & Chr(13) & Chr(10)
            .SelectionStart = 0
            ' Under Mono an insert at the top repaints only the new lines; this repaints the rest.
            .Invalidate()
        End With

        If Len(rtxtMessage.Text) > 64000 Then
            With rtxtMessage
                .SelectionStart = 64000
                .SelectionLength = Len(rtxtMessage.Text) - 64000
                .SelectedText = String.Empty
                .SelectionStart = 0
            End With
        End If

        ' Saved so this message's banner is written when the next text arrives.
        wxLastType = wxAlarmType
        wxLastDesc = wxDescription

        ' Only messages with a parsed expiry later than 2000 become alarms.
        If wxExpireDate > #1/1/2000# Then
            Dim AlarmFound As Boolean = False
            Dim Cntr As Integer
            For Cntr = 0 To UBound(wxAlarms)
                With wxAlarms(Cntr)
                    ' Treated as a duplicate when the AFOS, the expiry and the first 19 characters
                    ' of the text all match.
                    If .aaAFOS = wxAFOS And .aaExpireDate = wxExpireDate And Strings.Left(.aaText, 19) = Strings.Left(wxData, 19) Then
                        AlarmFound = True
                        Exit For
                    End If
                End With
            Next
            If Not AlarmFound Then
                ' The array grows until its upper bound is 50; after that the shift below
                ' overwrites the last entry, so the oldest alarm is dropped.
                If UBound(wxAlarms) < clMaxAlarms Then
                    ReDim Preserve wxAlarms(UBound(wxAlarms) + 1)
                End If

                ' Moves every entry down one slot so the new alarm goes in at index 0.
                For Cntr = UBound(wxAlarms) To 1 Step -1
                    wxAlarms(Cntr) = wxAlarms(Cntr - 1)
                Next

                With wxAlarms(0)
                    .aaAFOS = wxAFOS
                    .aaAFOSDesc = txtAFOSDesc.Text
                    .aaCounty = Split(wxUpdateAlarms, ";")
                    .aaExpireDate = wxExpireDate
                    .aaType = wxAlarmType
                    .aaText = wxData
                End With

                ' Setting the interval and enabling the timer starts the one-minute sweep in
                ' timActiveAlarm_Tick.
                timActiveAlarm.Interval = 60000
                timActiveAlarm.Enabled = True
            End If

        End If


        ' This is a string comparison, so an empty or missing AFOS does not sort after six spaces
        ' and is not recorded.
        If wxAFOS > Space(6) Then
            If wxRecentProduct.Count = 0 Then
                wxRecentProduct.Add(wxAFOS)
            Else
                ' Collection indexes start at 1; the new AFOS goes in front unless it equals the
                ' current front, so only consecutive repeats are skipped.
                If CStr(wxRecentProduct.Item(1)) <> wxAFOS Then
                    wxRecentProduct.Add(wxAFOS, , 1)
                End If
            End If
            ' Removing item 41 keeps the list at 40 entries.
            If wxRecentProduct.Count > clMaxRecentProducts Then
                wxRecentProduct.Remove(clMaxRecentProducts + 1)
            End If
        End If

        Exit Sub
' Updates already made before the error, such as log text or colours, remain.
procMessage_Error:
        MsgBox("procMessage:Error # " & Err.Number & ", " & Err.Description & ", occurred at reference ")

    End Sub

    ''' <summary>
    ''' Takes the wave file and style from wxType. With atAwipsWave set it prefers
    ''' Sounds\&lt;AFOS&gt;.wav, then Sounds\&lt;first three characters&gt;.wav, both beside the
    ''' executable, and otherwise the configured file. "Once" and unknown styles play once; "1
    ''' Minute" loops until timSoundAlarm silences it; "Continous" loops until the user silences it.
    ''' The style text must match these spellings exactly.
    ''' </summary>
    Private Sub playAlarm(ByVal paSound As Integer, ByVal paAFOS As String)
        Dim wxPathSound As String
        Dim wxAlarmStyle As String


        wxPathSound = wxType(paSound).atWave
        wxAlarmStyle = wxType(paSound).atStyle

        If wxType(paSound).atAwipsWave = True Then
            paAFOS = Trim(paAFOS)

            If System.IO.File.Exists(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Sounds\" & paAFOS & ".wav") Then
                wxPathSound = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Sounds\" & paAFOS & ".wav"
            ElseIf System.IO.File.Exists(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Sounds\" & Strings.Left(paAFOS, 3) & ".wav") Then
                wxPathSound = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Sounds\" & Strings.Left(paAFOS, 3) & ".wav"
            End If
        End If

        ' While a looping sound plays, new alarms still change colours but make no sound.
        If wxPlayingSound = False Then

            Select Case wxAlarmStyle
                Case "Once"
                    PlaySound(wxPathSound, IntPtr.Zero, SND_FILENAME Or SND_ASYNC)
                Case "1 Minute"
                    PlaySound(wxPathSound, IntPtr.Zero, SND_FILENAME Or SND_ASYNC Or SND_LOOP)
                    timSoundAlarm.Interval = 60000
                    timSoundAlarm.Enabled = True
                    wxPlayingSound = True
                Case "Continous"
                    PlaySound(wxPathSound, IntPtr.Zero, SND_FILENAME Or SND_ASYNC Or SND_LOOP)
                    wxPlayingSound = True
                Case Else
                    PlaySound(wxPathSound, IntPtr.Zero, SND_FILENAME Or SND_ASYNC)
            End Select

        End If

    End Sub


    ''' <summary>
    ''' Reads the settings through WxIni, with defaults, and fills the alarm type table and shared
    ''' state that the other methods depend on.
    ''' </summary>
    Private Sub frmWxMcliPda_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iniFile As New WxIni

        gblTCPAddress = iniFile.GetSetting("WxMcliPda", "Settings", "TCPAddress", "127.0.0.1")
        gblTCPAddressBackup = iniFile.GetSetting("WxMcliPda", "Settings", "TCPAddressBackup", "")
        gblTCPPort = iniFile.GetSetting("WxMcliPda", "Settings", "TCPPort", 9501)
        ' The backup port defaults to whatever primary port was just read.
        gblTCPPortBackup = iniFile.GetSetting("WxMcliPda", "Settings", "TCPPortBackup", gblTCPPort)
        gblClientId = CInt(iniFile.GetSetting("WxMcliPda", "Settings", "ClientId", "1"))
        gblFontSize = CSng(iniFile.GetSetting("WxMcliPda", "Settings", "FontSize", "8"))
        gblWordWrap = CBool(iniFile.GetSetting("WxMcliPda", "Settings", "WordWrap", "False"))

        For Cntr As Integer = 1 To 20
            Dim wxSoundDetail() As String
            With wxType(Cntr)
                ' Each alarm type is a pipe-separated
                ' wave|style|popup|ontop|forecolour|backcolour|awips string. A value with fewer
                ' than seven fields, or with fields that fail conversion, throws here.
                wxSoundDetail = Split(iniFile.GetSetting("WxMcliPda", "Settings", "Alarm Type " & Cntr, System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Sounds\Klaxon.wav|Once|1|0|-16776961|-1|0"), "|")
                .atWave = wxSoundDetail(0)
                .atStyle = wxSoundDetail(1)
                .atPopUp = CBool(wxSoundDetail(2))
                .atOnTop = CBool(wxSoundDetail(3))
                .atColorFore = CInt(wxSoundDetail(4))
                .atColorBack = CInt(wxSoundDetail(5))
                .atAwipsWave = CBool(wxSoundDetail(6))
            End With
        Next

        wxRecentProduct = New Collection
        ' An empty array has an upper bound of -1, so the loops over wxAlarms run zero times.
        ReDim wxAlarms(-1)

        rtxtMessage.WordWrap = gblWordWrap
        rtxtMessage.Font = New Font(rtxtMessage.Font.Name, gblFontSize, FontStyle.Regular)

        ' -1 means the first message shows no banner above it, and the first connect writes a
        ' plain separator.
        wxLastType = -1

        wxCurrentAddress = String.Empty

        ' Image 1 marks the disconnected state and image 0 the connected state, as in
        ' WinSock_Update_Status.
        picConnected.Image = imgList.Images.Item(1)

        fMainForm = Me
    End Sub

    ''' <summary>
    ''' With a backup address set, each click switches to the other address; the first click after
    ''' Load moves from the empty address to the primary one. Any live connection is closed before
    ''' reconnecting.
    ''' </summary>
    Private Sub mnuConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConnect.Click
        If gblTCPAddressBackup.Length > 0 Then
            If wxCurrentAddress = gblTCPAddress Then
                wxCurrentAddress = gblTCPAddressBackup
                wxCurrentPort = gblTCPPortBackup
            Else
                wxCurrentAddress = gblTCPAddress
                wxCurrentPort = gblTCPPort
            End If
        End If

        If Not WinSock Is Nothing Then
            If WinSock.Connected Then
                WinSock.Disconnect()
            End If
        End If
        connectServer()
    End Sub

    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        Dim settings As frmSettings
        settings = New frmSettings
        ' MyOwner gives the settings dialog a reference back to this form.
        settings.MyOwner = Me
        settings.ShowDialog()
        settings.Dispose()
        settings = Nothing
    End Sub


    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        If Not WinSock Is Nothing Then
            WinSock.Disconnect()
            WinSock = Nothing
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Besides calling PlaySound with an empty name, this stops the one-minute timer and clears the
    ''' flag so the next alarm can sound.
    ''' </summary>
    Private Sub mnuSilence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSilence.Click
        PlaySound(String.Empty, IntPtr.Zero, SND_ASYNC)
        timSoundAlarm.Enabled = False
        wxPlayingSound = False
    End Sub

    Private Sub mnuAlarms_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAlarms.Click
        Dim fAlarms As New frmAlarms
        fAlarms.ShowDialog()
        fAlarms.Dispose()
    End Sub

    Private Sub mnuRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRequest.Click
        ' Only one request window is kept and reused; procMessage writes "R" replies into it.
        If fRequest Is Nothing Then
            fRequest = New frmRequest
        End If
        fRequest.Show()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim CurrentVersion As System.Version
        CurrentVersion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version

        MessageBox.Show("WxPDA" & Chr(13) & Chr(10) & _
            "By Stormdesk Software" & Chr(13) & Chr(10) & _
            "http://www.stormdesk.example" & Chr(13) & Chr(10) & _
            "Copyright 2005" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
            "Version:" & CurrentVersion.Major.ToString & "." & CurrentVersion.Minor.ToString & Chr(13) & Chr(10) & _
            "Build  :" & CurrentVersion.Build.ToString & Chr(13) & Chr(10) & _
            "Rev    :" & CurrentVersion.Revision.ToString, "About", _
            MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)

    End Sub

    Private Sub timSoundAlarm_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timSoundAlarm.Tick
        mnuSilence_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Sends "Z" followed by Chr(255) every 180 seconds while connected; the timer is off during
    ''' the send so ticks cannot overlap.
    ''' </summary>
    Private Sub timKeepAlive_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timKeepAlive.Tick
        timKeepAlive.Enabled = False
        If WinSock.Connected Then
            WinSock.SendData("Z" & Chr(255))
        End If
        timKeepAlive.Enabled = True

    End Sub

    ''' <summary>
    ''' Each retry switches between the primary and backup address when a backup is set, then
    ''' reconnects.
    ''' </summary>
    Private Sub timTcpTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timTcpTimer.Tick
        timTcpTimer.Enabled = False
        If gblTCPAddressBackup.Length > 0 Then
            If wxCurrentAddress = gblTCPAddress Then
                wxCurrentAddress = gblTCPAddressBackup
                wxCurrentPort = gblTCPPortBackup
            Else
                wxCurrentAddress = gblTCPAddress
                wxCurrentPort = gblTCPPort
            End If
        End If

        connectServer()
    End Sub

    ''' <summary>
    ''' An alarm more than 15 minutes past its expiry is blanked with a 1999 date, then compacted
    ''' away. For example, an expiry of 10:00 gives -16 at 10:16 and is removed, but -15 at 10:15
    ''' and is kept.
    ''' </summary>
    Private Sub timActiveAlarm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timActiveAlarm.Tick
        Dim keptAlarms() As wxActiveAlarms
        Dim wxTime As Integer
        Dim Cntr As Integer

        Dim noAlarmsLeft As Boolean = True

        ' noAlarmsLeft stays True only if no entry has a description. In that case the timer stops.
        For Cntr = 0 To UBound(wxAlarms)
            If wxAlarms(Cntr).aaAFOSDesc.Length > 0 Then
                noAlarmsLeft = False
                wxTime = CInt(DateDiff(DateInterval.Minute, Now, wxAlarms(Cntr).aaExpireDate))
                If wxTime < -15 Then
                    With wxAlarms(Cntr)
                        .aaAFOS = String.Empty
                        .aaAFOSDesc = String.Empty
                        .aaCounty = New String(0) {}
                        .aaExpireDate = #1/1/1999#
                        .aaType = 0
                    End With
                End If
            End If
        Next
        ' Compaction keeps entries dated after 2000. If this empties the array, the next tick
        ' finds no descriptions and stops the timer.
        If Not noAlarmsLeft Then
            keptAlarms = New wxActiveAlarms() {}

            For Cntr = 0 To UBound(wxAlarms)
                If wxAlarms(Cntr).aaExpireDate > #1/1/2000# Then
                    ReDim Preserve keptAlarms(UBound(keptAlarms) + 1)
                    keptAlarms(UBound(keptAlarms)) = wxAlarms(Cntr)
                End If
            Next
            wxAlarms = keptAlarms
            keptAlarms = Nothing
        End If

        If noAlarmsLeft Then
            timActiveAlarm.Enabled = False
        End If
    End Sub

    Private Sub WinSock_onConnect() Handles WinSock.onConnect
        Dim CurrentVersion As System.Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
        ' Registers with a "C" record whose fields are separated by Chr(254) and which ends with
        ' Chr(255): "000", "PDA-" plus the host name, and the major.minor.build version.
        WinSock.SendData("C" & Chr(254) & "000" & Chr(254) & "PDA-" & WinSock.HostName & Chr(254) & CurrentVersion.Major.ToString & "." & CurrentVersion.Minor.ToString & "." & CurrentVersion.Build & Chr(255))
        wxThreadConnected = True
        Me.Invoke(New EventHandler(AddressOf WinSock_Update_Status))
    End Sub

    ''' <summary>
    ''' Holds partial data across arrivals, including any tail after the last Chr(250).
    ''' </summary>
    Dim fullMsg As String 'Used For Socket receipt of data stream.

    ''' <summary>
    ''' For example, "ab" &amp; Chr(250) &amp; "cd" sends "ab" to procMessage and keeps "cd" until
    ''' its terminator arrives.
    ''' </summary>
    Private Sub WinSock_onDataArrival(ByVal Data As String, ByVal TotalBytes As Integer) Handles WinSock.onDataArrival
        On Error GoTo WinSock_onDataArrival_Error
        fullMsg = fullMsg & Data
        If InStr(fullMsg, Chr(250)) = 0 Then
            Exit Sub
        End If
        Dim mSeperatorPos As Integer
        Dim msg As String
        Do While fullMsg.IndexOf(Chr(250)) > -1
            mSeperatorPos = InStr(fullMsg, Chr(250))
            msg = Strings.Left(fullMsg, mSeperatorPos - 1)
            fullMsg = Strings.Right(fullMsg, Len(fullMsg) - mSeperatorPos)

            WxThreadPassData = msg
            ' Invoke waits for procMessage, so each message is read before the loop replaces it.
            Me.Invoke(New EventHandler(AddressOf procMessage))
        Loop

        Exit Sub
WinSock_onDataArrival_Error:
        MsgBox("Winsock_onDataArrival error: " & Err.Number & ":" & Err.Description & _
               "--" & mSeperatorPos & "--" & msg.Length.ToString & "--" & fullMsg.Length.ToString)

    End Sub

    Private Sub WinSock_onDisconnect() Handles WinSock.onDisconnect
        wxThreadConnected = False
        Me.Invoke(New EventHandler(AddressOf WinSock_Update_Status))
    End Sub


    ''' <summary>
    ''' Stores the error text so WinSock_Update_Status can write it to the log, then reports the
    ''' connection as down.
    ''' </summary>
    Private Sub WinSock_onSocketError(ByVal ErrorCode As Integer, ByVal Description As String) Handles WinSock.onSocketError
        WxThreadPassError = "Socket Error: " & ErrorCode.ToString & " - " & Description
        wxThreadConnected = False
        Me.Invoke(New EventHandler(AddressOf WinSock_Update_Status))
    End Sub

    ''' <summary>
    ''' Only shows the message; it does not change the connection state or start a retry.
    ''' </summary>
    Private Sub WinSock_onError(ByVal Description As String) Handles WinSock.onError
        MsgBox(Description, MsgBoxStyle.Critical, "Socket Error")
    End Sub

    ''' <summary>
    ''' Connected: shows the connected image and starts the 180-second keep-alive. Disconnected:
    ''' logs a separator with the stored error above it (a plain disconnect leaves that line empty),
    ''' clears the error, stops keep-alive and retries in 60 seconds.
    ''' </summary>
    Private Sub WinSock_Update_Status(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If wxThreadConnected Then
            txtAFOSDesc.Text = "Connected"
            picConnected.Image = imgList.Images.Item(0)
            timKeepAlive.Interval = 180000
            timKeepAlive.Enabled = True
        Else
            txtAFOSDesc.Text = "Disconnected"
            picConnected.Image = imgList.Images.Item(1)

            With rtxtMessage
                .SelectionStart = 0
                .SelectedText = "".PadLeft(30, Chr(151)) & vbCrLf
                .SelectionStart = 0
                .SelectedText = WxThreadPassError & vbCrLf
                .SelectionStart = 0
                .Invalidate()
            End With
            WxThreadPassError = String.Empty

            timKeepAlive.Enabled = False

            timTcpTimer.Interval = 60000
            timTcpTimer.Enabled = True
        End If
    End Sub

End Class
