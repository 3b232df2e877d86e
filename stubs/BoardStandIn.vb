' Stand-in, on this machine, for the image board that Form1 reads and for the transload service
' that frmZoom's "Copy ImageShack URL" posts to. Neither real host can be reached here.
' Start: mono BoardStandIn.exe FOLDER PORT
' FOLDER holds one subfolder a thread, with its images (.jpg, .png, .gif) and beside each image a
' .txt holding its post's text. The program reaches the fixed transload address through
' http_proxy pointed at this server, so it takes requests for any host name on PORT.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web

Module BoardStandIn

    Private folder As String
    Private port As String

    ' transloaded copies by their file name
    Private copies As New ConcurrentDictionary(Of String, Byte())

    Sub Main(ByVal args() As String)

        folder = args(0)
        port = args(1)

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://+:" & port & "/")
        listener.Start()
        Console.WriteLine("board at http://127.0.0.1:" & port & "/")

        Do
            Dim context As HttpListenerContext = listener.GetContext()
            ' each request on its own thread, since a transload fetches from this server too
            Threading.ThreadPool.QueueUserWorkItem(Sub() serve(context))
        Loop

    End Sub

    Private Sub serve(ByVal context As HttpListenerContext)

        Dim path As String = HttpUtility.UrlDecode(context.Request.Url.AbsolutePath)
        Dim page As New StringBuilder("<html><body>")
        Dim body As Byte() = Nothing

        Try

            If path = "/transload.php" Then

                ' downloads the posted address and answers a link to the kept copy
                Dim url As String = HttpUtility.ParseQueryString(New StreamReader(context.Request.InputStream).ReadToEnd)("url")

                Try
                    Dim name As String = Guid.NewGuid.ToString.Replace("-", "") & IO.Path.GetExtension(New Uri(url).AbsolutePath)
                    copies(name) = New WebClient().DownloadData(url)
                    page.Append("<a href='http://127.0.0.1:" & port & "/copy/" & name & "'>link</a>")
                Catch ex As Exception
                    page.Append("Transload failed: the image could not be fetched.")
                End Try

            ElseIf path.StartsWith("/copy/") Then

                body = copies(path.Substring(6))

            ElseIf path.StartsWith("/src/") Then

                body = File.ReadAllBytes(IO.Path.Combine(folder, path.Substring(5)))

            ElseIf path.StartsWith("/res/") Then

                ' a thread page: each image post links its file, then its text in a blockquote
                Dim thread As String = path.Substring(5)

                For Each img As String In Directory.GetFiles(IO.Path.Combine(folder, thread)).OrderBy(Function(f) f)
                    If imageType(img) <> "" Then
                        Dim text As String = IO.Path.ChangeExtension(img, "txt")
                        page.Append("<a href=""/src/" & thread & "/" & IO.Path.GetFileName(img) & """>" & IO.Path.GetFileName(img) & "</a>")
                        page.Append("<blockquote>" & HttpUtility.HtmlEncode(If(File.Exists(text), File.ReadAllText(text), "")) & "</blockquote>" & vbLf)
                    End If
                Next

            Else

                ' the board page links each thread
                For Each thread As String In Directory.GetDirectories(folder).OrderBy(Function(f) f)
                    page.Append("<a href=""res/" & IO.Path.GetFileName(thread) & """>" & IO.Path.GetFileName(thread) & "</a><br>" & vbLf)
                Next

            End If

            If body Is Nothing Then
                body = Encoding.UTF8.GetBytes(page.ToString & "</body></html>")
                context.Response.ContentType = "text/html"
            Else
                context.Response.ContentType = imageType(path)
            End If

            context.Response.OutputStream.Write(body, 0, body.Length)

        Catch ex As Exception
            context.Response.StatusCode = 404
        End Try

        context.Response.Close()

    End Sub

    Private Function imageType(ByVal name As String) As String

        Select Case IO.Path.GetExtension(name).ToLower
            Case ".jpg"
                Return "image/jpeg"
            Case ".png"
                Return "image/png"
            Case ".gif"
                Return "image/gif"
        End Select

        Return ""

    End Function

End Module
