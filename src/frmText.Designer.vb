Partial Public Class frmText
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents timUpdate As System.Windows.Forms.Timer
    Friend WithEvents txtBox As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdExit = New System.Windows.Forms.Button
        Me.timUpdate = New System.Windows.Forms.Timer
        Me.txtBox = New System.Windows.Forms.TextBox
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(160, 272)
        Me.cmdExit.Text = "&Exit"
        '
        'txtBox
        '
        Me.txtBox.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBox.Location = New System.Drawing.Point(8, 8)
        Me.txtBox.MaxLength = 65535
        Me.txtBox.Multiline = True
        Me.txtBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtBox.Size = New System.Drawing.Size(224, 256)
        Me.txtBox.Text = ""
        Me.txtBox.WordWrap = False
        '
        'frmText
        '
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtBox)
        Me.Controls.Add(Me.cmdExit)
        Me.Text = "Weather Message Text"

    End Sub

End Class
