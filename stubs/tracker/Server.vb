' Stand-in for the tracking server the program reports to, and for the map hosts it names
' (reached through http_proxy pointing here). Run: mono Tracker.exe [port], default 8123.
'   /webform1.aspx, /cgi-bin/inputpos.cgi   store a position report and answer what was stored,
'                                           with each message waiting for the name as TEXT <message>*
'   /send?to=NAME&text=...                  leaves a message for a name's next report
'   /images/NAME.gif                        the name's track, drawn 148 x 148
'   /cgi-bin/mapper/map.gif, /cgi-bin/mapgen  a plain iwd x iht map with the centre and the marks
'   /pda/maps.adp                           a page linking a plain 148 x 148 map
Imports System.Collections.Specialized
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web

Public Class Station
    Public Password As String
    Public Message As String
    ' Each stored report as it came.
    Public ReadOnly Track As New List(Of NameValueCollection)
    Public ReadOnly Waiting As New Queue(Of String)
End Class

Public Class Server
    Public ReadOnly Stations As New Dictionary(Of String, Station)(StringComparer.OrdinalIgnoreCase)
    ' Every request, as its full address.
    Public ReadOnly Log As New List(Of String)
    Private ReadOnly listener As New HttpListener

    Public Shared Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8123)
        Dim server As New Server(port)
        Console.WriteLine("Tracking server stand-in on port " & port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub New(ByVal port As Integer)
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Private Sub Answer(ByVal result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = listener.EndGetContext(result)
            listener.BeginGetContext(AddressOf Answer, Nothing)
        Catch ex As Exception
            Return
        End Try
        Dim url As Uri = context.Request.Url
        Dim query As NameValueCollection = HttpUtility.ParseQueryString(url.Query)
        Dim body() As Byte
        SyncLock Stations
            Log.Add(url.ToString())
            Console.WriteLine(url)
            Dim path As String = url.AbsolutePath
            If path.EndsWith("/webform1.aspx") Then
                body = Page(Report(query("name"), query("passwd"), query("latitude"), query("longitude"), query))
            ElseIf path = "/cgi-bin/inputpos.cgi" Then
                body = Page(Report(query("call"), query("passwd"), query("lat"), query("lon"), query))
            ElseIf path = "/send" Then
                StationOf(query("to")).Waiting.Enqueue(query("text"))
                body = Page("Message for " & query("to") & " waiting")
            ElseIf path.StartsWith("/images/") Then
                body = TrackImage(IO.Path.GetFileNameWithoutExtension(path))
            ElseIf path = "/cgi-bin/mapper/map.gif" OrElse path = "/cgi-bin/mapgen" OrElse path = "/mqmap.gif" Then
                body = Map(query("lat"), query("lon"), query("wid"), query("ht"), CInt(query("iwd")), CInt(query("iht")), query("mark"))
            ElseIf path = "/pda/maps.adp" Then
                Dim zoom As Double = 0.4 / Math.Pow(2, CInt(query("zoom")) - 4)
                Dim link As String = "http://mq-mapgend.stand-in/mqmap.gif?lat=" & query("latitude") & "&lon=" & query("longitude") & "&wid=" & zoom & "&ht=" & zoom & "&iwd=148&iht=148&mark=" & query("longitude") & "," & query("latitude")
                body = Page("<img src=""" & link & """ alt=""map"">")
            Else
                context.Response.StatusCode = 404
                body = Page("Not found")
            End If
        End SyncLock
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub

    Private Function StationOf(ByVal name As String) As Station
        If Not Stations.ContainsKey(name) Then Stations(name) = New Station
        Return Stations(name)
    End Function

    ' Stores a report: a name's first report sets its password; clearTrac=yes empties its track.
    Private Function Report(ByVal name As String, ByVal password As String, ByVal lat As String, ByVal lon As String, ByVal query As NameValueCollection) As String
        If String.IsNullOrEmpty(name) Then Return "No name given"
        Dim station As Station = StationOf(name)
        If station.Password Is Nothing Then station.Password = password
        If station.Password <> password Then Return "Wrong password for " & name & ": nothing stored"
        If query("clearTrac") = "yes" Then station.Track.Clear()
        If query("msg") IsNot Nothing Then station.Message = query("msg")
        Dim stored As New NameValueCollection(query)
        stored("lat") = lat
        stored("lon") = lon
        station.Track.Add(stored)
        Dim answer As New StringBuilder("Stored " & name & " at " & lat & ", " & lon & " (" & station.Track.Count & " points)")
        While station.Waiting.Count > 0
            answer.Append("<br>TEXT " & station.Waiting.Dequeue() & "*")
        End While
        Return answer.ToString()
    End Function

    Private Shared Function Page(ByVal text As String) As Byte()
        Return Encoding.UTF8.GetBytes("<html><body><p>" & text & "</p></body></html>")
    End Function

    ' A plain map: the centre as a cross, each mark "lon,lat[,symbol]" as a dot.
    Private Shared Function Map(ByVal lat As String, ByVal lon As String, ByVal wid As String, ByVal ht As String, ByVal width As Integer, ByVal height As Integer, ByVal marks As String) As Byte()
        Dim centreLat As Double = Val(lat), centreLon As Double = Val(lon)
        Using picture As New Bitmap(width, height), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.Beige)
            g.DrawLine(Pens.Gray, width \ 2, 0, width \ 2, height)
            g.DrawLine(Pens.Gray, 0, height \ 2, width, height \ 2)
            For Each mark As String In If(marks, "").Split(";"c)
                Dim part() As String = mark.Split(","c)
                If part.Length < 2 Then Continue For
                Dim x As Double = width / 2 + (Val(part(0)) - centreLon) / Val(wid) * width
                Dim y As Double = height / 2 - (Val(part(1)) - centreLat) / Val(ht) * height
                g.FillEllipse(If(part.Length > 2 AndAlso part(2) = "cross", Brushes.Blue, Brushes.Red), CSng(x - 3), CSng(y - 3), 6, 6)
            Next
            Return Encode(picture)
        End Using
    End Function

    ' The name's track, scaled to fill the picture, newest point in red.
    Private Function TrackImage(ByVal name As String) As Byte()
        Using picture As New Bitmap(148, 148), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.White)
            If Stations.ContainsKey(name) AndAlso Stations(name).Track.Count > 0 Then
                Dim points = Stations(name).Track.Select(Function(r) New PointF(CSng(Val(r("lon"))), CSng(Val(r("lat"))))).ToList()
                Dim minX As Single = points.Min(Function(p) p.X), maxX As Single = points.Max(Function(p) p.X)
                Dim minY As Single = points.Min(Function(p) p.Y), maxY As Single = points.Max(Function(p) p.Y)
                Dim scale As Single = 128 / Math.Max(Math.Max(maxX - minX, maxY - minY), 0.000001F)
                Dim pixels() As PointF = points.Select(Function(p) New PointF(10 + (p.X - minX) * scale, 138 - (p.Y - minY) * scale)).ToArray()
                If pixels.Length > 1 Then g.DrawLines(Pens.Blue, pixels)
                g.FillEllipse(Brushes.Red, pixels.Last().X - 3, pixels.Last().Y - 3, 6, 6)
            End If
            Return Encode(picture)
        End Using
    End Function

    ' As PNG, so that the program gets a full-colour bitmap it can draw on, as the device did from
    ' a GIF; the desktop framework would load a GIF with an indexed palette.
    Private Shared Function Encode(ByVal picture As Bitmap) As Byte()
        Using buffer As New MemoryStream
            picture.Save(buffer, ImageFormat.Png)
            Return buffer.ToArray()
        End Using
    End Function
End Class
