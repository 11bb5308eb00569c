/*
 * After a shared prolog reports the device count, waits for a key, resets each device by index,
 * closes the library, then waits for a final key.
 */
using meIDS_CS;
using meIDSTools;

namespace TestConsole_meIOResetDevice_CS
{
    class TestConsole_meIOResetDevice
    {
        static void Main(string[] args)
        {
            int nNumOfDevices = TestConsoleGeneric.TestConsoleMEIDSProlog();

            // A zero or negative count ends the program here, before any reset or meClose call.
            if (nNumOfDevices <= 0)
            {
                return;
            }

            System.Console.Write("Press any key to reset all devices\n(and therefore, automatically, all sub-devices).\n\n");

            // Wait for key-stroke
            System.Console.ReadKey(true);

            // Reset all devices
            for (int nDevIndex = 0; nDevIndex < nNumOfDevices; ++nDevIndex)
            {
                // Indices run from 0 to nNumOfDevices - 1; with three devices, indices 0, 1 and 2
                // are reset.
                meIDS.meIOResetDevice(nDevIndex, 0);
            }

            // Close library
            meIDS.meClose(0);

            System.Console.Write("All ME-iDS devices reset\n\n");
            // Waiting
            System.Console.Write("Press any key to terminate\n\n");

            // Wait for key-stroke
            System.Console.ReadKey(true);
       }
    }
}
