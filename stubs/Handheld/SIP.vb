' Stand-in for the handheld's on-screen keyboard (the soft input panel), a device that a
' desktop does not have: showing and hiding it does nothing here.
Public Class SIP

    Public Shared Sub Show()
    End Sub

    Public Shared Sub Hide()
    End Sub

End Class
