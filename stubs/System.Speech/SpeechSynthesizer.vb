' Stand-in for the framework's System.Speech, which Mono lacks: only what the lap timer calls.
' It hands the speaking on to Debian's espeak-ng; the installed voices are those espeak-ng lists.
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.Threading

Namespace System.Speech.Synthesis

    Public Class VoiceInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Culture As CultureInfo
        Friend ReadOnly Property Language As String

        Friend Sub New(name As String, language As String, culture As CultureInfo)
            Me.Name = name
            Me.Language = language
            Me.Culture = culture
        End Sub
    End Class

    Public Class InstalledVoice
        Public ReadOnly Property VoiceInfo As VoiceInfo

        Friend Sub New(info As VoiceInfo)
            VoiceInfo = info
        End Sub
    End Class

    Public Class SpeakCompletedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Cancelled As Boolean

        Friend Sub New(cancelled As Boolean)
            Me.Cancelled = cancelled
        End Sub
    End Class

    Public Class SpeechSynthesizer

        Public Event SpeakCompleted As EventHandler(Of SpeakCompletedEventArgs)

        ''' <summary>-10 (slowest) to 10 (fastest), as in SAPI.</summary>
        Public Property Rate As Integer
        ''' <summary>0 to 100.</summary>
        Public Property Volume As Integer = 100

        Private ReadOnly context As SynchronizationContext = SynchronizationContext.Current
        Private ReadOnly running As New List(Of Process)
        Private voices As ReadOnlyCollection(Of InstalledVoice)
        Private language As String

        Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
            If voices Is Nothing Then
                Dim list As New List(Of InstalledVoice)
                Try
                    Using p = Process.Start(New ProcessStartInfo("espeak-ng", "--voices") With {
                        .UseShellExecute = False, .RedirectStandardOutput = True})
                        ' Columns: Pty, Language, Age/Gender, VoiceName, File, Other Languages.
                        For Each line In p.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1)
                            Dim cols = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                            If cols.Length < 4 Then Continue For
                            Dim culture As CultureInfo
                            Try
                                culture = New CultureInfo(cols(1))
                            Catch ex As ArgumentException
                                Continue For
                            End Try
                            list.Add(New InstalledVoice(New VoiceInfo(cols(3), cols(1), culture)))
                        Next
                    End Using
                Catch ex As ComponentModel.Win32Exception
                    ' espeak-ng is not installed: no voices.
                End Try
                voices = list.AsReadOnly()
            End If
            Return voices
        End Function

        Public Sub SelectVoice(name As String)
            Dim found = GetInstalledVoices().FirstOrDefault(Function(v) v.VoiceInfo.Name = name)
            If found Is Nothing Then Throw New ArgumentException("No installed voice is named " & name, NameOf(name))
            language = found.VoiceInfo.Language
        End Sub

        ''' <summary>Speaks on espeak-ng's own process and returns at once.</summary>
        Public Sub SpeakAsync(textToSpeak As String)
            ' The framework's SpeakAsync queues each prompt behind the one still speaking and
            ' returns a Prompt. This one returns nothing and starts a separate espeak-ng at once,
            ' so a second call speaks over the first instead of waiting for it.
            Dim args = $"-s {Math.Max(80, 175 + Rate * 15)} -a {Math.Max(0, Math.Min(100, Volume)) * 2}"
            If language IsNot Nothing Then args &= " -v " & language
            Dim p As New Process With {.EnableRaisingEvents = True, .StartInfo = New ProcessStartInfo("espeak-ng", args & " --stdin") With {
                .UseShellExecute = False, .RedirectStandardInput = True}}
            AddHandler p.Exited, Sub() Finish(p)
            SyncLock running
                p.Start()
                running.Add(p)
            End SyncLock
            p.StandardInput.Write(textToSpeak)
            p.StandardInput.Close()
        End Sub

        Public Sub SpeakAsyncCancelAll()
            Dim toStop As Process()
            SyncLock running
                toStop = running.ToArray()
            End SyncLock
            For Each p In toStop
                Try
                    p.Kill()
                Catch ex As InvalidOperationException
                    ' It ended on its own meanwhile.
                End Try
            Next
        End Sub

        Private Sub Finish(p As Process)
            SyncLock running
                running.Remove(p)
            End SyncLock
            ' A killed espeak-ng exits with a non-zero code.
            Dim e As New SpeakCompletedEventArgs(p.ExitCode <> 0)
            p.Dispose()
            If context Is Nothing Then
                RaiseEvent SpeakCompleted(Me, e)
            Else
                context.Post(Sub() RaiseEvent SpeakCompleted(Me, e), Nothing)
            End If
        End Sub
    End Class
End Namespace
