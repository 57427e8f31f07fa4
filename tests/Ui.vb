Imports System.IO
Imports System.Reflection
Imports GymkhanaLapTimer.My

''' <summary>
''' Starts the program's main form as the program does, from its own folder, and drives it as a
''' user would: buttons, keys, and the modal boxes that the code opens.
''' </summary>
Public Class Ui
    Implements IDisposable

    Public ReadOnly Main As Form1

    ''' <summary>
    ''' Mono's file dialogs open in the Desktop folder when the folder they last used is gone, and
    ''' then stop on a box of their own if Desktop is missing too.
    ''' </summary>
    Shared Sub New()
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
    End Sub

    ''' <summary>
    ''' With no settings the start is a first run. Settings given are saved as appconfig.xml
    ''' first, on top of no chatter guard, a 1 s result hold and no speech, to keep runs short.
    ''' </summary>
    Public Sub New(Optional settings As Action(Of AppConfig) = Nothing)
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        File.Delete("appconfig.xml")
        If settings IsNot Nothing Then
            Dim cfg As New AppConfig With {.ChataTimeSec = 0, .DisplayTimeSec = 1, .SpeakMode = 0}
            settings(cfg)
            cfg.Save()
        End If
        Main = MyProject.Forms.Form1
        Main.Show()
        Pump(200)
    End Sub

    ''' <summary>Lets the program's timers and events run for the given time.</summary>
    Public Shared Sub Pump(ms As Integer)
        WaitFor(Function() False, ms)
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
        SendKey(Main, key)
    End Sub

    ''' <summary>A key pressed in a control: the form's command keys first, then KeyDown.</summary>
    Public Shared Sub SendKey(target As Control, key As Keys)
        Dim m = Message.Create(target.Handle, &H100, New IntPtr(key), IntPtr.Zero)
        Dim form = target.FindForm()
        If Not CBool(GetType(Form).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, New Object() {m, key})) Then
            Dim e As New KeyEventArgs(key)
            If form.KeyPreview AndAlso form IsNot target Then Raise(form, "OnKeyDown", e)
            If Not e.Handled Then Raise(target, "OnKeyDown", e)
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>One car's run: number, START, touches, an optional miss, STOP, and the hold's end.</summary>
    Public Sub Run(car As String, touches As Integer, Optional missed As Boolean = False)
        Assert.True(WaitFor(Function() Main.btnStart.Enabled AndAlso Main.txtZekken.Enabled))
        Main.txtZekken.Text = car
        Press(Keys.Space)
        For i = 1 To touches
            Press(Keys.Q)
        Next
        If missed Then Press(Keys.M)
        Press(Keys.Z)
        Assert.True(WaitFor(Function() Main.lblMainDisplay.Text = "0.000", 3000))
    End Sub

    Public Shared Sub ClickOn(c As Control)
        Raise(c, "OnClick", EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ''' <summary>Raises a control's event through its protected On method, as the control itself does.</summary>
    Public Shared Sub Raise(c As Control, method As String, e As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Runs an action that opens modal windows; each one is handed to answer when it shows.
    ''' Returns the texts that the modal windows showed.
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
    Public Shared Sub Answer(f As Form, ParamArray words As String())
        Dim b = Controls(f).OfType(Of Button)().FirstOrDefault(Function(x) words.Any(Function(w) x.Text.Replace("&", "").StartsWith(w, StringComparison.OrdinalIgnoreCase)))
        If b IsNot Nothing Then b.PerformClick() Else f.Close()
    End Sub

    ''' <summary>Opens the signal window from the main window's button.</summary>
    Public Function OpenSignal() As Form3
        Main.btnForm3.PerformClick()
        Return Open(Of Form3)()
    End Function

    ''' <summary>Opens the display window from the main window's button.</summary>
    Public Function OpenDisplay() As Form2
        Main.btnForm2.PerformClick()
        Return Open(Of Form2)()
    End Function

    ''' <summary>Opens the settings window from the main window's button; the main window owns it.</summary>
    Public Function OpenSettings() As Form4
        Main.btnOpenConfig.PerformClick()
        Dim settings = Open(Of Form4)()
        Assert.Same(Main, settings.Owner)
        Return settings
    End Function

    Public Shared Function RedLamps(signal As Form3) As Panel()
        Return DirectCast(Field(signal, "pnlReds"), Panel())
    End Function

    ''' <summary>A picture of one colour, saved as a PNG in the temporary folder.</summary>
    Public Shared Function OneColourPng(name As String, colour As Color) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), name)
        Using bmp As New Bitmap(8, 8)
            Using g = Graphics.FromImage(bmp)
                g.Clear(colour)
            End Using
            bmp.Save(path, Imaging.ImageFormat.Png)
        End Using
        Return path
    End Function

    Public Shared Function Open(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>A private field of one of the program's objects, for what a window only draws.</summary>
    Public Shared Function Field(o As Object, name As String) As Object
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic
        Return If(CObj(o.GetType().GetField(name, flags)?.GetValue(o)), o.GetType().GetProperty(name, flags).GetValue(o))
    End Function

    ''' <summary>The file name box of Mono's file dialog, or Nothing in another window.</summary>
    Public Shared Function FileNameBox(f As Form) As ComboBox
        Return Controls(f).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList)
    End Function

    Public Shared Function Controls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Controls(x)))
    End Function

    ''' <summary>A window's texts; Mono's message box draws its message from a field.</summary>
    Public Shared Function AllText(f As Form) As String
        Dim message = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(f)
        Return f.Text & " " & CStr(message) & " " & String.Join(" ", Controls(f).Select(Function(c) c.Text))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f IsNot Main Then f.Close()
        Next
        Main.Close()
        ' The form's own timers outlive it; the program ends with it, a test goes on.
        For Each f In GetType(Form1).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If f.FieldType Is GetType(Timer) Then DirectCast(f.GetValue(Main), Timer)?.Stop()
        Next
        Main.Dispose()
        Pump(50)
    End Sub
End Class
