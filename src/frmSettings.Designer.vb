Partial Public Class frmSettings
	Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents tabServer As System.Windows.Forms.TabPage
    Friend WithEvents txtTcpPortBackup As System.Windows.Forms.TextBox
    Friend WithEvents lblTcpPortBackup As System.Windows.Forms.Label
    Friend WithEvents txtTcpAddressBackup As System.Windows.Forms.TextBox
    Friend WithEvents lblTcpAddressBackup As System.Windows.Forms.Label
    Friend WithEvents txtTcpPort As System.Windows.Forms.TextBox
    Friend WithEvents lblTcpPort As System.Windows.Forms.Label
    Friend WithEvents txtTcpAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblTcpAddress As System.Windows.Forms.Label
    Friend WithEvents lblPrimary As System.Windows.Forms.Label
    Friend WithEvents lblBackup As System.Windows.Forms.Label
    Friend WithEvents lblClientId As System.Windows.Forms.Label
    Friend WithEvents cmbClientId As System.Windows.Forms.ComboBox
    Friend WithEvents tabAlarms As System.Windows.Forms.TabPage
    Friend WithEvents txtType As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblWave As System.Windows.Forms.Label
    Friend WithEvents txtWave As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents cmdPlay As System.Windows.Forms.Button
    Friend WithEvents chkProductToWave As System.Windows.Forms.CheckBox
    Friend WithEvents tabSettings As System.Windows.Forms.TabControl
    Friend WithEvents tabScreen As System.Windows.Forms.TabPage
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents cmbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents chkWordWrap As System.Windows.Forms.CheckBox
    Friend WithEvents lblColorFore As System.Windows.Forms.Label
    Friend WithEvents lblColorBack As System.Windows.Forms.Label
    Friend WithEvents cmdColorFore As System.Windows.Forms.Button
    Friend WithEvents cmdColorBack As System.Windows.Forms.Button
    Friend WithEvents lblBack As System.Windows.Forms.Label
    Friend WithEvents lblFore As System.Windows.Forms.Label
    Friend WithEvents ColorDialog As InTheHand.Windows.Forms.ColorDialog
    Friend WithEvents lblStyle As System.Windows.Forms.Label
    Friend WithEvents cmbStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSettings))
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.tabSettings = New System.Windows.Forms.TabControl()
        Me.tabServer = New System.Windows.Forms.TabPage()
        Me.cmbClientId = New System.Windows.Forms.ComboBox()
        Me.lblClientId = New System.Windows.Forms.Label()
        Me.lblBackup = New System.Windows.Forms.Label()
        Me.lblPrimary = New System.Windows.Forms.Label()
        Me.txtTcpPortBackup = New System.Windows.Forms.TextBox()
        Me.lblTcpPortBackup = New System.Windows.Forms.Label()
        Me.txtTcpAddressBackup = New System.Windows.Forms.TextBox()
        Me.lblTcpAddressBackup = New System.Windows.Forms.Label()
        Me.txtTcpPort = New System.Windows.Forms.TextBox()
        Me.lblTcpPort = New System.Windows.Forms.Label()
        Me.txtTcpAddress = New System.Windows.Forms.TextBox()
        Me.lblTcpAddress = New System.Windows.Forms.Label()
        Me.tabAlarms = New System.Windows.Forms.TabPage()
        Me.lblBack = New System.Windows.Forms.Label()
        Me.cmdColorBack = New System.Windows.Forms.Button()
        Me.lblFore = New System.Windows.Forms.Label()
        Me.cmdColorFore = New System.Windows.Forms.Button()
        Me.lblColorBack = New System.Windows.Forms.Label()
        Me.lblColorFore = New System.Windows.Forms.Label()
        Me.chkProductToWave = New System.Windows.Forms.CheckBox()
        Me.cmdPlay = New System.Windows.Forms.Button()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.txtWave = New System.Windows.Forms.TextBox()
        Me.lblWave = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.txtType = New System.Windows.Forms.NumericUpDown()
        Me.tabScreen = New System.Windows.Forms.TabPage()
        Me.chkWordWrap = New System.Windows.Forms.CheckBox()
        Me.cmbFontSize = New System.Windows.Forms.ComboBox()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.ColorDialog = New InTheHand.Windows.Forms.ColorDialog()
        Me.lblStyle = New System.Windows.Forms.Label()
        Me.cmbStyle = New System.Windows.Forms.ComboBox()
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(152, 240)
        Me.cmdExit.Text = "&Exit"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(64, 240)
        Me.cmdSave.Text = "&Save"
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.tabServer)
        Me.tabSettings.Controls.Add(Me.tabAlarms)
        Me.tabSettings.Controls.Add(Me.tabScreen)
        Me.tabSettings.SelectedIndex = 0
        Me.tabSettings.Size = New System.Drawing.Size(240, 232)
        '
        'tabServer
        '
        Me.tabServer.Controls.Add(Me.cmbClientId)
        Me.tabServer.Controls.Add(Me.lblClientId)
        Me.tabServer.Controls.Add(Me.lblBackup)
        Me.tabServer.Controls.Add(Me.lblPrimary)
        Me.tabServer.Controls.Add(Me.txtTcpPortBackup)
        Me.tabServer.Controls.Add(Me.lblTcpPortBackup)
        Me.tabServer.Controls.Add(Me.txtTcpAddressBackup)
        Me.tabServer.Controls.Add(Me.lblTcpAddressBackup)
        Me.tabServer.Controls.Add(Me.txtTcpPort)
        Me.tabServer.Controls.Add(Me.lblTcpPort)
        Me.tabServer.Controls.Add(Me.txtTcpAddress)
        Me.tabServer.Controls.Add(Me.lblTcpAddress)
        Me.tabServer.Location = New System.Drawing.Point(4, 4)
        Me.tabServer.Size = New System.Drawing.Size(232, 206)
        Me.tabServer.Text = "Server"
        '
        'cmbClientId
        '
        Me.cmbClientId.Location = New System.Drawing.Point(88, 168)
        Me.cmbClientId.Size = New System.Drawing.Size(56, 22)
        '
        'lblClientId
        '
        Me.lblClientId.Location = New System.Drawing.Point(8, 168)
        Me.lblClientId.Size = New System.Drawing.Size(80, 20)
        Me.lblClientId.Text = "Client Id"
        '
        'lblBackup
        '
        Me.lblBackup.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblBackup.Location = New System.Drawing.Point(8, 88)
        Me.lblBackup.Size = New System.Drawing.Size(112, 20)
        Me.lblBackup.Text = "Backup Server"
        '
        'lblPrimary
        '
        Me.lblPrimary.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblPrimary.Location = New System.Drawing.Point(8, 8)
        Me.lblPrimary.Size = New System.Drawing.Size(112, 20)
        Me.lblPrimary.Text = "Primary Server"
        '
        'txtTcpPortBackup
        '
        Me.txtTcpPortBackup.Location = New System.Drawing.Point(88, 136)
        Me.txtTcpPortBackup.Size = New System.Drawing.Size(56, 22)
        Me.txtTcpPortBackup.Text = ""
        '
        'lblTcpPortBackup
        '
        Me.lblTcpPortBackup.Location = New System.Drawing.Point(8, 136)
        Me.lblTcpPortBackup.Size = New System.Drawing.Size(80, 20)
        Me.lblTcpPortBackup.Text = "Tcp Port"
        '
        'txtTcpAddressBackup
        '
        Me.txtTcpAddressBackup.Location = New System.Drawing.Point(88, 112)
        Me.txtTcpAddressBackup.Size = New System.Drawing.Size(128, 22)
        Me.txtTcpAddressBackup.Text = ""
        '
        'lblTcpAddressBackup
        '
        Me.lblTcpAddressBackup.Location = New System.Drawing.Point(8, 112)
        Me.lblTcpAddressBackup.Size = New System.Drawing.Size(72, 20)
        Me.lblTcpAddressBackup.Text = "Tcp Address"
        '
        'txtTcpPort
        '
        Me.txtTcpPort.Location = New System.Drawing.Point(88, 56)
        Me.txtTcpPort.Size = New System.Drawing.Size(56, 22)
        Me.txtTcpPort.Text = ""
        '
        'lblTcpPort
        '
        Me.lblTcpPort.Location = New System.Drawing.Point(8, 56)
        Me.lblTcpPort.Size = New System.Drawing.Size(80, 20)
        Me.lblTcpPort.Text = "Tcp Port"
        '
        'txtTcpAddress
        '
        Me.txtTcpAddress.Location = New System.Drawing.Point(88, 32)
        Me.txtTcpAddress.Size = New System.Drawing.Size(128, 22)
        Me.txtTcpAddress.Text = ""
        '
        'lblTcpAddress
        '
        Me.lblTcpAddress.Location = New System.Drawing.Point(8, 32)
        Me.lblTcpAddress.Size = New System.Drawing.Size(80, 20)
        Me.lblTcpAddress.Text = "Tcp Address"
        '
        'tabAlarms
        '
        Me.tabAlarms.Controls.Add(Me.cmbStyle)
        Me.tabAlarms.Controls.Add(Me.lblStyle)
        Me.tabAlarms.Controls.Add(Me.lblBack)
        Me.tabAlarms.Controls.Add(Me.cmdColorBack)
        Me.tabAlarms.Controls.Add(Me.lblFore)
        Me.tabAlarms.Controls.Add(Me.cmdColorFore)
        Me.tabAlarms.Controls.Add(Me.lblColorBack)
        Me.tabAlarms.Controls.Add(Me.lblColorFore)
        Me.tabAlarms.Controls.Add(Me.chkProductToWave)
        Me.tabAlarms.Controls.Add(Me.cmdPlay)
        Me.tabAlarms.Controls.Add(Me.cmdBrowse)
        Me.tabAlarms.Controls.Add(Me.txtWave)
        Me.tabAlarms.Controls.Add(Me.lblWave)
        Me.tabAlarms.Controls.Add(Me.lblType)
        Me.tabAlarms.Controls.Add(Me.txtType)
        Me.tabAlarms.Location = New System.Drawing.Point(4, 4)
        Me.tabAlarms.Size = New System.Drawing.Size(232, 206)
        Me.tabAlarms.Text = "Alarms"
        '
        'lblBack
        '
        Me.lblBack.Location = New System.Drawing.Point(192, 168)
        Me.lblBack.Size = New System.Drawing.Size(32, 16)
        '
        'cmdColorBack
        '
        Me.cmdColorBack.Location = New System.Drawing.Point(120, 168)
        Me.cmdColorBack.Size = New System.Drawing.Size(56, 20)
        Me.cmdColorBack.Text = "&Select"
        '
        'lblFore
        '
        Me.lblFore.Location = New System.Drawing.Point(192, 144)
        Me.lblFore.Size = New System.Drawing.Size(32, 16)
        '
        'cmdColorFore
        '
        Me.cmdColorFore.Location = New System.Drawing.Point(120, 144)
        Me.cmdColorFore.Size = New System.Drawing.Size(56, 20)
        Me.cmdColorFore.Text = "&Select"
        '
        'lblColorBack
        '
        Me.lblColorBack.Location = New System.Drawing.Point(8, 168)
        Me.lblColorBack.Size = New System.Drawing.Size(104, 20)
        Me.lblColorBack.Text = "Background Color"
        '
        'lblColorFore
        '
        Me.lblColorFore.Location = New System.Drawing.Point(8, 144)
        Me.lblColorFore.Size = New System.Drawing.Size(104, 20)
        Me.lblColorFore.Text = "Foreground Color"
        '
        'chkProductToWave
        '
        Me.chkProductToWave.Location = New System.Drawing.Point(8, 112)
        Me.chkProductToWave.Size = New System.Drawing.Size(120, 20)
        Me.chkProductToWave.Text = "Product To Wave"
        '
        'cmdPlay
        '
        Me.cmdPlay.Location = New System.Drawing.Point(168, 56)
        Me.cmdPlay.Size = New System.Drawing.Size(56, 20)
        Me.cmdPlay.Text = "&Play"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(104, 56)
        Me.cmdBrowse.Size = New System.Drawing.Size(56, 20)
        Me.cmdBrowse.Text = "&Browse"
        '
        'txtWave
        '
        Me.txtWave.Location = New System.Drawing.Point(88, 32)
        Me.txtWave.Size = New System.Drawing.Size(136, 22)
        Me.txtWave.Text = ""
        '
        'lblWave
        '
        Me.lblWave.Location = New System.Drawing.Point(8, 32)
        Me.lblWave.Size = New System.Drawing.Size(48, 20)
        Me.lblWave.Text = "Sound "
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(8, 8)
        Me.lblType.Size = New System.Drawing.Size(72, 20)
        Me.lblType.Text = "Alarm Type"
        '
        'txtType
        '
        Me.txtType.Location = New System.Drawing.Point(88, 8)
        Me.txtType.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtType.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtType.Size = New System.Drawing.Size(48, 20)
        Me.txtType.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tabScreen
        '
        Me.tabScreen.Controls.Add(Me.chkWordWrap)
        Me.tabScreen.Controls.Add(Me.cmbFontSize)
        Me.tabScreen.Controls.Add(Me.lblFontSize)
        Me.tabScreen.Location = New System.Drawing.Point(4, 4)
        Me.tabScreen.Size = New System.Drawing.Size(232, 206)
        Me.tabScreen.Text = "Screen"
        '
        'chkWordWrap
        '
        Me.chkWordWrap.Location = New System.Drawing.Point(16, 56)
        Me.chkWordWrap.Size = New System.Drawing.Size(112, 20)
        Me.chkWordWrap.Text = "  Word Wrap"
        '
        'cmbFontSize
        '
        Me.cmbFontSize.Items.Add("10")
        Me.cmbFontSize.Items.Add("9.5")
        Me.cmbFontSize.Items.Add("9")
        Me.cmbFontSize.Items.Add("8.5")
        Me.cmbFontSize.Items.Add("8")
        Me.cmbFontSize.Items.Add("7.5")
        Me.cmbFontSize.Items.Add("7")
        Me.cmbFontSize.Items.Add("6.5")
        Me.cmbFontSize.Items.Add("6")
        Me.cmbFontSize.Items.Add("5.5")
        Me.cmbFontSize.Items.Add("5")
        Me.cmbFontSize.Items.Add("4")
        Me.cmbFontSize.Location = New System.Drawing.Point(88, 16)
        Me.cmbFontSize.Size = New System.Drawing.Size(64, 22)
        '
        'lblFontSize
        '
        Me.lblFontSize.Location = New System.Drawing.Point(8, 16)
        Me.lblFontSize.Size = New System.Drawing.Size(80, 20)
        Me.lblFontSize.Text = "Font Size"
        '
        'ColorDialog
        '
        Me.ColorDialog.AllowFullOpen = True
        Me.ColorDialog.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ColorDialog.FullOpen = False
        '
        'lblStyle
        '
        Me.lblStyle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblStyle.Location = New System.Drawing.Point(8, 88)
        Me.lblStyle.Size = New System.Drawing.Size(104, 20)
        Me.lblStyle.Text = "Sound Duration"
        '
        'cmbStyle
        '
        Me.cmbStyle.Items.Add("Once")
        Me.cmbStyle.Items.Add("1 Minute")
        Me.cmbStyle.Items.Add("Continous")
        Me.cmbStyle.Location = New System.Drawing.Point(112, 88)
        '
        'frmSettings
        '
        Me.Controls.Add(Me.tabSettings)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdExit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "Settings"

    End Sub

End Class
