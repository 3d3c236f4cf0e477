''' <summary>
''' Requests a weather product by name over the main form's WinSock connection, using either the
''' typed product box or a choice from the frmRecent dialog. Both paths build the same message, and
''' when not connected they write a notice into txtBox instead of sending. Loading applies the
''' global word-wrap and font-size settings, and the on-screen keyboard is shown only while the
''' product box has focus.
''' </summary>
Public Class frmRequest
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

	Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click

        Me.Close()
        fRequest = Nothing

    End Sub

	Private Sub cmdRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRequest.Click

        ' Length is tested before trimming, so a box holding only spaces still sends a request.
        If Me.txtProduct.Text.Length > 0 Then

            Me.txtBox.Text = "Requesting " & Me.txtProduct.Text

            'Send request
            If fMainForm.WinSock.Connected Then
                ' For example, typed "abc " becomes "PABC" followed by Chr(255) as the closing
                ' character.
                fMainForm.WinSock.SendData("P" & Me.txtProduct.Text.Trim.ToUpper & Chr(255))
            Else
                Me.txtBox.Text = "You are not connected to the Weather Message server."
            End If
        End If

    End Sub

    Private Sub mnuRecent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRecent.Click
        Dim frmSelect As New frmRecent
        Dim sGetProduct As String

        frmSelect.ShowDialog()
        sGetProduct = frmSelect.SelectedProduct
        frmSelect.Dispose()
        ' An empty result from the dialog's Exit button skips the request.
        If sGetProduct.Length > 0 Then

            'Place in selected text box
            Me.txtProduct.Text = sGetProduct

            'Send request
            If fMainForm.WinSock.Connected Then
                fMainForm.WinSock.SendData("P" & sGetProduct.Trim.ToUpper & Chr(255))
            Else
                Me.txtBox.Text = "You are not connected to the Weather Message server."
            End If

        End If

    End Sub

    Private Sub frmRequest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtBox.WordWrap = gblWordWrap
        Me.txtBox.Font = New Font(Me.txtBox.Font.Name, gblFontSize, FontStyle.Regular)

    End Sub

    Private Sub txtProduct_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProduct.GotFocus
        SIP.Show()
    End Sub

    Private Sub txtProduct_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProduct.LostFocus
        SIP.Hide()
    End Sub
End Class
