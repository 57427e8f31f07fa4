' Stand-in for My.Computer.Audio.Play from Mono's Visual Basic library. Play(Byte(), Background)
' there reads a stream that it has already closed and kills the process, and the WaitToComplete
' plays (SoundPlayer.PlaySync) never return on a machine without a sound device. This plays through
' System.Media.SoundPlayer, keeps the stream open while it plays, and waits out a WAV's length.
Imports System.IO
Imports System.Media

Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Audio As New AudioStandIn()
    End Class

    Friend Class AudioStandIn
        Inherits Microsoft.VisualBasic.Devices.Audio

        Private player As SoundPlayer

        Public Overloads Sub Play(location As String, playMode As AudioPlayMode)
            Play(File.ReadAllBytes(location), playMode)
        End Sub

        Public Overloads Sub Play(stream As Stream, playMode As AudioPlayMode)
            Using copy As New MemoryStream()
                stream.CopyTo(copy)
                Play(copy.ToArray(), playMode)
            End Using
        End Sub

        Public Overloads Sub Play(data As Byte(), playMode As AudioPlayMode)
            ' A new sound cuts off the one still playing, as in the framework.
            player?.Stop()
            player = New SoundPlayer(New MemoryStream(data))
            If playMode = AudioPlayMode.BackgroundLoop Then
                player.PlayLooping()
            Else
                player.Play()
                If playMode = AudioPlayMode.WaitToComplete Then Threading.Thread.Sleep(WavLength(data))
            End If
        End Sub

        ''' <summary>Milliseconds of sound in a RIFF WAV: the data chunk's size over the byte rate.</summary>
        Private Shared Function WavLength(data As Byte()) As Integer
            Dim byteRate = BitConverter.ToInt32(data, 28)
            Dim at = 12
            Do While at + 8 <= data.Length
                Dim size = BitConverter.ToInt32(data, at + 4)
                If Text.Encoding.ASCII.GetString(data, at, 4) = "data" Then Return CInt(CLng(size) * 1000 \ Math.Max(1, byteRate))
                at += 8 + size + (size And 1)
            Loop
            Return 0
        End Function
    End Class
End Namespace
