''' <summary>
''' Changes the start and stop keys from the main window: clicking a button while shift or ctrl is
''' held opens a box that takes the next key. Xdotool presses or releases the modifier on the
''' display through the external xdotool tool, then pumps events so the program sees the change.
''' ClickWith releases the modifier before sending the key to the box, and again in Finally, so a
''' failed click leaves no key held.
''' </summary>
Public Class ShortcutTests

    Private Shared Sub Xdotool(args As String)
        Using p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
        Ui.Pump(150)
    End Sub

    ''' <summary>Holds a modifier key down on the display while the button is clicked.</summary>
    Private Shared Function ClickWith(modifier As String, button As Button, key As Keys) As List(Of String)
        Xdotool("keydown " & modifier)
        Try
            Return Ui.WithModals(Sub() button.PerformClick(),
                                 Sub(f)
                                     Xdotool("keyup " & modifier)
                                     Ui.SendKey(f, key)
                                 End Sub)
        Finally
            Xdotool("keyup " & modifier)
        End Try
    End Function

    <Fact>
    Public Sub ShiftOrCtrlClickTakesTheNextKeyAndSavesIt()
        Using ui As New Ui()
            ui.Main.Activate()
            Ui.Pump(200)
            ' Each click opens one box, whose text names the function being reassigned.
            Assert.Contains("[START]", ClickWith("shift", ui.Main.btnStart, Keys.F5).Single())
            Assert.Contains("[STOP]", ClickWith("ctrl", ui.Main.btnStop, Keys.D7).Single())
            Assert.Equal("START( F5 )", ui.Main.btnStart.Text)
            Assert.Equal("STOP( 7 )", ui.Main.btnStop.Text)
            Assert.Equal(Keys.F5, AppConfig.Load().StartKey)
            Assert.Equal(Keys.D7, AppConfig.Load().StopKey)
            ' The old key no longer starts a run; the new one does.
            ui.Press(Keys.Space)
            Assert.Equal("0.000", ui.Main.lblMainDisplay.Text)
            ui.Press(Keys.F5)
            Assert.True(Ui.WaitFor(Function() ui.Main.lblMainDisplay.Text <> "0.000"))
        End Using
    End Sub
End Class
