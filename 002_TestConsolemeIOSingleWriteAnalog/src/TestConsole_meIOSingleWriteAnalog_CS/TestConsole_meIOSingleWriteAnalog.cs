/*
 * Finds the analog-output streaming sub-devices on plugged-in devices, lets the user pick one, and
 * plays a 20000-point ramp through it at a requested 2 kHz conversion rate, adding a new ramp each
 * time SPACE is pressed. Main first calls TestConsoleGeneric.TestConsoleMEIDSProlog, which opens
 * the driver and returns the device count. It then scans the devices twice: once to count matches
 * and size an array of SAOStreamingSubddevice, and once to fill that array. Each output session
 * keeps a fixed order: convert the frequency to ticks, configure the stream, read the range, write
 * the first buffer, start, append buffers, stop. After the prolog succeeds, each path out of Main
 * calls meClose.
 */
using System;
using meIDS_CS;
using meIDSTools;

namespace TestConsole_meIOSingleWriteAnalog_CS
{
   /// <summary>
   /// This console example shows how to use the meIOStreamWrite function
   /// to write FIFO samples to the output
   /// </summary>
   internal class TestConsole_meIOSingleWriteAnalog
   {
      /// <summary>
      /// Local copies of the codes passed to meIDS or compared with its results; ME_NOT_USED and
      /// the NO_FLAGS values fill parameters that take no option here.
      /// </summary>
      private const int ME_ERRNO_SUCCESS = 0;
      private const int ME_NOT_USED = 0;
      private const int ME_CLOSE_NO_FLAGS = 0;
      private const int ME_PLUGGED_IN = 0x1B0001;
      private const int ME_TYPE_AO_SUBDEVICE = 0x180001;
      private const int ME_SUBTYPE_STREAMING = 0x190002;
      private const int ME_TIMER_CONVERSION_START = 0xA0003;
      private const int ME_REF_AO_GROUND = 0x60001;
      private const int ME_TRIGGER_ACQ_START_SOFTWARE = 0x80001;
      private const int ME_TRIGGER_NULL_CHANNEL = 0x70001;
      private const int ME_TRIGGER_SCAN_START_CONTINUOUS = 0x8000B;
      private const int ME_TRIGGER_CONVERSION_START_TIMER = 0x80009;
      private const int ME_IO_STREAM_WRITE_FIRST_FLAGS = 0x110003;
      private const int ME_IO_STREAM_WRITE_NEXT_FLAGS = 0x110001;
      private const int ME_IO_STREAM_START_MODE_BLOCKING = 0x120001;
      private const int ME_IO_STREAM_STOP_MODE_IMMEDIATE = 0x130001;

      /// <summary>
      /// Console example for using the meIOStreamWrite function to write FIFO samples to the output
      /// </summary>
      /// <param name="args">Command-line parameters</param>
      private static void Main(string[] args)
      {
         // A negative result means the prolog already reported an error. Zero means no devices.
         // The prolog leaves the driver open on neither, so this early return needs no meClose.
         int iNumberDevices = TestConsoleGeneric.TestConsoleMEIDSProlog();
         if (iNumberDevices <= 0)
            return;

         // Scan the system for sub-devices that are capable of streaming AO
         int iNumberSubdevicesFound = 0;
         int iStatus = 0;
         // Counting pass: only the number of matches is kept, and it sizes the array that the
         // second pass fills.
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

            iStatus = meIDS.meQueryInfoDevice(iDevice, out iVendorID, out iProductID, out iSerialNumber, out iBusType,
                                              out iBusNumber, out iDeviceNumber,
                                              out iFunctionNumber, out iPlugged);

            // Unplugged devices are skipped. iPlugged is read without checking iStatus,
            // so a failed query leaves whatever value the out parameter received.
            if (iPlugged == ME_PLUGGED_IN)
            {
               int iSubdevice = 0;
               // Scan the device
               iStatus = meIDS.meQueryNumberSubdevices(iDevice, out iNumberSubdevices);

               // iSubdevice is both the index each query starts from and the variable the found
               // index is written back to; the increment after a match makes the next query start
               // one past it.
               do
               {
                  // See if this is a AO streaming device
                  iStatus = meIDS.meQuerySubdeviceByType(iDevice, iSubdevice,
                                                         ME_TYPE_AO_SUBDEVICE,
                                                         ME_SUBTYPE_STREAMING, out iSubdevice);
                  // Any non-success status ends the scan of this device, whether it reports no
                  // further match or an error; the loop also ends once iSubdevice reaches the
                  // device's sub-device count.
                  if (iStatus != ME_ERRNO_SUCCESS)
                     break;

                  // For example, if the query that starts at 0 writes back 1, the count becomes 1
                  // and the next query starts at 2.
                  iNumberSubdevicesFound++;
                  iSubdevice++;
               }
               while (iSubdevice < iNumberSubdevices);
            }
         }

         // See if at least one sub-device was found
         if (iNumberSubdevicesFound == 0)
         {
            Console.Write("****    No AO-Streaming sub-devices found in system    ****\n\n", iStatus);
            Console.Write("Press any key to terminate\n\n");
            Console.ReadKey(true);
            meIDS.meClose(ME_CLOSE_NO_FLAGS);
            return;
         }

         // The array is sized from the first pass, so the second pass must visit the same
         // sub-devices in the same order, because each match goes into the next slot of this
         // array.
         SAOStreamingSubddevice[] aoSubdeviceStreaming = new SAOStreamingSubddevice[iNumberSubdevicesFound];
         // Scan the system again to find the AO streaming sub-devices
         iNumberSubdevicesFound = 0;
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

            iStatus = meIDS.meQueryInfoDevice(iDevice, out iVendorID, out iProductID, out iSerialNumber, out iBusType,
                                              out iBusNumber, out iDeviceNumber,
                                              out iFunctionNumber, out iPlugged);

            if (iPlugged == ME_PLUGGED_IN)
            {
               int iSubdevice = 0;
               // Scan the device
               iStatus = meIDS.meQueryNumberSubdevices(iDevice, out iNumberSubdevices);

               do
               {
                  // See if this is a AO streaming device
                  iStatus = meIDS.meQuerySubdeviceByType(iDevice, iSubdevice,
                                                         ME_TYPE_AO_SUBDEVICE,
                                                         ME_SUBTYPE_STREAMING, out iSubdevice);
                  if (iStatus != ME_ERRNO_SUCCESS)
                     break;

                  // Each entry pairs the device index with the sub-device index the query wrote
                  // back, so the list is ordered by device, then by sub-device.
                  aoSubdeviceStreaming[iNumberSubdevicesFound] = new SAOStreamingSubddevice();
                  aoSubdeviceStreaming[iNumberSubdevicesFound].m_iDeviceIndex = iDevice;
                  aoSubdeviceStreaming[iNumberSubdevicesFound].m_iSubdeviceIndex = iSubdevice;
                  iNumberSubdevicesFound++;
                  iSubdevice++;
               }
               while (iSubdevice < iNumberSubdevices);
            }
         }

// ReSharper disable once FormatStringProblem
         Console.Write("{0} AO streaming sub-devices found in System\n\n",  iNumberSubdevicesFound);

         // Matches are numbered from 1, the same numbering the selection prompt uses.
         for (int iSubdevices = 0; iSubdevices < iNumberSubdevicesFound; iSubdevices++)
         {
// ReSharper disable once FormatStringProblem
            Console.Write("{0}.   Device: {1}  Sub-device: {2}\n",  iSubdevices + 1, aoSubdeviceStreaming[iSubdevices].m_iDeviceIndex, aoSubdeviceStreaming[iSubdevices].m_iSubdeviceIndex);
         }

         Console.Write("\n\nPress any key to continue\n");
         Console.ReadKey(true);

         Console.Write("\n\n");

         // Each pass lets the user pick a sub-device and run one output session. The loop
         // leaves through an empty answer at the prompt, a failed first write, or the end of the
         // session when there is only one sub-device.
         do
         {
            // Reset on each pass; it is set by an empty answer at the prompt, by ESC, or by a
            // failed append.
            bool bTerminate = false;

            // Select the Subdevice
            int iSelected = 0;
            // With a single sub-device there is no prompt; the loop ends after its session.
            if (iNumberSubdevicesFound > 1)
            {
               do
               {
                  Console.Write("Choose Subdevice:\n\n");
                  for (int iDevices = 0; iDevices < iNumberSubdevicesFound; iDevices++)
                  {
// ReSharper disable once FormatStringProblem
                     Console.Write("{0}.   Device: {1}  Sub-device: {2}\n", iDevices + 1, aoSubdeviceStreaming[iDevices].m_iDeviceIndex, aoSubdeviceStreaming[iDevices].m_iSubdeviceIndex);
                  }
                  Console.Write("\nYour choice (1 - {0}) (RETURN to terminate): ",  iNumberSubdevicesFound);
                  string ssResponse = Console.ReadLine();
                  Console.Write("\n\n");

                  // An empty line, or the end of input, ends the program. Text that is not a
                  // number becomes 0, which is out of range, so the prompt repeats.
                  if (string.IsNullOrEmpty(ssResponse))
                  {
                     bTerminate = true;
                     break;
                  }

                  int.TryParse(ssResponse, out iSelected);
               }
               while (iSelected < 1 || iSelected > iNumberSubdevicesFound);

               if (bTerminate)
                  break;

               // Turns the 1-based choice into an array index, so answer 2 selects
               // aoSubdeviceStreaming[1].
               iSelected--;
            }
            else
               iSelected = 0;

            // For the acquisition timer, 2kHz is used
            double frequency = 2000;
            // tickFrequency goes by ref and holds the rate the timer can reach after the call,
            // which is printed next to the requested 2000.
            double tickFrequency = frequency;
            int ticksLow;
            int ticksHigh;

            // The tick count comes back as ticksLow and ticksHigh, and both are copied into the
            // conversion-start trigger below.
            iStatus = meIDS.meIOStreamFrequencyToTicks(aoSubdeviceStreaming[iSelected].m_iDeviceIndex,
                                                       aoSubdeviceStreaming[iSelected].m_iSubdeviceIndex,
                                                       ME_TIMER_CONVERSION_START, ref tickFrequency,
                                                       out ticksLow, out ticksHigh, ME_NOT_USED);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meIOStreamFrequencyToTicks - Error: {0}    ****\n\n", iStatus);
               Console.Write("Press any key to terminate\n\n");
               Console.ReadKey(true);
               meIDS.meClose(ME_CLOSE_NO_FLAGS);
               return;
            }

            Console.Write("meIOStreamFrequencyToTicks - Required Freq: {0:F2} Achieved Freq: {1:F2} Ticks low: {2} Ticks high: {3}\n\n", frequency, tickFrequency, ticksLow, ticksHigh);

            // A single entry, output channel 0 referenced to ground; the count of 1 is passed to
            // meIOStreamConfig along with a ref to this first element.
            meIDS.meIOStreamConfig_t[] meIOStreamConfigList = new meIDS.meIOStreamConfig_t[1];
            // Set up the channel list which contains the physical channel address(s) and the stream configuration
            // setting to be used.
            meIOStreamConfigList[0].iChannel = 0;
            meIOStreamConfigList[0].iStreamConfig = 0;
            meIOStreamConfigList[0].iRef = ME_REF_AO_GROUND;
            meIOStreamConfigList[0].iFlags = ME_NOT_USED;

            // The acquisition start uses the software type with no trigger channel and zero delay
            // ticks; scans repeat continuously, and each conversion is paced by the ticks computed
            // above.
            meIDS.meIOStreamTrigger_t pmeIOStreamTriggerList = new meIDS.meIOStreamTrigger_t();
            pmeIOStreamTriggerList.iAcqStartTrigType = ME_TRIGGER_ACQ_START_SOFTWARE;
            pmeIOStreamTriggerList.iAcqStartTrigChan = ME_TRIGGER_NULL_CHANNEL;
            pmeIOStreamTriggerList.iAcqStartTicksLow = 0;
            pmeIOStreamTriggerList.iAcqStartTicksHigh = 0;
            pmeIOStreamTriggerList.iScanStartTrigType = ME_TRIGGER_SCAN_START_CONTINUOUS;
            pmeIOStreamTriggerList.iConvStartTrigType = ME_TRIGGER_CONVERSION_START_TIMER;
            pmeIOStreamTriggerList.iConvStartTicksLow = ticksLow;
            pmeIOStreamTriggerList.iConvStartTicksHigh = ticksHigh;
            pmeIOStreamTriggerList.iFlags = ME_NOT_USED;

            // Configure the stream
            iStatus = meIDS.meIOStreamConfig(aoSubdeviceStreaming[iSelected].m_iDeviceIndex,
                                             aoSubdeviceStreaming[iSelected].m_iSubdeviceIndex,
                                             ref meIOStreamConfigList[0], 1, ref pmeIOStreamTriggerList,
                                             ME_NOT_USED, ME_NOT_USED);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meIOStreamConfig - Error: {0}    ****\n\n", iStatus);
               Console.Write("Press any key to terminate\n\n");
               Console.ReadKey(true);
               meIDS.meClose(ME_CLOSE_NO_FLAGS);
               return;
            }

            // Need to know the max value of the output range, since the number will
            // sent to the FIFO need to vary between 0 and max value.
            int iUnit;
            double dMinimum;
            double dMaximum;
            int iMaxData;

            // Only iMaxData is used later, as the height of the ramp; the unit, minimum and
            // maximum are read but not used.
            iStatus = meIDS.meQueryRangeInfo(aoSubdeviceStreaming[iSelected].m_iDeviceIndex,
                                             aoSubdeviceStreaming[iSelected].m_iSubdeviceIndex, 0,
                                             out iUnit, out dMinimum,
                                             out dMaximum, out iMaxData);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meQueryRangeInfo - Error: {0}    ****\n\n", iStatus);
               Console.Write("Press any key to terminate\n\n");
               Console.ReadKey(true);
               meIDS.meClose(ME_CLOSE_NO_FLAGS);
               return;
            }

            // Populate the buffer to be written to the output FIFO.
            // We will use a sawtooth over 0 - Max value.
            int[] aiAOStreamingBuffer = new int[20000];
            int iNumberPointsToBeWritten = 20000;

            // Ascending ramp: sample i is i * iMaxData / 20000 in integer arithmetic. With
            // iMaxData 65535, sample 0 is 0, sample 10000 is 32767 and sample 19999 is 65531, so
            // the top value itself is never written.
            for (int iPoints = 0; iPoints < 20000; iPoints++)
               aiAOStreamingBuffer[iPoints] = (iPoints * iMaxData) / 20000;

            // The first write uses the FIRST flags and happens before the stream starts; later
            // appends use the NEXT flags. The point count goes by ref, so the call can change it.
            iStatus = meIDS.meIOStreamWrite(aoSubdeviceStreaming[iSelected].m_iDeviceIndex,
                                            aoSubdeviceStreaming[iSelected].m_iSubdeviceIndex, ME_IO_STREAM_WRITE_FIRST_FLAGS,
                                            ref aiAOStreamingBuffer[0], ref iNumberPointsToBeWritten,
                                            ME_NOT_USED);

            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meIOStreamWrite - Error: {0}    ****\n\n", iStatus);
               Console.Write("Press any key to terminate\n\n");
               Console.ReadKey(true);
               // Uses break rather than return, so control leaves the session loop and reaches the
               // meClose and the final message after it.
               break;
            }

            Console.Write("Press any key to start the output\n\n");
            Console.Write("Press the ESC key at any time to end the output\n\n");
            Console.ReadKey(true);
            // The start list holds one entry for the chosen sub-device, in blocking start mode
            // with a time-out value of 5; its count of 1 is passed along with a ref to the first
            // element.
            meIDS.meIOStreamStart_t[] meIOStreamStartList = new meIDS.meIOStreamStart_t[1];
            // Now start the output

            meIOStreamStartList[0].iDevice = aoSubdeviceStreaming[iSelected].m_iDeviceIndex;
            meIOStreamStartList[0].iSubdevice = aoSubdeviceStreaming[iSelected].m_iSubdeviceIndex;
            meIOStreamStartList[0].iStartMode = ME_IO_STREAM_START_MODE_BLOCKING;
            meIOStreamStartList[0].iTimeOut = 5;
            meIOStreamStartList[0].iFlags = ME_NOT_USED;
            meIOStreamStartList[0].iErrno = 0;

            iStatus = meIDS.meIOStreamStart(ref meIOStreamStartList[0], 1, ME_NOT_USED);
            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meIOStreamStart - Error: {0}    ****\n\n", iStatus);
               Console.Write("Press any key to terminate\n\n");
               Console.ReadKey(true);
               meIDS.meClose(ME_CLOSE_NO_FLAGS);
               return;
            }

            Console.Write("Output started - \n\n");
            // The initial buffer rises, so the first appended buffer falls and later ones
            // alternate.
            bool bAscending = false;
            do
            {
               Console.Write("Press ESC to terminate or SPACE to add a new buffer\n\n");
               // Polls KeyAvailable without waiting; keys other than ESC and SPACE are read and
               // ignored.
               for (;;)
               {
                  if (Console.KeyAvailable)
                  {
                     ConsoleKeyInfo key = Console.ReadKey(true);

                     if (key.Key == ConsoleKey.Escape)
                     {
                        bTerminate = true;
                        break;
                     }
                     if (key.Key == ConsoleKey.Spacebar)
                        break;
                  }
               }

               // ESC leaves the session loop here, before any further write.
               if (bTerminate)
                  break;

               if (bAscending)
               {
                  for (int iPoints = 0; iPoints < 20000; iPoints++)
                     aiAOStreamingBuffer[iPoints] = (iPoints * iMaxData) / 20000;
                  bAscending = false;
               }
               else
               {
                  // Descending ramp: sample i is (20000 - i) * iMaxData / 20000. With iMaxData
                  // 65535, sample 0 is 65535 and sample 19999 is 3. The product is computed as an
                  // int, so it stays in range only while 20000 * iMaxData fits, that is, for
                  // iMaxData up to 107374.
                  for (int iPoints = 0; iPoints < 20000; iPoints++)
                     aiAOStreamingBuffer[iPoints] = ((20000 - iPoints) * iMaxData) / 20000;
                  bAscending = true;
               }

               // Reset before every append, because the count is passed by ref and the call can
               // change it.
               iNumberPointsToBeWritten = 20000;
               // A failed append is reported and ends the output.
               iStatus = meIDS.meIOStreamWrite(aoSubdeviceStreaming[iSelected].m_iDeviceIndex,
                                               aoSubdeviceStreaming[iSelected].m_iSubdeviceIndex, ME_IO_STREAM_WRITE_NEXT_FLAGS,
                                               ref aiAOStreamingBuffer[0], ref iNumberPointsToBeWritten,
                                               ME_NOT_USED);
               if (iStatus != ME_ERRNO_SUCCESS)
               {
                  Console.Write("****    meIOStreamWrite - Error: {0}    ****\n\n", iStatus);
                  bTerminate = true;
               }

            } while (bTerminate == false);

            // All done, so stop the output
            meIDS.meIOStreamStop_t[] meIOStreamStopList = new meIDS.meIOStreamStop_t[1];

            // Stops the same sub-device that was started, in immediate mode; this runs after ESC
            // and after a failed append alike.
            meIOStreamStopList[0].iDevice = aoSubdeviceStreaming[iSelected].m_iDeviceIndex;
            meIOStreamStopList[0].iSubdevice = aoSubdeviceStreaming[iSelected].m_iSubdeviceIndex;
            meIOStreamStopList[0].iStopMode = ME_IO_STREAM_STOP_MODE_IMMEDIATE;
            meIOStreamStopList[0].iFlags = ME_NOT_USED;
            meIOStreamStopList[0].iErrno = 0;

            iStatus = meIDS.meIOStreamStop(ref meIOStreamStopList[0], 1, ME_NOT_USED);
            if (iStatus != ME_ERRNO_SUCCESS)
            {
               Console.Write("****    meIOStreamStop - Error: {0}    ****\n\n", iStatus);
               Console.Write("Press any key to terminate\n\n");
               Console.ReadKey(true);
               meIDS.meClose(ME_CLOSE_NO_FLAGS);
               return;
            }

            Console.Write("Output ended\n\n");

            Console.Write("Press any key to continue\n");
            Console.ReadKey(true);

         }
         while (iNumberSubdevicesFound > 1);

         // Closes the driver the prolog left open; the success message below also prints on this
         // path when the first write failed.
         meIDS.meClose(ME_CLOSE_NO_FLAGS);

         Console.Write("Program completed successfully - Press any key to terminate\n\n");
         Console.ReadKey(true);

      } // Main

      #region Nested type: SAOStreamingSubddevice

      /// <summary>
      /// One AO streaming sub-device found in the scan; the pair of indexes addresses it in every
      /// stream call for the selection.
      /// </summary>
      private struct SAOStreamingSubddevice
      {
         public int m_iDeviceIndex;
         public int m_iSubdeviceIndex;
      };

      #endregion
   }
}
