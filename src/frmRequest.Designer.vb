Option Strict Off
Option Explicit On
Partial Class frmRequest
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRequest))
        Me.lblProduct = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuRecent = New System.Windows.Forms.MenuItem
        Me.txtBox = New System.Windows.Forms.TextBox
        Me.txtProduct = New System.Windows.Forms.TextBox
        Me.cmdRequest = New System.Windows.Forms.Button
        '
        'lblProduct
        '
        Me.lblProduct.Location = New System.Drawing.Point(0, 8)
        Me.lblProduct.Size = New System.Drawing.Size(80, 20)
        Me.lblProduct.Text = "Product Code"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuExit)
        Me.MainMenu1.MenuItems.Add(Me.mnuRecent)
        '
        'mnuExit
        '
        Me.mnuExit.Text = "&Exit"
        '
        'mnuRecent
        '
        Me.mnuRecent.Text = "&Recent"
        '
        'txtBox
        '
        Me.txtBox.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBox.Location = New System.Drawing.Point(8, 32)
        Me.txtBox.MaxLength = 65535
        Me.txtBox.Multiline = True
        Me.txtBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtBox.Size = New System.Drawing.Size(224, 224)
        Me.txtBox.Text = ""
        Me.txtBox.WordWrap = False
        '
        'txtProduct
        '
        Me.txtProduct.Location = New System.Drawing.Point(80, 8)
        Me.txtProduct.MaxLength = 8
        Me.txtProduct.Size = New System.Drawing.Size(72, 22)
        Me.txtProduct.Text = ""
        '
        'cmdRequest
        '
        Me.cmdRequest.Location = New System.Drawing.Point(160, 8)
        Me.cmdRequest.Size = New System.Drawing.Size(64, 20)
        Me.cmdRequest.Text = "&Request"
        '
        'frmRequest
        '
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdRequest)
        Me.Controls.Add(Me.txtProduct)
        Me.Controls.Add(Me.txtBox)
        Me.Controls.Add(Me.lblProduct)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Request Product"

    End Sub

	Friend WithEvents lblProduct As System.Windows.Forms.Label
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents txtBox As System.Windows.Forms.TextBox
#End Region
	Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
	Friend WithEvents txtProduct As System.Windows.Forms.TextBox
	Friend WithEvents cmdRequest As System.Windows.Forms.Button
	Friend WithEvents mnuRecent As System.Windows.Forms.MenuItem
End Class
