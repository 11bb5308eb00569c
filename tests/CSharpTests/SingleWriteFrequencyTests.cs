/*
 * Runs the frequency output form inside the test process, writes a total time and first phase to
 * channel 1, reads them back and checks that the logged tick counts of the write equal those of
 * the read; then a total time that is not a number must log an error and no write.
 */
using System;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Single_Write_Frequency;
using Xunit;

namespace CSharpTests
{
    public class SingleWriteFrequencyTests
    {
        /// <summary>
        /// Controls.Find with true also searches nested containers; indexing [0] throws when no
        /// control has the name.
        /// </summary>
        private static T Find<T>(Form form, string name) where T : Control
        {
            return (T)form.Controls.Find(name, true)[0];
        }

        private static string Ticks(string log, string pattern)
        {
            // Passing the log as the message shows all of it when the pattern is missing; group 1
            // is the tick count, kept as text for comparison.
            Match match = Regex.Match(log, pattern);
            Assert.True(match.Success, log);
            return match.Groups[1].Value;
        }

        [Fact]
        public void TicksWrittenAreReadBackAndATimeThatIsNoNumberWritesNothing()
        {
            using (var form = new FormMain())
            {
                form.Show();
                // Lets the window messages queued by Show run before the info box is read.
                Application.DoEvents();
                TextBox info = Find<TextBox>(form, "textBoxInfo");
                Assert.Contains("Number of Frequency-Out subdevices found: 1", info.Text);

                Find<ComboBox>(form, "coBoxChannel").SelectedIndex = 1;
                Find<TextBox>(form, "txtBoxTotalTime").Text = "0.5";
                Find<TextBox>(form, "txtBoxFirstPhase").Text = "0.1";
                Find<Button>(form, "btnWriteData").PerformClick();
                Find<Button>(form, "btnReadData").PerformClick();

                string log = info.Text;
                Assert.Equal(Ticks(log, @"Write to .*Channel: 1, .*Ticks total: (\d+)"), Ticks(log, @"Read from .*Channel: 1, .*Ticks total: (\d+)"));
                Assert.Equal(Ticks(log, @"Write to .*Channel: 1, .*Ticks 1st phase: (\d+)"), Ticks(log, @"Read from .*Channel: 1, .*Ticks first phase: (\d+)"));

                Find<Button>(form, "btnClearHwInfo").PerformClick();
                Find<TextBox>(form, "txtBoxTotalTime").Text = "abc";
                Find<Button>(form, "btnWriteData").PerformClick();
                Assert.Contains("Error: ", info.Text);
                Assert.DoesNotContain("Write to", info.Text);
                form.Close();
            }
        }
    }
}
