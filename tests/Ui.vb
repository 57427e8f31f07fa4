Imports System.IO
Imports System.Reflection
Imports GymkhanaLapTimer.My

''' <summary>
''' Starts the program's main form as the program does, from its own folder with no appconfig.xml,
''' and drives it as a user would: buttons, keys, and the modal boxes that the code opens.
''' </summary>
Public Class Ui
    Implements IDisposable

    Public ReadOnly Main As Form1

    Public Sub New(Optional prepare As Action = Nothing)
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        File.Delete("appconfig.xml")
        prepare?.Invoke()
        Main = MyProject.Forms.Form1
        Main.Show()
        Pump(200)
    End Sub

    ''' <summary>Lets the form's timers and events run for the given time.</summary>
    Public Shared Sub Pump(ms As Integer)
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < ms
    End Sub

    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < ms
        Return False
    End Function

    ''' <summary>A key pressed while the main window has the focus.</summary>
    Public Sub Press(key As Keys)
        Dim m = Message.Create(Main.Handle, &H100, New IntPtr(key), IntPtr.Zero)
        Dim process = GetType(Form).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic)
        If Not CBool(process.Invoke(Main, New Object() {m, key})) Then Main.GetType().GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {New KeyEventArgs(key)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs an action that opens modal windows; each one is handed to answer when it shows.
    ''' Returns the texts the modal windows showed.
    ''' </summary>
    Public Shared Function WithModals(action As Action, answer As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Modal AndAlso f.Visible AndAlso handled.Add(f) Then
                                       seen.Add(AllText(f))
                                       answer(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
            Pump(100)
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>Clicks the modal window's button whose text starts with one of the words.</summary>
    Public Shared Sub Click(f As Form, ParamArray words As String())
        Dim b = Controls(f).OfType(Of Button)().FirstOrDefault(Function(x) words.Any(Function(w) x.Text.Replace("&", "").StartsWith(w, StringComparison.OrdinalIgnoreCase)))
        If b IsNot Nothing Then b.PerformClick() Else f.Close()
    End Sub

    Public Shared Function Controls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Controls(x)))
    End Function

    Public Shared Function AllText(f As Form) As String
        Return f.Text & " " & String.Join(" ", Controls(f).Select(Function(c) c.Text))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f IsNot Main Then f.Close()
        Next
        Main.Close()
        Main.Dispose()
        Pump(50)
    End Sub
End Class
