Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Resources2

Namespace App.Hosting
    REM --- A web browser that shows a page and local files through its own web server.
    Partial Friend Class LocalBrowser
        Inherits WebBrowser

        REM -- Most recently shown page for current instance.
        Private currentPage As String
        REM -- Most recently used folder of local files for current instance.
        Private currentFolder As String
        REM -- Synchronization context of the thread that created this instance.
        Private syncContext As SynchronizationContext
        REM -- Determines whether or not the web server has been started for current instance.
        Private serverStarted As Boolean
        REM -- Current web server used for current instance.
        Private server As LocalFileServer

        Public Sub New()
            kzf(Me)
            currentPage = String.Empty
            currentFolder = String.Empty
            syncContext = Nothing
            serverStarted = False
            server = Nothing
            syncContext = SynchronizationContext.Current
        End Sub

        REM --- Called whenever the page or the folder needs to be changed.
        Public Sub NavigateToPage(ByVal page As String, ByVal folder As String)
            ' The server is created only on the first call. If its constructor throws, the
            ' exception leaves this call, and later calls reach the Nothing check below and return
            ' without navigating.
            StartServer()
            ' --- Assign the current page and folder.
            currentPage = page
            currentFolder = folder
            If server Is Nothing Then
                Return
            End If
            ' --- Notify the server, then show its start page.
            server.Configure(page, folder)
            ' Configure runs before Navigate, so the start-page request already sees the new page
            ' and folder.
            Navigate(server.BuildUri())
        End Sub

        REM --- Launches the web server (once only).
        Private Sub StartServer()
            If serverStarted Then
                Return
            End If
            ' The flag is set before construction, so a failed start is not retried.
            serverStarted = True
            server = New LocalFileServer()
        End Sub

        REM --- A small web server that answers the requests of the browser.
        Partial Friend Class LocalFileServer
            Private pageHtml As String
            Private rootFolder As String
            Private listener As HttpListener
            Private port As Integer

            REM -- Set the page and the folder; note that this does not trigger navigation.
            Public Sub Configure(ByVal page As String, ByVal folder As String)
                pageHtml = page
                rootFolder = folder
            End Sub

            REM -- The address of the start page.
            Public Function BuildUri() As Uri
                ' Uses the same strings as the listener prefix, so the address always points at
                ' the bound port.
                Return New Uri(ResourceStrings.zuo(24456) & port.ToString() & ResourceStrings.zuo(24494))
            End Function

            REM --- Bind a listener on a free port chosen at random.
            Public Sub New()
                kzt(Me)
                pageHtml = String.Empty
                rootFolder = String.Empty
                listener = Nothing
                port = -1
                Dim random As New Random()
                ' Up to 100 random ports are tried. Each failed listener is closed before the next
                ' try, and after 100 failures the constructor throws.
                For attempt As Integer = 0 To 99
                    ' The upper bound is exclusive, so candidates run from 48888 to 65535.
                    Dim candidate As Integer = random.Next(48888, 65536)
                    Try
                        listener = New HttpListener()
                        listener.Prefixes.Add(ResourceStrings.zuo(24456) & candidate.ToString() & ResourceStrings.zuo(24494))
                        listener.Start()
                        ' The port is set only after Start succeeds; until then it stays -1.
                        port = candidate
                        listener.BeginGetContext(New AsyncCallback(AddressOf HandleRequest), Nothing)
                        Return
                    Catch ex As Exception
                        listener.Close()
                        Debug.WriteLine(ResourceStrings.zuo(24500) & ex.ToString())
                    End Try
                Next
                Throw New ApplicationException(ResourceStrings.zuo(24544))
            End Sub

            REM -- Answer one request and wait for the next one.
            Public Sub HandleRequest(ByVal ar As IAsyncResult)
                Dim context As HttpListenerContext
                Dim request As HttpListenerRequest
                Dim response As HttpListenerResponse
                ' The next wait is registered before this request is finished, so further requests
                ' are served while this one is still being answered.
                listener.BeginGetContext(New AsyncCallback(AddressOf HandleRequest), Nothing)
                context = listener.EndGetContext(ar)
                request = context.Request
                response = context.Response
                Debug.WriteLine(ResourceStrings.zuo(24604) & rootFolder.ToString() & ResourceStrings.zuo(13440) & request.Url.ToString())
                response.AddHeader(ResourceStrings.zuo(24624), ResourceStrings.zuo(24654))
                Try
                    REM -- The start page is the given page.
                    If request.Url.AbsolutePath = ResourceStrings.zuo(24494) Then
                        response.ContentType = ResourceStrings.zuo(24674)
                        response.ContentEncoding = Encoding.UTF8
                        ' The length is counted in bytes, not characters; for example, "é" is one
                        ' character but two UTF-8 bytes.
                        Dim pageBytes As Byte() = Encoding.UTF8.GetBytes(pageHtml)
                        response.ContentLength64 = pageBytes.Length
                        ' Disposing the output stream completes the response, so exactly
                        ' ContentLength64 bytes must be written first.
                        Using pageStream As Stream = response.OutputStream
                            pageStream.Write(pageBytes, 0, pageBytes.Length)
                        End Using
                        Return
                    End If
                    REM -- Convert the path to a file path in the folder.
                    Dim filePath As String = Path.Combine(rootFolder, Uri.UnescapeDataString(request.Url.AbsolutePath.Substring(1)))
                    Debug.WriteLine(ResourceStrings.zuo(24696) & filePath)
                    ' A path that leaves the folder gets the same 404 as a missing file.
                    If Not IsInsideRoot(filePath) OrElse Not File.Exists(filePath) Then
                        response.StatusCode = 404
                        response.StatusDescription = response.StatusCode.ToString() & ResourceStrings.zuo(24716)
                        response.ContentType = ResourceStrings.zuo(24674)
                        response.ContentEncoding = Encoding.UTF8
                        Dim notFoundBytes As Byte() = Encoding.UTF8.GetBytes(ResourceStrings.zuo(24740))
                        response.ContentLength64 = notFoundBytes.Length
                        Using notFoundStream As Stream = response.OutputStream
                            notFoundStream.Write(notFoundBytes, 0, notFoundBytes.Length)
                        End Using
                        Return
                    End If
                    Dim data As Byte() = Nothing
                    ' A file that exists but cannot be read gets a 500 instead of a 404.
                    Try
                        data = File.ReadAllBytes(filePath)
                    Catch ex As Exception
                        Debug.WriteLine(ResourceStrings.zuo(24822) & filePath & ResourceStrings.zuo(24874) & ex.ToString())
                        response.StatusCode = 500
                        response.StatusDescription = response.StatusCode.ToString() & ResourceStrings.zuo(24880)
                        response.ContentType = ResourceStrings.zuo(24674)
                        response.ContentEncoding = Encoding.UTF8
                        Dim errorBytes As Byte() = Encoding.UTF8.GetBytes(ResourceStrings.zuo(24928))
                        response.ContentLength64 = errorBytes.Length
                        Using errorStream As Stream = response.OutputStream
                            errorStream.Write(errorBytes, 0, errorBytes.Length)
                        End Using
                        Return
                    End Try
                    ' Headers must be set before anything is written to the output stream.
                    response.ContentLength64 = data.Length
                    REM -- Set the MIME type from the file extension.
                    Dim extension As String = Path.GetExtension(request.Url.AbsolutePath).ToLowerInvariant()
                    If extension = ResourceStrings.zuo(25034) Then
                        response.ContentType = ResourceStrings.zuo(25046)
                    ElseIf extension = ResourceStrings.zuo(25068) OrElse extension = ResourceStrings.zuo(25080) Then
                        response.ContentType = ResourceStrings.zuo(25094)
                    ElseIf extension = ResourceStrings.zuo(25118) Then
                        response.ContentType = ResourceStrings.zuo(25132)
                    ElseIf extension = ResourceStrings.zuo(25156) Then
                        response.ContentType = ResourceStrings.zuo(25168)
                    ElseIf extension = ResourceStrings.zuo(25190) Then
                        response.ContentType = ResourceStrings.zuo(25202)
                    ElseIf extension = ResourceStrings.zuo(25236) Then
                        response.ContentType = ResourceStrings.zuo(25248)
                    ElseIf extension = ResourceStrings.zuo(25282) OrElse extension = ResourceStrings.zuo(25294) Then
                        response.ContentType = ResourceStrings.zuo(24674)
                    ElseIf extension = ResourceStrings.zuo(25308) Then
                        response.ContentType = ResourceStrings.zuo(25320)
                    ElseIf extension = ResourceStrings.zuo(25344) Then
                        response.ContentType = ResourceStrings.zuo(25356)
                    Else
                        response.ContentType = ResourceStrings.zuo(25376)
                    End If
                    Using fileStream As Stream = response.OutputStream
                        fileStream.Write(data, 0, data.Length)
                    End Using
                Catch ex As Exception
                    Debug.WriteLine(ResourceStrings.zuo(25428) & ex.ToString())
                    ' Any failure while answering closes the connection without a complete
                    ' response.
                    response.Abort()
                End Try
            End Sub

            REM -- Determines whether a file path lies within the folder.
            Private Function IsInsideRoot(ByVal filePath As String) As Boolean
                ' An empty folder falls back to the current working directory, which is the case
                ' before Configure has been called.
                Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(rootFolder), ".", rootFolder))
                ' The trailing separator keeps a sibling such as C:\docs2 from counting as inside
                ' C:\docs.
                If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                    basePath &= Path.DirectorySeparatorChar
                End If
                Dim fullPath As String = Path.GetFullPath(filePath)
                ' Windows file names ignore case, so the prefix test does too.
                Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
            End Function
        End Class
    End Class
End Namespace
