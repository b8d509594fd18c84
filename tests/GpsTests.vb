Imports System.IO
Imports SerialNET

' Reading the GPS on port COM1, fed by the test.
Public Class GpsTests
    Inherits UiTest

    Public Const Rmc As String = "$GPRMC,182000.000,A,4530.0000,N,12236.0000,W,21.6,78.0,161226,,*16"
    Public Const Gga As String = "$GPGGA,182000.000,4530.0000,N,12236.0000,W,1,08,1.0,50.0,M,,,,0000*2C"
    Public Const Gsv As String = "$GPGSV,2,1,08,01,40,083,46,02,17,308,41,12,07,344,39,14,22,228,45*75"

    ' A program with saved settings (port 1, 9600 baud), and the GPS on its port.
    Public Shared Function StartWithGps(ByRef gps As Feeder) As Form1
        ' Feeder links COM1 in the current working directory, and the SerialNET stub's Port opens
        ' "COM" & n from that same directory, so both must agree on it.
        NewDirectory()
        gps = New Feeder("COM1")
        Return Start("127.0.0.1:1", "N0CALL", "o`rrPQ", "1", "30000", "True", "True", "False", "9600", "0", "0")
    End Function

    <Fact>
    Public Sub StartStopOpensThePortAndCountsDown()
        Dim gps As Feeder = Nothing
        Dim form As Form1 = StartWithGps(gps)
        ' Button 1 toggles tracking: this press opens the port and starts the countdown, and the
        ' press further down stops both.
        PressButton(form, 1)
        Dim port As Port = PortOf(form)
        Assert.True(port.Enabled)
        Assert.Equal(1, port.ComPort)
        Assert.Equal(9600, port.BaudRate)
        Assert.Equal(1, form.ToolBarButton1.ImageIndex)
        Assert.True(form.Timer1.Enabled)
        ' Like "002#" matches any four-character text from 0020 to 0029, so this waits for the
        ' counter to show such a value.
        Assert.True(Pump(Function() form.counter.Text Like "002#"))
        gps.Send(Rmc)
        ' Latitude 4530.0000 in the RMC sentence is degrees and minutes: 45 + 30/60 = 45.5.
        Assert.True(Pump(Function() form.LatBox.Text = "45.500000"))

        PressButton(form, 1)
        Assert.False(port.Enabled)
        Assert.Equal(0, form.ToolBarButton1.ImageIndex)
        Assert.False(form.Timer1.Enabled)
        Assert.False(form.Timer2.Enabled)
        Assert.Equal("", form.counter.Text)
        Assert.Equal("", form.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub SentencesFillTheDisplayInTheirOrder()
        Dim gps As Feeder = Nothing
        Dim form As Form1 = StartWithGps(gps)
        SetField(form, "lastLat", "45.5")
        SetField(form, "lastLon", "122.601")
        PressButton(form, 1)
        Dim port As Port = PortOf(form)
        ' A GSV sentence while RMC is awaited is passed over.
        gps.Send(Gsv, Rmc)
        ' After handling RMC, the program moves StartTrigger on to $GPGGA. Waiting for that change
        ' shows the RMC handler has run.
        Assert.True(Pump(Function() port.StartTrigger = "$GPGGA"))
        ' The GSV sentence came before RMC and was skipped, so no signal strength has been stored
        ' yet.
        Assert.Equal(0, CType(GetField(form, "signalStrength"), Integer())(0))
        Assert.Equal(Format(Now, "HH:") & "20", form.Label5.Text)
        Assert.Equal("A", GetField(form, "aquiredSats"))
        Assert.Equal("45.500000", form.LatBox.Text)
        Assert.Equal("122.600000", form.LonBox.Text)
        ' The RMC speed is 21.6 knots, and the display shows 24 in the default units.
        Assert.Equal("24", form.speedBox.Text)
        Assert.Equal("78", form.crsBox.Text)
        ' 0.001 degrees of longitude at 45.5 degrees north is about 78 m.
        Assert.Equal("dx:77m", form.Label3.Text)

        ' Only the hemisphere letter changes, which is what Label10 must then show.
        gps.Send(Gga.Replace(",N,", ",S,"))
        Assert.True(Pump(Function() port.StartTrigger = "$GPRMC"))
        Assert.Equal("08", GetField(form, "sat_num"))
        Assert.Equal("S", form.Label10.Text)
        Assert.Equal("W", form.Label11.Text)
        Assert.Equal("163", form.Label7.Text)

        ' Switched to kph and metres; the second GGA hands on to GSV.
        form.MenuItem23.PerformClick()
        form.MenuItem20.PerformClick()
        gps.Send(Rmc, Gga)
        Assert.True(Pump(Function() port.StartTrigger = "$GPGSV"))
        ' The same 21.6 knots in kph is 21.6 × 1.852 ≈ 40.0.
        Assert.Equal("40", form.speedBox.Text)
        ' In metres, the GGA altitude of 50.0 is shown unchanged.
        Assert.Equal("50", form.Label7.Text)
        gps.Send(Gsv)
        Assert.True(Pump(Function() port.StartTrigger = "$GPRMC"))
        ' The four SNR fields of the GSV sentence (46, 41, 39, 45) fill the first four slots, and
        ' the fifth slot stays 0.
        Assert.Equal({46, 41, 39, 45, 0}, CType(GetField(form, "signalStrength"), Integer()))
    End Sub

    <Fact>
    Public Sub CompassShowsFixHeadingSignalsAndWaypoint()
        Dim gps As Feeder = Nothing
        Dim form As Form1 = StartWithGps(gps)
        PressButton(form, 1)
        gps.Send(Rmc, Gga, Rmc, Gga, Gsv)
        ' Waits until the trailing GSV has been handled, so the compass is drawn with fix, heading
        ' and signals all set.
        Assert.True(Pump(Function() CType(GetField(form, "signalStrength"), Integer())(0) = 46))
        Dim bitmap As Bitmap = CType(GetField(form, "myBitMap"), Bitmap)
        form.PictureBox3.Refresh()
        Assert.Equal(Color.Green.ToArgb(), bitmap.GetPixel(15, 15).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(3, 87).ToArgb())
        Assert.Equal(Color.Orange.ToArgb(), bitmap.GetPixel(27, 87 - 44).ToArgb())
        ' Before a waypoint is set, the band from row 30 holds no red writing.
        Assert.False(HasRed(bitmap, 30))

        ' A waypoint 0.01 degrees north: its distance is written under the arrow.
        form.MenuItem31.PerformClick()
        form.TextBox5.Text = "45.51"
        form.Button6.PerformClick()
        form.PictureBox3.Refresh()
        Assert.True(HasRed(bitmap, 30))
        Assert.Equal(Color.Orange.ToArgb(), bitmap.GetPixel(27, 87 - 44).ToArgb())
    End Sub

    ' Whether a row band of the compass from y holds red writing.
    Private Shared Function HasRed(ByVal bitmap As Bitmap, ByVal y As Integer) As Boolean
        ' Scans rows y to y+10 and columns 0 to 30 inclusive, 11 × 31 pixels.
        For row As Integer = y To y + 10
            For x As Integer = 0 To 30
                Dim c As Color = bitmap.GetPixel(x, row)
                ' A loose threshold, so a blended edge pixel of red text still counts.
                If c.R > 200 AndAlso c.G < 80 AndAlso c.B < 80 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub GpsResetSendsTheColdStartFiveTimes()
        Dim gps As Feeder = Nothing
        Dim form As Form1 = StartWithGps(gps)
        form.MenuItem9.PerformClick()
        Assert.Equal("Cold Start?", Messages.Single())
        ' Waits for at least five lines. The next assertion then requires exactly five identical
        ' ones.
        Assert.True(Pump(Function() gps.Written.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length >= 5))
        Assert.Equal(Enumerable.Repeat("$PSRF104,0,0,0,96000,237759,1946,12,4*1D", 5), gps.Written.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        ' After the reset, the port is left closed.
        Assert.False(PortOf(form).Enabled)
    End Sub

    <Fact>
    Public Sub PortFailingStopsTracking()
        Dim gps As Feeder = Nothing
        Dim form As Form1 = StartWithGps(gps)
        PressButton(form, 1)
        ' Killing socat removes the pseudo-terminal, so the stub's read loop hits end of stream or
        ' an error and raises OnForceClose.
        gps.Dispose()
        Assert.True(Pump(Function() Messages.Count > 0))
        ' Single also proves only one message was shown.
        Assert.Equal("lost serial connection", Messages.Single())
        Assert.False(PortOf(form).Enabled)
        Assert.Equal(0, form.ToolBarButton1.ImageIndex)
        Assert.False(form.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub ExitAndClosingReleaseThePort()
        Dim gps As Feeder = Nothing
        Dim form As Form1 = StartWithGps(gps)
        ' Baseline taken before the port is opened, because the test process may already hold
        ' other pseudo-terminal handles.
        Dim before As Integer = OpenPorts()
        PressButton(form, 1)
        form.Close()
        Assert.False(PortOf(form).Enabled)
        Assert.Equal(before, OpenPorts())

        form = Start()
        PressButton(form, 1)
        ' An open port adds exactly one pseudo-terminal handle.
        Assert.Equal(before + 1, OpenPorts())
        ' Button 3 ends the program, and that must also close the port.
        PressButton(form, 3)
        Assert.False(PortOf(form).Enabled)
        Assert.Equal(before, OpenPorts())
    End Sub

    ' How many files this process holds open on a pseudo-terminal.
    Private Shared Function OpenPorts() As Integer
        ' The condition is never true, so the call runs its full 0.5 before counting, giving
        ' pending closes time to finish.
        Pump(Function() False, 0.5)
        Dim find As New ProcessStartInfo("find", "/proc/" & Process.GetCurrentProcess().Id & "/fd -lname /dev/pts/*")
        find.UseShellExecute = False
        find.RedirectStandardOutput = True
        ' One output line per matching descriptor.
        Return Process.Start(find).StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
    End Function
End Class
