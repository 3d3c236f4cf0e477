''' <summary>
''' Program-wide settings and state shared by the forms. The gbl values are read from the INI file
''' at start and replaced by Settings > Save.
''' </summary>
Public Module modGlobal

    Public gblTCPAddress As String
    Public gblTCPAddressBackup As String
    Public gblTCPPort As Integer
    Public gblTCPPortBackup As Integer
    Public gblClientId As Integer
    Public gblFontSize As Single
    Public gblWordWrap As Boolean

    ' Alarm types 1 to 20; index 0 is not used.
    Public wxType(20) As wxAlarmTypes
    ' Active alarms, newest first.
    Public wxAlarms() As wxActiveAlarms
    ' Recent product codes, newest first (item 1).
    Public wxRecentProduct As Collection

    ' The server in use, primary or backup.
    Public wxCurrentAddress As String
    Public wxCurrentPort As Integer

    Public fMainForm As frmWxMcliPda
    Public fRequest As frmRequest

End Module

''' <summary>
''' The sound and colours of one alarm type. Colours are ARGB integers.
''' </summary>
Public Structure wxAlarmTypes
    Public atWave As String
    Public atStyle As String
    Public atPopUp As Boolean
    Public atOnTop As Boolean
    Public atColorFore As Integer
    Public atColorBack As Integer
    Public atAwipsWave As Boolean
End Structure

''' <summary>
''' A received product with an expiry, kept until 15 minutes after it.
''' </summary>
Public Structure wxActiveAlarms
    Public aaAFOS As String
    Public aaAFOSDesc As String
    Public aaCounty() As String
    Public aaExpireDate As Date
    Public aaType As Integer
    Public aaText As String

    ' The Alarms window's columns; its grid binds properties, not fields.
    Public ReadOnly Property gaDescription() As String
        Get
            Return aaAFOSDesc
        End Get
    End Property

    Public ReadOnly Property gaCounties() As String
        Get
            Return Join(aaCounty, ", ")
        End Get
    End Property

    Public ReadOnly Property gaExpires() As String
        Get
            Return Format(aaExpireDate, "g")
        End Get
    End Property

    ' Minutes from now until the expiry.
    Public ReadOnly Property gaTimeLeft() As String
        Get
            Return DateDiff(DateInterval.Minute, Now, aaExpireDate) & " min"
        End Get
    End Property
End Structure
