Imports System.io
Imports Smart
Imports Microsoft.VisualBasic
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects map mode 4 and checks only MenuItem30, so the four map menu items act as a single
    ''' choice. Timer1_Tick sends Smap=yes to non-findu servers only when whichMap is 4.
    ''' </summary>
    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        whichMap = 4
        MenuItem16.Checked = False
        MenuItem17.Checked = False
        MenuItem29.Checked = False
        MenuItem30.Checked = True
        ' The ImageList2 slot 2 picture is loaded only when maps were off. Switching between map
        ' modes while maps are on leaves the current picture alone.
        If mapsOn = False Then
            PictureBox4.Image = ImageList2.Images(2)
            PictureBox4.Refresh()
        End If
        mapsOn = True
        PictureBox4.BringToFront()
    End Sub
    ''' <summary>
    ''' Works like MenuItem30_Click but selects map mode 3, which Timer1_Tick sends as Smap=no.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        whichMap = 3
        MenuItem16.Checked = False
        MenuItem17.Checked = True
        MenuItem29.Checked = False
        MenuItem30.Checked = False
        If mapsOn = False Then
            PictureBox4.Image = ImageList2.Images(2)
            PictureBox4.Refresh()
        End If
        mapsOn = True
        PictureBox4.BringToFront()
    End Sub
    ''' <summary>
    ''' Turns maps off and clears the checks on all four map menu items. whichMap keeps its last
    ''' value.
    ''' </summary>
    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        mapsOn = False
        MenuItem16.Checked = False
        MenuItem17.Checked = False
        MenuItem29.Checked = False
        MenuItem30.Checked = False
        ' The current image is disposed before it is replaced. This relies on PictureBox4 always
        ' holding an image, which Form1_Load sets up by loading ImageList2 slot 0.
        PictureBox4.Image.Dispose()
        ' A mapsOff.gif in My Documents takes the place of the ImageList2 slot 1 picture.
        If File.Exists("\My Documents\mapsOff.gif") = True Then
            PictureBox4.Image = New Bitmap("\My Documents\mapsOff.gif")
        Else
            PictureBox4.Image = ImageList2.Images(1)
        End If
        PictureBox4.Refresh()
        PictureBox4.BringToFront()
    End Sub
    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        ' Requests a trail clear with the next upload. Timer1_Tick sends clearTrac to non-findu
        ' servers, and only after a server reply is read does it reset the value to "no" and
        ' re-enable this item. A failed upload therefore keeps the request pending.
        clearTrac = "yes"
        MenuItem19.Enabled = False
    End Sub
    Private Sub ContextMenu2_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu2.Popup
        ' The menu is rebuilt on every popup so that it shows exactly the two altitude-unit items.
        ContextMenu2.MenuItems.Clear()
        ContextMenu2.MenuItems.Add(MenuItem20)
        ContextMenu2.MenuItems.Add(MenuItem21)
    End Sub
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        ' The GGA handler in objPort_OnRead reads altFt for each sentence, so altitude values
        ' switch units on the next fix. setLabels updates the caption at once.
        altFt = False
        setLabels()
    End Sub
    Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click
        altFt = True
        setLabels()
    End Sub
    Private Sub ContextMenu3_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu3.Popup
        ' Same rebuild as ContextMenu2_Popup, for the two speed-unit items.
        ContextMenu3.MenuItems.Clear()
        ContextMenu3.MenuItems.Add(MenuItem22)
        ContextMenu3.MenuItems.Add(MenuItem23)
    End Sub
    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        ' mph picks the knots multiplier in the RMC handler (1.15 for mph, 1.852 for kph) and
        ' takes effect on the next sentence.
        mph = True
        setLabels()
    End Sub
    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        mph = False
        setLabels()
    End Sub
    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        ' A new About form is created and shown modeless on each click.
        Dim a As New About
        a.Show()
    End Sub
  
    ''' <summary>
    ''' Only rewrites the two unit captions from mph and altFt. It declares no return type and
    ''' returns Nothing, so callers ignore its result.
    ''' </summary>
    Function setLabels()
        If mph = True Then
            Label2.Text = "Mph"
        Else
            Label2.Text = "Kph"
        End If
        If altFt = True Then
            Label6.Text = "Alt/ft"
        Else
            Label6.Text = "Alt/m"
        End If
    End Function
    ''' <summary>
    ''' Toggles the auto-start flag and rewrites the whole settings file straight away. Both
    ''' branches write the same eleven lines in the order Form1_Load reads them back; only line
    ''' eight differs. Any change to the line order has to be made here, in MenuItem7_Click and in
    ''' Form1_Load together.
    ''' </summary>
    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        Dim writer As System.IO.StreamWriter
        Dim shifted As String = ""
        Dim z As Integer
        If MenuItem28.Checked = True Then
            MenuItem28.Checked = False
            ' Each password character is stored as its code plus 31, so "A" (65) is written as "`"
            ' (96). Form1_Load subtracts 31 from each character to recover the password.
            Dim enc() As Char = pword.ToCharArray
            For z = 0 To (pword.Length - 1)
                shifted = shifted & Chr(Asc(enc(z)) + 31)
            Next z
            writer = New System.IO.StreamWriter("\My Documents\finduSave.txt", False)
            writer.WriteLine(server)
            ' "*bubba" is appended to the call only when mapKey equals that value. For any other
            ' mapKey only MyCall is written and the key is not stored. Form1_Load splits a "*"
            ' suffix back off.
            If mapKey = "bubba" Then
                Dim callLine As String = MyCall & "*bubba"
                writer.WriteLine(callLine)
            Else
                writer.WriteLine(MyCall)
            End If
            writer.WriteLine(shifted)
            writer.WriteLine(cPort)
            writer.WriteLine(interval)
            writer.WriteLine(mph)
            writer.WriteLine(altFt)
            ' The menu was just unchecked, so auto-start is stored as off.
            writer.WriteLine("False")
            writer.WriteLine(bRate)
            writer.WriteLine(wpLat)
            writer.WriteLine(wpLon)
            writer.Close()
        Else
            MenuItem28.Checked = True
            Dim enc() As Char = pword.ToCharArray
            For z = 0 To (pword.Length - 1)
                shifted = shifted & Chr(Asc(enc(z)) + 31)
            Next z
            writer = New System.IO.StreamWriter("\My Documents\finduSave.txt", False)
            writer.WriteLine(server)
            If mapKey = "bubba" Then
                Dim callLine As String = MyCall & "*bubba"
                writer.WriteLine(callLine)
            Else
                writer.WriteLine(MyCall)
            End If
            writer.WriteLine(shifted)
            writer.WriteLine(cPort)
            writer.WriteLine(interval)
            writer.WriteLine(mph)
            writer.WriteLine(altFt)
            ' Auto-start is stored as on, so on the next launch Form1_Load opens the port and
            ' starts the upload timers without a toolbar click.
            writer.WriteLine("True")
            writer.WriteLine(bRate)
            writer.WriteLine(wpLat)
            writer.WriteLine(wpLon)
            writer.Close()
        End If
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        ' The combo is brought in front of the other controls. ComboBox1_SelectedValueChanged
        ' hides it again once a value is picked.
        ComboBox1.Visible = True
        ComboBox1.BringToFront()
    End Sub
    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedValueChanged
        ' Maps the list position to a minimum distance in metres, the unit getDxSinceUpdate uses
        ' for dxSinceUpdate. Any index above 3, including -1 when nothing is selected, gives
        ' 10000. Timer1_Tick uploads only when dxSinceUpdate is at least minDx, so index 0 uploads
        ' on every tick that has a valid fix.
        Select Case ComboBox1.SelectedIndex
            Case 0
                minDx = 0
            Case 1
                minDx = 10
            Case 2
                minDx = 100
            Case 3
                minDx = 1000
            Case Else
                minDx = 10000
        End Select
        ComboBox1.Visible = False
        ComboBox1.SendToBack()
        showIt()
    End Sub
    ''' <summary>
    ''' Sends a fixed receiver command over the serial port after stopping tracking. The port is
    ''' left disabled and the toolbar shows stopped afterwards, so tracking must be restarted
    ''' through StartStop.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Dim resp As Integer
        Dim n As Integer
        resp = MsgBox("Cold Start?", MsgBoxStyle.YesNo)
        If resp = MsgBoxResult.Yes Then
            ' Tracking is stopped first: port off, both timers off, stopped icon and blank
            ' countdown. The fix status is reset to "V" so the compass repaints without a fix.
            objPort.Enabled = False
            ToolBarButton1.ImageIndex = 0
            TextBox1.Text = ""
            Timer1.Enabled = False
            Timer2.Enabled = False
            counter.Text = ""
            aquiredSats = "V"
            PictureBox3.Invalidate()
            ' Blocks the UI thread for two seconds, then reopens the port with the current cPort
            ' and bRate.
            System.Threading.Thread.Sleep(2000)
            objPort.ComPort = cPort
            objPort.BaudRate = bRate
            objPort.Enabled = True
            objPort.Timeout = 5000
            objPort.DTR = True
            objPort.RTS = True
            ' The start trigger is set to text that no objPort_OnRead case matches, so anything
            ' received while writing is not parsed.
            objPort.StartTrigger = "dont get while u write"
            objPort.EndTrigger = "*"
            ' The same command is written five times, 200 ms apart. Both port buffers are then
            ' purged and the port is closed.
            For n = 1 To 5
                objPort.Write("$PSRF104,0,0,0,96000,237759,1946,12,4*1D" + vbCrLf)
                System.Threading.Thread.Sleep(200)
            Next
            TextBox1.Text = "$PSRF.......OK" + vbCrLf
            objPort.Purge(True, True)
            objPort.Enabled = False
        End If
    End Sub
    Private Sub ListBox1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedValueChanged
        server = ListBox1.Text
        ListBox1.Visible = False
        ListBox1.SendToBack()
        showIt()
    End Sub
    Private Sub getServerMsg()
        ' The box is prefilled with "*", the same value Button1_Click stores for an empty message.
        TextBox4.Text = "*"
        Panel3.Visible = True
        Panel3.BringToFront()
        InputPanel1.Enabled = True
        TextBox4.Focus()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A non-empty message is cut to its first 40 characters, so a 50-character entry keeps
        ' characters 1 to 40. An empty box stores "*". Timer1_Tick URL-escapes serverMsg before
        ' sending it.
        If TextBox4.Text > "" Then
            serverMsg = Strings.Left(TextBox4.Text, 40)
        Else
            serverMsg = "*"
        End If
        InputPanel1.Enabled = False
        Panel3.Visible = False
        Panel3.SendToBack()
        showIt()
    End Sub
    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        ' Shows the live character count; Button1_Click keeps only 40 characters whatever this
        ' shows.
        Label9.Text = TextBox4.TextLength
    End Sub
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' Tracking is stopped while the interval is edited. Button2_Click does not restart it, so
        ' the new value first applies when StartStop next starts tracking.
        NumericUpDown1.Visible = True
        Button2.Visible = True
        NumericUpDown1.BringToFront()
        Button2.BringToFront()
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The editor holds seconds and interval holds milliseconds, so 30 becomes 30000.
        interval = NumericUpDown1.Value * 1000
        NumericUpDown1.Visible = False
        Button2.Visible = False
        NumericUpDown1.SendToBack()
        Button2.SendToBack()
        showIt()
    End Sub
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' counter_stop is the time Timer1 was last armed plus interval. This shows the remaining
        ' seconds padded to four digits, so 45.3 s left shows "0045".
        countdown = counter_stop.Subtract(Now)
        counter.Text = countdown.TotalSeconds.ToString("0000")
    End Sub
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ' Opens the server entry panel with an empty box and the soft input panel enabled.
        Panel6.Visible = True
        Panel6.BringToFront()
        InputPanel1.Enabled = True
        TextBox3.Text = ""
        TextBox3.Focus()
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' An empty entry leaves the previous server unchanged.
        If TextBox3.Text > "" Then
            server = TextBox3.Text
        End If
        InputPanel1.Enabled = False
        Panel6.Visible = False
        Panel6.SendToBack()
        showIt()
    End Sub
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' Opens the call-sign panel. TextBox2 is not cleared, so it still shows the last text
        ' typed.
        Panel2.Visible = True
        Panel2.BringToFront()
        InputPanel1.Enabled = True
        TextBox2.Focus()
    End Sub
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' InputBox returns an empty string when the entry is empty or cancelled, and that is
        ' replaced by the literal "password".
        pword = InputBox("Enter password: ", "Password")
        If pword = "" Then
            pword = "password"
        End If
        InputPanel1.Enabled = False
        showIt()
    End Sub
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Picking a port stops tracking entirely (port off, timers off, stopped icon, blank
        ' countdown) and stores the number in cPort. The port is not reopened here, only by
        ' StartStop or auto-start. RadioButton2 to RadioButton9 do the same for ports 2 to 9.
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        cPort = 1
        Panel1.Visible = False
        Panel1.SendToBack()

        showIt()
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        cPort = 2
        Panel1.Visible = False
        Panel1.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        cPort = 3
        Panel1.Visible = False
        Panel1.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        cPort = 4
        Panel1.Visible = False
        Panel1.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        cPort = 5
        Panel1.Visible = False
        Panel1.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        cPort = 6
        Panel1.Visible = False
        Panel1.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        cPort = 7
        Panel1.Visible = False
        Panel1.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        cPort = 8
        Panel1.Visible = False
        Panel1.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton9.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        cPort = 9
        Panel1.Visible = False
        Panel1.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton15.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        ' Stores port 0; otherwise this behaves like the numbered port buttons.
        cPort = 0
        Panel1.Visible = False
        Panel1.SendToBack()
        showIt()
    End Sub
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        ' Shows the port panel; any port radio button closes it again.
        Panel1.Visible = True
        Panel1.BringToFront()
    End Sub
    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        ' Shows the baud panel; any baud radio button closes it again.
        Panel4.Visible = True
        Panel4.BringToFront()
    End Sub
    Private Sub RadioButton16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton16.CheckedChanged
        ' Stops tracking, stores 57600 in bRate and applies both cPort and bRate to objPort at
        ' once. RadioButton10 to RadioButton14 do the same for 38400 down to 2400.
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        bRate = 57600
        ' If setting ComPort or BaudRate throws, a message is shown. bRate keeps the new value
        ' either way.
        Try
            objPort.ComPort = cPort
            objPort.BaudRate = bRate
        Catch
            MsgBox("No GPS. Select commPort")
        End Try
        Panel4.Visible = False
        Panel4.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        bRate = 38400
        Try
            objPort.ComPort = cPort
            objPort.BaudRate = bRate
        Catch
            MsgBox("No GPS. Select commPort")
        End Try
        Panel4.Visible = False
        Panel4.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton11.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        bRate = 19200
        Try
            objPort.ComPort = cPort
            objPort.BaudRate = bRate
        Catch
            MsgBox("No GPS. Select commPort")
        End Try
        Panel4.Visible = False
        Panel4.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton12.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        bRate = 9600
        Try
            objPort.ComPort = cPort
            objPort.BaudRate = bRate
        Catch
            MsgBox("No GPS. Select commPort")
        End Try
        Panel4.Visible = False
        Panel4.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton13.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        bRate = 4800
        Try
            objPort.ComPort = cPort
            objPort.BaudRate = bRate
        Catch
            MsgBox("No GPS. Select commPort")
        End Try
        Panel4.Visible = False
        Panel4.SendToBack()
        showIt()
    End Sub
    Private Sub RadioButton14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton14.CheckedChanged
        ToolBarButton1.ImageIndex = 0
        objPort.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        bRate = 2400
        Try
            objPort.ComPort = cPort
            objPort.BaudRate = bRate
        Catch
            MsgBox("No GPS. Select commPort")
        End Try
        Panel4.Visible = False
        Panel4.SendToBack()
        showIt()
    End Sub
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ' Saves all settings in the eleven-line layout Form1_Load reads: server, call (with
        ' "*bubba" when mapKey is that value), shifted password, port, interval in ms, mph, altFt,
        ' auto-start flag, baud, waypoint latitude and waypoint longitude. Booleans are written as
        ' True/False text, which CType converts back on load.
        Dim enc() As Char = pword.ToCharArray
        Dim z As Integer
        Dim shifted As String = ""
        Dim callLine As String
        For z = 0 To (pword.Length - 1)
            shifted = shifted & Chr(Asc(enc(z)) + 31)
        Next z
        Dim writer As System.IO.StreamWriter
        ' False means the file is overwritten rather than appended to.
        writer = New System.IO.StreamWriter("\My Documents\finduSave.txt", False)
        writer.WriteLine(server)
        If mapKey = "bubba" Then
            callLine = MyCall & "*bubba"
            writer.WriteLine(callLine)
        Else
            writer.WriteLine(MyCall)
        End If
        writer.WriteLine(shifted)
        writer.WriteLine(cPort)
        writer.WriteLine(interval)
        writer.WriteLine(mph)
        writer.WriteLine(altFt)
        ' Unlike MenuItem28_Click, this writes the current auto-start state rather than a toggled
        ' one.
        writer.WriteLine(MenuItem28.Checked)
        writer.WriteLine(bRate)
        writer.WriteLine(wpLat)
        writer.WriteLine(wpLon)
        writer.Close()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim x As Integer
        ' An empty entry keeps the previous MyCall, which is still split again below.
        If TextBox2.Text > "" Then
            MyCall = TextBox2.Text
        End If
        ' Text after a "*" becomes mapKey and is cut from the call. "ABC*xyz" gives x = 3, mapKey
        ' = Mid(..., 5) = "xyz" and MyCall = "ABC". Without a "*", mapKey keeps its earlier value.
        x = MyCall.IndexOf("*")
        If x >= 0 Then
            mapKey = Mid(MyCall, x + 2)
            MyCall = Mid(MyCall, 1, x)
        End If
        InputPanel1.Enabled = False
        Panel2.Visible = False
        Panel2.SendToBack()
        showIt()
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Dismisses the received-message panel that Timer1_Tick shows.
        Panel5.Visible = False
        Panel5.SendToBack()
    End Sub
    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click
        Dim xlat As String
        Dim xlon As String
        ' LatBox and LonBox hold unsigned degrees, so the hemisphere letters from the last GGA
        ' sentence are turned into signs.
        If Label10.Text = "S" Then
            xlat = "-"
        Else
            xlat = ""
        End If
        If Label11.Text = "W" Then
            xlon = "-"
        Else
            xlon = ""
        End If

        Panel7.Visible = True
        Panel7.BringToFront()
        InputPanel1.Enabled = True
        ' "0" marks an unset waypoint; Button6_Click and Button7_Click store it and the settings
        ' file keeps it. When no waypoint is set, the current position with its sign is offered
        ' instead.
        If wpLat <> "0" Then
            Label14.Text = "Current wayPoint is:"
            TextBox5.Text = wpLat
            TextBox6.Text = wpLon
        Else
            Label14.Text = "No waypoint set. Using current pos."
            TextBox5.Text = xlat & LatBox.Text
            TextBox6.Text = xlon & LonBox.Text
        End If
        TextBox5.Focus()

    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' The menu item stays checked only when both fields are filled. An empty field stores "0"
        ' for that coordinate and clears the check. Non-empty text is stored exactly as typed.
        MenuItem31.Checked = True
        If TextBox5.Text = "" Then
            wpLat = "0"
            MenuItem31.Checked = False
        Else
            wpLat = TextBox5.Text
        End If
        If TextBox6.Text = "" Then
            wpLon = "0"
            MenuItem31.Checked = False
        Else
            wpLon = TextBox6.Text
        End If
        InputPanel1.Enabled = False
        Panel7.Visible = False
        Panel7.SendToBack()
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Clears the waypoint by storing "0" for both coordinates.
        MenuItem31.Checked = False
        wpLat = "0"
        wpLon = "0"
        InputPanel1.Enabled = False
        Panel7.Visible = False
        Panel7.SendToBack()
    End Sub
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Closes the panel without changing wpLat or wpLon.
        InputPanel1.Enabled = False
        Panel7.Visible = False
        Panel7.SendToBack()
    End Sub


End Class
