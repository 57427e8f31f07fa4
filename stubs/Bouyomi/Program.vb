' Stand-in for the Bouyomi speech server that the lap timer's speech mode 2 talks to: it listens on
' http://localhost:50080/ and answers /talk (speak the text through espeak-ng, at once) and
' /getnowplaying (1 while speaking, 0 otherwise). Nothing else.
Imports System.Net
Imports System.Text

Module Program
    Private speaking As Process

    Sub Main(args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add(If(args.Length > 0, args(0), "http://localhost:50080/"))
        listener.Start()
        Console.WriteLine("Listening on " & listener.Prefixes.First())
        Do
            Dim ctx = listener.GetContext()
            Console.WriteLine(ctx.Request.RawUrl)
            Dim answer = ""
            Select Case ctx.Request.Url.AbsolutePath
                Case "/talk"
                    Talk(ctx.Request.QueryString)
                Case "/getnowplaying"
                    answer = If(speaking IsNot Nothing AndAlso Not speaking.HasExited, "1", "0")
                Case Else
                    ctx.Response.StatusCode = 404
            End Select
            Dim body = Encoding.UTF8.GetBytes(answer)
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        Loop
    End Sub

    ''' <summary>speed is Bouyomi's percentage of the normal rate; volume is 0 to 100.</summary>
    Private Sub Talk(query As Specialized.NameValueCollection)
        Dim speed = If(query("speed") Is Nothing, 100, CInt(Val(query("speed"))))
        Dim volume = If(query("volume") Is Nothing, 100, CInt(Val(query("volume"))))
        Dim p As New Process With {.StartInfo = New ProcessStartInfo("espeak-ng", $"-s {175 * speed \ 100} -a {volume} --stdin") With {
            .UseShellExecute = False, .RedirectStandardInput = True}}
        p.Start()
        p.StandardInput.Write(If(query("text"), ""))
        p.StandardInput.Close()
        speaking = p
    End Sub
End Module
