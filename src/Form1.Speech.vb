' Lowers the volume of other applications' audio sessions while a phrase is announced, then raises
' it again. A phrase button click reads the matching text box, can play a chime first, and passes
' the text to ExecuteSpeak. ExecuteSpeak either posts the text to a local HTTP talk service and
' polls until playback ends, or queues it on the System.Speech synthesizer. FadeOthersVolumeAsync
' ramps every session on the default output device toward a target level, skipping this process
' and the talk service. With the HTTP service ExecuteSpeak restores the volume itself; with the
' synthesizer, synth_SpeakCompleted does.
Imports NAudio.CoreAudioApi
Imports System.Globalization
Imports System.Net.Http
Imports System.Speech.Synthesis
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "语音播报功能 (Speech Logic)"

    Private Async Sub synth_SpeakCompleted(ByVal sender As Object, ByVal e As SpeakCompletedEventArgs) Handles synth.SpeakCompleted
        ' Restores the other applications once the synthesizer finishes the prompt; a prompt
        ' cancelled for a newer one leaves them lowered.
        If e.Cancelled Then Return
        Await FadeOthersVolumeAsync(1.0F, 1000)
    End Sub

    ''' <summary>
    ''' 按钮点击发声（包含音量淡出淡入逻辑）
    ''' </summary>
    Private Async Sub ExecuteSpeak(msg As String)
        ' SpeakMode 0 turns speech off, 2 routes it to the HTTP talk service, and any other value
        ' uses the local synthesizer.
        If currentConfig.SpeakMode = 0 Then Return

        ' 平滑淡出其他音量
        Await FadeOthersVolumeAsync(0.15F, 500)

        If currentConfig.SpeakMode = 2 Then
            Dim shouldRestoreVolume As Boolean = False

            Try
                Await FadeOthersVolumeAsync(0.15F, 300)

                shouldRestoreVolume = True

                ' The phrase is URL-escaped so spaces, ampersands and non-ASCII text arrive as a
                ' single query value.
                Dim url As String = $"http://localhost:50080/talk?text={Uri.EscapeDataString(msg)}&speed=110&volume=100"
                Await client.GetAsync(url)

                ' 等待 Bouyomi 开始处理消息
                ' 延迟 500ms,确保 Bouyomi 有足够时间启动播放
                Await Task.Delay(500)

                ' 计算最长等待时间（秒），至少 3 秒
                Dim maxWaitSeconds As Double = Math.Max(3, msg.Length / 5)
                ' The wait cap is one second per five characters, with a 3-second floor. A
                ' 10-character phrase gets 3 s and a 40-character phrase gets 8 s. The deadline
                ' ends the loop even if the service never reports idle.
                Dim startWait = DateTime.Now

                Do
                    ' 超过最长等待时间则不再等待
                    Dim elapsed = DateTime.Now - startWait
                    If elapsed.TotalSeconds >= maxWaitSeconds Then
                        Exit Do
                    End If

                    Dim nowPlaying As String = ""
                    Try
                        ' Each poll is cancelled after 500 ms. A timeout or any other failure
                        ' counts as still playing, so in that case only the deadline ends the
                        ' wait.
                        Using cts As New CancellationTokenSource(TimeSpan.FromMilliseconds(500))
                            Dim resp = Await client.GetAsync("http://localhost:50080/getnowplaying", cts.Token)
                            nowPlaying = Await resp.Content.ReadAsStringAsync()
                        End Using
                    Catch
                        nowPlaying = "1"
                    End Try
                    ' API 返回 0 表示播放完成（无任务）,返回 1 表示正在播放
                    If nowPlaying.Trim() = "0" Then
                        Exit Do
                    End If

                    ' nowPlaying = "1"(正在播放),继续等待
                    Await Task.Delay(200)
                Loop
            Catch ex As Exception
            End Try

            ' 播放完成后平滑恢复音量
            If shouldRestoreVolume Then
                Await FadeOthersVolumeAsync(1.0F, 1000)
            End If
            Return
        End If

        Dim speechFailed As Boolean = False
        Try
            Dim useEnglish As Boolean = Not CultureInfo.CurrentUICulture.Name.StartsWith("ja")
            Dim targetCulture = If(useEnglish, "en", "ja")
            ' The UI culture chooses the voice. A culture starting with "ja" gets a Japanese voice
            ' at rate 2, and any other culture gets an English voice at rate 1.
            Dim voice = synth.GetInstalledVoices().FirstOrDefault(Function(v) v.VoiceInfo.Culture.Name.StartsWith(targetCulture))
            ' If no voice matches, the current voice stays selected at the default rate.
            synth.Rate = -1
            If voice IsNot Nothing Then
                synth.SelectVoice(voice.VoiceInfo.Name)
                synth.Rate = If(useEnglish, 1, 2)
            End If

            synth.Volume = 100
            ' Earlier prompts are cancelled first so only this phrase plays, and only its
            ' completion restores the others' volume.
            synth.SpeakAsyncCancelAll()
            synth.SpeakAsync(msg)
        Catch ex As Exception
            speechFailed = True
        End Try

        ' If the synthesizer threw, the volume is raised here instead of waiting on the completion
        ' handler.
        If speechFailed Then
            Await FadeOthersVolumeAsync(1.0F, 500)
        End If
    End Sub

    ''' <summary>
    ''' 平滑淡出/淡入所有其他程序的音量
    ''' </summary>
    Private Async Function FadeOthersVolumeAsync(targetLevel As Single, durationMs As Integer) As Task
        ' 当前程序的 PID
        Dim currentPid As Integer = Process.GetCurrentProcess().Id

        Dim steps As Integer = 15
        ' Fifteen steps split the duration by integer division, so 500 ms gives 33 ms per step and
        ' 1000 ms gives 66 ms.
        Dim delay As Integer = durationMs \ steps

        ' Any failure while listing processes or using the audio API ends the fade silently, and
        ' volumes stay wherever the ramp had reached.
        Try
            ' 1. 预先获取所有排除进程的 PID
            ' 包含：所有名字带 "Bouyomi" 的进程（当前程序另行排除）

            ' 搜索所有名字包含 "Bouyomi" 的进程
            Dim bouyomiProcs = Process.GetProcesses().
                Where(Function(p)
                          Return p.ProcessName.IndexOf("Bouyomi", StringComparison.OrdinalIgnoreCase) >= 0
                      End Function).ToList()

            ' Process IDs are collected once per fade, so a talk process started mid-fade is
            ' caught only by the display-name check below.
            Dim procsToExclude As List(Of Integer) = bouyomiProcs.Select(Function(p) p.Id).ToList()

            Using deviceEnumerator As New MMDeviceEnumerator()
                Using device = deviceEnumerator.GetDefaultAudioEndpoint(DataFlow.Render, Role.Multimedia)
                    Dim sessions = device.AudioSessionManager.Sessions

                    For stepIndex As Integer = 1 To steps
                        ' 每一个步骤都全量扫描并设置目标音量
                        ' 这样可以确保发声过程中新启动的程序也能立刻被切入
                        For i As Integer = 0 To sessions.Count - 1
                            ' Each session wrapper is disposed at the end of its own step.
                            Using session As AudioSessionControl = sessions(i)
                                Dim pid = session.GetProcessID
                                Dim shouldExclude As Boolean = False

                                ' 跳过排除列表中的所有 PID
                                If procsToExclude.Contains(CInt(pid)) Then
                                    shouldExclude = True
                                End If

                                ' 进一步安保：跳过显示名称中包含 "Bouyomi" 的会话
                                If session.DisplayName.IndexOf("Bouyomi", StringComparison.OrdinalIgnoreCase) >= 0 Then
                                    shouldExclude = True
                                End If

                                ' 安保检查：确保不会处理当前程序
                                If pid <> currentPid AndAlso Not shouldExclude Then
                                    ' 基于该进程当前的实时音量进行平滑递进
                                    ' 这样如果发声过程中有音乐点亮，它也会跟随下坡淡出，而不是直接跳变
                                    Dim currentVol As Single = session.SimpleAudioVolume.Volume
                                    ' The remaining gap is divided by the steps left, so the last
                                    ' step lands exactly on the target. Fading from 1.0 toward
                                    ' 0.15, step 1 gives 1.0 − 0.85/15 ≈ 0.943, and step 15 sets
                                    ' exactly 0.15 whatever the volume was then.
                                    Dim stepSize As Single = (targetLevel - currentVol) / (steps - stepIndex + 1)
                                    session.SimpleAudioVolume.Volume = currentVol + stepSize
                                End If
                            End Using
                        Next

                        Await Task.Delay(delay)
                    Next
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' 按钮保持导致，高亮
    ''' </summary>
    Private Async Sub FlashButton(btn As Button)
        btn.ForeColor = Color.Cyan
        btn.FlatAppearance.BorderColor = Color.Cyan
        Await Task.Delay(500)
        ' After half a second the highlight depends on hover: blue if the cursor is still over the
        ' button, otherwise white text with a dark gray border.
        Dim mousePos = btn.PointToClient(Cursor.Position)
        If Not btn.ClientRectangle.Contains(mousePos) Then
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        Else
            btn.ForeColor = Color.Blue
            btn.FlatAppearance.BorderColor = Color.Blue
        End If
    End Sub

    Private Async Sub btnSpeech_Click(sender As Object, e As EventArgs) Handles _
    btnSpeech1.Click, btnSpeech2.Click, btnSpeech3.Click, btnSpeech4.Click, btnSpeech5.Click,
    btnSpeech6.Click, btnSpeech7.Click, btnSpeech8.Click, btnSpeech9.Click, btnSpeech10.Click

        ' The button name's suffix selects the text box, so btnSpeech3 yields "3" and then
        ' txtPhrase3. The search covers nested containers, and indexing an empty result throws.
        Dim id = CType(sender, Button).Name.Replace("btnSpeech", "")
        Dim txt As TextBox = CType(Controls.Find("txtPhrase" & id, True)(0), TextBox)

        If chkChaim.Checked Then

            Await FadeOthersVolumeAsync(0.15F, 500)

            ' 在后台线程播放音效
            Dim useCustomChime = currentConfig.UseCustomChime
            ' The config values are read on the UI thread before the background task uses them.
            Dim customChimePath = currentConfig.CustomChimePath

            ' Playback blocks until the chime ends, so running it on a worker keeps the form
            ' responsive while the await still delays speech until then.
            Await Task.Run(Sub() PlayChime(useCustomChime, customChimePath))
            ' With speech off no speech follows to restore the others' volume, so it is restored here.
            If currentConfig.SpeakMode = 0 Then Await FadeOthersVolumeAsync(1.0F, 1000)
        End If

        ' This call is not awaited, because ExecuteSpeak is an Async Sub that manages its own
        ' fades and restore.
        ExecuteSpeak(txt.Text)

    End Sub

    Private Sub PlayChime(useCustomChime As Boolean, customChimePath As String)
        Try
            ' A missing custom file or a playback error falls through to the embedded default
            ' chime.
            If useCustomChime AndAlso IO.File.Exists(customChimePath) Then
                My.Computer.Audio.Play(customChimePath, AudioPlayMode.WaitToComplete)
                Return
            End If
        Catch
        End Try
        My.Computer.Audio.Play(My.Resources.Resource1.maou_se_chime11, AudioPlayMode.WaitToComplete)
    End Sub

#End Region

End Class
