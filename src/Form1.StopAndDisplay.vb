' Stops the current runner's timing and shows the result on this form, on frm2 and in speech, then
' hands over to any runner waiting on course. StopMeasure and StopOverlapMeasure measure elapsed
' time against masterSW and add penalty seconds. They update the best time, log the result with
' AppendRecord and start hyoujiTimer to hold the result on screen. Timer1_Tick repaints the live
' clock, the next-runner line and the flying/DQ markers from shared fields such as startTick1,
' startTick2, isDQ, isFoulStart and isShowingResult, and leaves the main clock alone while
' isJustSwapped is set. When hyoujiTimer fires it ends the hold, moves the waiting runner into the
' current slot through PromoteNextRunner, and then either keeps the clock running or resets to
' zero.
Imports Microsoft.VisualBasic.Logging
Imports System.Speech.Synthesis
Imports System.Globalization
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Seeds the dialog from the saved effect font and colour, and on OK writes name, size, style
    ''' and colour back and saves at once; Cancel leaves the config untouched. An open frm2 gets
    ''' lblMainDisplay's font for the time together with the newly chosen effect font and colour.
    ''' </summary>
    Public Sub btnChangeEffectFont_Click(sender As Object, e As EventArgs)
        FontDialog1.ShowColor = True
        FontDialog1.Font = New Font(currentConfig.EffectFontName, currentConfig.EffectFontSize, currentConfig.EffectFontStyle)
        FontDialog1.Color = Color.FromArgb(currentConfig.EffectFontColor)

        If FontDialog1.ShowDialog() = DialogResult.OK Then
            currentConfig.EffectFontName = FontDialog1.Font.FontFamily.Name
            currentConfig.EffectFontSize = FontDialog1.Font.Size
            currentConfig.EffectFontStyle = FontDialog1.Font.Style
            currentConfig.EffectFontColor = FontDialog1.Color.ToArgb()
            currentConfig.Save()
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                frm2.SetDisplayFonts(lblMainDisplay.Font, FontDialog1.Font, FontDialog1.Color)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps a single frm3: a live instance is only activated, otherwise a new one is built and its
    ''' FormClosed is hooked so the field is cleared when the user closes the window; button states
    ''' are recalculated either way.
    ''' </summary>
    Public Sub btnOpenForm3_Click(sender As Object, e As EventArgs)
        If frm3 Is Nothing OrElse frm3.IsDisposed Then
            frm3 = New Form3()
            AddHandler frm3.FormClosed, AddressOf frm3_FormClosed
            frm3.Show()
        Else
            frm3.Activate()
        End If
        UpdateButtonStates()
    End Sub
    ''' <summary>
    ''' Clearing the reference makes the next open click build a fresh form instead of touching a
    ''' disposed one.
    ''' </summary>
    Private Sub frm3_FormClosed(sender As Object, e As FormClosedEventArgs)
        frm3 = Nothing
        UpdateButtonStates()
    End Sub
    ''' <summary>
    ''' Toggles maximized against normal; any other state, such as minimized, goes to maximized.
    ''' </summary>
    Public Sub btnMaximizeForm3_Click(sender As Object, e As EventArgs)
        If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
            If frm3.WindowState = FormWindowState.Maximized Then
                frm3.WindowState = FormWindowState.Normal
            Else
                frm3.WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub
    ''' <summary>
    ''' Setting Nothing here and again in frm3_FormClosed is harmless, since both just clear the
    ''' same field.
    ''' </summary>
    Public Sub btnCloseForm3_Click(sender As Object, e As EventArgs)
        If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
            frm3.Close()
            frm3 = Nothing
        End If
        UpdateButtonStates()
    End Sub
    ''' <summary>
    ''' Dim grey on black is the unlit look of the flying and miss markers, shared by the result,
    ''' tick and hold-end paths.
    ''' </summary>
    Private Sub SetLabelIdleState(targetLabel As Label)
        targetLabel.BackColor = Color.Black
        targetLabel.ForeColor = Color.FromArgb(64, 64, 64)
    End Sub
    ''' <summary>
    ''' Ignored while a result is already held, so a second stop during the hold does nothing. Time
    ''' is the masterSW ticks since startTick1 plus penalties, with no swOffset added, unlike
    ''' StopOverlapMeasure.
    ''' </summary>
    Public Sub StopMeasure()
        ' True for any UI culture whose name does not start with "ja", e.g. "en-US"; it picks the
        ' English label and speech text.
        Dim IsEN = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        If isShowingResult Then Return
        Dim stopTick = masterSW.Elapsed.Ticks
        ' Ticks are 100 ns units, so a difference of 452,340,000 ticks gives 45.234 seconds.
        Dim ts As TimeSpan = New TimeSpan(stopTick - startTick1)

        ' Cleared at once so Timer1_Tick and UpdateStartButtonUI stop treating the first runner as
        ' running.
        startTick1 = 0
        sw.Stop() : isJustSwapped = True
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)

        PlayUnifiedSE()

        Dim bestPhrase As String = ""

        If isDQ Then
            ' --- DQ確定 ---
            ' 最終表示を "後退" に固定
            finalDisplayString = If(isFoulStart, currentConfig.FlyingPhrase, currentConfig.DQPhrase)
            lblMainDisplay.Text = "-:--.---"
            lblMainDisplay.ForeColor = Color.Red

            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                Dim dqColor As Color
                ' With UseBestSettingForDQ the effect colour of the best-time effect is reused,
                ' otherwise the flying or DQ colour; the font is always the flying or DQ font.
                If Not isFoulStart Then
                    dqColor = If(currentConfig.UseBestSettingForDQ,
                                 Color.FromArgb(currentConfig.EffectFontColor),
                                 Color.FromArgb(currentConfig.DQFontColor))
                Else
                    dqColor = If(currentConfig.UseBestSettingForDQ,
                                 Color.FromArgb(currentConfig.EffectFontColor),
                                 Color.FromArgb(currentConfig.FlyingFontColor))
                End If

                If isFoulStart Then
                    frm2.UpdateEffectFont(currentConfig.FlyingFontName, currentConfig.FlyingFontSize, currentConfig.FlyingFontStyle)
                Else
                    frm2.UpdateEffectFont(currentConfig.DQFontName, currentConfig.DQFontSize, currentConfig.DQFontStyle)
                End If

                ' 第2引数に除外タイム文字列を渡す
                frm2.ShowDQEffect(dqColor, finalDisplayString)
            End If
        Else
            ' --- 通常計測、フライング、または有効なDQ（逆走など）を本選の時 ---
            SetLabelIdleState(lblFlying)
            ' Both markers go dark because this run ended valid.
            SetLabelIdleState(lblMiss)

            ' E.g. p1Count 2 at 1 s and p2Count 1 at 5 s add 7 s, so a raw 45.234 s becomes 52.234
            ' s.
            Dim pSec As Double = (p1Count * Convert.ToDouble(numPenalty1Sec.Value)) + (p2Count * Convert.ToDouble(numPenalty2Sec.Value))
            Dim tsWithPenalty As TimeSpan = ts.Add(TimeSpan.FromSeconds(pSec))
            ' 52.234 s formats as "52.234"; 65.5 s would give "1:05.500".
            finalDisplayString = GetFormattedTime(tsWithPenalty)

            ' --- ベスト判定ロジック ---
            If tsWithPenalty > TimeSpan.Zero Then
                If bestTimeSpan = TimeSpan.Zero OrElse tsWithPenalty < bestTimeSpan Then
                    bestTimeSpan = tsWithPenalty
                    ' tempSplit is stored with the best as its split time.
                    bestSplitTimeSpan = tempSplit
                    isNewBest = True
                    ' Best labels always use the minute form, e.g. "0:52.234", unlike the main
                    ' display.
                    lblBestDisplay.Text = "BEST TIME: " & bestTimeSpan.ToString("m\:ss\.fff")
                    lblBestSplit.Text = "SPLIT TIME: " & bestSplitTimeSpan.ToString("m\:ss\.fff")
                    lblBestCarNo.Text = If(Not String.IsNullOrWhiteSpace(currentZekken), currentZekken, "--")
                    If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                        frm2.UpdateEffectFont(currentConfig.EffectFontName, currentConfig.EffectFontSize, currentConfig.EffectFontStyle)
                        frm2.ShowBestEffect(currentConfig.DisplayPhrase, Color.FromArgb(currentConfig.EffectFontColor))
                    End If
                End If
            End If
            lblMainDisplay.Text = finalDisplayString
            lblMainDisplay.ForeColor = Color.White
        End If

        ' マスター(frm2)への個別反映
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' Measuring mode is turned off before the final string is sent, so frm2 shows it as a
            ' result; for a DQ that string is the phrase, not a time.
            frm2.SetMeasuringMode(False)
            frm2.UpdateTime(finalDisplayString)
            frm2.RefreshPenaltyIcons(p1Count, p2Count)
            If isDQ Then
#If DEBUG Then
                Console.WriteLine($"DQ  frm2.UpdateTime:{finalDisplayString}")
#End If
            End If

        End If

        isShowingResult = True

        ' While isShowingResult is set, Timer1_Tick reads IsDQ from this record, so the hold keeps
        ' showing dashes even after isDQ is cleared.
        lastResultRecord = New RaceRecord With {
        .FinalTimeStr = finalDisplayString, .IsDQ = isDQ, .P1Count = p1Count, .P2Count = p2Count}

        ' --- 9. 出力とカウントダウン開始 ---
        AppendRecord(currentZekken, finalDisplayString)

        ' 音声の組み立て（ベスト時はベスト用を優先）
        Dim phrase As String = ""
        ' On a new best the spoken prefix is DisplayPhrase plus a Japanese comma, or a built-in
        ' English or Japanese best-record phrase when DisplayPhrase is blank; otherwise
        ' SpeakPhrase is used.
        If isNewBest AndAlso currentConfig.IsBestPhraseEnabled Then
            Dim txt = If(Not (IsEN), "ベストレコード、", "New Best Record, ")
            phrase = If(Not String.IsNullOrWhiteSpace(currentConfig.DisplayPhrase), currentConfig.DisplayPhrase & "、", txt)
        Else
            ' 通常時はタイム読み上げ
            phrase = currentConfig.SpeakPhrase
        End If
        ' タイムを渡す（内部の NowSpeaking で状態更新と反映を行う）
        SpeakResult(phrase, finalDisplayString)
        isShowingResult = True
        ' DisplayTimeSec is turned into milliseconds, e.g. 5.5 gives 5500; hyoujiTimer_Tick ends
        ' the hold when it fires.
        hyoujiTimer.Interval = Convert.ToInt32(currentConfig.DisplayTimeSec * 1000)
        hyoujiTimer.Start()
        ' ゼッケンエリアをクリア
        currentZekken = ""
        ' The current runner number is emptied, so the label shows that no number is waiting for
        ' the goal.
        lblZekken.Text = If(Not (IsEN), "ゴール待ち:未入力", "Waiting for gorl:None")
        txtZekken.Text = ""

        UpdatePenaltyDisplay()
        UpdateButtonStates() ' ボタンの色を再計算する
        ' Painting is turned back on with 1 and Refresh forces one paint of the final text; only
        ' then is isJustSwapped cleared so Timer1_Tick takes over again.
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, New IntPtr(1), IntPtr.Zero)
        lblMainDisplay.Refresh()
        isJustSwapped = False
    End Sub

    ''' <summary>
    ''' Button labels are refreshed before the isJustSwapped check, so they keep updating even while
    ''' a stop is in progress. After that the tick paints the next-runner line, the markers and the
    ''' main clock, and writes each property only when its value changes to avoid flicker.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        UpdateStartButtonUI()
        UpdateStopButtonUI()

        UpdateButtonStates()

        ' 結果表示中（StopMeasure直後）は描画スキップ
        'StopMethodで入れたのが上書きされるので
        If isJustSwapped Then Return


        Dim modeIndex As Integer = currentConfig.MeasureModeIndex
        Dim isFreeMode As Boolean = (modeIndex = 2 OrElse modeIndex = 3)
        ' Blinks by wall clock: red in the first half of each second, dark red in the second half.
        Dim isBlink As Boolean = (DateTime.Now.Millisecond < 500)
        Dim redColor As Color = If(isBlink, Color.Red, Color.DarkRed)
        ' --- 0. 次走者情報 ---
        If isFreeMode Then
            ' 自由走行時は非表示
            If pnlNextInfo.Visible Then pnlNextInfo.Visible = False
        Else
            If Not pnlNextInfo.Visible Then pnlNextInfo.Visible = True

            Dim nColor As Color
            Dim dColor As Color

            ' The next-runner line lights up when a second runner is timing or flagged, or while a
            ' result is held and startTick1 is still set.
            If startTick2 > 0 OrElse isDQ_Next OrElse isFoulStart_Next OrElse (isShowingResult AndAlso startTick1 > 0) Then
                If lblNextIndicator.BackColor <> redColor Then
                    lblNextIndicator.BackColor = redColor
                End If
                lblNextIndicator.ForeColor = Color.White
                ' During a hold the number comes from tempZekken, otherwise from
                ' currentZekken_Next; a blank number shows "--".
                Dim nextZ = If(isShowingResult, If(String.IsNullOrWhiteSpace(tempZekken), "--", tempZekken), If(String.IsNullOrWhiteSpace(currentZekken_Next), "--", currentZekken_Next))
                ' A runner who is only flagged has no start tick, so elapsed stays zero; a flagged
                ' runner is shown with dashes anyway.
                Dim elapsedTick = If(startTick2 > 0, masterSW.Elapsed.Ticks - startTick2, 0L)
                Dim tsNext As TimeSpan = New TimeSpan(elapsedTick)
                Dim ns = If((isDQ_Next OrElse isFoulStart_Next), $"No.{nextZ} ON COURSE : -:--.---", $"No.{nextZ} ON COURSE : " & tsNext.ToString("m\:ss\.fff"))
                If lblNextIndicator.Text <> ns Then
                    lblNextIndicator.Text = ns
                End If
            Else
                ' 通常待機
                Dim idleText As String = "No.-- ON COURSE : 0:00.000"
                ' The idle colours are reset only when the text changes, so a lit line goes dark
                ' once, on the first idle tick.
                If lblNextIndicator.Text <> idleText Then
                    lblNextIndicator.Text = idleText
                    lblNextIndicator.BackColor = Color.Transparent
                    lblNextIndicator.ForeColor = Color.FromArgb(64, 64, 64)
                End If
            End If
            ' The foul marker blinks red on its own, while the DQ marker blinks only when no foul
            ' is set, so foul wins when both are set.
            nColor = If(isFoulStart_Next AndAlso isBlink, Color.Red, Color.FromArgb(64, 64, 64))
            dColor = If(isDQ_Next AndAlso isBlink AndAlso Not isFoulStart_Next, Color.Red, Color.FromArgb(64, 64, 64))
            ' 色の変更がある場合のみ反映（チラつき防止）
            If lblFoulNext.ForeColor <> nColor Then lblFoulNext.ForeColor = nColor
            If lblDQNext.ForeColor <> dColor Then lblDQNext.ForeColor = dColor
        End If
        ' --- 1. 予約表示 ---
        If isFoulStart Then
            lblFlying.BackColor = redColor
            lblFlying.ForeColor = Color.White
            SetLabelIdleState(lblMiss)
        ElseIf isDQ Then
            SetLabelIdleState(lblFlying)
            lblMiss.BackColor = redColor
            lblMiss.ForeColor = Color.White
        Else
            SetLabelIdleState(lblFlying)
            SetLabelIdleState(lblMiss)
        End If

        ' --- 2. メインタイマー表示 ---
        Dim nextMainDisp As String = ""
        Dim nextMainColor As Color = Color.White

        ' Order of precedence: flags show dashes, then a held result, then the running clock
        ' (including swOffset), then zero.
        If isFoulStart OrElse isDQ Then
            nextMainDisp = "-:--.---"
            nextMainColor = Color.Red
        ElseIf isShowingResult Then
            If lastResultRecord IsNot Nothing AndAlso lastResultRecord.IsDQ Then
                nextMainDisp = "-:--.---"
                nextMainColor = Color.Red
            Else
                nextMainDisp = finalDisplayString
                nextMainColor = Color.White
            End If
        ElseIf startTick1 > 0 OrElse swOffset.Ticks > 0 Then
            Dim elapsed = If(startTick1 > 0, masterSW.Elapsed.Ticks - startTick1, 0L)
            Dim ts As TimeSpan = New TimeSpan(elapsed + swOffset.Ticks)
            ' Same sub-minute rule as GetFormattedTime.
            nextMainDisp = If(ts.TotalMinutes < 1, ts.ToString("s\.fff"), ts.ToString("m\:ss\.fff"))
            nextMainColor = Color.White
        Else
            nextMainDisp = "0.000"
            nextMainColor = Color.White
        End If

        ' 値が変わった時だけ書き込み
        If lblMainDisplay.Text <> nextMainDisp Then lblMainDisplay.Text = nextMainDisp
        If lblMainDisplay.ForeColor <> nextMainColor Then lblMainDisplay.ForeColor = nextMainColor

        ' 外部ディスプレイ更新
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed AndAlso Not isShowingResult Then
            frm2.UpdateTime(nextMainDisp)
        End If
    End Sub
    ''' <summary>
    ''' Checks run in order and the first match wins, leaving through Exit Sub: chatter lock,
    ''' result-hold lock, two-car lock, and finally the enabled label.
    ''' </summary>
    Private Sub UpdateStartButtonUI()
        Dim IsEN = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        Dim modeIndex As Integer = currentConfig.MeasureModeIndex ' 0:順走, 1:逆走, 2:自由順, 3:自由逆
        Dim key = GetFriendlyKeyName(currentConfig.StartKey)
        Dim isFreeMode As Boolean = (modeIndex = 2 OrElse modeIndex = 3)

        ' 表示に適した状態フラグ
        Dim isRacing As Boolean = (startTick1 > 0 OrElse isFoulStart OrElse isDQ)
        Dim isOnCourse As Boolean = (startTick2 > 0 OrElse isFoulStart_Next OrElse isDQ_Next)
        ' --- 物理的な強制ロックのみを Enabled に反映 ---

        ' チャタリング防止期間のチェック
        If swChata.IsRunning AndAlso swChata.Elapsed.TotalSeconds < currentConfig.ChataTimeSec Then
            btnStart.Enabled = False
            btnStart.Text = "WAIT..."
            btnStart.BackColor = Color.FromArgb(64, 64, 64)
            Exit Sub
        End If

        ' リザルト表示中のロック
        If isShowingResult AndAlso (isRacing OrElse isOnCourse) Then
            btnStart.Enabled = False
            btnStart.Text = If(Not (IsEN), "リザルト表示中", "RESULT...")
            btnStart.BackColor = Color.FromArgb(64, 64, 64)
            Exit Sub
        End If

        '2台同時計測ロック(順走・逆走のみ。自由走行は除外)
        If Not isFreeMode AndAlso isRacing AndAlso isOnCourse Then
            btnStart.Enabled = False
            btnStart.Text = If(Not (IsEN), "2台走行中", "2Cars on Track")
            btnStart.BackColor = Color.FromArgb(64, 64, 64)
            Exit Sub
        End If

        ' --- ここに来たら基本的に操作可能 ---
        btnStart.Enabled = True

        ' In free mode the one key both starts and stops, so the label reads STOP while racing.
        If isFreeMode Then
            ' 自由走行時の文字表記
            If isRacing Then
                btnStart.Text = $"STOP( {key} )"
                btnStart.BackColor = Color.OrangeRed ' 計測中は赤
                btnStart.ForeColor = Color.White
            Else
                btnStart.Text = $"START( {key} )"
                btnStart.BackColor = Color.Black
                btnStart.ForeColor = Color.White
            End If
        Else
            ' 通常時は即座に次のSTART表記へ
            btnStart.Text = $"START( {key} )"
            btnStart.BackColor = Color.Black
            btnStart.ForeColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Free modes disable Stop entirely; otherwise swChataStop blocks it for ChataTimeSec. In every
    ''' other case it is enabled with its key name, and its colours are reset on each tick so hover
    ''' colours do not last.
    ''' </summary>
    Private Sub UpdateStopButtonUI()
        Dim key = GetFriendlyKeyName(currentConfig.StopKey)
        Dim modeIndex As Integer = currentConfig.MeasureModeIndex

        ' 1. 自由走行(水色モード)時の制限
        If modeIndex = 2 OrElse modeIndex = 3 Then
            btnStop.Enabled = False
            btnStop.Text = "NO USE..."
            btnStop.BackColor = Color.FromArgb(64, 64, 64)
            btnStop.ForeColor = Color.FromArgb(64, 64, 64)
            Return ' ここで処理を止めるので、文字や色の上書きは発生しない
        End If

        ' 2. 2レース連続時の誤操作（チャタリング）防止
        If swChataStop.IsRunning AndAlso swChataStop.Elapsed.TotalSeconds < currentConfig.ChataTimeSec Then
            btnStop.Enabled = False
            btnStop.Text = "WAIT..."
            btnStop.BackColor = Color.FromArgb(64, 64, 64)
            btnStop.ForeColor = Color.FromArgb(64, 64, 64)
            Return ' ここで処理を止めるので、次の通常時処理が上書きすることはない
        End If

        ' --- 3. 通常の計測中・リロード表示 ---
        btnStop.Enabled = True

        ' 表示名の更新
        btnStop.Text = $"STOP( {key} )"

        ' 通常時の色（黒背景・白文字）をセット
        ' ホバー時は Shared_MouseEnter 側で変更されますが、次の Timer1 周期で
        ' ここで通常色に戻されます。
        btnStop.BackColor = Color.Black
        btnStop.ForeColor = Color.White

    End Sub
    ' タイム表示を整形
    Private Function GetFormattedTime(ts As TimeSpan) As String
        ' 1分（60秒）未満なら秒単位、それ以上なら「分:」を付ける
        If ts.TotalMinutes < 1 Then
            ' E.g. 59.999 s gives "59.999" and 61.5 s gives "1:01.500".
            Return ts.ToString("s\.fff")
        Else
            Return ts.ToString("m\:ss\.fff")
        End If
    End Function

    Private Sub hyoujiTimer_Tick(sender As Object, e As EventArgs) Handles hyoujiTimer.Tick
        hyoujiTimer.Stop()
        isShowingResult = False
        SetLabelIdleState(lblFlying)
        SetLabelIdleState(lblMiss)

        ' 表示ロックの解除をマスターへ伝える
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            frm2.UnlockDisplay()
        End If

        ' 表示ロック解除時、次走が存在する場合は、次のスタートタイムを昇格
        If (startTick2 > 0 OrElse isDQ_Next OrElse isFoulStart_Next OrElse Not String.IsNullOrEmpty(currentZekken_Next)) Then
            PromoteNextRunner()
        End If
        ' 計測中なら、表示を維持（補正なし版）
        If startTick1 > 0 OrElse isDQ OrElse isFoulStart Then
            ' 前走の実測値（DQ/フライングならハイフン）を表示
            Dim elapsed = masterSW.Elapsed.Ticks - startTick1
            Dim ts As TimeSpan = New TimeSpan(elapsed)
            Dim resStr As String = If(isDQ OrElse isFoulStart, "-:--.---", If(ts.TotalMinutes < 1, ts.ToString("s\.fff"), ts.ToString("m\:ss\.fff")))
            lblMainDisplay.ForeColor = If(isDQ OrElse isFoulStart, Color.Red, Color.White)
            lblMainDisplay.Text = resStr

            ' 本選手側にも「計測中（グレー）」であることと時間を伝える
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                frm2.UpdateTime(resStr)
                ' Measuring mode is set only for a running clock; a flagged runner leaves frm2's
                ' mode unchanged.
                If startTick1 > 0 Then
                    frm2.SetMeasuringMode(True)
                End If

            End If
        Else
            ' Nobody is on track, so state is reset and both displays show zero.
            ResetRaceState()
            lblMainDisplay.Text = "0.000"
            lblMainDisplay.ForeColor = Color.White
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                frm2.UpdateTime("0.000")
            End If
        End If

        ' 演出終了時に参照をクリア
        lastResultRecord = Nothing

        UpdatePenaltyDisplay()

        UpdateButtonStates() ' ボタンの色を再計算する
        ResetRaceState()
        ' Focus goes back to the number box for the next entry, but only when the box is enabled.
        If txtZekken.Enabled Then txtZekken.Focus()
        lblMainDisplay.Refresh() ' 強制的に一瞬で再描画
    End Sub

    ''' <summary>
    ''' The mode is read from currentConfig rather than from the combo box, so the config must
    ''' already hold the new selection. Any active or flagged runner is discarded, and the main
    ''' display is set to zero.
    ''' </summary>
    Private Sub cmbMeasureMode_SelectedIndexChanged(sender As Object, e As EventArgs)

        Dim modeIndex As Integer = currentConfig.MeasureModeIndex

        Dim isFreeMode As Boolean = (modeIndex = 2 OrElse modeIndex = 3)

        ' 次走ラインの標示
        pnlNextInfo.Visible = Not isFreeMode

        ' 動いているプロセスがあるか
        Dim isRacing As Boolean = (startTick1 > 0 OrElse isFoulStart OrElse isDQ)
        Dim isOnCourse As Boolean = (startTick2 > 0 OrElse isFoulStart_Next OrElse isDQ_Next)
        If isRacing OrElse isOnCourse Then
            ResetRaceState()
        End If

        UpdateButtonStates()
        UpdateStartButtonUI() ' ボタン文字も即座に直す
        lblMainDisplay.Text = "0.000"
        lblMainDisplay.ForeColor = Color.White
    End Sub

    ' オーバーラップ（後期スタート）時の停止処理
    Public Sub StopOverlapMeasure()
        Dim IsEN = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        If isShowingResult Then
            hyoujiTimer.Stop()
            isShowingResult = False
        End If

        Dim stopTick = masterSW.Elapsed.Ticks
        Dim ts As TimeSpan = New TimeSpan(stopTick - startTick1)

        startTick1 = 0
        sw.Stop() : isJustSwapped = True
        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)

        PlayUnifiedSE()

        ' Local flag, so the best effect and best phrase depend only on this stop.
        Dim isNewRecord As Boolean = False
        Dim fullTS As TimeSpan = TimeSpan.Zero

        ' --- 2. 本選手への転送（逐次） ---
        If isDQ Then
            ' --- DQ確定 ---
            ' 最終表示を "後退" に固定
            finalDisplayString = If(isFoulStart, currentConfig.FlyingPhrase, currentConfig.DQPhrase)

            lblMainDisplay.Text = "-:--.---"
            lblMainDisplay.ForeColor = Color.Red
        Else
            ' --- 通常時（本選走行中の通常時） ---
            Dim pSec As Double = (p1Count * Convert.ToDouble(numPenalty1Sec.Value)) + (p2Count * Convert.ToDouble(numPenalty2Sec.Value))
            ' E.g. a raw 40 s with a 5 s swOffset and 2 s of penalties gives 47 s, shown as
            ' "47.000".
            Dim fullTime = ts.Add(swOffset)
            fullTS = fullTime.Add(TimeSpan.FromSeconds(pSec))
            finalDisplayString = GetFormattedTime(fullTS)

            If fullTS > TimeSpan.Zero Then
                If bestTimeSpan = TimeSpan.Zero OrElse fullTS < bestTimeSpan Then
                    bestTimeSpan = fullTS
                    bestSplitTimeSpan = tempSplit
                    isNewRecord = True
                    lblBestDisplay.Text = "BEST TIME: " & bestTimeSpan.ToString("m\:ss\.fff")
                    lblBestSplit.Text = "SPLIT TIME: " & bestSplitTimeSpan.ToString("m\:ss\.fff")
                    lblBestCarNo.Text = If(Not String.IsNullOrWhiteSpace(currentZekken), currentZekken, "--")
                End If
            End If
            lblMainDisplay.Text = finalDisplayString
            lblMainDisplay.ForeColor = Color.White
        End If

        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            frm2.SetMeasuringMode(False)
            frm2.UpdateTime(finalDisplayString)
            ' A DQ gets the flying or DQ font and colour; otherwise the best effect is shown only
            ' on a new record.
            If isDQ Then
                ' DQ/フライング・プレフィックス（本選手側）
                ' 状況に応じた色の取得
                Dim dqColor As Color
                Dim fName As String, fSize As Single, fStyle As FontStyle

                If isFoulStart Then
                    dqColor = If(currentConfig.UseBestSettingForDQ, _
                                 Color.FromArgb(currentConfig.EffectFontColor), _
                                 Color.FromArgb(currentConfig.FlyingFontColor))
                    fName = currentConfig.FlyingFontName
                    fSize = currentConfig.FlyingFontSize
                    fStyle = currentConfig.FlyingFontStyle
                Else
                    dqColor = If(currentConfig.UseBestSettingForDQ, _
                                 Color.FromArgb(currentConfig.EffectFontColor), _
                                 Color.FromArgb(currentConfig.DQFontColor))
                    fName = currentConfig.DQFontName
                    fSize = currentConfig.DQFontSize
                    fStyle = currentConfig.DQFontStyle
                End If

                If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                    frm2.UpdateEffectFont(fName, fSize, fStyle)
                    frm2.ShowDQEffect(dqColor, finalDisplayString)
                End If
            ElseIf isNewRecord Then
                If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                    frm2.UpdateEffectFont(currentConfig.EffectFontName, currentConfig.EffectFontSize, currentConfig.EffectFontStyle)
                    frm2.ShowBestEffect(currentConfig.DisplayPhrase, Color.FromArgb(currentConfig.EffectFontColor))
                End If
            End If

            ' フライング・マーク表示
            frm2.RefreshPenaltyIcons(p1Count, p2Count)

        End If

        AppendRecord(currentZekken, finalDisplayString)

        ' TimerTickが上書きするのを防ぐため、ここでも結果を保持させる
        lastResultRecord = New RaceRecord With {.FinalTimeStr = finalDisplayString, .IsDQ = isDQ, .P1Count = p1Count, .P2Count = p2Count}

        ' 音声の組み立て（ベスト時はベスト用を優先）
        Dim phrase As String = ""
        If isNewRecord AndAlso currentConfig.IsBestPhraseEnabled Then
            phrase = If(Not (String.IsNullOrWhiteSpace(currentConfig.DisplayPhrase)), String.Concat(currentConfig.DisplayPhrase, "、"), If(Not (IsEN), "ベストレコード、", "New Best Record, "))
        Else
            ' 通常時はタイム読み上げ
            phrase = currentConfig.SpeakPhrase
        End If

        ' タイムを渡す（内部の NowSpeaking で状態更新と反映を行う）
        SpeakResult(phrase, finalDisplayString)

        Dim sNext As String = If(Not (IsEN), "ゴール待ち:", "Waiting for gorl:")
        Dim sNone As String = If(Not (IsEN), "未入力", "None")
        ' The label shows the stopped runner's number as awaiting the goal, or the none text when
        ' it is empty.
        lblZekken.Text = sNext & If(Not String.IsNullOrEmpty(currentZekken), currentZekken, sNone)
        isShowingResult = True

        hyoujiTimer.Interval = Convert.ToInt32(currentConfig.DisplayTimeSec * 1000)
        hyoujiTimer.Start()

        'ボタンカラー
        UpdatePenaltyDisplay()
        UpdateButtonStates()

        SendMessage(lblMainDisplay.Handle, WM_SETREDRAW, New IntPtr(1), IntPtr.Zero)
        lblMainDisplay.Refresh()
        isJustSwapped = False
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then

            ' Penalty icons are sent again after the redraw is turned back on.
            frm2.RefreshPenaltyIcons(p1Count, p2Count)

        End If
    End Sub

    ' 次走者の昇格処理
    Private Sub PromoteNextRunner()

        Dim IsEN = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        ' Nothing moves while tmrSignal is enabled. Otherwise each next-slot field is copied into
        ' the current slot and the next slot is emptied, and startTick2 is already on the masterSW
        ' scale, so the clock carries on without a jump.
        If Not tmrSignal.Enabled Then
            startTick1 = startTick2
            startTick2 = 0
            currentZekken = currentZekken_Next
            isDQ = isDQ_Next
            isFoulStart = isFoulStart_Next
            p1Count = p1Count_Next
            p2Count = p2Count_Next

            currentZekken_Next = "" : isDQ_Next = False : isFoulStart_Next = False
            p1Count_Next = 0 : p2Count_Next = 0

            Dim sNext As String = If(Not (IsEN), "ゴール待ち:", "Waiting for gorl:")
            Dim sNone As String = If(Not (IsEN), "未入力", "None")
            lblZekken.Text = sNext & If(String.IsNullOrEmpty(currentZekken), sNone, currentZekken)

            ' The next-runner line goes back to idle text and colours straight away, without
            ' waiting for the tick.
            lblNextIndicator.Text = "No.-- ON COURSE : 0:00.000"
            lblNextIndicator.ForeColor = Color.FromArgb(64, 64, 64)
            lblNextIndicator.BackColor = Color.Transparent

            UpdatePenaltyDisplay()
            UpdateButtonStates()
        End If
        ' マスター(frm2)への反映はTimer1_Tickが監視しているため、
        ' ここでは「internal変数を書き換える」ことに集中します。
    End Sub
    Private Sub Shared_MouseEnter(sender As Object, e As EventArgs)
        ' CType requires the sender to be a Button, or it throws InvalidCastException.
        Dim btn = CType(sender, System.Windows.Forms.Button)
        ' Only enabled buttons get the blue hover look.
        If btn.Enabled Then
            btn.ForeColor = Color.Blue
            btn.BackColor = Color.Black
            btn.FlatAppearance.BorderColor = Color.Blue
        End If
    End Sub

    Private Sub Shared_MouseLeave(sender As Object, e As EventArgs)
        Dim btn = CType(sender, System.Windows.Forms.Button)
        ' セットされたTagの色を参照
        If btn.Tag IsNot Nothing AndAlso TypeOf btn.Tag Is Color Then
            btn.BackColor = CType(btn.Tag, Color)
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
            UpdateButtonStates()

        End If
    End Sub
    Private Sub Shared_MouseDown(sender As Object, e As MouseEventArgs)
        Dim btn = CType(sender, Button)
        ' Gives cyan feedback at the moment of the press; MouseLeave or the next tick brings the
        ' normal colours back.
        If btn.Enabled Then
            ' クリックの瞬間は水色でフィードバック
            btn.ForeColor = Color.Cyan
            btn.FlatAppearance.BorderColor = Color.Cyan
        End If
    End Sub
End Class
