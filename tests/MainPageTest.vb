''' <summary>
''' Runs the app twice against a local HTTP server that answers each request with the stubs-folder
''' file at the request path. Button presses come in through the console and the printed lines are
''' checked: two presses while the server runs, then one press after it stops.
''' </summary>
Public Class MainPageTest
    <Fact>
    Public Sub EachPressShowsTheListedImagesInOrder()
        Dim stubs = IO.Path.GetFullPath(AppContext.BaseDirectory & "../../../../stubs")
        ' HOME points at the stubs folder, so DocumentsLibrary resolves to stubs/Documents.
        Environment.SetEnvironmentVariable("HOME", stubs)
        Environment.SetEnvironmentVariable("SERVER_NAME", "http://127.0.0.1:8089")
        Dim server As New Net.HttpListener
        server.Prefixes.Add("http://127.0.0.1:8089/")
        server.Start()
        Task.Run(Sub()
                     Do
                         Dim context = server.GetContext()
                         context.Response.OutputStream.Write(IO.File.ReadAllBytes(stubs & context.Request.Url.AbsolutePath))
                         context.Response.Close()
                     Loop
                 End Sub)
        Dim output As New IO.StringWriter
        Console.SetOut(output)
        Console.SetIn(New IO.StringReader("Button1" & vbLf & "Button1" & vbLf))
        Program.Main()
        server.Stop()
        Console.SetIn(New IO.StringReader("Button1"))
        Program.Main()
        Dim shown = "Cleared" & vbLf & "640x480, 69 bytes" & vbLf & "640x480, 73 bytes" & vbLf
        Assert.Equal(shown & shown & "Cleared" & vbLf, output.ToString())
    End Sub
End Class
