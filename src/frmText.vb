Imports System.Resources


Partial Public Class frmText

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private gsSelectedProduct As String
    Public ReadOnly Property SelectedProduct() As String
        Get
            Return gsSelectedProduct
        End Get
    End Property

    ''' <summary>
    ''' Runs after InitializeComponent, so the user's settings replace the designer's WordWrap False
    ''' and 8-point size.
    ''' </summary>
    Private Sub frmText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '20030804: for whatever reason, WordWrap here got overridden to False
        Me.txtBox.WordWrap = gblWordWrap

        ' Keeps the designer's font face and takes only the size from gblFontSize.
        Me.txtBox.Font = New Font(Me.txtBox.Font.Name, gblFontSize, FontStyle.Regular)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

End Class
