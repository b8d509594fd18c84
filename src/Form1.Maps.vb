' Composes a status panel and fetches web map images for the current position. On each paint of
' PictureBox3 the panel is drawn into myBitMap and then copied to the screen: a heading image
' chosen from crsBox, dots for connection and fix state, an optional waypoint arrow with distance
' from getWpdata, and four signal bars. getMap reads the position from LatBox and LonBox, with
' Label10 and Label11 giving the hemisphere, and loads the map into PictureBox4 from the source in
' whichMap at the degree span in zoom. The menu handlers set zoom and whichMap and switch mapsOn
' on. MenuItem31 turns waypoint display on in both the panel and the maps, and failed drawing or
' downloads are swallowed so the last image stays.
Imports System.Net


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Composes the whole panel off-screen in the shared myBitMap and only then copies it to the
    ''' screen. An exception while composing ends that step silently, and whatever myBitMap holds is
    ''' still shown by the second Try.
    ''' </summary>
    Private Sub PictureBox3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox3.Paint
        Dim course As Integer
        Dim Gr As Drawing.Graphics
        Dim Bearing As String
        Dim dx As String
        Try
            Gr = Graphics.FromImage(myBitMap)
            ' Val reads leading digits and yields 0 for empty or non-numeric text, so a blank
            ' course box draws the image used for north.
            course = Val(crsBox.Text)

            Gr.Clear(Color.White)

            ' Headings fall into eight 45-degree sectors centred on the compass points. For
            ' example, course 100 is in 68 To 112 and draws image 2. Both 338-359 and 0-22 map to
            ' image 0, and so does anything outside 0-359.
            Select Case course
                Case 338 To 359
                    Gr.DrawImage(Me.ImageList3.Images(0), 0, 0)
                Case 0 To 22
                    Gr.DrawImage(Me.ImageList3.Images(0), 0, 0)
                Case 23 To 67
                    Gr.DrawImage(Me.ImageList3.Images(1), 0, 0)
                Case 68 To 112
                    Gr.DrawImage(Me.ImageList3.Images(2), 0, 0)
                Case 113 To 157
                    Gr.DrawImage(Me.ImageList3.Images(3), 0, 0)
                Case 158 To 202
                    Gr.DrawImage(Me.ImageList3.Images(4), 0, 0)
                Case 203 To 247
                    Gr.DrawImage(Me.ImageList3.Images(5), 0, 0)
                Case 248 To 292
                    Gr.DrawImage(Me.ImageList3.Images(6), 0, 0)
                Case 293 To 337
                    Gr.DrawImage(Me.ImageList3.Images(7), 0, 0)
                Case Else
                    Gr.DrawImage(Me.ImageList3.Images(0), 0, 0)
            End Select

            ' The orange dot is larger and drawn first, and the fix dot is drawn over its centre,
            ' so a lost connection shows as an orange ring around the green or red dot.
            If lostConFlag = True Then
                Gr.FillEllipse(Brushes.Orange, 11, 11, 8, 8)
            End If
            ' The dot is green only when aquiredSats is exactly "A"; any other value, including an
            ' empty one, shows red.
            If aquiredSats = "A" Then
                Gr.FillEllipse(Brushes.Green, 13, 13, 5, 5)
            Else
                Gr.FillEllipse(Brushes.Red, 13, 13, 5, 5)
            End If

            If MenuItem31.Checked = True Then
                Dim bmWp As Bitmap
                Dim attr As Imaging.ImageAttributes
                Dim wpDir As Double
                ' getWpdata fills dx and Bearing through ByRef parameters. If the coordinate text
                ' cannot be converted, it throws, and the Catch below ends composition before the
                ' signal bars are redrawn.
                Call getWpdata(dx, Bearing)
                wpDir = Val(Bearing)

                ' Uses the same eight sectors as the course but with ImageList4. The "370" that
                ' getWpdata returns for an undefined bearing falls to Case Else and selects image
                ' 8.
                Select Case wpDir
                    Case 338 To 359
                        bmWp = New Bitmap(ImageList4.Images(0))
                    Case 0 To 22
                        bmWp = New Bitmap(Me.ImageList4.Images(0))
                    Case 23 To 67
                        bmWp = New Bitmap(Me.ImageList4.Images(1))
                    Case 68 To 112
                        bmWp = New Bitmap(Me.ImageList4.Images(2))
                    Case 113 To 157
                        bmWp = New Bitmap(Me.ImageList4.Images(3))
                    Case 158 To 202
                        bmWp = New Bitmap(Me.ImageList4.Images(4))
                    Case 203 To 247
                        bmWp = New Bitmap(Me.ImageList4.Images(5))
                    Case 248 To 292
                        bmWp = New Bitmap(Me.ImageList4.Images(6))
                    Case 293 To 337
                        bmWp = New Bitmap(Me.ImageList4.Images(7))
                    Case Else
                        bmWp = New Bitmap(Me.ImageList4.Images(8))
                End Select

                Dim myRect As Rectangle
                attr = New System.Drawing.Imaging.ImageAttributes

                ' The colour of pixel (2,2) is taken as the arrow image's background and keyed out
                ' as transparent, so only the arrow shape covers the heading image.
                attr.SetColorKey(bmWp.GetPixel(2, 2), bmWp.GetPixel(2, 2))

                myRect = New Drawing.Rectangle(0, 0, 31, 31)
                ' Copies the 31x31 source region unscaled into the top-left 31x31 pixels of the
                ' panel.
                Gr.DrawImage(bmWp, myRect, 0, 0, 31, 31, GraphicsUnit.Pixel, attr)

                bmWp.Dispose()
                Dim dxFont As New Font("Arial", 8, FontStyle.Regular)
                ' Distance text such as "6.4k" or "850m" is written just below the 31-pixel arrow
                ' area.
                Gr.DrawString(dx, dxFont, Brushes.Red, 1, 30)
                dxFont.Dispose()
            End If

            'sig strength bars:
            Gr.FillRectangle(Brushes.Red, 1, 88 - signalStrength(0), 6, signalStrength(0))
            ' Each signal bar rises from the y = 88 baseline by its signal strength in pixels. The bars
            ' are 6 px wide and placed 8 px apart.
            Gr.FillRectangle(Brushes.Yellow, 9, 88 - signalStrength(1), 6, signalStrength(1))
            ' A strength of 0 gives a zero-height rectangle, so that bar disappears; a strength of
            ' 20 fills y from 68 to 88.
            Gr.FillRectangle(Brushes.Green, 17, 88 - signalStrength(2), 6, signalStrength(2))
            Gr.FillRectangle(Brushes.Orange, 25, 88 - signalStrength(3), 6, signalStrength(3))
        Catch Ex As Exception
        Finally
            ' Gr only wraps myBitMap, so disposing it leaves the bitmap intact for the next paint.
            If Not (Gr Is Nothing) Then
                Gr.Dispose()
            End If
        End Try


        Try
            ' Runs even after a failed composition, so the screen may show a partly redrawn
            ' myBitMap.
            e.Graphics.DrawImage(myBitMap, 0, 0)
        Catch Ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Computes the great-circle distance and initial bearing from the position in LatBox/LonBox to
    ''' the waypoint in wpLat/wpLon. Both are returned as short display text through the ByRef
    ''' parameters.
    ''' </summary>
    Private Sub getWpdata(ByRef dX As String, ByRef Bearing As String)
        'data is in radians here...
        Dim gpsLat As Double
        Dim gpsLon As Double
        Dim wpLatD As Double
        Dim latChar As String
        Dim lonChar As String
        Dim centralAngle As Double
        ' The box text holds an unsigned value, so "S" or "W" puts a minus sign in front of it
        ' before conversion. wpLat and wpLon are converted as they stand and must already carry
        ' their own sign.
        If Label10.Text = "S" Then
            latChar = "-"
        Else
            latChar = ""
        End If
        If Label11.Text = "W" Then
            lonChar = "-"
        Else
            lonChar = ""
        End If
        Dim wpLonD As Double
        If System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then
            gpsLat = Convert.ToDouble(latChar & LatBox.Text.Replace(".", ",")) * 3.14159 / 180
            ' Degrees times 3.14159/180 gives radians. Both longitudes are negated, so the
            ' distance is unchanged because cosine is even, but the sign of the longitude
            ' difference that the bearing test uses is flipped.
            gpsLon = Convert.ToDouble(lonChar & LonBox.Text.Replace(".", ",")) * 3.14159 / 180 * -1
            wpLatD = Convert.ToDouble(wpLat.Replace(".", ",")) * 3.14159 / 180
            wpLonD = Convert.ToDouble(wpLon.Replace(".", ",")) * 3.14159 / 180 * -1
        Else
            gpsLat = Convert.ToDouble(latChar & LatBox.Text) * 3.14159 / 180
            gpsLon = Convert.ToDouble(lonChar & LonBox.Text) * 3.14159 / 180 * -1
            wpLatD = Convert.ToDouble(wpLat) * 3.14159 / 180
            wpLonD = Convert.ToDouble(wpLon) * 3.14159 / 180 * -1
        End If

        ' Spherical law of cosines: the central angle in radians between the current position and
        ' the waypoint.
        centralAngle = Math.Acos(Math.Sin(gpsLat) * Math.Sin(wpLatD) + Math.Cos(gpsLat) * Math.Cos(wpLatD) * Math.Cos(wpLonD - gpsLon))

        Dim distInMet As Double
        ' Multiplying by 3437.7387 and then by 1852 turns the central angle into metres; an angle
        ' of 0.001 rad gives about 6366.7 m.
        distInMet = centralAngle * 3437.7387 * 1852

        ' Keeps the text short: above 99,900 m it shows whole kilometres ("123k"), above 999 m it
        ' shows one decimal ("6.4k" for 6366.7 m), and otherwise whole metres ("850m").
        If distInMet > 99900 Then
            dX = (Int(distInMet / 1000).ToString & "k")
        ElseIf distInMet > 999 Then
            dX = ((distInMet / 1000).ToString("0.0") & "k")
        Else
            dX = (Int(distInMet).ToString & "m")
        End If

        Dim Bea As Double
        ' Acos only returns 0 to pi, so the sign of the negated longitude difference picks the
        ' side. When it is negative the angle is used as is; otherwise it is mirrored to 6.28318
        ' minus the angle, covering 0-360. A waypoint due east on the equator gives Acos(0) =
        ' 1.5708 rad, which times 57.2958 is 90.
        If Math.Sin(wpLonD - gpsLon) < 0 Then
            Bea = Math.Acos((Math.Sin(wpLatD) - Math.Sin(gpsLat) * Math.Cos(centralAngle)) / (Math.Sin(centralAngle) * Math.Cos(gpsLat)))
            Bearing = Int(Bea * 57.295827908797776).ToString
        Else
            Bea = Math.Acos((Math.Sin(wpLatD) - Math.Sin(gpsLat) * Math.Cos(centralAngle)) / (Math.Sin(centralAngle) * Math.Cos(gpsLat)))
            Bea = 6.28318 - Bea
            Bearing = Int(Bea * 57.295827908797776).ToString
        End If

        ' When the waypoint equals the position, Sin(centralAngle) is 0 and the division leads
        ' Acos to NaN. "NaN" has an "a" after its first character, so the bearing becomes "370",
        ' which the paint handler sends to its Case Else image.
        If Bearing.IndexOf("a") > 0 Then
            Bearing = "370"
        End If

        ' A NaN central angle reaches the metres branch and yields text like "NaNm", which this
        ' check replaces with "0".
        If dX.IndexOf("a") > 0 Then
            dX = "0"
        End If
    End Sub

    ''' <summary>
    ''' Loads a map for the current position into PictureBox4 from the source in whichMap, each
    ''' value handled by its own If block, or shows a maps-off image when mapsOn is False. Network
    ''' and decoding failures are swallowed, leaving the previous image in place.
    ''' </summary>
    Private Sub getMap()
        'each map type requires different syntax and includes info:
        'right now tiger and scout and mapquest are coded
        '
        '****************** find-U map *************************************
        If mapsOn = True Then
            '*************census.gov map*****************************
            If whichMap = 1 Then
                Dim latChar As String
                Dim lonChar As String
                Dim url As String

                ' The map requests carry signed decimal degrees, built the same way as in
                ' getWpdata from the hemisphere labels and the unsigned box text.
                If Label10.Text = "S" Then
                    latChar = "-"
                Else
                    latChar = ""
                End If
                If Label11.Text = "W" Then
                    lonChar = "-"
                Else
                    lonChar = ""
                End If

                ' zoom is sent as both the width and the height in degrees of a square 148 x 148
                ' pixel map.
                url = "http://homer.ssd.census.gov/cgi-bin/mapper/map.gif?lat=" & latChar & LatBox.Text & "&lon=" & lonChar & LonBox.Text & "&wid=" & zoom & "&ht=" & zoom & "&iwd=148&iht=148&mark=" & lonChar & LonBox.Text & "," & latChar & LatBox.Text
                Dim req As HttpWebRequest
                Dim resp As HttpWebResponse
                Dim stream As IO.Stream
                Try
                    ' Waits at most 15 seconds for the image. The whole stream is decoded into a
                    ' new Bitmap before the stream and response are closed, and that Bitmap
                    ' replaces PictureBox4.Image.
                    req = CType(System.Net.WebRequest.Create(url), HttpWebRequest)
                    req.Timeout = 15000
                    req.KeepAlive = False
                    resp = CType(req.GetResponse(), HttpWebResponse)
                    stream = resp.GetResponseStream
                    Me.PictureBox4.Image = New Bitmap(stream)
                    stream.Close()
                    resp.Close()
                Catch ex As Exception
                Finally
                    resp = Nothing
                    req = Nothing
                    stream = Nothing
                End Try

            End If
            '***************************************
            '**********CENSUS.GOV TIGER MAP***************************
            If whichMap = 2 Then
                Dim url As String
                Dim latChar As String
                Dim lonChar As String

                If Label10.Text = "S" Then
                    latChar = "-"
                Else
                    latChar = ""
                End If
                If Label11.Text = "W" Then
                    lonChar = "-"
                Else
                    lonChar = ""
                End If
                ' With MenuItem31 checked, the mark list also gets the waypoint as lon,lat with a
                ' cross style after the red-star position marker, so the server draws both.
                If MenuItem31.Checked = False Then
                    url = "http://tiger.census.gov/cgi-bin/mapgen?lat=" & latChar & LatBox.Text & "&lon=" & lonChar & LonBox.Text & "&wid=" & zoom & "&ht=" & zoom & "&iwd=148&iht=148&mark=" & lonChar & LonBox.Text & "," & latChar & LatBox.Text
                Else
                    url = "http://tiger.census.gov/cgi-bin/mapgen?lat=" & latChar & LatBox.Text & "&lon=" & lonChar & LonBox.Text & "&wid=" & zoom & "&ht=" & zoom & "&iwd=148&iht=148&mark=" & lonChar & LonBox.Text & "," & latChar & LatBox.Text & _
                    ",redstar;" & wpLon & "," & wpLat & ",cross"
                End If

                Dim req As HttpWebRequest
                Dim resp As HttpWebResponse
                Dim stream As IO.Stream
                Try
                    req = CType(System.Net.WebRequest.Create(url), HttpWebRequest)
                    req.Timeout = 15000
                    req.KeepAlive = False
                    resp = CType(req.GetResponse(), HttpWebResponse)
                    stream = resp.GetResponseStream
                    Me.PictureBox4.Image = New Bitmap(stream)
                    stream.Close()
                    resp.Close()

                Catch ex As Exception
                Finally
                    resp = Nothing
                    req = Nothing
                    stream = Nothing

                End Try
            End If
            '******************************************************
            '*************tracking server map*********************************
            If whichMap = 4 Then
                Dim scoutUrl As String
                ' The tracking server provides one image named after MyCall, so no position or
                ' zoom is sent. With MenuItem31 checked, the waypoint is plotted onto that image
                ' locally.
                scoutUrl = "http://" & server & "/images/" & MyCall & ".gif"
                Dim req As HttpWebRequest
                Dim resp As HttpWebResponse
                Dim stream As IO.Stream
                Dim markedMap As Bitmap
                Dim mapGr As Graphics

                Dim latChar As String
                Dim lonChar As String
                Dim latZoom As Double
                Dim lonZoom As Double
                Dim pointx As Integer
                Dim pointy As Integer

                Try
                    req = CType(System.Net.WebRequest.Create(scoutUrl), HttpWebRequest)
                    req.Method = "GET"
                    req.Timeout = 10000
                    req.KeepAlive = False
                    resp = CType(req.GetResponse(), HttpWebResponse)
                    stream = resp.GetResponseStream

                    If MenuItem31.Checked = True Then  'tag
                        If Label10.Text = "S" Then
                            latChar = "-"
                        Else
                            latChar = ""
                        End If
                        If Label11.Text = "W" Then
                            lonChar = "-"
                        Else
                            lonChar = ""
                        End If

                        markedMap = New Bitmap(stream)
                        mapGr = Graphics.FromImage(markedMap)

                        ' lonZoom and latZoom are used as the half-width and half-height in
                        ' degrees covered by the 148-pixel image. ".021" and any unlisted value
                        ' take the Case Else pair.
                        Select Case zoom
                            Case ".002"
                                lonZoom = 0.00168
                                latZoom = 0.00073
                            Case ".005"
                                lonZoom = 0.00438
                                latZoom = 0.00259
                            Case ".1"
                                lonZoom = 0.11088
                                latZoom = 0.0806
                            Case ".4"
                                lonZoom = 0.32087
                                latZoom = 0.2062
                            Case Else
                                lonZoom = 0.02182
                                latZoom = 0.01794
                        End Select
                        Dim upLeftLon As Double
                        Dim upLeftLat As Double
                        upLeftLon = (Val(lonChar & LonBox.Text) - lonZoom)
                        upLeftLat = (Val(latChar & LatBox.Text) + latZoom)

                        ' Turns the waypoint into pixels from the top-left corner, with y counted
                        ' downward from the top latitude. At ".002" the scale is 0.00336/148
                        ' degrees per pixel, so a waypoint at the centre lands at x = 74 and one
                        ' 0.00168 degrees east lands at x = 148.
                        pointx = Int((Val(wpLon) - upLeftLon) / ((lonZoom * 2) / 148))
                        pointy = Int((upLeftLat - Val(wpLat)) / ((latZoom * 2) / 148))
                        ' The marker is drawn only when both coordinates are strictly between 0
                        ' and 148. It is three concentric discs, black 16 px, orange 12 px and
                        ' black 4 px, centred on the point.
                        If pointx > 0 And pointx < 148 And pointy > 0 And pointy < 148 Then

                            mapGr.FillEllipse(New SolidBrush(Color.Black), (pointx - 8), (pointy - 8), 16, 16)
                            mapGr.FillEllipse(New SolidBrush(Color.Orange), (pointx - 6), (pointy - 6), 12, 12)
                            mapGr.FillEllipse(New SolidBrush(Color.Black), (pointx - 2), (pointy - 2), 4, 4)
                        End If

                        ' The marked copy is drawn over the image already in PictureBox4 rather
                        ' than replacing it, and Refresh repaints it. The Finally block then
                        ' disposes this second Graphics and markedMap.
                        mapGr.Dispose()
                        mapGr = Graphics.FromImage(Me.PictureBox4.Image)
                        mapGr.DrawImage(markedMap, 0, 0)
                        Me.PictureBox4.Refresh()

                    Else
                        Me.PictureBox4.Image = New Bitmap(stream)
                    End If

                Catch ex As Exception
                Finally
                    ' Each object is checked before closing because the failure may come before it
                    ' was assigned.
                    If Not resp Is Nothing Then
                        resp.Close()
                    End If
                    If Not stream Is Nothing Then
                        stream.Close()
                    End If
                    If Not mapGr Is Nothing Then
                        mapGr.Dispose()
                    End If
                    If Not markedMap Is Nothing Then
                        markedMap.Dispose()
                    End If
                End Try
            End If
            '*******************************************************************
            '*************mapquest.com*****************************************
            If whichMap = 3 Then
                Dim page As String
                Dim latChar As String
                Dim lonChar As String
                Dim url As String
                Dim zoomMq As String

                If Label10.Text = "S" Then
                    latChar = "-"
                Else
                    latChar = ""
                End If
                If Label11.Text = "W" Then
                    lonChar = "-"
                Else
                    lonChar = ""
                End If

                ' Maps the same zoom strings to the service's own levels; a smaller degree span
                ' gets a larger level, and any unlisted value gets level 6.
                Select Case zoom
                    Case ".002"
                        zoomMq = "9"
                    Case ".005"
                        zoomMq = "8"
                    Case ".021"
                        zoomMq = "6"
                    Case ".1"
                        zoomMq = "5"
                    Case ".4"
                        zoomMq = "4"
                    Case Else
                        zoomMq = "6"
                End Select

                ' This first request returns a page, not an image; the image address is cut out of
                ' the page text below.
                url = "http://www.mapquest.com/pda/maps.adp?latlongtype=decimal&latitude=" & latChar & LatBox.Text & "&longitude=" & lonChar & LonBox.Text & "&zoom=" & zoomMq

                page = Nothing
                Dim pageReq As WebRequest
                Dim pageResp As WebResponse
                Dim sr As IO.StreamReader
                Try
                    pageReq = System.Net.WebRequest.Create(url)
                    ' The page is read in full as ASCII, which is enough to search it for the
                    ' address prefix.
                    pageReq.Timeout = 18000 'tag
                    pageResp = pageReq.GetResponse
                    sr = New IO.StreamReader(pageResp.GetResponseStream, System.Text.Encoding.ASCII)
                    page = sr.ReadToEnd()
                Catch ex As Exception
                Finally
                    If Not (sr Is Nothing) Then
                        sr.Close()
                    End If
                    If Not (pageResp Is Nothing) Then
                        pageResp.Close()
                    End If
                    pageReq = Nothing
                    pageResp = Nothing

                End Try

                Dim leftMq As Integer
                Dim newUrl As String
                Dim mapReq As WebRequest
                Dim mapResp As WebResponse
                Dim mapStream As IO.Stream
                ' If the page request failed, page stays Nothing, no image is fetched, and
                ' PictureBox4 keeps its previous image.
                If page Is Nothing Then
                    leftMq = -1
                Else
                    ' The prefix must be found past index 0. Mid is 1-based, so leftMq + 1 starts
                    ' exactly at the prefix. The length leftMq - 1 stops one character before the
                    ' first space, which drops a closing quote when the address is written as a
                    ' quoted attribute.
                    leftMq = page.IndexOf("http://mq-mapgend")
                End If
                newUrl = Nothing
                If leftMq > 0 Then
                    newUrl = Mid(page, leftMq + 1)
                    leftMq = newUrl.IndexOf(" ")
                    If leftMq > 0 Then
                        newUrl = Mid(newUrl, 1, leftMq - 1)
                        Try
                            mapReq = System.Net.WebRequest.Create(newUrl)
                            mapResp = mapReq.GetResponse
                            mapStream = mapResp.GetResponseStream()

                            ' Plots the waypoint with the same offset tables and marker as the
                            ' tracking-server map.
                            If MenuItem31.Checked = True Then  'tag
                                If Label10.Text = "S" Then
                                    latChar = "-"
                                Else
                                    latChar = ""
                                End If
                                If Label11.Text = "W" Then
                                    lonChar = "-"
                                Else
                                    lonChar = ""
                                End If

                                Dim markedMap As Bitmap
                                Dim mapGr As Graphics

                                Dim latZoom As Double
                                Dim lonZoom As Double
                                Dim pointx As Integer
                                Dim pointy As Integer


                                markedMap = New Bitmap(mapStream)
                                mapGr = Graphics.FromImage(markedMap)


                                Select Case zoom
                                    Case ".002"
                                        lonZoom = 0.00168
                                        latZoom = 0.00073
                                    Case ".005"
                                        lonZoom = 0.00438
                                        latZoom = 0.00259
                                    Case ".1"
                                        lonZoom = 0.11088
                                        latZoom = 0.0806
                                    Case ".4"
                                        lonZoom = 0.32087
                                        latZoom = 0.2062
                                    Case Else
                                        lonZoom = 0.02182
                                        latZoom = 0.01794
                                End Select
                                Dim upLeftLon As Double
                                Dim upLeftLat As Double
                                upLeftLon = (Val(lonChar & LonBox.Text) - lonZoom)
                                upLeftLat = (Val(latChar & LatBox.Text) + latZoom)

                                pointx = Int((Val(wpLon) - upLeftLon) / ((lonZoom * 2) / 148))
                                pointy = Int((upLeftLat - Val(wpLat)) / ((latZoom * 2) / 148))

                                If pointx > 0 And pointx < 148 And pointy > 0 And pointy < 148 Then
                                    mapGr.FillEllipse(New SolidBrush(Color.Black), (pointx - 8), (pointy - 8), 16, 16)
                                    mapGr.FillEllipse(New SolidBrush(Color.Orange), (pointx - 6), (pointy - 6), 12, 12)
                                    mapGr.FillEllipse(New SolidBrush(Color.Black), (pointx - 2), (pointy - 2), 4, 4)
                                End If

                                mapGr.Dispose()
                                ' This block disposes its own Graphics and markedMap, because the
                                ' Finally below only closes the stream and response.
                                mapGr = Graphics.FromImage(PictureBox4.Image)
                                mapGr.DrawImage(markedMap, 0, 0)
                                Me.PictureBox4.Refresh()
                                mapGr.Dispose()
                                markedMap.Dispose()
                            Else
                                Me.PictureBox4.Image = New Bitmap(mapStream)
                            End If
                        Catch ex As Exception
                        Finally
                            If Not (mapStream Is Nothing) Then
                                mapStream.Close()
                            End If
                            If Not (mapResp Is Nothing) Then
                                mapResp.Close()
                            End If
                            mapStream = Nothing
                            mapReq = Nothing
                            mapResp = Nothing

                        End Try

                    End If

                End If

            End If

        Else
            ' With maps off, the current image is disposed and replaced by a maps-off GIF from My
            ' Documents when that file exists, or otherwise by ImageList2 image 1.
            Me.PictureBox4.Image.Dispose()
            If System.IO.File.Exists("\My Documents\mapsOff.gif") Then
                Me.PictureBox4.Image = New Bitmap("\My Documents\mapsOff.gif")
            Else
                Me.PictureBox4.Image = Me.ImageList2.Images(1)
            End If
            Me.PictureBox4.Refresh()
            Me.PictureBox4.BringToFront()
        End If


    End Sub

    ''' <summary>
    ''' Stores the degree span that getMap sends as map width and height and matches in its Select
    ''' Case blocks, and keeps only one of MenuItem11-15 checked.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        zoom = ".002"
        Me.MenuItem11.Checked = True
        Me.MenuItem12.Checked = False
        Me.MenuItem13.Checked = False
        Me.MenuItem14.Checked = False
        Me.MenuItem15.Checked = False
        ' Choosing a zoom also turns maps on. If they were off, ImageList2 image 2 is shown at
        ' once until getMap replaces it.
        If mapsOn = False Then
            Me.PictureBox4.Image = Me.ImageList2.Images(2)
            Me.PictureBox4.Refresh()
        End If

        mapsOn = True
        Me.PictureBox4.BringToFront()
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        zoom = ".005"
        Me.MenuItem11.Checked = False
        Me.MenuItem12.Checked = True
        Me.MenuItem13.Checked = False
        Me.MenuItem14.Checked = False
        Me.MenuItem15.Checked = False
        If mapsOn = False Then
            Me.PictureBox4.Image = Me.ImageList2.Images(2)
            Me.PictureBox4.Refresh()
        End If

        mapsOn = True
        Me.PictureBox4.BringToFront()
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        ' ".021" has no case of its own in getMap's offset tables, so it uses their Case Else
        ' values, which also give level 6 for the page-based source.
        zoom = ".021"
        Me.MenuItem11.Checked = False
        Me.MenuItem12.Checked = False
        Me.MenuItem13.Checked = True
        Me.MenuItem14.Checked = False
        Me.MenuItem15.Checked = False
        If mapsOn = False Then
            Me.PictureBox4.Image = Me.ImageList2.Images(2)
            Me.PictureBox4.Refresh()
        End If

        mapsOn = True
        Me.PictureBox4.BringToFront()
    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        zoom = ".1"
        Me.MenuItem11.Checked = False
        Me.MenuItem12.Checked = False
        Me.MenuItem13.Checked = False
        Me.MenuItem14.Checked = True
        Me.MenuItem15.Checked = False
        If mapsOn = False Then
            Me.PictureBox4.Image = Me.ImageList2.Images(2)
            Me.PictureBox4.Refresh()
        End If

        mapsOn = True
        Me.PictureBox4.BringToFront()
    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        zoom = ".4"
        Me.MenuItem11.Checked = False
        Me.MenuItem12.Checked = False
        Me.MenuItem13.Checked = False
        Me.MenuItem14.Checked = False
        Me.MenuItem15.Checked = True

        If mapsOn = False Then

            Me.PictureBox4.Image = Me.ImageList2.Images(2)
            Me.PictureBox4.Refresh()
        End If

        mapsOn = True
        Me.PictureBox4.BringToFront()

    End Sub

    ''' <summary>
    ''' The menu is rebuilt on every popup so its items follow the current mapKey. MenuItem30
    ''' appears between MenuItem17 and MenuItem26 only when mapKey equals that literal.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        Me.ContextMenu1.MenuItems.Clear()
        Me.ContextMenu1.MenuItems.Add(MenuItem11)
        Me.ContextMenu1.MenuItems.Add(MenuItem12)
        Me.ContextMenu1.MenuItems.Add(MenuItem13)
        Me.ContextMenu1.MenuItems.Add(MenuItem14)
        Me.ContextMenu1.MenuItems.Add(MenuItem15)
        Me.ContextMenu1.MenuItems.Add(MenuItem16)
        Me.ContextMenu1.MenuItems.Add(MenuItem29)
        Me.ContextMenu1.MenuItems.Add(MenuItem17)
        If mapKey = "bubba" Then
            Me.ContextMenu1.MenuItems.Add(MenuItem30)
        End If
        Me.ContextMenu1.MenuItems.Add(MenuItem26)
    End Sub

    ''' <summary>
    ''' Stores the source number that getMap branches on and unchecks the other source items. Like
    ''' the zoom items, it switches maps on and shows ImageList2 image 2 if they were off.
    ''' </summary>
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        whichMap = 1
        Me.MenuItem16.Checked = True
        Me.MenuItem17.Checked = False
        Me.MenuItem29.Checked = False
        Me.MenuItem30.Checked = False
        If mapsOn = False Then
            Me.PictureBox4.Image = Me.ImageList2.Images(2)
            Me.PictureBox4.Refresh()
        End If
        mapsOn = True
        Me.PictureBox4.BringToFront()

    End Sub

    ''' <summary>
    ''' Source 2 is the one whose request also carries the waypoint mark when MenuItem31 is checked.
    ''' </summary>
    Private Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
        whichMap = 2
        Me.MenuItem16.Checked = False
        Me.MenuItem17.Checked = False
        Me.MenuItem29.Checked = True
        Me.MenuItem30.Checked = False
        If mapsOn = False Then
            Me.PictureBox4.Image = Me.ImageList2.Images(2)
            Me.PictureBox4.Refresh()
        End If
        mapsOn = True
        Me.PictureBox4.BringToFront()

    End Sub

End Class
