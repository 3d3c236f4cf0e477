Partial Class frmWxMcliPda
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents txtAFOSDesc As System.Windows.Forms.TextBox
    Friend WithEvents rtxtMessage As System.Windows.Forms.TextBox
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents picConnected As System.Windows.Forms.PictureBox
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConnect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents timSoundAlarm As System.Windows.Forms.Timer
    Friend WithEvents timKeepAlive As System.Windows.Forms.Timer
    Friend WithEvents mnuSilence As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRequest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlarms As System.Windows.Forms.MenuItem
    Friend WithEvents timTcpTimer As System.Windows.Forms.Timer
    Friend WithEvents timActiveAlarm As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmWxMcliPda))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuConnect = New System.Windows.Forms.MenuItem
        Me.mnuSettings = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuSilence = New System.Windows.Forms.MenuItem
        Me.mnuRequest = New System.Windows.Forms.MenuItem
        Me.mnuAlarms = New System.Windows.Forms.MenuItem
        Me.rtxtMessage = New System.Windows.Forms.TextBox
        Me.txtAFOSDesc = New System.Windows.Forms.TextBox
        Me.picConnected = New System.Windows.Forms.PictureBox
        Me.imgList = New System.Windows.Forms.ImageList
        Me.timSoundAlarm = New System.Windows.Forms.Timer
        Me.timKeepAlive = New System.Windows.Forms.Timer
        Me.timTcpTimer = New System.Windows.Forms.Timer
        Me.timActiveAlarm = New System.Windows.Forms.Timer
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuOptions)
        Me.MainMenu1.MenuItems.Add(Me.mnuSilence)
        Me.MainMenu1.MenuItems.Add(Me.mnuRequest)
        Me.MainMenu1.MenuItems.Add(Me.mnuAlarms)
        '
        'mnuOptions
        '
        Me.mnuOptions.MenuItems.Add(Me.mnuAbout)
        Me.mnuOptions.MenuItems.Add(Me.mnuConnect)
        Me.mnuOptions.MenuItems.Add(Me.mnuSettings)
        Me.mnuOptions.MenuItems.Add(Me.mnuExit)
        Me.mnuOptions.Text = "&Options"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "&About"
        '
        'mnuConnect
        '
        Me.mnuConnect.Text = "&Connect"
        '
        'mnuSettings
        '
        Me.mnuSettings.Text = "&Settings"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "&Exit"
        '
        'mnuSilence
        '
        Me.mnuSilence.Text = "&Silence"
        '
        'mnuRequest
        '
        Me.mnuRequest.Text = "&Request"
        '
        'mnuAlarms
        '
        Me.mnuAlarms.Text = "&Alarms"
        '
        'rtxtMessage
        '
        Me.rtxtMessage.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.rtxtMessage.Location = New System.Drawing.Point(8, 32)
        Me.rtxtMessage.MaxLength = 65535
        Me.rtxtMessage.Multiline = True
        Me.rtxtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.rtxtMessage.Size = New System.Drawing.Size(224, 224)
        Me.rtxtMessage.Text = ""
        Me.rtxtMessage.WordWrap = False
        '
        'txtAFOSDesc
        '
        Me.txtAFOSDesc.Location = New System.Drawing.Point(8, 8)
        Me.txtAFOSDesc.Size = New System.Drawing.Size(207, 22)
        Me.txtAFOSDesc.Text = ""
        '
        'picConnected
        '
        Me.picConnected.Image = CType(resources.GetObject("picConnected.Image"), System.Drawing.Image)
        Me.picConnected.Location = New System.Drawing.Point(216, 8)
        Me.picConnected.Size = New System.Drawing.Size(16, 16)
        '
        'imgList
        '
        Me.imgList.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.imgList.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        '
        'frmWxMcliPda
        '
        Me.Controls.Add(Me.picConnected)
        Me.Controls.Add(Me.txtAFOSDesc)
        Me.Controls.Add(Me.rtxtMessage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "Weather Message"

    End Sub

End Class
