' Stand-in for the servers on the internet that SendValnoroPO reaches, which can't be had here.
' It answers any GET with a short page: the public page that CheckForInternetConnection probes,
' reached through the http_proxy setting. Usage: mono Gateway.exe PORT
Imports System.Net
Imports System.Text

Module Gateway
    Sub Main(ByVal args As String())
        Dim listener As HttpListener = New HttpListener
        listener.Prefixes.Add("http://+:" + args(0) + "/")
        listener.Start()
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim answer As Byte() = Encoding.UTF8.GetBytes("<html><body>Online</body></html>")
            context.Response.ContentType = "text/html"
            context.Response.OutputStream.Write(answer, 0, answer.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
