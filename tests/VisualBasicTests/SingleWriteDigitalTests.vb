Imports System.IO

''' <summary>
''' Checks that each command is written to all three UUT ports and logged, and that closing the
''' window writes both log files.
''' </summary>
Public Class SingleWriteDigitalTests
    ' The UUT ports when no configure file is there: the DO of device 0, the DIOs of devices 0 and 1
    Private Shared ReadOnly Ports()() As Integer = {New Integer() {0, 4}, New Integer() {0, 5}, New Integer() {1, 2}}

    ''' <summary>
    ''' Makes an empty temporary folder for the logs. It deletes the ini next to the test binary, so
    ''' the window starts from its default three ports and writes them out again.
    ''' </summary>
    Private Shared Function NewWorkDirectory() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AlteraPC100.ini"))
        Return folder
    End Function

    ''' <summary>
    ''' Reads one port back through meIOSingle with a one-entry list. The call must return 0, and
    ''' the value read is then in iValue.
    ''' </summary>
    Private Shared Function PortValue(ByVal port() As Integer) As Integer
        Dim singleList(0) As meIDS.meIOSingle_t
        singleList(0).iDevice = port(0)
        singleList(0).iSubdevice = port(1)
        singleList(0).iDir = &HF0001
        Assert.Equal(0, meIDS.meIOSingle(singleList(0), 1, 0))
        Return singleList(0).iValue
    End Function

    <Fact>
    Public Sub CommandsAreWrittenToEveryUUTAndANonNumberToNone()
        ' The window writes its logs to the current directory, so the old one is saved here and
        ' restored in Finally, even if an assert fails.
        Dim workDirectory As String = Directory.GetCurrentDirectory()
        Directory.SetCurrentDirectory(NewWorkDirectory())
        Try
            Dim window As Form = Open(New Single_Write_Digital.Frm_Main())
            Dim log As RichTextBox = Find(Of RichTextBox)(window, "RTB_Main_Log")
            Assert.True(Net.IPAddress.TryParse(Find(Of TextBox)(window, "TB_Computer_IP").Text, Nothing))
            ' The command box can be seen inside its group.
            Assert.True(Find(Of GroupBox)(window, "GroupBox1").ClientRectangle.Contains(Find(Of TextBox)(window, "TB_Command").Bounds))
            Assert.Contains("Working Directory: " & Directory.GetCurrentDirectory(), log.Text)
            ' With no ini at start, the window writes the default ports as UUT1 to UUT3.
            Assert.Equal({"UUT1=0,4", "UUT2=0,5", "UUT3=1,2"}, File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AlteraPC100.ini")))

            ' Decimal and 0x-prefixed hex are both accepted. The last write wins, so every port
            ' reads 15. The log shows each value in decimal and &H form: 90 is &H5A and 15 is &HF.
            SendCommand(window, "90")
            SendCommand(window, "0x0F")
            For uut As Integer = 1 To 3
                Assert.Equal(15, PortValue(Ports(uut - 1)))
                Assert.Contains(String.Format("UUT {0}: Device {1}, Subdevice {2}, Value 90 (&H5A)", uut, Ports(uut - 1)(0), Ports(uut - 1)(1)), log.Text)
                Assert.Contains(String.Format("UUT {0}: Device {1}, Subdevice {2}, Value 15 (&HF)", uut, Ports(uut - 1)(0), Ports(uut - 1)(1)), log.Text)
            Next

            SendCommand(window, "abc")
            Assert.Contains("Error: ""abc"" is not a number, nothing is written", log.Text)
            ' A rejected command writes nothing, so every port still holds 15.
            Assert.All(Ports, Sub(port) Assert.Equal(15, PortValue(port)))
            ' Closing ends the process, so this window is only hidden; ClosingWritesTheLogs closes one.
            window.Hide()
        Finally
            Directory.SetCurrentDirectory(workDirectory)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingWritesTheLogsAndEndsTheProgram()
        Dim folder As String = NewWorkDirectory()
        ' Runs this test binary's Main under mono in a separate process, with the folder and the
        ' command 90 as arguments. Closing the window ends that process, not the test run. The
        ' quotes keep paths with spaces whole.
        Dim info As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VisualBasicTests.exe") & """ """ & folder & """ 90") With {.UseShellExecute = False}
        Using program As Process = Process.Start(info)
            ' The process must end within 60 s.
            Assert.True(program.WaitForExit(60000))
        End Using
        ' Both logs are written to the folder passed as the working directory, and each must hold
        ' the write and the close messages.
        Dim mainLog As String = File.ReadAllText(Path.Combine(folder, "MainLog.txt"))
        Dim subLog As String = File.ReadAllText(Path.Combine(folder, "SubLog.txt"))
        Assert.Contains("UUT 3: Device 1, Subdevice 2, Value 90 (&H5A)", mainLog)
        Assert.Contains("UUT 3: Device 1, Subdevice 2, Value 90 (&H5A)", subLog)
        Assert.Contains("Close Connection to All Configure UUT", mainLog)
        Assert.Contains("Close Connection to All Configure UUT", subLog)
        Assert.Contains("End of UUT Digital Signal Generating at", subLog)
    End Sub
End Class
