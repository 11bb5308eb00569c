Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Single_Read_Analog

''' <summary>
''' Reads channel 2 of the analog input and checks the range list and how each range's text is
''' formatted.
''' </summary>
Public Class SingleReadAnalogTests
    ''' <summary>
    ''' The info box is cleared before each click, so the regex can only match this read's line. The
    ''' value is parsed with the invariant culture because the log uses "." as the decimal point.
    ''' The 150 ms pause between reads lets the signal move on.
    ''' </summary>
    Private Shared Function ReadValues(ByVal window As Form, ByVal count As Integer) As List(Of Double)
        Dim values As New List(Of Double)
        For i As Integer = 1 To count
            Find(Of TextBox)(window, "textBoxInfo").Clear()
            Click(window, "btnSingleRead")
            Dim read As Match = Regex.Match(Find(Of TextBox)(window, "textBoxInfo").Text, "Channel: 2,  Range: \S+,  Value: (-?[\d.]+) Volt,  Digital: \d+")
            ' On failure, the message shows the whole info box text.
            Assert.True(read.Success, Find(Of TextBox)(window, "textBoxInfo").Text)
            values.Add(Double.Parse(read.Groups(1).Value, CultureInfo.InvariantCulture))
            Pump(150)
        Next
        Return values
    End Function

    <Fact>
    Public Sub ReadsFollowTheTestSineWithinTheChosenRange()
        Using window As frmMain = Open(New frmMain())
            Dim info As TextBox = Find(Of TextBox)(window, "textBoxInfo")
            Assert.Contains("Number of devices found: 3", info.Text)
            Assert.Contains("Device 0,  Subdevice 2,  Channels: 8", info.Text)
            Dim ranges As ComboBox = Find(Of ComboBox)(window, "coBoxRange")
            ' The range entries must appear in this order; index 0 is ±10 V and index 3 is 0 to
            ' 2.5 V.
            Assert.Equal({"-10.00V...10.00V", "-2.50V...2.50V", "0V...10.00V", "0V...2.50V"}, ranges.Items.Cast(Of String)())

            Find(Of ComboBox)(window, "coBoxChannel").SelectedIndex = 2
            ranges.SelectedIndex = 0
            Dim values As List(Of Double) = ReadValues(window, 2)
            ' The signal stays within ±3 V on the ±10 V range. Two reads 150 ms apart must differ
            ' because the signal changes over time.
            Assert.All(values, Sub(value) Assert.InRange(value, -3.0, 3.0))
            Assert.NotEqual(values(0), values(1))

            ranges.SelectedIndex = 3
            ' On the 0 to 2.5 V range, every value must fall inside those limits.
            Assert.All(ReadValues(window, 3), Sub(value) Assert.InRange(value, 0.0, 2.5))
            window.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RangeTextsCarryUnitAndPrefix()
        ' displayRange picks a unit prefix for each bound: 0.5 shows as 500.00mV and 0.00025 as
        ' 250.00µV. A bound of zero shows as a bare "0V" without decimals. The first argument
        ' picks the unit: &H170001 gives Volt and &H170002 gives Ampere.
        Assert.Equal("-500.00mV...500.00mV", New AnalogRange(&H170001, 65535, -0.5, 0.5).displayRange)
        Assert.Equal("-250.00µV...250.00µV", New AnalogRange(&H170001, 65535, -0.00025, 0.00025).displayRange)
        Assert.Equal("0V...10.00V", New AnalogRange(&H170001, 65535, 0, 10).displayRange)
        Assert.Equal("-10.00V...0V", New AnalogRange(&H170001, 65535, -10, 0).displayRange)
        Dim ampere As New AnalogRange(&H170002, 65535, 0, 0.02)
        Assert.Equal("0A...20.00mA", ampere.displayRange)
        Assert.Equal("Ampere", ampere.displayUnit)
        Assert.Equal("Volt", New AnalogRange(&H170001, 65535, 0, 10).displayUnit)
    End Sub
End Class
