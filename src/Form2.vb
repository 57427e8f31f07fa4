' キャンバスペインティング中心。表示更新は picCanvas.Invalidate(), _timeText セットで反映。
' 使用可能なフィールド群：_timeText, _effectText, _effectColor, _timeFont, _effectFont など。

Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Globalization

''' <summary>
''' Draws a borderless, aspect-locked time display window whose whole picture is painted in
''' picCanvas_Paint from fields that the public methods set before calling picCanvas.Invalidate. The
''' paint handler picks one main mode. The first is a flashing measuring label, shown when measuring
''' mode and stop-only display are both on. The second is a large flashing DQ message that draws
''' nothing else. The third is the right-aligned time text, frozen to the split time while a split
''' band shows; the measuring and time modes then add a bottom effect phrase, the split band and the
''' penalty icons. Three timers drive motion: tmrEffectFlash toggles visibility, tmrAnim shrinks
''' newly added icons, and tmrSplitHide ends a split after three seconds, while an async delay
''' clears best effects after five seconds. WndProc turns the client area into resize borders and a
''' drag handle and keeps the width-to-height ratio while sizing.
''' </summary>
Public Class Form2
    Inherits Form


    ' --- フィールド ---
    Private _timeText As String = "0.000"
    Private _effectText As String = ""
    ''' <summary>
    ''' Colour for the DQ text and the bottom effect phrase; Form2_Load sets it from the owner's
    ''' config, and SetDisplayFonts, ShowBestEffect and ShowDQEffect overwrite it.
    ''' </summary>
    Private _effectColor As Color
    ''' <summary>
    ''' Font that draws the time text; when Form1.customFontFamily exists it must already be set
    ''' before the form loads, because Form2_Load reuses its size.
    ''' </summary>
    Private _timeFont As Font
    Private _effectFont As Font
    Private _isDQMode As Boolean = False
    Private _isMeasuringMode As Boolean = False
    ''' <summary>
    ''' When not Nothing, it replaces _timeFont only for measuring the reference string that sizes
    ''' the time text; being Shared, it holds for every instance.
    ''' </summary>
    Public Shared CustomFontForDisplay As Font
    ''' <summary>
    ''' When true, measuring mode hides the time and shows the flashing measuring label instead.
    ''' </summary>
    Private _showOnStopOnly As Boolean = False
    ''' <summary>
    ''' Gates the bottom effect phrase: ShowBestEffect sets it and EffectCleanupAsync clears it, so
    ''' text set by UpdateEffectText alone stays hidden until a best effect is active.
    ''' </summary>
    Private _isEffectActive As Boolean = False
    ''' <summary>
    ''' Number of touch icons drawn to the left of centre; _p2Count counts the fall icons drawn to
    ''' the right.
    ''' </summary>
    Private _p1Count As Integer = 0
    Private _p2Count As Integer = 0
    Private _iconTouch As Image = My.Resources.Resource1.icon_touch
    Private _iconFall As Image = My.Resources.Resource1.icon_fall
    ''' <summary>
    ''' Per-icon scale factors parallel to the icon counts; a new icon starts at 1.2 and tmrAnim
    ''' shrinks it to 1.0, which gives the pop-in effect.
    ''' </summary>
    Private _p1Scales As New List(Of Single)
    Private _p2Scales As New List(Of Single)
    ''' <summary>
    ''' Toggled by tmrEffectFlash; while false, the measuring label, DQ text and effect phrase are
    ''' skipped, which makes them blink.
    ''' </summary>
    Private _flashVisible As Boolean = True
    Private _measuringFlash As Boolean = True

    ' アイコンアニメ用タイマー
    Private WithEvents tmrEffectFlash As New Timer With {.Interval = 300}
    ''' <summary>
    ''' Ticks every 16 ms, roughly 60 frames per second, and runs only while some icon scale is
    ''' still above 1.0.
    ''' </summary>
    Private WithEvents tmrAnim As New Timer With {.Interval = 16}
    Private _isSplitVisible As Boolean = False
    ''' <summary>
    ''' While true, paint shows _frozenTimeText instead of _timeText, so UpdateTime keeps storing
    ''' the live time without it appearing until the split ends.
    ''' </summary>
    Private _isTimeFrozen As Boolean = False
    Private _frozenTimeText As String = ""
    Private _splitTimeText As String = ""
    Private _splitDiffText As String = ""
    Private _splitBackColor As Color = Color.Transparent
    ''' <summary>
    ''' Its first tick hides the split band and unfreezes the time, then stops the timer.
    ''' </summary>
    Private WithEvents tmrSplitHide As New Timer With {.Interval = 3000}
    ''' <summary>Counts the best and DQ effects shown, so a cleanup ends only its own effect.</summary>
    Private _effectCount As Integer = 0

    Public Sub SetShowOnStopOnly(value As Boolean)
        _showOnStopOnly = value
    End Sub

    ''' <summary>
    ''' Keeps the passed Font objects themselves, not copies; UpdateEffectFont later disposes
    ''' whichever effect font is current when it replaces it.
    ''' </summary>
    Public Sub SetDisplayFonts(timeFont As Font, effectFont As Font, col As Color)
        _timeFont = timeFont
        _effectFont = effectFont
        _effectColor = col
        picCanvas.Invalidate() ' ★再描画
    End Sub

    ''' <summary>
    ''' Runs after construction, so the fonts from SetDisplayFonts are already in place; the owner
    ''' must be a Form1 or Nothing, as DirectCast throws for any other type.
    ''' </summary>
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles Me.Load

        If Form1.customFontFamily IsNot Nothing Then
            ' Form1でDLLからロードされたカスタムフォントを使用
            _timeFont = New Font(Form1.customFontFamily, _timeFont.Size, FontStyle.Regular)
        End If

        ' 1. 二重境界をOSレベルで消滅させる (リサイズ可能)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' 2. 背景と初期状態の設定
        Me.BackColor = Color.Black
        Me.ShowInTaskbar = True

        ' 3. ちらつき防止 (前回同様)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer, True)
        Me.UpdateStyles()

        '--------------------------------------------------------------------
        ' Form1インスタンスへの明示的なキャストと、currentConfig必須
        '--------------------------------------------------------------------
        ' OwnerをForm1型にキャスト
        Dim f1 As Form1 = DirectCast(Me.Owner, Form1)

        ' f1が取得できた場合
        If f1 IsNot Nothing Then
            ' Form1の currentConfig にアクセス
            _effectColor = Color.FromArgb(f1.currentConfig.EffectFontColor)
        Else
            ' フォールバックとしてデフォルト色を設定
            _effectColor = Color.HotPink
        End If

        ' A disabled canvas raises no mouse events of its own, so picCanvas_MouseDown stays quiet
        ' while it is disabled.
        Me.picCanvas.Enabled = False
        Me.Text = "タイムウィンドウ" ' タイトル設定
    End Sub

    Private ctxMenuForm2 As New ContextMenuStrip()
    Private isEn As Boolean = Not CultureInfo.CurrentUICulture.Name.StartsWith("ja")

    ''' <summary>
    ''' Builds the designer controls, records the designer window's width-to-height ratio for
    ''' WM_SIZING, and installs a two-item context menu whose labels are English unless the UI
    ''' culture name starts with ja.
    ''' </summary>
    Public Sub New()

        Dim isEn As Boolean = Not CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' Me.Width and Me.Height are the outer window size, matching the outer rectangle that
        ' WM_SIZING edits, so one ratio serves both; 800 by 450 gives 1.777...
        TargetAspectRatio = Me.Width / Me.Height

        ' 即時性の高い描画設定は維持
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or
                    ControlStyles.UserPaint Or
                    ControlStyles.DoubleBuffer, True)

        ' 初期状態では無効化し、上書きモードで使うときのみ有効化すればOK
        Me.picCanvas.Enabled = False

        ' =========================================================================
        ' 2. コンテキストメニューの設定
        ' =========================================================================

        Dim form2ContextMenu As New ContextMenuStrip()
        ' Toggles between maximized and normal on each click.
        Dim maximizeItem = New ToolStripMenuItem(If(isEn, "Maximize / Restore", "最大化 / 元に戻す"), Nothing, Sub() Me.WindowState = If(Me.WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized))
        Dim closeItem = New ToolStripMenuItem(If(isEn, "Close", "閉じる"), Nothing, Sub() Me.Close())

        form2ContextMenu.Items.AddRange({maximizeItem, New ToolStripSeparator(), closeItem})
        Me.ContextMenuStrip = form2ContextMenu

    End Sub
    ''' <summary>
    ''' Replaces the phrase only; it shows at the bottom while a best effect is active, and in DQ
    ''' mode it is the big message.
    ''' </summary>
    Public Sub UpdateEffectText(newPhrase As String)
        _effectText = newPhrase
        picCanvas.Invalidate()
    End Sub
    ''' <summary>
    ''' The live time is stored even while a split freezes the display; it shows again once
    ''' tmrSplitHide ends the freeze.
    ''' </summary>
    Public Sub UpdateTime(timeStr As String)
        _timeText = timeStr
        picCanvas.Invalidate()
    End Sub
    ''' <summary>
    ''' Brings the scale lists to exactly p1 and p2 entries: added entries start at 1.2 so only new
    ''' icons pop, kept entries keep their current scale, and extra entries are cut from the end.
    ''' Going from 2 to 3 touches adds one 1.2 entry and leaves the first two at 1.0. Values of zero
    ''' or below give empty lists and no icons.
    ''' </summary>
    Public Sub RefreshPenaltyIcons(p1 As Integer, p2 As Integer)

        While _p1Scales.Count < p1 : _p1Scales.Add(1.2F) : End While
        If _p1Scales.Count > p1 Then _p1Scales = _p1Scales.Take(p1).ToList()

        While _p2Scales.Count < p2 : _p2Scales.Add(1.2F) : End While
        If _p2Scales.Count > p2 Then _p2Scales = _p2Scales.Take(p2).ToList()

        _p1Count = p1
        _p2Count = p2

        ' Starting a timer that is already running changes nothing, so repeated calls just keep
        ' the animation going.
        tmrAnim.Start()
        picCanvas.Invalidate()
    End Sub

    ''' <summary>
    ''' Shrinks each scale by 0.02 per tick until it reaches 1.0 and clamps it there; from 1.2 that
    ''' takes about ten ticks, roughly 160 ms. The timer stops on the first tick that finds nothing
    ''' left above 1.0.
    ''' </summary>
    Private Sub tmrAnim_Tick(sender As Object, e As EventArgs) Handles tmrAnim.Tick
        Dim running As Boolean = False
        For i As Integer = 0 To _p1Scales.Count - 1
            If _p1Scales(i) > 1.0F Then
                _p1Scales(i) -= 0.02F
                running = True
            Else
                _p1Scales(i) = 1.0F
            End If
        Next
        For i As Integer = 0 To _p2Scales.Count - 1
            If _p2Scales(i) > 1.0F Then
                _p2Scales(i) -= 0.02F
                running = True
            Else
                _p2Scales(i) = 1.0F
            End If
        Next

        If Not running Then tmrAnim.Stop()
        picCanvas.Invalidate()
    End Sub


    ''' <summary>
    ''' Leaves both DQ and measuring mode and clears the phrase, stopping the blink; it does not
    ''' touch _isEffectActive, the split band or the icons.
    ''' </summary>
    Public Sub UnlockDisplay()
        _isDQMode = False
        _isMeasuringMode = False
        _effectText = ""
        tmrEffectFlash.Stop()
        picCanvas.Invalidate()

    End Sub

    ''' <summary>
    ''' Shows a blinking phrase at the bottom under the time, leaving DQ mode so the time is drawn
    ''' again; the lifetime belongs to EffectCleanupAsync.
    ''' </summary>
    Public Sub ShowBestEffect(phrase As String, col As Color)
        _effectText = phrase
        _effectColor = col
        _isDQMode = False
        _flashVisible = True
        _isEffectActive = True ' ★エフェクト有効化
        tmrEffectFlash.Start()
        ' Each call starts its own 5 second cleanup, which a later effect makes do nothing.
        _effectCount += 1
        EffectCleanupAsync()
    End Sub

    ''' <summary>
    ''' Switches paint into DQ mode, which replaces everything else on the canvas with the blinking
    ''' message until UnlockDisplay. Incrementing _effectCount makes any pending best-effect cleanup
    ''' return without clearing, and no cleanup is started here.
    ''' </summary>
    Public Sub ShowDQEffect(col As Color, Optional msg As String = "ミスコース")
        ' 1. フラグと内容の設定
        _isDQMode = True
        _effectText = msg
        _effectColor = col
        _effectCount += 1

        ' DQ表示時に背景を黒に戻す
        Me.BackColor = Color.Black

        ' 2. 点滅タイマーを開始
        tmrEffectFlash.Start()

        picCanvas.Invalidate()
    End Sub

    ''' <summary>
    ''' Everything is redrawn from the fields on each paint; the three main branches exclude each
    ''' other, and DQ returns early.
    ''' </summary>
    Private Sub picCanvas_Paint(sender As Object, e As PaintEventArgs) Handles picCanvas.Paint
        Dim isEn As Boolean = Not CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit

        Dim displayFont As Font = If(CustomFontForDisplay, _timeFont)

        ' --- Case 1: 計測中（Stop-only表示） ---
        If _isMeasuringMode AndAlso _showOnStopOnly Then
            Using br As New SolidBrush(Color.Yellow)
                Dim gsState = g.Save()
                Dim txt As String = If(isEn, "Measuring", "計測中")
                Dim sz = g.MeasureString(txt, _effectFont)
                ' Scale makes the measured label width 70% of the canvas width: a 700 px canvas
                ' and a 200 px label give 2.45, with height stretched a further 1.1 times. The
                ' origin moves to the canvas centre so the centred StringFormat centres the label
                ' there.
                Dim scale = picCanvas.Width * 0.7F / sz.Width
                g.TranslateTransform(picCanvas.Width / 2, picCanvas.Height / 2)
                g.ScaleTransform(scale, scale * 1.1F)
                Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                If _flashVisible Then g.DrawString(txt, _effectFont, br, New PointF(0, 0), sf)
                g.Restore(gsState)
            End Using

            ' --- Case 2: DQ ・ミスコース表示（エフェクトは中央大） ---
        ElseIf _isDQMode Then
            Using brush As New SolidBrush(_effectColor)
                Dim gsState = g.Save()
                ' An empty message falls back to the built-in label.
                Dim txt As String = If(String.IsNullOrEmpty(_effectText), "失格", _effectText)
                Dim sz = g.MeasureString(txt, _effectFont)
                ' The message is scaled to the full canvas width and stretched 1.2 times
                ' vertically, so longer messages get smaller glyphs.
                Dim scale = picCanvas.Width * 1.0F / sz.Width
                g.TranslateTransform(picCanvas.Width / 2, picCanvas.Height / 2)
                g.ScaleTransform(scale, scale * 1.2F)
                Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                If _flashVisible Then
                    g.DrawString(txt, _effectFont, brush, New PointF(0, 0), sf)
                End If

                g.Restore(gsState)
            End Using
            ' Returning here skips the effect phrase, split band and penalty icons while DQ is
            ' shown.
            Exit Sub

        Else
            ' --- Case 3, 4, 5... 通常表示（FreezeまたはFinish） ---

            ' 1. 表示するテキストを決定
            Dim textToDraw As String
            ' The frozen text comes from ShowSplitEffect and is released by tmrSplitHide.
            If _isTimeFrozen Then
                textToDraw = _frozenTimeText
            Else
                textToDraw = _timeText
            End If

            ' 2. テキスト色の設定（通常は白）
            Dim baseTextColor As Color = Color.White

            ' 3. テキストの描画
            Using textBrush As New SolidBrush(baseTextColor)

                ' A. 通常のテキスト描画
                Dim gsState = g.Save()

                ' 1. 基準文字列でサイズを測定
                Dim sz As SizeF = g.MeasureString("1:88.888", displayFont)

                ' 2. 横幅係数 と 縦幅係数
                Dim scaleWidth As Single = (picCanvas.Width * 1.2F) / sz.Width
                ' The scale comes from a fixed reference string rather than the text itself, so
                ' the digits keep one size whatever the time shows; the reference is made 1.2
                ' times the canvas width, then stretched 1.45 times taller.
                Dim scaleHeight As Single = scaleWidth * 1.45F

                ' 3. 座標設定: 完全な右寄せに戻し、上端(Y=20f)に固定
                Dim rightmostX As Single = picCanvas.Width * 1.045F
                Dim desiredTopY As Single = 20F

                ' With Far alignment the origin is the text's right end, placed at 1.045 times the
                ' canvas width, and Near alignment puts its top 20 px down.
                g.TranslateTransform(rightmostX, desiredTopY)

                g.ScaleTransform(scaleWidth, scaleHeight)

                Dim sfTime As New StringFormat() With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Near}

                g.DrawString(textToDraw, _timeFont, textBrush, New PointF(0, 0), sfTime)
                g.Restore(gsState)
            End Using
        End If

        ' --- 効果フレーズ（下部）
        If _isEffectActive AndAlso Not String.IsNullOrEmpty(_effectText) AndAlso _flashVisible Then
            Using brush As New SolidBrush(_effectColor)
                Dim gsState = g.Save()

                ' Twenty wide capitals act as a yardstick: every phrase is scaled as if it were
                ' that long, so all phrases get the same glyph size and short ones stay centred
                ' rather than stretched.
                Dim proxyText As String = "XXXXXXXXXXXXXXXXXXXX"
                Dim proxySize As SizeF = g.MeasureString(proxyText, _effectFont)

                ' A 600 px canvas and a 300 px proxy give scaleX 1.87; the vertical scale is 1.1
                ' times that.
                Dim scaleX As Single = (picCanvas.Width - 40) / proxySize.Width

                ' エフェクト文字が長い場合でも常に下端に表示されるよう、ワークスペース全高から各文字の高さを引く
                Dim bottomY As Single = picCanvas.Height - (proxySize.Height * scaleX * 1.1F) - 20 ' 下端に20f余白

                g.TranslateTransform(picCanvas.Width / 2, bottomY)
                g.ScaleTransform(scaleX, scaleX * 1.1F)

                Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Near}
                g.DrawString(_effectText, _effectFont, brush, New PointF(0, 0), sf)
                g.Restore(gsState)
            End Using
        End If

        ' --- スプリット帯表示 ---
        If _isSplitVisible Then

            ' The band spans the full width, centred at three quarters of the height, with bold
            ' text a tenth of the width in size; an 800 by 450 canvas gives an 80 size font and a
            ' band centred at y 337.5, 1.2 times the measured text height tall.
            Dim w As Single = picCanvas.Width
            Dim h As Single = picCanvas.Height

            ' 2. フォントサイズの決定（幅の0.1倍）
            Dim fontSize As Single = w * 0.1F

            ' 3. フォントの選択と色設定
            ' SPLIT を含む場合はエフェクトフォント、それ以外なら既存のタイムフォント
            Dim displayFontFamily As FontFamily = If(_splitDiffText.Contains("SPLIT"), _effectFont.FontFamily, _timeFont.FontFamily)
            ' テキスト色は白に固定
            Dim textColor As Color = Color.White
            ' 帯の背景色は既存ロジック（差分の符号で決定）
            Dim backColor As Color = If(_splitDiffText.Contains("SPLIT"), Color.Black, _splitBackColor)

            ' A new font is made on each paint because its size follows the canvas width; text
            ' containing SPLIT uses the effect font's family on black, any other text the time
            ' font's family on the sign colour.
            Using font As New Font(displayFontFamily, fontSize, FontStyle.Bold)
                Using brush As New SolidBrush(textColor)

                    ' ★色を明示的に定義
                    Using backColorBrush As New SolidBrush(backColor)

                        Dim gsState = g.Save()
                        Dim textToDraw = _splitDiffText

                        ' 4. 帯は全幅＆中央配置
                        Dim maskPaintX As Single = w / 2
                        Dim maskWidth As Single = w * 1.0F

                        ' 5. 中央垂直位置の決定
                        Dim centerY As Single = h * 0.75F

                        ' 6. 帯の高さを計算（テキストの高さの1.2倍）
                        Dim sz As SizeF = g.MeasureString(_splitDiffText, font)
                        Dim textHeight As Single = sz.Height
                        Dim rectHeight As Single = textHeight * 1.2F

                        ' 7. 帯の座標（centerY を中心に配置）
                        Dim maskPaintY As Single = centerY - (rectHeight / 2)
                        Dim rect As New RectangleF(maskPaintX - (maskWidth / 2), maskPaintY, maskWidth, rectHeight)

                        ' 8. 帯を描画
                        g.FillRectangle(backColorBrush, rect)

                        ' 9. テキストを中央揃えで描画（Alignment=Center, LineAlignment=Center）
                        Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

                        ' rect の中心に描画
                        g.DrawString(_splitDiffText, font, brush, rect, sf)

                        g.Restore(gsState)
                    End Using ' 終了: Using backColorBrush
                End Using ' 終了: Using brush
            End Using ' 終了: Using font
        End If
        ' --- 下部アイコン ---
        Dim squareSize As Integer = CInt(picCanvas.Height * 0.2F)
        ' Icons are squares one fifth of the canvas height, spaced by a fifth of their size and
        ' placed 1.2 sizes above the bottom; a 300 px tall canvas gives 60 px icons, 12 px gaps
        ' and a top at y 228.
        Dim iconMargin As Integer = CInt(squareSize * 0.2F)
        Dim baseX As Integer = CInt(picCanvas.Width / 2)
        Dim baseY As Integer = picCanvas.Height - CInt(squareSize * 1.2F) ' ちょっと上に

        ' Touch アイコン
        For i As Integer = 0 To _p1Count - 1
            If _iconTouch IsNot Nothing Then
                Dim scale As Single = If(i < _p1Scales.Count, _p1Scales(i), 1.0F)
                Dim size As Integer = CInt(squareSize * scale)
                ' Touch icons run leftwards from the centre: with 60 px icons, i = 0 starts at
                ' baseX - 72 and i = 1 at baseX - 144.
                Dim x As Integer = baseX - (squareSize + iconMargin) * (i + 1)
                ' An enlarged icon shifts up and left by half its growth so it expands around its
                ' resting square; scale 1.2 gives size 72 and offset 6.
                Dim offset As Integer = (size - squareSize) \ 2
                g.DrawImage(_iconTouch, x - offset, baseY - offset, size, size)
            End If
        Next

        ' Fall アイコン
        For i As Integer = 0 To _p2Count - 1
            If _iconFall IsNot Nothing Then
                Dim scale As Single = If(i < _p2Scales.Count, _p2Scales(i), 1.0F)
                Dim size As Integer = CInt(squareSize * scale)
                ' Fall icons run rightwards, starting one gap right of the centre: baseX + 12,
                ' then baseX + 84 for 60 px icons.
                Dim x As Integer = baseX + iconMargin + i * (squareSize + iconMargin)
                Dim offset As Integer = (size - squareSize) \ 2
                g.DrawImage(_iconFall, x - offset, baseY - offset, size, size)
            End If
        Next


    End Sub


    ''' <summary>
    ''' Disposes the previous effect font before replacing it, so any other holder of that Font
    ''' object must not draw with it afterwards.
    ''' </summary>
    Public Sub UpdateEffectFont(fontName As String, fontSize As Single, fontStyle As FontStyle)
        If _effectFont IsNot Nothing Then _effectFont.Dispose()
        _effectFont = New Font(fontName, fontSize, fontStyle)
        picCanvas.Invalidate()
    End Sub

    ' 計測中（測定中）モードを設定するSub
    Public Sub SetMeasuringMode(isMeasuring As Boolean)
        ' The measuring label only appears when SetShowOnStopOnly(True) is also in effect.
        _isMeasuringMode = isMeasuring

        ' 計測中になったときだけ点滅タイマーを開始
        If _isMeasuringMode Then
            ' Stopping before restarting and forcing the label visible makes each entry into
            ' measuring mode begin with the label shown and a full 300 ms phase.
            tmrEffectFlash.Stop()
            tmrEffectFlash.Interval = 300 ' 例：0.3秒間隔で点滅
            _flashVisible = True
            tmrEffectFlash.Start()
        Else
            _isMeasuringMode = False
        End If

        picCanvas.Invalidate()
    End Sub
    ''' <summary>
    ''' Refresh paints at once instead of queueing, so the blink keeps its pace; this one timer
    ''' drives the measuring label, DQ text and effect phrase.
    ''' </summary>
    Private Sub tmrEffectFlash_Tick(sender As Object, e As EventArgs) Handles tmrEffectFlash.Tick
        _flashVisible = Not _flashVisible
        picCanvas.Refresh()
    End Sub

    ''' <summary>
    ''' Canvas layout is proportional to its size, so each resize needs a full repaint.
    ''' </summary>
    Private Sub Form2_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        picCanvas.Invalidate()
    End Sub

    ''' <summary>
    ''' Handler for the designer-made menu item; it uses the same toggle as the constructor's menu
    ''' item.
    ''' </summary>
    Private Sub 最大化戻すToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 最大化戻すToolStripMenuItem.Click
        ' ウィンドウのフルスクリーン切り替え

        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub

    Private Sub ウィンドウを閉じるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ウィンドウを閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub
    Private Const WM_SIZING As Integer = 532
    Private Const WM_NCHITTEST As Integer = 132
    Private Const WM_NCLBUTTONDOWN As Integer = 161
    Private Const HT_CAPTION As Integer = 2
    ' 一覧（ドロップダウン）なしのシンプルなコンテキストメニュー
    Private Sub picCanvas_MouseDown(sender As Object, e As MouseEventArgs) Handles picCanvas.MouseDown

        If e.Button = MouseButtons.Left Then
            ' 1. 左ボタンドラッグの場合：ウィンドウ移動を有効にする (Windows API呼び出し)

            ' ★Windows OSにマウスキャプチャを手放させる
            picCanvas.Capture = False

            ' ★移動命令を発行（これが移動の動力源）
            Dim msg As Message = Message.Create(Me.Handle, WM_NCLBUTTONDOWN, New IntPtr(HT_CAPTION), IntPtr.Zero)
            ' Handing WM_NCLBUTTONDOWN with HT_CAPTION to the default window procedure makes
            ' Windows start its move loop as if the title bar were pressed; the canvas's mouse
            ' capture is released first so the system can track the mouse.
            Me.DefWndProc(msg)

            ' 2. 右ボタンクリックの場合：閉じるメニューを表示
        ElseIf e.Button = MouseButtons.Right Then

            ' ContextMenuStrip1 を現在のマウス位置に表示
            ContextMenuStrip1.Show(picCanvas, e.Location)

        End If
    End Sub

    ''' <summary>
    ''' Answers two messages itself and passes every other message, and any hit test it does not
    ''' claim, to the base class.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' ウィンドウ枠のサイズ変更の WM_NCHITTEST メッセージを捕捉
        ' 枠以外の領域はキャプション (2) として扱い、ドラッグ移動を可能にする
        If m.Msg = WM_NCHITTEST Then
            ' LParam packs the cursor's screen position, X in the low 16 bits and Y in the high 16
            ' bits, each signed; Point(Int32) keeps their signs. It is converted to client
            ' coordinates so it can be compared with ClientSize.
            Dim pos As Point = Me.PointToClient(New Point(CInt(m.LParam.ToInt64() << 32 >> 32)))
            ' Points within 15 client pixels of an edge become the matching resize edge or corner,
            ' with corners checked first; on a 400 by 225 client area, (5, 220) is bottom-left and
            ' (200, 5) is top.
            Dim border As Integer = 15
            Dim hit As HitTest

            If pos.X <= border Then
                If pos.Y <= border Then
                    hit = HitTest.HTTOPLEFT
                ElseIf pos.Y >= Me.ClientSize.Height - border Then
                    hit = HitTest.HTBOTTOMLEFT
                Else
                    hit = HitTest.HTLEFT
                End If
            ElseIf pos.X >= Me.ClientSize.Width - border Then
                If pos.Y <= border Then
                    hit = HitTest.HTTOPRIGHT
                ElseIf pos.Y >= Me.ClientSize.Height - border Then
                    hit = HitTest.HTBOTTOMRIGHT
                Else
                    hit = HitTest.HTRIGHT
                End If
            Else
                If pos.Y <= border Then
                    hit = HitTest.HTTOP
                ElseIf pos.Y >= Me.ClientSize.Height - border Then
                    hit = HitTest.HTBOTTOM
                End If
            End If

            ' hit stays 0, the enum's default, in the interior, so only border points return a
            ' resize code here.
            If hit > 0 Then
                m.Result = New IntPtr(hit)
                Return
            End If

            ' カーソルを矢印にし、ドラッグ移動を許可する
            If Control.MouseButtons <> MouseButtons.Right Then
                ' Interior points report the caption unless the right button is down, so a left
                ' drag moves the borderless window while a right click falls through to the base
                ' handling.
                m.Result = New IntPtr(HT_CAPTION)
                Return
            End If
        End If

        ' アスペクト比を維持するロジック (WM_SIZING)
        If m.Msg = WM_SIZING Then
            ' LParam points at the proposed outer window rectangle; writing it back changes the
            ' size Windows applies.
            Dim rc As RECT = DirectCast(System.Runtime.InteropServices.Marshal.PtrToStructure(m.LParam, GetType(RECT)), RECT)

            Dim width As Integer = rc.Right - rc.Left

            ' TargetAspectRatio が未設定の場合の初期化
            If TargetAspectRatio = 0 Then Me.TargetAspectRatio = Me.Width / Me.Height

            ' Width is kept and the bottom edge is moved to match the ratio: width 800 with ratio
            ' 1.777... gives height 450.
            Dim newHeight As Integer = CInt(width / TargetAspectRatio)

            rc.Bottom = rc.Top + newHeight

            System.Runtime.InteropServices.Marshal.StructureToPtr(rc, m.LParam, True)

            ' 処理済みとして返す
            m.Result = New IntPtr(1)
            ' Reporting TRUE and skipping the base call makes Windows use the edited rectangle.
            Return
        End If

        ' その他のメッセージは基本クラスの処理に渡す
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Zero means not yet set; WM_SIZING then derives it from the current size.
    ''' </summary>
    Private TargetAspectRatio As Double = 0
    ''' <summary>
    ''' Shows the difference in a band for three seconds and freezes the time at the split. Only a
    ''' leading minus picks the colour: -0.120 gives red, while +0.050 or 0.050 gives blue, so
    ''' diffColor is not used. Restarting the timer means a new split within three seconds resets
    ''' the countdown.
    ''' </summary>
    Public Sub ShowSplitEffect(time As String, diff As String, diffColor As Color)
        ' Form1から渡された色を直接使わず、符号で決定する
        Dim isNegative As Boolean = diff.StartsWith("-")

        ' 負なら赤、正なら青とする
        _splitBackColor = If(isNegative, Color.Red, Color.Blue)

        _splitTimeText = time
        _splitDiffText = diff

        ' 描画状態をフラグで制御
        _isTimeFrozen = True
        _frozenTimeText = time ' 現在時刻を凍結
        _isSplitVisible = True ' 帯表示を開始
        tmrSplitHide.Stop()
        tmrSplitHide.Start()
        picCanvas.Invalidate()
    End Sub
    Private Sub tmrSplitHide_Tick(sender As Object, e As EventArgs) Handles tmrSplitHide.Tick
        ' 3秒経過後、表示と凍結を解除
        _isSplitVisible = False
        _isTimeFrozen = False
        tmrSplitHide.Stop()

        picCanvas.Invalidate()
    End Sub

    ''' <summary>
    ''' Captures the counter at the call, waits five seconds without blocking, and clears the effect
    ''' only if no best or DQ effect has been shown since. Best effects at 0 s and 2 s raise the
    ''' count to 1 and 2; the first cleanup sees 1 and 2 differ and returns, and the second clears
    ''' at 7 s.
    ''' </summary>
    Private Async Sub EffectCleanupAsync()
        Dim effect As Integer = _effectCount
        Await Task.Delay(5000) ' 5秒間表示を保持
        If effect <> _effectCount Then Return

        ' フラグのリセット
        tmrEffectFlash.Stop()
        _isEffectActive = False
        _effectText = ""
        _flashVisible = False

        ' UIスレッドへの転送と描画
        If picCanvas.InvokeRequired Then
            ' An await begun on the UI thread resumes there through the WinForms synchronization
            ' context, so the direct branch is the usual path.
            picCanvas.Invoke(Sub() picCanvas.Invalidate())
        Else
            picCanvas.Invalidate() ' 既にUIスレッドであれば直接実行
        End If
    End Sub

    ''' <summary>
    ''' Each value matches the Windows hit-test code of the same name, which WndProc returns to
    ''' start a resize from that edge or corner.
    ''' </summary>
    Private Enum HitTest As Integer
        HTLEFT = 10
        HTRIGHT = 11
        HTTOP = 12
        HTTOPLEFT = 13
        HTTOPRIGHT = 14
        HTBOTTOM = 15
        HTBOTTOMLEFT = 16
        HTBOTTOMRIGHT = 17
    End Enum

    ''' <summary>
    ''' Laid out field by field like the Win32 RECT, so Marshal can copy it to and from the
    ''' WM_SIZING pointer.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
End Class
