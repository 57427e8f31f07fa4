Imports System.IO
Imports System.Net
Imports System.Reflection

''' <summary>
''' Speech as a listener hears it: the Bouyomi calls arrive at a listener of the test's own on
''' localhost:50080, and the Windows voice reaches an espeak-ng of the test's own on PATH.
''' </summary>
Public Class SpeechTests

    ''' <summary>Records /talk texts; /getnowplaying answers 1 the given number of times, then 0.</summary>
    Private Class Listener
        Implements IDisposable
        Private ReadOnly http As New HttpListener()
        Public ReadOnly Talks As New List(Of String)
        ''' <summary>
        ''' Counts every request whose path is not /talk; written on the listener's threads and read
        ''' by the test.
        ''' </summary>
        Public Polls As Integer
        Private ReadOnly busyPolls As Integer

        Public Sub New(Optional busyPolls As Integer = 0)
            Me.busyPolls = busyPolls
            http.Prefixes.Add("http://localhost:50080/")
            http.Start()
            http.BeginGetContext(AddressOf Answer, Nothing)
        End Sub

        Private Sub Answer(ar As IAsyncResult)
            Dim ctx As HttpListenerContext
            Try
                ctx = http.EndGetContext(ar)
            Catch ex As Exception
                ' EndGetContext throws once Dispose has closed the listener, which ends the chain
                ' of waits that Answer re-arms after each reply.
                Return
            End Try
            Dim body = ""
            ' The lock guards Talks and Polls together, since callbacks run on pool threads while
            ' the test reads them.
            SyncLock Talks
                If ctx.Request.Url.AbsolutePath = "/talk" Then
                    Talks.Add(ctx.Request.QueryString("text"))
                Else
                    Polls += 1
                    ' With busyPolls 3, polls one to three get 1 and every later poll gets 0;
                    ' /talk gets an empty body.
                    body = If(Polls <= busyPolls, "1", "0")
                End If
            End SyncLock
            Dim bytes = Text.Encoding.UTF8.GetBytes(body)
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
            http.BeginGetContext(AddressOf Answer, Nothing)
        End Sub

        ''' <summary>
        ''' Waits up to ms for count texts, then returns a copy taken under the lock; on timeout the
        ''' copy may hold fewer, even none.
        ''' </summary>
        Public Function Heard(count As Integer, Optional ms As Integer = 8000) As List(Of String)
            Ui.WaitFor(Function() Talks.Count >= count, ms)
            SyncLock Talks
                Return Talks.ToList()
            End SyncLock
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            http.Close()
        End Sub
    End Class

    ''' <summary>
    ''' Returns the same config so a lambda can set Bouyomi mode and one more field in a single
    ''' statement.
    ''' </summary>
    Private Shared Function Bouyomi(c As AppConfig) As AppConfig
        c.SpeakMode = 2
        Return c
    End Function

    <Fact>
    Public Sub BouyomiSpeaksTheResultWithTheTimeReadOutAndWaitsWhileItSpeaks()
        ' Turning off the best phrase makes this first run, which is also a best, use the plain
        ' phrase.
        Using server As New Listener(busyPolls:=3), ui As New Ui(Sub(c) Bouyomi(c).IsBestPhraseEnabled = False)
            ui.Press(Keys.Space)
            ui.Press(Keys.Q)
            ui.Press(Keys.Z)
            Dim shown = ui.Main.lblMainDisplay.Text
            Dim said = server.Heard(1).Single()
            ' For a shown 12.345 the expected text is "Your time is,, 12 point 3 4 5 seconds"; the
            ' doubled comma is the phrase's own comma plus the separator.
            Dim digits = String.Join(" ", shown.Split("."c)(1).Select(Function(c) c.ToString()))
            Assert.Equal($"Your time is,, {shown.Split("."c)(0)} point {digits} seconds", said)
            ' It asks whether the server still speaks until the server says it is done.
            Assert.True(Ui.WaitFor(Function() server.Polls >= 4))
            ' Four polls mean three busy answers and one done; no new poll within 600 ms shows
            ' polling stopped at the done answer.
            Dim polls = server.Polls
            Ui.Pump(600)
            Assert.Equal(polls, server.Polls)
        End Using
    End Sub

    <Fact>
    Public Sub ResultsOfAMinuteOrMoreSayTheMinutesAndBestSaysItsPhrase()
        Using server As New Listener(), ui As New Ui(AddressOf Bouyomi)
            ' Six W presses at 10 s each add 60 s, pushing a short run past a minute so the
            ' minutes are read out.
            ui.Main.numPenalty2Sec.Value = 10
            ui.Press(Keys.Space)
            For i = 1 To 6
                ui.Press(Keys.W)
            Next
            ui.Press(Keys.Z)
            Assert.Matches("Time: 1:00\.[0-9]{3} ", ui.Main.lstHistory.Items(0).ToString())
            Assert.StartsWith("New Best Record!、, 1 minute, 0 point ", server.Heard(1).Single())
        End Using
    End Sub

    <Fact>
    Public Sub MissedCourseAndFalseStartAreSpoken()
        Using server As New Listener(), ui As New Ui(Sub(c) Bouyomi(c).MeasureModeIndex = 1)
            ui.Press(Keys.Space)
            ui.Press(Keys.M)
            Assert.Equal("Missed Course", server.Heard(1).Single())
            ui.Press(Keys.Z)
            Assert.Equal("Current run is Missed Course. Disqualified.", server.Heard(2)(1))
            Assert.True(Ui.WaitFor(Function() ui.Main.lblMainDisplay.Text = "0.000", 3000))
            Dim reds = Ui.RedLamps(ui.OpenSignal())
            ' Enter starts the signal's lights; Space once the first red lamp is lit is taken as a
            ' false start, the third spoken text.
            ui.Press(Keys.Enter)
            Assert.True(Ui.WaitFor(Function() reds(0).BackColor = Color.Red, 5000))
            ui.Press(Keys.Space)
            Assert.Equal("False Start", server.Heard(3)(2))
        End Using
    End Sub

    <Fact>
    Public Sub SpeechOffSaysNothing()
        Using server As New Listener(), ui As New Ui(Sub(c) c.SpeakMode = 0)
            ui.Press(Keys.Space)
            ui.Press(Keys.M)
            ui.Press(Keys.Z)
            ' With nothing spoken, Heard waits its full 3 s and returns an empty list.
            Assert.Empty(server.Heard(1, 3000))
        End Using
    End Sub

    <Fact>
    Public Sub SpeakButtonPlaysTheCustomChimeThenSpeaksThePhrase()
        Dim chime = Path.Combine(Path.GetTempPath(), "chime-test.wav")
        Using w As New BinaryWriter(File.Create(chime))
            ' A minimal PCM WAV: mono, 8000 Hz, 16-bit, byte rate 16000, block size 2, RIFF size
            ' of 36 header bytes plus 800 data bytes, the data being 400 zero samples, or 0.05 s
            ' of silence.
            w.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + 800) : w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(16000) : w.Write(CShort(2)) : w.Write(CShort(16))
            w.Write(Text.Encoding.ASCII.GetBytes("data")) : w.Write(800) : w.Write(New Byte(799) {})
        End Using
        Using server As New Listener(), ui As New Ui(Sub(c)
                                                          Bouyomi(c).UseCustomChime = True
                                                          c.CustomChimePath = chime
                                                      End Sub)
            Assert.True(ui.Main.chkChaim.Checked)
            ui.Main.txtPhrase2.Text = "Course is clear"
            ui.Main.btnSpeech2.PerformClick()
            Assert.Equal("Course is clear", server.Heard(1).Single())
        End Using
    End Sub

    <Fact>
    Public Sub WindowsVoiceSpeaksTheResultInAnEnglishVoice()
        Dim bin = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fake-espeak")).FullName
        Dim heard = Path.Combine(bin, "heard.txt")
        ' A heard.txt left by an earlier run is removed so the wait below sees only this run.
        File.Delete(heard)
        ' The fake espeak-ng answers --voices with a two-voice list including en-us; any other
        ' call appends its arguments, the text read on stdin, and a blank line to heard.txt.
        File.WriteAllText(Path.Combine(bin, "espeak-ng"),
            "#!/bin/sh" & vbLf &
            "if [ ""$1"" = --voices ]; then printf 'Pty Language Age/Gender VoiceName File Other\n 5 af --/M Afrikaans gmw/af\n 2 en-us --/M English_(America) gmw/en-US\n'; exit 0; fi" & vbLf &
            "{ echo ""$*""; cat; echo; } >> """ & heard & """" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "espeak-ng")).WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        ' Prepending the folder makes the fake espeak-ng the one found first; Finally restores
        ' PATH for the other tests.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Using ui As New Ui(Sub(c) c.SpeakMode = 1)
                ui.Press(Keys.Space)
                ui.Press(Keys.Z)
                Assert.True(Ui.WaitFor(Function() File.Exists(heard) AndAlso File.ReadAllText(heard).Contains("seconds"), 8000))
                Dim lines = File.ReadAllLines(heard)
                ' The first line is the argument list, showing the English voice from the list was
                ' chosen; the second is the spoken text.
                Assert.Contains("-v en-us", lines(0))
                Assert.StartsWith("New Best Record!、, 0 point ", lines(1))
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
    End Sub

    <Fact>
    Public Sub WebsiteLinkSaysSoWhenNoBrowserOpens()
        Using ui As New Ui()
            Dim settings = ui.OpenSettings()
            ' Label27 has no PerformClick, so its OnClick is raised directly.
            Dim said = Ui.WithModals(Sub() Ui.ClickOn(settings.Label27), Sub(f) Ui.Answer(f, "OK"))
            ' Here no browser is installed, so the program says the page could not be opened.
            Assert.Contains("ページを開けませんでした。", said.Single())
        End Using
    End Sub
End Class
