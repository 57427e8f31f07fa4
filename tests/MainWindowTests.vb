''' <summary>
''' Drives the main timing window by key presses and checks its labels, history rows and best time,
''' along with the signal window's lamps. As the tests use them, Space starts a car (and in modes 2
''' and 3 also stops it) and Z stops it. Q and A add and take back a touch, W and S add and take
''' back a fall, M marks a missed course, X takes a split, and Enter starts the signal countdown. A
''' touch adds 3 s and a fall 5 s unless the seconds boxes are changed. Each test opens its own
''' windows inside Using, and waits on timer-driven changes with time limits rather than assuming
''' when a tick lands.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartWritesDefaultsAndLabelsTheWindow()
        Using ui As New Ui()
            ' A fresh start writes the default settings file and shows sensor-start mode, with
            ' Space and Z as the start and stop keys.
            Assert.True(IO.File.Exists("appconfig.xml"))
            Assert.Equal("Sensor Start", ui.Main.lblMeasureMode.Text)
            Assert.NotNull(ui.Main.picCurrentModeIcon.Image)
            Assert.Equal("START( Space )", ui.Main.btnStart.Text)
            Assert.Equal("STOP( Z )", ui.Main.btnStop.Text)
            Assert.Equal("BEST TIME: -:--.---", ui.Main.lblBestDisplay.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TimedRunWithPenaltiesIsLoggedAndBecomesBest()
        Using ui As New Ui()
            ui.Main.txtZekken.Text = "12"
            ui.Press(Keys.Space)
            Assert.True(Ui.WaitFor(Function() ui.Main.lblMainDisplay.Text <> "0.000"))
            ui.Press(Keys.Q)
            ui.Press(Keys.Q)
            ui.Press(Keys.W)
            Ui.Pump(300)
            ui.Press(Keys.Z)
            Ui.Pump(100)
            Dim row = ui.Main.lstHistory.Items(0).ToString()
            Assert.StartsWith("Car No.: 12 ,Time: ", row)
            Assert.EndsWith(",Touch: 2 ,Fall: 1", row)
            ' Two touches at 3 s and one fall at 5 s add 11 s to a run of well under a second.
            Assert.Matches("Time: 11\.[0-9]{3} ", row)
            Assert.StartsWith("BEST TIME: 0:11.", ui.Main.lblBestDisplay.Text)
            Assert.Equal("12", ui.Main.lblBestCarNo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BestTimeChangesOnlyOnAFasterRun()
        Using ui As New Ui(Sub(c) Return)
            ' Run's second argument is the touch count. 2 touches (6 s) make car 1 the best, 3
            ' touches (9 s) are slower and leave it, and 0 touches give a time under ten seconds
            ' that takes over.
            ui.Run("1", 2)
            Assert.Equal("1", ui.Main.lblBestCarNo.Text)
            ui.Run("2", 3)
            Assert.Equal("1", ui.Main.lblBestCarNo.Text)
            ui.Run("3", 0)
            Assert.Equal("3", ui.Main.lblBestCarNo.Text)
            Assert.StartsWith("BEST TIME: 0:00.", ui.Main.lblBestDisplay.Text)
            Assert.Equal(3, ui.Main.lstHistory.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub StartWithinTheChatterTimeIsIgnored()
        ' With a 10 s chatter time, a second Space moments after the first is ignored: the button
        ' waits and no second car goes on course.
        Using ui As New Ui(Sub(c) c.ChataTimeSec = 10)
            ui.Press(Keys.Space)
            ui.Main.txtZekken.Text = "2"
            ui.Press(Keys.Space)
            Ui.Pump(100)
            Assert.Equal("WAIT...", ui.Main.btnStart.Text)
            Assert.Equal("No.-- ON COURSE : 0:00.000", ui.Main.lblNextIndicator.Text)
        End Using
    End Sub

    <Theory>
    <InlineData(2)>
    <InlineData(3)>
    Public Sub FreeModesStartAndStopWithStart(mode As Integer)
        Using ui As New Ui(Sub(c) c.MeasureModeIndex = mode)
            ' In modes 2 and 3 the stop button is unused and disabled, so Space both starts and
            ' stops the car.
            Assert.Equal("NO USE...", ui.Main.btnStop.Text)
            Assert.False(ui.Main.btnStop.Enabled)
            ui.Main.txtZekken.Text = "5"
            ui.Press(Keys.Space)
            Assert.True(Ui.WaitFor(Function() ui.Main.btnStart.Text.StartsWith("STOP")))
            ui.Press(Keys.Space)
            Assert.True(Ui.WaitFor(Function() ui.Main.lstHistory.Items.Count = 1))
            Assert.StartsWith("Car No.: 5 ,Time: 0.", ui.Main.lstHistory.Items(0).ToString())
        End Using
    End Sub

    <Fact>
    Public Sub PenaltiesNeverGoBelowZeroAndUseTheSecondsBoxes()
        Using ui As New Ui(Sub(c) Return)
            ' With touches at 1 s and falls at 10 s: A and S at zero stay at zero, Q Q A leaves
            ' one touch and W W S leaves one fall. The run therefore takes 1 + 10 = 11 s plus its
            ' short running time.
            ui.Main.numPenalty1Sec.Value = 1
            ui.Main.numPenalty2Sec.Value = 10
            ui.Press(Keys.Space)
            ui.Press(Keys.A)
            ui.Press(Keys.S)
            ui.Press(Keys.Q)
            ui.Press(Keys.Q)
            ui.Press(Keys.A)
            ui.Press(Keys.W)
            ui.Press(Keys.W)
            ui.Press(Keys.S)
            Assert.Equal(1, ui.Main.flowP1Icons.Controls.Count)
            Assert.Equal(1, ui.Main.flowP2Icons.Controls.Count)
            ui.Press(Keys.Z)
            Assert.Matches("Time: 11\.[0-9]{3} ,.* ,Touch: 1 ,Fall: 1$", ui.Main.lstHistory.Items(0).ToString())
            ' The result keeps its icons while it shows.
            Assert.Equal(1, ui.Main.flowP1Icons.Controls.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MissedCourseEndsTheRunWithTheDQPhrase()
        Using ui As New Ui(Sub(c) Return)
            ui.Main.txtZekken.Text = "8"
            ui.Press(Keys.Space)
            ui.Press(Keys.M)
            ' A missed course shows dashes at once and keeps them after Z. Its row reads Missed
            ' Course, and the best time stays unset.
            Assert.Equal("-:--.---", ui.Main.lblMainDisplay.Text)
            ui.Press(Keys.Z)
            Assert.Equal("-:--.---", ui.Main.lblMainDisplay.Text)
            Assert.StartsWith("Car No.: 8 ,Time: Missed Course ,", ui.Main.lstHistory.Items(0).ToString())
            Assert.Equal("BEST TIME: -:--.---", ui.Main.lblBestDisplay.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SignalAsksForItsWindowWhenClosed()
        Using ui As New Ui()
            ' Enter with no signal window open shows only a prompt to open it.
            Dim shown = Ui.WithModals(Sub() ui.Press(Keys.Enter), Sub(f) Ui.Answer(f, "OK"))
            Assert.Contains(shown, Function(t) t.Contains("Please open the Signal Window."))
        End Using
    End Sub

    <Theory>
    <InlineData(1, True)>
    <InlineData(0, False)>
    Public Sub SignalCountsDownAndGreenStartsTheClockOnlyInSignalModes(mode As Integer, starts As Boolean)
        Using ui As New Ui(Sub(c) c.MeasureModeIndex = mode)
            Dim signal = ui.OpenSignal()
            ui.Press(Keys.Enter)
            Assert.True(Ui.WaitFor(Function() CBool(Ui.Field(signal, "_isReadyVisible"))))
            Dim reds = Ui.RedLamps(signal)
            ' In mode 1 the green lamp starts the clock; in mode 0 the countdown still runs to
            ' green, but the clock stays at 0.000. The limits allow up to 6 s for all the reds and
            ' 4 s more for the green.
            Assert.True(Ui.WaitFor(Function() reds.All(Function(p) p.BackColor = Color.Red), 6000))
            Assert.Equal("0.000", ui.Main.lblMainDisplay.Text)
            Dim green = DirectCast(Ui.Field(signal, "pnlBlue"), Panel)
            Assert.True(Ui.WaitFor(Function() green.Visible, 4000))
            Assert.Equal(starts, Ui.WaitFor(Function() ui.Main.lblMainDisplay.Text <> "0.000", 1000))
        End Using
    End Sub

    <Fact>
    Public Sub StopOrSignalDuringTheCountdownAbortsIt()
        Using ui As New Ui(Sub(c) c.MeasureModeIndex = 1)
            Dim signal = ui.OpenSignal()
            Dim reds = Ui.RedLamps(signal)
            ui.Press(Keys.Enter)
            Assert.True(Ui.WaitFor(Function() reds(0).BackColor = Color.Red, 5000))
            ' Z after the first red lamp aborts the countdown, so the second red never lights.
            ' Enter then restarts it, and a second Enter aborts it again without starting the
            ' clock.
            ui.Press(Keys.Z)
            Assert.False(Ui.WaitFor(Function() reds(1).BackColor = Color.Red, 1500))
            ui.Press(Keys.Enter)
            Assert.True(Ui.WaitFor(Function() reds(0).BackColor = Color.Red, 5000))
            ui.Press(Keys.Enter)
            Assert.False(Ui.WaitFor(Function() reds(1).BackColor = Color.Red, 1500))
            Assert.Equal("0.000", ui.Main.lblMainDisplay.Text)
        End Using
    End Sub

    <Fact>
    Public Sub StartDuringTheCountdownIsAFalseStart()
        Using ui As New Ui(Sub(c) c.MeasureModeIndex = 1)
            Dim signal = ui.OpenSignal()
            Dim reds = Ui.RedLamps(signal)
            ui.Main.txtZekken.Text = "4"
            ui.Press(Keys.Enter)
            Assert.True(Ui.WaitFor(Function() reds(0).BackColor = Color.Red, 5000))
            ' Space while the reds count down is a false start: the signal shows the foul, the
            ' flying label turns white, and Z logs False Start.
            ui.Press(Keys.Space)
            Assert.True(CBool(Ui.Field(signal, "_isFoulVisible")))
            Assert.Equal(Color.White, ui.Main.lblFlying.ForeColor)
            ui.Press(Keys.Z)
            Assert.StartsWith("Car No.: 4 ,Time: False Start ,", ui.Main.lstHistory.Items(0).ToString())
        End Using
    End Sub

    <Fact>
    Public Sub SplitIsShownAgainstTheBestSplit()
        Using ui As New Ui(Sub(c) Return)
            Dim display = ui.OpenDisplay()
            ui.Press(Keys.Space)
            Ui.Pump(200)
            ' The first split, about 200 ms in, has no best to compare with, so it reads TARGET
            ' SPLIT. Stopping the run stores it as the best split.
            ui.Press(Keys.X)
            Assert.True(CBool(Ui.Field(display, "_isSplitVisible")))
            Assert.Equal("TARGET SPLIT", Ui.Field(display, "_splitDiffText"))
            ui.Press(Keys.Z)
            Assert.Matches("^SPLIT TIME: 0:00\.[0-9]{3}$", ui.Main.lblBestSplit.Text)
            Assert.NotEqual("SPLIT TIME: 0:00.000", ui.Main.lblBestSplit.Text)
            Assert.True(Ui.WaitFor(Function() ui.Main.lblMainDisplay.Text = "0.000", 3000))
            ui.Press(Keys.Space)
            ui.Press(Keys.X)
            ' Sooner than the best split: a negative gap on a red band.
            Assert.StartsWith("-", CStr(Ui.Field(display, "_splitDiffText")))
            Assert.Equal(Color.Red, Ui.Field(display, "_splitBackColor"))
            ' A slower run keeps the best run's split.
            Dim bestSplit = ui.Main.lblBestSplit.Text
            ui.Press(Keys.W)
            ui.Press(Keys.Z)
            Assert.Equal(bestSplit, ui.Main.lblBestSplit.Text)
            ' A split over a minute after the start shows its minutes; the run's offset stands in
            ' for the minute waited.
            Assert.True(Ui.WaitFor(Function() ui.Main.lblMainDisplay.Text = "0.000", 3000))
            ui.Press(Keys.Space)
            ' A 70 s offset adds to the elapsed time, so the split reads 1:10.xxx. Its gap to the
            ' first run's split of about 0.2 s is then roughly +1:09.8.
            GetType(Form1).GetField("swOffset", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(ui.Main, TimeSpan.FromSeconds(70))
            ui.Press(Keys.X)
            Assert.Matches("^1:10\.[0-9]{3}$", CStr(Ui.Field(display, "_splitTimeText")))
            Assert.Matches("^\+1:[0-9]{2}\.[0-9]{3}$", CStr(Ui.Field(display, "_splitDiffText")))
        End Using
    End Sub

    <Fact>
    Public Sub SecondCarShowsOnTheNextLineAndMovesUpAfterTheResult()
        Using ui As New Ui(Sub(c) Return)
            ui.Main.txtZekken.Text = "1"
            ui.Press(Keys.Space)
            ui.Main.txtZekken.Text = "2"
            ' The second Space starts car 2 while car 1 still runs, and the next line shows car
            ' 2's running time.
            ui.Press(Keys.Space)
            Assert.True(Ui.WaitFor(Function() ui.Main.lblNextIndicator.Text.StartsWith("No.2 ON COURSE : 0:00.")))
            ui.Press(Keys.Z)
            Assert.StartsWith("Car No.: 1 ,", ui.Main.lstHistory.Items(0).ToString())
            ' While car 1's result shows, a touch goes to car 2.
            ui.Press(Keys.Q)
            ' Once car 1's result clears, within 3 s, the car label switches to car 2, which holds
            ' the touch.
            Assert.True(Ui.WaitFor(Function() ui.Main.lblZekken.Text.EndsWith(":2"), 3000))
            Assert.Equal(1, ui.Main.flowP1Icons.Controls.Count)
            ui.Press(Keys.Z)
            Assert.Matches("^Car No.: 2 ,.*Touch: 1 ,Fall: 0$", ui.Main.lstHistory.Items(0).ToString())
        End Using
    End Sub
End Class
