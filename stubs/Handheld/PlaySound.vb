' Stand-in for the Windows sound API's PlaySound, whose DLL is not to be had under Mono. It hands
' on to System.Media.SoundPlayer: a file name plays once, or loops with SND_LOOP; an empty name
' stops what plays. Each call writes one line to standard error naming the file and how it plays.
Public Module PlaySoundApi

    Public Const SND_ASYNC As Integer = &H1
    Public Const SND_LOOP As Integer = &H8
    Public Const SND_FILENAME As Integer = &H20000

    Private wsPlayer As System.Media.SoundPlayer

    Public Function PlaySound(ByVal pszSound As String, ByVal hmod As IntPtr, ByVal fdwSound As Integer) As Boolean
        If Not wsPlayer Is Nothing Then wsPlayer.Stop()
        wsPlayer = Nothing
        If String.IsNullOrEmpty(pszSound) Then
            Console.Error.WriteLine("PlaySound: stop")
            Return True
        End If

        Dim bLoop As Boolean = (fdwSound And SND_LOOP) <> 0
        Console.Error.WriteLine("PlaySound: " & pszSound & If(bLoop, " (loop)", " (once)"))
        Try
            wsPlayer = New System.Media.SoundPlayer(pszSound)
            ' Loads here, so a missing file fails in this call and not on the player's thread.
            wsPlayer.Load()
            If bLoop Then
                wsPlayer.PlayLooping()
            Else
                wsPlayer.Play()
            End If
            Return True
        Catch ex As Exception
            Console.Error.WriteLine("PlaySound: " & ex.Message)
            Return False
        End Try
    End Function

End Module
