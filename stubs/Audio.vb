' Stand-in for My.Computer.Audio.Play(Byte(), AudioPlayMode) from Mono's Visual Basic library, which
' reads a stream that it has already closed and so kills the process. It plays through
' System.Media.SoundPlayer and keeps the stream open while it plays; the other members are Mono's.
Imports System.IO
Imports System.Media

Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Audio As New AudioStandIn()
    End Class

    Friend Class AudioStandIn
        Inherits Microsoft.VisualBasic.Devices.Audio

        Private player As SoundPlayer

        Public Overloads Sub Play(data As Byte(), playMode As AudioPlayMode)
            ' A new sound cuts off the one still playing, as in the framework.
            player?.Stop()
            player = New SoundPlayer(New MemoryStream(data))
            Select Case playMode
                Case AudioPlayMode.WaitToComplete
                    player.PlaySync()
                Case AudioPlayMode.BackgroundLoop
                    player.PlayLooping()
                Case Else
                    player.Play()
            End Select
        End Sub
    End Class
End Namespace
