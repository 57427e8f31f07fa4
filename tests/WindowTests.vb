''' <summary>
''' Drives the main window's own behaviour: the slide-out announcement panel, writing mode, the
''' focus warning and saving on close. Each test starts a fresh Ui and checks results through the
''' form's controls, My.Settings, private fields read by reflection, and the saved appconfig.xml.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub AnnouncementPanelSlidesOutKeepsPhrasesAndWritingModeTypes()
        Using ui As New Ui()
            ui.Main.btnExpand.PerformClick()
            ' The panel slides open by widening the window to 1200; closing it narrows the window
            ' back to 885.
            Assert.True(Ui.WaitFor(Function() ui.Main.Width = 1200, 3000))
            Assert.True(ui.Main.txtPhrase10.Visible)
            ui.Main.txtPhrase3.Text = "Next rider please"
            ' Phrases are stored when their box loses focus, so OnLeave is raised to reach
            ' My.Settings.
            Ui.Raise(ui.Main.txtPhrase3, "OnLeave", EventArgs.Empty)
            Assert.Equal("Next rider please", GymkhanaLapTimer.My.MySettings.Default.Phrase3)
            ui.Main.chkKaki.Checked = True
            Assert.True(ui.Main.lblInputStatus.Visible)
            ' While writing mode is on, Space does not start a run, so the display stays at 0.000.
            ui.Press(Keys.Space)
            Ui.Pump(100)
            Assert.Equal("0.000", ui.Main.lblMainDisplay.Text)
            ui.Main.chkKaki.Checked = False
            Assert.False(ui.Main.lblInputStatus.Visible)
            ui.Main.btnExpand.PerformClick()
            Assert.True(Ui.WaitFor(Function() ui.Main.Width = 885, 3000))
            ' A second click while the window still slides leaves its layout working after.
            ui.Main.btnExpand.PerformClick()
            ui.Main.btnExpand.PerformClick()
            Assert.True(Ui.WaitFor(Function() ui.Main.Width = 1200, 3000))
            Dim laidOut = False
            ' A Layout event after PerformLayout shows the interrupted slide did not leave the
            ' form's layout suspended.
            AddHandler ui.Main.Layout, Sub() laidOut = True
            ui.Main.PerformLayout()
            Assert.True(laidOut)
        End Using
    End Sub

    <Fact>
    Public Sub CloseSavesTheSettingsAndFocusLossWarns()
        Using ui As New Ui()
            Ui.Raise(ui.Main, "OnDeactivate", EventArgs.Empty)
            Dim alert = DirectCast(Ui.Field(ui.Main, "pnlFocusAlert"), Panel)
            Assert.True(alert.Visible)
            Assert.Contains("Keyboard Inactive", alert.Controls(0).Text)
            Ui.Raise(ui.Main, "OnActivated", EventArgs.Empty)
            Assert.False(alert.Visible)
            ui.Main.currentConfig.SpeakPhrase = "Closing time"
            ui.Main.btnClose.PerformClick()
            Assert.True(ui.Main.IsDisposed OrElse Not ui.Main.Visible)
            Assert.Equal("Closing time", AppConfig.Load().SpeakPhrase)
        End Using
    End Sub
End Class
