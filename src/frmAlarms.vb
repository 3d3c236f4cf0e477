Public Class frmAlarms
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmAlarms_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadGrid()
        ' Refresh every minute (60000 ms).
        timUpdate.Interval = 60000
        timUpdate.Enabled = True

    End Sub

    ''' <summary>
    ''' Stopping the timer here covers every way of closing, not only Exit.
    ''' </summary>
    Private Sub frmAlarms_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Disable timers
        Me.timUpdate.Enabled = False

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        Me.Close()

    End Sub

    Private Sub LoadGrid()
        Cursor.Current = Cursors.WaitCursor

        ' The style applies only if its MappingName matches the bound array's element type name
        ' with brackets, and each column name must match a public member of that type.
        Me.grdAlarms.DataSource = wxAlarms
        Me.grdAlarms.TableStyles.Clear()
        Dim tsMyStyle As DataGridTableStyle
        Dim tbMyBox As DataGridTextBoxColumn

        'Get a table style collection and assign its MappingName
        tsMyStyle = New DataGridTableStyle

        'Set the style name to the mapping name defined in the XML table
        tsMyStyle.MappingName = "wxActiveAlarms[]"

        'Add a text box column style to the TableStyles collection.
        tbMyBox = New DataGridTextBoxColumn
        tbMyBox.MappingName = "gaDescription"
        tbMyBox.HeaderText = "Description"
        ' The four widths total 430 pixels on a 240 pixel grid, so the grid scrolls sideways.
        tbMyBox.Width = 110
        tsMyStyle.GridColumnStyles.Add(tbMyBox)

        'Add a textbox for Counties
        tbMyBox = New DataGridTextBoxColumn
        tbMyBox.MappingName = "gaCounties"
        tbMyBox.HeaderText = "Counties"
        tbMyBox.Width = 150
        tsMyStyle.GridColumnStyles.Add(tbMyBox)

        'Add a textbox for Expires
        tbMyBox = New DataGridTextBoxColumn
        tbMyBox.MappingName = "gaExpires"
        tbMyBox.HeaderText = "Expires"
        tbMyBox.Width = 90
        tsMyStyle.GridColumnStyles.Add(tbMyBox)

        'Add a textbox for Remaining
        tbMyBox = New DataGridTextBoxColumn
        tbMyBox.MappingName = "gaTimeLeft"
        tbMyBox.HeaderText = "Remaining"
        tbMyBox.Width = 80
        tsMyStyle.GridColumnStyles.Add(tbMyBox)

        'Activate the table style.
        Me.grdAlarms.TableStyles.Add(tsMyStyle)


        Cursor.Current = Cursors.Default

    End Sub

    Private Sub timUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timUpdate.Tick

        ' Clearing first makes the grid rebind and show current values even when wxAlarms is the
        ' same object.
        Me.grdAlarms.DataSource = Nothing
        Me.grdAlarms.DataSource = wxAlarms

    End Sub

    Private Sub grdAlarms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdAlarms.Click
        Dim recs As DataGrid.HitTestInfo
        Dim pos As System.Drawing.Point

        ' Click carries no coordinates, so the screen position is converted to grid coordinates.
        pos = Me.grdAlarms.PointToClient(Control.MousePosition)
        recs = Me.grdAlarms.HitTest(pos.X, pos.Y)
        ' Only a cell opens the text; headers and blank areas are ignored.
        If recs.Type = DataGrid.HitTestType.Cell Then
            Dim aForm As New frmText

            ' The grid row number indexes wxAlarms directly, so rows must stay in array order.
            aForm.txtBox.Text = wxAlarms(recs.Row).aaText
            aForm.ShowDialog()
            aForm.Dispose()
            aForm = Nothing
        End If

    End Sub
End Class
