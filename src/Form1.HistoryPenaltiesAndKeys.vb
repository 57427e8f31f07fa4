' This code keeps the run history, penalty counters and keyboard shortcuts of the lap-timer
' window, and pushes its settings out to frm2 and frm3. A history row is one string of five
' comma-separated "label value" fields (car, time, logged clock time, touch, fall) built by
' AppendRecord. The editor, the best-time scan and the CSV export all split that row on commas and
' read the text after the first colon, so any change to the row layout must be made in all of
' them. Penalties are counted in two pairs, current run and next run, picked by startTick2 and
' isShowingResult. Every count change ends in UpdatePenaltyDisplay, which rebuilds the icon panels
' and mirrors them to frm2. ProcessCmdKey turns configured keys into PerformClick calls, so
' keyboard and mouse run the same Click handlers.
Imports NAudio.Wave
Imports System.Speech.Synthesis
Imports System.Drawing.Text
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '次



    ' ユーザーがアイコン以外のコントロールをクリック（フォーカス）した時
    Private Sub Shared_MouseUp(sender As Object, e As MouseEventArgs)
        ' 1. 生存確認
        If Me.IsDisposed OrElse sender Is Nothing Then Return

        ' 2. ボタンとしてキャスト
        Dim b As Button = DirectCast(sender, Button)

        ' 3. コントロールの有効チェック
        If b.IsDisposed OrElse Not b.IsHandleCreated Then Return

        ' DirectCast above throws if the sender is not a Button, so this handler must only be
        ' attached to buttons.
        Dim isPointerOver As Boolean

        ' 4. フォーカスを外してボタンの表示を整える
        Me.ActiveControl = Nothing
        ' Clearing ActiveControl first removes the focus rectangle. The colours then show whether
        ' the cursor is still over the button: blue text and border while hovering, white text
        ' with a dark grey border once the cursor has left. A disabled button keeps whatever
        ' colours it already had.
        If b.Enabled Then
            ' クリック後にマウスがコントロール内にあるか判定
            isPointerOver = b.ClientRectangle.Contains(b.PointToClient(Cursor.Position))
            If isPointerOver Then
                ' マウスがあればフォーカス枠を「フォーカスあり」の状態にしておく
                b.ForeColor = Color.Blue                    '文字色
                b.FlatAppearance.BorderColor = Color.Blue   '外枠の色
            Else
                b.ForeColor = Color.White                   '文字色
                b.FlatAppearance.BorderColor = Color.FromArgb(64, 64, 64) '外枠の色
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stop does one of three things, checked in order: stop timing while either run has a start
    ''' tick, abort a running signal sequence, or clear the idle display when no result is on
    ''' screen. With a result shown and nothing timing, a press changes nothing.
    ''' </summary>
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click

        'CTRLキーが押されていれば、ショートカットキー設定モードへ移行
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            QuickSetKey("STOP", currentConfig.StopKey)
            Return
        End If

        ' A repeat press inside ChataTimeSec of the last accepted one is ignored. With 1.0 s, a
        ' second press 0.4 s later exits here, while one at 1.2 s restarts the stopwatch and stops
        ' the run.
        If startTick1 > 0 OrElse startTick2 > 0 Then
            'チャタリング防止タイムのチェック
            If swChataStop.IsRunning AndAlso swChataStop.Elapsed.TotalSeconds < currentConfig.ChataTimeSec Then
                Exit Sub
            Else
                'チャタリング防止タイマーをリセットして開始
                swChataStop.Restart()

                ' Mode indices 0 and 1 stop through StopOverlapMeasure. Indices 2 and 3 use
                ' StopMeasure, which is skipped while a false start is flagged.
                If currentConfig.MeasureModeIndex <= 1 Then
                    '光電管だけの場合
                    StopOverlapMeasure()
                Else
                    'シグナル使用の場合
                    '走行中の場合のみ計測を止める
                    If Not isFoulStart Then
                        StopMeasure()
                    End If
                End If
            End If


        ElseIf tmrSignal.Enabled Then
            ' The signal sequence is abandoned. signalStep goes back to 0 so the next start begins
            ' at the first step. The bib box is cleared and focused for new input, and both
            ' secondary windows are returned to their idle display.
            tmrSignal.Stop()
            signalStep = 0
            ResetRaceState()
            txtZekken.Text = ""
            txtZekken.Focus()
            If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
                frm2.UnlockDisplay()
                frm2.UpdateTime("0.000")
                frm2.RefreshPenaltyIcons(0, 0)
            End If
            If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
                frm3.ResetSignals()
            End If


            '停止中　かつ　表示中だったタイムの　またはまだ何も計測してない場合
        ElseIf Not isShowingResult AndAlso startTick1 = 0 AndAlso startTick2 = 0 Then

            ' ResetRaceState repeats the same idle and no-result checks before it clears anything.
            Call ResetRaceState()

            '計測表示をリセット　（次の走行へ）
            lblMainDisplay.Text = "0.000"

        End If


    End Sub

    ''' <summary>
    ''' Lets the user correct a history row's car number and penalty counts. The time is recomputed
    ''' by taking out the old penalty seconds and adding the new ones. Cancelling or entering bad
    ''' input at any prompt leaves the row unchanged.
    ''' </summary>
    Private Sub lstHistory_DoubleClick(sender As Object, e As EventArgs) Handles lstHistory.DoubleClick
        ' 言語判定
        Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

        Dim selectedIndex As Integer = lstHistory.SelectedIndex

        If selectedIndex = -1 Then Return

        ' 選択されたテキストを取得 (例: "ゼッケン: 288 ,タイム: 0:06.778 ,走行時刻: 14:30 ,タッチ: 2 ,転倒: 1")
        Dim selectedText As String = lstHistory.Items(selectedIndex).ToString()

        ' カンマで分割
        Dim parts As String() = selectedText.Split(","c)
        ' AppendRecord rows always have five fields. Anything shorter is not a recognised row and
        ' is left alone.
        If parts.Length < 5 Then Return

        ' 各項目からデータを抽出
        ' 例: "ゼッケン: 288" -> "288"
        Dim oldZekken As String = parts(0).Substring(parts(0).IndexOf(":") + 1).Trim()
        ' Each value is the text after the first colon of its field, so "タッチ: 2" gives "2".
        Dim oldP1 As String = parts(3).Substring(parts(3).IndexOf(":") + 1).Trim()
        Dim oldP2 As String = parts(4).Substring(parts(4).IndexOf(":") + 1).Trim()


        ' --- 1. 入力用ダイアログの起動 ---
        Dim strNewZekken As String = If(isEn, "Edit Car No.:", "ゼッケンを修正:")
        Dim strNewP1 As String = If(isEn, "Edit Touch (P1) count:", "タッチ(P1)回数を修正:")
        Dim strNewP2 As String = If(isEn, "Edit Fall (P2) count:", "転倒(P2)回数を修正:")
        Dim strTitle As String = If(isEn, "Edit", "修正")
        ' InputBox returns an empty string on Cancel, so Cancel and a blank car number both end
        ' the edit before any state is touched.
        Dim newZekken As String = InputBox(strNewZekken, strTitle, oldZekken)
        If String.IsNullOrWhiteSpace(newZekken) Then Return ' キャンセルまたは空

        Dim newP1 As Integer, newP2 As Integer
        ' Non-numeric text or Cancel ends the edit here. Negative numbers pass TryParse and are
        ' accepted.
        If Not Integer.TryParse(InputBox(strNewP1, strTitle, oldP1), newP1) Then Return
        If Not Integer.TryParse(InputBox(strNewP2, strTitle, oldP2), newP2) Then Return

        ' --- 2. グローバル変数の更新 ---
        ' 現在のカウントを更新（次の走行のカウントを減らす場合を考慮し、入力された値で上書き）
        ' A car being timed keeps its own counts; the edited row's counts only show while idle.
        If startTick1 = 0 AndAlso startTick2 = 0 Then
            p1Count = newP1
            p2Count = newP2
        End If
        UpdatePenaltyDisplay() ' 画面の回数表示を更新

        ' --- 3. リストの更新 ---
        Try
            ' 文字列解析と元タイムの復元
            ' parts(2) は表示用の時刻 (例: "走行時刻: 14:30") なので parts(1) のタイムを使う
            Dim originalTimeStr As String = parts(1).Substring(parts(1).IndexOf(":") + 1).Trim()

            ' The time field keeps its own colon because only the label's colon is cut off: " タイム:
            ' 0:06.778" becomes "0:06.778". That value matches "m\:ss\.fff". A DQ or false-start
            ' phrase matches none of the formats, and the edit stops there after the counts above
            ' have already been applied.
            Dim formats() As String = {"m\:ss\.fff", "mm\:ss\.fff", "s\.fff", "ss\.fff", "g"}

            Dim originalTime As TimeSpan
            If Not TimeSpan.TryParseExact(originalTimeStr, formats, Nothing, originalTime) Then
                Return ' DQやフライングのテキストが時間に入っている場合
            End If


            ' --- 4. 「現在保持している前回のペナルティ時間」を抜いて「新しいペナルティ時間」を加算 ---

            ' 前回のペナルティ秒数を一旦抜く
            Dim oldPenaltySeconds As Double = (Integer.Parse(oldP1) * CDbl(numPenalty1Sec.Value)) + (Integer.Parse(oldP2) * CDbl(numPenalty2Sec.Value))

            ' 新しいペナルティ秒数を加算
            Dim newPenaltySeconds As Double = (newP1 * CDbl(numPenalty1Sec.Value)) + (newP2 * CDbl(numPenalty2Sec.Value))

            ' Uses the current penalty-second settings for both the old and the new counts. For
            ' example, 0:06.778 with P1=2 and P2=1 at 1 s and 5 s gives 7 s old penalty; editing
            ' to P1=1 and P2=1 gives 6 s, so the result is 6.778 − 7 + 6 = 5.778, shown as
            ' 0:05.778.
            Dim updatedTime As TimeSpan = originalTime.Subtract(TimeSpan.FromSeconds(oldPenaltySeconds)).Add(TimeSpan.FromSeconds(newPenaltySeconds))

            ' リストの項目を文字列で丸ごと上書き（時刻部分も現在のまま維持）
            Dim strZekCar As String = If(isEn, "Car No.:", "ゼッケン:")
            Dim strZekTime As String = If(isEn, "Time:", "タイム:")
            Dim strZekTou As String = If(isEn, "Touch:", "タッチ:")
            Dim strZekTento As String = If(isEn, "Fall:", "転倒:")
            ' Rebuilds the row in AppendRecord's five-field layout. The logged-time field parts(2)
            ' is kept verbatim, label included, while the other labels follow the current UI
            ' language.
            lstHistory.Items(selectedIndex) = $"{strZekCar} {newZekken.Trim()} ,{strZekTime} {updatedTime.ToString("m\:ss\.fff")} ,{parts(2).Trim()} ,{strZekTou} {newP1} ,{strZekTento} {newP2}"

            ' 最速などの再計算
            RecalculateBestFromHistory()

        Catch ex As Exception
            ' Also reached when the old counts in the row are not integers, because Integer.Parse
            ' throws on them.
            Dim errorPrefix As String = If(isEn, "Edit Error: ", "修正エラー: ")
            MessageBox.Show(errorPrefix & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Rescans every history row and keeps the smallest time that parses. Rows holding a DQ phrase,
    ''' and malformed rows, are skipped. If no row parses, bestTimeSpan stays MaxValue and the
    ''' placeholder text is shown.
    ''' </summary>
    Private Sub RecalculateBestFromHistory()
        ' lstHistoryの全要素から最も速いタイムを再算出し、UIを更新するヘルパー関数

        bestTimeSpan = TimeSpan.MaxValue

        ' These must match the formats the edit handler accepts, or a row that can be edited would
        ' never count as best.
        Dim formats() As String = New String() {"m\:ss\.fff", "mm\:ss\.fff", "s\.fff", "ss\.fff", "g"}

        ' リストの要素名で走査してbestTimeSpanを見つけ直す
        For Each itemObj As Object In lstHistory.Items
            ' A row with fewer than two fields throws IndexOutOfRange on p(1). The empty Catch
            ' skips that row, so one bad row cannot stop the scan.
            Try
                Dim p() As String = itemObj.ToString().Split(","c)
                ' ゼッケン: 123 ,タイム: 1:02.567 ,走行時刻: 14:30 ,タッチ: 0 ,転倒: 0
                Dim tStr As String = p(1).Substring(p(1).IndexOf(":") + 1).Trim()
                Dim ts As TimeSpan
                If TimeSpan.TryParseExact(tStr, formats, Nothing, ts) Then
                    If ts < bestTimeSpan Then
                        bestTimeSpan = ts
                    End If
                End If
            Catch
            End Try
        Next

        ' UIの表示を更新
        lblBestDisplay.Text = If(bestTimeSpan = TimeSpan.MaxValue, "BEST TIME: -:--.---", $"BEST TIME: {bestTimeSpan.ToString("m\:ss\.fff")}")
    End Sub

    ''' <summary>
    ''' Builds a spoken form of a number one digit at a time, joined with no separator. "288" gives
    ''' "TwoEightEight" in a non-Japanese UI and "ニイハチハチ" in a Japanese one. Non-digit characters
    ''' give an empty reading and are dropped, so "12A" gives "OneTwo".
    ''' </summary>
    Private Function ConvertDigitToReading(digits As String) As String
        Dim readings As New List(Of String)
        Dim num As String = digits.Trim()
        For Each c As Char In num
            Dim reading As String = ToReading(c)
            If Not String.IsNullOrEmpty(reading) Then
                readings.Add(reading)
            End If
        Next
        Return String.Join("", readings)
    End Function

    ''' <summary>
    ''' The UI culture is read again for every character. Any culture whose name does not start with
    ''' "ja" gets the English words.
    ''' </summary>
    Private Function ToReading(numChar As Char) As String

        Dim isJapanese As Boolean = Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja") '日本語かどうか

        If isJapanese = False Then
            Select Case numChar
                Case "0"c : Return "Zero"
                Case "1"c : Return "One"
                Case "2"c : Return "Two"
                Case "3"c : Return "Three"
                Case "4"c : Return "Four"
                Case "5"c : Return "Five"
                Case "6"c : Return "Six"
                Case "7"c : Return "Seven"
                Case "8"c : Return "Eight"
                Case "9"c : Return "Nine"
                Case Else : Return ""
            End Select
        Else
            Select Case numChar
                Case "0"c : Return "ゼロ"
                Case "1"c : Return "イチ"
                Case "2"c : Return "ニイ"
                Case "3"c : Return "サン"
                Case "4"c : Return "ヨン"
                Case "5"c : Return "ゴオ"
                Case "6"c : Return "ロク"
                Case "7"c : Return "ナナ"
                Case "8"c : Return "ハチ"
                Case "9"c : Return "キュウ"
                Case Else : Return ""
            End Select
        End If


    End Function

    ''' <summary>
    ''' Inserts the newest run at the top of the history. The penalty counts written are whatever
    ''' p1Count and p2Count hold at the moment of the call.
    ''' </summary>
    Private Sub AppendRecord(zekken As String, time As String)

        ' 言語判定
        Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        Dim displayTime = time '表示用時間
        ' For a disqualified run the time text is replaced by a phrase. A false start takes
        ' precedence over a missed course. A configured phrase is used unless it is blank or
        ' whitespace, in which case the built-in default in the UI language is used.
        If isDQ = True Then
            Dim strFlying As String = If(isEn, "False Start", "フライング")
            Dim strDQ As String = If(isEn, "Missed Course", "ミスコース")

            If isFoulStart Then
                ' フライングのフレーズが設定されていればそれを採用
                If String.IsNullOrWhiteSpace(currentConfig.FlyingPhrase) Then
                    finalDisplayString = strFlying
                Else
                    finalDisplayString = currentConfig.FlyingPhrase
                End If
            Else
                ' 通常ミスのフレーズが設定されていればそれを採用
                If String.IsNullOrWhiteSpace(currentConfig.DQPhrase) Then
                    finalDisplayString = strDQ
                Else
                    finalDisplayString = currentConfig.DQPhrase
                End If
            End If

            ' finalDisplayString is a form-level field, so it keeps this phrase after the method
            ' returns.
            displayTime = finalDisplayString '表示用時間

        End If

        ' 1. ラベル文字列の定義
        Dim strZekCar As String = If(isEn, "Car No.:", "ゼッケン:")
        Dim strZekTime As String = If(isEn, "Time:", "タイム:")
        Dim strZekTime2 As String = If(isEn, "Logged:", "走行時刻:")
        Dim strZekTou As String = If(isEn, "Touch:", "タッチ:")
        Dim strZekTento As String = If(isEn, "Fall:", "転倒:")

        ' 履歴（History）への書き込み
        Dim newItemText As String = $"{strZekCar} {zekken} ,{strZekTime} {displayTime} ,{strZekTime2} {Date.Now:HH:mm} ,{strZekTou} {p1Count} ,{strZekTento} {p2Count}"
        ' Inserting at index 0 keeps the list newest-first. Setting TopIndex scrolls back to the
        ' top so the new row is visible.
        lstHistory.Items.Insert(0, newItemText)
        ' 一番上の項目を表示
        lstHistory.TopIndex = 0

    End Sub

    ''' <summary>
    ''' Exports the history and then offers to clear it. Each list row is written verbatim as one
    ''' line, so every CSV field still carries its label, for example "Car No.: 288 ".
    ''' </summary>
    Private Sub btnSaveCSV_Click(sender As Object, e As EventArgs) Handles btnSaveCSV.Click
        ' 言語判定
        Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        ' An empty history shows a message and returns without opening the save dialog.
        If lstHistory.Items.Count = 0 Then
            Dim errMsg As String = If(isEn, "No history to save.", "保存する履歴がありません。")
            MessageBox.Show(errMsg)
            Return
        End If
        Dim sfd As New System.Windows.Forms.SaveFileDialog()

        ' 多言語でファイルフィルタを作成
        Dim filterText As String = If(isEn, "CSV File|*.csv", "CSVファイル|*.csv")
        ' The default name comes from the current time in yyyyMMdd_HHmm form.
        sfd.FileName = $"LapLog_{Date.Now:yyyyMMdd_HHmm}.csv"
        sfd.Filter = filterText

        If sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                ' False overwrites an existing file. Encoding.UTF8 writes a byte-order mark at the
                ' start of the file.
                Using writer As New IO.StreamWriter(sfd.FileName, False, System.Text.Encoding.UTF8)
                    For Each item In lstHistory.Items
                        writer.WriteLine(item.ToString())
                    Next
                End Using

                Dim successMsg As String = If(isEn,
                "CSV file saved successfully. You can now reset the history.",
                "CSVファイルを正常に保存しました。続けて履歴のリセットが出来ます。")
                MessageBox.Show(successMsg)

                ' The reset button still asks for its own Yes/No confirmation, so a save does not
                ' clear the history by itself. If the write throws, this line is never reached.
                Call btnResetHistory.PerformClick()

            Catch ex As Exception
                Dim errorPrefix As String = If(isEn, "Save failed: ", "保存失敗: ")
                MessageBox.Show(errorPrefix & ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Empties the history and returns the best time, best split and best car labels to their
    ''' placeholders. The penalty counters are not changed here; the last call only redraws them.
    ''' </summary>
    Private Sub btnResetHistory_Click(sender As Object, e As EventArgs) Handles btnResetHistory.Click

        '履歴が空なら終了
        If lstHistory.Items.Count = 0 Then Exit Sub


        Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        Dim msg As String = If(isEn, "Reset history. Are you sure?", "履歴をリセットします。よろしいですか？")
        Dim title As String = If(isEn, "Confirm", "確認")
        If MessageBox.Show(msg, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            lstHistory.Items.Clear()
            bestTimeSpan = TimeSpan.MaxValue
            bestSplitTimeSpan = TimeSpan.Zero
            lblBestDisplay.Text = "BEST TIME: -:--.---"
            lblBestSplit.Text = "SPLIT TIME: -:--.---"
            lblBestCarNo.Text = "--"
            UpdatePenaltyDisplay()
        End If
    End Sub

    ''' <summary>
    ''' A Ctrl+click assigns a shortcut key instead of counting a penalty. Otherwise a touch goes to
    ''' the next-run counter while the second run is being timed or a result is on screen, and to
    ''' the current run in all other cases. The other three penalty handlers follow the same rule,
    ''' and the two cancel handlers never let a count go below zero.
    ''' </summary>
    Private Sub btnP1_Add_Click(sender As Object, e As EventArgs) Handles btnP1_Add.Click
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
            QuickSetKey(If(isEn, "Add CONE Touch", "パイロンタッチ加算"), currentConfig.P1AddKey)
            Return
        End If
        ' 次走行が走行中またはリザルト表示中は次走行側に加算
        If startTick2 > 0 OrElse isShowingResult Then
            p1Count_Next += 1
        Else
            p1Count += 1
        End If
        UpdatePenaltyDisplay()
    End Sub

    Private Sub btnP1_Cancel_Click(sender As Object, e As EventArgs) Handles btnP1_Cancel.Click
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
            QuickSetKey(If(isEn, "Cancel CONE Touch", "パイロンタッチ取消"), currentConfig.P1CancelKey)
            Return
        End If
        ' 次走行が走行中またはリザルト表示中は次走行側から減算
        If startTick2 > 0 OrElse isShowingResult Then
            If p1Count_Next > 0 Then p1Count_Next -= 1
        Else
            If p1Count > 0 Then p1Count -= 1
        End If
        UpdatePenaltyDisplay()
    End Sub

    Private Sub btnP2_Add_Click(sender As Object, e As EventArgs) Handles btnP2_Add.Click
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
            QuickSetKey(If(isEn, "Add CONE Fall", "パイロン転倒加算"), currentConfig.P2AddKey)
            Return
        End If
        ' 次走行が走行中またはリザルト表示中は次走行側に加算
        If startTick2 > 0 OrElse isShowingResult Then
            p2Count_Next += 1
        Else
            p2Count += 1
        End If
        UpdatePenaltyDisplay()
    End Sub

    Private Sub btnP2_Cancel_Click(sender As Object, e As EventArgs) Handles btnP2_Cancel.Click
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
            QuickSetKey(If(isEn, "Cancel CONE Fall", "パイロン転倒取消"), currentConfig.P2CancelKey)
            Return
        End If
        ' 次走行が走行中またはリザルト表示中は次走行側から減算
        If startTick2 > 0 OrElse isShowingResult Then
            If p2Count_Next > 0 Then p2Count_Next -= 1
        Else
            If p2Count > 0 Then p2Count -= 1
        End If
        UpdatePenaltyDisplay()
    End Sub


    ''' <summary>
    ''' Switches between maximized and normal. A minimized window is not Maximized, so it becomes
    ''' maximized.
    ''' </summary>
    Public Sub btnMaximizeForm2_Click(sender As Object, e As EventArgs)
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' 「状態が最大なら通常に、それ以外(通常時)なら最大に」切り替える
            frm2.WindowState = If(frm2.WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized)
        End If
    End Sub

    ''' <summary>
    ''' Setting frm2 to Nothing makes every "frm2 IsNot Nothing" check in this form treat the
    ''' display as closed.
    ''' </summary>
    Public Sub btnCloseForm2_Click(sender As Object, e As EventArgs)
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            frm2.Close()
            frm2 = Nothing ' 参照をクリア
        End If
    End Sub


    ''' <summary>
    ''' Redraws all four penalty icon panels from the counters and sends the main counts to frm2.
    ''' Every caller that changes a count relies on this method to show the change.
    ''' </summary>
    Private Sub UpdatePenaltyDisplay()

        ' The icons are disposed, not only removed, so their window handles are freed.
        For Each pb As Control In {flowP1Icons, flowP2Icons, flowP1NextIcons, flowP2NextIcons}.SelectMany(Function(p) p.Controls.Cast(Of Control)()).ToList() : pb.Dispose() : Next
        flowP1Icons.Controls.Clear()
        flowP2Icons.Controls.Clear()

        ' While a result is displayed, the large panels show the counts saved with that result.
        ' Otherwise they show the live counts.
        Dim curP1 = If(isShowingResult AndAlso lastResultRecord IsNot Nothing, lastResultRecord.P1Count, p1Count)
        Dim curP2 = If(isShowingResult AndAlso lastResultRecord IsNot Nothing, lastResultRecord.P2Count, p2Count)

        AddIconsToPanel(flowP1Icons, My.Resources.Resource1.icon_touch, curP1, New Size(50, 50))
        AddIconsToPanel(flowP2Icons, My.Resources.Resource1.icon_fall, curP2, New Size(50, 50))

        flowP1NextIcons.Controls.Clear()
        flowP2NextIcons.Controls.Clear()

        ' --- 次走行ペナルティアイコンの更新 (Next) ---
        ' 以下のいずれかの時に表示する：
        ' A.次走がすでにスタートしている (startTick2 > 0)
        ' B.次走が失格またはフライング (isDQ_Next / isFoulStart_Next)
        ' C.リザルト中かつ走行中 (isShowingResult AndAlso startTick1 > 0)

        If startTick2 > 0 OrElse isDQ_Next OrElse isFoulStart_Next OrElse (isShowingResult AndAlso startTick1 > 0) Then

            Dim nextP1 = If(isShowingResult AndAlso startTick2 = 0, p1Count, p1Count_Next)
            Dim nextP2 = If(isShowingResult AndAlso startTick2 = 0, p2Count, p2Count_Next)

            ' 常に更新（ループ中途表示でタッチ・転倒が0の時に消すため）
            If startTick2 > 0 OrElse Not isShowingResult Then
                ' Next-run icons are drawn when the second run has started. They are also drawn
                ' when no result is on screen, a next-run DQ or false-start flag is set, and a
                ' next count is above zero. For example, with startTick2=0, isDQ_Next true and
                ' p1Count_Next=2, two 25×25 touch icons are drawn.
                If startTick2 > 0 OrElse p1Count_Next > 0 OrElse p2Count_Next > 0 Then
                    AddIconsToPanel(flowP1NextIcons, My.Resources.Resource1.icon_touch, nextP1, New Size(25, 25))
                    AddIconsToPanel(flowP2NextIcons, My.Resources.Resource1.icon_fall, nextP2, New Size(25, 25))
                End If
            End If

        End If

        ' --- 第2表示画面の同期 ---
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' Form2側にあるRefresh用メソッドを呼び出す
            frm2.RefreshPenaltyIcons(curP1, curP2)
        End If

    End Sub

    ''' <summary>
    ''' Adds one PictureBox per count, all sharing the same Image. A count of zero or less adds
    ''' nothing. An omitted size, or Size(0,0), which compares equal to Nothing, falls back to
    ''' 32×32.
    ''' </summary>
    Private Sub AddIconsToPanel(panel As FlowLayoutPanel, iconImg As Image, count As Integer, Optional iconSize As Size = Nothing)
        If count <= 0 Then Exit Sub

        Dim targetSize = If(iconSize = Nothing, New Size(32, 32), iconSize)

        For i As Integer = 1 To count
            Dim pb As New PictureBox With {
                .Image = iconImg,
                .Size = targetSize,
                .SizeMode = PictureBoxSizeMode.Zoom,
                .Margin = New Padding(1)
            }
            panel.Controls.Add(pb)
        Next
    End Sub

    Private Sub ResetRaceState()

        ' 言語判定
        Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        ' Runs only when neither run has a positive start tick and no result is shown, so it
        ' cannot wipe a run that is being timed or displayed. It clears both runs' bibs, flags,
        ' penalties and stopwatches together.
        If startTick1 <= 0 AndAlso startTick2 <= 0 AndAlso Not isShowingResult Then

            startTick1 = 0
            startTick2 = 0

            sw.Reset()
            sw2.Reset()

            swOffset = TimeSpan.Zero

            currentZekken = ""
            currentZekken_Next = ""

            tempZekken = ""

            isDQ = False 'DQ中か？
            isFoulStart = False 'フライングか？

            isDQ_Next = False '次走行のDQ中か？
            isFoulStart_Next = False '次走行のフライング？

            p1Count = 0
            p2Count = 0 '失格のペナルティカウント

            p1Count_Next = 0
            p2Count_Next = 0 '失格のペナルティカウント(次走行用)

            tempSplit = TimeSpan.Zero

            lblMainDisplay.Text = "0.000"      '(分0秒0ミリ秒)
            lblMainDisplay.ForeColor = Color.White

            ' Puts the goal-waiting label back to its no-bib text in the UI language.
            lblZekken.Text = If(isEn, "Waiting for gorl:None", "ゴール待ち:未入力")

            SetLabelIdleState(lblFlying)
            SetLabelIdleState(lblMiss)
            SetLabelIdleState(lblFoulNext)
            SetLabelIdleState(lblDQNext)

            ' ペナルティ表示アイコンのクリア
            UpdatePenaltyDisplay()

            ' Runs after every field has been cleared, so the button states are worked out from
            ' the idle state.
            UpdateButtonStates()

        End If

    End Sub


    ''' <summary>
    ''' Fits the bib text inside the box by stepping the font down from 48 pt, one point at a time,
    ''' until the measured width is below the box width minus 10. The size never goes below 8 pt.
    ''' For a 200-pixel box the limit is 190 pixels. Empty text goes straight back to 48 pt.
    ''' </summary>
    Private Sub txtZekken_TextChanged(sender As Object, e As EventArgs) Handles txtZekken.TextChanged

        Dim tb As TextBox = CType(sender, TextBox)
        Dim displayWidth As Single = tb.Width - 10

        Dim startFontSize As Single = 48
        If String.IsNullOrEmpty(tb.Text) Then
            tb.Font = New Font(tb.Font.FontFamily, startFontSize)
            Exit Sub
        End If


        ' 文字列の幅を測定して、収まるサイズを探す
        Using g As Graphics = tb.CreateGraphics()
            While startFontSize > 8
                Using checkFont As New Font(tb.Font.FontFamily, startFontSize)
                    Dim s As SizeF = g.MeasureString(tb.Text, checkFont)
                    If s.Width < displayWidth Then
                        Exit While
                    End If
                    startFontSize -= 1 ' 1ずつ小さくしてチェック
                End Using
            End While
        End Using

        ' 新しいフォントを適用
        tb.Font = New Font(tb.Font.FontFamily, startFontSize)


    End Sub

    ''' <summary>
    ''' A right-click selects the row under the cursor before the menu opens, so Delete acts on that
    ''' row. A right-click on empty space shows no menu.
    ''' </summary>
    Private Sub lstHistory_MouseDown(sender As Object, e As MouseEventArgs) Handles lstHistory.MouseDown
        If e.Button = MouseButtons.Right Then
            'クリックされた位置にあるアイテムのインデックスを取得
            Dim index As Integer = lstHistory.IndexFromPoint(e.Location)

            If index <> -1 Then
                '右クリックされたアイテムを選択状態にする
                lstHistory.SelectedIndex = index

                'メニューをマウス位置に表示
                ContextMenuStrip1.Show(lstHistory, e.Location)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected row after a Yes/No confirmation. The best time is then scanned again,
    ''' because the deleted row may have held it.
    ''' </summary>
    Private Sub この履歴を削除ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles この履歴を削除ToolStripMenuItem.Click
        If lstHistory.SelectedIndex <> -1 Then
            ' 言語判定
            Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")

            Dim msg As String = If(isEn, "Are you sure you want to delete this history?", "この履歴を削除しますか？")
            Dim title As String = If(isEn, "Confirm Delete", "削除確認")

            If MessageBox.Show(msg, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then


                lstHistory.Items.RemoveAt(lstHistory.SelectedIndex)

                ' 削除後、必要なら最速を再計算
                RecalculateBestFromHistory()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False and shows a warning when the signal window is not open. Returns True when frm3
    ''' exists and has not been disposed.
    ''' </summary>
    Private Function CheckSignalForm() As Boolean
        ' 言語判定
        Dim isEn As Boolean = Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        ' 第3表示が開かれていない、または破棄されている場合
        If frm3 Is Nothing OrElse frm3.IsDisposed Then
            Dim msg As String = If(isEn, "Please open the Signal Window.", "シグナル画面を開いてください。")
            Dim title As String = If(isEn, "Notice", "通知")
            MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Routes configured shortcut keys to their buttons before the focused control sees them. The
    ''' key is consumed by returning True, so focus does not move to the clicked button. When
    ''' chkKaki is checked, every key passes through unchanged and the IME is left alone.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' 書き込みモードでないときはIME強制OFF
        If Not chkKaki.Checked Then ForceImeOff()

        ' 1. SpaceキーとしてのボタンをPerformClick()すると、押したボタンに
        '   フォーカスが移動してしまいSpaceキー入力全般に不都合があるため
        ' 2. Space、Enter以外のキーのPerformClick()実行時にボタンに
        '   フォーカスが移動すると再度Space、Enterで誤動作の可能性あるため　の回避

        If chkKaki.Checked Then
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If

        ' 修飾キーを除去したキーコードを取得
        Dim keyValue As Integer = keyData And Not Keys.Modifiers
        Dim targetBtn As Button = Nothing

        ' まずは現在の設定と一致するボタンを探す
        Select Case keyValue
            ' Select Case takes the first matching case. If two actions share a key, the one
            ' listed earlier wins, for example Start before Stop.
            Case currentConfig.StartKey : targetBtn = btnStart
            Case currentConfig.StopKey : targetBtn = btnStop
            Case currentConfig.TentouKey : targetBtn = btnTentou
            Case currentConfig.DQKey : targetBtn = btnDisqualified
            Case currentConfig.P1AddKey : targetBtn = btnP1_Add
            Case currentConfig.P1CancelKey : targetBtn = btnP1_Cancel
            Case currentConfig.P2AddKey : targetBtn = btnP2_Add
            Case currentConfig.P2CancelKey : targetBtn = btnP2_Cancel
            Case currentConfig.SplitKey : targetBtn = btnSplit

        End Select

        '--- 一致するボタンが見つかった場合の処理 ---
        If targetBtn IsNot Nothing AndAlso targetBtn.Enabled Then
            ' A disabled target is not consumed and falls through to the base handling.
            FlashButton(targetBtn)
            targetBtn.PerformClick()
            Return True

        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    ''' <summary>
    ''' Handles only the Split, Start and Stop keys. Split is clicked only when its button is
    ''' enabled. Start and Stop are clicked without checking, and the key is always marked handled
    ''' so it is not typed anywhere.
    ''' </summary>
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Not chkKaki.Checked Then
            With CurrentConfig
                If e.KeyCode = .SplitKey Then
                    If btnSplit.Enabled Then
                        btnSplit.PerformClick()
                        e.Handled = True
                        e.SuppressKeyPress = True
                    End If
                ElseIf e.KeyCode = .StartKey Then
                    btnStart.PerformClick()
                    e.Handled = True
                    e.SuppressKeyPress = True
                ElseIf e.KeyCode = .StopKey Then
                    btnStop.PerformClick()
                    e.Handled = True
                    e.SuppressKeyPress = True

                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Any key bound to an action is kept out of the bib box, so pressing a shortcut there triggers
    ''' the action without typing a character.
    ''' </summary>
    Private Sub txtZekken_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZekken.KeyDown
        'ゴールに到達した合図のゼッケンテキストボックス専用へ送るキー無効化
        'ショートカットキーに割り当てたキーは文字として入力しない
        With CurrentConfig
            If e.KeyCode = .StartKey OrElse
               e.KeyCode = .StopKey OrElse
               e.KeyCode = .TentouKey OrElse
               e.KeyCode = .DQKey OrElse
               e.KeyCode = .SplitKey OrElse
               e.KeyCode = .P1AddKey OrElse
               e.KeyCode = .P1CancelKey OrElse
               e.KeyCode = .P2AddKey OrElse
               e.KeyCode = .P2CancelKey Then
                e.SuppressKeyPress = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies the loaded settings in this order: fonts and colour to frm2, the course image to
    ''' frm3, the mode label and icon, then the penalty panels, shortcut captions and button states.
    ''' Either secondary window is skipped if it is not open.
    ''' </summary>
    Public Sub ApplyConfigToUI()
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        ' フォント装飾設定の適用


        Dim effectFont As New Font(
        currentConfig.EffectFontName,
        currentConfig.EffectFontSize,
        currentConfig.EffectFontStyle)

        ' EffectFontColor is stored as one packed ARGB integer.
        Dim effectColor As Color = Color.FromArgb(currentConfig.EffectFontColor)


        ' デフォルトのタイトル名を設定
        Me.Text = "ジムカーナラップタイマー"

        ' フォント & 色の適用
        If frm2 IsNot Nothing AndAlso Not frm2.IsDisposed Then
            ' 1. フォントファミリー（書体）のみ適用したフォントを作成
            ' （サイズや太字設定は、後で Form2 側でコース数に合わせて計算されます）
            Dim appliedFont As Font = lblMainDisplay.Font
            ' Only the typeface changes. The size, style and unit are copied from the main time
            ' label.
            If customFontFamily IsNot Nothing Then
                appliedFont = New Font(customFontFamily, lblMainDisplay.Font.Size, lblMainDisplay.Font.Style, lblMainDisplay.Font.Unit)
            End If

            ' 2. Form2のラベルに適用
            frm2.SetDisplayFonts(appliedFont, effectFont, effectColor)

            ' 3. 起動時にタイトル文字（EffectTitle）も反映
            frm2.UpdateEffectText(currentConfig.DisplayPhrase)

            ' 再描画を促す
            frm2.Invalidate()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''
        ' コース画像設定の反映
        ' 第3表示のコース画像適用処理
        If frm3 IsNot Nothing AndAlso Not frm3.IsDisposed Then
            ' ここでコンフィグに保存されている画像を反映
            frm3.SetCourseImage(currentConfig.CourseImagePath, currentConfig.InvertCourseImage)
        End If

        '''''''''''''''''''''''''''''''''''
        ' 計測モード名称のラベル更新とテキストカラー設定
        Dim modeNames() As String

        ' 言語判定
        If Not Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("ja") Then
            modeNames = New String() {"Sensor Start", "Signal Start", "Single Sensor (Loop)", "Single Sensor + Signal (Loop)"}
        Else
            modeNames = New String() {"光電管スタート", "シグナルスタート", "シングル光電管スタート", "シングル光電管シグナルスタート"}
        End If


        Dim idx As Integer = currentConfig.MeasureModeIndex
        ' An index outside 0–3 leaves the mode label and the icon as they were. Indices 0 and 2
        ' get cyan text, and 1 and 3 get gold.
        If idx >= 0 AndAlso idx < modeNames.Length Then
            ' モードに応じてテキスト色を変える
            lblMeasureMode.Text = If(modeNames(idx), "")
            Select Case idx
                Case 0, 2 '"光電管スタート"  "シングル光電管スタート"
                    lblMeasureMode.ForeColor = Color.Cyan
                Case 1, 3 '"シグナルスタート" "シングル光電管シグナルスタート"
                    lblMeasureMode.ForeColor = Color.Gold
            End Select
        End If

        ' アイコン
        Select Case idx
            Case 0
                picCurrentModeIcon.Image = My.Resources.Resource1.mode0
            Case 1
                picCurrentModeIcon.Image = My.Resources.Resource1.mode1
            Case 2
                picCurrentModeIcon.Image = My.Resources.Resource1.mode2
            Case 3
                picCurrentModeIcon.Image = My.Resources.Resource1.mode3
        End Select

        ' 2. ペナルティ表示を更新
        ' (フォームの読み込み時点では数字が0なので、アイコンは空ですが、
        ' 設定読み込み時の「枠組みのリセット」を兼ねて呼ぶのが適しています)
        UpdatePenaltyDisplay()

        ' ショートカットキーの表示
        UpdateButtonShortcutText()

        'スタートボタンが押せる状態にする
        UpdateButtonStates()    'Form1

    End Sub


End Class
