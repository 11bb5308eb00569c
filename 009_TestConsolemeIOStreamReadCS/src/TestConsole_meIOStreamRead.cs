using System;
using meIDS_CS;
using meIDSTools;

namespace TestConsole_meIOStreamRead_CS
{
    class TestConsole_meIOStreamRead
    {
        static void Main(string[] args)
        {
            int iError = 0;
            int iNumDevices = 0;
            int iDeviceIndex = -1;
            int iSubdeviceIndex = -1;
            double dCheck = 0.0;

            iNumDevices = TestConsoleGeneric.TestConsoleMEIDSProlog();
            if (iNumDevices <= 0)
            {
                return;
            }

            // Find the first device/sub-device complex that matches the AI-Streaming subsystem type
            // Start searching from the first device at index 0
            for (int d = 0; d < iNumDevices; d++)
            {
                // Read information on the device itself, vendor id, device id, serial number, bus type, bus number,
                // device and function number, and whether it is plugged in
                iError = meIDS.meQueryInfoDevice(d, out int iVendorId, out int iDeviceId,
                                                    out int iSerialNo, out int iBusType, out int iBusNo,
                                                    out int iDevNo, out int iFuncNo, out int iPlugged);

                // Only plugged-in devices are searched. Once the first one with a matching
                // sub-device is found, the loop stops, so any later matching devices are ignored.
                if (iPlugged == 1769473)
                {
                    // Check for the presence of the AI-Streaming sub-device
                    iError = meIDS.meQuerySubdeviceByType(d, 0, 1572866, 1638402, out iSubdeviceIndex);
                    // The sub-device index is trusted only when the query succeeds; a failed query
                    // moves on to the next device.
                    if (iError == 0)
                    {
                        iDeviceIndex = d;
                        break;
                    }
                }
            }

            // iDeviceIndex stays at -1 only when no matching device was found, because it is set
            // just before the loop breaks.
            if (iDeviceIndex == -1)
            {
                // No sub-device matching the AI-Streaming type was found whilst searching the system
                Console.Write("****   No AI-Streaming sub-device found in system    ****\n\n", iError);
                Console.Write("Press any key to terminate\n\n");
                Console.ReadKey(true);
                // Every exit after the prolog closes the driver before returning.
                meIDS.meClose(0);
                return;
            }

            Console.Write("Device: {0}, Subdevice: {1} is an AI-Streaming device\n\n", iDeviceIndex, iSubdeviceIndex);

            // Acquisition start delay - request zero time
            int iAcqStartLow = 0;
            int iAcqStartHigh = 0;
            double dTime = 0.0;
            // The tick count is split into low and high 32-bit halves, and both halves must be
            // copied into the trigger structure unchanged.
            iError = meIDS.meIOStreamTimeToTicks(iDeviceIndex, iSubdeviceIndex, 655361, ref dTime, out iAcqStartLow, out iAcqStartHigh, 0);
            if (iError != 0)
            {
                Console.Write("****    meIOStreamTimeToTicks - Error: {0}    ****\n\n", iError);
                Console.Write("Press any key to terminate\n\n");
                Console.ReadKey(true);
                meIDS.meClose(0);
                return;
            }

            // Scan rate - request ten scans per second
            double dFrequency = 10.0;
            dCheck = dFrequency;
            int iScanTicksLow = 0;
            int iScanTicksHigh = 0;
            // dCheck goes in as the requested frequency and comes back as the frequency the timer
            // can actually reach; dFrequency keeps the requested value so both can be printed side
            // by side.
            iError = meIDS.meIOStreamFrequencyToTicks(iDeviceIndex, iSubdeviceIndex, 655362, ref dCheck, out iScanTicksLow, out iScanTicksHigh, 0);
            if (iError != 0)
            {
                Console.Write("****    meIOStreamFrequencyToTicks - Error: {0}    ****\n\n", iError);
                Console.Write("Press any key to terminate\n\n");
                Console.ReadKey(true);
                meIDS.meClose(0);
                return;
            }
            Console.Write("meIOStreamFrequencyToTicks - Required Freq: {0:F2} Achieved Freq: {1:F2} Ticks low: {2} Ticks high: {3}\n\n", dFrequency, dCheck, iScanTicksLow, iScanTicksHigh);


            int iConvStartLow = 0;
            int iConvStartHigh = 0;
            // A requested conversion delay of zero asks the driver to convert as soon as possible;
            // the achieved time is written back into dTime.
            dTime = 0;    // Request zero time - convert as soon as possible
            iError = meIDS.meIOStreamTimeToTicks(iDeviceIndex, iSubdeviceIndex, 655363, ref dTime, out iConvStartLow, out iConvStartHigh, 0);
            if (iError != 0)
            {
                Console.Write("****    meIOStreamTimeToTicks - Error: {0}    ****\n\n", iError);
                Console.Write("Press any key to terminate\n\n");
                Console.ReadKey(true);
                meIDS.meClose(0);
                return;
            }
            // Configure the acquisition - single channel, referenced to ground
            meIDS.meIOStreamConfig_t[] aAcqConfig = new meIDS.meIOStreamConfig_t[1];

            // Select the channel
            aAcqConfig[0].iChannel = 0;

            // Select the stream config id
            aAcqConfig[0].iStreamConfig = 0;

            // Select the reference - ground
            aAcqConfig[0].iRef = 327681;

            // No special flags
            aAcqConfig[0].iFlags = 0;

            // Prepare information for start trigger and timing
            meIDS.meIOStreamTrigger_t AcqTrigInfo = new meIDS.meIOStreamTrigger_t();

            // Acquisition start trigger
            AcqTrigInfo.iAcqStartTrigType = 524289;
            AcqTrigInfo.iAcqStartTrigChan = 458753;
            AcqTrigInfo.iAcqStartTicksLow = iAcqStartLow;
            AcqTrigInfo.iAcqStartTicksHigh = iAcqStartHigh;

            // Scan start trigger - timer
            AcqTrigInfo.iScanStartTrigType = 524297;
            AcqTrigInfo.iScanStartTicksLow = iScanTicksLow;
            AcqTrigInfo.iScanStartTicksHigh = iScanTicksHigh;

            // Sample/Convert start trigger - timer
            AcqTrigInfo.iConvStartTrigType = 524297;
            AcqTrigInfo.iConvStartTicksLow = iConvStartLow;
            AcqTrigInfo.iConvStartTicksHigh = iConvStartHigh;

            // Configure the acquisition
            AcqTrigInfo.iFlags = 0;
            // The count of 1 must match the number of entries in aAcqConfig; the configuration is
            // passed by reference to its first element so the driver reads the array in place.
            iError = meIDS.meIOStreamConfig(iDeviceIndex, iSubdeviceIndex, ref aAcqConfig[0], 1, ref AcqTrigInfo, 2, 0);
            if (iError != 0)
            {
                Console.Write("****    meIOStreamConfig - Error: {0}    ****\n\n", iError);
                Console.Write("Press any key to terminate\n\n");
                Console.ReadKey(true);
                meIDS.meClose(0);
                return;
            }

            // Enquire information about the range setup - we need physical min/max and digital max for Read
            double dMin = 0.0;
            double dMax = 0.0;
            int iDigMax = 0;
            // dMin, dMax and iDigMax are reused unchanged for every sample converted in the read
            // loop, so they must be read after meIOStreamConfig and before streaming starts.
            iError = meIDS.meQueryRangeInfo(iDeviceIndex, iSubdeviceIndex, 0, out int iUnit, out dMin, out dMax, out iDigMax);
            Console.Write("d_phys_min: {0:F2} d_phys_max: {1:F2} i_digital_max: {2}\n\n", dMin, dMax, iDigMax);

            // Start the acquisition
            Console.Write("Press any key to start the acquisition\n\n");
            Console.Write("Press the ESC key at any time to end the acquisition\n\n");
            Console.ReadKey(true);
            meIDS.meIOStreamStart_t[] aStart = new meIDS.meIOStreamStart_t[1];
            aStart[0].iDevice = iDeviceIndex;
            aStart[0].iSubdevice = iSubdeviceIndex;
            aStart[0].iStartMode = 1179649;
            // This is the timeout for the start request; a failure or timeout is reported through
            // the return value.
            aStart[0].iTimeOut = 5;
            aStart[0].iFlags = 0;
            aStart[0].iErrno = 0;
            // The start request is passed by reference to the first array element together with a
            // count of 1, so the count must match the size of aStart.
            iError = meIDS.meIOStreamStart(ref aStart[0], 1, 0);
            if (iError != 0)
            {
                Console.Write("****    meIOStreamStart - Error: {0}    ****\n\n", iError);
                Console.Write("Press any key to terminate\n\n");
                Console.ReadKey(true);
                meIDS.meClose(0);
                return;
            }

            Console.Write("Acquisition started\n\n");

            // Acquisition is now in progress - read data until either the user presses ESC or an error occurs
            while (true)
            {
                // The key is checked without blocking, so Escape only takes effect between reads;
                // a read that is waiting for data delays the exit until it returns.
                if (Console.KeyAvailable)
                {
                    ConsoleKeyInfo keyInfo = Console.ReadKey(true);
                    if (keyInfo.Key == ConsoleKey.Escape)
                    {
                        break;
                    }
                }

                // A fresh buffer and request count are created on every pass because
                // meIOStreamRead overwrites iReadCount; reusing it without a reset would shrink
                // later requests to whatever the previous read returned.
                int[] iReadBuffer = new int[4096];
                int iReadCount = 10;

                // iReadCount goes in as the number of values requested and comes back as the
                // number actually delivered, so the conversion loop below must use the returned
                // value, not 10. The buffer holds 4096 ints, so a request larger than that would
                // overrun it.
                iError = meIDS.meIOStreamRead(iDeviceIndex, iSubdeviceIndex, 1048577,
                                                out iReadBuffer[0], ref iReadCount, 0);
                if (iError != 0)
                {
                    Console.Write("****    meIOStreamRead - Error: {0}    ****\n\n", iError);
                    Console.Write("Press any key to terminate\n\n");
                    Console.ReadKey(true);
                    // After a read error the loop still falls through to the stop request, so the
                    // stream is not left running.
                    break;
                }

                // Convert from digital to physical
                for (int i = 0; i < iReadCount; i++)
                {
                    // Each raw value is scaled with the range queried above. As an example, a
                    // range of -10 to 10 V with a digital maximum of 65535 maps 0 to about -10 V
                    // and 65535 to about 10 V.
                    iError = meIDS.meUtilityDigitalToPhysical(dMin, dMax, iDigMax, iReadBuffer[i], 
                                                                0, 0.0, out double dPhysical);
                    Console.Write("{0}  -  {1:F2} V\n", iReadBuffer[i], dPhysical);
                }
            }

            // Stop the acquisition
            meIDS.meIOStreamStop_t[] aStop = new meIDS.meIOStreamStop_t[1];
            aStop[0].iDevice = iDeviceIndex;
            aStop[0].iSubdevice = iSubdeviceIndex;
            aStop[0].iStopMode = 1245185;
            aStop[0].iFlags = 0;
            aStop[0].iErrno = 0;

            // The stream is stopped before the driver is closed.
            iError = meIDS.meIOStreamStop(ref aStop[0], 1, 0);
            if (iError != 0)
            {
                Console.Write("****    meIOStreamStop - Error: {0}    ****\n\n", iError);
                Console.Write("Press any key to terminate\n\n");
                Console.ReadKey(true);
                meIDS.meClose(0);
                return;
            }

            Console.Write("Acquisition ended\n\n");
            meIDS.meClose(0);
            Console.Write("Program completed successfully - Press any key to terminate\n\n");
            Console.ReadKey(true);
        }
    }
}
