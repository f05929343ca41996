' Stand-in for the update web server, which can't be had here: serves the files of a folder
' over HTTP on this machine, by the request's path (404 when no such file).
' Usage: mono UpdateServer.exe <folder> <port>
Module Program
    Sub Main(args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://+:" & args(1) & "/")
        listener.Start()
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim chemin As String = Path.Combine(args(0), context.Request.Url.AbsolutePath.TrimStart("/"c))
            If File.Exists(chemin) Then
                Dim contenu As Byte() = File.ReadAllBytes(chemin)
                context.Response.OutputStream.Write(contenu, 0, contenu.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
