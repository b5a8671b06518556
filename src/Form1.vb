' Drives a serial GPS logger from a Windows form: it opens a port, sends text commands, collects
' the replies in TextBox1, and turns logged NMEA RMC sentences into a KML track file. Incoming
' lines arrive on the port's worker thread and go into the shared StringBuilder sb under a lock.
' Timer1 moves sb into TextBox1 on the UI thread, and every later step reads TextBox1 rather than
' the port. A download is a timer chain: ButtonDL sends a command and starts Timer2. Timer2 reads
' the settings reply, sends the next command and starts Timer3, which polls until the reply looks
' finished, after which parseGPS fills archData and makeKML writes it. The noPanel2 flag tells
' Timer2 whether it is serving a download or the settings panel.
Imports System.IO.Ports
Imports System.Text
Imports System.Xml
Imports System.Reflection
Imports System.Globalization
Imports System.Text.RegularExpressions


Public Class Form1
    ''' <summary>
    ''' Holds one fix as text: coordinates in signed decimal degrees, speed and course as
    ''' whole-number strings, and the time as a string that aTime parses back.
    ''' </summary>
    Public Class PointRecord
        Dim m_lon As String
        Dim m_lat As String
        Dim m_adate As String
        Dim m_spd As String
        Dim m_crs As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal lon As String, ByVal lat As String, ByVal aDate As String, ByVal spd As String, ByVal crs As String)
            m_lon = lon
            m_lat = lat
            m_adate = aDate
            m_spd = spd
            m_crs = crs

        End Sub

        Public Property lon() As String
            Get
                Return m_lon
            End Get
            Set(ByVal value As String)
                m_lon = value
            End Set
        End Property

        Public Property lat() As String
            Get
                Return m_lat
            End Get
            Set(ByVal value As String)
                m_lat = value
            End Set
        End Property

        ''' <summary>
        ''' The time is stored with DateTime.ToString and read with DateTime.Parse, both in the
        ''' current culture, so a record must be read under the culture it was written in or Parse
        ''' can fail or swap day and month.
        ''' </summary>
        Public Property aTime() As DateTime
            Get
                Return DateTime.Parse(m_adate)
            End Get
            Set(ByVal value As DateTime)
                m_adate = value.ToString
            End Set
        End Property

        Public Property speed() As String
            Get
                Return m_spd
            End Get
            Set(ByVal value As String)
                m_spd = value
            End Set
        End Property

        Public Property course() As String
            Get
                Return m_crs
            End Get
            Set(ByVal value As String)
                m_crs = value
            End Set
        End Property
    End Class

    Private WithEvents myPort As System.IO.Ports.SerialPort
    Private Sub myPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles myPort.DataReceived
        ' ReadLine blocks this worker thread until the port's newline arrives. Carriage returns
        ' are stripped and CRLF is added, so each device line becomes one TextBox line.
        Dim sData As String = myPort.ReadLine.Replace(vbCr, "") & vbCrLf
        ' The lock pairs with Timer1_Tick, which empties sb on the UI thread; without it an append
        ' could land between that read and Remove and be lost.
        SyncLock sb
            sb.Append(sData)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Buffer shared by the serial thread and Timer1; every access is made under a lock on it.
    ''' </summary>
    Private sb As New StringBuilder
    ''' <summary>
    ''' PointRecord list filled by parseGPS in the order the sentences appear, so the last entry is
    ''' the newest fix, which makeKML centers on.
    ''' </summary>
    Private archData As New ArrayList
    ''' <summary>
    ''' True when Timer2 should go on to download the log, False when it should only show the
    ''' settings panel.
    ''' </summary>
    Private noPanel2 As Boolean
    ''' <summary>
    ''' Polling state for Timer3: counter counts ticks in which TextBox1 did not grow, found by
    ''' comparing the two size fields.
    ''' </summary>
    Private counter As Integer
    Private tbSizeNow As Integer
    Private tbSizeLast As Integer
    Private expDate As DateTime

    Private Sub ButtonPORT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPORT.Click
        Panel1.Visible = True
        Panel1.BringToFront()
        ' Timer1 is paused while a port is being chosen; Button1 turns it back on after a
        ' successful open.
        Timer1.Enabled = False
        ListBoxPORTS.Items.Clear()
        For Each sP As String In IO.Ports.SerialPort.GetPortNames
            ListBoxPORTS.Items.Add(sP)
        Next
        If ListBoxPORTS.Items.Count > 0 Then ListBoxPORTS.SelectedIndex = 0
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' A port left open by an earlier connection is closed first, so it can be opened again.
            If myPort IsNot Nothing Then myPort.Close()
            ' A name must be selected; with an empty list SelectedItem is Nothing and the
            ' exception goes to the message below. The port runs at 4800 baud, no parity, 8 data
            ' bits and one stop bit, with RTS/CTS handshaking.
            myPort = New System.IO.Ports.SerialPort(ListBoxPORTS.SelectedItem.ToString, 4800, _
                                                    System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
            myPort.Handshake = IO.Ports.Handshake.RequestToSend
            myPort.WriteTimeout = 5000
            myPort.Open()
            ' Emptying the input buffer right after opening drops bytes that arrived earlier, so
            ' TextBox1 only gets replies to commands sent from here on.
            myPort.DiscardNull = True
            myPort.DiscardInBuffer()
            Timer1.Enabled = True
            Panel1.Visible = False
            ButtonPORT.Enabled = False
            LabelStatus.Text = "Connected"
            ButtonDL.Enabled = True
            ButtonSET.Enabled = True
            ButtonERASE.Enabled = True
            ButtonGE.Enabled = True
            ' The command is sent only after the controls are enabled; its reply reaches TextBox1
            ' through DataReceived and Timer1.
            myPort.WriteLine("@PCgs")

        Catch ex As Exception
            MsgBox("Unable to open serial port")
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        SyncLock sb
            ' Every question mark in the buffered text is removed before display, and sb is
            ' emptied inside the same lock.
            TextBox1.AppendText(sb.ToString.Replace("?", Nothing))
            sb.Remove(0, sb.Length)
        End SyncLock
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        myPort = Nothing
    End Sub

    Private Sub ButtonEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEXIT.Click
        Application.Exit()
    End Sub

    Private Sub parseGPS()
        Dim aLon As String
        Dim aLat As String
        Dim aDate As DateTime
        Dim aSpd, aCrs As String
        ' archData is rebuilt on each call, so repeated downloads never mix old and new points.
        archData.Clear()
        If TextBox1.Text.IndexOf("$GPRMC") >= 0 Then
            ' Text before the first RMC sentence is skipped, which drops the version and settings
            ' reply that share TextBox1.
            Dim subText As String = TextBox1.Text.Substring(TextBox1.Text.IndexOf("$GPRMC"))
            Dim sArray() As String
            For Each sValue As String In subText.Split(vbCrLf)
                ' Only lines longer than 20 characters are split, which skips blank lines and
                ' short replies such as OK.
                If sValue.Length > 20 Then
                    sArray = sValue.Split(",")
                    Dim aValid As Integer
                    ' An RMC sentence must split into exactly 12 comma fields: 0 tag, 1 time, 2
                    ' status, 3-4 latitude and hemisphere, 5-6 longitude and hemisphere, 7 speed,
                    ' 8 course and 9 date. Other sentence types and shorter lines are ignored.
                    If sArray.Length = 12 And sArray(0).IndexOf("$GPRMC") >= 0 Then
                        aValid = 1
                    Else
                        aValid = 0
                    End If
                    ' Only fixes whose status field is A are kept.
                    If aValid And sArray(2) = "A" Then
                        ' A bad field inside this block, such as a short time string or an
                        ' impossible date, throws, and the Catch drops just this sentence.
                        Try
                            Dim yr, mnth, dy, hr, mn, sc As Integer
                            ' The date field is ddmmyy and the time field hhmmss. The two-digit
                            ' year is added to 2000, and a time field of 123519 gives 12:35:19.
                            yr = CInt(sArray(9).Substring(4, 2) + 2000)
                            mnth = sArray(9).Substring(2, 2)
                            dy = sArray(9).Substring(0, 2)
                            hr = sArray(1).Substring(0, 2)
                            mn = sArray(1).Substring(2, 2)
                            sc = sArray(1).Substring(4, 2)
                            aDate = New DateTime(yr, mnth, dy, hr, mn, sc)
                            Dim sgnLat, sgnLon As String
                            If Trim(sArray(4)) = "S" Then
                                sgnLat = "-"
                            Else
                                sgnLat = ""
                            End If
                            If Trim(sArray(6)) = "W" Then
                                sgnLon = "-"
                            Else
                                sgnLon = ""
                            End If
                            ' Southern latitudes and western longitudes get a leading minus in
                            ' front of the decimal-degree text from convertGPS.
                            aLat = sgnLat & convertGPS(sArray(3))
                            aLon = sgnLon & convertGPS(sArray(5))
                            If sArray(7) <> "" Then
                                ' Points are swapped to commas when the culture uses a comma
                                ' separator, so Int can read the number.
                                If CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then sArray(7) = Trim(sArray(7).Replace(".", ","))
                                ' Speed is in knots and is truncated both before and after scaling
                                ' by the knots-to-mph factor: 5.9 knots becomes 5, then 5.75, then
                                ' the string 5.
                                Dim sKnots As Integer = Int(sArray(7))
                                aSpd = Int(sKnots * 1.15077945).ToString
                            Else
                                aSpd = "0"
                            End If
                            If sArray(8) <> "" Then
                                If CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then sArray(8) = Trim(sArray(8).Replace(".", ","))
                                ' Course is truncated to whole degrees; an empty course field
                                ' gives the text 000.
                                aCrs = Int(sArray(8)).ToString
                                If Val(aCrs) > 359 Or Val(aCrs < 0) Then aCrs = "0"
                            Else
                                aCrs = "000"
                            End If
                            ' RMC time is UTC. The new DateTime has Kind Unspecified, which
                            ' ToLocalTime treats as UTC, so stored times are local; PointRecord
                            ' then receives the value as text formatted in the current culture.
                            archData.Add(New PointRecord(aLon, aLat, aDate.ToLocalTime, aSpd, aCrs))
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub ButtonDL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDL.Click
        ' The device buttons stay disabled until Timer3 finishes or fails, so a second command
        ' cannot interleave with the download reply.
        ButtonDL.Enabled = False
        ButtonGE.Enabled = False

        ButtonSET.Enabled = False
        ButtonERASE.Enabled = False

        Try
            ' TextBox1 is cleared so Timer2 and Timer3 only see text from this exchange.
            TextBox1.Text = ""
            myPort.WriteLine("@PCsr")
            Timer2.Enabled = True
            ' noPanel2 = True makes Timer2 go on to the log download instead of opening the
            ' settings panel.
            noPanel2 = True
            LabelStatus.Text = "Downloading"
        Catch
            MsgBox("Serial Port error")
            ButtonPORT.Enabled = True
            LabelStatus.Text = "Not Connected"
        End Try
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Try
            ' The previous tick's length is kept so a tick with no new text can be counted.
            ' counter is reset only when polling ends, so it totals stalled ticks rather than
            ' counting consecutive ones.
            tbSizeLast = tbSizeNow
            tbSizeNow = TextBox1.Text.Length
            If tbSizeNow = tbSizeLast Then counter += 1
            ' Two or more matches of OK anywhere in TextBox1 are taken as the end of the download.
            If CountOccurrences(TextBox1.Text, "OK") > 1 Then
                Timer3.Enabled = False
                ProgressBar1.Visible = False
                counter = 0
                parseGPS()
                If archData.Count < 1 Then
                    MsgBox("No GPS data found")
                Else
                    makeKML(TextBox2.Text, CheckBox1.Checked)
                End If
                LabelStatus.Text = "Connected - KML created"
                ButtonDL.Enabled = True
                ButtonGE.Enabled = True
                ButtonSET.Enabled = True
                ButtonERASE.Enabled = True
            Else
                ' After more than 10 stalled ticks, the text is still parsed if it holds an RMC
                ' sentence and is over 240 characters; otherwise the read is reported as timed
                ' out.
                If counter > 10 Then
                    Timer3.Enabled = False
                    ProgressBar1.Visible = False
                    counter = 0
                    If TextBox1.Text.IndexOf("$GPRMC") >= 0 And tbSizeNow > 240 Then
                        parseGPS()
                        If archData.Count < 1 Then
                            MsgBox("No GPS data found")
                        Else
                            makeKML(TextBox2.Text, CheckBox1.Checked)
                        End If
                    Else
                        MsgBox("dataRead timed out")
                    End If

                    LabelStatus.Text = "Connected - KML created"
                    ButtonDL.Enabled = True
                    ButtonERASE.Enabled = True
                    ButtonGE.Enabled = True
                    ButtonSET.Enabled = True
                End If
            End If
        Catch ex As Exception
            Timer3.Enabled = False
            ProgressBar1.Visible = False
            MsgBox("Serial Port error")
            ButtonPORT.Enabled = True
            LabelStatus.Text = "Not Connected"
            ButtonDL.Enabled = True
            ButtonGE.Enabled = True
            ButtonERASE.Enabled = True
            ButtonSET.Enabled = True
        End Try
    End Sub


    Private Sub ButtonGE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGE.Click
        ' makeKML writes the same relative file name, so both resolve against the current working
        ' directory. Process.Start opens the file with the shell's handler for .kml.
        If IO.File.Exists("GL50S.kml") Then
            Process.Start("GL50S.kml")
        Else
            MsgBox("No GE data created yet.")
        End If
    End Sub

    Private Sub ButtonERASE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonERASE.Click

        If MsgBox("Erase logged data?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            Try
                myPort.WriteLine("@PCe")
                MsgBox("Log Data Erased")
            Catch ex As Exception
                MsgBox("Serial Port error")
                ButtonPORT.Enabled = True
                LabelStatus.Text = "Not Connected"
            End Try
        End If
    End Sub

    Private Sub ButtonSET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSET.Click
        Try
            TextBox1.Text = ""
            ' Both commands are written back to back; Timer2 then reads whatever reply has reached
            ' TextBox1 by the time it fires.
            myPort.WriteLine("@PCdv")
            myPort.WriteLine("@PCsr")
            Timer2.Enabled = True
            ' noPanel2 = False makes Timer2 stop after filling the settings fields and show
            ' Panel2.
            noPanel2 = False
            LabelStatus.Text = "Getting settings"
        Catch ex As Exception
            MsgBox("Serial Port error")
            ButtonPORT.Enabled = True
            LabelStatus.Text = "Not Connected"
        End Try
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Timer2 is one-shot: it switches itself off first, so the reply is read once, on the
        ' first tick after the command.
        Timer2.Enabled = False
        Dim loc As Integer = TextBox1.Text.IndexOf("VER:")
        Dim loc2 As Integer
        If loc > -1 Then
            ' Exactly 30 characters from VER: are taken, and the label gets the part before the
            ' first CRLF, so the version line must end within that span.
            Dim ver As String = TextBox1.Text.Substring(loc, 30)
            loc2 = ver.IndexOf(vbCrLf)
            Label4.Text = ver.Substring(0, loc2)
        End If
        loc = TextBox1.Text.IndexOf("*")
        loc2 = TextBox1.Text.IndexOf(";")
        If loc > -1 And loc2 > -1 Then
            Try
                ' The settings block runs from the first '*' to the first ';', without the ';'.
                ' Characters 1-3 are the speed field, 6-9 the logging interval, and the name
                ' starts at 66. For example, "*0430/0005/..." gives minSpeed 43 and logInterval 5.
                Dim settingsBlock As String = TextBox1.Text.Substring(loc, loc2 - loc)
                Dim minSpeed As Integer = CInt(settingsBlock.Substring(1, 3))
                Dim logInterval As Integer = CInt(settingsBlock.Substring(6, 4))
                Dim fname As String = settingsBlock.Substring(66)
                ' The device value is shown scaled by the knots-to-mph factor, and Button2 divides
                ' by it again. So 50 typed in goes out as 043 (50 / 1.15077945 = 43.45, rounded by
                ' CInt) and reads back as 49.
                TextBox3.Text = CStr(CInt(minSpeed * 1.15077945))
                TextBox4.Text = logInterval
                TextBox2.Text = fname
                If Not noPanel2 Then
                    ' On the settings-only path the panel lets the user edit the three fields
                    ' before Button2 sends them.
                    Panel2.Visible = True
                    Panel2.BringToFront()
                    LabelStatus.Text = "Connected"
                Else
                    TextBox1.Text = ""
                    ' On the download path TextBox1 is cleared again, so Timer3's OK count and
                    ' size checks see only the log reply; then Timer3 and the progress bar start.
                    myPort.WriteLine("@PCrr")
                    Timer3.Enabled = True
                    ProgressBar1.Visible = True
                End If
            Catch ex As Exception
                MsgBox("Serial Port error")
                ButtonPORT.Enabled = True
                LabelStatus.Text = "Not Connected"
            End Try
        Else
            ' Without both a '*' and a ';' there is no settings block, so a fixed settings command
            ' is written back and the status falls to Not Connected.
            MsgBox("Device lost settings...restoring")
            ButtonPORT.Enabled = True
            LabelStatus.Text = "Not Connected"
            Try
                myPort.WriteLine("@PCsw/0000/0060/0000/0000/0000/0000/0000/0000/0000/---9/---A/---B/---C/---D/---E/---F,default;")
            Catch
                MsgBox("Serial Port error")
                ButtonPORT.Enabled = True
                LabelStatus.Text = "Not Connected"
            End Try
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Panel2.Visible = False
        Panel2.SendToBack()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Try
            ' Rebuilds the block that Timer2 parses: the speed as three digits plus a trailing 0,
            ' the interval as four digits, fixed filler fields, then the name from TextBox2 before
            ' ';'. Non-numeric text in the boxes makes CInt throw into the Catch.
            myPort.WriteLine("@PCsw/" & CInt(TextBox3.Text / 1.15077945).ToString("000") & "0/" & CInt(TextBox4.Text).ToString("0000") & "/0000/0000/0000/0000/0000/0000/0000/---9/---A/---B/---C/---D/---E/---F," & TextBox2.Text & ";")
        Catch
            MsgBox("Serial Port error")
            ButtonPORT.Enabled = True
            LabelStatus.Text = "Not Connected"
        End Try

        Panel2.Visible = False
        Panel2.SendToBack()
        ' CheckBox2 chooses whether the raw TextBox1 log or Panel4 is shown in the main area.
        If CheckBox2.Checked Then
            Panel4.Visible = False
            Panel4.SendToBack()
            TextBox1.Visible = True
        Else
            Panel4.Visible = True
            Panel4.BringToFront()
            TextBox1.Visible = False
        End If
    End Sub

    Private Sub ButtonAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAbout.Click
        ' Any status starting with Not is reset to Not Connected, and every other status, such as
        ' Connected - KML created, becomes Connected.
        If LabelStatus.Text.StartsWith("Not") Then
            LabelStatus.Text = "Not Connected"
        Else
            LabelStatus.Text = "Connected"
        End If
        TextBox5.Text = "There are 3 basic steps to download and view your data:" & vbCrLf & "A. Plug the device into the USB port and click CONNECT. If you are not sure which comm port to choose, open DEVICE MANAGER and expand the PORTS section. It will list the USB-serial device and show which port is being used." & vbCrLf & "B. Click DOWNLOAD. " & vbCrLf & "C. Click the GOOGLE EARTH button." & vbCrLf & vbCrLf & "Trouble Shooting Tips:" & vbCrLf & "1. If comm port fails to connect, close this program, unplug/re-plug the USB connector, and re-run this program." & vbCrLf & "2. Use the same USB port on the computer each time. This will ensure the same comm port is used." & vbCrLf & "3. If the PC indentifies the USB as a mouse: " & vbCrLf & "   a. Open DEVICE MANAGER." & vbCrLf & "   b. Locate the MICROSOFT SERIAL MOUSE in the list." & vbCrLf & "   c. Select it and click DISABLE." & vbCrLf & "4. After clicking the GOOGLE EARTH button, Google Earth will open with your tracks in the TEMPORARY PLACES section. To permanently save your tracks, right-click GL50S.KML in the Temporary Places list, left-click SAVE AS, and choose a name for your file." & vbCrLf & "5. Download Google Earth by clicking the image-link below." & vbCrLf & "6. If you wait more than 30 seconds to connect after turning on the device, it will switch to GPS mode. If this happens, turn the device off/on and re-connect using the PORT button." & vbCrLf
        Panel3.Visible = True
        Panel3.BringToFront()
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Process.Start("http://earth.google.com/download-earth.html")
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Process.Start("http://vendor.example/")
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Panel3.Visible = False
        Panel3.SendToBack()
    End Sub

    ''' <summary>
    ''' Converts an NMEA ddmm.mmmm or dddmm.mmmm value to decimal degrees as text. For example,
    ''' 4807.038 splits into 48 and 07.038, and 7.038 / 60 appended gives 48.117300.
    ''' </summary>
    Private Function convertGPS(ByVal coordinate As String) As String
        Try
            Dim iDec As Double
            Dim lString, mString As String
            Dim dec As Integer = coordinate.IndexOf(".")
            ' Fewer than four characters before the point, a missing point, or any exception
            ' returns the fixed fallback string instead.
            If dec > 3 Then
                ' Left keeps the degree digits in front of the two minute digits, and Mid, which
                ' counts from 1, starts at the first minute digit.
                lString = Microsoft.VisualBasic.Left(coordinate, dec - 2)
                mString = Mid(coordinate, dec - 1)
                If CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then mString = Trim(mString.Replace(".", ","))
                iDec = Convert.ToDouble(mString) / 60
                ' The format gives six decimals with a leading separator and no zero. A comma
                ' separator from the culture is turned back into a point, so the KML always uses
                ' points.
                mString = iDec.ToString(".000000")
                coordinate = lString & Trim(mString)
                coordinate = Trim(coordinate.Replace(",", "."))
                ' The character class keeps digits, commas, carets and points and strips
                ' everything else; a result of zero is replaced with the fallback.
                coordinate = Regex.Replace(coordinate, "[^0-9,^.]", "")
                If CDbl(coordinate) = 0 Then coordinate = "37.1111"
                Return coordinate
            Else
                Return "37.1111"
            End If
        Catch ex As Exception
            Return "37.1111"
        End Try
    End Function

    ''' <summary>
    ''' Writes archData to the KML file: a view centered on the newest point and a placemark for it.
    ''' With more than two points it also writes a placemark for each older point, shaded by age,
    ''' and an optional line through them. Callers must make sure archData is not empty, since the
    ''' newest record is always read.
    ''' </summary>
    Private Sub makeKML(ByVal theName As String, ByVal LinesOn As Boolean)
        Dim rng As Integer = 1000
        Dim rec As PointRecord
        Dim tlt As Single = 0
        Dim fadeTable As New ArrayList
        If archData.Count > 2 Then
            ' The fade table holds one two-digit hex step per point, from FF for index 0 down to
            ' 00 for the newest; with 4 points the step is 85, giving FF, AA, 55, 00.
            Dim shFrom As Single = 255 / (archData.Count - 1)
            Dim shFade As Single = 255 + shFrom
            For i = 0 To archData.Count - 1
                shFade -= shFrom
                Dim hx As String = Hex(shFade)
                hx = hx.PadLeft(2, "0")
                fadeTable.Add(hx)
            Next
        End If
        Dim coords As String = ""
        Dim kmlstream As New XmlTextWriter("GL50S.kml", Encoding.UTF8)
        With kmlstream
            .Formatting = Formatting.Indented
            .Indentation = 4
            .WriteStartDocument()                                           ' write beginning of file 
            .WriteStartElement("kml")                                       ' create <kml> start element
            .WriteAttributeString("xmlns", "http://earth.google.com/kml/2.0")     '  add namespace
            .WriteStartElement("NetworkLinkControl")                        ' <NetworkLinkControl> start element
            .WriteElementString("minRefreshPeriod", 30)                     ' add <minRefreshPeriod> element
            .WriteFullEndElement()                                          ' end element
            .WriteStartElement("Folder")                                    ' <Folder> start element
            .WriteStartElement("LookAt")                                    ' <LookAt> start element 
            ' The newest record also starts the line coordinates, so the track runs from newest to
            ' oldest.
            rec = archData(archData.Count - 1)                              'get the last point to view
            coords = rec.lon & "," & rec.lat & ",2 "
            .WriteElementString("longitude", rec.lon)                       ' add <longitude> element
            .WriteElementString("latitude", rec.lat)                        ' add <latitude> element
            .WriteElementString("range", rng)                               ' add <range> element
            .WriteElementString("tilt", tlt)                                ' add <tilt> element
            .WriteElementString("heading", 0.0)                             ' add <heading> element 
            .WriteEndElement()                                              ' end  </LookAt>
            'start tracks
            .WriteElementString("visibility", 1)
            .WriteElementString("open", 0)
            .WriteStartElement("Placemark")
            .WriteElementString("name", theName & " " & rec.aTime)      '<name> for points
            .WriteStartElement("description")
            .WriteCData("Speed=" & rec.speed & " Course=" & rec.course & "<BR>")
            .WriteEndElement()
            .WriteStartElement("Style")
            .WriteAttributeString("id", "myIcon")
            .WriteStartElement("IconStyle")
            .WriteElementString("scale", 0.5)
            .WriteElementString("color", "FF0000FF")
            .WriteStartElement("Icon")
            ' The icon is the viewer's own dot image when it exists at that fixed path, else
            ' dot.png beside this assembly. CodeBase is a file URI, so GetDirectoryName yields a
            ' path starting with file:\, which is stripped.
            If IO.File.Exists("C:\Program Files\Google\Google Earth\res\dot.png") Then
                .WriteElementString("href", "C:\Program Files\Google\Google Earth\res\dot.png")
            Else
                Dim iconURL As String = Assembly.GetExecutingAssembly().GetName().CodeBase
                iconURL = IO.Path.GetDirectoryName(iconURL)
                iconURL = IO.Path.Combine(iconURL, "dot.png").Replace("file:\", "")
                .WriteElementString("href", iconURL)
            End If
            .WriteElementString("x", 0)
            .WriteElementString("y", 0)
            .WriteElementString("w", 32)
            .WriteElementString("h", 32)
            .WriteEndElement()
            .WriteEndElement()
            .WriteEndElement() 'end style
            .WriteStartElement("Point")
            .WriteElementString("altitudeMode", "clampedToGround")
            .WriteElementString("coordinates", rec.lon & "," & rec.lat & "," & 2)
            .WriteEndElement() 'end point
            .WriteFullEndElement() 'end placemark

            ' With one or two points only the newest placemark is written, with no shading and no
            ' line.
            If archData.Count > 2 Then
                ' Each pass writes record i - 1, so the points go from the second newest down to
                ' the oldest. The pass at i = 0 has no earlier record, and the Catch absorbs its
                ' exception.
                For i = archData.Count - 1 To 0 Step -1
                    Try
                        rec = archData(i - 1)
                        .WriteStartElement("Placemark")
                        .WriteStartElement("description")
                        .WriteCData(rec.aTime & "<BR>Speed=" & rec.speed & " Course=" & rec.course)
                        .WriteEndElement()
                        .WriteElementString("styleUrl", "#myIcon")
                        .WriteStartElement("Style")
                        .WriteStartElement("IconStyle")
                        ' KML colors are aabbggrr, so the fixed FF and 00 give full opacity and no
                        ' blue, with the fade value in green: older points lean yellow and newer
                        ' ones red.
                        .WriteElementString("color", "FF00" & fadeTable(i - 1) & "FF")
                        .WriteEndElement()
                        .WriteEndElement()
                        .WriteStartElement("Point")
                        .WriteElementString("altitudeMode", "clampedToGround")
                        .WriteElementString("coordinates", rec.lon & "," & rec.lat)
                        coords &= rec.lon & "," & rec.lat & ",2 " 'create lineString coordinates
                        .WriteEndElement()
                        .WriteFullEndElement()
                    Catch ex As Exception

                    End Try
                Next
                ' LinesOn comes from CheckBox1 in both callers; the line uses the coords string
                ' built above.
                If LinesOn Then
                    'make a placemark for the LineString
                    .WriteStartElement("Placemark")
                    .WriteStartElement("Style")
                    .WriteStartElement("LineStyle")
                    .WriteElementString("color", "ff000000")
                    .WriteElementString("width", 5)
                    .WriteEndElement() 'end LineStyle
                    .WriteEndElement() 'end style
                    .WriteStartElement("LineString")
                    .WriteElementString("extrude", 1)
                    .WriteElementString("tessellate", 1)
                    .WriteElementString("altitudeMode", "clampedToGround")
                    .WriteElementString("coordinates", coords)
                    .WriteFullEndElement()
                    .WriteFullEndElement()
                End If
            End If
            'end tracks
            .WriteFullEndElement()
            .WriteEndElement()                                          ' end the document root element
            .WriteEndDocument()
            .Close()                                                    ' write kml file to disk and close
        End With                                                        ' end of kmlstream
    End Sub

    ''' <summary>
    ''' search is a regular expression pattern, not plain text, and Regex.Matches counts
    ''' non-overlapping matches.
    ''' </summary>
    Public Function CountOccurrences(ByVal source As String, ByVal search As String, Optional ByVal ignoreCase As Boolean = False) As Integer
        Dim options As RegexOptions
        If ignoreCase Then
            options = RegexOptions.IgnoreCase
        Else
            options = RegexOptions.None
        End If
        Dim matches As MatchCollection = Regex.Matches(source, search, options)
        Return matches.Count
    End Function

    Private Sub myPort_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles myPort.ErrorReceived
        ' Raised on a serial-port worker thread, so it runs again on the UI thread.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New SerialErrorReceivedEventHandler(AddressOf myPort_ErrorReceived), sender, e)
            Return
        End If
        MsgBox("Serial Port error")
        ButtonPORT.Enabled = True
        LabelStatus.Text = "Not Connected"
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Panel4 starts on top of TextBox1; Button2 later swaps them according to CheckBox2.
        Panel4.BringToFront()
    End Sub
End Class
