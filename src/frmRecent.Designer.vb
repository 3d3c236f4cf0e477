Partial Class frmRecent
#Region " Windows Form Designer generated code "

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
	End Sub

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents lblInfo As System.Windows.Forms.Label
	Friend WithEvents timUpdate As System.Windows.Forms.Timer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdExit = New System.Windows.Forms.Button
        Me.lstRecent = New System.Windows.Forms.ListBox
        Me.lblInfo = New System.Windows.Forms.Label
        Me.timUpdate = New System.Windows.Forms.Timer
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(160, 272)
        Me.cmdExit.Text = "&Exit"
        '
        'lstRecent
        '
        Me.lstRecent.Location = New System.Drawing.Point(16, 16)
        Me.lstRecent.Size = New System.Drawing.Size(104, 254)
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(128, 16)
        Me.lblInfo.Size = New System.Drawing.Size(100, 56)
        Me.lblInfo.Text = "Click the product to view."
        '
        'frmRecent
        '
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lstRecent)
        Me.Controls.Add(Me.cmdExit)
        Me.Text = "Recent Products"

    End Sub
#End Region

    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lstRecent As System.Windows.Forms.ListBox
End Class
