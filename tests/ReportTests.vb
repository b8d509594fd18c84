Imports System.IO
Imports System.Net
Imports Tracker

' Reporting the position on Timer1's tick, to the tracking-server stand-in that each test starts;
' the map hosts are reached through it as a proxy, as http_proxy does for the program.
Public Class ReportTests
    Inherits UiTest

    ''' <summary>
    ''' The Server this test instance starts on a free loopback port; the asserts read the requests
    ''' it logged (Log) and the reports it stored per call (Stations).
    ''' </summary>
    Private ReadOnly tracker As Server
    Private ReadOnly address As String
    ''' <summary>
    ''' Set by each Tracking call; later Sends to it move the fix of the current form.
    ''' </summary>
    Private gps As Feeder

    Public Sub New()
        ' Port 0 lets the system pick a free port; the listener stops at once so that Server can
        ' bind the same port.
        Dim free As New Sockets.TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        address = "127.0.0.1:" & port
        tracker = New Server(port)
        ' Every WebRequest the program makes, map hosts included, goes through the test server,
        ' which is how map and named-host URLs appear in tracker.Log.
        WebRequest.DefaultWebProxy = New WebProxy("http://" & address)
    End Sub

    Public Overrides Sub Dispose()
        ' Forms and feeders are closed first, so nothing is left ticking against the server when
        ' it stops.
        MyBase.Dispose()
        tracker.Stop()
    End Sub

    ' The program tracking a fix at 45.5 S, 122.6 W, with the stand-in (or the given host) as server.
    Private Function Tracking(Optional ByVal host As String = Nothing, Optional ByVal autoStart As String = "False") As Form1
        ' A fresh directory per call, so no settings or files from earlier tests are read.
        NewDirectory()
        gps = New Feeder()
        ' host Nothing means the test server's own address; the eighth settings line is
        ' auto-start, interval is 30000 ms.
        Dim form As Form1 = Start(If(host, address), "N0CALL", "o`rrPQ", "1", "30000", "True", "True", autoStart, "4800", "0", "0")
        ' With auto-start off, toolbar button 1 starts tracking; with it on, the program has
        ' already started.
        If autoStart = "False" Then PressButton(form, 1)
        ' The GGA hemisphere is switched from N to S, giving latitude -45.5.
        gps.Send(GpsTests.Rmc, GpsTests.Gga.Replace(",N,", ",S,"))
        ' Label10 showing "S" proves the form has read the southern fix before any tick.
        Assert.True(Pump(Function() form.Label10.Text = "S"))
        Return form
    End Function

    Private Shared Sub Tick(ByVal form As Form1)
        ' Invoking the private handler reports at once instead of waiting out the 30000 ms
        ' interval.
        CallPrivate(form, "Timer1_Tick", form.Timer1, EventArgs.Empty)
    End Sub

    Private Function Reports() As List(Of Specialized.NameValueCollection)
        ' One NameValueCollection of query fields per report the server stored for N0CALL.
        Return tracker.Stations("N0CALL").Track
    End Function

    <Fact>
    Public Sub ReportCarriesThePositionAndTheAnswerShows()
        Dim form As Form1 = Tracking()
        Tick(form)
        ' Single also checks that one tick made exactly one report.
        Dim report As Specialized.NameValueCollection = Reports().Single()
        Dim expected As New Dictionary(Of String, String) From {
            {"name", "N0CALL"}, {"latitude", "-45.500000"}, {"longitude", "-122.600000"}, {"speed", "24"},
            {"msg", "*"}, {"clearTrac", "no"}, {"zoom", ".005"}, {"crs", "78"}, {"ver", "1.25"},
            {"alt", "163"}, {"passwd", "PASS12"}, {"Smap", "no"}}
        For Each pair In expected
            Assert.Equal(pair.Value, report(pair.Key))
        Next
        ' The answer as shown: tags and signs taken out.
        Assert.StartsWith("Stored N0CALL at  45.500000,  122.600000", form.TextBox1.Text)
        Assert.EndsWith("Server responded  1 times", form.TextBox1.Text)
        Assert.True(form.Timer1.Enabled)

        ' Index 0 is a minimum distance of 0 m, so the next tick reports although the fix has not
        ' moved.
        form.ComboBox1.SelectedIndex = 0
        Tick(form)
        Assert.EndsWith("Server responded  2 times", form.TextBox1.Text)
        Assert.Equal(2, Reports().Count)

        ' A server that is no host name is a lost connection, and reporting goes on.
        form.MenuItem3.PerformClick()
        form.TextBox3.Text = "my server"
        form.Button5.PerformClick()
        Tick(form)
        ' A server setting with a space in it makes the request fail; the count shown is 0.
        Assert.Equal("Lost connection 0", form.TextBox1.Text)
        Assert.True(form.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub TheNamedHostGetsTheInputposForm()
        Dim form As Form1 = Tracking("www.findu.com")
        Tick(form)
        ' The proxy sees an absolute URL, so an optional port is allowed before the path.
        Assert.Matches("^http://www\.findu\.com(:\d+)?/cgi-bin/inputpos\.cgi\?call=N0CALL&passwd=PASS12&lat=-45\.500000&lon=-122\.600000$", tracker.Log.Single())
        ' The server also stores inputpos requests, under lat and lon rather than latitude and
        ' longitude.
        Assert.Equal("-122.600000", Reports().Single()("lon"))
        Assert.StartsWith("Stored N0CALL", form.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub NoFixOrAShortMoveIsNotReported()
        NewDirectory()
        ' No Feeder and no start, so there is no fix when the tick comes.
        Dim form As Form1 = Start(address, "N0CALL", "o`rrPQ", "1", "30000", "True", "True", "False", "4800", "0", "0")
        Tick(form)
        Assert.Contains("Sat-Lock = No" & vbCrLf & "Did not update server", form.TextBox1.Text)
        ' An empty Log proves the tick sent nothing.
        Assert.Empty(tracker.Log)
        form.Close()

        form = Tracking()
        Tick(form)
        ' Index 2 is 100 m.
        form.ComboBox1.SelectedIndex = 2
        ' About 38 m east, under the 100 m chosen.
        gps.Send(GpsTests.Rmc.Replace("12236.0000", "12235.9700"))
        Assert.True(Pump(Function() form.Label3.Text = "dx:38m"))
        Tick(form)
        Assert.Contains("MinDx=100 & dxSince=38" & vbCrLf & "Sat-Lock = Yes" & vbCrLf & "Did not update server", form.TextBox1.Text)
        ' Only the first tick's report is logged; the short move sent nothing.
        Assert.Single(tracker.Log)
        Assert.True(form.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub WaitingMessageShowsAndReportingGoesOn()
        Dim form As Form1 = Tracking()
        ' A message for N0CALL is queued on the server first, so the tick's answer carries it
        ' back.
        Call New WebClient().DownloadString("http://" & address & "/send?to=N0CALL&text=Meet%20at%20noon")
        Tick(form)
        Assert.True(form.Panel5.Visible)
        Assert.Equal("Meet at noon", form.Label4.Text)
        ' Label12 repeats the receive time shown in Label5.
        Assert.Equal("Message received at: " & form.Label5.Text, form.Label12.Text)
        Assert.StartsWith("OK! Position stored" & vbCrLf & "Message received", form.TextBox1.Text)
        ' The message sound played, and the tick turned the timer back on.
        Assert.True(form.Timer1.Enabled)
        File.WriteAllText("My Documents\msgSound.wav", "")
        ' The sound call on an empty file must return 1.
        Assert.Equal(1, msgSound.WCE_PlaySound("My Documents\msgSound.wav", IntPtr.Zero, &H20001))
        form.Button4.PerformClick()
        Assert.False(form.Panel5.Visible)

        form.ComboBox1.SelectedIndex = 0
        Tick(form)
        ' The answer that carried the message counted as response 1.
        Assert.EndsWith("Server responded  2 times", form.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub MessageAndClearTrackGoWithTheNextReport()
        Dim form As Form1 = Tracking()
        ' Minimum distance 0, so every tick reports.
        form.ComboBox1.SelectedIndex = 0
        PressButton(form, 2)
        Assert.True(form.Panel3.Visible)
        ' The message panel opens with "*", the msg value a report carries by default.
        Assert.Equal("*", form.TextBox4.Text)
        form.TextBox4.Text = "On the road to the coast, back on Sundays night"
        ' Label9 shows 47, the length of the typed text.
        Assert.Equal("47", form.Label9.Text)
        form.Button1.PerformClick()
        Assert.False(form.Panel3.Visible)
        Tick(form)
        ' The server holds the first 40 characters of the 47 typed.
        Assert.Equal("On the road to the coast, back on Sunday", tracker.Stations("N0CALL").Message)
        Tick(form)
        ' The next report still goes out, so two in all.
        Assert.Equal(2, Reports().Count)

        form.MenuItem19.PerformClick()
        ' The clear-track item stays disabled until the next report has gone.
        Assert.False(form.MenuItem19.Enabled)
        Tick(form)
        ' Single shows that the reports stored before were cleared, leaving only this one with
        ' clearTrac=yes.
        Assert.Equal("yes", Reports().Single()("clearTrac"))
        Assert.True(form.MenuItem19.Enabled)
        Tick(form)
        Assert.Equal("no", Reports().Last()("clearTrac"))
        Assert.Equal(2, Reports().Count)
    End Sub

    <Fact>
    Public Sub LostConnectionIsCountedAndEndsAnAutoStartedRun()
        ' With auto-start on, Tracking does not press the start button.
        Dim form As Form1 = Tracking(autoStart:="True")
        tracker.Stop()
        Tick(form)
        Assert.Equal("Lost connection 0", form.TextBox1.Text)
        ' A failed report sets lostConFlag, yet tracking stays on.
        Assert.True(GetField(form, "lostConFlag"))
        Assert.True(form.Timer1.Enabled)
        ' After ten more failed ticks the program has written lostcon.txt and closed itself.
        For n As Integer = 1 To 10
            Tick(form)
        Next
        Assert.True(File.Exists("\My Documents\lostcon.txt"))
        Assert.True(form.IsDisposed)

        ' Start with no arguments reads the settings file left in the same directory; starting
        ' again removes lostcon.txt.
        Start()
        Assert.False(File.Exists("\My Documents\lostcon.txt"))
    End Sub

    <Fact>
    Public Sub MapsComeFromEachSourceAtTheChosenZoom()
        Dim form As Form1 = Tracking()
        form.ComboBox1.SelectedIndex = 0
        ' Each map item with a pattern for its request as the proxy logs it; at the same zoom the
        ' third source asks for wid=0.025, not .005.
        Dim sources As New Dictionary(Of MenuItem, String) From {
            {form.MenuItem16, "http://homer.ssd.census.gov:\d+/cgi-bin/mapper/map.gif\?lat=-45.500000&lon=-122.600000&wid=.005&"},
            {form.MenuItem29, "http://tiger.census.gov:\d+/cgi-bin/mapgen\?lat=-45.500000&lon=-122.600000&wid=.005&"},
            {form.MenuItem17, "http://mq-mapgend.stand-in:\d+/mqmap.gif\?lat=-45.500000&lon=-122.600000&wid=0.025&"},
            {form.MenuItem30, "http://" & address & "/images/N0CALL.gif"}}
        For Each source In sources
            source.Key.PerformClick()
            Assert.True(source.Key.Checked)
            Tick(form)
            ' The last logged request is the map fetch made by that tick.
            Assert.Matches(source.Value, tracker.Log.Last())
            ' Whatever the source, the picture is shown at 148×148.
            Assert.Equal(New Size(148, 148), form.PictureBox4.Image.Size)
        Next
        ' The stand-in's track picture: the one point, in red.
        Assert.Equal(Color.Red.ToArgb(), CType(form.PictureBox4.Image, Bitmap).GetPixel(10, 138).ToArgb())

        form.MenuItem29.PerformClick()
        ' The five zoom items, closest first, each with the width (and equal height) it asks for.
        Dim zooms As New Dictionary(Of MenuItem, String) From {
            {form.MenuItem11, ".002"}, {form.MenuItem12, ".005"}, {form.MenuItem13, ".021"}, {form.MenuItem14, ".1"}, {form.MenuItem15, ".4"}}
        For Each zoom In zooms
            zoom.Key.PerformClick()
            Tick(form)
            Assert.Contains("&wid=" & zoom.Value & "&ht=" & zoom.Value & "&", tracker.Log.Last())
        Next
        ' The map as the stand-in draws it: beige, with the position's mark at the centre.
        Assert.Equal(Color.Beige.ToArgb(), CType(form.PictureBox4.Image, Bitmap).GetPixel(5, 5).ToArgb())
        ' 74,74 is the centre of the 148-pixel picture.
        Assert.Equal(Color.Red.ToArgb(), CType(form.PictureBox4.Image, Bitmap).GetPixel(74, 74).ToArgb())
    End Sub

    <Fact>
    Public Sub MapsOffShowsTheLocalPictureOrTheBuiltInOne()
        Dim form As Form1 = Tracking()
        form.MenuItem29.PerformClick()
        ' With maps off, the built-in picture shows, white at its centre.
        form.MenuItem26.PerformClick()
        Assert.Equal(Color.White.ToArgb(), CType(form.PictureBox4.Image, Bitmap).GetPixel(74, 74).ToArgb())
        Tick(form)
        ' With maps off, the tick fetches no map.
        Assert.DoesNotContain(tracker.Log, Function(request) request.Contains("mapgen"))

        ' A navy GIF saved under the name the program looks for.
        Using local As New Bitmap(148, 148), g As Graphics = Graphics.FromImage(local)
            g.Clear(Color.Navy)
            local.Save("\My Documents\mapsOff.gif", Imaging.ImageFormat.Gif)
        End Using
        form.MenuItem26.PerformClick()
        ' The next click shows the local file's picture instead of the built-in one.
        Assert.Equal(Color.Navy.ToArgb(), CType(form.PictureBox4.Image, Bitmap).GetPixel(74, 74).ToArgb())
    End Sub

    <Fact>
    Public Sub WaypointIsMarkedOnTheMapAndTheProxyMapNeedsTheKey()
        Dim form As Form1 = Tracking()
        ' Calling the popup handler directly rebuilds the menu as opening it would; without a map
        ' key MenuItem30 is left out.
        CallPrivate(form, "ContextMenu1_Popup", form.ContextMenu1, EventArgs.Empty)
        Assert.DoesNotContain(form.MenuItem30, form.ContextMenu1.MenuItems.Cast(Of MenuItem)())
        form.MenuItem4.PerformClick()
        ' The text after "*" becomes the map key, which adds MenuItem30.
        form.TextBox2.Text = "N0CALL*bubba"
        form.Button3.PerformClick()
        CallPrivate(form, "ContextMenu1_Popup", form.ContextMenu1, EventArgs.Empty)
        Assert.Contains(form.MenuItem30, form.ContextMenu1.MenuItems.Cast(Of MenuItem)())

        ' A waypoint 0.001 degrees east lands at x 118 at the closest zoom.
        form.MenuItem31.PerformClick()
        ' Longitude -122.599 is 0.001 degrees east of the fix at -122.6.
        form.TextBox6.Text = "-122.599"
        form.Button6.PerformClick()
        form.MenuItem11.PerformClick()
        form.MenuItem30.PerformClick()
        Tick(form)
        Dim map As Bitmap = CType(form.PictureBox4.Image, Bitmap)
        ' Latitude is unchanged, so the waypoint lies on row 74, the centre row.
        Assert.Equal(Color.Black.ToArgb(), map.GetPixel(118, 74).ToArgb())
        Assert.Equal(Color.Orange.ToArgb(), map.GetPixel(122, 74).ToArgb())
    End Sub
End Class
