/*
 * Prints a console report of the meIDS library and every device it reports. The steps run in a
 * fixed order: set the error handling, read the library version, open the library, read the main
 * driver version and the device count, then walk each device and each of its subdevices. A failure
 * before the device loop ends the method with -1. A failure inside the loop waits for a key press,
 * then skips the rest of that device or subdevice and carries on. One shared StringBuilder
 * receives every string the library returns.
 */
using System;
using System.Text;
using meIDSTools;
using meIDS_CS;

namespace meIDSTools
{
    /// <summary>
    /// Holds only a static entry point and keeps no state between calls.
    /// </summary>
    public sealed class TestConsoleGeneric
    {
        /// <summary>
        /// Returns the device count on success, 0 when the system reports no devices, and -1 when a
        /// library-level query or the open fails. Errors on single devices or subdevices never
        /// change the result. Each error path blocks on Console.ReadKey, so the method needs an
        /// interactive console.
        /// </summary>
        public static int TestConsoleMEIDSProlog()
        {
            try
            {
                // A 120-column, 2000-row buffer keeps long listings of many devices and subdevices
                // scrollable.
                Console.BufferWidth = 120;
                Console.BufferHeight = 2000;
            }
            catch (NotSupportedException)
            {
                // This console cannot resize its buffer (a Linux terminal); its own size is kept.
            }

            int errorcode;
            int i, j, plugged;
            int libversion, maindriverversion, driverversion;
            int ndevices, nsubdevices;
            int subdevicetype, subdevicesubtype, nchannels;
            // Every string query writes into this one 1024-character buffer and receives its
            // Capacity as the size limit. Each call overwrites the text from the call before it.
            StringBuilder strname = new StringBuilder(1024);

            /* -------------------------------------------------------------
             * Ignore all meIDS errors to terminate
             * -------------------------------------------------------------
             */
            errorcode = meIDS.meErrorSetDefaultProc(131074);

            /* -------------------------------------------------------------
             * Library version
             * -------------------------------------------------------------
             */
            errorcode = meIDS.meQueryVersionLibrary(out libversion);
            // A nonzero code means failure. The library is not open yet at this point, so this
            // path returns -1 without calling meClose.
            if (errorcode != 0)
            {
                Console.Write("****    QueryVersionLibrary - Error: {0}    ****\n\nPress any key to terminate\n\n", errorcode);
                Console.ReadKey(true);
                return -1;
            }
            // The version packs four bytes, most significant first. For example, 0x01020304 shifts
            // and masks to 1, 2, 3 and 4 and prints as 1.2.3.4.
            Console.Write("Library version: {0}.{1}.{2}.{3}\n", (libversion >> 24) & 0xff, (libversion >> 16) & 0xff, (libversion >> 8) & 0xff, libversion & 0xff);

            /* -------------------------------------------------------------
             * Open meIDS library
             * -------------------------------------------------------------
             */
            errorcode = meIDS.meOpen(0);
            // The library is opened only after its version is read; every early return after this
            // closes it again.
            if (errorcode != 0)
            {
                Console.Write("****    Open - Error: {0}    ****\n\nPress any key to terminate\n\n", errorcode);
                Console.ReadKey(true);
                return -1;
            }

            /* -------------------------------------------------------------
             * Main meIDS version
             * -------------------------------------------------------------
            */
            errorcode = meIDS.meQueryVersionMainDriver(out maindriverversion);
            // The library is open from here on, so each failure path before the device loop calls
            // meClose(0) before returning.
            if (errorcode != 0)
            {
                Console.Write("****    QueryVersionMainDriver - Error: {0}    ****\n\nPress any key to terminate\n\n", errorcode);
                Console.ReadKey(true);
                meIDS.meClose(0);
                return -1;
            }
            Console.Write("Main meIDS version: {0}.{1}.{2}.{3}\n", (maindriverversion >> 24) & 0xff, (maindriverversion >> 16) & 0xff, (maindriverversion >> 8) & 0xff, maindriverversion & 0xff);

            /* -------------------------------------------------------------
             * Number of devices in system
             */
            errorcode = meIDS.meQueryNumberDevices(out ndevices);
            if (errorcode != 0)
            {
                Console.Write("****    QueryNumberDevices - Error: {0}    ****\n\nPress any key to terminate\n\n", errorcode);
                Console.ReadKey(true);
                meIDS.meClose(0);
                return -1;
            }
            // An empty system is not treated as an error: the library is closed and the method
            // returns 0 rather than -1.
            if (ndevices == 0)
            {
                Console.Write("****    No ME-IDS devices found in system    ****\n\nPress any key to terminate\n\n");
                Console.ReadKey(true);
                meIDS.meClose(0);
                return 0;
            }
            Console.Write("Number of Devices: {0}\n\n", ndevices);

            /* -------------------------------------------------------------
             * Loop over all devices in system
             */
            for (i = 0; i < ndevices; ++i)
            {
                /* ---------------------------------------------------------
                 * Query detailed informations about device
                 * ---------------------------------------------------------
                 */
                int vendorid;
                int deviceid;
                int serialno;
                int bustype;
                int busno;
                int devno;
                int funcno;

                // Device indices run from 0 to ndevices - 1. The plugged output is not checked for
                // success; it is only compared against one fixed value in the header line below.
                errorcode = meIDS.meQueryInfoDevice(i, out vendorid, out deviceid, out serialno, out bustype, out busno, out devno, out funcno, out plugged);
                // A failure here skips the whole device, including its subdevices, after a key
                // press. The loop then moves on to the next index.
                if (errorcode != 0)
                {
                    Console.Write("****    meQueryInfoDevice - Error: {0}    ****\n", errorcode);
                    Console.Write("Press any key to continue\n\n");
                    Console.ReadKey(true);
                    continue;
                }

                // Only a plugged value equal to 1769473 counts as plugged in. Any other value
                // prefixes the header with "! " and prints "NOT plugged in".
                Console.Write("{0}Device: {1} - {2}\n----------\n\n", (plugged == 1769473 ? "" : "! "), i, (plugged == 1769473 ? "Plugged in" : "NOT plugged in"));

                /* ---------------------------------------------------------
                 * Print device informations
                 * ---------------------------------------------------------
                 */


                errorcode = meIDS.meQueryNameDevice(i, strname, strname.Capacity);
                if (errorcode != 0)
                {
                    Console.Write("****    meQueryNameDevice - Error: {0}    ****\n", errorcode);
                    Console.Write("Press any key to continue\n\n");
                    Console.ReadKey(true);
                    continue;
                }
                Console.Write("    Device name: {0}\n", strname);

                // The call reuses strname, so the device name printed just above is overwritten by
                // the description.
                errorcode = meIDS.meQueryDescriptionDevice(i, strname, strname.Capacity);
                if (errorcode != 0)
                {
                    Console.Write("****    meQueryNameDevice - Error: {0}    ****\n", errorcode);
                    Console.Write("Press any key to continue\n\n");
                    Console.ReadKey(true);
                    continue;
                }
                Console.Write("    Device description: {0}\n", strname);

                errorcode = meIDS.meQueryNameDeviceDriver(i, strname, strname.Capacity);
                if (errorcode != 0)
                {
                    Console.Write("****    meQueryNameDeviceDriver - Error: {0}    ****\n", errorcode);
                    Console.Write("Press any key to continue\n\n");
                    Console.ReadKey(true);
                    continue;
                }
                Console.Write("    Device meIDS name: {0}\n", strname);

                // Any failure from here down to the subdevice count also skips every subdevice of
                // this device.
                errorcode = meIDS.meQueryVersionDeviceDriver(i, out driverversion);
                if (errorcode != 0)
                {
                    Console.Write("****    meQueryVersionDeviceDriver - Error: {0}    ****\n", errorcode);
                    Console.Write("Press any key to continue\n\n");
                    Console.ReadKey(true);
                    continue;
                }
                // Decoded byte by byte in the same way as the library and main driver versions.
                Console.Write("    Device meIDS version: : {0}.{1}.{2}.{3}\n", (driverversion >> 24) & 0xff, (driverversion >> 16) & 0xff, (driverversion >> 8) & 0xff, driverversion & 0xff);

                // The count becomes the upper bound of the subdevice loop. A count of 0 prints
                // only the header line and no subdevice blocks.
                errorcode = meIDS.meQueryNumberSubdevices(i, out nsubdevices);
                if (errorcode != 0)
                {
                    Console.Write("****    meQueryNumberSubdevices - Error: {0}    ****\n", errorcode);
                    Console.Write("Press any key to continue\n\n");
                    Console.ReadKey(true);
                    continue;
                }
                Console.Write("    Number of Subdevices: {0}\n\n", nsubdevices);

                // Subdevices are addressed by the pair (device index i, subdevice index j), with j
                // running from 0 to nsubdevices - 1.
                for (j = 0; j < nsubdevices; ++j)
                {
                    /* -----------------------------------------------------
                     * Get subdevice type and channel count
                     * -----------------------------------------------------
                     */
                    Console.Write("    Subdevice: {0}\n    ------------\n\n", j);

                    errorcode = meIDS.meQuerySubdeviceType(i, j, out subdevicetype, out subdevicesubtype);
                    // Here continue leaves only the inner loop's current pass: this subdevice's
                    // channel count is skipped and the next subdevice of the same device is
                    // queried.
                    if (errorcode != 0)
                    {
                        Console.Write("****    meQuerySubdeviceType - Error: {0}    ****\n", errorcode);
                        Console.Write("Press any key to continue\n\n");
                        Console.ReadKey(true);
                        continue;
                    }
                    // Type and subtype are printed as raw hexadecimal codes, without being mapped
                    // to names.
                    Console.Write("        Subdevice type:     0x{0:X}\n", subdevicetype);
                    Console.Write("        Subdevice subtype:  0x{0:X}\n", subdevicesubtype);

                    errorcode = meIDS.meQueryNumberChannels(i, j, out nchannels);
                    if (errorcode != 0)
                    {
                        Console.Write("****    meQueryNumberChannels - Error: {0}    ****\n", errorcode);
                        Console.Write("Press any key to continue\n\n");
                        Console.ReadKey(true);
                        continue;
                    }
                    Console.Write("        Number of channels: {0}\n\n", nchannels);


                }

                // The blank lines separate one device's block from the next, whether or not its
                // subdevice loop ran.
                Console.Write("\n\n");
            }

            // The count includes every device the library reported, even devices whose queries
            // failed or that are not plugged in.
            return ndevices;
        }
    }

}
