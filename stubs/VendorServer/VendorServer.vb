' Stand-in for the vendor's download server, not the vendor's own: it serves the files of a folder
' over HTTP on 127.0.0.1, so that the installer's download (My.Settings.DownloadUrl) can be tried here.
' Usage: mono VendorServer.exe FOLDER PORT; a GET of /AHOBXL/AHOBXL.zip returns FOLDER/AHOBXL/AHOBXL.zip, a missing file 404.
Imports System.IO
Imports System.Net

Module VendorServer
    Sub Main(args As String())
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(1) & "/")
        listener.Start()
        Console.WriteLine("Serving " & args(0) & " on http://127.0.0.1:" & args(1) & "/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim file As String = Path.Combine(args(0), Uri.UnescapeDataString(context.Request.Url.AbsolutePath).TrimStart("/"c))
            If IO.File.Exists(file) Then
                Dim bytes As Byte() = IO.File.ReadAllBytes(file)
                context.Response.ContentLength64 = bytes.Length
                context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
