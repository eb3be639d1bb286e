' A stand-in for the album-art web sites (the loading images, the store's search page, its product
' pages and covers), which can't be reached here. It answers as an HTTP proxy on this machine:
' point http_proxy at it and the program's fixed addresses stay as they are.
' Usage: ArtSite.exe COVERS_FOLDER [PORT]  (covers are named "Artist - Album.jpg" or .png)
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Text

Public Module ArtSite

    Public Sub Main(ByVal args() As String)
        Dim covers As String = args(0)
        Dim port As String = If(args.Length > 1, args(1), "8642")
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        Console.WriteLine("Art site stand-in on 127.0.0.1:" & port & ", covers from " & covers)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                answer(context, covers)
            Catch ex As Exception
                Console.WriteLine("error: " & ex.Message)
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub answer(ByVal context As HttpListenerContext, ByVal covers As String)
        Dim url As New Uri(context.Request.RawUrl)
        Dim path As String = Uri.UnescapeDataString(url.AbsolutePath)
        Dim site As String = url.Scheme & "://" & url.Authority
        Dim body() As Byte = Nothing

        If path.StartsWith("/loading/") Then
            ' Two blank placeholders, told apart by their size.
            body = blankImage(If(path.Contains("sad"), 32, 16))
        ElseIf path.StartsWith("/s/") Then
            Dim cover As String = findCover(covers, Web.HttpUtility.ParseQueryString(url.Query)("field-keywords"))
            If cover Is Nothing Then
                body = Encoding.UTF8.GetBytes("<html><body>No results.</body></html>")
            Else
                body = Encoding.UTF8.GetBytes("<html><body><div id=""Results""><a href=""" & site & "/product/" & _
                    Uri.EscapeDataString(cover) & """>" & cover & "</a></div></body></html>")
            End If
        ElseIf path.StartsWith("/product/") AndAlso File.Exists(IO.Path.Combine(covers, path.Substring(9))) Then
            body = Encoding.UTF8.GetBytes("<script>registerImage(""logo"", """ & site & "/loading/loading.gif"");" & _
                "registerImage(""cover"", """ & site & "/covers/" & Uri.EscapeDataString(path.Substring(9)) & """);</script>")
        ElseIf path.StartsWith("/covers/") AndAlso File.Exists(IO.Path.Combine(covers, path.Substring(8))) Then
            body = File.ReadAllBytes(IO.Path.Combine(covers, path.Substring(8)))
        End If

        If body Is Nothing Then
            context.Response.StatusCode = 404
        Else
            context.Response.OutputStream.Write(body, 0, body.Length)
        End If
        Console.WriteLine(context.Response.StatusCode & " " & context.Request.RawUrl)
    End Sub

    ''' <summary>The first "Artist - Album" image whose name holds every word; no words finds none.</summary>
    Private Function findCover(ByVal covers As String, ByVal keywords As String) As String
        Dim words() As String = If(keywords, "").Split(New Char() {" "c, "+"c}, StringSplitOptions.RemoveEmptyEntries)
        If words.Length = 0 Then Return Nothing
        Dim names As New List(Of String)
        For Each f As String In Directory.GetFiles(covers)
            Dim ext As String = IO.Path.GetExtension(f).ToLower
            If (ext = ".jpg" OrElse ext = ".png") AndAlso IO.Path.GetFileName(f).Contains(" - ") Then names.Add(IO.Path.GetFileName(f))
        Next
        names.Sort(StringComparer.Ordinal)
        For Each name As String In names
            If Array.TrueForAll(words, Function(w) name.IndexOf(w, StringComparison.OrdinalIgnoreCase) >= 0) Then Return name
        Next
        Return Nothing
    End Function

    Private Function blankImage(ByVal size As Integer) As Byte()
        Using bmp As New Bitmap(size, size), ms As New MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Gif)
            Return ms.ToArray()
        End Using
    End Function

End Module
