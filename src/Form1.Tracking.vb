Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Text
Imports SerialNET
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Port object shared by every handler. OnRead delivers sentences and OnForceClose reports a
    ''' dropped connection. The handlers change its StartTrigger to pick the sentence type
    ''' objPort_OnRead handles next.
    ''' </summary>
    Private WithEvents objPort As Port

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objLicense As SerialNET.License = New SerialNET.License
        objLicense.LicenseKey = "YOUR-SERIALNET-LICENSE-KEY"

        Dim storedPassword As String
        Dim pwstr As String
        Dim adder As Integer
        Dim passwordChars() As Char
        Dim i As Integer
        Dim stRead As System.IO.StreamReader
        Dim autoStart As Boolean
        autoStart = False
        Const lostConFileName As String = "\My Documents\lostcon.txt"



        ' Serial port emulation
        objPort = New SerialNET.Port
        objPort.Parent = Me
        ' Port numbers found on the device; they are listed in the welcome text when no settings
        ' file exists.
        portList = Port.List

        ' Reads the eleven lines in the order MenuItem7_Click and MenuItem28_Click write them. A
        ' line that fails to convert throws, and the catch only shows a message. Values read
        ' before the failure stay set and later ones keep their defaults.
        If File.Exists("\My Documents\finduSave.txt") Then
            Try
                stRead = New System.IO.StreamReader("\My Documents\finduSave.txt")
                server = stRead.ReadLine
                MyCall = stRead.ReadLine
                storedPassword = stRead.ReadLine
                cPort = CType(stRead.ReadLine, Integer)
                interval = CType(stRead.ReadLine, Integer)
                mph = CType(stRead.ReadLine, Boolean)
                altFt = CType(stRead.ReadLine, Boolean)
                autoStart = CType(stRead.ReadLine, Boolean)
                bRate = CType(stRead.ReadLine, Integer)
                wpLat = stRead.ReadLine
                wpLon = stRead.ReadLine
                passwordChars = storedPassword.ToCharArray
                pword = ""
                ' Reverses the save-time shift by subtracting 31 from each character code, so "`"
                ' (96) becomes "A" (65).
                For i = 0 To storedPassword.Length - 1
                    adder = Asc(passwordChars(i))
                    adder = adder - 31
                    pwstr = Chr(adder)
                    pword = pword & pwstr
                Next

                Dim keyPos As Integer
                ' Same "*" split as Button3_Click: a saved "ABC*bubba" gives MyCall "ABC" and
                ' mapKey "bubba".
                keyPos = MyCall.IndexOf("*")
                If keyPos >= 0 Then
                    mapKey = Mid(MyCall, keyPos + 2)
                    MyCall = Mid(MyCall, 1, keyPos)
                End If
                MenuItem28.Checked = autoStart
            Catch ex As Exception
                MsgBox("Delete old findusave.txt and restart", MsgBoxStyle.Information, "findusave.txt format error")
            Finally
                If Not (stRead Is Nothing) Then
                    stRead.Close()
                End If
            End Try
        Else
            TextBox1.Text = "WELCOME!  Ports found:" & vbCrLf
            For i = 0 To portList.Length - 1
                TextBox1.Text &= "COM" & portList(i) & "  "
            Next
            MsgBox("Use the setup menu to enter SERVER, CALL, PORT, BAUD. SAVE your settings", MsgBoxStyle.Information)
        End If
        PictureBox3.Refresh()
        PictureBox4.Image = ImageList2.Images(0)

        PictureBox4.Refresh()
        PictureBox4.BringToFront()
        setLabels()
        ' Auto-start mirrors StartStop. Icon 1 marks running, the port is opened waiting for
        ' $GPRMC, Timer1 fires every interval ms and Timer2 drives the one-second countdown. A
        ' port error is shown, but the timers are still started.
        If autoStart Then
            ToolBarButton1.ImageIndex = 1
            Try
                objPort.ComPort = cPort
                objPort.BaudRate = bRate
                objPort.Enabled = True
                objPort.Timeout = 5000
                objPort.Purge()
                objPort.StartTrigger = "$GPRMC"
                objPort.EndTrigger = "*"
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
            Timer1.Interval = interval
            Timer1.Enabled = True
            Timer2.Interval = 1000
            Timer2.Enabled = True
            counter_start = Now
            counter_stop = counter_start.AddMilliseconds(interval)
            cycles = 1
        End If
        whichMap = 2
        ' Index 1 is the 10 m threshold in ComboBox1_SelectedValueChanged.
        ComboBox1.SelectedIndex = 1
        MenuItem12.Checked = True

        ' A lostcon.txt left by the repeated-failure exit in Timer1_Tick is removed at startup.
        If File.Exists(lostConFileName) Then
            File.Delete(lostConFileName)
        End If
    End Sub

    ''' <summary>
    ''' Parses three sentence types in a cycle driven by StartTrigger. After RMC it waits for GGA;
    ''' after GGA it alternates between waiting for GSV and going back to RMC; after GSV it returns
    ''' to RMC. Sentences are split on commas, "*", CR and LF, so field n is the nth value after the
    ''' sentence name. Exceptions are swallowed before the trigger changes, so a malformed sentence
    ''' leaves the same type awaited.
    ''' </summary>
    Private Sub objPort_OnRead(ByVal nmea As String) Handles objPort.OnRead
        ' Port is new Data
        Dim dataArr() As Char, delim As String, myArray() As String, typeSent As String
        Dim nowKnots As Double
        myArray = Nothing
        delim = ",*" & vbCrLf
        dataArr = delim.ToCharArray()
        Try
            typeSent = Mid(nmea, 1, 6)
            Select Case typeSent
                Case "$GPRMC"
                    myArray = nmea.Split(dataArr)
                    If myArray(1) <> "" Then
                        ' The hour comes from the device clock and the minutes from the GPS time
                        ' field; "092204.999" gives characters 3 and 4, "22".
                        Label5.Text = Format(Now, "HH:") & Mid(myArray(1), 3, 2)
                    End If
                    ' RMC status letter; Timer1_Tick uploads only when it is "A".
                    aquiredSats = myArray(2)
                    LatBox.Text = convertCoord(myArray(3))
                    LonBox.Text = convertCoord(myArray(5))

                    ' NMEA uses "." as its decimal point. In cultures whose separator is ",", the
                    ' point is swapped so current-culture conversions parse the value.
                    If (Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = ",") Then
                        myArray(7) = Trim(myArray(7).Replace(".", ","))
                    End If
                    ' Speed arrives in knots and is truncated after conversion: 10 knots shows 18
                    ' in kph (x1.852) or 11 in mph (x1.15 = 11.5).
                    nowKnots = CDbl(myArray(7))
                    If (mph = False) Then
                        speedBox.Text = Int(nowKnots * 1.852)
                    Else
                        speedBox.Text = Int(nowKnots * 1.15)
                    End If


                    ' In VB a string compared with Nothing is compared with "", so an empty course
                    ' field leaves crsBox unchanged.
                    If myArray(8) <> Nothing Then
                        If (Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = ",") Then
                            myArray(8) = Trim(myArray(8).Replace(".", ","))
                        End If
                        crsBox.Text = Int(myArray(8))
                    End If


                    'refresh the compass graphic
                    PictureBox3.Invalidate()
                    ' Each RMC and GGA fix recomputes the distance from the position Timer1_Tick
                    ' last tried to upload.
                    getDxSinceUpdate()
                    objPort.StartTrigger = "$GPGGA"
                Case "$GPGGA"
                    '$GPGGA,092204.999,4250.5589,S,14718.5084,E,1,04,24.4,19.7,M,,,,0000*1F
                    ' $GPGGA,MSGTIME,lat,S-N,lon,W-E,quality,Satellites,Hdop,Alt,M,,,,0000*
                    myArray = nmea.Split(dataArr)

                    ' GGA field 7 is the satellite count that PictureBox2_Paint draws.
                    sat_num = myArray(7)
                    'refresh the sattelite graphic
                    PictureBox2.Invalidate()
                    ' GGA has no status field, so its coordinates sit in fields 2 and 4 and its
                    ' hemisphere letters in 3 and 5, one field earlier than in RMC.
                    Label10.Text = Trim(myArray(3))
                    Label11.Text = Trim(myArray(5))
                    LatBox.Text = convertCoord(myArray(2))
                    LonBox.Text = convertCoord(myArray(4))
                    If (altFt = True) Then
                        If (Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = ",") Then
                            myArray(9) = Trim(myArray(9).Replace(".", ","))
                        End If
                        ' Altitude is field 9, in metres; dividing by 0.305 gives feet, so 19.7 m
                        ' shows 64.
                        Label7.Text = Int(Val(myArray(9)) / 0.305)
                    Else
                        If (Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = ",") Then
                            myArray(9) = Trim(myArray(9).Replace(".", ","))
                        End If
                        Label7.Text = Int(myArray(9))
                    End If
                    getDxSinceUpdate()

                    ' skipGSV flips on every GGA, so GSV is read on every other RMC-GGA cycle.
                    If skipGSV = True Then
                        objPort.StartTrigger = "$GPRMC"
                        skipGSV = False
                    Else
                        objPort.StartTrigger = "$GPGSV"
                        skipGSV = True
                    End If

                Case "$GPGSV"
                    myArray = nmea.Split(dataArr)

                    ' Only message 1 of a GSV group is used. Its four satellite blocks hold signal
                    ' strength in fields 7, 11, 15 and 19.
                    If myArray(2) = "1" Then 'only info from m1 of 2 messages
                        signalStrength(0) = Val(myArray(7))
                        signalStrength(1) = Val(myArray(11))
                        signalStrength(2) = Val(myArray(15))
                        signalStrength(3) = Val(myArray(19))
                        PictureBox3.Invalidate()
                    End If
                    objPort.StartTrigger = "$GPRMC"
            End Select
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        objPort.Enabled = False
        objPort.Dispose()
    End Sub

    ''' <summary>
    ''' Runs once per interval. It decides whether to upload, sends the position by HTTP GET, shows
    ''' the reply, pops up any message it carries and rearms the timers. The "stop" trigger, which
    ''' no OnRead case matches, pauses parsing; the saved trigger is restored afterwards so parsing
    ''' resumes where it left off.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim savedTrigger As String
        savedTrigger = objPort.StartTrigger
        objPort.StartTrigger = "stop"
        ' Both timers stay off during the blocking request, so the countdown restarts from the end
        ' of this tick.
        Timer1.Enabled = False
        Timer2.Enabled = False
        Dim latSignVar As String
        Dim lonSignVar As String
        If Label10.Text = "S" Then
            latSignVar = "-"
        Else
            latSignVar = ""
        End If

        If Label11.Text = "W" Then
            lonSignVar = "-"
        Else
            lonSignVar = ""
        End If

        ' Uploads only with a valid fix and after moving at least minDx metres. Otherwise the else
        ' branch reports why and rearms the timers.
        If (dxSinceUpdate >= minDx) And (aquiredSats = "A") Then
            ' The reference point is updated before the request, so distance is measured from this
            ' attempt whether or not it succeeds.
            lastLat = LatBox.Text
            lastLon = LonBox.Text

            Dim webPage As String

            If server = "www.findu.com" Then
                webPage = "http://" & server & "/cgi-bin/inputpos.cgi?call=" & MyCall & "&passwd=" & Uri.EscapeDataString(pword) & "&lat=" & latSignVar & Trim(LatBox.Text) & "&lon=" & lonSignVar & Trim(LonBox.Text)
            Else
                Dim serverMap As String
                If whichMap = 4 Then
                    serverMap = "yes"
                Else
                    serverMap = "no"
                End If
                webPage = "http://" & server & "/webform1.aspx?name=" & MyCall & "&latitude=" & latSignVar & Trim(LatBox.Text) & "&longitude=" & lonSignVar & Trim(LonBox.Text) & "&speed=" & Trim(speedBox.Text) & "&msg=" & Uri.EscapeDataString(serverMsg) & "&clearTrac=" & clearTrac & "&zoom=" & zoom & "&crs=" & crsBox.Text & "&ver=" & Version & "&alt=" & Label7.Text & "&passwd=" & Uri.EscapeDataString(pword) & "&Smap=" & serverMap
            End If

            Dim resStream As Stream
            Dim res As HttpWebResponse
            Dim sr As StreamReader
            Dim pageUri As Uri

            Dim req As HttpWebRequest
            Dim myResponse As String
            Dim tstart As Integer

            Try
                pageUri = New Uri(webPage)
                req = WebRequest.Create(pageUri)
                req.Method = "GET"
                ' The request blocks the UI thread until it returns or the 20000 ms timeout
                ' expires.
                req.Timeout = 20000
                req.KeepAlive = False

                res = req.GetResponse
                resStream = res.GetResponseStream()

                sr = New StreamReader(resStream, System.Text.Encoding.UTF8)

                myResponse = sr.ReadToEnd
                ' Tags become spaces, then so does every character outside letters, digits and a
                ' few punctuation marks. "*" survives, and the message extraction below relies on
                ' it.
                myResponse = Regex.Replace(myResponse, "<[^>]*>", " ")
                myResponse = Regex.Replace(myResponse, "[^a-z,^A-Z,^0-9,^*,.,-,?,!]", " ")
                TextBox1.Text = LTrim(myResponse)
                TextBox1.Text = TextBox1.Text & vbCrLf & "Server responded " & Str(cycles) & " times"
                cycles = cycles + 1


                ' A reply that was read clears the trail-clear request, re-enables its menu item
                ' and resets the failure count.
                clearTrac = "no"
                MenuItem19.Enabled = True
                lostConFlag = False
                lostConCounter = 0

            Catch ex As Exception

                ' Each failure increments lostConCounter. With auto-start on, the eleventh failure
                ' in a row writes lostcon.txt and quits the application.
                lostConFlag = True
                TextBox1.Text = "Lost connection " & CStr(lostConCounter)
                lostConCounter = lostConCounter + 1
                If (lostConCounter > 10 And MenuItem28.Checked = True) Then

                    Dim objWriter As New System.IO.StreamWriter("\My Documents\lostcon.txt", False)
                    objWriter.WriteLine(lostConFlag)
                    objWriter.Close()
                    objPort.Enabled = False
                    objPort.Dispose()
                    Application.Exit()
                End If

            Finally
                pageUri = Nothing
                If Not (res Is Nothing) Then
                    res.Close()
                End If
                If Not (resStream Is Nothing) Then
                    resStream.Flush()
                    resStream.Close()
                End If
                If Not (sr Is Nothing) Then
                    sr.Close()
                End If

            End Try


            ' A reply containing "TEXT" after its first character carries a message ending in "*".
            ' In "ab TEXT hi*", tstart is 3 and Mid from position 8 gives " hi*", trimmed to
            ' "hi*". The "*" at index 2 then cuts it to "hi". Without a "*", the panel is not
            ' shown.
            tstart = TextBox1.Text.IndexOf("TEXT")
            If tstart > 0 Then
                Label4.Text = Mid(TextBox1.Text, tstart + 5)
                Label4.Text = LTrim(Label4.Text)
                Dim msgEnd As Integer
                msgEnd = Label4.Text.IndexOf("*")
                If msgEnd >= 0 Then
                    TextBox1.Text = "OK! Position stored" & vbCrLf & "Message received" & vbCrLf
                    Label12.Text = "Message received at: " & Label5.Text
                    Label4.Text = Mid(Label4.Text, 1, msgEnd)
                    Panel5.Visible = True
                    Panel5.BringToFront()
                    System.Threading.Thread.Sleep(1000)
                    Dim msgSoundObj As New msgSound("My Documents\msgSound.wav")
                    msgSoundObj.Play()

                End If
            End If

            ' Maps are fetched only after a successful request.
            If lostConFlag = False Then
                getMap()
            End If
            objPort.StartTrigger = savedTrigger
            Timer1.Enabled = True


            Timer1.Interval = interval
            Timer2.Interval = 1000
            Timer2.Enabled = True

            counter_start = Now
            counter_stop = counter_start.AddMilliseconds(interval)
        Else
            Try
                Dim satLock As String
                If aquiredSats = "V" Then
                    satLock = "No"
                Else
                    satLock = "Yes"
                End If
                ' The status text shows the threshold, the distance, and whether the RMC status is
                ' "V" (no lock) or anything else.
                TextBox1.Text = "MinDx=" & CStr(minDx) & " & dxSince=" & CType(dxSinceUpdate, String) & vbCrLf & "Sat-Lock = " & satLock & vbCrLf & "Did not update server" & vbCrLf
                objPort.StartTrigger = savedTrigger
                Timer1.Enabled = True


                Timer1.Interval = interval
                Timer2.Interval = 1000
                Timer2.Enabled = True

                counter_start = Now
                counter_stop = counter_start.AddMilliseconds(interval)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the current settings into TextBox1. The interval is shown in seconds up to 60 and in
    ''' minutes above that, so 300000 ms shows "5 minutes" while 60000 shows "60 seconds".
    ''' </summary>
    Private Sub showIt()
        Dim tt As Single
        Dim myStrg As String
        tt = interval / 1000
        myStrg = " seconds"
        If tt > 60 Then
            tt = tt / 60
            myStrg = " minutes"
        End If
        TextBox1.Text = "Server: " & server & vbCrLf & "Call: " & MyCall & vbCrLf & "CommPort:" & cPort & "  Baud:" & bRate & vbCrLf & _
           "Interval: " & tt & myStrg & vbCrLf & "Min. Dx to update: " & ComboBox1.SelectedItem & vbCrLf & "Msg stored on server: " & vbCrLf & serverMsg & vbCrLf
    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        Try
            Dim numSats As Integer
            ' Bar width is Width x (count + 1) / 12 - 1, so with Width 120 and "04" satellites it
            ' is 49 pixels.
            numSats = Val(sat_num) + 1
            e.Graphics.Clear(Color.Blue)

            e.Graphics.FillRectangle(Brushes.Red, 1, 1, CInt((((PictureBox2.Width) * (numSats / 12)) - 1)), 4)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Computes great-circle distance by the spherical law of cosines. The central angle from Acos
    ''' is converted to degrees (x 180/3.14159) and then to km at 111.12 km per degree, and the
    ''' result is stored in whole metres. A move of 0.01 degrees of latitude gives 1.1112 km, so
    ''' dxSinceUpdate becomes 1111. A coordinate that fails to convert is swallowed, and
    ''' dxSinceUpdate keeps its previous value.
    ''' </summary>
    Private Sub getDxSinceUpdate()
        Try
            Dim distanceKm As Decimal
            ' The stored texts use "." and are rewritten with "," so that Convert.ToDecimal parses
            ' them in comma-separator cultures.
            If (Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = ",") Then
                Dim trmlastLat As String = Trim(lastLat.Replace(".", ","))
                Dim trmlastLon As String = Trim(lastLon.Replace(".", ","))

                Dim trmlatBoxText As String = Trim(LatBox.Text.Replace(".", ","))
                Dim trmlonBoxText As String = Trim(LonBox.Text.Replace(".", ","))


                Dim latStart As Decimal = Convert.ToDecimal(trmlastLat)
                Dim lonStart As Decimal = Convert.ToDecimal(trmlastLon)
                Dim latEnd As Decimal = Convert.ToDecimal(trmlatBoxText)
                Dim lonEnd As Decimal = Convert.ToDecimal(trmlonBoxText)

                distanceKm = 111.12 * 180 / 3.14159 * Math.Acos((Math.Sin(Convert.ToDouble(latStart) * 3.14159 / 180)) * (Math.Sin(Convert.ToDouble(latEnd) * 3.14159 / 180)) + (Math.Cos(Convert.ToDouble(latStart) * 3.14159 / 180)) * (Math.Cos(Convert.ToDouble(latEnd) * 3.14159 / 180)) * (Math.Cos(Convert.ToDouble(lonEnd - lonStart) * 3.14159 / 180)))
                dxSinceUpdate = Convert.ToInt32(Int(distanceKm * 1000))
                Label3.Text = "dx:" & dxSinceUpdate & "m"
            Else
                Dim latStart As Decimal = Convert.ToDecimal(lastLat)
                Dim lonStart As Decimal = Convert.ToDecimal(lastLon)
                Dim latEnd As Decimal = Convert.ToDecimal(LatBox.Text)
                Dim lonEnd As Decimal = Convert.ToDecimal(LonBox.Text)

                distanceKm = 111.12 * 180 / 3.14159 * Math.Acos((Math.Sin(Convert.ToDouble(latStart) * 3.14159 / 180)) * (Math.Sin(Convert.ToDouble(latEnd) * 3.14159 / 180)) + (Math.Cos(Convert.ToDouble(latStart) * 3.14159 / 180)) * (Math.Cos(Convert.ToDouble(latEnd) * 3.14159 / 180)) * (Math.Cos(Convert.ToDouble(lonEnd - lonStart) * 3.14159 / 180)))
                dxSinceUpdate = Convert.ToInt32(Int(distanceKm * 1000))
                Label3.Text = "dx:" & dxSinceUpdate & "m"
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick

        Dim buttonPos As Integer
        ' Button positions 1 to 3 are start/stop, message and exit; position 0 has no action here.
        buttonPos = ToolBar1.Buttons.IndexOf(e.Button)
        Select Case buttonPos
            Case 1 'start/stop
                StartStop()

            Case 2 ' message
                getServerMsg()

            Case 3 ' exit
                objPort.Enabled = False
                objPort.Dispose()
                Application.Exit()
        End Select
    End Sub

    ''' <summary>
    ''' Raised when the port drops. It does the same teardown as stopping in StartStop and tells the
    ''' user.
    ''' </summary>
    Private Sub objPort_OnForceClose(ByVal ErrorCode As Integer) Handles objPort.OnForceClose
        objPort.Enabled = False

        ToolBarButton1.ImageIndex = 0

        TextBox1.Text = ""
        Timer1.Enabled = False
        Timer2.Enabled = False
        counter.Text = ""
        aquiredSats = "V"
        'refresh the compass
        PictureBox3.Invalidate()

        MsgBox("lost serial connection", MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' ToolBarButton1's image index is the run state: 0 stopped, 1 running. Starting sets the port
    ''' to wait for $GPRMC, arms Timer1 for interval ms and the one-second countdown, and resets the
    ''' reply counter. Stopping closes the port, stops both timers and resets the fix status to "V".
    ''' </summary>
    Private Sub StartStop()
        If (ToolBarButton1.ImageIndex = 0) Then
            ToolBarButton1.ImageIndex = 1
            Try
                objPort.ComPort = cPort
                objPort.BaudRate = bRate
                objPort.Timeout = 5000
                objPort.StartTrigger = "$GPRMC"
                objPort.EndTrigger = "*"
                objPort.Enabled = True
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
            Timer1.Interval = interval
            Timer1.Enabled = True
            Timer2.Interval = 1000
            Timer2.Enabled = True
            counter_start = Now
            counter_stop = counter_start.AddMilliseconds(interval)
            cycles = 1
        Else
            objPort.Enabled = False

            ToolBarButton1.ImageIndex = 0

            TextBox1.Text = ""
            Timer1.Enabled = False
            Timer2.Enabled = False
            counter.Text = ""
            aquiredSats = "V"
            'refresh the compass
            PictureBox3.Invalidate()

        End If
    End Sub

    ''' <summary>
    ''' Converts NMEA ddmm.mmmm or dddmm.mmmm text to decimal degrees. "4250.5589" splits into "42"
    ''' and "50.5589", and 50.5589/60 formats as ".842648", giving "42.842648". Text whose "." is at
    ''' index 3 or less, or missing, returns "94.1111". With no declared type, the function returns
    ''' Object, and Nothing after an exception.
    ''' </summary>
    Private Function convertCoord(ByVal coord As String)
        Dim numIndex As Integer
        Dim degrees, minutes As String
        Dim num As Double
        Dim myStrg As String
        Try
            numIndex = coord.IndexOf(".")
            If numIndex > 3 Then
                degrees = Microsoft.VisualBasic.Left(coord, numIndex - 2)
                minutes = Mid(coord, numIndex - 1)
                If (Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = ",") Then
                    minutes = Trim(minutes.Replace(".", ","))
                End If
                num = Convert.ToDouble(minutes) / 60.0
                ' The ".000000" format has no leading zero, so the fraction can follow the degrees
                ' directly. In comma cultures it yields ",", which is turned back into "." below.
                myStrg = num.ToString(".000000")
                coord = degrees & Trim(myStrg)
                coord = Trim(coord.Replace(",", "."))
                coord = Regex.Replace(coord, "[^0-9,^.]", "")
                Return coord
            Else
                coord = "94.1111"
                Return coord
            End If


        Catch ex As Exception

        End Try
    End Function

End Class
