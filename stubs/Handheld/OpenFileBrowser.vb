' Stand-in for the handheld library's file dialog (Gestaltech.Windows.Forms.OpenFileBrowser),
' which is not to be had here. It hands on to the desktop's System.Windows.Forms.OpenFileDialog.
Namespace Gestaltech.Windows.Forms

    Public Class OpenFileBrowser
        Private wsDialog As New System.Windows.Forms.OpenFileDialog

        Public Property Filter() As String
            Get
                Return wsDialog.Filter
            End Get
            Set(ByVal Value As String)
                wsDialog.Filter = Value
            End Set
        End Property

        Public Property FileName() As String
            Get
                Return wsDialog.FileName
            End Get
            Set(ByVal Value As String)
                wsDialog.FileName = Value
            End Set
        End Property

        Public Property InitialDirectory() As String
            Get
                Return wsDialog.InitialDirectory
            End Get
            Set(ByVal Value As String)
                wsDialog.InitialDirectory = Value
            End Set
        End Property

        Public Function ShowDialog() As System.Windows.Forms.DialogResult
            Return wsDialog.ShowDialog()
        End Function
    End Class

End Namespace
