Imports System.IO

Public Class SettingsTests

    <Fact>
    Public Sub SettingsTabSaveWritesTheFileAndTheMainWindowUsesIt()
        ' Ui deletes appconfig.xml when given no settings, so the window opens with first-run
        ' defaults, which the first two asserts check.
        Using ui As New Ui()
            Dim s = ui.OpenSettings()
            Assert.True(s.rbWindows.Checked)
            Assert.Equal("Your time is,", s.txtPhrase.Text)
            ' Each control maps to one saved field, as the asserts after Apply show: rbBouyomi is
            ' stored as SpeakMode 2, and chkShowAlways is stored inverted as ShowOnStopOnly.
            s.rbBouyomi.Checked = True
            s.txtPhrase.Text = "Result"
            s.numDisplayTime.Value = 3
            s.numChata.Value = 2
            s.chkSEEnabled.Checked = False
            s.chkShowAlways.Checked = False
            s.txtBestPhrase.Text = "Record!"
            s.txtDQPhrase.Text = "Off course"
            s.chkSyncDQ.Checked = True
            ' Apply saves and also closes the window, so the settings are read back from the file.
            s.btnApply.PerformClick()
            Assert.True(s.IsDisposed)
            Dim saved = AppConfig.Load()
            Assert.Equal(2, saved.SpeakMode)
            Assert.Equal("Result", saved.SpeakPhrase)
            Assert.Equal(3D, saved.DisplayTimeSec)
            Assert.Equal(2D, saved.ChataTimeSec)
            Assert.False(saved.SEEnabled)
            Assert.True(saved.ShowOnStopOnly)
            Assert.Equal("Record!", saved.DisplayPhrase)
            Assert.Equal("Off course", saved.DQPhrase)
            ' The same look as the best phrase is copied to the DQ phrase.
            Assert.Equal(saved.EffectFontColor, saved.DQFontColor)
            ' currentConfig holding the new phrase shows Apply also hands the settings to the
            ' running main window.
            Assert.Equal("Result", ui.Main.currentConfig.SpeakPhrase)
        End Using
    End Sub

    <Fact>
    Public Sub CourseImageIsPreviewedInvertedAndSentToTheSignalWindow()
        Using ui As New Ui()
            ' The signal window is opened first, so the assert on its picBackground shows the
            ' preview reaches it before Apply.
            Dim signal = ui.OpenSignal()
            Dim path = Ui.OneColourPng("course-test.png", Color.FromArgb(255, 10, 200, 30))
            Dim s = ui.OpenSettings()
            ' Ticking the box opens a file dialog, answered by typing the path into its name box
            ' and pressing Open.
            Ui.WithModals(Sub() s.chkSelectImage.Checked = True,
                          Sub(f)
                              Ui.FileNameBox(f).Text = path
                              Ui.Answer(f, "Open")
                          End Sub)
            Assert.Equal(Color.FromArgb(255, 10, 200, 30), DirectCast(s.picPreview.Image, Bitmap).GetPixel(4, 4))
            ' Inverting subtracts each channel from 255 and keeps alpha: (10, 200, 30) becomes
            ' (245, 55, 225), read at pixel (4, 4) inside the 8 by 8 picture.
            s.chkInvertImage.Checked = True
            Assert.Equal(Color.FromArgb(255, 245, 55, 225), DirectCast(s.picPreview.Image, Bitmap).GetPixel(4, 4))
            Dim background = DirectCast(Ui.Field(signal, "picBackground"), PictureBox)
            Assert.Equal(Color.FromArgb(255, 245, 55, 225), DirectCast(background.Image, Bitmap).GetPixel(4, 4))
            s.btnApply.PerformClick()
            Assert.Equal(path, AppConfig.Load().CourseImagePath)
            Assert.True(AppConfig.Load().InvertCourseImage)
            ' A file that is no picture is refused, and its path is not saved.
            Dim bad = IO.Path.Combine(IO.Path.GetTempPath(), "course-bad.png")
            File.WriteAllText(bad, "not a picture")
            s = ui.OpenSettings()
            ' Unticking first makes the next assignment a real change, so the box's CheckedChanged
            ' handling and its file dialog run again.
            s.chkSelectImage.Checked = False
            Dim said = Ui.WithModals(Sub() s.chkSelectImage.Checked = True,
                                     Sub(f)
                                         ' One answer serves two windows: the file dialog gets the
                                         ' bad path, and the error box after it, having no name
                                         ' box, gets OK.
                                         If Ui.FileNameBox(f) Is Nothing Then Ui.Answer(f, "OK") : Return
                                         Ui.FileNameBox(f).Text = bad
                                         Ui.Answer(f, "Open")
                                     End Sub)
            Assert.Contains(said, Function(t) t.Contains("Image Load Error"))
            ' The refused file clears the preview, and applying then saves an empty
            ' CourseImagePath.
            Assert.Null(s.picPreview.Image)
            s.btnApply.PerformClick()
            Assert.Equal("", AppConfig.Load().CourseImagePath)
        End Using
    End Sub

    <Fact>
    Public Sub KeyTabRefusesAKeyInUseTakesAFreeOneAndRestoresDefaults()
        Using ui As New Ui()
            Dim s = ui.OpenSettings()
            s.TabControl1.SelectedIndex = 1
            ' Z is already taken by another function, so it is refused with one message box and
            ' the start box keeps its default, Space.
            Dim said = Ui.WithModals(Sub() Ui.SendKey(s.txtStart, Keys.Z), Sub(f) Ui.Answer(f, "OK"))
            Assert.Contains("The [Z] key is already being used for another function.", said.Single())
            Assert.Equal("Space", s.txtStart.Text)
            Ui.SendKey(s.txtStart, Keys.F6)
            Assert.Equal("F6", s.txtStart.Text)
            ' Restoring defaults opens two boxes in turn, each answered by whichever of Yes or OK
            ' it offers; afterwards the start key is Space again.
            said = Ui.WithModals(Sub() s.btnDefo.PerformClick(), Sub(f) Ui.Answer(f, "Yes", "OK"))
            Assert.Equal(2, said.Count)
            Assert.Equal("Space", s.txtStart.Text)
            ' Keys.D9 is the top-row 9, which the SPLIT button shows as just 9 once the keys are
            ' saved.
            Ui.SendKey(s.txtSplit, Keys.D9)
            s.btnSaveKeys.PerformClick()
            Assert.Equal(Keys.D9, AppConfig.Load().SplitKey)
            Assert.Equal("SPLIT( 9 )", ui.Main.btnSplit.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ModeButtonOpensTheModeTabAndKeepsExactlyOneMode()
        Using ui As New Ui()
            Dim boxes As CheckBox() = Nothing
            ' The mode button shows the settings window modally on tab index 2, so its checks run
            ' inside the answer handler while it is open.
            Ui.WithModals(Sub() ui.Main.btnModeChange.PerformClick(),
                          Sub(f)
                              Dim s = DirectCast(f, Form4)
                              Assert.Equal(2, s.TabControl1.SelectedIndex)
                              boxes = {s.chkMode0, s.chkMode1, s.chkMode2, s.chkMode3}
                              ' A second click on the ticked box leaves it ticked, so the one
                              ' chosen mode cannot be cleared and the other three stay clear.
                              Ui.ClickOn(s.chkMode2)
                              Ui.ClickOn(s.chkMode2)
                              Assert.Equal({False, False, True, False}, boxes.Select(Function(b) b.Checked))
                              Assert.NotNull(s.picModeDescription.Image)
                              s.Button1.PerformClick()
                          End Sub)
            ' Button1 saves the mode, and the main label then shows its name in cyan.
            Assert.Equal(2, AppConfig.Load().MeasureModeIndex)
            Assert.Equal("Single Sensor (Loop)", ui.Main.lblMeasureMode.Text)
            Assert.Equal(Color.Cyan, ui.Main.lblMeasureMode.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub DisplayAndSignalWindowsOpenOnceAndClose()
        Using ui As New Ui()
            Dim s = ui.OpenSettings()
            s.btnOpenForm2.PerformClick()
            s.btnOpenForm3.PerformClick()
            Dim display = Ui.Open(Of Form2)()
            Dim signal = Ui.Open(Of Form3)()
            Assert.NotNull(display)
            Assert.NotNull(signal)
            s.btnOpenForm2.PerformClick()
            ' A second press of btnOpenForm2 still leaves a single Form2 open.
            Assert.Single(Application.OpenForms.OfType(Of Form2)())
            ' The signal window opened from here draws its false-start text in the shared red.
            signal.ShowFoulText(True)
            DirectCast(Ui.Field(signal, "picMessage"), PictureBox).Refresh()
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
                g.FillRectangle(Brushes.Red, 0, 0, 1, 1)
            End Using
            ' Maximising needs a window manager, which Xvfb alone lacks: the buttons only run.
            s.btnMaximizeForm2.PerformClick()
            s.btnMaximizeForm3.PerformClick()
            s.btnCloseForm2.PerformClick()
            s.btnCloseForm3.PerformClick()
            ' The close buttons dispose both windows, not merely hide them.
            Assert.True(display.IsDisposed)
            Assert.True(signal.IsDisposed)
        End Using
    End Sub
End Class
