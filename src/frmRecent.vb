''' <summary>
''' Shows the recent product names held in wxRecentProduct as a pick list, and the timer rebuilds
''' the list every ten seconds. Choosing an entry stores its text for the read-only SelectedProduct
''' property and closes the form, while Exit stores an empty string. Callers show the form modally
''' and read the property afterwards.
''' </summary>
Public Class frmRecent
    Inherits System.Windows.Forms.Form

    Private gsSelectedProduct As String

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

    Public ReadOnly Property SelectedProduct() As String
        Get
            Return gsSelectedProduct
        End Get
    End Property

    Private Sub frmRecent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tmpStr As String

        'Load the list.
        Me.lstRecent.Items.Clear()

        For Each tmpStr In wxRecentProduct
            Me.lstRecent.Items.Add(tmpStr)
        Next

        Me.timUpdate.Interval = 10000
        Me.timUpdate.Enabled = True

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' An empty string tells a caller such as frmRequest that no product was picked.
        Me.gsSelectedProduct = String.Empty
        Me.timUpdate.Enabled = False
        Me.Close()
    End Sub

    Private Sub lstRecent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstRecent.SelectedIndexChanged
        Me.timUpdate.Enabled = False
        ' The timer is stopped first, then the chosen text becomes the result before the form
        ' closes.
        Me.gsSelectedProduct = CStr(Me.lstRecent.SelectedItem)
        Me.Close()
    End Sub

    Private Sub timUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timUpdate.Tick
        Dim tmpStr As String

        Cursor.Current = Cursors.WaitCursor

        'Load the list.
        Me.lstRecent.Items.Clear()

        For Each tmpStr In wxRecentProduct
            Me.lstRecent.Items.Add(tmpStr)
        Next

        Cursor.Current = Cursors.Default

    End Sub
End Class
