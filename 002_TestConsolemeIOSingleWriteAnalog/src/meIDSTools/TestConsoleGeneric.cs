/*
 * Prints the library version, opens the driver, and lists each device with its name, description,
 * driver name and version, plus each sub-device's type, subtype and channel count.
 * TestConsoleMEIDSProlog returns -1 on any failure before or after the open, 0 when there are no
 * devices, and otherwise the device count. Only a positive count leaves the driver open for the
 * caller to close. Errors inside the device listing are reported and wait for a key, then skip to
 * the next device or sub-device; they do not end the listing.
 */
using System;
using meIDS_CS;

namespace meIDSTools
{
   /// <summary>
   /// Tools shared by the console example programs.
   /// </summary>
   public sealed class TestConsoleGeneric
   {
      private const int ME_ERRNO_SUCCESS = 0;
      private const int ME_OPEN_NO_FLAGS = 0;
      private const int ME_PLUGGED_IN = 0x1B0001;
      private const int ME_ERROR_DEFAULT_PROC_MODE = 0x20002;

      /// <summary>
      /// Handles the output of meDS version and available devices.
      /// </summary>
      public static int TestConsoleMEIDSProlog()
      {
         try
         {
            // Set up the console to hold as many lines as possible.
            Console.BufferWidth = 120;
            Console.BufferHeight = 2000;
         }
         catch (NotSupportedException)
         {
            // This console cannot resize its buffer (a Linux terminal); its own size is kept.
         }

         meIDS.meErrorSetDefaultProc(ME_ERROR_DEFAULT_PROC_MODE);

         int iVersion;
         // No driver is open yet, so this failure path returns -1 without calling meClose.
         int iStatus = meIDS.meQueryVersionLibrary(out iVersion);

         if (iStatus != ME_ERRNO_SUCCESS)
         {
            Console.Write("****    QueryVersionLibrary - Error: {0}    ****\n\n", iStatus);
            Console.Write("Press any key to terminate\n\n");
            Console.ReadKey(true);

            return -1;
         }

         // Each version is packed one part per byte, most significant first, so 0x02010304 prints
         // as 2.1.3.4.
         Console.Write("Library version: {0}.{1}.{2}.{3}\n", (iVersion >> 24) & 0xFF, (iVersion >> 16) & 0xFF, (iVersion >> 8) & 0xFF, iVersion & 0xFF);

         // Once the driver is open, every early return below closes it again; only a positive
         // count leaves it open for the caller to close.
         iStatus = meIDS.meOpen(ME_OPEN_NO_FLAGS);

         if (iStatus != ME_ERRNO_SUCCESS)
         {
            Console.Write("****    Open - Error: {0}    ****\n\n", iStatus);
            Console.Write("Press any key to terminate\n\n");
            Console.ReadKey(true);

            return -1;
         }

         iStatus = meIDS.meQueryVersionMainDriver(out iVersion);

         if (iStatus != ME_ERRNO_SUCCESS)
         {
            Console.Write("****    QueryVersionMainDriver - Error: {0}    ****\n\n", iStatus);
            Console.Write("Press any key to terminate\n\n");
            Console.ReadKey(true);

            meIDS.meClose(0);
            return -1;
         }

         Console.Write("Main meIDS version: {0}.{1}.{2}.{3}\n", (iVersion >> 24) & 0xFF,
                       (iVersion >> 16) & 0xFF,
                       (iVersion >> 8) & 0xFF,
                       iVersion & 0xFF);

         int iNumberDevices;
         iStatus = meIDS.meQueryNumberDevices(out iNumberDevices);

         if (iStatus != ME_ERRNO_SUCCESS)
         {
            Console.Write("****    QueryNumberDevices - Error: {0}    ****\n\n",
                          iStatus);
            Console.Write("Press any key to terminate\n\n");
            Console.ReadKey(true);

            meIDS.meClose(0);
            return -1;
         }

         // Returns 0 after closing the driver, and the caller then exits without calling meClose
         // again.
         if (iNumberDevices == 0)
         {
            Console.Write("****    No ME-IDS devices found in system    ****\n\n");
            Console.Write("Press any key to terminate\n\n");
            Console.ReadKey(true);

            meIDS.meClose(0);
            return 0;
         }

         Console.Write("Number of Devices: {0}\n\n", iNumberDevices);

         // One 1024-character StringBuilder is reused for the name, the description and the driver
         // name; its Capacity is passed as the length the call may fill.
         var sbDeviceNameBuffer = new System.Text.StringBuilder(1024);

         // Unplugged devices are listed too, marked with "! ". The returned count is the value
         // from meQueryNumberDevices, whatever this listing finds.
         for (int iDevice = 0; iDevice < iNumberDevices; iDevice++)
         {
            int iVendorID;
            int iProductID;
            int iSerialNumber;
            int iBusType;
            int iBusNumber;
            int iDeviceNumber;
            int iFunctionNumber;
            int iNumberSubdevices;
            int iPlugged;

            iStatus = meIDS.meQueryInfoDevice(iDevice, out iVendorID, out iProductID, out iSerialNumber,
                                              out iBusType, out iBusNumber, out iDeviceNumber,
                                              out iFunctionNumber, out iPlugged);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meQueryInfoDevice - Error: {0}    ****\n", iStatus);
               Console.Write("Press any key to continue\n\n");
               Console.ReadKey(true);
               // continue skips the rest of this device's listing and leaves the returned count
               // unchanged.
               continue;
            }

            string ssPlugged = iPlugged == ME_PLUGGED_IN ? "" : "! ";
            Console.Write("{0}Device: {1} - {2}\n----------\n\n", ssPlugged, iDevice, iPlugged == ME_PLUGGED_IN ? "Plugged in" : "NOT plugged in");

            iStatus = meIDS.meQueryNameDevice(iDevice, sbDeviceNameBuffer, sbDeviceNameBuffer.Capacity);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meQueryNameDevice - Error: {0}    ****\n", iStatus);
               Console.Write("Press any key to continue\n\n");
               Console.ReadKey(true);
               continue;
            }

            Console.Write("    Device name: {0}\n", sbDeviceNameBuffer);

            iStatus = meIDS.meQueryDescriptionDevice(iDevice, sbDeviceNameBuffer, sbDeviceNameBuffer.Capacity);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meQueryNameDevice - Error: {0}    ****\n", iStatus);
               Console.Write("Press any key to continue\n\n");
               Console.ReadKey(true);
               continue;
            }

            Console.Write("    Device description: {0}\n", sbDeviceNameBuffer);

            iStatus = meIDS.meQueryNameDeviceDriver(iDevice, sbDeviceNameBuffer, sbDeviceNameBuffer.Capacity);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meQueryNameDeviceDriver - Error: {0}    ****\n", iStatus);
               Console.Write("Press any key to continue\n\n");
               Console.ReadKey(true);
               continue;
            }

            Console.Write("    Device meIDS name: {0}\n", sbDeviceNameBuffer);

            iStatus = meIDS.meQueryVersionDeviceDriver(iDevice, out iVersion);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meQueryVersionDeviceDriver - Error: {0}    ****\n", iStatus);
               Console.Write("Press any key to continue\n\n");
               Console.ReadKey(true);
               continue;
            }

            Console.Write("    Device meIDS version: : {0}.{1}.{2}.{3}\n", (iVersion >> 24) & 0xFF,
                          (iVersion >> 16) & 0xFF,
                          (iVersion >> 8) & 0xFF,
                          iVersion & 0xFF);

            iStatus = meIDS.meQueryNumberSubdevices(iDevice, out iNumberSubdevices);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meQueryNumberSubdevices - Error: {0}    ****\n", iStatus);
               Console.Write("Press any key to continue\n\n");
               Console.ReadKey(true);
               continue;
            }

            Console.Write("    Number of Subdevices: {0}\n\n", iNumberSubdevices);

            // A failed query here skips only this sub-device, and the listing goes on with the
            // next index.
            for (int iSubdevice = 0; iSubdevice < iNumberSubdevices; iSubdevice++)
            {
               Console.Write("    Subdevice: {0}\n    ------------\n\n", iSubdevice);

               int iType;
               int iSubtype;

               iStatus = meIDS.meQuerySubdeviceType(iDevice, iSubdevice, out iType, out iSubtype);
               if (iStatus != ME_ERRNO_SUCCESS)
               {
                  Console.Write("****    meQuerySubdeviceType - Error: {0}    ****\n", iStatus);
                  Console.Write("Press any key to continue\n\n");
                  Console.ReadKey(true);
                  continue;
               }

               // Type and subtype print as hex codes, the same kind of value as the caller's
               // ME_TYPE_AO_SUBDEVICE and ME_SUBTYPE_STREAMING.
               Console.Write("        Subdevice type:     0x{0:X}\n", iType);
               Console.Write("        Subdevice subtype:  0x{0:X}\n", iSubtype);

               int iNumberChannels;
               iStatus = meIDS.meQueryNumberChannels(iDevice, iSubdevice, out iNumberChannels);
               if (iStatus != ME_ERRNO_SUCCESS)
               {
                  Console.Write("****    meQueryNumberChannels - Error: {0}    ****\n", iStatus);
                  Console.Write("Press any key to continue\n\n");
                  Console.ReadKey(true);
                  continue;
               }

               Console.Write("        Number of channels: {0}\n\n", iNumberChannels);

            }

            Console.Write("\n\n");
         }

         // The driver is still open here, and the caller must close it with meClose.
         return iNumberDevices;
      } // TestConsoleMEIDSProlog
   }
}
