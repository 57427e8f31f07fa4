Imports System.IO

Public Class HistoryTests

    ''' <summary>
    ''' Selects a row, double-clicks the list, and answers each dialog that opens by putting the
    ''' next entry of answers into its first text box and pressing OK. answers needs one entry per
    ''' dialog. The result is what WithModals gives back, which the tests read as the dialogs'
    ''' texts.
    ''' </summary>
    Private Shared Function Edit(ui As Ui, row As Integer, ParamArray answers As String()) As List(Of String)
        ui.Main.lstHistory.SelectedIndex = row
        Dim i = 0
        Return Ui.WithModals(Sub() Ui.Raise(ui.Main.lstHistory, "OnDoubleClick", EventArgs.Empty),
                             Sub(f)
                                 Ui.Controls(f).OfType(Of TextBox)().First().Text = answers(i)
                                 i += 1
                                 Ui.Answer(f, "OK")
                             End Sub)
    End Function

    <Fact>
    Public Sub EditRecomputesTheTimeAndTheBest()
        Using ui As New Ui(Sub(c) Return)
            ui.Run("7", 2)
            ' Field 1 of the row reads "Time: s.fff ". Substring(6) drops "Time: ", so this parse
            ' needs a run under a minute.
            Dim before = TimeSpan.ParseExact(ui.Main.lstHistory.Items(0).ToString().Split(","c)(1).Substring(6).Trim(), "s\.fff", Nothing)
            Dim asked = Edit(ui, 0, "17", "0", "1")
            ' The three dialogs ask for car number, touches and falls, and each shows the current
            ' value as its third word: car 7, 2 touches, 0 falls.
            Assert.Equal({"7", "2", "0"}, asked.Select(Function(t) t.Split(" "c)(2)))
            Dim row = ui.Main.lstHistory.Items(0).ToString()
            ' Two touches at 3 s out, one fall at 5 s in.
            Dim expected = before - TimeSpan.FromSeconds(6) + TimeSpan.FromSeconds(5)
            ' Only the part of the row before "Logged" is compared.
            Assert.Equal($"Car No.: 17 ,Time: {expected:m\:ss\.fff} ,", row.Substring(0, row.IndexOf("Logged")))
            Assert.EndsWith(",Touch: 0 ,Fall: 1", row)
            Assert.Equal($"BEST TIME: {expected:m\:ss\.fff}", ui.Main.lblBestDisplay.Text)
            ' An edit while a car is timed leaves that car's own counts.
            ui.Main.txtZekken.Text = "8"
            ui.Press(Keys.Space)
            ui.Press(Keys.Q)
            Edit(ui, 0, "17", "2", "2")
            ui.Press(Keys.Z)
            ' Car 8's row carries just its own single Q press, not the 2 and 2 given to car 17.
            Assert.Matches("^Car No.: 8 ,.*,Touch: 1 ,Fall: 0$", ui.Main.lstHistory.Items(0).ToString())
        End Using
    End Sub

    <Fact>
    Public Sub EditOfAMissedCourseRowKeepsItAndEmptyCarNumberCancels()
        Using ui As New Ui(Sub(c) Return)
            ui.Run("3", 0, missed:=True)
            Dim row = ui.Main.lstHistory.Items(0).ToString()
            ' A missed-course row takes all three answers but stays exactly as it was.
            Edit(ui, 0, "30", "1", "1")
            Assert.Equal(row, ui.Main.lstHistory.Items(0).ToString())
            ui.Run("4", 0)
            row = ui.Main.lstHistory.Items(0).ToString()
            ' An empty car number ends the edit after its first dialog, so only one dialog opens
            ' and the row is unchanged.
            Assert.Single(Edit(ui, 0, ""))
            Assert.Equal(row, ui.Main.lstHistory.Items(0).ToString())
        End Using
    End Sub

    <Fact>
    Public Sub RightClickDeletesARowAndTheBestFollows()
        Using ui As New Ui(Sub(c) Return)
            ui.Run("1", 0)
            ui.Run("2", 1)
            ' Row 0 is the newest run, car 2 with one touch. Car 1, with none, sits at row 1 and
            ' holds the best.
            Dim slowBest = ui.Main.lstHistory.Items(0).ToString().Split(","c)(1).Substring(6).Trim()
            Dim r = ui.Main.lstHistory.GetItemRectangle(1)
            ' A right-button press inside row 1's rectangle must both select that row and open the
            ' history menu.
            Ui.Raise(ui.Main.lstHistory, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, r.X + 5, r.Y + 2, 0))
            Assert.True(ui.Main.ContextMenuStrip1.Visible)
            Assert.Equal(1, ui.Main.lstHistory.SelectedIndex)
            Dim asked = Ui.WithModals(Sub() ui.Main.この履歴を削除ToolStripMenuItem.PerformClick(), Sub(f) Ui.Answer(f, "Yes"))
            Assert.Contains("Are you sure you want to delete this history?", asked.Single())
            Assert.Single(ui.Main.lstHistory.Items)
            Assert.StartsWith("Car No.: 2 ,", ui.Main.lstHistory.Items(0).ToString())
            ' With car 1 deleted, car 2's time becomes the best. Prefixing 0:0 turns a time such
            ' as 3.456 into 0:03.456, which holds while the time is under ten seconds.
            Assert.Equal("BEST TIME: 0:0" & slowBest, ui.Main.lblBestDisplay.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveCsvWritesTheRowsThenOffersTheReset()
        Using ui As New Ui(Sub(c) Return)
            ' With no rows, saving shows only a message and opens no file dialog.
            Dim said = Ui.WithModals(Sub() ui.Main.btnSaveCSV.PerformClick(), Sub(f) Ui.Answer(f, "OK"))
            Assert.Contains("No history to save.", said.Single())
            ui.Run("1", 0)
            ui.Run("2", 1)
            Dim rows = ui.Main.lstHistory.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
            Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "laplog-test.csv")
            File.Delete(path)
            said = Ui.WithModals(Sub() ui.Main.btnSaveCSV.PerformClick(),
                                 Sub(f)
                                     Dim name = Ui.FileNameBox(f)
                                     If name IsNot Nothing Then
                                         name.Text = path
                                         Ui.Answer(f, "Save")
                                     Else
                                         Ui.Answer(f, "OK", "Yes")
                                     End If
                                 End Sub)
            ' Each CSV line equals one list row, in the list's order.
            Assert.Equal(rows, File.ReadAllLines(path))
            Assert.Contains(said, Function(t) t.Contains("CSV file saved successfully."))
            Assert.Contains(said, Function(t) t.Contains("Reset history. Are you sure?"))
            Assert.Empty(ui.Main.lstHistory.Items)
            Assert.Equal("BEST TIME: -:--.---", ui.Main.lblBestDisplay.Text)
            Assert.Equal("--", ui.Main.lblBestCarNo.Text)
        End Using
    End Sub
End Class
