Public Class MainWindowTests

    <Fact>
    Public Sub StartWritesDefaultsAndLabelsTheWindow()
        Using ui As New Ui()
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
End Class
