/*
 * Drives each console example program through a Terminal, typing keys as a user would and checking
 * what it prints against the simulated boards: three devices with device 2 unplugged, analog
 * output, streaming output and input, PWM on 8254 counters and external interrupts. Each step
 * pairs Type with WaitFor, which returns only what was printed since the previous wait, so every
 * assertion looks at the output of one step. A prompt that never appears ends the test with a
 * TimeoutException after 30 seconds. Disposing the Terminal at the end of each using block kills a
 * program that is still running.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace CSharpTests
{
    public class ConsoleProgramTests
    {
        [Fact]
        public void SystemInfoListsEveryDevice()
        {
            using (var program = new Terminal("TestConsole_meIDSSystemInfo.exe"))
            {
                // The whole listing up to the final prompt is one WaitFor result, so each pattern
                // below may match anywhere in it.
                string listing = program.WaitFor("Press any key to terminate");
                Assert.Matches(@"Library version: \d+\.\d+\.\d+\.\d+\s+Main meIDS version: \d+\.\d+\.\d+\.\d+", listing);
                Assert.Contains("Number of Devices: 3", listing);
                // Device 0 must report ten subdevices; the pattern only requires non-blank names
                // and dotted version numbers, not particular values.
                Assert.Matches(@"Device: 0 - Plugged in[\s-]+Device name: \S+.*\s+Device description: \S+.*\s+Device meIDS name: \S+\s+Device meIDS version: : [\d.]+\s+Number of Subdevices: 10", listing);
                // 0x180002 and 0x190002 are ME_TYPE_AI and ME_SUBTYPE_STREAMING in meDefines, so
                // subdevice 2 of device 0 is the streaming analog input that the stream read test
                // uses.
                Assert.Matches(@"Subdevice: 2\s+-+\s+Subdevice type:     0x180002\s+Subdevice subtype:  0x190002\s+Number of channels: 8", listing);
                Assert.Contains("Device: 1 - Plugged in", listing);
                // The unplugged device still counts among the three devices and is marked with a
                // leading exclamation mark.
                Assert.Contains("! Device: 2 - NOT plugged in", listing);
                program.Type("x");
                // Ended waits at most ten seconds for the program to exit after the last key.
                Assert.True(program.Ended());
            }
        }

        [Fact]
        public void ResetDeviceResetsAllOnAKey()
        {
            using (var program = new Terminal("TestConsole_meIOResetDevice.exe"))
            {
                Assert.Contains("Number of Devices: 3", program.WaitFor("Press any key to reset all devices"));
                program.Type("x");
                program.WaitFor("All ME-iDS devices reset");
                program.Type("x");
                Assert.True(program.Ended());
            }
        }

        [Fact]
        public void SingleWriteAnalogOutputsValuesInsideTheRange()
        {
            using (var program = new Terminal("TestConsole_meIOSingleWriteAnalog.exe"))
            {
                // Four channels give the channel prompt 0 - 3 that follows.
                Assert.Contains("1.   Device: 0  Sub-device: 0  Channels: 4  Ranges: 2", program.WaitFor("Press any key to continue"));
                program.Type("x");
                program.WaitFor("Channel number (0 - 3)");
                program.Type("0\r");
                Assert.Contains("1.   -10.00 - 10.00   Volt", program.WaitFor("Your choice (1 - 2)"));
                program.Type("1\r");
                program.WaitFor("Output value V ( -10.00  - 10.00 )");
                program.Type("5\r");
                // The code is the voltage scaled onto 16 bits over the range and rounded: 5 V
                // gives (5 + 10) / 20 * 65535 = 49151.25, so 49151, and -2.5 V below gives 7.5 /
                // 20 * 65535 = 24575.625, so 24576.
                Assert.Contains("Output 5.00 V ( 49151 ) to Device: 0  Sub-device: 0", program.WaitFor("Output value V"));
                program.Type("-2.5\r");
                Assert.Contains("Output -2.50 V ( 24576 ) to Device: 0  Sub-device: 0", program.WaitFor("Output value V"));
                // A value outside the range is asked for again.
                program.Type("12\r");
                // Because WaitFor returns only what came after the previous wait, this checks just
                // the reply to 12, which lies outside -10 to 10.
                Assert.DoesNotContain("Output 12", program.WaitFor("Output value V"));
                // RETURN at the value prompt ends the program.
                program.Type("\r");
                // No channel prompt may appear between the RETURN and the completion message, so
                // the program does not loop back to choose another channel.
                Assert.DoesNotContain("Channel number", program.WaitFor("Program completed successfully"));
                program.Type("x");
                Assert.True(program.Ended());
            }
        }

        [Fact]
        public void SingleWriteAnalogReportsAValueTheDriverCannotConvert()
        {
            using (var program = new Terminal("TestConsole_meIOSingleWriteAnalog.exe"))
            {
                program.WaitFor("Press any key to continue");
                program.Type("x");
                program.WaitFor("Channel number (0 - 3)");
                program.Type("1\r");
                program.WaitFor("Your choice (1 - 2)");
                // Range 2 of channel 1 is 0 - 10 V, as the next prompt shows.
                program.Type("2\r");
                program.WaitFor("Output value V ( 0.00  - 10.00 )");
                // Not a number passes the program's range check but not the driver's conversion.
                program.Type("NaN\r");
                // The error number is whatever the driver returns, so any digits are accepted.
                Assert.Matches(@"\*\*\*\*    meUtilityPhysicalToDigital - Error: \d+    \*\*\*\*", program.WaitFor("Press any key to terminate"));
                program.Type("x");
                Assert.True(program.Ended());
            }
        }

        [Fact]
        public void StreamWriteOutputsAndAppendsUntilEscape()
        {
            using (var program = new Terminal("TestConsole_meIOSingleWriteAnalog_CS.exe"))
            {
                Assert.Contains("1.   Device: 0  Sub-device: 1", program.WaitFor("Press any key to continue"));
                program.Type("x");
                // The achieved frequency may differ from the 2000 required; the pattern accepts
                // anything from 1900.00 to 2099.99.
                Assert.Matches(@"Required Freq: 2000\.00 Achieved Freq: (19|20)\d\d\.\d\d", program.WaitFor("Press any key to start the output"));
                program.Type("x");
                program.WaitFor("Output started");
                program.WaitFor("SPACE to add a new buffer");
                // Each SPACE appends one buffer, after which the same prompt appears again.
                program.Type(" ");
                program.WaitFor("SPACE to add a new buffer");
                program.Type("\x1b");
                program.WaitFor("Output ended");
                // With the one streaming sub-device there is no menu to return to: the program ends.
                program.Type("x");
                // Output must not start a second time between the key and the completion message.
                Assert.DoesNotContain("Output started", program.WaitFor("Program completed successfully"));
                program.Type("x");
                Assert.True(program.Ended());
            }
        }

        [Fact]
        public void PwmStartsAndStopsAfterAskingAgainForWrongInput()
        {
            using (var program = new Terminal("TestConsole_meUtilityPWM.exe"))
            {
                string found = program.WaitFor("Press any key to continue");
                Assert.Contains("On Device: 0, sub-devices 6, 7 and 8 are 8254 counter sub-devices", found);
                Assert.Contains("On Device: 1, sub-devices 3, 4 and 5 are 8254 counter sub-devices", found);
                program.Type("x");
                program.WaitFor("Your choice (1 - 2)");
                // Choice 2 selects device 1, whose counters 3, 4 and 5 appear as arguments of the
                // start call asserted below.
                program.Type("2\r");
                program.WaitFor("Your choice (1 - 4)");
                // A choice that is no number shows the menu again.
                program.Type("abc\r");
                // The menu shown again is the clock menu, recognized by its external clock entry.
                Assert.Contains("ME_REF_CTR_EXTERNAL", program.WaitFor("Your choice (1 - 4)"));
                // Clock choice 2 shows up as ME_REF_CTR_INTERNAL_1MHZ in the start call.
                program.Type("2\r");
                program.WaitFor("pre-scaler between 1 and 65534");
                // A pre-scaler out of range is asked for again.
                program.Type("70000\r");
                program.WaitFor("pre-scaler between 1 and 65534");
                program.Type("100\r");
                program.WaitFor("duty cycle between 1% and 99%");
                program.Type("50\r");
                program.WaitFor("Your choice (1 - 2)");
                program.Type("1\r");
                // The start call is echoed with its arguments: device 1, counters 3, 4 and 5, the
                // 1 MHz clock, pre-scaler 100 and duty cycle 50 percent.
                Assert.Matches(@"meUtilityPWMStart\( 1 .*\s+3 .*\s+4 .*\s+5 .*\s+ME_REF_CTR_INTERNAL_1MHZ .*\s+100 .*\s+50 ", program.WaitFor("(iFlag)"));
                program.Type("x");
                program.WaitFor("PWM Started!");
                program.Type("x");
                program.WaitFor("PWM Stopped!");
                // This test stops at the completion message and leaves the program to Dispose
                // instead of checking Ended.
                program.Type("\r");
                program.WaitFor("Program completed successfully");
            }
        }

        [Fact]
        public void StreamReadFollowsTheTestSineUntilEscape()
        {
            using (var program = new Terminal("TestConsole_meIOStreamRead.exe"))
            {
                Assert.Contains("Device: 0, Subdevice: 2 is an AI-Streaming device", program.WaitFor("Press any key to start the acquisition"));
                program.Type("x");
                program.WaitFor("Acquisition started");
                // At ten samples a second, 2.5 seconds yield about 25 samples, enough for the ten
                // required below.
                System.Threading.Thread.Sleep(2500);
                program.Type("\x1b");
                string acquired = program.WaitFor("Acquisition ended");
                // Each line gives the raw code and its voltage with two decimals; InvariantCulture
                // reads the decimal point whatever the machine's culture.
                var samples = Regex.Matches(acquired, @"(\d+)  -  (-?\d+\.\d\d) V").Cast<Match>()
                    .Select(m => new { Raw = int.Parse(m.Groups[1].Value), Volt = double.Parse(m.Groups[2].Value, CultureInfo.InvariantCulture) }).ToList();
                Assert.True(samples.Count >= 10, acquired);
                foreach (var sample in samples)
                {
                    // The voltage must be the raw code mapped onto -10 to 10 V, compared to two
                    // decimals: raw 32768 gives -10 + 655360 / 65535 = 0.0002, printed as 0.00.
                    Assert.Equal(-10 + sample.Raw * 20.0 / 65535, sample.Volt, 2);
                    // The sine must stay within one volt of zero.
                    Assert.InRange(sample.Volt, -1.0, 1.0);
                }
                // Ten samples a second of a 1 Hz sine of 1 V on channel 0.
                Assert.True(samples.Max(s => s.Volt) - samples.Min(s => s.Volt) > 1.5, acquired);
            }
        }

        [Fact]
        public void ExternalInterruptsAreCountedUntilEscape()
        {
            using (var program = new Terminal("TestConsole_meIOExtIrqCallback.exe"))
            {
                Assert.Contains("Device: 0  Sub-device: 9 Supports Rising edge, Falling edge, Any edge", program.WaitFor("Press any key to continue"));
                program.Type("x");
                program.WaitFor("Your choice (1 - 3)");
                program.Type("1\r");
                program.WaitFor("Press any key to start monitoring");
                program.Type("x");
                program.WaitFor("Monitoring interrupts");
                // Two seconds of monitoring must produce at least two interrupts.
                System.Threading.Thread.Sleep(2000);
                program.Type("\x1b");
                string monitored = program.WaitFor("Stopped monitoring interrupts");
                var interrupts = Regex.Matches(monitored, @"Interrupt: IRQ Count: (\d+)  Value: (\d)").Cast<Match>().ToList();
                Assert.True(interrupts.Count >= 2, monitored);
                for (int i = 0; i < interrupts.Count; i++)
                {
                    // The IRQ counts must run 1, 2, 3 without gaps; the first match is interrupt 1
                    // because WaitFor returned only what came after monitoring started.
                    Assert.Equal(i + 1, int.Parse(interrupts[i].Groups[1].Value));
                    // Only rising edges: the line is high at each interrupt.
                    Assert.Equal("1", interrupts[i].Groups[2].Value);
                }
                // A second ESC, after monitoring has stopped, leads to the completion message.
                program.Type("\x1b");
                program.WaitFor("Program completed successfully");
            }
        }
    }
}
