' Edits the program's settings. On load it fills the controls from the global TCP, client and
' screen values, and loads the 20 alarm types into a working array. Only one alarm type is shown
' at a time, and moving the type selector stores the shown fields before loading the next type.
' Save checks the numeric boxes, stores the shown type and writes everything through WxIni. It
' then updates the globals and wxType, and applies word wrap and font size to the owner form's
' message box. Exit closes without saving.
Option Strict Off
Option Explicit On
Imports Gestaltech.Windows.Forms

Partial Public Class frmSettings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

	''' <summary>
	''' Owner form whose message box takes the new word wrap and font on save. It is set through
	''' MyOwner and may stay Nothing, in which case that step is skipped.
	''' </summary>
	Dim gfOwnerForm As wxMCliPda.frmWxMcliPda
	
	Public WriteOnly Property MyOwner() As frmWxMcliPda
		Set(ByVal Value As frmWxMcliPda)
			gfOwnerForm = Value
		End Set
	End Property


    ''' <summary>
    ''' Working alarm types edited on this form. The bounds are 0 to 20, but only entries 1 to 20
    ''' are used, matching wxType.
    ''' </summary>
    Dim wsTempType(20) As wxAlarmTypes

	''' <summary>
	''' Number of the alarm type now shown in the edit controls. Every store of those controls
	''' writes to this entry.
	''' </summary>
	Dim wsLastType As Integer

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim ilLoop As Integer

        ''- Set Client Info

		For ilLoop = 1 To 100
			cmbClientId.Items.Add(ilLoop.ToString)
		Next ilLoop

        '- Set TCP Info
		txtTcpAddress.Text = gblTCPAddress
		txtTcpPort.Text = gblTCPPort.ToString
		txtTcpAddressBackup.Text = gblTCPAddressBackup
		txtTcpPortBackup.Text = gblTCPPortBackup.ToString
        cmbClientId.Text = gblClientId.ToString

        '- Set Screen Info
		cmbFontSize.Text = gblFontSize.ToString
		chkWordWrap.Checked = gblWordWrap

		'- Set Alarm Info
		For ilLoop = 1 To 20
            wsTempType(ilLoop) = wxType(ilLoop)
		Next ilLoop

		' The form opens on type 1, so wsLastType must be 1 for the first store to land in the
		' right entry.
		wsLastType = 1
		txtType.Text = "1"
		txtWave.Text = wsTempType(1).atWave
		cmbStyle.Text = wsTempType(1).atStyle
        chkProductToWave.Checked = wsTempType(1).atAwipsWave
		' Colours are kept as ARGB integers, which FromArgb here and ToArgb on store convert both
		' ways; opaque red is stored as -65536.
		lblFore.BackColor = Color.FromArgb(wsTempType(1).atColorFore)
		lblBack.BackColor = Color.FromArgb(wsTempType(1).atColorBack)
	End Sub


    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Close()
	End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim ilLoop As Integer
		Dim iniFile As WxIni


		' The parse results are thrown away, because these variables only serve the check below.
		' Because And is used, every TryParse runs even after one fails.
		Dim ilNumber As Integer
		Dim slNumber As Single

		' Nothing is written unless the port, client and font size boxes hold numbers.
		If Not (Integer.TryParse(txtTcpPort.Text, ilNumber) And Integer.TryParse(txtTcpPortBackup.Text, ilNumber) And Integer.TryParse(cmbClientId.Text, ilNumber) And Single.TryParse(cmbFontSize.Text, slNumber)) Then
			MsgBox("Tcp Port, Client Id and Font Size must be numbers.", MsgBoxStyle.Exclamation, "Settings")
			Exit Sub
		End If

		iniFile = New WxIni

		'   Check for changes to current type
		wsTempType(wsLastType).atWave = txtWave.Text
		wsTempType(wsLastType).atStyle = cmbStyle.Text
		wsTempType(wsLastType).atAwipsWave = chkProductToWave.Checked
		wsTempType(wsLastType).atColorBack = lblBack.BackColor.ToArgb
		wsTempType(wsLastType).atColorFore = lblFore.BackColor.ToArgb

        '- Save TCP Info
		iniFile.SaveSetting("WxMcliPda", "Settings", "TCPAddress", txtTcpAddress.Text)
		iniFile.SaveSetting("WxMcliPda", "Settings", "TCPPort", txtTcpPort.Text)
		iniFile.SaveSetting("WxMcliPda", "Settings", "TCPAddressBackup", txtTcpAddressBackup.Text)
		iniFile.SaveSetting("WxMcliPda", "Settings", "TCPPortBackup", txtTcpPortBackup.Text)


        '- Save ClientId
		iniFile.SaveSetting("WxMcliPda", "Settings", "ClientId", cmbClientId.Text.Trim)

		'- Save Screen Info
		iniFile.SaveSetting("WxMcliPda", "Settings", "FontSize", cmbFontSize.Text)
		iniFile.SaveSetting("WxMcliPda", "Settings", "WordWrap", chkWordWrap.Checked.ToString)

		'- Save Alarm Info
		
		For ilLoop = 1 To 20
            wxType(ilLoop) = wsTempType(ilLoop)

			' Each type becomes one pipe-separated line in this order: trimmed wave, style,
			' pop-up, on-top, fore colour, back colour and product-to-wave flag. Pop-up and on-top
			' are not editable here and are written back as they are. Type 3 uses the key "Alarm
			' Type 3".
			iniFile.SaveSetting("WxMcliPda", "Settings", "Alarm Type " & ilLoop, Trim$(wxType(ilLoop).atWave) & "|" & wxType(ilLoop).atStyle & "|" & wxType(ilLoop).atPopUp.ToString & "|" & wxType(ilLoop).atOnTop.ToString & "|" & wxType(ilLoop).atColorFore.ToString & "|" & wxType(ilLoop).atColorBack.ToString & "|" & wxType(ilLoop).atAwipsWave.ToString)

		Next ilLoop

		wxCurrentAddress = String.Empty
		gblTCPAddress = txtTcpAddress.Text
		' The port, client and font size boxes were checked above, so CInt and CSng succeed.
		gblTCPPort = CInt(txtTcpPort.Text)
		gblTCPAddressBackup = txtTcpAddressBackup.Text
		gblTCPPortBackup = CInt(txtTcpPortBackup.Text)
		gblClientId = CInt(cmbClientId.Text)
		gblFontSize = CSng(cmbFontSize.Text)
		gblWordWrap = chkWordWrap.Checked

        '- Set WordWrap property for Messaging List
        If gfOwnerForm IsNot Nothing Then
            gfOwnerForm.rtxtMessage.WordWrap = gblWordWrap
            ' Keeps the current font name but takes the new size and resets the style to Regular.
            gfOwnerForm.rtxtMessage.Font = New Font(gfOwnerForm.rtxtMessage.Font.Name, gblFontSize, FontStyle.Regular)
        End If
        Close()
    End Sub


    Private Sub txtType_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtType.ValueChanged
        '   Check for changes to current type
        wsTempType(wsLastType).atWave = txtWave.Text
        wsTempType(wsLastType).atStyle = cmbStyle.Text
        wsTempType(wsLastType).atAwipsWave = chkProductToWave.Checked
        wsTempType(wsLastType).atColorBack = lblBack.BackColor.ToArgb
        wsTempType(wsLastType).atColorFore = lblFore.BackColor.ToArgb
		' The stores above must come before this line, or they would go into the newly selected
		' type. The new number indexes wsTempType directly.
		wsLastType = CInt(txtType.Value)

		'   Grab data from wsTempType and fill Forms
		txtWave.Text = wsTempType(wsLastType).atWave
		cmbStyle.Text = wsTempType(wsLastType).atStyle
		chkProductToWave.Checked = wsTempType(wsLastType).atAwipsWave
		lblBack.BackColor = System.Drawing.Color.FromArgb(wsTempType(wsLastType).atColorBack)
		lblFore.BackColor = System.Drawing.Color.FromArgb(wsTempType(wsLastType).atColorFore)

	End Sub


    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim wsOpenFileDialog As OpenFileBrowser
        Dim wsResult As System.Windows.Forms.DialogResult

        wsOpenFileDialog = New OpenFileBrowser
        With wsOpenFileDialog
			.Filter = "(Wave *.wav)|*.wav|(All *.*)|*.*"
			.FileName = ""
            ' Browsing starts in the Sounds folder beside the running assembly.
            .InitialDirectory = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & "\Sounds\"
            wsResult = .ShowDialog()
        End With

        ' The name is taken only when OK is chosen and the file exists, so a cancelled dialog
        ' leaves txtWave unchanged.
        If (wsResult = DialogResult.OK) And (System.IO.File.Exists(wsOpenFileDialog.FileName) = True) Then
			txtWave.Text = wsOpenFileDialog.FileName
		End If
	End Sub

    Private Sub cmdPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlay.Click
        ' SND_FILENAME makes PlaySound treat the text as a path, and SND_ASYNC returns while the
        ' sound plays. An empty box plays nothing.
        If txtWave.Text.Length > 0 Then PlaySound(txtWave.Text, IntPtr.Zero, SND_FILENAME Or SND_ASYNC)
    End Sub

    Private Sub cmdColorFore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColorFore.Click
        ' Preloading the label's colour opens the dialog on the current foreground. The label
        ' colour is what Save and type switching store.
        ColorDialog.Color = lblFore.BackColor
        ColorDialog.AllowFullOpen = False
        ColorDialog.FullOpen = False
        ColorDialog.ShowDialog()
        lblFore.BackColor = ColorDialog.Color
    End Sub

    Private Sub cmdColorBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColorBack.Click
        ColorDialog.Color = lblBack.BackColor
        ColorDialog.AllowFullOpen = False
        ColorDialog.FullOpen = False
        ColorDialog.ShowDialog()
        lblBack.BackColor = ColorDialog.Color
    End Sub

    ''' <summary>
    ''' One handler serves all four TCP boxes, so SIP is shown when any of them gains focus.
    ''' </summary>
    Private Sub txtTcpAddress_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTcpAddress.GotFocus, txtTcpPort.GotFocus, txtTcpAddressBackup.GotFocus, txtTcpPortBackup.GotFocus
        SIP.Show()
    End Sub

    Private Sub txtTcpAddress_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTcpAddress.LostFocus, txtTcpPort.LostFocus, txtTcpAddressBackup.LostFocus, txtTcpPortBackup.LostFocus
        SIP.Hide()
    End Sub

End Class
