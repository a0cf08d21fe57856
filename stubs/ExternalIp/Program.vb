' ExternalIp: a plain stand-in for the outside page that tells a computer the address it is seen
' from, for development and tests only. The program asks it (setting ExternalIpUrl) for the address
' of a failed logon. Every HTTP request is answered with the address it came from, as plain text.
' Setting: --port=N (default 8089); it listens on 127.0.0.1 only.
Imports System.Net
Imports System.Text

Module Program

    Sub Main(args As String())
        Dim port = 8089
        For Each a In args
            If a.StartsWith("--port=", StringComparison.OrdinalIgnoreCase) Then port = Integer.Parse(a.Substring(7))
        Next
        Dim listener As New HttpListener()
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        Console.WriteLine($"External address stand-in listening on 127.0.0.1:{port}")
        Do
            Dim context = listener.GetContext()
            Dim body = Encoding.ASCII.GetBytes(context.Request.RemoteEndPoint.Address.ToString())
            context.Response.ContentType = "text/plain"
            context.Response.ContentLength64 = body.Length
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

End Module
