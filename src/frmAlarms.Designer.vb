Option Strict Off
Option Explicit On
Partial Class frmAlarms
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAlarms))
        Me.grdAlarms = New System.Windows.Forms.DataGrid
        Me.timUpdate = New System.Windows.Forms.Timer
        Me.cmdExit = New System.Windows.Forms.Button
        '
        'grdAlarms
        '
        Me.grdAlarms.Size = New System.Drawing.Size(240, 264)
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(160, 272)
        Me.cmdExit.Text = "&Exit"
        '
        'frmAlarms
        '
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdAlarms)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "Active Alarms"

    End Sub
#End Region

    Friend WithEvents grdAlarms As System.Windows.Forms.DataGrid
    Friend WithEvents timUpdate As System.Windows.Forms.Timer
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
