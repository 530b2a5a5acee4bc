' Stands in for the program's update server: serves version.txt and mrdsetup.exe (and the same
' under beta/) over HTTP on 127.0.0.1 from a folder laid out like the server.
' Usage: mono UpdateServer.exe <port> <folder>
Imports System.IO
Imports System.Net

Module UpdateServer
    Sub Main(args As String())
        Dim root As String = Path.GetFullPath(args(1))
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Serving " & root & " on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim name As String = context.Request.Url.AbsolutePath.TrimStart("/"c)
            Dim file As String = Path.GetFullPath(Path.Combine(root, name))
            Console.WriteLine(context.Request.HttpMethod & " /" & name)
            If IO.File.Exists(file) Then
                Dim bytes As Byte() = IO.File.ReadAllBytes(file)
                context.Response.ContentLength64 = bytes.Length
                ' Sent a kilobyte every 100 ms, like a slow link, so a download's progress can be seen.
                For offset As Integer = 0 To bytes.Length - 1 Step 1024
                    context.Response.OutputStream.Write(bytes, offset, Math.Min(1024, bytes.Length - offset))
                    Threading.Thread.Sleep(100)
                Next
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
