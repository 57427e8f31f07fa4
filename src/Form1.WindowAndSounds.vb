' Runs the borderless main window's chrome: dragging via the title panel, minimizing and closing.
' It gives every button, however deeply nested, a flat look and the same shared mouse and
' enabled-state handlers. On first show it starts Timer1, flags the app as ready and runs one tick
' at once. It plays embedded sound effects when the config allows, and opens one Form2 whose fonts
' follow Form4 while that form is open, or the config otherwise.
Imports System.Threading
Imports System.Speech.Synthesis
Imports NAudio.Wasapi.CoreAudioApi
Imports System.Runtime.InteropServices
Imports System.Drawing.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnlTitleBar.MouseDown
        If e.Button = MouseButtons.Left Then
            ' Releasing the capture the panel took on this press lets the system take over the
            ' mouse for the drag.
            ReleaseCapture()
            ' With HT_CAPTION as wParam, Windows treats this press as a click on a caption bar and
            ' runs its own window drag.
            SendMessage(MyBase.Handle, WM_NCLBUTTONDOWN, HT_CAPTION, 0)
        End If
    End Sub

    Private Sub btnMinimize_Click(sender As Object, e As EventArgs) Handles btnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub SetupAllButtonVisuals(parent As Control)
        For Each ctrl As Control In parent.Controls
            If TypeOf ctrl Is Button Then
                Dim btn = DirectCast(ctrl, Button)

                ' The button's original BackColor goes into Tag before restyling, replacing any
                ' earlier Tag value.
                btn.Tag = btn.BackColor
                btn.FlatStyle = FlatStyle.Flat
                btn.FlatAppearance.BorderSize = 1
                btn.ForeColor = Color.White
                btn.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64)
                btn.TabStop = False

                btn.FlatAppearance.MouseDownBackColor = Color.Transparent

                AddHandler btn.MouseEnter, AddressOf Shared_MouseEnter
                AddHandler btn.MouseLeave, AddressOf Shared_MouseLeave
                AddHandler btn.MouseDown, AddressOf Shared_MouseDown
                AddHandler btn.MouseUp, AddressOf Shared_MouseUp

                AddHandler btn.EnabledChanged, AddressOf Shared_EnabledChanged
            ElseIf ctrl.HasChildren Then
                SetupAllButtonVisuals(ctrl)
            End If
        Next
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Timer1.Start()
        isAppReady = True

        Me.Focus()
        Me.txtZekken.Focus()

        ' Pending paint and focus messages are handled first, so the direct tick below runs on a
        ' drawn, focused form instead of waiting a full timer interval.
        Application.DoEvents()

        Timer1_Tick(Nothing, Nothing)
    End Sub

    Public Sub PlayPoSE()
        PlayResourceSE(My.Resources.Resource1.po_wav)
    End Sub
    Public Sub PlayUnifiedSE()
        PlayResourceSE(My.Resources.Resource1.pi_wav)
    End Sub
    Private Sub PlayResourceSE(audioData As Byte())
        ' Playback failures are swallowed, so sound never interrupts the caller.
        If Not Me.currentConfig.SEEnabled Then Return
        Try
            My.Computer.Audio.Play(audioData, AudioPlayMode.Background)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub btnOpenForm2_Click(sender As Object, e As EventArgs)
        ' Only one live Form2 is kept; a disposed one is rebuilt, a live one is just brought
        ' forward.
        If frm2 Is Nothing OrElse frm2.IsDisposed Then
            frm2 = New Form2
            frm2.TopMost = True

            Dim phraseFont As Font
            Dim phraseColor As Color

            ' An open Form4's phrase box takes precedence over the saved effect font settings.
            If frm4 IsNot Nothing AndAlso Not frm4.IsDisposed Then
                phraseFont = frm4.txtBestPhrase.Font
                phraseColor = frm4.txtBestPhrase.ForeColor
            Else
                phraseFont = New Font(Me.currentConfig.EffectFontName, currentConfig.EffectFontSize, currentConfig.EffectFontStyle)
                phraseColor = Color.FromArgb(currentConfig.EffectFontColor)
            End If

            frm2.SetDisplayFonts(Me.lblMainDisplay.Font, phraseFont, phraseColor)
            frm2.Show()
        Else
            frm2.Activate()
        End If

    End Sub
End Class
