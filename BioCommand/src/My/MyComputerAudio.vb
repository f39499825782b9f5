' Stand-in for My.Computer.Audio (Microsoft.VisualBasic.Devices.Audio) as the alarm pop-up uses it.
' Mono's SoundPlayer loads a looping sound on a pool thread, where a sound file that cannot be read
' ends the program; here the file is loaded first, so the error reaches the caller as on Windows.
' One player serves every thread, as Windows plays one such sound for the whole program.
Namespace My
    Partial Friend Class MyComputer
        Private Shared ReadOnly moAudio As New AlarmAudio

        Public Shadows ReadOnly Property Audio As AlarmAudio
            Get
                Return moAudio
            End Get
        End Property
    End Class

    Friend Class AlarmAudio
        Private moPlayer As System.Media.SoundPlayer

        Public Sub Play(ByVal Location As String, ByVal PlayMode As AudioPlayMode)
            Dim oPlayer As New System.Media.SoundPlayer(Location)
            oPlayer.Load()
            [Stop]()
            moPlayer = oPlayer
            Select Case PlayMode
                Case AudioPlayMode.BackgroundLoop : oPlayer.PlayLooping()
                Case AudioPlayMode.Background : oPlayer.Play()
                Case Else : oPlayer.PlaySync()
            End Select
        End Sub

        Public Sub [Stop]()
            If moPlayer IsNot Nothing Then moPlayer.Stop()
        End Sub
    End Class
End Namespace
