' Stand-in for the racing web sites, the version page and the file host, which this machine cannot
' reach: an HTTP server on this machine that serves the sample pages under pages/ by host, path
' and query. http://host/path?query is asked for as <prefix>host/path?query (the program's NAR_SITE
' setting) and answered with the file pages/host/path?query, or pages/host/path/index.html where the
' path ends in "/"; anything else gets 404.
' Use: mono SiteStandIn.exe [prefix, default http://127.0.0.1:8089/] [folder, default pages/ beside it]
Imports System.IO
Imports System.Net

Public Module Site
    Sub Main(args As String())
        Dim prefix = If(args.Length > 0, args(0), "http://127.0.0.1:8089/")
        Dim folder = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pages"))
        Dim listener As New HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        Console.WriteLine("serving " & folder & " at " & prefix)
        Do
            Dim context = listener.GetContext()
            Dim file = PageFile(folder, context.Request.RawUrl)
            Using response = context.Response
                If file Is Nothing Then
                    response.StatusCode = 404
                Else
                    Dim body = IO.File.ReadAllBytes(file)
                    response.ContentType = If(file.EndsWith(".html"), "text/html; charset=utf-8", "application/octet-stream")
                    response.ContentLength64 = body.Length
                    response.OutputStream.Write(body, 0, body.Length)
                End If
            End Using
        Loop
    End Sub

    ''' <summary>The file for a request's raw URL, or Nothing where there is none.</summary>
    Function PageFile(folder As String, rawUrl As String) As String
        Dim q = rawUrl.IndexOf("?"c)
        Dim pathPart = If(q < 0, rawUrl, rawUrl.Substring(0, q)).TrimStart("/"c)
        If pathPart.Contains("..") Then Return Nothing
        If pathPart = "" OrElse pathPart.EndsWith("/") Then pathPart &= "index.html"
        Dim file = Path.Combine(folder, pathPart & If(q < 0, "", rawUrl.Substring(q)))
        Return If(IO.File.Exists(file), file, Nothing)
    End Function
End Module
