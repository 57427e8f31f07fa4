' Declares the main form's controls and the state that the rest of its partial-class code shares:
' the current and next runner's bib numbers, a start tick per course, fault counts, best-time
' records, timers, and sound and speech players. Fields ending in _Next mirror the current
' runner's fault state, so a runner on standby keeps separate counts until taking over. The Win32
' imports switch the IME off, find the window under a point, load fonts from memory and start a
' window drag by posing as a caption click. Dispose frees the designer's component container
' before the base form.
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports NAudio.CoreAudioApi
Imports System.Media
Imports System.Speech.Synthesis

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnClose As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents btnExpand As Button
    Friend WithEvents Timer2 As Timer
    Friend WithEvents Label13 As Label
    Friend WithEvents btnSpeech1 As Button
    Friend WithEvents btnSpeech2 As Button
    Friend WithEvents btnSpeech3 As Button
    Friend WithEvents btnSpeech4 As Button
    Friend WithEvents btnSpeech5 As Button
    Friend WithEvents btnSpeech6 As Button
    Friend WithEvents btnSpeech7 As Button
    Friend WithEvents btnSpeech8 As Button
    Friend WithEvents btnSpeech9 As Button
    Friend WithEvents btnSpeech10 As Button
    Friend WithEvents txtPhrase1 As TextBox
    Friend WithEvents txtPhrase2 As TextBox
    Friend WithEvents txtPhrase3 As TextBox
    Friend WithEvents txtPhrase4 As TextBox
    Friend WithEvents txtPhrase5 As TextBox
    Friend WithEvents txtPhrase6 As TextBox
    Friend WithEvents txtPhrase7 As TextBox
    Friend WithEvents txtPhrase9 As TextBox
    Friend WithEvents txtPhrase10 As TextBox
    Friend WithEvents txtPhrase8 As TextBox
    Friend WithEvents chkKaki As CheckBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents chkChaim As CheckBox
    Friend WithEvents lblInputStatus As Label

    ''' <summary>
    ''' Fixed once when the form is created: a UI culture such as "en-US" or "fr-FR" gives True,
    ''' while "ja-JP" gives False because its name starts with "ja".
    ''' </summary>
    Private isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

    ' --- 公開変数 ---
    Public currentConfig As AppConfig

    ' --- 選手・ゼッケン管理 ---
    Private currentZekken As String = ""       ' 現在走行中のゼッケン
    Private currentZekken_Next As String = ""  ' 次走者（スタンバイ中）のゼッケン
    Private isJustSwapped As Boolean = False   ' スワップ直後フラグ

    ' --- タイム計測・判定用 ---
    Private ReadOnly masterSW As New Stopwatch()  ' 基準となるシステムクロック
    Private startTick1 As Long = 0                ' コース1のStartスイッチ押下時刻
    Private startTick2 As Long = 0                ' コース2のStartスイッチ押下時刻
    Private sw As New Stopwatch()                 ' 汎用ストップウォッチ

    Public frm2 As Form2 = Nothing ' フォーム2
    ''' <summary>
    ''' Starting at TimeSpan.MaxValue means any real finishing time is smaller, so the first
    ''' finished run can be taken as the best without a separate "no record yet" flag.
    ''' </summary>
    Private bestTotalTime As TimeSpan = TimeSpan.MaxValue ' 現状の最高記録（TimeSpan）
    Private referenceSplit As TimeSpan = TimeSpan.Zero ' 比較対象の基準区間 (0ツナギ or ベストタイム自身)

    ''' <summary>
    ''' One client is kept for the life of the form rather than being created per request.
    ''' </summary>
    Private client As New Net.Http.HttpClient()

    Private bestTimeSpan As TimeSpan = TimeSpan.MaxValue ' 現状の最高記録
    Private isWaitingForGo As Boolean = False ' 青ランプ待機中フラグ

    Private p1Count As Integer = 0
    Private p2Count As Integer = 0
    Private isDQ As Boolean = False

    ' ▼▼▼ 表示・チャタリング変数 ▼▼▼
    Private WithEvents tmrFlash As New Timer With {.Interval = 300}
    ''' <summary>
    ''' Timer intervals are in milliseconds, so this one fires 10 seconds after it is started, and
    ''' tmrFlash fires every 0.3 seconds.
    ''' </summary>
    Private WithEvents tmrFoulNext As New Timer With {.Interval = 10000}
    Private swChata As New Stopwatch()
    ' 音再生用オブジェクト
    Private playerPi As New SoundPlayer()
    Private playerPo As New SoundPlayer()
    Private WithEvents hyoujiTimer As New Timer()
    Private isShowingResult As Boolean = False ' 結果表示中フラグ
    Private lastFinishedTimeStr As String = "" ' 直前の結果記録用

    Private swOffset As TimeSpan = TimeSpan.Zero

    ' 次走者用のフォールド管理
    Private p1Count_Next As Integer = 0
    Private p2Count_Next As Integer = 0
    Private isDQ_Next As Boolean = False

    ' ▼▼▼ フォールト即時反映用 ▼▼▼
    Private lastResultRecord As RaceRecord = Nothing ' 最後に記録された走行データを保持

    Private sw2 As New Stopwatch()
    Private pfc As New Drawing.Text.PrivateFontCollection()
    Private signalStep As Integer = 0
    ''' <summary>
    ''' Ticks once per second; signalStep is the counter that such a stepped sequence can advance.
    ''' </summary>
    Private WithEvents tmrSignal As New Timer With {.Interval = 1000}
    Private rndWait As New Random()
    Public customFontFamily As Drawing.FontFamily = Nothing

    Private finalDisplayString As String = "" ' フォント切り替え時に保持
    Private isFoulStart As Boolean = False
    Private isFoulStart_Next As Boolean = False

    Private frm4 As Form4 = Nothing ' Form4用

    Private pnlFocusAlert As Panel ' status_inputなどの表面に出ている枠用
    ' チャタリング時間計測用
    Private isAppReady As Boolean = False
    Private swChataStop As New Stopwatch()
    Private swChataSignal As New Stopwatch()

    Private tempZekken As String = ""

    Private isZekkenLocked As Boolean = False

    Private dispNextP1 As Integer = 0
    Private dispNextP2 As Integer = 0
    Private isNewBest As Boolean = True ' 今ベストを出している途中かどうか
    Private tempSplit As TimeSpan = TimeSpan.Zero ' 暫定ポイント記録用
    Private bestSplitTimeSpan As TimeSpan = TimeSpan.Zero ' 一周目の終了時間（リバーティック・ラップタイム用）

#Region "あふれ防止対応"
    Private isWaitingReady As Boolean = False           ' イベントを待っているかのフラグ

#End Region

    ''' <summary>
    ''' Declared WithEvents so the form can handle the synthesizer's events, such as the end of an
    ''' utterance.
    ''' </summary>
    Private WithEvents synth As New Speech.Synthesis.SpeechSynthesizer()

    ' --- パフォーマンス・表示関連定数 ---
    Private Const NormalWidth As Integer = 885
    Private Const ExpandedWidth As Integer = 1200
    ''' <summary>
    ''' Holds one of the two widths above; it starts at the narrow layout.
    ''' </summary>
    Private TargetWidth As Integer = NormalWidth

    ' --- Win32 API / キーボード制御 ---
    Private Const WM_APPCOMMAND As Integer = &H319
    ''' <summary>
    ''' WM_SETREDRAW (0x0B) turns a window's repainting off and back on, and APPCOMMAND_VOLUME_UP is
    ''' the app-command code for raising the volume that is carried by WM_APPCOMMAND.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = 11
    Private Const APPCOMMAND_VOLUME_UP As Integer = 10

    ''' <summary>
    ''' Sent together with HT_CAPTION after ReleaseCapture, this makes Windows treat a press on the
    ''' client area as a press on the title bar, so the borderless form can be dragged.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1 ' 非クライアント領域でのマウス左ボタン押下
    Private Const HT_CAPTION As Integer = &H2 ' キャプションバー

    Public frm3 As Form3 = Nothing

#Region "Win32 API Declarations"
    ' IME制御用API
    <DllImport("imm32.dll", SetLastError:=True, CharSet:=CharSet.Ansi)>
    Private Shared Function ImmGetContext(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("imm32.dll", SetLastError:=True, CharSet:=CharSet.Ansi)>
    Private Shared Function ImmSetOpenStatus(ByVal himc As IntPtr, ByVal b As Integer) As Integer
    End Function

    <DllImport("imm32.dll", SetLastError:=True, CharSet:=CharSet.Ansi)>
    Private Shared Function ImmReleaseContext(ByVal hwnd As IntPtr, ByVal himc As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Gets the form's input context, closes the IME (status 0 means closed) so that typed keys
    ''' reach the form as plain characters, and then releases the context. Every ImmGetContext call
    ''' has to be paired with ImmReleaseContext.
    ''' </summary>
    Private Sub ForceImeOff()
        Dim himc As IntPtr = ImmGetContext(Me.Handle)
        ImmSetOpenStatus(himc, 0)
        ImmReleaseContext(Me.Handle, himc)
    End Sub

    Private Declare Function WindowFromPoint Lib "user32.dll" (p As Point) As IntPtr
    ''' <summary>
    ''' Loads font data from unmanaged memory for this process only, and reports through pcFonts how
    ''' many fonts were added.
    ''' </summary>
    Public Declare Function AddFontMemResourceEx Lib "gdi32.dll" (ByVal pbFont As IntPtr, ByVal cbFont As UInteger, ByVal pdv As IntPtr, ByRef pcFonts As UInteger) As IntPtr

    ' フォーム移動用
    Private Declare Function ReleaseCapture Lib "user32.dll" Alias "ReleaseCapture" () As Boolean
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

#End Region

    ''' <summary>
    ''' Shared by every instance, so all forms read and write the same settings file name.
    ''' </summary>
    Private Shared ReadOnly FileName As String = "appconfig.xml"

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws. When disposing is False, which is the finalizer path, the managed components are
        ' left alone.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
