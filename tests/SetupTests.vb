Imports System.IO

' The Setup and About menus, the unit menus and the settings file.
Public Class SetupTests
    Inherits UiTest

    Private Shared Function Started() As Form1
        NewDirectory()
        ' Tracking is not started: the eighth settings line, auto-start, is "False".
        Return Start("127.0.0.1:8123", "N0CALL", "o`rrPQ", "1", "30000", "True", "True", "False", "4800", "0", "0")
    End Function

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim form As Form1 = Started()
        form.MenuItem24.PerformClick()
        ' About is a form type nested in Form1, found among the open forms.
        Dim about As Form = Application.OpenForms.OfType(Of Form1.About)().Single()
        Assert.True(about.Visible)
        Assert.Equal("About", about.Text)
        ' The version matches the ver field sent with each report.
        Assert.Contains(about.Controls.Cast(Of Control)(), Function(c) c.Text = "FindYou 1.25")
        Assert.True(ShowsText(about.Controls.OfType(Of Button)().Single()))
        about.Controls.OfType(Of Button)().Single().PerformClick()
        Assert.True(about.IsDisposed)
    End Sub

    <Fact>
    Public Sub IntervalIsSetAndStopsTracking()
        Dim form As Form1 = Started()
        Dim gps As New Feeder()
        ' Tracking is started first, so the interval menu can be seen stopping it.
        PressButton(form, 1)
        form.MenuItem1.PerformClick()
        Assert.True(form.NumericUpDown1.Visible)
        Assert.False(PortOf(form).Enabled)
        Assert.False(form.Timer1.Enabled)
        ' Image index 0 is the stopped icon; 1 shows while tracking.
        Assert.Equal(0, form.ToolBarButton1.ImageIndex)
        form.NumericUpDown1.Value = 90
        form.Button2.PerformClick()
        Assert.False(form.NumericUpDown1.Visible)
        ' 90 seconds is kept as 90000 ms.
        Assert.Equal(90000, GetField(form, "interval"))
        Assert.Contains("Interval: 1.5 minutes", form.TextBox1.Text)
        form.MenuItem1.PerformClick()
        form.NumericUpDown1.Value = 60
        form.Button2.PerformClick()
        ' 90 seconds is shown in minutes, while 60 is shown in seconds.
        Assert.Contains("Interval: 60 seconds", form.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub ServerCallAndPasswordAreEntered()
        Dim form As Form1 = Started()
        form.MenuItem3.PerformClick()
        Assert.True(form.Panel6.Visible)
        form.TextBox3.Text = "tracker.local:81"
        form.Button5.PerformClick()
        Assert.False(form.Panel6.Visible)
        Assert.Contains("Server: tracker.local:81", form.TextBox1.Text)
        form.MenuItem3.PerformClick()
        ' The panel reopens empty; accepting it empty keeps the previous server.
        Assert.Equal("", form.TextBox3.Text)
        form.Button5.PerformClick()
        Assert.Equal("tracker.local:81", GetField(form, "server"))

        form.MenuItem4.PerformClick()
        Assert.True(form.Panel2.Visible)
        form.TextBox2.Text = "K1ABC"
        form.Button3.PerformClick()
        Assert.Contains("Call: K1ABC", form.TextBox1.Text)
        form.MenuItem4.PerformClick()
        form.TextBox2.Text = "K1ABC*bubba"
        ' "*" splits the entry into the call (MyCall) and the map key.
        form.Button3.PerformClick()
        Assert.Equal("K1ABC", GetField(form, "MyCall"))
        Assert.Equal("bubba", GetField(form, "mapKey"))

        ' Typed is what the message-box answerer enters in MenuItem5's input box.
        Typed = "Secret"
        form.MenuItem5.PerformClick()
        Assert.Equal("Secret", GetField(form, "pword"))
        Typed = ""
        form.MenuItem5.PerformClick()
        ' An empty entry gives "password".
        Assert.Equal("password", GetField(form, "pword"))
    End Sub

    <Fact>
    Public Sub PortBaudAndMinDxAreChosen()
        Dim form As Form1 = Started()
        Dim gps As New Feeder()
        PressButton(form, 1)
        form.MenuItem6.PerformClick()
        Assert.True(form.Panel1.Visible)
        ' Picking port 3 closes the panel and stops tracking.
        form.RadioButton3.PerformClick()
        Assert.False(form.Panel1.Visible)
        Assert.False(form.Timer1.Enabled)
        Assert.False(PortOf(form).Enabled)
        Assert.Contains("CommPort:3  Baud:4800", form.TextBox1.Text)
        ' RadioButton15 chooses port 0.
        form.RadioButton15.PerformClick()
        Assert.Contains("CommPort:0  Baud:4800", form.TextBox1.Text)

        form.MenuItem27.PerformClick()
        Assert.True(form.Panel4.Visible)
        form.RadioButton11.PerformClick()
        Assert.False(form.Panel4.Visible)
        Assert.Contains("CommPort:0  Baud:19200", form.TextBox1.Text)
        ' The new baud rate reaches the open port object at once.
        Assert.Equal(19200, PortOf(form).BaudRate)
        form.RadioButton16.PerformClick()
        Assert.Equal(57600, GetField(form, "bRate"))

        form.MenuItem10.PerformClick()
        Assert.True(form.ComboBox1.Visible)
        ' The metres each ComboBox1 index sets, in order.
        Dim distances() As Integer = {0, 10, 100, 1000, 10000}
        For index As Integer = 0 To 4
            form.ComboBox1.SelectedIndex = index
            Assert.Equal(distances(index), GetField(form, "minDx"))
        Next
        ' Any choice hides the list again.
        Assert.False(form.ComboBox1.Visible)
        ' The last choice, 10000 m, is shown as 10 km.
        Assert.Contains("Min. Dx to update: 10 km", form.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub SaveWritesTheSettingsThatTheNextStartReads()
        Dim form As Form1 = Started()
        form.MenuItem4.PerformClick()
        form.TextBox2.Text = "K1ABC*bubba"
        form.Button3.PerformClick()
        Typed = "Secret"
        form.MenuItem5.PerformClick()
        ' MenuItem23 picks kph, then MenuItem7 saves.
        form.MenuItem23.PerformClick()
        form.MenuItem7.PerformClick()
        ' The sixth line became "False" after kph was picked, and the next start shows "Kph"; the
        ' third is the password in the stored form that the next start reads back as "Secret".
        Assert.Equal({"127.0.0.1:8123", "K1ABC*bubba", "r" & Chr(132) & Chr(130) & Chr(145) & Chr(132) & Chr(147), "1", "30000", "False", "True", "False", "4800", "0", "0"},
                     File.ReadAllLines("\My Documents\finduSave.txt"))
        form.Close()

        ' Start with no arguments reads the file just saved.
        form = Start()
        Assert.Equal("Secret", GetField(form, "pword"))
        Assert.Equal("bubba", GetField(form, "mapKey"))
        Assert.Equal("Kph", form.Label2.Text)
    End Sub

    <Fact>
    Public Sub AutoStartIsSavedAndStartsTracking()
        Dim form As Form1 = Started()
        Dim gps As New Feeder()
        form.MenuItem28.PerformClick()
        Assert.True(form.MenuItem28.Checked)
        ' Toggling auto-start writes line index 7 of the settings file at once, with no Save.
        Assert.Equal("True", File.ReadAllLines("\My Documents\finduSave.txt")(7))
        form.Close()

        form = Start()
        Assert.True(form.MenuItem28.Checked)
        ' The program started tracking on its own: start icon, open port, running timer.
        Assert.Equal(1, form.ToolBarButton1.ImageIndex)
        Assert.True(PortOf(form).Enabled)
        Assert.True(form.Timer1.Enabled)
        form.MenuItem28.PerformClick()
        Assert.False(form.MenuItem28.Checked)
        Assert.Equal("False", File.ReadAllLines("\My Documents\finduSave.txt")(7))
    End Sub

    <Fact>
    Public Sub WayPointIsProposedSavedClearedOrLeft()
        Dim form As Form1 = Started()
        form.LatBox.Text = "45.500000"
        ' The current position, 45.5 S, is set by hand because no GPS fix exists.
        form.Label10.Text = "S"
        form.MenuItem31.PerformClick()
        Assert.True(form.Panel7.Visible)
        Assert.Equal("No waypoint set. Using current pos.", form.Label14.Text)
        ' With no waypoint, latitude is proposed from the current position.
        Assert.Equal("-45.500000", form.TextBox5.Text)
        Assert.Equal("-106.051111", form.TextBox6.Text)
        form.TextBox6.Text = "-106.06"
        form.Button6.PerformClick()
        Assert.False(form.Panel7.Visible)
        Assert.True(form.MenuItem31.Checked)
        ' The waypoint is kept as the text entered.
        Assert.Equal("-106.06", GetField(form, "wpLon"))

        form.MenuItem31.PerformClick()
        Assert.Equal("Current wayPoint is:", form.Label14.Text)
        Assert.Equal("-45.500000", form.TextBox5.Text)
        form.TextBox5.Text = "1"
        form.Button8.PerformClick()
        ' Button8 leaves the waypoint as it was; the typed "1" is dropped.
        Assert.Equal("-45.500000", GetField(form, "wpLat"))
        Assert.True(form.MenuItem31.Checked)

        form.MenuItem31.PerformClick()
        form.TextBox6.Text = ""
        form.Button6.PerformClick()
        Assert.False(form.MenuItem31.Checked)
        ' Saving an empty longitude clears the waypoint to "0" and unchecks the item.
        Assert.Equal("0", GetField(form, "wpLon"))

        form.MenuItem31.PerformClick()
        ' Button7 clears the waypoint.
        form.Button7.PerformClick()
        Assert.False(form.MenuItem31.Checked)
        Assert.Equal("0", GetField(form, "wpLat"))
    End Sub

    <Fact>
    Public Sub UnitMenusSwitchTheLabels()
        Dim form As Form1 = Started()
        CallPrivate(form, "ContextMenu3_Popup", form.ContextMenu3, EventArgs.Empty)
        ' The popup handler fills Label2's menu with the speed units.
        Assert.Equal({"mph", "kph"}, form.Label2.ContextMenu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
        form.MenuItem23.PerformClick()
        Assert.Equal("Kph", form.Label2.Text)
        form.MenuItem22.PerformClick()
        Assert.Equal("Mph", form.Label2.Text)
        CallPrivate(form, "ContextMenu2_Popup", form.ContextMenu2, EventArgs.Empty)
        Assert.Equal({"Meters", "Feet"}, form.Label6.ContextMenu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
        form.MenuItem20.PerformClick()
        Assert.Equal("Alt/m", form.Label6.Text)
        form.MenuItem21.PerformClick()
        Assert.Equal("Alt/ft", form.Label6.Text)
    End Sub
End Class
