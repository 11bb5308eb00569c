''' <summary>
''' Opens the frequency window, expects one FI subdevice with two channels, and configures channel 0
''' of device 1, subdevice 0. A single read then logs two numbered lines: the total period, 0.001 s,
''' and the first phase, 0.0002 s, which is 0.2 × 0.001. A reset of that subdevice must then be
''' logged.
''' </summary>
Public Class SingleReadFrequencyTests
    <Fact>
    Public Sub ReadsThePeriodAndFirstPhaseOfTheTestSignal()
        Using window As Single_Read_Frequency.frmMain = Open(New Single_Read_Frequency.frmMain())
            Dim info As TextBox = Find(Of TextBox)(window, "textBoxInfo")
            Assert.Contains("Number of FI subdevices found: 1", info.Text)
            Assert.Equal(2, Find(Of ComboBox)(window, "coBoxChannel").Items.Count)

            Click(window, "btnConfig")
            Assert.Contains("Config Device: 1, Subdevice: 0, Channel: 0", info.Text)
            Click(window, "btnSingleRead")
            ' The 1 kHz test signal with 20 % duty
            Assert.Matches("01 Read from .*,  Device: 1,  Subdevice: 0,  Channel: 0,  Ticks total: \d+,  Seconds: 0\.001\r?\n", info.Text)
            Assert.Matches("02 Read from .*,  Channel: 0,  Ticks 1st phase: \d+,  Seconds: 0\.0002\r?\n", info.Text)
            Click(window, "btnResetSubdev")
            Assert.Contains("Reset Device 1, Subdevice 0", info.Text)
            window.Close()
        End Using
    End Sub
End Class
