' Stand-in for the two map renderers that the programs ask: Google's staticmap and Bing's
' Imagery/Map. It is reached through http_proxy, so the programs' URLs stay as written, and it
' draws each PNG from what the request asks. Start: mono MapServer.exe PORT
Module MapServer

    Sub Main(ByVal args() As String)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Map stand-in listening on port " & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Console.WriteLine(context.Request.RawUrl)
            Try
                Dim png() As Byte = Draw(New Uri(context.Request.Url, context.Request.RawUrl))
                context.Response.ContentType = "image/png"
                context.Response.ContentLength64 = png.Length
                context.Response.OutputStream.Write(png, 0, png.Length)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                context.Response.StatusCode = 400
            End Try
            context.Response.Close()
        Loop
    End Sub

    Function Draw(ByVal url As Uri) As Byte()
        Dim query As New Dictionary(Of String, String)
        For Each pair As String In url.Query.TrimStart("?"c).Split("&"c)
            Dim parts() As String = pair.Split(New Char() {"="c}, 2)
            If parts.Length = 2 Then query(parts(0)) = Uri.UnescapeDataString(parts(1))
        Next
        Dim size() As String
        Dim maptype As String
        If url.AbsolutePath.StartsWith("/REST/v1/Imagery/Map/") Then
            size = query("mapSize").Split(","c)
            maptype = url.Segments(5).TrimEnd("/"c)
        Else
            ' The real service returns at most 640 pixels a side.
            size = query("size").Split("x"c)
            size(0) = Math.Min(CInt(size(0)), 640)
            size(1) = Math.Min(CInt(size(1)), 640)
            maptype = query("maptype")
        End If
        Dim picture As New Bitmap(CInt(size(0)), CInt(size(1)))
        Dim gfx As Graphics = Graphics.FromImage(picture)
        ' Only the map type picks a plain background colour in this stub; center, zoom and any key
        ' are ignored, whereas the real Google and Bing services draw the map of the place asked
        ' for.
        Select Case maptype.ToLower()
            Case "roadmap", "road"
                gfx.Clear(Color.WhiteSmoke)
            Case "satellite", "aerial"
                gfx.Clear(Color.DarkGreen)
            Case "terrain"
                gfx.Clear(Color.Tan)
            Case Else
                gfx.Clear(Color.DarkOliveGreen)
        End Select
        If query.ContainsKey("path") Then DrawPath(gfx, picture.Size, query("path").Split("|"c))
        If query.ContainsKey("markers") Then
            Dim radius As Integer = 8
            Dim markerColor As Color = Color.Red
            For Each part As String In query("markers").Split("|"c)
                If part.StartsWith("color:") Then markerColor = Color.FromName(part.Substring(6))
                If part = "size:tiny" Then radius = 3
                If part = "size:small" Then radius = 5
            Next
            ' The marker is drawn at the picture's centre whatever locations the markers parameter
            ' lists, unlike Google's static maps, which put each marker at its own location.
            gfx.FillEllipse(New SolidBrush(markerColor), picture.Width \ 2 - radius, picture.Height \ 2 - radius, radius * 2, radius * 2)
        End If
        If query.ContainsKey("pp") Then
            ' The Bing pushpin also lands at the centre here, ignoring the coordinates given in
            ' pp.
            gfx.FillEllipse(Brushes.Orange, picture.Width \ 2 - 8, picture.Height \ 2 - 8, 16, 16)
        End If
        gfx.Dispose()
        Dim stream As New MemoryStream()
        picture.Save(stream, ImageFormat.Png)
        Return stream.ToArray()
    End Function

    ' Draws the line through the path's points, scaled so that they fill the picture.
    Sub DrawPath(ByVal gfx As Graphics, ByVal size As Size, ByVal parts() As String)
        Dim pen As New Pen(Color.Blue, 5)
        Dim points As New List(Of PointF)
        For Each part As String In parts
            If part.StartsWith("color:") Then
                pen.Color = Color.FromName(part.Substring(6))
            ElseIf part.StartsWith("weight:") Then
                pen.Width = CSng(part.Substring(7))
            ElseIf part.Contains(",") Then
                Dim latlon() As String = part.Split(","c)
                points.Add(New PointF(Double.Parse(latlon(1), Globalization.CultureInfo.InvariantCulture), Double.Parse(latlon(0), Globalization.CultureInfo.InvariantCulture)))
            End If
        Next
        If points.Count < 2 Then Exit Sub
        Dim west As Single = points.Min(Function(p) p.X), east As Single = points.Max(Function(p) p.X)
        Dim south As Single = points.Min(Function(p) p.Y), north As Single = points.Max(Function(p) p.Y)
        Dim margin As Single = 10
        Dim scaled As New List(Of PointF)
        For Each p As PointF In points
            scaled.Add(New PointF(margin + (p.X - west) / Math.Max(east - west, 0.000001F) * (size.Width - 2 * margin), _
                                  margin + (north - p.Y) / Math.Max(north - south, 0.000001F) * (size.Height - 2 * margin)))
        Next
        gfx.DrawLines(pen, scaled.ToArray())
    End Sub

End Module
