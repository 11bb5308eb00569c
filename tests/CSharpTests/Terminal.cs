using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Threading;

namespace CSharpTests
{
    /// <summary>
    /// Runs a console program of the test folder in a pseudo-terminal, as a user would in a
    /// terminal: keys are typed into it and what it prints is read back.
    /// </summary>
    sealed class Terminal : IDisposable
    {
        private readonly Process process;
        private readonly StringBuilder output = new StringBuilder();
        private int seen;

        public Terminal(string program)
        {
            string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, program);
            var info = new ProcessStartInfo("script", "-qec \"exec mono '" + path + "'\" /dev/null")
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true
            };
            info.EnvironmentVariables["TERM"] = "xterm";
            process = Process.Start(info);
            new Thread(Read) { IsBackground = true }.Start();
        }

        private void Read()
        {
            var buffer = new char[4096];
            int count;
            while ((count = process.StandardOutput.Read(buffer, 0, buffer.Length)) > 0)
                lock (output) output.Append(buffer, 0, count);
        }

        /// <summary>
        /// Waits until the program prints the text and returns what it printed since the last wait,
        /// up to the end of the text.
        /// </summary>
        public string WaitFor(string text, int seconds = 30)
        {
            DateTime deadline = DateTime.Now.AddSeconds(seconds);
            while (true)
            {
                string all;
                lock (output) all = output.ToString();
                int at = all.IndexOf(text, seen, StringComparison.Ordinal);
                if (at >= 0)
                {
                    string printed = all.Substring(seen, at + text.Length - seen);
                    seen = at + text.Length;
                    return printed;
                }
                if (DateTime.Now > deadline)
                    throw new TimeoutException("The program did not print \"" + text + "\". It printed:\n" + all);
                Thread.Sleep(50);
            }
        }

        /// <summary>
        /// Types the keys; Enter is "\r" and ESC "\x1b".
        /// </summary>
        public void Type(string keys)
        {
            Thread.Sleep(300);
            process.StandardInput.Write(keys);
            process.StandardInput.Flush();
        }

        public bool Ended()
        {
            return process.WaitForExit(10000);
        }

        public void Dispose()
        {
            // Closing the terminal hangs up the program if it still runs.
            if (!process.HasExited) process.Kill();
        }
    }
}
