Imports System.Reflection
Imports System.Runtime.InteropServices

Public Class DisplayTests

    <Fact>
    Public Sub DisplayShowsTheLiveTimeIconsBestFlashAndMissedCourse()
        Using ui As New Ui(Sub(c) Return)
            Dim display = ui.OpenDisplay()
            ui.Press(Keys.Space)
            ' The display's time text leaves 0.000 only after the started clock has ticked, so
            ' this waits for it rather than checking at once.
            Assert.True(Ui.WaitFor(Function() CStr(Ui.Field(display, "_timeText")) <> "0.000"))
            ui.Press(Keys.W)
            ' W adds a fall, which the display counts as its second kind of penalty.
            Assert.Equal(1, Ui.Field(display, "_p2Count"))
            ui.Press(Keys.Z)
            ' Stopping the first run of a session makes it the best, so the display flashes the
            ' best-record text and shows the same time as the main window.
            Assert.True(CBool(Ui.Field(display, "_isEffectActive")))
            Assert.Equal("New Best Record!", Ui.Field(display, "_effectText"))
            Assert.Equal(ui.Main.lblMainDisplay.Text, Ui.Field(display, "_timeText"))
            ' Waiting for 0.000 lets the result finish showing before the next Space starts
            ' another run.
            Assert.True(Ui.WaitFor(Function() ui.Main.lblMainDisplay.Text = "0.000", 3000))
            ui.Press(Keys.Space)
            ' M during the run marks a missed course, and its text replaces the best-record flash.
            ui.Press(Keys.M)
            Assert.True(CBool(Ui.Field(display, "_isDQMode")))
            Assert.Equal("Missed Course", Ui.Field(display, "_effectText"))
            ' The best effect's end, five seconds after it, leaves the later miss flashing.
            Ui.Pump(4500)
            Assert.Equal("Missed Course", Ui.Field(display, "_effectText"))
            Assert.True(DirectCast(Ui.Field(display, "tmrEffectFlash"), Timer).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DisplayShowsMeasuringWhenTheTimeShowsOnlyOnStop()
        Using ui As New Ui(Sub(c) c.ShowOnStopOnly = True)
            Dim display = ui.OpenDisplay()
            ui.Press(Keys.Space)
            Assert.True(CBool(Ui.Field(display, "_isMeasuringMode")))
            Assert.True(CBool(Ui.Field(display, "_showOnStopOnly")))
            ui.Press(Keys.Z)
            Assert.False(CBool(Ui.Field(display, "_isMeasuringMode")))
        End Using
    End Sub

    <Fact>
    Public Sub DisplayMenuClosesItAndItsMenuMaximises()
        Using ui As New Ui()
            Dim display = ui.OpenDisplay()
            Dim items = display.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().ToArray()
            Assert.Equal({"Maximize / Restore", "Close"}, items.Select(Function(i) i.Text))
            items(1).PerformClick()
            Assert.True(display.IsDisposed)
            ' A new one opens from the main window after the old one closed.
            Assert.NotNull(ui.OpenDisplay())
        End Using
    End Sub

    ''' <summary>
    ''' Sends WM_NCHITTEST (&amp;H84) with the point in screen coordinates packed into lParam, x in
    ''' the low word and y in the high word, and returns the hit-test code the window chose. A point
    ''' at screen (300, 200) packs to 200 &lt;&lt; 16 Or 300 = 13107500.
    ''' </summary>
    Private Shared Function HitTest(f As Form, x As Integer, y As Integer) As Integer
        Dim p = f.PointToScreen(New Point(x, y))
        Return WndProc(f, Message.Create(f.Handle, &H84, IntPtr.Zero, New IntPtr((p.Y << 16) Or (p.X And &HFFFF)))).Result.ToInt32()
    End Function

    ''' <summary>A window message handled by the window's own WndProc; returns it as the window left it.</summary>
    Private Shared Function WndProc(f As Form, m As Message) As Message
        ' WndProc takes the Message by reference, so reflection writes the changed copy back into
        ' args(0). Reading m itself would lose the Result the window set.
        Dim args As Object() = {m}
        f.GetType().GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
        Return DirectCast(args(0), Message)
    End Function

    <Fact>
    Public Sub BorderlessWindowsResizeFromTheirEdgesAndTheDisplayDragsAndKeepsItsShape()
        Using ui As New Ui()
            Dim display = ui.OpenDisplay()
            Dim w = display.ClientSize.Width, h = display.ClientSize.Height
            ' These are Win32 hit-test codes: 13 is the top-left corner, 11 the right edge, 15 the
            ' bottom edge and 2 the caption. So the borders resize the window and its middle drags
            ' it.
            Assert.Equal(13, HitTest(display, 2, 2))
            Assert.Equal(11, HitTest(display, w - 2, h \ 2))
            Assert.Equal(15, HitTest(display, w \ 2, h - 2))
            Assert.Equal(2, HitTest(display, w \ 2, h \ 2))
            ' Resizing by the edge keeps the 16:9 shape: the height follows the width.
            Dim rc = Marshal.AllocHGlobal(16)
            Try
                ' 532 is WM_SIZING, sent with a 1600 by 500 rectangle. The window rewrites the
                ' bottom so the height becomes 1600 * 9 / 16 = 900. The 16 bytes allocated above
                ' hold the four 32-bit sides.
                Marshal.StructureToPtr(New Form2.RECT With {.Left = 0, .Top = 0, .Right = 1600, .Bottom = 500}, rc, False)
                WndProc(display, Message.Create(display.Handle, 532, IntPtr.Zero, rc))
                Assert.Equal(900, Marshal.PtrToStructure(Of Form2.RECT)(rc).Bottom)
            Finally
                Marshal.FreeHGlobal(rc)
            End Try
            Dim signal = ui.OpenSignal()
            ' 17 is the bottom-right corner and 10 the left edge, so the signal window also sizes
            ' from its borders.
            Assert.Equal(17, HitTest(signal, signal.ClientSize.Width - 2, signal.ClientSize.Height - 2))
            Assert.Equal(10, HitTest(signal, 2, signal.ClientSize.Height \ 2))
        End Using
    End Sub

    <Fact>
    Public Sub SignalWindowShowsTheCourseImageInvertedAndClosesFromItsMenu()
        Dim path = Ui.OneColourPng("course-signal.png", Color.FromArgb(255, 51, 0, 255))
        Using ui As New Ui(Sub(c)
                               c.CourseImagePath = path
                               c.InvertCourseImage = True
                           End Sub)
            Dim signal = ui.OpenSignal()
            Dim background = DirectCast(Ui.Field(signal, "picBackground"), PictureBox)
            ' Inverting each channel of (51, 0, 255) gives (255 - 51, 255 - 0, 255 - 255) = (204,
            ' 255, 0).
            Assert.Equal(Color.FromArgb(255, 204, 255, 0), DirectCast(background.Image, Bitmap).GetPixel(1, 1))
            Dim items = signal.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().ToArray()
            Assert.Equal({"Maximize", "Close"}, items.Select(Function(i) i.Text))
            items(1).PerformClick()
            Assert.True(signal.IsDisposed)
            ' With the signal window gone, SIGNAL asks for it again.
            Assert.Single(Ui.WithModals(Sub() ui.Press(Keys.Enter), Sub(f) Ui.Answer(f, "OK")))
        End Using
    End Sub
End Class
