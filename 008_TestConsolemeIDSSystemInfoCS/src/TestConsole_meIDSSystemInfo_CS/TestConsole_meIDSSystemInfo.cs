using System;

using meIDS_CS;
using meIDS_TypeDef;

using meIDSTools;

namespace TestConsole_meIDSSystemInfo_CS
{
    class TestConsole_meIDSSystemInfo
    {
        static void Main(string[] args)
        {
            int check;

            check = TestConsoleGeneric.TestConsoleMEIDSProlog();
            // A non-positive prolog result means start-up failed; the prolog has closed the driver
            // and waited for a key.
            if (check <= 0) return;


            // Close
            meIDS.meClose(0);
            System.Console.Write("Press any key to terminate\n\n");
            // Waits for a key so the console output stays visible; true keeps the key from being
            // echoed.
            System.Console.ReadKey(true);
        }
    }
}
