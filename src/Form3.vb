' Runs a borderless, always-on-top signal window that can be dragged, and resized from its edges,
' and that shows three red lamps, a large lime circle, a course image or a fitted text message.
' The lamp and text methods may be called from any thread, because each one re-invokes itself on
' the UI thread before it touches controls. What is seen depends on which stacked controls are
' visible: the full-window background picture box sits in front of everything, and each signal
' method hides or restores it. Two flags tell the message paint handler whether to draw READY? or
' the false-start phrase. A cancellation source lets a reset or a new go signal end a pending go
' display.
Imports System.Drawing.Imaging
Imports System.Threading

Public Class Form3
    ''' <summary>
    ''' ReleaseCapture and SendMessage are used together in Control_MouseDown so that a left press
    ''' anywhere on the form starts a native window move.
    ''' </summary>
    Private Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Private Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HT_CAPTION As Integer = &H2
    Private Const WM_NCHITTEST As Integer = &H84
    ''' <summary>
    ''' English is chosen unless the UI culture name starts with "ja".
    ''' </summary>
    Private isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

    ''' <summary>
    ''' Values Windows expects as WM_NCHITTEST results, so the borderless form gets resize handles
    ''' on its edges and corners.
    ''' </summary>
    Private Enum HitTest
        HTLEFT = 10
        HTRIGHT = 11
        HTTOP = 12
        HTTOPLEFT = 13
        HTTOPRIGHT = 14
        HTBOTTOM = 15
        HTBOTTOMLEFT = 16
        HTBOTTOMRIGHT = 17
    End Enum

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_NCHITTEST Then
            ' LParam carries the cursor's screen position, x in the low 16 bits and y in the high
            ' bits, each signed, so it is converted to client coordinates before testing against
            ' the edges.
            Dim clientPoint As Point = Me.PointToClient(New Point(CInt(m.LParam.ToInt64() << 32 >> 32)))
            ' The resize band is 15 px wide. For example, in a 300x200 client area the point (10,
            ' 190) has X <= 15 and Y >= 185, so it returns HTBOTTOMLEFT.
            Dim hitThreshold As Integer = 15
            If clientPoint.X <= hitThreshold Then
                If clientPoint.Y <= hitThreshold Then
                    m.Result = New IntPtr(HitTest.HTTOPLEFT)
                ElseIf clientPoint.Y >= Me.ClientSize.Height - hitThreshold Then
                    m.Result = New IntPtr(HitTest.HTBOTTOMLEFT)
                Else
                    m.Result = New IntPtr(HitTest.HTLEFT)
                End If
                Return
            ElseIf clientPoint.X >= Me.ClientSize.Width - hitThreshold Then
                If clientPoint.Y <= hitThreshold Then
                    m.Result = New IntPtr(HitTest.HTTOPRIGHT)
                ElseIf clientPoint.Y >= Me.ClientSize.Height - hitThreshold Then
                    m.Result = New IntPtr(HitTest.HTBOTTOMRIGHT)
                Else
                    m.Result = New IntPtr(HitTest.HTRIGHT)
                End If
                Return
            Else
                ' A point in neither side band and neither top nor bottom band falls through to
                ' the default handling below.
                If clientPoint.Y <= hitThreshold Then
                    m.Result = New IntPtr(HitTest.HTTOP)
                    Return
                ElseIf clientPoint.Y >= Me.ClientSize.Height - hitThreshold Then
                    m.Result = New IntPtr(HitTest.HTBOTTOM)
                    Return
                End If
            End If
        End If
        ' Other messages, and hit tests away from the edges, get default handling.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' At most one of these flags is true after any setter call, and the paint handler draws
    ''' nothing while both are false.
    ''' </summary>
    Private _isReadyVisible As Boolean = False
    Private _isFoulVisible As Boolean = False
    ''' <summary>Counts the false-start texts shown, so each auto-hide ends only its own.</summary>
    Private _foulShownCount As Integer = 0

    ''' <summary>
    ''' Lamps 0 to 2 are placed left to right, and SetRed uses the same indexes.
    ''' </summary>
    Private pnlReds As Panel() = New Panel() {New Panel(), New Panel(), New Panel()}
    Private pnlBlue As New Panel()
    ''' <summary>
    ''' picMessage and picBackground both fill the window, and their visibility decides whether the
    ''' lamps beneath are seen.
    ''' </summary>
    Private WithEvents picMessage As New PictureBox()
    Private WithEvents picBackground As New PictureBox()
    Private ctxMenu As New ContextMenuStrip()

    Public Sub New()
        ' The menu labels below are chosen with this local culture test.
        Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        InitializeComponent()
        'ウィンドウ外枠なし、常に手前
        Me.FormBorderStyle = FormBorderStyle.None
        Me.BackColor = Color.Black
        Me.TopMost = True
        Me.MinimumSize = New Size(150, 80)

        'パネルの初期設定
        For i As Integer = 0 To pnlReds.Length - 1
            pnlReds(i) = New Panel()
            pnlReds(i).BackColor = Color.FromArgb(40, 0, 0)
            Me.Controls.Add(pnlReds(i))
            ' The lamps cover parts of the form, so they forward mouse presses to the same drag
            ' and context-menu handler as the form.
            AddHandler pnlReds(i).MouseDown, AddressOf Control_MouseDown
        Next
        pnlBlue.BackColor = Color.Lime
        pnlBlue.Visible = False
        Me.Controls.Add(pnlBlue)
        picMessage.Dock = DockStyle.Fill
        picMessage.BackColor = Color.Transparent
        ' Disabled picture boxes pass no clicks to their own handlers.
        picMessage.Enabled = False
        Me.Controls.Add(picMessage)
        picBackground.Dock = DockStyle.Fill
        picBackground.SizeMode = PictureBoxSizeMode.StretchImage
        picBackground.BackColor = Color.Black
        picBackground.Enabled = False
        Me.Controls.Add(picBackground)
        '最大化のコンテキストメニュー
        Dim miMaximize As New ToolStripMenuItem(If(isEn, "Maximize", "最大化"), Nothing, Sub() ToggleMaximize())
        Dim miClose As New ToolStripMenuItem(If(isEn, "Close", "閉じる"), Nothing, Sub() Me.Close())
        ctxMenu.Items.AddRange({miMaximize, New ToolStripSeparator(), miClose})
        Me.ContextMenuStrip = ctxMenu
        'ウィンドウ設定
        Me.Text = "シグナルウィンドウ"
        ' The first layout runs here, and Form3_Resize repeats it on every resize.
        UpdateSignalLayout()
    End Sub
    Private Sub Form3_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'フォームが閉じられたら、ボタンの状態を更新
        If TypeOf Me.Owner Is Form1 Then
            DirectCast(Me.Owner, Form1).UpdateButtonStates()
        End If
    End Sub
    Private Sub Control_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            ' Windows then treats the press as one on a title bar, so the window moves with the
            ' mouse until the button is released.
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HT_CAPTION, 0)
        ElseIf e.Button = MouseButtons.Right Then
            ctxMenu.Show(Cursor.Position)
        End If
    End Sub
    Private Sub ToggleMaximize()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub
    ''' <summary>
    ''' Recomputes lamp and circle geometry from the current client size; the rounded regions depend
    ''' on the panel sizes, so they are rebuilt each time.
    ''' </summary>
    Private Sub UpdateSignalLayout()
        Dim w = Me.ClientSize.Width
        Dim h = Me.ClientSize.Height

        'ランプの大きさ
        Dim lampSize = CInt(w * 0.23)

        ' Redパネル: 横並び + 上部に配置
        For i = 0 To 2
            pnlReds(i).Size = New Size(lampSize, lampSize)
            pnlReds(i).Location = New Point(CInt(w / 4 * (i + 1) - lampSize / 2), CInt(h * 0.1))
            SetRoundRegion(pnlReds(i))
        Next
        '円を生成
        '縦横短い方を採用
        Dim circleSize = If(w < h, CInt(w * 0.95), CInt(h * 0.95))
        pnlBlue.Size = New Size(circleSize, circleSize)
        pnlBlue.Location = New Point(CInt((w - circleSize) / 2), CInt((h - circleSize) / 2))
        SetRoundRegion(pnlBlue)
        For Each p In pnlReds
            p.SendToBack()
        Next

        pnlBlue.BringToFront()

        picMessage.BringToFront()
        ' picBackground is brought to the very front last, so while it is visible it hides lamps,
        ' circle and message alike.
        picBackground.BringToFront()
    End Sub
    Private Sub SetRoundRegion(p As Panel)
        Using gp As New Drawing2D.GraphicsPath()
            ' The region is built from the panel's current size, so it must be redone after every
            ' size change.
            gp.AddEllipse(0, 0, p.Width, p.Height)
            p.Region = New Region(gp)
        End Using
    End Sub

    Private ctsSignal As CancellationTokenSource
    Public Sub ResetSignals()
        ' A pending GoSignal delay is cancelled first, even before marshalling, so its own reset
        ' is skipped.
        ctsSignal?.Cancel()
        If Me.InvokeRequired Then
            Me.Invoke(Sub() Me.ResetSignals()) : Return
        End If
        _isReadyVisible = False
        _isFoulVisible = False
        picBackground.Visible = True
        picMessage.Visible = False
        For Each p In pnlReds
            p.BackColor = Color.FromArgb(40, 0, 0)
            p.Visible = True
        Next
        pnlBlue.Visible = False
        UpdateSignalLayout()
    End Sub
    Public Sub ShowReadyText(show As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() Me.ShowReadyText(show)) : Return
        End If
        ' Clearing the foul flag makes the paint handler draw READY? instead of the false-start
        ' phrase.
        _isReadyVisible = show : _isFoulVisible = False
        If show Then
            picBackground.Visible = False
            picMessage.Visible = True
            picMessage.Invalidate()
        Else
            picMessage.Visible = False
        End If
    End Sub
    Public Sub SetRed(index As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() SetRed(index)) : Return
        End If
        picBackground.Visible = False
        ' An index outside 0 to 2 lights no lamp but still hides the background image.
        If index >= 0 AndAlso index <= 2 Then
            pnlReds(index).Visible = True
            pnlReds(index).BackColor = Color.Red
            pnlReds(index).BringToFront()
        End If
        picMessage.BringToFront()
    End Sub
    Private Sub picMessage_Paint(sender As Object, e As PaintEventArgs) Handles picMessage.Paint
        If Not (_isReadyVisible OrElse _isFoulVisible) Then Return

        Dim g = e.Graphics
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Dim ownerForm1 = TryCast(Me.Owner, Form1)
        Dim showText = ""
        Dim textBrush As Brush = Brushes.Yellow
        Dim fontName As String = "Arial Black"
        Dim impactFontStyle As Drawing.FontStyle = FontStyle.Bold
        ' The font starts at 20% of the client width and shrinks in 2 px steps until the text is
        ' under 95% of the width and 80% of the height, or until it reaches 10 px. A 500 px wide
        ' window starts at 100 px.
        Dim currentFontSize As Single = Me.ClientSize.Width * 0.2F
        Dim minFontSize As Single = 10

        If _isFoulVisible Then
            ' Without an owner config, the false-start text uses the default phrase in red.
            If ownerForm1 IsNot Nothing AndAlso ownerForm1.currentConfig IsNot Nothing Then
                Dim c As AppConfig = ownerForm1.currentConfig
                showText = If(String.IsNullOrWhiteSpace(c.FlyingPhrase), "フライング", c.FlyingPhrase)
                ' When UseBestSettingForDQ is set, the false-start text takes the effect font and
                ' colour instead of the flying ones.
                Dim fontColor As Color = If(c.UseBestSettingForDQ, Color.FromArgb(c.EffectFontColor), Color.FromArgb(c.FlyingFontColor))
                fontName = If(c.UseBestSettingForDQ, c.EffectFontName, c.FlyingFontName)
                impactFontStyle = If(c.UseBestSettingForDQ, c.EffectFontStyle, c.FlyingFontStyle)
                textBrush = New Drawing.SolidBrush(fontColor)
            Else
                showText = "フライング"
                textBrush = Brushes.Red
            End If
        Else
            showText = "READY?"
            textBrush = Brushes.Yellow
        End If

        Try
            While True
                Using testFont As New Font(fontName, currentFontSize, impactFontStyle, GraphicsUnit.Pixel)
                    Dim textSize As SizeF = g.MeasureString(showText, testFont)
                    Dim fontFittingCriteria As Boolean = textSize.Width < Me.ClientSize.Width * 0.95F AndAlso textSize.Height < Me.ClientSize.Height * 0.8F
                    If fontFittingCriteria OrElse currentFontSize <= minFontSize Then Exit While
                End Using
                currentFontSize -= 2
            End While
            Using selectedFont As New Font(fontName, currentFontSize, impactFontStyle, GraphicsUnit.Pixel)
                Dim textRect As New RectangleF(0, 0, Me.ClientSize.Width, Me.ClientSize.Height)
                Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                g.DrawString(showText, selectedFont, textBrush, textRect, sf)
                sf.Dispose()
            End Using
        Catch
            Using fallbackFont As New Font("Sans Serif", 20, FontStyle.Bold, GraphicsUnit.Pixel)
                g.DrawString(showText, fallbackFont, textBrush, 10, 10)
            End Using
        Finally
            ' Only a brush created in the false-start branch is disposed. The shared Brushes.Red
            ' and Brushes.Yellow are excluded by the flag and reference checks.
            If _isFoulVisible AndAlso TypeOf textBrush Is Drawing.SolidBrush AndAlso textBrush IsNot Brushes.Red Then
                textBrush.Dispose()
            End If
        End Try
    End Sub
    Public Sub SetCourseImage(path As String, invert As Boolean)
        ' The previous image is disposed before any loading, so a missing file or a failed load
        ' leaves the background empty.
        picBackground.Image?.Dispose()
        Try
            If System.IO.File.Exists(path) Then
                Dim bmp As Bitmap

                ' ファイルを排他せず読み込み
                Using fs As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read), img = Drawing.Image.FromStream(fs)
                    ' Copying into a new Bitmap lets the stream close while the image stays
                    ' usable, so the file is not held open.
                    bmp = New Bitmap(img)
                End Using

                If invert Then
                    Using g = Graphics.FromImage(bmp)
                        ' The matrix maps each colour channel c to 1 - c and keeps alpha. For
                        ' example, a red value of 200 becomes 55.
                        Dim cm As New ColorMatrix(New Single()() {
                        New Single() {-1, 0, 0, 0, 0},
                        New Single() {0, -1, 0, 0, 0},
                        New Single() {0, 0, -1, 0, 0},
                        New Single() {0, 0, 0, 1, 0},
                        New Single() {1, 1, 1, 0, 1}})
                        Dim ia As New ImageAttributes()
                        ia.SetColorMatrix(cm)
                        g.DrawImage(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, ia)
                    End Using
                End If

                picBackground.Image = bmp
            Else
                picBackground.Image = Nothing
            End If
        Catch
            picBackground.Image = Nothing
        End Try
    End Sub
    Private Sub Form3_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Both the lamp geometry and the fitted font size depend on the client size, so both are
        ' redone here.
        UpdateSignalLayout()
        picMessage.Invalidate()
    End Sub

    Public Async Sub ShowFoulText(show As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() Me.ShowFoulText(show))
            Return
        End If

        _isFoulVisible = show
        _isReadyVisible = False

        If show Then
            _foulShownCount += 1
            ' The count at this call is kept, so the check after the delay can tell whether a
            ' later false start has replaced this one.
            Dim shown As Integer = _foulShownCount
            picBackground.Visible = False
            picMessage.Visible = True
            picMessage.BringToFront()

            ' A false start hides every lamp and the circle, so only the text shows.
            For Each p In pnlReds
                p.Visible = False
            Next
            pnlBlue.Visible = False

            picMessage.Invalidate()

            ' The 10-second auto-hide only acts if this false-start text is still showing, so an
            ' earlier hide, READY, reset or a later false start makes it do nothing.
            Await Task.Delay(10000)
            If _isFoulVisible AndAlso shown = _foulShownCount Then
                _isFoulVisible = False
                picBackground.Visible = True
                picMessage.Visible = False
                picMessage.Invalidate()
            End If
        Else
            ' Hiding the text restores the course image over the lamps.
            picBackground.Visible = True
            picMessage.Visible = False
        End If
    End Sub
    Public Async Sub GoSignal(displayTimeSec As Decimal)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() GoSignal(displayTimeSec))
            Return
        End If
        ctsSignal?.Cancel()
        ' Each call owns its own source. Cancelling the previous one stops an earlier go display
        ' from resetting this one early.
        Dim cts As New CancellationTokenSource()
        ctsSignal = cts
        Dim token = ctsSignal.Token
        Try
            picBackground.Visible = False
            picMessage.Visible = False
            pnlBlue.Visible = True
            For Each p In pnlReds
                p.Visible = False
            Next

            ' The delay is displayTimeSec times 1000 ms, so 2.5 gives 2500 ms. Cancellation throws
            ' into the empty Catch, which skips the reset.
            Await Task.Delay(Convert.ToInt32(displayTimeSec * 1000), token)
            ' The form may have been closed during the delay, and then no reset is done.
            If Not Me.IsDisposed Then
                Me.ResetSignals()
            End If
        Catch
        Finally
            ' A later call may have put its own source here meanwhile; that one stays.
            cts.Dispose()
            If ctsSignal Is cts Then ctsSignal = Nothing
        End Try
    End Sub

End Class
