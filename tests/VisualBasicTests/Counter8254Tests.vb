Imports System.Text.RegularExpressions

''' <summary>
''' Each step reads the result from the info box. Open shows the window and pumps messages for 300
''' ms, so the startup scan has already written the device and subdevice list before the first
''' assert.
''' </summary>
Public Class Counter8254Tests
    <Fact>
    Public Sub CountersAreWrittenRunReadAndReset()
        Using window As Counter8254.frmMain = Open(New Counter8254.frmMain())
            Dim info As TextBox = Find(Of TextBox)(window, "textBoxInfo")
            Assert.Contains("Number of devices found: 3", info.Text)
            Assert.Contains("Device 2 not plugged in", info.Text)
            Assert.Contains("Number of Counter sub-devices found: 6", info.Text)
            ' Device 0's line must come before device 1's, on a later line. "\r?\n" accepts either
            ' line ending, and ".*" skips the start of the second line.
            Assert.Matches("Device 0, Subdevices 6, 7, 8\r?\n.*Device 1, Subdevices 3, 4, 5", info.Text)
            ' Group boxes take their titles from device 0's subdevices in listed order, so counter
            ' 1 shows 6 and counter 3 shows 8.
            Assert.Equal("Subdevice 6", Find(Of GroupBox)(window, "grpBoxCounter1").Text)
            Assert.Equal("Subdevice 8", Find(Of GroupBox)(window, "grpBoxCounter3").Text)

            Dim clock As ComboBox = Find(Of ComboBox)(window, "coBoxClockSource1")
            clock.SelectedIndex = clock.FindStringExact("Internal 1 MHz")
            Find(Of ComboBox)(window, "coBoxPreloadValue1").Text = "1000"
            Click(window, "btnPreload1")
            ' The write is the first logged access, so its line carries the sequence number 01 and
            ' echoes the clock source and preload value that were chosen.
            Assert.Matches("01 Write to .*,  Device: 0,  Subdevice: 6,  .*Clock source: Internal 1 MHz,  Preload value: 1000", info.Text)

            ' The 1 MHz clock runs the count down while the timer reads it every 250 ms.
            Dim value As TextBox = Find(Of TextBox)(window, "editCtrValue1")
            Click(window, "btnRun1")
            ' The timer only ticks while messages are handled, so Pump is needed here. Two samples
            ' 600 ms apart must differ while the counter runs.
            Pump(600)
            Dim first As String = value.Text
            Pump(600)
            Assert.NotEqual(first, value.Text)
            Click(window, "btnStop1")
            Dim stopped As String = value.Text
            Pump(600)
            ' After stopping, the shown value must not change across another 600 ms of timer
            ' ticks.
            Assert.Equal(stopped, value.Text)
            Click(window, "btnRead1")
            ' A manual read must give a count that fits 16 bits, 0 to 65535.
            Assert.InRange(Integer.Parse(value.Text), 0, 65535)

            Click(window, "btnReset1")
            Assert.Contains("Reset Device 0, Subdevice 6", info.Text)
            Click(window, "btnClearHwInfo")
            Assert.Equal("", info.Text)
            ' CloseDialogs closes every dialog the click opens and returns their titles, so About
            ' must open exactly one.
            Assert.Equal({"About Counter8254"}, CloseDialogs(window, Sub() Click(window, "btnAbout")))
            window.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PreloadOutOfRangeOrNoNumberShowsAnErrorAndWritesNothing()
        Using window As Counter8254.frmMain = Open(New Counter8254.frmMain())
            Dim info As TextBox = Find(Of TextBox)(window, "textBoxInfo")
            ' The last is beyond Integer.
            For Each preload As String In {"70000", "x", "99999999999"}
                Find(Of ComboBox)(window, "coBoxPreloadValue1").Text = preload
                ' Each rejected preload must open exactly one error dialog: 70000 is above 65535
                ' and "x" is no number.
                Assert.Equal(1, CloseDialogs(window, Sub() Click(window, "btnPreload1")).Count)
            Next
            Find(Of ComboBox)(window, "coBoxPreloadValue1").Text = "65535"
            Click(window, "btnPreload1")
            ' 65535, the top of the 16-bit range, is accepted and logged as a write.
            Assert.Contains("01 Write to", info.Text)
            window.Close()
        End Using
    End Sub
End Class
