Imports System.Text.RegularExpressions

''' <summary>
''' Reads the digital inputs found at startup and checks the numbering and formats of the logged
''' values.
''' </summary>
Public Class SingleReadDigitalTests
    ''' <summary>
    ''' The groups are: 1 the two-digit read number, 2 the device, 3 the subdevice, 4 hex digits, 5
    ''' binary digits, 6 the decimal value.
    ''' </summary>
    Private Const ReadLine As String = "(\d\d) Read from .*,  Device: (\d),  Subdevice: (\d),  Value hex: &H([0-9A-F]+),  bin: ([01]+),  dec: (\d+)"

    <Fact>
    Public Sub ReadsShowTheCountOfTheInputsAndResetIsLogged()
        Using window As Single_Read_Digital.frmMain = Open(New Single_Read_Digital.frmMain())
            Dim info As TextBox = Find(Of TextBox)(window, "textBoxInfo")
            Assert.Contains("Number of DI or DIO sub-devices found: 3", info.Text)
            ' Pure DI and bidirectional DIO subdevices are both listed, each with its channel
            ' count.
            Assert.Contains("Device 0,  Subdevice 3,  Type: ME_TYPE_DI,  Channels: 16", info.Text)
            Assert.Contains("Device 1,  Subdevice 2,  Type: ME_TYPE_DIO,  Channels: 8", info.Text)

            ' Two reads 250 ms apart are numbered 01 and 02. Both come from the first entry,
            ' subdevice 3, whose decimal value must have risen in between.
            Click(window, "btnSingleRead")
            Pump(250)
            Click(window, "btnSingleRead")
            Dim reads As MatchCollection = Regex.Matches(info.Text, ReadLine)
            Assert.Equal("01", reads(0).Groups(1).Value)
            Assert.Equal("02", reads(1).Groups(1).Value)
            Assert.Equal("3", reads(1).Groups(3).Value)
            Assert.True(Long.Parse(reads(1).Groups(6).Value) > Long.Parse(reads(0).Groups(6).Value))

            Click(window, "btnResetSubdev")
            Assert.Contains("Reset Device 0, Subdevice 3", info.Text)
            window.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ValueIsShownInHexBinaryAndDecimalWithOneBitPerChannel()
        Using window As Single_Read_Digital.frmMain = Open(New Single_Read_Digital.frmMain())
            Dim subdevices As ComboBox = Find(Of ComboBox)(window, "coBoxSubDevs")
            ' Entries 0, 1 and 2 have 16, 32 and 8 channels, in that order.
            For Each entry As Integer In {0, 1, 2}
                subdevices.SelectedIndex = entry
                ' Clearing first makes Regex.Match find this read's line, not an earlier one.
                Click(window, "btnClearHwInfo")
                Click(window, "btnSingleRead")
                Dim read As Match = Regex.Match(Find(Of TextBox)(window, "textBoxInfo").Text, ReadLine)
                Dim value As Long = Long.Parse(read.Groups(6).Value)
                Dim channels As Integer = {16, 32, 8}(entry)
                ' The binary text is padded to one digit per channel. For example, a value of 5 on
                ' 8 channels is 00000101. The hex text must parse back to the same decimal.
                Assert.Equal(Convert.ToString(value, 2).PadLeft(channels, "0"c), read.Groups(5).Value)
                Assert.Equal(value, Convert.ToInt64(read.Groups(4).Value, 16))
            Next
            window.Close()
        End Using
    End Sub
End Class
