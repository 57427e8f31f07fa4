' Keeps the timing screen's buttons in step with the key bindings and the measuring state, and
' handles the small panels and dialogs around them. Timer state lives in startTick1 and startTick2
' (a value above zero means that timer has started), isShowingResult and
' currentConfig.MeasureModeIndex. UpdateButtonStates reads these after clicks and when Form3
' closes, then sets enabled flags, labels, hover colors and the lock on the bib-number box.
' Shift+click on SPLIT or MISS COURSE opens QuickSetKey, which captures one key into the config
' field passed by reference, saves the config and rebuilds the labels. The rest covers the
' lost-focus warning panel, the Timer2 width slide, saving the phrase boxes to My.Settings, and
' split and missed-course effects sent to frm2 when it is open.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Windows

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' 現在の設定を保持するフィールド

    ' --- オリジナル変数定義 ---

#Region "ボタンショートカット表示更新処理"
    ''' <summary>
    ''' Rebuilds every shortcut label from the current bindings through GetFriendlyKeyName, and does
    ''' nothing until currentConfig exists. The SIGNAL text set here is overwritten by
    ''' UpdateButtonStates whenever a signal is pending or a start is awaited.
    ''' </summary>
    Public Sub UpdateButtonShortcutText()
        If currentConfig Is Nothing Then Return

        ' 言語判定（英語表記が必要かどうか）
        Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        ' --- 1. メイン操作ボタン ---
        btnStart.Text = $"START( {GetFriendlyKeyName(currentConfig.StartKey)} )"
        btnStop.Text = $"STOP( {GetFriendlyKeyName(currentConfig.StopKey)} )"
        btnTentou.Text = $"SIGNAL( {GetFriendlyKeyName(currentConfig.TentouKey)} )"
        Dim dqPrefix As String = If(isEnglish, "MISS COURSE", "MISS COURSE")
        ' Environment.NewLine puts the key hint on a second line under the caption, as the pylon
        ' buttons below also do.
        btnDisqualified.Text = $"{dqPrefix}{Environment.NewLine}( {GetFriendlyKeyName(currentConfig.DQKey)} )"

        ' --- 3. スプリットボタン ---
        btnSplit.Text = $"SPLIT( {GetFriendlyKeyName(currentConfig.SplitKey)} )"


        ' --- 4. パイロンの追加・取消 ボタン (動的改行) ---
        Dim p1AddLabel As String = If(isEnglish, "Touch", "タッチ")
        Dim p1CancelLabel As String = If(isEnglish, "Cancel Touch", "タッチ取消")
        Dim p2AddLabel As String = If(isEnglish, "Fall", "転倒")
        Dim p2CancelLabel As String = If(isEnglish, "Cancel Fall", "転倒取消")

        ' With P1AddKey = NumPad1 and an English UI, this gives "Touch" on the first line and "(
        ' n1 )" on the second.
        btnP1_Add.Text = $"{p1AddLabel}{Environment.NewLine}( {GetFriendlyKeyName(currentConfig.P1AddKey)} )"
        btnP1_Cancel.Text = $"{p1CancelLabel}{Environment.NewLine}( {GetFriendlyKeyName(currentConfig.P1CancelKey)} )"
        btnP2_Add.Text = $"{p2AddLabel}{Environment.NewLine}( {GetFriendlyKeyName(currentConfig.P2AddKey)} )"
        btnP2_Cancel.Text = $"{p2CancelLabel}{Environment.NewLine}( {GetFriendlyKeyName(currentConfig.P2CancelKey)} )"

    End Sub
#End Region

    ''' <summary>
    ''' Derives every button state from the timer ticks, the flags and the mode on each call, so it
    ''' can run as often as needed. It reads currentConfig without a Nothing check.
    ''' </summary>
    Public Sub UpdateButtonStates()
        ' --- 0. 言語判定（表記を出し分けるためのフラグ） ---
        Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        ' タイムアタックモード：1回目のゴールでロック解除
        ' スプリットモード：2回目のゴールでロック解除
        Dim isAnyTimerRunning As Boolean
        ' Modes 2 and 3 count a run as started once the first timer has started. Other modes need
        ' both timers started: in mode 0 with startTick1 set and startTick2 still 0, the bib box
        ' stays editable.
        If currentConfig.MeasureModeIndex = 2 OrElse currentConfig.MeasureModeIndex = 3 Then
            isAnyTimerRunning = (startTick1 > 0)
        Else
            isAnyTimerRunning = (startTick1 > 0 AndAlso startTick2 > 0)
        End If
        If isAnyTimerRunning Then
            ' The box is locked only on the transition, so moving focus to lblBestCarNo happens
            ' once and not on every refresh.
            If Not isZekkenLocked Then
                isZekkenLocked = True
                txtZekken.Enabled = False
                txtZekken.BackColor = Color.FromArgb(64, 64, 64)
                lblBestCarNo.Focus()
            End If
        Else
            ' Unlocking clears the old bib number and returns focus to the box, ready for the next
            ' entry.
            If isZekkenLocked Then
                isZekkenLocked = False
                txtZekken.Enabled = True
                txtZekken.BackColor = Color.White
                txtZekken.Text = ""
                If Not txtZekken.Focused Then txtZekken.Focus()
            End If
        End If

        ' --- 1. スタート待機判定 ---
        Dim isWaitingStart As Boolean = False
        ' Any MeasureModeIndex outside 0 to 3 leaves isWaitingStart False, so SIGNAL stays usable.
        Select Case currentConfig.MeasureModeIndex
            Case 0, 1
                isWaitingStart = (startTick2 > 0)
            Case 2, 3
                isWaitingStart = (startTick1 > 0)
        End Select


        ' --- 2. SIGNALボタンの制御 ---
        Dim isSignalWaiting As Boolean = (isWaitingReady OrElse tmrSignal.Enabled)
        ' SIGNAL is allowed when no start is awaited, or while a signal is pending so that it can
        ' be cancelled.
        Dim canTentou As Boolean = Not isWaitingStart
        Dim shouldBeEnabled As Boolean = (canTentou OrElse isSignalWaiting)

        If btnTentou.Enabled <> shouldBeEnabled Then btnTentou.Enabled = shouldBeEnabled

        ' A pending signal takes precedence over everything else and turns the button into a red
        ' cancel button.
        If isSignalWaiting Then
            btnTentou.Text = If(isEnglish, "Cancel Signal", "SIGNALキャンセル")
            btnTentou.BackColor = Color.Red
            btnTentou.ForeColor = Color.White
        ElseIf canTentou Then
            btnTentou.Text = $"SIGNAL( {GetFriendlyKeyName(currentConfig.TentouKey)} )"
            btnTentou.BackColor = Color.Black
            btnTentou.ForeColor = Color.White
            btnTentou.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        Else
            ' With foreground and background both dark grey, the disabled "WAIT..." button blends
            ' into the panel.
            btnTentou.Enabled = False
            btnTentou.Text = "WAIT..."
            btnTentou.ForeColor = Color.FromArgb(64, 64, 64)
            btnTentou.BackColor = Color.FromArgb(64, 64, 64)
        End If

        ' --- 3. SPLITボタンの制御 ---
        Dim canSplit As Boolean = (startTick1 > 0 AndAlso startTick2 = 0 AndAlso Not isShowingResult)
        ' These are the same conditions btnSplit_Click checks before it records a split, so the
        ' button and the handler agree.
        If btnSplit.Enabled <> canSplit Then btnSplit.Enabled = canSplit

        ' --- 4. ボタン色の最終調整（カーソル判定のみ） ---
        Dim _hWnd As IntPtr = WindowFromPoint(System.Windows.Forms.Cursor.Position)
        ' Hover is detected by comparing the native window under the cursor with the button's
        ' handle.
        If btnTentou.Enabled Then
            If _hWnd = btnTentou.Handle Then
                btnTentou.ForeColor = Color.Cyan
                btnTentou.FlatAppearance.BorderColor = Color.Cyan
            Else
                btnTentou.ForeColor = Color.White
                btnTentou.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
            End If
        Else
            btnTentou.ForeColor = Color.FromArgb(64, 64, 64)
            btnTentou.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        End If

        ' btnSplitのカーソル判定
        If btnSplit.Enabled Then
            If _hWnd = btnSplit.Handle Then
                btnSplit.ForeColor = Color.Cyan
                btnSplit.FlatAppearance.BorderColor = Color.Cyan
            Else
                btnSplit.BackColor = Color.Black
                btnSplit.ForeColor = Color.White
                btnSplit.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
            End If
        Else
            btnSplit.BackColor = Color.FromArgb(64, 64, 64)
            btnSplit.ForeColor = Color.FromArgb(64, 64, 64)
            btnSplit.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        End If

        ' For enabled buttons the final colors come from UpdateSingleButtonVisual (blue on hover,
        ' cyan while the left button is held). It returns early for disabled buttons, so those
        ' keep the grey set above.
        UpdateSingleButtonVisual(btnTentou)
        UpdateSingleButtonVisual(btnStart)
        UpdateSingleButtonVisual(btnStop)
        UpdateSingleButtonVisual(btnDisqualified)
        UpdateSingleButtonVisual(btnOpenConfig)
        UpdateSingleButtonVisual(btnP1_Add)
        UpdateSingleButtonVisual(btnP2_Add)
        UpdateSingleButtonVisual(btnP1_Cancel)
        UpdateSingleButtonVisual(btnP2_Cancel)
        UpdateSingleButtonVisual(btnResetHistory)
        UpdateSingleButtonVisual(btnSaveCSV)
        UpdateSingleButtonVisual(btnSplit)
    End Sub

    Public Sub SaveAppConfig()
        currentConfig.Save()
    End Sub

    ''' <summary>
    ''' The config is written on every close, whatever the close reason.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveAppConfig()
    End Sub

#Region "Form4 の動的生成・切り替え"
    Private Sub btnOpenConfig_Click(sender As Object, e As EventArgs) Handles btnOpenConfig.Click
        ' Only one Form4 is kept. It is recreated once disposed, otherwise brought to the front,
        ' and Show(Me) makes it an owned modeless window.
        If frm4 Is Nothing OrElse frm4.IsDisposed Then
            frm4 = New Form4()
            frm4.Show(Me)
        Else
            frm4.Activate()
        End If
    End Sub
#End Region

#Region "キー名称整形・設定変更ダイアログ"
    ''' <summary>
    ''' Turns key codes into short labels. D5 becomes "5" by dropping the leading "D", NumPad3
    ''' becomes "n3", and Oemplus becomes "+". The digit ranges work because the Keys values for D0
    ''' to D9 and for NumPad0 to NumPad9 are consecutive.
    ''' </summary>
    Private Function GetFriendlyKeyName(k As Keys) As String
        'キー表示のスマート化：NumPad表記の改善
        Select Case k
            Case Keys.Add, Keys.Oemplus : Return "+"
            Case Keys.Subtract, Keys.OemMinus : Return "-"
            Case Keys.Multiply : Return "*"
            Case Keys.Divide, Keys.OemQuestion : Return "/"
            Case Keys.Decimal : Return "."
            Case Keys.D0 To Keys.D9 : Return k.ToString.Substring(1)
            Case Keys.NumPad0 To Keys.NumPad9 : Return k.ToString.Replace("NumPad", "n")
            Case Else : Return k.ToString
        End Select
    End Function

    ''' <summary>
    ''' Opens a small modal prompt that waits for one key press. If a key was pressed it assigns it
    ''' to targetKey, saves the config and refreshes the shortcut labels; closing the prompt without
    ''' a key leaves everything unchanged.
    ''' </summary>
    Private Sub QuickSetKey(actionName As String, ByRef targetKey As Keys)
        ' VB anonymous-type properties without the Key modifier are writable, so the KeyDown
        ' lambda can store its result here.
        Dim tempResult = New With {.Key = targetKey, .IsSet = False}
        Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        Using tempForm As New Form()
            tempForm.Text = If(isEnglish, "Edit Shortcut Key", "キー設定の変更")
            tempForm.Size = New Size(340, 140)
            tempForm.StartPosition = FormStartPosition.CenterParent
            tempForm.FormBorderStyle = FormBorderStyle.FixedDialog
            tempForm.MaximizeBox = False : tempForm.MinimizeBox = False
            Dim msg As String = If(isEnglish,
                $"[{actionName}]" & vbCrLf & "Press the key you want to assign...",
                $"【{actionName}】" & vbCrLf & "割り当てたいキーを叩いてください...")
            Dim lbl As New Label With {
            .Text = msg,
            .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleCenter,
            .Font = New Font(If(isEnglish, "Segoe UI", "メイリオ"), 10)
        }
            tempForm.Controls.Add(lbl)
            ' The first key press of any kind, Escape included, is taken as the new binding and
            ' closes the prompt.
            AddHandler tempForm.KeyDown, Sub(s, ev)
                                             tempResult.Key = ev.KeyCode
                                             tempResult.IsSet = True
                                             tempForm.Close()
                                             ev.Handled = True
                                         End Sub
            ' KeyPreview lets the form itself raise KeyDown before any child control gets the key.
            tempForm.KeyPreview = True
            ' Blocks until the prompt closes; the result is read only after Using has disposed the
            ' form.
            tempForm.ShowDialog()
        End Using

        If tempResult.IsSet Then
            targetKey = tempResult.Key
            currentConfig.Save()
            UpdateButtonShortcutText()
        End If
    End Sub
#End Region


#Region "フォームボタン遷移"
    Private Sub btnForm2_Click(sender As Object, e As EventArgs) Handles btnForm2.Click
        ' 子フォームの実体は隠蔽して、このボタン自体にはForm2への参照を記載しない
        Form4.btnOpenForm2_Click(sender, e)
    End Sub
#End Region

#Region "SIGNALキャンセル/空打ちprevent"
    ' フィールド: 連打や重複処理を防ぐためのフラグ

    Private Sub btnForm3_Click(sender As Object, e As EventArgs) Handles btnForm3.Click
        ' Only one Form3 is kept. On close its reference is cleared and the buttons are refreshed,
        ' so the next click builds a new instance.
        If frm3 Is Nothing OrElse frm3.IsDisposed Then
            frm3 = New Form3()
            AddHandler frm3.FormClosed, Sub(s, ev)
                                            frm3 = Nothing
                                            UpdateButtonStates()
                                        End Sub
            frm3.Owner = Me
            frm3.Show()
        Else
            frm3.Activate()
        End If
        UpdateButtonStates() ' 二重起動防止ボタン制御
        ApplyConfigToUI()
    End Sub

    ' 個別ボタンの見た目をキーボード操作（フォーカス）優先でフラット化する
    Private Sub UpdateSingleButtonVisual(btn As Button)
        ' Disabled buttons are left alone here; their grey comes from UpdateButtonStates or
        ' Shared_EnabledChanged.
        If Not btn.Enabled Then Return
        Dim wnd = WindowFromPoint(Windows.Forms.Cursor.Position)
        Dim onBtn As Boolean = (wnd = btn.Handle)
        ' Counts as pressed only when the cursor is over this button and the left mouse button is
        ' held down.
        Dim isPressed As Boolean = onBtn AndAlso (Control.MouseButtons And MouseButtons.Left) = MouseButtons.Left
        btn.ForeColor = Color.White
        If Not btn.Enabled Then
            btn.ForeColor = Color.FromArgb(64, 64, 64)
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        Else
            If isPressed Then
                btn.ForeColor = Color.Cyan
                btn.FlatAppearance.BorderColor = Color.Cyan
            ElseIf onBtn Then
                btn.ForeColor = Color.Blue
                btn.FlatAppearance.BorderColor = Color.Blue
            Else
                btn.ForeColor = Color.White
                btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only on buttons that have been wired to it with
    ''' AddHandler; the cast assumes the sender is a Button.
    ''' </summary>
    Private Sub Shared_EnabledChanged(sender As Object, e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        If Not btn.Enabled Then
            btn.ForeColor = Color.FromArgb(64, 64, 64)
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        Else
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
        End If
    End Sub
#End Region

#Region "キーボードフォーカス外れた際のメッセージパネル"
    ''' <summary>
    ''' Builds the yellow warning panel lazily on the first deactivation. Clicking its label
    ''' activates the form, which fires Form1_Activated and hides the panel again.
    ''' </summary>
    Private Sub InitFocusAlert()
        '言語判定
        Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        pnlFocusAlert = New System.Windows.Forms.Panel With {
            .Size = New System.Drawing.Size(540, 140),
            .BackColor = Color.Yellow,
            .BorderStyle = BorderStyle.FixedSingle,
            .Visible = False
        }
        Dim lblMsg As String = If(isEnglish,
            "⚠️ Keyboard Inactive ⚠️" & vbCrLf & "Click here to resume operation",
            "⚠️ キーボード操作不能 ⚠️" & vbCrLf & "ここをクリックして操作を再開してください")
        Dim lbl As New Label With {
            .Text = lblMsg,
            .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleCenter,
            .Font = New Font(If(isEnglish, "Segoe UI", "メイリオ"), 14, FontStyle.Bold),
            .ForeColor = Color.Red,
            .Cursor = Cursors.Hand
        }
        AddHandler lbl.Click, Sub(s, ev) Me.Activate()
        pnlFocusAlert.Controls.Add(lbl)
        Me.Controls.Add(pnlFocusAlert)
    End Sub

    ''' <summary>
    ''' Shows the warning only after startup, not while minimized, and not when focus went to the
    ''' open Form4 settings window.
    ''' </summary>
    Private Sub Form1_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        '初期化ガード：完全に起動する前は、パネルの生成も表示もスキップする
        If Not isAppReady Then Return
        If Me.WindowState = FormWindowState.Minimized Then Return
        If frm4 IsNot Nothing AndAlso Not frm4.IsDisposed Then
            If Form.ActiveForm Is frm4 Then Return
        End If
        'パネル未生成なら生成する
        If pnlFocusAlert Is Nothing Then InitFocusAlert()
        '位置を念のため再計算
        pnlFocusAlert.Location = New System.Drawing.Point(
        (Me.ClientSize.Width - pnlFocusAlert.Width) \ 2,
        (Me.ClientSize.Height - pnlFocusAlert.Height) \ 2
    )
        ' The position is recomputed each time so the panel stays centered after resizes: a
        ' 1280x720 client area puts the 540x140 panel at (370, 290), using integer division.
        pnlFocusAlert.Visible = True
        pnlFocusAlert.BringToFront()
    End Sub

    ''' <summary>
    ''' Hides the warning, clears the bib box and gives it focus so typing can resume at once.
    ''' </summary>
    Private Sub Form1_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        'すでに作られていなければ、隠すこともしない（Disposeエラー回避）
        If pnlFocusAlert Is Nothing Then Return
        '警告パネルが表示中なら隠す
        pnlFocusAlert.Visible = False
        txtZekken.Text = ""
        txtZekken.Focus()
    End Sub
#End Region

    Private Sub btnSplit_Click(sender As Object, e As EventArgs) Handles btnSplit.Click
        ' Shift+click rebinds the SPLIT key instead of recording a split.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
            Dim label = If(isEnglish, "Split Time", "中間計測/スプリット")
            QuickSetKey(label, currentConfig.SplitKey)
            Return
        End If
        If startTick1 <> 0 AndAlso startTick2 <= 0 AndAlso Not isShowingResult Then
            ' The split is the master stopwatch ticks elapsed since startTick1, plus swOffset.
            Dim diff As Long = masterSW.Elapsed.Ticks - startTick1
            tempSplit = New TimeSpan(diff).Add(swOffset)
            Dim diffText As String = ""
            Dim diffColor As Color = Color.Transparent
            ' A best split of Zero or MaxValue means none is recorded yet, so a target label is
            ' shown instead of a gap.
            If bestSplitTimeSpan <> TimeSpan.Zero AndAlso bestSplitTimeSpan <> TimeSpan.MaxValue Then
                Dim gap As TimeSpan = tempSplit - bestSplitTimeSpan
                If gap.TotalSeconds <= 0 Then
                    ' Custom TimeSpan formats never print a sign, so the minus is added by hand.
                    ' A -1.234 s gap shows "-1.234" and a 61.5 s gap "+1:01.500". A gap of
                    ' exactly zero shows "-0.000" in red.
                    diffText = "-" & GetFormattedTime(gap.Duration())
                    diffColor = Color.Red
                Else
                    diffText = "+" & GetFormattedTime(gap)
                    diffColor = Color.Blue
                End If
            Else
                ' 目標タイム外の演出調整
                diffText = If(Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja"), "TARGET SPLIT", "目標タイム")
                diffColor = Color.White
            End If
            ' The sound plays even when frm2 is closed; only the on-screen effect depends on frm2.
            PlayPoSE() ' 効果音
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then frm2.ShowSplitEffect(GetFormattedTime(tempSplit), diffText, diffColor)
        End If
    End Sub

    Private Sub btnModeChange_Click(sender As Object, e As EventArgs) Handles btnModeChange.Click
        ' Opens its own modal Form4 on tab index 2, separate from the frm4 instance, and disposes
        ' it once it is closed.
        Dim dlg As New Form4()
        dlg.Owner = Me
        dlg.InitialTabIndex = 2
        dlg.ShowDialog()
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the caption turned 90° clockwise about the button's center. Because of the rotation,
    ''' Height serves as the text width and Width as its height: a 40x200 button gets the rectangle
    ''' (-100, -20, 200, 40).
    ''' </summary>
    Private Sub btnExpand_Paint(sender As Object, e As PaintEventArgs) Handles btnExpand.Paint
        ' btnExpand_Paint 側にも最小化ガード
        If Me.WindowState = FormWindowState.Minimized Then Return

        Dim btn = CType(sender, Button)
        Dim s = btn.Text
        ' Clearing to the back color first wipes the caption the button has already drawn, so only
        ' the rotated text remains.
        e.Graphics.Clear(btn.BackColor)
        ' 描画の中心を左上の原点(0,0)から、ボタンの真ん中に移動
        e.Graphics.TranslateTransform(btn.Width / 2, btn.Height / 2)
        ' 右回転（時計回り）
        e.Graphics.RotateTransform(90)
        ' 文字を真ん中に揃える設定（中央揃え）
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        ' 文字を描く（座標は、回転後の座標系での「左上」を渡す）
        ' btn.Height はここでは「横幅」として機能します
        ' btn.Width  はここでは「高さ」として機能します
        Using brush As New SolidBrush(btn.ForeColor)
            ' 文字が収まるための矩形（四角）座標
            Dim rect As New RectangleF(-btn.Height / 2, -btn.Width / 2, btn.Height, btn.Width)
            e.Graphics.DrawString(s, btn.Font, brush, rect, sf)
        End Using
        sf.Dispose()
        ' 座標系をリセット
        e.Graphics.ResetTransform()
    End Sub

    ' --- スライド・アニメーション制御 ---

    ''' <summary>
    ''' SuspendLayout here is matched by ResumeLayout in Timer2_Tick once the target width is
    ''' reached. A click while the slide still runs suspends nothing more.
    ''' </summary>
    Private Sub btnExpand_Click(sender As Object, e As EventArgs) Handles btnExpand.Click
        '一括設定中はレイアウトの再計算を後回しにする
        If Not Timer2.Enabled Then Me.SuspendLayout()
        ' The direction comes from the current width: at or below NormalWidth the window widens,
        ' otherwise it narrows.
        If Me.Width <= NormalWidth Then
            ' 現在が狭いなら「広げる」
            TargetWidth = ExpandedWidth
            btnExpand.Text = "CLOSE ▼"
        Else
            ' 現在が広いなら「閉じる」
            TargetWidth = NormalWidth
            btnExpand.Text = "BRORDCAST ▲"
        End If
        ' Timer2_Tick moves the width step by step until it reaches TargetWidth.
        Timer2.Start()
    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' Each tick moves 160 px and is clamped at the target: from 1000 toward 1300 the width
        ' goes 1160, then 1300, then the timer stops.
        Dim step_Size As Integer = 160

        If Me.Width < TargetWidth Then
            Me.Width = Math.Min(Me.Width + step_Size, TargetWidth)
        ElseIf Me.Width > TargetWidth Then
            Me.Width = Math.Max(Me.Width - step_Size, TargetWidth)
        End If

        ' 目的地に到達したら停止
        If Me.Width = TargetWidth Then
            ' Stops the timer and resumes layout together, pairing with the SuspendLayout done
            ' when the slide began.
            Timer2.Stop()
            Me.ResumeLayout() '一時停止したレイアウトを再開

            ' The final caption is chosen from the width actually reached, not from the click that
            ' started the slide.
            If Me.Width = ExpandedWidth Then
                btnExpand.Text = "CLOSE ▼"
            Else
                btnExpand.Text = "ANNOUNCEMENT ▲"
            End If
        End If
    End Sub

#Region "結果パネル声かけ"
    Private Sub txtPhrase_Leave(sender As Object, e As EventArgs) Handles _
        txtPhrase1.Leave, txtPhrase2.Leave, txtPhrase3.Leave, txtPhrase4.Leave, _
        txtPhrase5.Leave, txtPhrase6.Leave, txtPhrase7.Leave, txtPhrase8.Leave, _
        txtPhrase9.Leave, txtPhrase10.Leave

        ' Saves the box's text on leaving, keyed by the digits in its name: "txtPhrase10" is
        ' stored as "Phrase10". Each box therefore needs a setting of that name.
        Dim txt As TextBox = DirectCast(sender, TextBox)

        ' 名前から "txtPhrase" を除去して番号だけ取り出す (例: "txtPhrase1" -> "1")
        Dim num As String = txt.Name.Replace("txtPhrase", "")
        My.Settings("Phrase" & num) = txt.Text
        My.Settings.Save()
    End Sub

    Private Sub chkChaim_CheckedChanged(sender As Object, e As EventArgs) Handles chkChaim.CheckedChanged
        ' The checkbox shows an on or off picture instead of a tick mark.
        If chkChaim.Checked Then
            chkChaim.Image = My.Resources.Resource1._on
        Else
            chkChaim.Image = My.Resources.Resource1.off
        End If
    End Sub

    ''' <summary>
    ''' Shows lblInputStatus while checked. On uncheck it hides it, turns the IME off and focuses
    ''' the form.
    ''' </summary>
    Private Sub chkKaki_CheckedChanged(sender As Object, e As EventArgs) Handles chkKaki.CheckedChanged
        If chkKaki.Checked Then
            chkKaki.Image = My.Resources.Resource1._on
            lblInputStatus.Visible = True
        Else
            chkKaki.Image = My.Resources.Resource1.off
            lblInputStatus.Visible = False
            ' KAKIガイドが消える際、IMEの状態をリセットしておく
            ForceImeOff()
            Me.Focus()
        End If
    End Sub

#End Region

    Private Async Sub btnDisqualified_Click(sender As Object, e As EventArgs) Handles btnDisqualified.Click
        Dim isEnglish As Boolean = Not System.Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        ' Shift+click rebinds the MISS COURSE key; no penalty is applied on that path.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            QuickSetKey(If(isEnglish, "Missed Course", "ミスコース"), currentConfig.DQKey)
        Else
            Dim isRunning2 As Boolean = startTick2 > 0
            Dim isRunning1 As Boolean = startTick1 > 0
            ' Acts when a result is on screen, when either timer has started, or in modes 2 and
            ' above. A result on screen or a started second timer marks the next run through
            ' isDQ_Next; otherwise the current run is marked and the display shows red dashes.
            If isShowingResult OrElse isRunning2 OrElse isRunning1 OrElse currentConfig.MeasureModeIndex >= 2 Then
                If isShowingResult OrElse isRunning2 Then
                    isDQ_Next = True
                Else
                    isDQ = True
                    lblMainDisplay.Text = "-:--.---"
                    lblMainDisplay.ForeColor = Color.Red
                End If
                Dim defaultPhrase As String = If(isEnglish, "Missed Course", "ミスコース")
                ' A blank DQPhrase falls back to the built-in "Missed Course" wording, and the
                ' same phrase is both spoken and shown.
                Dim phrase As String = If(String.IsNullOrWhiteSpace(currentConfig.DQPhrase), defaultPhrase, currentConfig.DQPhrase)
                ExecuteSpeak(phrase)
                If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                    frm2.UpdateEffectFont(currentConfig.DQFontName, currentConfig.DQFontSize, currentConfig.DQFontStyle)
                    Dim dqColor As Color = Color.FromArgb(currentConfig.DQFontColor)
                    frm2.ShowDQEffect(dqColor, phrase)
                End If
            End If
            ' Runs on every non-Shift click, including ones that changed nothing, so the penalty
            ' display and button states are re-read.
            UpdatePenaltyDisplay()
            UpdateButtonStates()
        End If
    End Sub

End Class
