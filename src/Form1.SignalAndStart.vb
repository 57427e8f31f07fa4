' Drives the SIGNAL and START buttons of a timing form. SIGNAL runs a ready sequence on the signal
' window (frm3), then starts tmrSignal. A START press while tmrSignal runs is recorded as a false
' start; otherwise the press starts a run or, depending on mode, stops one. Runs are tracked in
' two slots sharing masterSW ticks: startTick1 (main) and startTick2 (next), where 0 means the
' slot is empty, with matching DQ, foul and bib fields for each. Holding Shift on either button
' assigns a key instead of acting, and SpeakResult turns a time string into spoken text.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Net.Http
Imports System.Text.Json.Serialization
Imports System.Text.Json
Imports System.Xml.Serialization

Partial Public Class Form1
    Inherits Form

    ' --- ボタン：SIGNAL ---
    Private Async Sub btnTentou_Click(sender As Object, e As EventArgs) Handles btnTentou.Click
        ' Any UI culture whose name does not start with "ja" gets the English strings.
        Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        ' 1. キー設定モード
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            QuickSetKey("SIGNAL", currentConfig.TentouKey)
            Return
        End If

        ' 2. 確認サインの解除処理
        If tmrSignal.Enabled OrElse isWaitingReady Then
            ' A SIGNAL press during the countdown or the ready wait cancels it. Clearing
            ' isWaitingReady here also makes the pending check after the 2-second delay in a
            ' running sequence do nothing.
            tmrSignal.Stop()
            isWaitingReady = False
            signalStep = 0

            ' 音量を戻す（通常のCheck/MeasureでのSignal解除時と同様の復帰）
            Await FadeOthersVolumeAsync(1.0, 1000)

            ' The signal window may already be closed, so it is only reset when it still exists.
            If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
                frm3.ResetSignals()
                frm3.ShowReadyText(False)
            End If
            UpdateButtonStates()
            Return
        End If

        ' 3. Shiftを使わないボタンSIGNALのチェック誘導
        If currentConfig.MeasureModeIndex = 0 OrElse currentConfig.MeasureModeIndex = 2 Then
            ' Modes 0 and 2 need the signal window, so without it the user is told to open it and
            ' nothing else happens.
            If frm3 Is Nothing OrElse frm3.IsDisposed Then
                Dim msg As String = If(isEnglish, "Please open the Signal Window.", "シグナルウインドウを開いてください。")
                Dim caption As String = If(isEnglish, "Confirm", "確認")
                MessageBox.Show(msg, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
        End If

        ' 4. チェックモード：通常の確認サインを開始
        If CheckSignalForm() Then
            ' The display is reset only when fully idle: no main run, no DQ or foul, and no
            ' countdown running. A run in progress keeps its time on screen.
            If Not (startTick1 > 0 OrElse isDQ OrElse isFoulStart OrElse tmrSignal.Enabled) Then
                ' アイドル状態（待機中・結果表示中を含む）：表示をリセット
                isDQ = False
                isFoulStart = False

                ' 画面表示を即座にリセット（スコア0.000と初期色）
                sw.Reset()
                lblMainDisplay.Text = "0.000"
                lblMainDisplay.ForeColor = Color.White

                ' 表示されているペナルティラベルをクリア
                SetLabelIdleState(lblFlying)
                SetLabelIdleState(lblMiss)
            End If

            ' The flag is set before awaiting the fade, so a second SIGNAL press during the fade
            ' or the delay reaches the cancel branch above.
            isWaitingReady = True
            Await FadeOthersVolumeAsync(0.15, 500)

            UpdateButtonStates()
            btnTentou.Refresh()
            signalStep = 0
            frm3.ResetSignals()
            frm3.ShowReadyText(True)

            ' 2秒待機後に読み上げフェーズへ
            Await Task.Delay(2000)
            ' Continues only if no cancel happened during the 2-second wait. The window is checked
            ' again because it may have been closed during the await.
            If isWaitingReady Then
                If frm3 Is Nothing OrElse frm3.IsDisposed Then
                    isWaitingReady = False
                    UpdateButtonStates()
                    Return
                End If
                isWaitingReady = False
                frm3.ShowReadyText(False)
                ' The countdown timer ticks once per second.
                tmrSignal.Interval = 1000
                tmrSignal.Start()
                Application.DoEvents()
                UpdateButtonStates()
                ' ※読み上げは tmrSignal_Tick 内で順次実行されます
            End If
        End If
        ' False の場合は完全に何もしない（静音で終了）
    End Sub

    ' --- ボタン：START ---
    Private Async Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        ' 1. キー設定モード
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            QuickSetKey("START", currentConfig.StartKey)
            Return
        End If

        ' 2. チャタリング防止時間内なら無視
        If swChata.IsRunning AndAlso swChata.Elapsed.TotalSeconds < currentConfig.ChataTimeSec Then
            ' Presses within ChataTimeSec of the previous accepted press are ignored. For example,
            ' with 0.5 s, a press 0.3 s later only refreshes the button UI.
            UpdateStartButtonUI()
            Return
        End If

        ' 3. フライング判定：最優先
        If tmrSignal.Enabled Then
            ' A START press while the countdown timer runs is a false start. The debounce restarts
            ' and the countdown stops at once.
            swChata.Restart()
            tmrSignal.Stop()

            ' 1. フライング表示をアクティブ化（フォーム3に押した瞬間の状態を記録）
            If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
                frm3.ShowFoulText(True)
            End If

            ' ペナルティは先着1回のみ記録する（startTick1 が未設定かつ結果表示中でない場合）
            If startTick1 = 0 AndAlso Not isShowingResult Then
                ' Math.Max keeps the stored tick nonzero, because 0 means "not started"; an
                ' elapsed tick count of 0 is stored as 1.
                startTick1 = Math.Max(1, masterSW.Elapsed.Ticks)

                isFoulStart = True
                isDQ = True

                ' The bib number moves from the text box into the main slot, and the box is
                ' cleared for the next entry.
                currentZekken = txtZekken.Text
                txtZekken.Text = ""

                lblMainDisplay.Text = "-:--.---"

                ' The display timer handler is called directly so the frozen state shows
                ' immediately instead of on the next tick.
                Timer1_Tick(Nothing, Nothing)
                Me.Refresh()
                ' 1. ゴール待ちの文字をフォーム1に即座に反映
                Dim goalMsg As String = If(isEnglish, "Waiting for goal:", "ゴール待ち:")
                Dim noneMsg As String = If(isEnglish, "None", "未入力")

                ' フォーム1のラベルを更新
                lblZekken.Text = goalMsg & If(String.IsNullOrEmpty(currentZekken), noneMsg, currentZekken)

                ' フォーム2に失格演出を直接表示
                If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                    ' DQ の最速記録設定を反映した色を決定
                    Dim effectColor As Color = If(currentConfig.UseBestSettingForDQ, _
                                                 Color.FromArgb(currentConfig.EffectFontColor), _
                                                 Color.FromArgb(currentConfig.FlyingFontColor))
                    ' The DQ effect colour is EffectFontColor when UseBestSettingForDQ is set,
                    ' otherwise FlyingFontColor. The font always comes from the flying settings.
                    frm2.UpdateEffectFont(currentConfig.FlyingFontName, _
                                        currentConfig.FlyingFontSize, _
                                        currentConfig.FlyingFontStyle)
                    frm2.ShowDQEffect(effectColor, currentConfig.FlyingPhrase)
                End If

            ElseIf Not isFoulStart_Next Then
                ' Next側（前の計測中に押した場合）
                startTick2 = Math.Max(1, masterSW.Elapsed.Ticks)

                ' Reached when the main slot is busy or a result is showing. The false start is
                ' then recorded once on the next slot, guarded by isFoulStart_Next.
                isFoulStart_Next = True
                isDQ_Next = True
                currentZekken_Next = txtZekken.Text
                tempZekken = txtZekken.Text
                txtZekken.Text = ""
                Timer1_Tick(Nothing, Nothing)
                Me.Refresh()
            End If


            ' フライング確定時の読み上げ（未設定なら既定の文言を使用）
            Dim defaultPhrase As String = If(isEnglish, "False Start", "フライング")
            ' A blank configured phrase falls back to the built-in "False Start" text for the
            ' current language.
            Dim flyingPhrase As String = If(String.IsNullOrWhiteSpace(currentConfig.FlyingPhrase), defaultPhrase, currentConfig.FlyingPhrase)

            ' Speech runs on the thread pool without being awaited, so the UI thread is not
            ' blocked.
            Task.Run(Sub() ExecuteSpeak(flyingPhrase))

            UpdatePenaltyDisplay()
            UpdateButtonStates()
            Return
        End If

        ' 4. 計測モードによる分岐
        Dim modeIndex As Integer = currentConfig.MeasureModeIndex
        If swChata.IsRunning AndAlso swChata.Elapsed.TotalSeconds < currentConfig.ChataTimeSec Then
            ' チャタ防止時間内は何もしない
            Return
        End If

        ' マスター操作
        Select Case modeIndex
            ' In modes 0 and 1, START during a run or while a result is showing begins an
            ' overlapping next run.
            Case 0, 1
                ' モード0, 1: 測定開始（測定中・結果表示中は次の計測を開始）
                swChata.Restart()

                If startTick1 > 0 OrElse isShowingResult Then
                    HandleOverlapStart()
                Else
                    StartMeasure()
                End If

            ' In modes 2 and 3, START toggles: it stops an active main run, otherwise it starts a
            ' new one.
            Case 2, 3
                ' シフトを使わないボタンSTARTの処理
                If startTick1 > 0 Then
                    ' 測定中：シングル停止
                    swChata.Restart()
                    StopMeasure()
                Else
                    ' 待機中・結果表示中：測定開始（被り防止なし）
                    swChata.Restart()
                    StartMeasure()
                End If
        End Select
    End Sub

    ' --- 計測中に次の計測を開始する機能 ---
    Private Async Sub HandleOverlapStart()
        ' Redraw of the main label is switched off with WM_SETREDRAW while state changes. It is
        ' switched back on at the end and Refresh forces one repaint, avoiding flicker.
        isJustSwapped = True
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)
        ' With no main run and no result showing, this falls back to a normal start. If the next
        ' slot is free it is filled, and if both are taken only the redraw toggle happens.
        If startTick1 = 0 AndAlso Not isShowingResult Then
            StartMeasure()
        ElseIf startTick2 = 0 Then
            ' 1. 次の計測の状態をセット
            startTick2 = masterSW.Elapsed.Ticks
            isNewBest = False
            isDQ_Next = False
            isFoulStart_Next = False

            ' 2. 背番号の引き継ぎ（tempZekken にもバックアップ）
            currentZekken_Next = txtZekken.Text.Trim()
            ' The trimmed bib goes to the next slot, and tempZekken keeps the untrimmed text as a
            ' backup.
            tempZekken = txtZekken.Text

            ' 3. テキストボックスをクリアしてフォーカス
            txtZekken.Text = ""
            txtZekken.Focus()

            ' 4. サウンドとUI
            PlayUnifiedSE()
            ' The default announcement is fired without awaiting, using the configured default
            ' phrase and time.
            Task.Run(Function() SpeakResult(currentConfig.DefPhrase, currentConfig.DefTime))

            lblNextIndicator.Visible = True
            lblNextIndicator.Text = "No.-- ON COURSE : 0:00.000"
        End If
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, New IntPtr(1), IntPtr.Zero)
        lblMainDisplay.Refresh()
        isJustSwapped = False
    End Sub

    ' 計測開始の共通処理
    Public Async Sub StartMeasure()
        Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        '重複起動ガード
        If startTick1 > 0 AndAlso startTick2 > 0 Then Return
        'メイン表示の再描画を一時停止
        isJustSwapped = True
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)
        ' True only when the main slot is empty and no result is shown. Otherwise the next slot is
        ' started; the guard above returns when both slots are occupied.
        Dim isMainStart As Boolean = startTick1 = 0 AndAlso Not isShowingResult
        If isMainStart Then
            ' 1. 計測開始 (メイン表示の準備)
            isDQ = False
            isFoulStart = False
            ' Penalty counts, split and stopwatch offset start from zero for each new main run.
            p1Count = 0
            p2Count = 0
            tempSplit = TimeSpan.Zero
            swOffset = TimeSpan.Zero

            ' Next側に背番号があれば引き継ぐ
            If Not String.IsNullOrEmpty(currentZekken_Next) Then
                ' A bib already queued for the next slot takes priority over the text box and is
                ' consumed here.
                currentZekken = currentZekken_Next
                currentZekken_Next = ""
            Else
                currentZekken = txtZekken.Text.Trim()
            End If

            startTick1 = masterSW.Elapsed.Ticks

            ' メイン表示の初期セットアップ
            Dim goalMsg As String = If(isEnglish, "Waiting for goal:", "ゴール待ち:") : Dim noneMsg As String = If(isEnglish, "None", "未入力")
            lblZekken.Text = goalMsg & If(String.IsNullOrEmpty(currentZekken), noneMsg, currentZekken)
            isNewBest = False
            lblMainDisplay.Text = "0.000"
            lblMainDisplay.ForeColor = Color.White

        Else
            ' 2. 計測中に再開始ボタンを押した場合 (Next側の開始)
            startTick2 = masterSW.Elapsed.Ticks
            isDQ_Next = False
            isFoulStart_Next = False
            p1Count_Next = 0
            p2Count_Next = 0
            currentZekken_Next = txtZekken.Text.Trim()
            tempZekken = currentZekken_Next

            ' Next用の表示
            lblNextIndicator.Text = $"No.{If(Not String.IsNullOrEmpty(currentZekken_Next), currentZekken_Next, "-")} ON COURSE : 0:00.000"
            lblNextIndicator.Visible = True
        End If

        txtZekken.Text = ""
        txtZekken.Focus()

        ' 3. フォーム2 (ビューア) への制御を一括実行
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' The viewer is unlocked and its stop-only setting refreshed. Its time resets only for
            ' a main start, so a next start does not wipe the running display.
            frm2.UnlockDisplay()
            frm2.SetShowOnStopOnly(currentConfig.ShowOnStopOnly)
            If isMainStart Then frm2.UpdateTime("0.000")
            If currentConfig.ShowOnStopOnly Then frm2.SetMeasuringMode(True)
        End If

        ' 4. UIタイマー再スタート
        Timer1.Start()

        ' 5. 演出 (SE再生)
        PlayUnifiedSE()
        ' Redraw is restored only after every label has its new text, so the user never sees a
        ' half-updated state.
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, New IntPtr(1), IntPtr.Zero)
        lblMainDisplay.Refresh()
        isJustSwapped = False

        ' 測定開始時に、アプリ内の他の音声の音量を戻す
        Await FadeOthersVolumeAsync(1.0, 1000)
        UpdateButtonStates()
    End Sub

    ' --- 読み上げサブ機能(時刻のみ) ---
    Private Async Function SpeakResult(phrase As String, timeStr As String) As Task
        ' An empty time string produces no speech at all.
        If String.IsNullOrEmpty(timeStr) Then Return

        Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        ' 特殊結果（失格、フライ）の場合は短くして抜ける
        If timeStr = currentConfig.DQPhrase OrElse timeStr = currentConfig.FlyingPhrase Then
            ' DQ and flying phrases are spoken as a disqualification notice after a 500 ms pause,
            ' without time parsing.
            Await Task.Delay(500)
            Dim resultMsg As String = If(isEnglish, $"Current run is {timeStr}. Disqualified.", $"ただいまの走行は、{timeStr} で、失格です")
            ExecuteSpeak(resultMsg)
            Return
        End If

        ' 分・秒・ミリ秒に分けて読み上げる
        Dim timeSpoken As String = ""
        Try
            ' "1:23.456" splits into 1, 23, 456, giving min 1, sec 23 and ms "456"; "23.456" has
            ' two parts, so min is 0 and sec is 23.
            Dim parts = timeStr.Split(New Char() {":"c, "."c}, StringSplitOptions.RemoveEmptyEntries)

            If parts.Length >= 2 Then
                ' Val reads the leading number of each part, and CInt then converts it to an
                ' integer.
                Dim min As Integer = CInt(If(parts.Length >= 3, Val(parts(0)), 0))
                Dim sec As Integer = CInt(If(parts.Length >= 3, Val(parts(1)), Val(parts(0))))
                Dim msStr As String = parts(parts.Length - 1).Trim()

                If isEnglish Then
                    Dim minStr As String = If(min > 0, $"{min} minute{If(min > 1, "s", "")}, ", "")
                    Dim secStr As String = $"{sec} point "
                    ' Milliseconds are read digit by digit, so "1:23.456" becomes "1 minute, 23
                    ' point 4 5 6 seconds".
                    Dim msSpoken As String = String.Join(" ", msStr.Select(Function(c) c.ToString()))
                    timeSpoken = $"{minStr}{secStr}{msSpoken} seconds"
                Else
                    Dim msSpoken As String = If(msStr = "000", "フラット", ConvertDigitToReading(msStr))
                    Dim minStr As String = If(min > 0, $"{min}分 ", "")
                    Dim secStr As String = ""
                    ' "0秒" is inserted only when minutes exist and the milliseconds are not "000":
                    ' "1:00.500" gets it, while "1:00.000" becomes "1分 フラット".
                    If sec > 0 Then
                        secStr = $"{sec}秒 "
                    ElseIf min > 0 AndAlso msStr <> "000" Then
                        secStr = "0秒 "
                    End If
                    timeSpoken = $"{minStr}{secStr}{msSpoken}"
                End If
            Else
                ' A string with no separator is spoken unchanged.
                timeSpoken = timeStr
            End If
        Catch
            ' Any parsing failure falls back to speaking the raw string.
            timeSpoken = timeStr
        End Try

        Await Task.Delay(500)
        ' The phrase and the time are joined with a comma in English or a Japanese full stop
        ' otherwise.
        Dim sep As String = If(isEnglish, ", ", "。")
        ExecuteSpeak($"{phrase}{sep}{timeSpoken}")
    End Function

End Class
