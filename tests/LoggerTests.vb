Public Class LoggerTests
    ''' <summary>
    ''' Namespace of the KML elements that GL50S.kml is expected to use; every element lookup below
    ''' must be qualified with it.
    ''' </summary>
    Private Shared ReadOnly kml As XNamespace = "http://earth.google.com/kml/2.0"

    <Fact>
    Public Sub Port_ListsCom1OnlyWhileALoggerIsThere()
        Using d As New FormDriver
            Environment.SetEnvironmentVariable("GPS_LOGGER", Nothing)
            d.Click("ButtonPORT")
            Assert.Empty(d.Find(Of ListBox)("ListBoxPORTS").Items)
            Environment.SetEnvironmentVariable("GPS_LOGGER", "track.nmea")
            d.Click("ButtonPORT")
            Assert.Equal({"COM1"}, d.Find(Of ListBox)("ListBoxPORTS").Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub Connect_OpensThePortAndEnablesTheLoggerButtons()
        Using d As New FormDriver
            d.Connect()
            Assert.Equal("Connected", d.Status())
            For Each name In {"ButtonDL", "ButtonSET", "ButtonERASE", "ButtonGE"}
                Assert.True(d.Find(Of Button)(name).Enabled, name)
            Next
            Assert.False(d.Find(Of Button)("ButtonPORT").Enabled)
            ' The logger's "OK" reaches TextBox1 only after the delivery thread's delay, so the
            ' check polls instead of reading the box at once.
            Assert.True(d.WaitFor(Function() d.Find(Of TextBox)("TextBox1").Text.Contains("OK")))
        End Using
    End Sub

    <Fact>
    Public Sub Connect_WithNoPortListed_ReportsAndStaysNotConnected()
        Using d As New FormDriver
            ' Clearing GPS_LOGGER leaves the list empty, so Button1 has no port to open and the
            ' form must report that through a message box.
            Environment.SetEnvironmentVariable("GPS_LOGGER", Nothing)
            d.Click("ButtonPORT")
            d.Click("Button1")
            Assert.True(d.WaitFor(Function() d.Messages.Count > 0))
            Assert.Equal({"Unable to open serial port"}, d.Messages)
            Assert.Equal("Not Connected", d.Status())
        End Using
    End Sub

    ''' <summary>
    ''' Settings arrive asynchronously, and Panel2 is taken as shown only once the answers have been
    ''' read into it.
    ''' </summary>
    Private Shared Sub ReadSettings(d As FormDriver)
        d.Click("ButtonSET")
        Assert.True(d.WaitFor(Function() d.Find(Of Panel)("Panel2").Visible))
    End Sub

    <Fact>
    Public Sub Settings_ShowsTheLoggersSettingsAndSaveKeepsNewOnes()
        Using d As New FormDriver
            d.Connect()
            ReadSettings(d)
            Assert.Equal("VER:1.00 stand-in", d.Find(Of Label)("Label4").Text)
            Assert.Equal("default", d.Find(Of TextBox)("TextBox2").Text)
            Assert.Equal("0", d.Find(Of TextBox)("TextBox3").Text)
            Assert.Equal("60", d.Find(Of TextBox)("TextBox4").Text)
            Assert.Equal("Connected", d.Status())

            d.Find(Of TextBox)("TextBox2").Text = "trip"
            d.Find(Of TextBox)("TextBox3").Text = "49"
            d.Find(Of TextBox)("TextBox4").Text = "5"
            d.Click("Button2")
            Assert.False(d.Find(Of Panel)("Panel2").Visible)
            ' Blanking the boxes makes the second read prove that the values come back from the
            ' logger's stored fields, not from leftover text.
            For Each name In {"TextBox2", "TextBox3", "TextBox4"}
                d.Find(Of TextBox)(name).Text = ""
            Next
            ReadSettings(d)
            Assert.Equal("trip", d.Find(Of TextBox)("TextBox2").Text)
            Assert.Equal("49", d.Find(Of TextBox)("TextBox3").Text)
            Assert.Equal("5", d.Find(Of TextBox)("TextBox4").Text)
            Assert.Empty(d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Settings_SaveWithEmptyMinSpeed_ReportsSerialPortError()
        Using d As New FormDriver
            d.Connect()
            ReadSettings(d)
            d.Find(Of TextBox)("TextBox3").Text = ""
            ' An empty minimum speed makes the save fail. The form reports "Serial Port error" and
            ' drops to Not Connected.
            d.Click("Button2")
            Assert.Equal({"Serial Port error"}, d.Messages)
            Assert.Equal("Not Connected", d.Status())
            ' Reconnecting, as the status asks, opens the port again.
            d.Click("ButtonPORT")
            d.Click("Button1")
            Assert.Equal("Connected", d.Status())
            Assert.Equal({"Serial Port error"}, d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Settings_CancelHidesThePanel()
        Using d As New FormDriver
            d.Connect()
            ReadSettings(d)
            d.Click("Button3")
            Assert.False(d.Find(Of Panel)("Panel2").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Download_WritesOnePlacemarkPerValidFixNewestFirstWithTheLine()
        Using d As New FormDriver
            ' Of these six sentences, the second has status V and the fourth has an extra field,
            ' so four fixes are valid. The expected coordinates convert degrees and minutes, for
            ' example 4807.038 N to 48 + 7.038/60 = 48.117300, and 01131.000 E to 011.516667.
            d.Connect("$GPRMC,120000,A,4807.038,N,01131.000,E,022.4,084.4,151226,003.1,W*6A",
                      "$GPRMC,120100,V,4807.038,N,01131.000,E,022.4,084.4,151226,003.1,W*7D",
                      "$GPRMC,120200,A,3351.600,S,15112.300,E,012.7,,151226,003.1,W*4B",
                      "$GPRMC,120300,A,4807.038,N,01131.000,E,022.4,084.4,151226,003.1,W,A*6A",
                      "$GPRMC,120400,A,4042.600,N,07400.360,W,005.0,270.0,151226,003.1,W*66",
                      "$GPRMC,120500,A,5130.000,S,00007.500,W,000.0,359.9,151226,003.1,W*61")
            Dim doc As XDocument = d.Download()
            Assert.Equal("Connected - KML created", d.Status())
            ' The four fix placemarks come newest first (120500, 120400, 120200, 120000), and each
            ' step changes the icon colour. The fifth placemark holds the line through all four
            ' points, each given altitude 2.
            Dim marks = doc.Descendants(kml + "Placemark").ToList()
            Assert.StartsWith("default ", marks(0).Element(kml + "name").Value)
            Assert.Equal({"-000.125000,-51.500000,2", "-074.006000,40.710000", "151.205000,-33.860000", "011.516667,48.117300"},
                         marks.Take(4).Select(Function(m) m.Descendants(kml + "coordinates").Single().Value))
            Assert.Equal({"Speed=0 Course=359", "Speed=5 Course=270", "Speed=13 Course=000", "Speed=25 Course=84"},
                         marks.Take(4).Select(Function(m) Text.RegularExpressions.Regex.Match(m.Element(kml + "description").Value, "Speed=\d+ Course=\d+").Value))
            Assert.Equal({"FF0000FF", "FF0055FF", "FF00AAFF", "FF00FFFF"},
                         marks.Take(4).Select(Function(m) m.Descendants(kml + "IconStyle").Single().Element(kml + "color").Value))
            Assert.Equal("-000.125000,-51.500000,2 -074.006000,40.710000,2 151.205000,-33.860000,2 011.516667,48.117300,2 ",
                         marks(4).Descendants(kml + "LineString").Single().Element(kml + "coordinates").Value)
            Assert.Equal(5, marks.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Download_FewerThanThreeFixesGiveOnePlacemarkAndNoLine()
        Using d As New FormDriver
            ' Two valid fixes, fewer than three, should still give a placemark for the newest fix
            ' but no LineString.
            d.Connect("$GPRMC,120000,A,4807.038,N,01131.000,E,022.4,084.4,151226,003.1,W*6A",
                      "$GPRMC,120100,A,4807.100,N,01131.100,E,022.4,084.4,151226,003.1,W*6B")
            Dim doc As XDocument = d.Download()
            Assert.Single(doc.Descendants(kml + "Placemark"))
            Assert.Empty(doc.Descendants(kml + "LineString"))
        End Using
    End Sub

    <Fact>
    Public Sub Download_ParsesAFixAtTheVeryStartOfTheText()
        Using d As New FormDriver
            ' Calls the private parseGPS through reflection on text whose first sentence starts at
            ' index 0, and expects archData to hold exactly one fix.
            d.Find(Of TextBox)("TextBox1").Text = "$GPRMC,120000,A,4807.038,N,01131.000,E,022.4,084.4,151226,003.1,W*6A" & vbCrLf
            Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            GetType(DL_GEutil.Form1).GetMethod("parseGPS", flags).Invoke(d.Form, Nothing)
            Assert.Equal(1, CType(GetType(DL_GEutil.Form1).GetField("archData", flags).GetValue(d.Form), ArrayList).Count)
        End Using
    End Sub

    <Fact>
    Public Sub Download_OfAnEmptyLog_ReportsNoData()
        Using d As New FormDriver
            ' Connecting with no sentences gives the logger an empty memory. No GL50S.kml is
            ' written in the fresh folder, so Download returns Nothing.
            d.Connect()
            Assert.Null(d.Download())
            Assert.Equal({"No GPS data found"}, d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Erase_OkEmptiesTheLog()
        Using d As New FormDriver
            d.Connect("$GPRMC,120000,A,4807.038,N,01131.000,E,022.4,084.4,151226,003.1,W*6A")
            d.Click("ButtonERASE")
            Assert.Equal({"Erase logged data?", "Log Data Erased"}, d.Messages)
            Assert.Null(d.Download())
            Assert.Equal("No GPS data found", d.Messages.Last())
        End Using
    End Sub

    <Fact>
    Public Sub Erase_CancelKeepsTheLog()
        Using d As New FormDriver
            d.Connect("$GPRMC,120000,A,4807.038,N,01131.000,E,022.4,084.4,151226,003.1,W*6A")
            ' Cancel on the confirmation box must stop the erase, so no "Log Data Erased" message
            ' appears and the one fix can still be downloaded.
            d.Answer = DialogResult.Cancel
            d.Click("ButtonERASE")
            Assert.Equal({"Erase logged data?"}, d.Messages)
            Assert.Single(d.Download().Descendants(kml + "Placemark"))
        End Using
    End Sub
End Class
