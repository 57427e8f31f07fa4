' Prepares the main form on load and then drives the start-signal countdown. Form1_Load starts the
' master stopwatch and loads the sounds, phrases and AppConfig settings, then resets the best-time
' labels and applies the custom font. tmrSignal_Tick advances signalStep once per tick through
' three red lights, a random pause and the go signal. After the go signal, measurement starts
' according to MeasureModeIndex.
Imports System.Net.Http
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "設定と状態管理"
#End Region

#Region "フォームロードとシグナル制御"
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' This starts first, so every later masterSW.Elapsed reading, such as startTick2 below,
        ' counts from form load.
        masterSW.Start()
        Me.ShowInTaskbar = True
        Me.Icon = My.Resources.Resource1.iconicon
        Me.Width = NormalWidth

        txtPhrase1.Text = My.Settings.Phrase1
        txtPhrase2.Text = My.Settings.Phrase2
        txtPhrase3.Text = My.Settings.Phrase3
        txtPhrase4.Text = My.Settings.Phrase4
        txtPhrase5.Text = My.Settings.Phrase5
        txtPhrase6.Text = My.Settings.Phrase6
        txtPhrase7.Text = My.Settings.Phrase7
        txtPhrase8.Text = My.Settings.Phrase8
        txtPhrase9.Text = My.Settings.Phrase9
        txtPhrase10.Text = My.Settings.Phrase10

        ' Sound loading errors are swallowed, so the form still opens without these players ready.
        Try
            playerPi.Stream = New MemoryStream(My.Resources.Resource1.pi_wav)
            playerPo.Stream = New MemoryStream(My.Resources.Resource1.po_wav)
            playerPi.Load()
            playerPo.Load()
        Catch ex As Exception
        End Try

        SetupAllButtonVisuals(Me)

        ' ----------------------------------------
        ' 設定ロード処理
        ' ----------------------------------------
        ' 1. 新しい相対パス方式で読み込み
        currentConfig = AppConfig.Load()

        ' 2. もしファイルがなかった場合の初期化（初回起動時）
        '    (AppConfig.Load内でファイルがない場合はデフォルトが返りますが、
        '     初回だけ確実にデフォルト値をセットしたい場合はここに書きます)
        If Not System.IO.File.Exists(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, FileName)) Then
            ' This runs only when no config file exists yet. These values override the
            ' constructor's ShowOnStopOnly default of True and are written out at once.
            currentConfig.MeasureModeIndex = 0
            currentConfig.ShowOnStopOnly = False
            currentConfig.Save() ' 初期値をファイルに書き込む
        End If

        ApplyConfigToUI()
        ' 16 ms is about 60 ticks per second.
        Timer1.Interval = 16
        UpdatePenaltyDisplay()
        Me.KeyPreview = True
        lstHistory.Font = New Drawing.Font("MS UI Gothic", 12, Drawing.FontStyle.Regular)
        ' A negative index read from the file is pulled back to the first mode.
        If currentConfig.MeasureModeIndex < 0 Then currentConfig.MeasureModeIndex = 0
        ' Starting at MaxValue means any real time is smaller than the initial best.
        bestTimeSpan = TimeSpan.MaxValue
        bestSplitTimeSpan = TimeSpan.MaxValue
        lblBestDisplay.Text = "BEST TIME: -:--.---"
        lblBestSplit.Text = "SPLIT TIME: -:--.---"
        lblBestCarNo.Text = "--"
        AddHandler hyoujiTimer.Tick, AddressOf hyoujiTimer_Tick

        lblNextIndicator.ForeColor = Color.FromArgb(64, 64, 64)
        lblNextIndicator.Text = "No.-- ON COURSE : 0:00.000"

        SetLabelIdleState(lblMiss)
        lblMiss.Text = "MISS COURSE"
        SetLabelIdleState(lblFlying)
        lblFlying.Text = "FLYING"

        AddHandler btnForm2.Click, AddressOf btnForm2_Click
        AddHandler btnForm3.Click, AddressOf btnForm3_Click
        btnTentou.UseVisualStyleBackColor = False
        Form4.Owner = Me
        UpdateButtonStates()
        UpdateButtonShortcutText()
        UpdateStopButtonUI()

        ' If the resource is missing or pfc holds no family, a call here throws, for example
        ' Families(0). The error is swallowed and customFontFamily is left as it was, so the check
        ' below keeps the designer font.
        Try
            Dim fontBytes As Byte() = My.Resources.Resource1.MyCutomFont
            Dim fontPtr As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(fontBytes.Length)
            System.Runtime.InteropServices.Marshal.Copy(fontBytes, 0, fontPtr, fontBytes.Length)

            ' メモリ内のフォントデータをプライベートフォントコレクションに追加
            pfc.AddMemoryFont(fontPtr, fontBytes.Length)

            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(fontPtr)

            ' フォントファミリーを設定
            customFontFamily = pfc.Families(0)
        Catch ex As Exception

        End Try

        If customFontFamily IsNot Nothing Then
            lblMainDisplay.Font = New Drawing.Font(customFontFamily, lblMainDisplay.Font.Size, FontStyle.Regular)
            lblMainDisplay.Text = "0.000"
            lblMainDisplay.Invalidate() ' 再描画を強制
            lblMainDisplay.Update()     ' 即座に更新
        End If

        ' This runs on the thread pool and is not awaited, so Load finishes without waiting for
        ' it.
        Task.Run(Async Function()
                     Await FadeOthersVolumeAsync(1.0F, 100)
                 End Function)

    End Sub

    ''' <summary>
    ''' signalStep is only ever increased here, so it must be back at 0 before tmrSignal is started
    ''' again. The interval is forced to 1000 ms, so steps 1 to 3 light reds 0, 1 and 2 one second
    ''' apart. Step 4 comes a second later and picks the pause, and step 5 fires 2 to 3 s after
    ''' that, so go comes 5 to 6 s after the first red.
    ''' </summary>
    Private Sub tmrSignal_Tick(sender As System.Object, e As System.EventArgs) Handles tmrSignal.Tick
        signalStep += 1
        tmrSignal.Interval = 1000
        Select Case signalStep
            Case 1, 2, 3
                frm3.SetRed(signalStep - 1)
                PlayPoSE()
            Case 4
                ' Random.Next excludes its upper bound, so the pause is 2000 to 3000 ms inclusive.
                tmrSignal.Interval = rndWait.Next(2000, 3001)
            Case 5
                tmrSignal.Stop()
                If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then frm3.GoSignal(currentConfig.DisplayTimeSec)
                '2) 音は一番下を鳴らす（スタート扱い）
                PlayUnifiedSE()
                ' 3) タイマーのスタート処理のみ実行（UI制御やキャンセル判定は不要）
                Select Case currentConfig.MeasureModeIndex
                    ' Only modes 1 and 3 start timing here; every other mode gets just the go
                    ' signal, the sound and the button refresh.
                    Case 1, 3
                        ' swChata restarts on every go in these modes. If startTick1 and
                        ' startTick2 are both already set, nothing else starts.
                        swChata.Restart()

                        '----------------------------------------
                        '選択未完了ならばタイム測定開始ボタンと全く同じ動作
                        If startTick1 = 0 AndAlso Not isShowingResult Then
                            ' Reached when no first start is recorded and no result is showing, so
                            ' it behaves exactly like pressing the start button.
                            StartMeasure()

                            '----------------------------------------
                            '選択完了時の処理
                            '----------------------------------------
                            '４）最初の計測開始
                        ElseIf startTick2 = 0 Then
                            ' These are TimeSpan ticks of 100 ns, whatever Stopwatch.Frequency is:
                            ' 1.5 s is 15,000,000 ticks.
                            startTick2 = masterSW.Elapsed.Ticks     '高精度スタートタイムを確定
                            ' フラグリセット
                            isDQ_Next = False
                            isFoulStart_Next = False

                            ' This is the second-start branch. The entered number is kept in both
                            ' currentZekken_Next and tempZekken, then the box is cleared and
                            ' focused for the next entry, and an empty number shows as "-" on the
                            ' indicator.
                            currentZekken_Next = txtZekken.Text.Trim '<<=現在のゼッケンNo

                            tempZekken = currentZekken_Next

                            txtZekken.Text = "" 'クリア
                            txtZekken.Focus()
                            lblNextIndicator.Visible = True '<<=ネクストコース表示をON
                            '☆アクティブタイマーを作動
                            lblNextIndicator.Text = $"No.{If(String.IsNullOrEmpty(currentZekken_Next), "-", currentZekken_Next)} ON COURSE : 0:00.000"
                            ' バックグラウンドでフェードアウト
                            Task.Run(Async Function()
                                         Await FadeOthersVolumeAsync(1.0F, 1000)
                                     End Function)

                        End If

                End Select
                ' This runs for every mode once the go signal has fired.
                UpdateButtonStates()
        End Select

    End Sub
#End Region

End Class
