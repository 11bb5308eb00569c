''' <summary>
''' Compares the system info window with lines the test builds itself from the same driver queries.
''' Form1 is loaded by name from the TestSystemInfo assembly, and Activator.CreateInstance with True
''' allows a non-public constructor. The test opens the library, counts devices, reads each name
''' into a 64-character buffer, lists every subdevice with its type and subtype in hex and its
''' channel count, and then closes the library. Str puts a leading space before non-negative
''' numbers, which gives " 3 Devices:". The window text is split on CRLF and must contain every
''' expected line, the description and driver lines, no null characters and no trailing spaces.
''' </summary>
Public Class TestSystemInfoTests
    <Fact>
    Public Sub WindowListsTheSystemAsTheDriverReportsIt()
        Dim form1 As Type = Reflection.Assembly.Load("TestSystemInfo").GetType("TestSystemInfo.Form1")
        Using window As Form = Open(CType(Activator.CreateInstance(form1, True), Form))
            Dim expected As New List(Of String)
            Dim numDevices, numSubdevices, type, subtype, channels As Integer
            Dim name As New System.Text.StringBuilder(64)
            meIDS.meOpen(0)
            meIDS.meQueryNumberDevices(numDevices)
            For device As Integer = 0 To numDevices - 1
                meIDS.meQueryNameDevice(device, name, name.Capacity)
                expected.Add(Str(device + 1) & ". " & name.ToString())
                meIDS.meQueryNumberSubdevices(device, numSubdevices)
                expected.Add(Str(numSubdevices) & " Subdevices")
                For subdevice As Integer = 0 To numSubdevices - 1
                    meIDS.meQuerySubdeviceType(device, subdevice, type, subtype)
                    meIDS.meQueryNumberChannels(device, subdevice, channels)
                    expected.Add("        " & Str(subdevice) & ". Type: " & Hex(type) & "    Subtype: " & Hex(subtype) & "    Channels: " & Str(channels))
                Next
            Next
            meIDS.meClose(0)

            Assert.Equal(" 3 Devices:", Find(Of Label)(window, "NumberOfDevices").Text)
            Assert.Matches("^[0-9A-F]+$", Find(Of Label)(window, "LibraryVersion").Text)
            Dim lines() As String = Find(Of TextBox)(window, "SystemInfo").Text.Split({vbCrLf}, StringSplitOptions.None)
            For Each line As String In expected
                Assert.Contains(line, lines)
            Next
            Assert.Contains(lines, Function(line) line.StartsWith("Description Simulated"))
            Assert.Contains(lines, Function(line) line.StartsWith("Driver: simboard - Version: "))
            ' Names come back clean, without the rest of the buffer.
            Assert.DoesNotContain(vbNullChar, String.Join("", lines))
            Assert.All(lines, Sub(line) Assert.Equal(line.TrimEnd(" "c), line))
        End Using
    End Sub
End Class
