Imports System.IO

' Starting the program: the saved settings or, with none, the ports found.
Public Class StartTests
    Inherits UiTest

    <Fact>
    Public Sub StartShowsTheSavedSettings()
        NewDirectory()
        ' "o`rrPQ" is "PASS12" shifted up by 31.
        Dim form As Form1 = Start("127.0.0.1:8123", "N0CALL", "o`rrPQ", "3", "120000", "True", "True", "False", "9600", "0", "0")
        Assert.Contains("Server: 127.0.0.1:8123", form.TextBox1.Text)
        Assert.Contains("Call: N0CALL", form.TextBox1.Text)
        Assert.Contains("CommPort:3  Baud:9600", form.TextBox1.Text)
        Assert.Contains("Interval: 2 minutes", form.TextBox1.Text)
        Assert.Equal("PASS12", GetField(form, "pword"))
    End Sub

    <Fact>
    Public Sub EveryButtonShowsItsText()
        NewDirectory()
        Dim form As Form1 = Start("127.0.0.1:8123", "N0CALL", "o`rrPQ", "3", "120000", "True", "True", "False", "9600", "0", "0")
        Dim buttons As New List(Of Button)
        ' Recursive search through nested controls; find is assigned before the lambda calls
        ' itself, so the recursion works.
        Dim find As Action(Of Control) = Sub(c) If TypeOf c Is Button Then buttons.Add(c) Else c.Controls.Cast(Of Control)().ToList().ForEach(find)
        find(form)
        ' Eight buttons in all, counting those inside panels.
        Assert.Equal(8, buttons.Count)
        Assert.All(buttons, Sub(b) Assert.True(ShowsText(b), b.Text))
    End Sub

    <Fact>
    Public Sub StartWithoutSettingsListsThePortsFound()
        NewDirectory()
        ' Files named COM2 and COM7 in the working directory are what the program finds as ports.
        File.WriteAllText("COM2", "")
        File.WriteAllText("COM7", "")
        Dim form As Form1 = Start()
        ' With no settings file, exactly one message box appears.
        Assert.Contains("Use the setup menu", Messages.Single())
        ' The window behind it lists each port followed by two spaces.
        Assert.Equal("WELCOME!  Ports found:" & vbCrLf & "COM2  COM7  ", Behind.Single())
    End Sub
End Class
