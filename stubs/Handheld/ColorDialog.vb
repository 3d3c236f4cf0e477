' Stand-in for the handheld library's colour dialog (InTheHand.Windows.Forms.ColorDialog),
' which is not to be had here. It hands on to the desktop's System.Windows.Forms.ColorDialog.
Namespace InTheHand.Windows.Forms

    Public Class ColorDialog
        Inherits System.Windows.Forms.ColorDialog
    End Class

End Namespace
