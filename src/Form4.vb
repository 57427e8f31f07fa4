' Settings dialog that reads its owner Form1's currentConfig into the controls on load and writes
' them back when a save button is pressed. Load restores the switches, speech options, phrase
' previews, key bindings (kept as Keys values in each box's Tag), the course map and the chime
' options. It then clears _isLoading so that change handlers react only to the user. The course
' map is kept as an unaltered original plus a plain or inverted preview, and each change is pushed
' to an open Form3. SaveAndClose copies every control into the config, saves it, has Form1 reapply
' it, and closes.
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Net.NetworkInformation
Imports System.Globalization

Public Class Form4
    ''' <summary>
    ''' True until Form4_Load has restored every control. While it is set, the image switch and
    ''' chime switch handlers exit early, so restoring their Checked state does not open a file
    ''' dialog or change enabling. It is also raised briefly when a cancelled image pick unticks
    ''' chkSelectImage.
    ''' </summary>
    Private _isLoading As Boolean = True

    ''' <summary>
    ''' コース図原本保持
    ''' </summary>
    Private originalImage As Image = Nothing
    ''' <summary>
    ''' This path is what SaveAndClose writes to config.CourseImagePath. It is cleared whenever the
    ''' saved or chosen picture fails to load, or the map switch is turned off, so only a picture
    ''' that loaded is stored. originalImage above holds the unaltered copy that every inverted or
    ''' plain preview is made from, so toggling invert back and forth always starts from the same
    ''' pixels.
    ''' </summary>
    Private _lastSelectedPath As String = "" ' 直近に選択された画像ファイルのパス
    ''' <summary>
    ''' True for any UI culture whose name does not start with "ja"; it picks English rather than
    ''' Japanese text.
    ''' </summary>
    Private isEn As Boolean = Not CultureInfo.CurrentUICulture.Name.StartsWith("ja")

    Public EffectFontName As String
    Public EffectFontSize As Single
    Public EffectFontStyle As FontStyle
    Public EffectFontColor As Integer

    Private _initialTabIndex As Integer = 0
    ''' <summary>
    ''' The tab to show first. The Hidden serialization attribute keeps the designer from writing it
    ''' into generated code, so it is set by the caller before the form loads. Form4_Load applies it
    ''' only when it is a valid tab index, so with three tabs a value of 5 or -1 leaves the tab that
    ''' was already selected.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property InitialTabIndex As Integer
        Get
            Return _initialTabIndex
        End Get
        Set(value As Integer)
            _initialTabIndex = value
        End Set
    End Property


    ''パネルドラッグ
    <DllImport("user32.dll")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function

    ''' <summary>
    ''' Together with ReleaseCapture, these Win32 calls let Panel1 move the window. Sending
    ''' WM_NCLBUTTONDOWN with HT_CAPTION tells Windows the left button went down on a title bar.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HT_CAPTION As Integer = &H2

    ''' <summary>
    ''' メイン画面／各ボタンに対応する関数呼び出し
    ''' </summary>
    Public Sub btnOpenForm2_Click(sender As Object, e As EventArgs) Handles btnOpenForm2.Click
        ' Each of these forwards the click unchanged to the handler of the same name on Form1, so
        ' the owner must be a Form1. With no owner, CType yields Nothing and the call throws.
        CType(Me.Owner, Form1).btnOpenForm2_Click(sender, e)
    End Sub
    Private Sub btnMaximizeForm2_Click(sender As Object, e As EventArgs) Handles btnMaximizeForm2.Click
        CType(Me.Owner, Form1).btnMaximizeForm2_Click(sender, e)
    End Sub
    Private Sub btnCloseForm2_Click(sender As Object, e As EventArgs) Handles btnCloseForm2.Click
        CType(Me.Owner, Form1).btnCloseForm2_Click(sender, e)
    End Sub


    Public Sub btnOpenForm3_Click(sender As Object, e As EventArgs) Handles btnOpenForm3.Click
        CType(Me.Owner, Form1).btnOpenForm3_Click(sender, e)
    End Sub
    Private Sub btnMaximizeForm3_Click(sender As Object, e As EventArgs) Handles btnMaximizeForm3.Click
        CType(Me.Owner, Form1).btnMaximizeForm3_Click(sender, e)
    End Sub
    Private Sub btnCloseForm3_Click(sender As Object, e As EventArgs) Handles btnCloseForm3.Click
        CType(Me.Owner, Form1).btnCloseForm3_Click(sender, e)
    End Sub


    ''' <summary>
    ''' This is a two-step pick: a FontDialog seeded with the saved best-time font, then a
    ''' ColorDialog seeded with its saved ARGB colour. The four Effect values are written straight
    ''' into the shared config, and the preview restyled, only when both dialogs are confirmed.
    ''' Cancelling either one leaves everything as it was.
    ''' </summary>
    Private Sub btnChangeEffectFont_Click(sender As Object, e As EventArgs) Handles btnChangeEffectFont.Click
        Dim f1 As Form1 = CType(Me.Owner, Form1)
        Using fd As New FontDialog()
            fd.ShowColor = False : fd.ShowEffects = False
            fd.Font = New Font(f1.currentConfig.EffectFontName, f1.currentConfig.EffectFontSize, f1.currentConfig.EffectFontStyle)
            If fd.ShowDialog() = DialogResult.OK Then
                Using cd As New ColorDialog()
                    cd.Color = Color.FromArgb(f1.currentConfig.EffectFontColor)
                    cd.AnyColor = True : cd.FullOpen = True
                    If cd.ShowDialog() = DialogResult.OK Then
                        With f1.currentConfig
                            .EffectFontName = fd.Font.FontFamily.Name
                            .EffectFontSize = fd.Font.Size
                            .EffectFontStyle = fd.Font.Style
                            .EffectFontColor = cd.Color.ToArgb()
                        End With
                        ' The preview always uses 12 points whatever size was picked, so only
                        ' face, style and colour show in the text box.
                        txtBestPhrase.Font = New Font(fd.Font.FontFamily, 12, fd.Font.Style, GraphicsUnit.Point)
                        txtBestPhrase.ForeColor = cd.Color
                    End If
                End Using
            End If
        End Using
        ' This runs after every outcome, cancels included, to put the button back into its resting
        ' look.
        ResetButtonStyle(CType(sender, Button))
    End Sub
    ''' <summary>
    ''' Same two-dialog flow as the best-time button, writing the four DQ values and restyling
    ''' txtDQPhrase instead.
    ''' </summary>
    Private Sub btnChangeDQFont_Click(sender As Object, e As EventArgs) Handles btnChangeDQFont.Click
        Dim f1 As Form1 = CType(Me.Owner, Form1)
        Using fd As New FontDialog()
            fd.ShowColor = False : fd.ShowEffects = False
            fd.Font = New Font(f1.currentConfig.DQFontName, f1.currentConfig.DQFontSize, f1.currentConfig.DQFontStyle)
            If fd.ShowDialog() = DialogResult.OK Then
                Using cd As New ColorDialog()
                    cd.Color = Color.FromArgb(f1.currentConfig.DQFontColor)
                    cd.AnyColor = True : cd.FullOpen = True
                    If cd.ShowDialog() = DialogResult.OK Then
                        With f1.currentConfig
                            .DQFontName = fd.Font.FontFamily.Name
                            .DQFontSize = fd.Font.Size
                            .DQFontStyle = fd.Font.Style
                            .DQFontColor = cd.Color.ToArgb()
                        End With
                        txtDQPhrase.Font = New Font(fd.Font.FontFamily, 12, fd.Font.Style, GraphicsUnit.Point)
                        txtDQPhrase.ForeColor = cd.Color
                    End If
                End Using
            End If
        End Using
        ResetButtonStyle(CType(sender, Button))
    End Sub
    ''' <summary>
    ''' Same flow again for the Flying values. This colour dialog also starts from the saved custom
    ''' colour palette, and the edited palette is written back to config.CustomColors on
    ''' confirmation.
    ''' </summary>
    Private Sub btnChangeFlyingFont_Click(sender As Object, e As EventArgs) Handles btnChangeFlyingFont.Click
        Dim f1 As Form1 = CType(Me.Owner, Form1)
        Using fd As New FontDialog()
            fd.ShowColor = False : fd.ShowEffects = False
            fd.Font = New Font(f1.currentConfig.FlyingFontName, f1.currentConfig.FlyingFontSize, f1.currentConfig.FlyingFontStyle)
            If fd.ShowDialog() = DialogResult.OK Then
                Using cd As New ColorDialog()

                    ' The palette is only assigned when one was saved, so the first use keeps the
                    ' dialog's default custom colours.
                    If f1.currentConfig.CustomColors IsNot Nothing Then
                        cd.CustomColors = f1.currentConfig.CustomColors
                    End If

                    cd.Color = Color.FromArgb(f1.currentConfig.FlyingFontColor)
                    cd.AnyColor = True : cd.FullOpen = True
                    If cd.ShowDialog() = DialogResult.OK Then
                        With f1.currentConfig
                            .FlyingFontName = fd.Font.FontFamily.Name
                            .FlyingFontSize = fd.Font.Size
                            .FlyingFontStyle = fd.Font.Style
                            .FlyingFontColor = cd.Color.ToArgb()
                            .CustomColors = cd.CustomColors
                        End With
                        txtFlyingPhrase.Font = New Font(fd.Font.FontFamily, 12, fd.Font.Style, GraphicsUnit.Point)
                        txtFlyingPhrase.ForeColor = cd.Color
                    End If
                End Using
            End If
        End Using
        ResetButtonStyle(CType(sender, Button))
    End Sub
    ''' <summary>
    ''' Turns a CheckBox into a flat black toggle button, with its text on the left and an on or off
    ''' picture on the right. It must be called after every change of Checked, because the picture
    ''' is chosen from the current state only here.
    ''' </summary>
    Private Sub UpdateCheckBoxImage(ByVal chk As CheckBox)
        chk.Appearance = Appearance.Button
        chk.FlatStyle = FlatStyle.Flat
        chk.FlatAppearance.BorderSize = 0
        chk.TextAlign = ContentAlignment.MiddleLeft
        chk.ImageAlign = ContentAlignment.MiddleRight
        chk.TextImageRelation = TextImageRelation.TextBeforeImage
        chk.ForeColor = Color.White
        chk.BackColor = Color.Black
        chk.FlatAppearance.CheckedBackColor = Color.Black
        chk.FlatAppearance.MouseDownBackColor = Color.Black
        chk.FlatAppearance.MouseOverBackColor = Color.Black

        Try
            ' A fresh Bitmap copy is made so MakeTransparent can clear the black pixels and let
            ' the picture blend with the black background. The previous image is disposed only
            ' after the new one is in place.
            Dim rawImg As Image = If(chk.Checked, My.Resources.Resource1._on, My.Resources.Resource1.off)
            Dim bmp As New Bitmap(rawImg)
            rawImg.Dispose()
            bmp.MakeTransparent(Color.Black)
            Dim oldImage As Image = chk.Image
            chk.Image = bmp
            oldImage?.Dispose()
        Catch
            ' If copying or making the picture transparent fails, the resource picture is shown as
            ' it is.
            chk.Image = If(chk.Checked, My.Resources.Resource1._on, My.Resources.Resource1.off)
        End Try
    End Sub
    ''' <summary>
    ''' Each switch handler only refreshes its own picture; the value itself is read by
    ''' SaveAndClose.
    ''' </summary>
    Private Sub chkSEEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkSEEnabled.CheckedChanged
        UpdateCheckBoxImage(chkSEEnabled)
    End Sub
    Private Sub chkShowAlways_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowAlways.CheckedChanged
        UpdateCheckBoxImage(chkShowAlways)
    End Sub
    '''<summary>
    '''ベストタイム表示
    '''</summary>
    Private Sub chkBestPhrase_CheckedChanged(sender As Object, e As EventArgs) Handles chkBestPhrase.CheckedChanged
        UpdateCheckBoxImage(chkBestPhrase)
    End Sub
    ''' <summary>
    ''' Everything below runs only when the owner is a Form1 with a config. TryCast keeps a missing
    ''' or different owner from throwing here.
    ''' </summary>
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim f1 As Form1 = TryCast(Me.Owner, Form1)
        If f1 IsNot Nothing Then
            Dim config As AppConfig = f1.currentConfig
            If config IsNot Nothing Then

                ''フォーム４背景を黒に（デフォルト）
                MyBase.BackColor = Color.Black

                ' Mode switches are restored before the tab selection and the rest of the
                ' controls.
                LoadMeasureMode()

                If InitialTabIndex >= 0 AndAlso InitialTabIndex < TabControl1.TabCount Then
                    TabControl1.SelectedIndex = InitialTabIndex
                End If

                ''タブコントロールページの背景を黒色に（デフォルト）
                For Each tp As TabPage In TabControl1.TabPages
                    tp.BackColor = Color.Black
                    tp.ForeColor = Color.White ' テキスト色は白に設定
                    tp.UseVisualStyleBackColor = False
                Next

                ' --- スイッチ状態の復元 ---
                chkSEEnabled.Checked = config.SEEnabled
                ' chkShowAlways is the inverse of ShowOnStopOnly, so a saved True shows the switch
                ' off. SaveAndClose applies the same inversion when storing it.
                chkBestPhrase.Checked = config.IsBestPhraseEnabled
                chkShowAlways.Checked = Not config.ShowOnStopOnly

                ' --- アナウンス設定 ---
                rbSpeakOff.Checked = (config.SpeakMode = 0)
                ' SpeakMode values 0, 1 and 2 map to rbSpeakOff, rbWindows and rbBouyomi. Any
                ' other value unticks all three.
                rbWindows.Checked = (config.SpeakMode = 1)
                rbBouyomi.Checked = (config.SpeakMode = 2)
                txtPhrase.Text = config.SpeakPhrase
                numDisplayTime.Value = config.DisplayTimeSec
                numChata.Value = config.ChataTimeSec
                txtBestPhrase.Text = config.DisplayPhrase

                ' --- ベストタイム表示 ---
                txtBestPhrase.Font = New Font(config.EffectFontName, 12, config.EffectFontStyle, GraphicsUnit.Point)
                ' Previews use the saved face, style and colour but a fixed 12-point size. Colours
                ' are stored as ARGB integers and rebuilt with FromArgb.
                txtBestPhrase.ForeColor = Color.FromArgb(config.EffectFontColor)

                ' --- デメリット表示 ---
                txtDQPhrase.Text = config.DQPhrase
                txtDQPhrase.Font = New Font(config.DQFontName, 12, config.DQFontStyle, GraphicsUnit.Point)
                txtDQPhrase.ForeColor = Color.FromArgb(config.DQFontColor)
                '''ドライブちゃん
                txtFlyingPhrase.Text = config.FlyingPhrase
                txtFlyingPhrase.Font = New Font(config.FlyingFontName, 12, config.FlyingFontStyle, GraphicsUnit.Point)
                txtFlyingPhrase.ForeColor = Color.FromArgb(config.FlyingFontColor)


                ' 「ベストタイムと同じ設定にする」のチェック復元
                chkSyncDQ.Checked = config.UseBestSettingForDQ
                ' チェック状態に合わせて「フォント変更ボタン」の有効/無効を設定
                btnChangeDQFont.Enabled = Not config.UseBestSettingForDQ
                ' Both font buttons are disabled while the sync switch is on, because their
                ' previews then take their styling from the best-time preview.
                btnChangeFlyingFont.Enabled = Not config.UseBestSettingForDQ

                ' もし刷新中なら、起動時の見た目もBest（ベストタイム表示）に合わせる
                If config.UseBestSettingForDQ Then
                    ' UI制御用コントロール（chkSyncDQ, btn*Font）以外を変数から取得せず、
                    ' ベストタイム表示用コントロール（txtBestPhrase等）から直接コピーする
                    txtDQPhrase.Font = txtBestPhrase.Font
                    ' When syncing, the DQ and Flying previews take the best-time preview's Font
                    ' and colour. This overrides what was just read from their own saved values.
                    txtDQPhrase.ForeColor = txtBestPhrase.ForeColor

                    txtFlyingPhrase.Font = txtBestPhrase.Font
                    txtFlyingPhrase.ForeColor = txtBestPhrase.ForeColor
                End If

                ' Each key box shows a readable name from GetFriendlyKeyName, while its Tag holds
                ' the actual Keys value. The duplicate check and SaveAndClose read only the Tag,
                ' never the text.
                txtStart.Text = GetFriendlyKeyName(config.StartKey) : txtStart.Tag = config.StartKey
                txtStop.Text = GetFriendlyKeyName(config.StopKey) : txtStop.Tag = config.StopKey
                txtTentou.Text = GetFriendlyKeyName(config.TentouKey) : txtTentou.Tag = config.TentouKey
                txtDQ.Text = GetFriendlyKeyName(config.DQKey) : txtDQ.Tag = config.DQKey
                txtP1Add.Text = GetFriendlyKeyName(config.P1AddKey) : txtP1Add.Tag = config.P1AddKey
                txtP1Cancel.Text = GetFriendlyKeyName(config.P1CancelKey) : txtP1Cancel.Tag = config.P1CancelKey
                txtP2Add.Text = GetFriendlyKeyName(config.P2AddKey) : txtP2Add.Tag = config.P2AddKey
                txtP2Cancel.Text = GetFriendlyKeyName(config.P2CancelKey) : txtP2Cancel.Tag = config.P2CancelKey
                txtSplit.Text = GetFriendlyKeyName(config.SplitKey) : txtSplit.Tag = config.SplitKey

                ' --- コース図設定 ---
                Try
                    ' A Nothing path is treated as empty, so the File.Exists test below alone
                    ' decides whether a saved map is loaded.
                    Dim currentPath As String = ""
                    If config.CourseImagePath IsNot Nothing Then
                        currentPath = config.CourseImagePath
                    End If

                    If Not String.IsNullOrEmpty(currentPath) AndAlso File.Exists(currentPath) Then
                        _lastSelectedPath = currentPath
                        ' The file is opened read-only and drawn into a new 32-bit ARGB bitmap. An
                        ' Image made from a stream depends on that stream, so the copy is what
                        ' lets the stream and file be closed while the picture lives on.
                        Using fs As New FileStream(_lastSelectedPath, FileMode.Open, FileAccess.Read)
                            Using tmp As Image = Image.FromStream(fs)
                                If originalImage IsNot Nothing Then originalImage.Dispose()
                                originalImage = New Bitmap(tmp.Width, tmp.Height, PixelFormat.Format32bppArgb)
                                Using g As Graphics = Graphics.FromImage(originalImage)
                                    g.DrawImage(tmp, 0, 0, tmp.Width, tmp.Height)
                                End Using
                            End Using
                        End Using

                        chkSelectImage.Checked = True ' 画像があるなら絶対チェック
                        chkInvertImage.Checked = config.InvertCourseImage ' 保存されている反転状態を適用

                        ' プレビュー更新
                        If picPreview IsNot Nothing Then
                            ' The preview is either an inverted copy or a clone, never
                            ' originalImage itself. Disposing the preview therefore leaves the
                            ' original intact.
                            If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
                            If chkInvertImage.Checked Then
                                picPreview.Image = InvertBitmap(CType(originalImage, Bitmap))
                            Else
                                picPreview.Image = CType(originalImage.Clone(), Image)
                            End If
                            picPreview.SizeMode = PictureBoxSizeMode.Zoom

                            ' 起動時に（表示されている）Form3メインフォームのコースPBに反映
                            SyncToForm3()
                        End If
                    Else
                        chkSelectImage.Checked = False
                        chkInvertImage.Checked = config.InvertCourseImage ' 画像が設定されていなくても、保存されている反転状態を適用
                    End If
                Catch ex As Exception
                    ' エラー処理
                    ' A saved picture that can't be read is dropped, and the invert switch restored.
                    _lastSelectedPath = ""
                    chkInvertImage.Checked = config.InvertCourseImage
                End Try

                Me.Text = "各種設定"

                ' These calls also cover switches whose Checked value did not change during
                ' loading, since CheckedChanged fires only on a change and so would not have
                ' refreshed their picture.
                UpdateCheckBoxImage(chkSEEnabled)
                UpdateCheckBoxImage(chkShowAlways)
                UpdateCheckBoxImage(chkSyncDQ)
                UpdateCheckBoxImage(chkSelectImage)
                UpdateCheckBoxImage(chkInvertImage)

                ' --- カスタムチャイム設定の復元 ---
                Try
                    ' A failure while restoring the chime options is swallowed, leaving the
                    ' remaining chime controls as they were.
                    chkUseCustomChime.Checked = config.UseCustomChime
                    txtCustomChime.Text = If(config.CustomChimePath, "")

                    txtCustomChime.Enabled = config.UseCustomChime

                    UpdateCheckBoxImage(chkUseCustomChime)
                Catch ex As Exception
                    ' eventプロパティに未設定の場合はスルー
                End Try

                ' Cleared only after every control is restored, so from here the guarded handlers
                ' act on user changes alone.
                _isLoading = False

                ' Recursively restyles every Button, including those inside tab pages and panels.
                ApplyStyleToAllButtons(Me)
            End If
        End If
    End Sub

    ''''モード選択
    Private Sub LoadMeasureMode()
        ' Form1から現在の設定を取得
        Dim currentIdx As Integer = CType(Me.Owner, Form1).currentConfig.MeasureModeIndex

        ' チェックボックスの状態をセット
        Select Case currentIdx
            ' Only the matching switch is ticked and the others are left as they are. An index
            ' outside 0 to 3 ticks none and leaves the description image unchanged.
            Case 0 : chkMode0.Checked = True
            Case 1 : chkMode1.Checked = True
            Case 2 : chkMode2.Checked = True
            Case 3 : chkMode3.Checked = True
        End Select

        ' 説明画像を表示
        UpdateModeImage(currentIdx)
    End Sub

    ''' <summary>
    ''' Makes the four mode switches behave like a radio group. Whatever the click did to the box,
    ''' all four are cleared and the clicked one is re-ticked, so clicking the ticked box keeps it
    ''' ticked. For example, clicking chkMode2 while chkMode0 is ticked leaves only chkMode2 ticked
    ''' and shows mode2's picture.
    ''' </summary>
    Private Sub ModeCheckBox_Click(sender As Object, e As EventArgs) Handles chkMode0.Click, chkMode1.Click, chkMode2.Click, chkMode3.Click
        Dim clickedBox As CheckBox = CType(sender, CheckBox)

        ' すべてのチェックを外す（排他制御）
        chkMode0.Checked = False
        chkMode1.Checked = False
        chkMode2.Checked = False
        chkMode3.Checked = False

        ' クリックされたものだけをチェック
        clickedBox.Checked = True

        ' インデックスを特定して説明画像を更新
        Dim index As Integer = 0
        ' Identity checks turn the sender into its index. The choice lives only in the switches
        ' until SaveAndClose reads them into MeasureModeIndex.
        If clickedBox Is chkMode0 Then index = 0
        If clickedBox Is chkMode1 Then index = 1
        If clickedBox Is chkMode2 Then index = 2
        If clickedBox Is chkMode3 Then index = 3

        UpdateModeImage(index)
    End Sub

    ''' <summary>
    ''' Indexes outside 0 to 3 leave the current description image.
    ''' </summary>
    Private Sub UpdateModeImage(index As Integer)
        ' ResxのPNG/ICO名と一致させてください
        Select Case index
            Case 0 : picModeDescription.Image = My.Resources.Resource1.mode0
            Case 1 : picModeDescription.Image = My.Resources.Resource1.mode1
            Case 2 : picModeDescription.Image = My.Resources.Resource1.mode2
            Case 3 : picModeDescription.Image = My.Resources.Resource1.mode3
        End Select
    End Sub
    ''' <summary>
    ''' Walks the control tree depth-first. Each call attaches the hover and press handlers to every
    ''' button again, so it is run once, at the end of loading.
    ''' </summary>
    Private Sub ApplyStyleToAllButtons(ByVal parent As Control)
        For Each c As Control In parent.Controls
            If TypeOf c Is Button Then
                SetupButtonStyle(CType(c, Button))
            End If
            If c.HasChildren Then
                ApplyStyleToAllButtons(c)
            End If
        Next
    End Sub
    ' --- KeyDownイベント ---
    Private Sub KeyConfig_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtStart.KeyDown, txtStop.KeyDown, txtTentou.KeyDown, txtDQ.KeyDown, txtP1Add.KeyDown, txtP1Cancel.KeyDown, txtP2Add.KeyDown, txtP2Cancel.KeyDown, txtSplit.KeyDown
        ' 重複チェック
        Dim isEn As Boolean = Not CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        Dim tb As TextBox = CType(sender, TextBox)
        ' Only KeyCode is kept, so modifiers such as Shift or Ctrl are never part of a binding.
        Dim k As Keys = e.KeyCode

        Dim allBoxes() As TextBox = {txtStart, txtStop, txtTentou, txtDQ, txtP1Add, txtP1Cancel, txtP2Add, txtP2Cancel, txtSplit}
        For Each otherBox In allBoxes
            ' A key already held in any other box's Tag is refused with a warning, and this box
            ' keeps its old key. Pressing the key a box already holds is accepted because the box
            ' itself is skipped. For example, with Z on txtStop, pressing Z in txtStart warns and
            ' keeps txtStart unchanged.
            If otherBox IsNot tb AndAlso otherBox.Tag IsNot Nothing AndAlso CType(otherBox.Tag, Keys) = k Then
                Dim msg As String = If(isEn, $"The [{k}] key is already being used for another function.", $"「{k}」キーは既に別の機能で使用されています。")
                Dim title As String = If(isEn, "Duplicate Key", "重複エラー")
                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                e.SuppressKeyPress = True
                Return
            End If
        Next

        tb.Text = GetFriendlyKeyName(k)
        tb.Tag = k
        ' Suppressing the key press keeps the typed character out of the text box, so only the
        ' friendly name remains visible.
        e.SuppressKeyPress = True
    End Sub

    '''ドライブちゃんデメリット連動
    Private Sub chkSyncDQ_CheckedChanged(sender As Object, e As EventArgs) Handles chkSyncDQ.CheckedChanged
        UpdateCheckBoxImage(chkSyncDQ)

        ' Turning sync on copies the best-time look to the other two previews at once. Turning it
        ' off leaves their current look, and the re-enabled font buttons then start from the saved
        ' DQ and Flying values.
        Dim isChecked = chkSyncDQ.Checked

        ' デメリットのフォント変更ボタンも、チェックが入っている時は非表示(無効)にする
        btnChangeDQFont.Enabled = Not isChecked
        btnChangeFlyingFont.Enabled = Not isChecked

        If isChecked Then
            SyncPreviewsToBest()
        End If

    End Sub
    '''ドライブちゃんUI刷新'''
    Private Sub SyncPreviewsToBest()
        ' UI（txtBestPhrase）から、UI（txtDQPhrase）と（txtFlyingPhrase）へコピー

        ' デメリット表示用
        txtDQPhrase.Font = txtBestPhrase.Font
        ' Font is a reference type, so the boxes share one Font object rather than separate
        ' copies. Only font and colour are copied; the phrase texts stay as typed.
        txtDQPhrase.ForeColor = txtBestPhrase.ForeColor

        ' ドライブちゃん表示用
        txtFlyingPhrase.Font = txtBestPhrase.Font
        txtFlyingPhrase.ForeColor = txtBestPhrase.ForeColor

    End Sub

    ''' <summary>
    ''' Copies every control into the shared config, saves it, asks Form1 to reapply it, and closes.
    ''' The font buttons have already written into this same object, so the font fields are
    ''' overwritten here with what the previews show. Keys are copied only from boxes whose Tag is
    ''' set.
    ''' </summary>
    Private Sub SaveAndClose()
        ' オーナー（Form1）の取得
        Dim f1 As Form1 = CType(Me.Owner, Form1)
        ' CType of a missing owner yields Nothing, which ends the save without closing the form.
        If f1 Is Nothing Then Return

        ' Configオブジェクトの取得
        Dim config As AppConfig = f1.currentConfig
        ' --- 各プロパティの更新 ---
        ' UI上のコントロールから値を取得
        config.SEEnabled = chkSEEnabled.Checked
        config.IsBestPhraseEnabled = chkBestPhrase.Checked
        config.ShowOnStopOnly = Not chkShowAlways.Checked

        ' 音声読み上げ
        If rbSpeakOff.Checked Then config.SpeakMode = 0
        ' If no speech option is ticked, the saved SpeakMode is kept.
        If rbWindows.Checked Then config.SpeakMode = 1
        If rbBouyomi.Checked Then config.SpeakMode = 2
        config.SpeakPhrase = txtPhrase.Text

        config.DisplayTimeSec = numDisplayTime.Value
        config.ChataTimeSec = numChata.Value

        ' コース図読込
        ' 選択された画像パスの保存
        config.CourseImagePath = _lastSelectedPath

        ' 設定の状態を保持（反転チェックの状態を保持）
        config.InvertCourseImage = chkInvertImage.Checked

        config.DisplayPhrase = txtBestPhrase.Text

        ' The best-time style is read back from its preview, so the stored size is the preview's,
        ' which this form sets to 12 points.
        config.EffectFontName = txtBestPhrase.Font.FontFamily.Name
        config.EffectFontSize = txtBestPhrase.Font.Size
        config.EffectFontStyle = txtBestPhrase.Font.Style
        config.EffectFontColor = txtBestPhrase.ForeColor.ToArgb

        config.UseCustomChime = chkUseCustomChime.Checked
        config.CustomChimePath = txtCustomChime.Text

        ' Stored before the DQ and Flying styles because it decides below whether those styles
        ' copy the best-time values or come from their own previews.
        config.UseBestSettingForDQ = chkSyncDQ.Checked


        ' --- デメリット表示 ---
        config.DQPhrase = txtDQPhrase.Text
        config.FlyingPhrase = txtFlyingPhrase.Text

        ' 「刷新」チェックボックスがオンの場合、見た目は強制的に txtBestPhrase を採用
        If config.UseBestSettingForDQ Then
            ' ベストタイムのスタイルをデメリット表示用に上書き
            config.DQFontName = config.EffectFontName
            config.DQFontSize = config.EffectFontSize
            config.DQFontStyle = config.EffectFontStyle
            config.DQFontColor = config.EffectFontColor

            config.FlyingFontName = config.EffectFontName
            config.FlyingFontSize = config.EffectFontSize
            config.FlyingFontStyle = config.EffectFontStyle
            config.FlyingFontColor = config.EffectFontColor
        Else
            ' それ以外は、現在のデメリット表示用コントロールの設定を保存
            config.DQFontName = txtDQPhrase.Font.FontFamily.Name
            config.DQFontSize = txtDQPhrase.Font.Size
            config.DQFontStyle = txtDQPhrase.Font.Style
            config.DQFontColor = txtDQPhrase.ForeColor.ToArgb

            config.FlyingFontName = txtFlyingPhrase.Font.FontFamily.Name
            config.FlyingFontSize = txtFlyingPhrase.Font.Size
            config.FlyingFontStyle = txtFlyingPhrase.Font.Style
            config.FlyingFontColor = txtFlyingPhrase.ForeColor.ToArgb

        End If


        ' キー設定（Tagから直接Keysを取得）
        ' Start
        If txtStart.Tag IsNot Nothing Then config.StartKey = CType(txtStart.Tag, Keys)
        ' Stop
        If txtStop.Tag IsNot Nothing Then config.StopKey = CType(txtStop.Tag, Keys)
        ' Tentou
        If txtTentou.Tag IsNot Nothing Then config.TentouKey = CType(txtTentou.Tag, Keys)
        ' DQ
        If txtDQ.Tag IsNot Nothing Then config.DQKey = CType(txtDQ.Tag, Keys)
        ' P1 Add
        If txtP1Add.Tag IsNot Nothing Then config.P1AddKey = CType(txtP1Add.Tag, Keys)
        ' P1 Cancel
        If txtP1Cancel.Tag IsNot Nothing Then config.P1CancelKey = CType(txtP1Cancel.Tag, Keys)
        ' P2 Add
        If txtP2Add.Tag IsNot Nothing Then config.P2AddKey = CType(txtP2Add.Tag, Keys)
        ' P2 Cancel
        If txtP2Cancel.Tag IsNot Nothing Then config.P2CancelKey = CType(txtP2Cancel.Tag, Keys)
        ' Split
        If txtSplit.Tag IsNot Nothing Then config.SplitKey = CType(txtSplit.Tag, Keys)

        config.InvertCourseImage = chkInvertImage.Checked

        ' --- チェックボックスの状態をConfigへ保存 ---
        ' Mode0~3のいずれかがチェックされているか確認し、保存
        If chkMode0.Checked Then config.MeasureModeIndex = 0
        ' When no mode switch is ticked, the saved index is kept. Once the user clicks one,
        ' ModeCheckBox_Click keeps exactly one ticked.
        If chkMode1.Checked Then config.MeasureModeIndex = 1
        If chkMode2.Checked Then config.MeasureModeIndex = 2
        If chkMode3.Checked Then config.MeasureModeIndex = 3

        ' Save runs before ApplyConfigToUI and Close, so the owner reapplies the values that were
        ' just stored.
        config.Save()

        f1.ApplyConfigToUI()
        Me.Close()
    End Sub

    ''''キーコンフィグ''''
    Private Sub SetDefaultKey(ByVal targetTxt As TextBox, ByVal defaultKey As Keys)

        ' 1. 表示用テキストに文字列を入れる（これが見えている部分）
        targetTxt.Text = defaultKey.ToString()

        ' 2. 実動作に使われる「中身（Tag）」に、Keys型を入れる（これが機能の正体）
        targetTxt.Tag = defaultKey

    End Sub

    ''''メイン・サブ１・サブ２デフォルト設定''''
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        ' Apply and the other two save buttons all end in the same SaveAndClose.
        SaveAndClose()
    End Sub
    ''''キーコンフィグデフォルト設定''''
    Private Sub btnDefo_Click(sender As Object, e As EventArgs) Handles btnDefo.Click
        ' メッセージの多言語化
        Dim isEn As Boolean = Not CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        Dim msg As String = If(isEn, "Reset key settings to default?", "キー設定を初期状態（デフォルト）に戻しますか？")
        Dim title As String = If(isEn, "Confirm", "確認")

        ' Any answer other than No resets the nine key boxes. The nine defaults are distinct, and
        ' nothing reaches config until a save button is pressed.
        If MessageBox.Show(msg, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
            ' Defaults are labelled with Keys.ToString instead of GetFriendlyKeyName. For these
            ' nine keys, both give the same text.
            SetDefaultKey(txtStart, Keys.Space)
            SetDefaultKey(txtStop, Keys.Z)
            SetDefaultKey(txtTentou, Keys.Enter)
            SetDefaultKey(txtDQ, Keys.M)
            SetDefaultKey(txtP1Add, Keys.Q)
            SetDefaultKey(txtP1Cancel, Keys.A)
            SetDefaultKey(txtP2Add, Keys.W)
            SetDefaultKey(txtP2Cancel, Keys.S)
            SetDefaultKey(txtSplit, Keys.X)

            ' 通知
            MessageBox.Show(If(isEn, "Default values loaded. Click 'Save' to confirm.", "初期値をセットしました。「保存」を押すと確定します。"))
        End If
    End Sub

    ''保存ボタン''
    Private Sub btnSaveKeys_Click(sender As Object, e As EventArgs) Handles btnSaveKeys.Click
        SaveAndClose()
    End Sub

    ''' <summary>
    ''' Builds a readable label for a key. Symbol keys on the main block and keypad collapse to one
    ''' character, digit keys drop the leading D, and keypad digits become n plus the digit. For
    ''' example, Keys.D5 gives "5", Keys.NumPad7 gives "n7", and both Keys.Oemplus and Keys.Add give
    ''' "+". Any other key uses its enum name.
    ''' </summary>
    Private Function GetFriendlyKeyName(ByVal k As Keys) As String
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


    '''コース図読込

    ' A. コース図選択チェックボックスの挙動
    Private Sub chkSelectImage_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectImage.CheckedChanged
        ' The picture is refreshed before the loading guard, so restoring the switch in Form4_Load
        ' still updates it.
        UpdateCheckBoxImage(chkSelectImage)
        If _isLoading Then Exit Sub

        ' 言語判定
        Dim isEn As Boolean = Not CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        ' Ticking asks for a picture and loads it; unticking drops the picture, the path and the
        ' inversion.
        If chkSelectImage.Checked Then
            Using ofd As New OpenFileDialog()
                ' フィルター名の多言語化
                Dim filterName As String = If(isEn, "Image Files", "画像ファイル")
                ofd.Filter = $"{filterName} (*.png;*.jpg;*.jpeg;*.bmp)|*.png;*.jpg;*.jpeg;*.bmp"

                ' タイトルの多言語化
                ofd.Title = If(isEn, "Select Course Map", "コース図を選択してください")

                If ofd.ShowDialog() = DialogResult.OK Then
                    ' The path is taken before loading and cleared again if loading fails.
                    _lastSelectedPath = ofd.FileName

                    ' プレビュー画像の読み込み（反転用の原本も更新）
                    Try
                        If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
                        Using fs As New FileStream(_lastSelectedPath, FileMode.Open, FileAccess.Read)
                            Using tmp As Image = Image.FromStream(fs)
                                If originalImage IsNot Nothing Then originalImage.Dispose()
                                ' Here the copy keeps the source's pixel format. InvertBitmap
                                ' draws into its own 32-bit bitmap, so inversion works either way.
                                originalImage = New Bitmap(tmp)
                            End Using
                        End Using
                        picPreview.Image = CType(originalImage.Clone(), Image)
                    Catch ex As Exception
                        ' A picture that can't be read leaves no preview and no path to save.
                        picPreview.Image = Nothing
                        _lastSelectedPath = ""
                        MessageBox.Show("Image Load Error: " & ex.Message)
                    End Try

                    ' 新しい画像が読み込まれた時は、デフォルトの「非反転」状態からスタート
                    chkInvertImage.Checked = False
                    UpdateCheckBoxImage(chkInvertImage)

                    ' プレビューの更新とForm3メイン画面との連動
                    SyncToForm3()
                Else
                    ' キャンセルされた場合はチェックを戻す
                    _isLoading = True ' 必須
                    ' With the flag raised, the nested CheckedChanged only refreshes the picture
                    ' and skips the clear-and-sync branch below.
                    chkSelectImage.Checked = False
                    _isLoading = False
                    UpdateCheckBoxImage(chkSelectImage)
                End If
            End Using
        Else
            ' チェックを解除した場合 
            _lastSelectedPath = ""
            If picPreview.Image IsNot Nothing Then
                picPreview.Image.Dispose()
                picPreview.Image = Nothing
            End If
            ' --- 反転リセット処理 ---
            chkInvertImage.Checked = False
            UpdateCheckBoxImage(chkInvertImage)
            ' ------------------------------
            SyncToForm3() ' 画像も消えたことを反映
        End If
    End Sub

    Private Sub chkInvertImage_CheckedChanged(sender As Object, e As EventArgs) Handles chkInvertImage.CheckedChanged
        UpdateCheckBoxImage(chkInvertImage)
        ' Acts only once a picture and its original exist. Otherwise toggling just changes the
        ' switch and its picture, and the choice is still saved.
        If picPreview.Image IsNot Nothing AndAlso originalImage IsNot Nothing Then
            If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
            If chkInvertImage.Checked Then
                picPreview.Image = InvertBitmap(CType(originalImage, Bitmap))
            Else
                picPreview.Image = CType(originalImage.Clone(), Image)
            End If
            ' --- プレビューの更新に続けてForm3メイン画面との連動---
            SyncToForm3()
            ' ----------------------------------------------------
        End If
    End Sub

    ' B. 画像反転処理
    Private Function InvertBitmap(ByVal originalBmp As Bitmap) As Bitmap
        ' Works on a 32-bit ARGB copy, so each pixel is exactly four bytes in blue, green, red,
        ' alpha order. The source bitmap is never changed.
        Dim invBmp As New Bitmap(originalBmp.Width, originalBmp.Height, PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(invBmp)
            g.DrawImage(originalBmp, 0, 0)
        End Using
        Dim rect As New Rectangle(0, 0, invBmp.Width, invBmp.Height)
        Dim bmpData As BitmapData = invBmp.LockBits(rect, ImageLockMode.ReadWrite, invBmp.PixelFormat)
        Try
            ' Stride can be negative for bottom-up bitmaps, so its absolute value gives the bytes
            ' per row. For example, a 100 by 50 picture has a stride of 400, which gives 20000
            ' bytes and 5000 pixels to visit.
            Dim byteCount As Integer = Math.Abs(bmpData.Stride) * invBmp.Height
            Dim pixels(byteCount - 1) As Byte
            Marshal.Copy(bmpData.Scan0, pixels, 0, byteCount)
            ' Each step inverts blue, green and red and leaves alpha. A pixel of 10, 200, 255 with
            ' alpha 128 becomes 245, 55, 0 with alpha 128.
            For i As Integer = 0 To byteCount - 1 Step 4
                pixels(i) = CByte(255 - pixels(i))
                pixels(i + 1) = CByte(255 - pixels(i + 1))
                pixels(i + 2) = CByte(255 - pixels(i + 2))
            Next
            ' The edited bytes are copied back before UnlockBits, which the Finally block runs
            ' even if copying throws.
            Marshal.Copy(pixels, 0, bmpData.Scan0, byteCount)
        Finally
            invBmp.UnlockBits(bmpData)
        End Try
        Return invBmp
    End Function

    ' C. Form3画面と連動
    ' Form4からForm3（メイン画面）の方のPictureBoxを直接更新する
    Private Sub SyncToForm3()


        ' 開いている Form3 インスタンスを取得
        Dim f3 As Form3 = My.Application.OpenForms.OfType(Of Form3)().FirstOrDefault()

        ' インスタンスが取得でき、かつ picBackground コントロールが存在する場合
        If f3 IsNot Nothing Then
            ' コントロール名を文字列で指定してインスタンスから取得
            ' コンパイル時のエラーを回避しながら、実行時にコントロールを取得します。
            Dim mainPic As PictureBox = Nothing
            ' Form3's picBackground is WithEvents, so it is a property, looked up by name including
            ' non-public ones. If it is renamed, GetProperty returns Nothing and the sync does nothing.
            Dim pictureProperty As System.Reflection.PropertyInfo = GetType(Form3).GetProperty("picBackground", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic)

            If pictureProperty IsNot Nothing Then
                mainPic = CType(pictureProperty.GetValue(f3), PictureBox)
            End If

            ' When no Form3 is open, or the property is not found, nothing happens.
            If mainPic IsNot Nothing Then
                ' Form3's old image is disposed and replaced by a clone, so Form3 owns its own
                ' copy. Form4 can then dispose or replace its preview without affecting Form3.
                If mainPic.Image IsNot Nothing Then mainPic.Image.Dispose()
                ' Form4の現在のプレビュー画像をメイン画面にクローンを転送してプレビューに反映
                ' （実際の画像が存在する場合のみ）
                If picPreview.Image IsNot Nothing Then
                    mainPic.Image = CType(picPreview.Image.Clone(), Image)
                    ' The picture box is made visible and brought to the front each time a picture
                    ' is sent. Clearing only removes the image and leaves its visibility as it is.
                    mainPic.Visible = True
                    mainPic.BringToFront()
                Else
                    mainPic.Image = Nothing
                End If
            End If
        End If
    End Sub

    ' --- ボタンスタイル ---
    Private Sub SetupButtonStyle(ByVal btn As Button)
        ' Gives a flat black look with a grey border. The hover and press colours come from the
        ' mouse handlers below, because FlatAppearance's own hover and press colours are pinned to
        ' black.
        btn.FlatStyle = FlatStyle.Flat
        btn.BackColor = Color.Black
        btn.ForeColor = Color.White
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.BorderColor = Color.Gray
        btn.FlatAppearance.MouseDownBackColor = Color.Black
        btn.FlatAppearance.MouseOverBackColor = Color.Black
        AddHandler btn.MouseEnter, AddressOf Button_MouseEnter
        AddHandler btn.MouseLeave, AddressOf Button_MouseLeave
        AddHandler btn.MouseDown, AddressOf Button_MouseDown
        ' MouseUp reuses the enter handler, so releasing the mouse returns the button to the hover
        ' colour while the pointer is still over it.
        AddHandler btn.MouseUp, AddressOf Button_MouseEnter
    End Sub
    Private Sub Button_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        btn.ForeColor = Color.DodgerBlue
        btn.FlatAppearance.BorderColor = Color.DodgerBlue
    End Sub
    Private Sub Button_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        btn.ForeColor = Color.White
        btn.FlatAppearance.BorderColor = Color.Gray
    End Sub
    ''' <summary>
    ''' The pressed look is a brighter blue than the hover look.
    ''' </summary>
    Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim btn As Button = CType(sender, Button)
        btn.ForeColor = Color.DeepSkyBlue
        btn.FlatAppearance.BorderColor = Color.DeepSkyBlue
    End Sub

    'パネルドラッグ
    Private Sub Panel1_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel1.MouseDown
        ' Only a left press starts the move. Capture is released first, so the window takes the
        ' caption message as if its title bar were pressed and Panel1 drags the form.
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HT_CAPTION, 0)
        End If
    End Sub
    Private Sub btnClose2_Click(sender As Object, e As EventArgs) Handles btnClose2.Click
        ' Closes without saving. Values already written into config by the font buttons stay in
        ' the shared object.
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Same save path as the other save buttons.
        SaveAndClose()
    End Sub

    'Myウェブサイト
    Private Sub Label27_Click(sender As Object, e As EventArgs) Handles Label27.Click
        Try
            ' Shell execution is needed for Process.Start to open a web address in the default
            ' browser. Any failure shows a message instead.
            Dim psi As New ProcessStartInfo("https://support.example/laptimer") With {.UseShellExecute = True}
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("ページを開けませんでした。")
        End Try

    End Sub
    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Try
            ' Opens the same page as Label27, with the same failure message.
            Dim psi As New ProcessStartInfo("https://support.example/laptimer") With {.UseShellExecute = True}
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("ページを開けませんでした。")
        End Try

    End Sub
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Try
            ' Opens the same page as Label27, with the same failure message.
            Dim psi As New ProcessStartInfo("https://support.example/laptimer") With {.UseShellExecute = True}
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("ページを開けませんでした。")
        End Try

    End Sub


    ''' チャイム
    Private Sub btnSelectChime_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectChime.Click
        ' Only fills the path text. Whether the file is used depends on chkUseCustomChime, and its
        ' existence is checked only when the chime is tested.
        Using ofd As New OpenFileDialog()
            ofd.Filter = "WAV Files (*.wav)|*.wav"
            ofd.Title = "チャイム音を選択"

            If ofd.ShowDialog() = DialogResult.OK Then
                Me.txtCustomChime.Text = ofd.FileName
            End If
        End Using
    End Sub
    Private Sub chkUseCustomChime_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseCustomChime.CheckedChanged
        UpdateCheckBoxImage(chkUseCustomChime)
        ' During loading, Form4_Load sets the text box's Enabled state itself from the saved
        ' value.
        If _isLoading Then Exit Sub
        txtCustomChime.Enabled = chkUseCustomChime.Checked
    End Sub

    ''' <summary>
    ''' Returns the button to its resting look after a dialog. The colours are reset, the pointer is
    ''' placed on the button's bottom row, then moved one pixel below it 20 ms later, so the pointer
    ''' leaves the button. Focus is then cleared and the button repainted. For a 100 by 30 button,
    ''' the pointer goes to 50,29 and then 50,31. As an Async Sub, callers continue once the first
    ''' Await is reached.
    ''' </summary>
    Private Async Sub ResetButtonStyle(ByVal btn As Button)
        ' 1. すでに高速で入っている色の設定を解除（青が止まります）
        btn.ForeColor = Color.White
        btn.FlatAppearance.BorderColor = Color.Gray

        ' 2. タイミングを微調整する（0.02秒＝20ミリ秒だけ待つ）
        Dim tempPoint = New Point((btn.Width \ 2), btn.Height - 1)
        System.Windows.Forms.Cursor.Position = btn.PointToScreen(tempPoint)

        ' 0.02秒待つ（ほぼ一瞬）
        Await Task.Delay(20)

        ' さらに、すぐに次のシステム処理が走らないよう、一瞬だけカーソルをボタンの外へ飛ばす
        Dim outPoint = New Point((btn.Width \ 2), btn.Height + 1)
        System.Windows.Forms.Cursor.Position = btn.PointToScreen(outPoint)

        ' 3. フォームのフォーカスを一度空にする（ボタンの枠残りを防ぐ）
        Me.ActiveControl = Nothing

        ' 4. 再描画を強制
        btn.Invalidate()
        btn.Update()
    End Sub

    ''' <summary>
    ''' The button stays disabled for the whole playback, so it cannot start a second sound until
    ''' the first ends.
    ''' </summary>
    Private Async Sub btnTestChime_Click(sender As Object, e As EventArgs) Handles btnTestChime.Click
        ' 1. 一旦、メインスレッド（画面担当）でボタンをロックする
        btnTestChime.Enabled = False

        ' 画面の値を、背景スレッドが読めるローカル変数にキャッチする
        Dim useCustom = chkUseCustomChime.Checked
        ' Control values are read on the UI thread before Task.Run, because WinForms controls must
        ' not be touched from the background thread.
        Dim chimePath = txtCustomChime.Text

        ' 2. 音を鳴らす処理を「背景（別スレッド）」で実行する
        ' 再生が終わるまで待つが、Mainスレッドを占有しないため、ボタンの見た目にまで影響は出にくくなる。
        Await Task.Run(
            Sub()
                Try
                    ' The custom file plays only when the switch is on and the path names an
                    ' existing file. Otherwise, or if playing it throws, the built-in chime
                    ' resource plays. WaitToComplete makes the task last as long as the sound, so
                    ' the Await ends only after playback.
                    If useCustom AndAlso Not String.IsNullOrEmpty(chimePath) AndAlso System.IO.File.Exists(chimePath) Then
                        My.Computer.Audio.Play(chimePath, AudioPlayMode.WaitToComplete)
                    Else
                        My.Computer.Audio.Play(My.Resources.Resource1.maou_se_chime11, AudioPlayMode.WaitToComplete)
                    End If
                Catch
                    My.Computer.Audio.Play(My.Resources.Resource1.maou_se_chime11, AudioPlayMode.WaitToComplete)
                End Try

            End Sub)

        ' 3. 音が鳴り終わったらボタンを戻す
        btnTestChime.Enabled = True

    End Sub

End Class
