/*
 * Shared start-up for the console tests. It widens the console buffer where it can, selects
 * console error handling, prints the library version, opens the driver, prints the main driver
 * version and then lists every device with its names, driver version and sub-devices.
 * TestConsoleMEIDSProlog returns -1 when the library version, meOpen, the main driver version or
 * the device count fails, and 0 when no devices exist. Otherwise it returns the device count with
 * the driver still open. Failures while describing one device or sub-device are reported, wait for
 * a key and move on to the next one without changing the result.
 */
using System;

namespace meIDSTools
{
    public sealed class TestConsoleGeneric
    {
        private const Int32 ERROR_NONE = 0;
        private const Int32 NO_FLAGS = 0;
        private const Int32 PLUGGED_IN = 0x1B0001;
        /// <summary>
        /// Selector passed to meErrorSetDefaultProc to choose the driver's default error handling
        /// before any other driver call.
        /// </summary>
        private const Int32 ERROR_PROC_CONSOLE = 0x20002;

        /// <summary>
        /// Performs the following:
        /// -Sets output buffer size
        /// -Queries and displays the ME-IDS library version
        /// -Calls meOpen
        /// -Queries and displays the main ME-IDS driver version
        ///  - Calls meQueryNumberDevices
        ///  - Calls meQueryInfoDevice
        ///  - Calls meQueryNameDevice
        ///  - Calls meQueryDescriptionDevice
        ///  - Calls meQueryNameDeviceDriver
        ///  - Calls meQueryVersionDeviceDriver
        ///  - Calls meQueryNumberSubdevices
        ///  - Calls meQuerySubdeviceType
        ///  - Calls meQueryNumberChannels
        /// </summary>
        /// <returns> # of devices found in the system </returns>
        public static Int32 TestConsoleMEIDSProlog()
        {
            // Runs before any output; only NotSupportedException is caught, so any other exception
            // from these setters still leaves the method.
            try
            {
                System.Console.BufferWidth = 120;
                System.Console.BufferHeight = 2000;
            }
            catch (System.NotSupportedException)
            {
                // This console cannot resize its buffer (a Linux terminal); its own size is kept.
            }

            // Reset meIDSError processing
            meIDS_CS.meIDS.meErrorSetDefaultProc(ERROR_PROC_CONSOLE);


            // Query the ME-IDS library version
            Int32 iLibraryVersion;
            // The library version is queried before meOpen, so its failure returns -1 with nothing
            // to close.
            Int32 iRetVal = meIDS_CS.meIDS.meQueryVersionLibrary(
            out
            iLibraryVersion);

            if (iRetVal != ERROR_NONE)
            {
                System.Console.Write("****    QueryVersionLibrary - Error: {0}    ****\n\n", iRetVal);
                System.Console.Write("Press any key to terminate\n\n");
                System.Console.ReadKey(true);

                return -1;
            }

            System.Console.Write("Library version: {0}.{1}.{2}.{3}\n", (iLibraryVersion >> 24) & 0xff, (iLibraryVersion >> 16) & 0xff, (iLibraryVersion >> 8) & 0xff, (iLibraryVersion) & 0xff);


            // After a successful meOpen every early return below closes the driver again; only a
            // positive count leaves it open for the caller to close.
            iRetVal = meIDS_CS.meIDS.meOpen(NO_FLAGS);

            if (iRetVal != ERROR_NONE)
            {
                System.Console.Write("****    Open - Error: {0}    ****\n\n", iRetVal);
                System.Console.Write("Press any key to terminate\n\n");
                System.Console.ReadKey(true);

                return -1;
            }

            // Query the main ME-IDS driver version
            Int32 iDriverVersion;

            iRetVal = meIDS_CS.meIDS.meQueryVersionMainDriver(out
            iDriverVersion);

            if (iRetVal != ERROR_NONE)
            {
                System.Console.Write("****    QueryVersionMainDriver - Error: {0}    ****\n\n", iRetVal);
                System.Console.Write("Press any key to terminate\n\n");
                System.Console.ReadKey(true);

                meIDS_CS.meIDS.meClose(NO_FLAGS);
                return -1;
            }

            System.Console.Write("Main meIDS version: {0}.{1}.{2}.{3}\n", (iDriverVersion >> 24) & 0xff, (iDriverVersion >> 16) & 0xff, (iDriverVersion >> 8) & 0xff, (iDriverVersion) & 0xff);


            ////////////////
            ///
            /// Query basic info about all installed ME-IDS devices
            ///
            Int32 iNumberDevices;
            iRetVal = meIDS_CS.meIDS.meQueryNumberDevices(out iNumberDevices);

            if (iRetVal != ERROR_NONE)
            {
                System.Console.Write("****    QueryNumberDevices - Error: {0}    ****\n\n", iRetVal);
                System.Console.Write("Press any key to terminate\n\n");
                System.Console.ReadKey(true);

                meIDS_CS.meIDS.meClose(NO_FLAGS);
                return -1;
            }

            // Main treats this 0 like -1 and returns without closing, which is why the driver is
            // closed here first.
            if (iNumberDevices == 0)
            {
                System.Console.Write("****    No ME-IDS devices found in system    ****\n\n");
                System.Console.Write("Press any key to terminate\n\n");
                System.Console.ReadKey(true);

                meIDS_CS.meIDS.meClose(NO_FLAGS);
                return 0;
            }

            System.Console.Write("Number of Devices: {0}\n\n", iNumberDevices);

            // One builder with room for 1024 characters is reused for the name, description and
            // driver-name queries; each call gets its capacity as the size limit, and the text is
            // printed before the next call overwrites it.
            System.Text.StringBuilder myStrBld = new System.Text.StringBuilder(1024);

            for (Int32 iIndex = 0; iIndex < iNumberDevices; iIndex++)
            {
                Int32 iVendorId;
                Int32 iDeviceId;
                Int32 iSerNo;
                Int32 iBusType;
                Int32 iBusNo;
                Int32 iDevNo;
                Int32 iFuncNo;
                Int32 iPlugInState;

                iRetVal = meIDS_CS.meIDS.meQueryInfoDevice(iIndex, out iVendorId, out iDeviceId, out iSerNo, out iBusType, out iBusNo, out iDevNo, out iFuncNo, out iPlugInState);

                // A failed query for a device prints the error, waits for a key and continues with
                // the next device, so that device's remaining details are not shown.
                if (iRetVal != ERROR_NONE)
                {
                    System.Console.Write("****    meQueryInfoDevice - Error: {0}    ****\n", iRetVal);
                    System.Console.Write("Press any key to continue\n\n");
                    System.Console.ReadKey(true);

                    continue;
                }

                // Devices are listed whether they are plugged in or not; an unplugged one gets a
                // leading "! " marker and the text NOT plugged in.
                System.Console.Write("{0}Device: {1} - {2}\n----------\n\n", iPlugInState == PLUGGED_IN ? "" : "! ", iIndex, iPlugInState == PLUGGED_IN ? "Plugged in" : "NOT plugged in");

                iRetVal = meIDS_CS.meIDS.meQueryNameDevice(iIndex, myStrBld, myStrBld.Capacity);

                if (iRetVal != ERROR_NONE)
                {
                    System.Console.Write("****    meQueryNameDevice - Error: {0}    ****\n", iRetVal);
                    System.Console.Write("Press any key to continue\n\n");
                    System.Console.ReadKey(true);

                    continue;
                }

                System.Console.Write("    Device name: {0}\n", myStrBld);

                iRetVal = meIDS_CS.meIDS.meQueryDescriptionDevice(iIndex, myStrBld, myStrBld.Capacity);

                if (iRetVal != ERROR_NONE)
                {
                    System.Console.Write("****    meQueryNameDevice - Error: {0}    ****\n", iRetVal);
                    System.Console.Write("Press any key to continue\n\n");
                    System.Console.ReadKey(true);

                    continue;
                }

                System.Console.Write("    Device description: {0}\n", myStrBld);

                iRetVal = meIDS_CS.meIDS.meQueryNameDeviceDriver(iIndex, myStrBld, myStrBld.Capacity);

                if (iRetVal != ERROR_NONE)
                {
                    System.Console.Write("****    meQueryNameDeviceDriver - Error: {0}    ****\n", iRetVal);
                    System.Console.Write("Press any key to continue\n\n");
                    System.Console.ReadKey(true);

                    continue;
                }

                System.Console.Write("    Device meIDS name: {0}\n", myStrBld);

                iRetVal = meIDS_CS.meIDS.meQueryVersionDeviceDriver(iIndex, out iDriverVersion);

                if (iRetVal != ERROR_NONE)
                {
                    System.Console.Write("****    meQueryVersionDeviceDriver - Error: {0}    ****\n", iRetVal);
                    System.Console.Write("Press any key to continue\n\n");
                    System.Console.ReadKey(true);

                    continue;
                }

                System.Console.Write("    Device meIDS version: : {0}.{1}.{2}.{3}\n", (iDriverVersion >> 24) & 0xff, (iDriverVersion >> 16) & 0xff, (iDriverVersion >> 8) & 0xff, (iDriverVersion) & 0xff);


                Int32 iNumberSubdevices;

                iRetVal = meIDS_CS.meIDS.meQueryNumberSubdevices(iIndex, out iNumberSubdevices);

                if (iRetVal != ERROR_NONE)
                {
                    System.Console.Write("****    meQueryNumberSubdevices - Error: {0}    ****\n", iRetVal);
                    System.Console.Write("Press any key to continue\n\n");
                    System.Console.ReadKey(true);

                    continue;
                }

                System.Console.Write("    Number of Subdevices: {0}\n\n", iNumberSubdevices);


                // Inside a device, a failed type or channel query skips only to the next
                // sub-device.
                for (Int32 iSubdeviceIndex = 0; iSubdeviceIndex < iNumberSubdevices; iSubdeviceIndex++)
                {
                    Int32 iSubdeviceType, iSubdeviceSubtype;

                    System.Console.Write("    Subdevice: {0}\n    ------------\n\n", iSubdeviceIndex);

                    iRetVal = meIDS_CS.meIDS.meQuerySubdeviceType(iIndex, iSubdeviceIndex, out iSubdeviceType, out iSubdeviceSubtype);

                    if (iRetVal != ERROR_NONE)
                    {
                        System.Console.Write("****    meQuerySubdeviceType - Error: {0}    ****\n", iRetVal);
                        System.Console.Write("Press any key to continue\n\n");
                        System.Console.ReadKey(true);

                        continue;
                    }

                    // Type and subtype are printed in hex, the same form as the type constants
                    // that callers pass to meQuerySubdeviceByType.
                    System.Console.Write("        Subdevice type:     0x{0:X}\n", iSubdeviceType);
                    System.Console.Write("        Subdevice subtype:  0x{0:X}\n", iSubdeviceSubtype);


                    Int32 iCurrentNumberOfChannels;

                    iRetVal = meIDS_CS.meIDS.meQueryNumberChannels(iIndex, iSubdeviceIndex, out iCurrentNumberOfChannels);

                    if (iRetVal != ERROR_NONE)
                    {
                        System.Console.Write("****    meQueryNumberChannels - Error: {0}    ****\n", iRetVal);
                        System.Console.Write("Press any key to continue\n\n");
                        System.Console.ReadKey(true);

                        continue;
                    }

                    System.Console.Write("        Number of channels: {0}\n\n", iCurrentNumberOfChannels);


                }

                System.Console.Write("\n\n");
            }

            // The count also includes devices whose details failed or that are not plugged in, so
            // callers still check the plug-in state themselves, as Main does.
            return iNumberDevices;
        }

    }
}
