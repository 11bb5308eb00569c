/*
 * Finds the single-type analog output sub-devices on every plugged-in device through the meIDS
 * driver, stores each one's channel count and range table, then writes physical values the user
 * types to a chosen channel. Main walks the devices twice in the same way: the first pass only
 * counts matching sub-devices, so the second can fill an array of exactly that size.
 * TestConsoleGeneric.TestConsoleMEIDSProlog must run first and supplies the device count. After
 * the prolog, each error path and the normal end call meClose with ME_PARAM_CLOSE_ALL_DEVICES
 * before leaving. Each typed value is converted to a digital code with the selected range's limits
 * and then written with one meIOSingle call.
 */
using System;
using meIDS_CS;
using meIDSTools;

namespace TestConsole_meIOSingleWriteAnalog_CS
{
#pragma warning disable RECS0165

	class TestConsole_meIOSingleWriteAnalog
	{
		/// <summary>
		/// Sizes every m_arrRanges array and caps the queried range count. A sub-device that
		/// reports 20 ranges keeps only indices 0 to 15.
		/// </summary>
		private const int MAX_RANGES = 16;

		/// <summary>
		/// Driver constants passed to meIDS calls or compared with their results; the code uses
		/// them as given.
		/// </summary>
		private const int ME_PLUGGED_IN = 1769473;
		private const int ME_SUBDEVICE_AO = 1572865;
		private const int ME_SUBTYPE_SINGLE = 1638404;
		private const int ME_UNIT_VOLT = 1507329;
		private const int ME_UNIT_ANY = 1507331;
		private const int ME_REF_AO_GROUND = 393217;
		private const int ME_TRIG_CHAN_DEFAULT = 458753;
		private const int ME_TRIG_TYPE_SW = 524289;
		private const int ME_DIR_OUTPUT = 983042;
		private const int ME_IO_SINGLE_TYPE_NO_FLAGS = 0;
		private const int ME_IO_SINGLE_NO_FLAGS = 0;
		private const int ME_PARAM_CLOSE_ALL_DEVICES = 0;

		/// <summary>
		/// One entry of a sub-device's range table, copied from meQueryRangeInfo; here it feeds
		/// only the range menu, because the write path queries the range again.
		/// </summary>
		public class SAORange
		{
			public int m_iUnit;
			public double m_dPhysicalMin;
			public double m_dPhysicalMax;
			public int m_iDigitalMax;
		}

		/// <summary>
		/// Describes one AO sub-device: its device and driver sub-device index, channel count and
		/// cached ranges.
		/// </summary>
		public class SAOSubddevice
		{
			/// <summary>
			/// The array always has MAX_RANGES slots, but only the first m_iNumberOfRanges are
			/// filled; the others stay null.
			/// </summary>
			public SAOSubddevice() 
				{ m_arrRanges = new SAORange[MAX_RANGES];}

			public int m_iDeviceIndex;
			public int m_iSubdeviceIndex;
			public int m_iNumberOfChannels;
			public int m_iNumberOfRanges;
			public SAORange[] m_arrRanges;
		}

		static void Main(string[] args)
		{
			int iResult = 0;
            
			// A count of zero or less ends the program here, before any device query.
			int iNumberOfDevices = TestConsoleGeneric.TestConsoleMEIDSProlog();
			if (iNumberOfDevices <= 0) return;


			// Counted in the first pass only to size arrSAOSubddevice; the second pass resets it
			// and counts again while filling.
			int iTotalSubdevicesAO = 0;
			{
				// Query the System
				for (int i = 0; i < iNumberOfDevices; i++)
				{
					iResult = meIDS.meQueryInfoDevice(i, out int iVendorID, out int iProductID, out int iSerialNumber, out int iBusType,
						out int iBusNumber, out int iDeviceNumber, out int iFunctionNumber, out int iPlugged);
					// Only plugged-in devices are searched for AO sub-devices; all others are
					// skipped in both passes.
					if (iPlugged == ME_PLUGGED_IN)
					{
						int iIndexSubdevice = 0;
						iResult = meIDS.meQueryNumberSubdevices(i, out int iNumberOfSubdevices);
						do
						{
							// The search starts at iIndexSubdevice and writes the matching index
							// back into the same variable; the loop condition then steps past it.
							// Example with 4 sub-devices and AO at 1 and 3: searching from 0 gives
							// 1, from 2 gives 3, then 4 is not below 4 and the loop ends.
							iResult = meIDS.meQuerySubdeviceByType(i, iIndexSubdevice, ME_SUBDEVICE_AO, ME_SUBTYPE_SINGLE, out iIndexSubdevice);
							if (iResult != meIDS.ME_ERRNO_SUCCESS)
								// Exit loop on error
								break;
							iTotalSubdevicesAO++;
						} while (++iIndexSubdevice < iNumberOfSubdevices);
					}
				}
				// Exit on error
				if (iTotalSubdevicesAO == 0)
				{
					Console.Write("****    No AO sub-devices found in system    ****\n\n", iResult);
					Console.Write("Press any key to terminate\n\n");
					Console.ReadKey(true);
					meIDS.meClose(ME_PARAM_CLOSE_ALL_DEVICES);

					return;
				}
			}

			// The second pass repeats the same queries in the same order, so each slot counted
			// above gets filled.
			SAOSubddevice[] arrSAOSubddevice = new SAOSubddevice[iTotalSubdevicesAO];

			// Polulate subdevice array with the info
			{
				// Reset so it serves as the write position in arrSAOSubddevice.
				iTotalSubdevicesAO = 0;
				for (int i = 0; i < iNumberOfDevices; i++)
				{
					iResult = meIDS.meQueryInfoDevice(i, out int iVendorID, out int iProductID, out int iSerialNumber, out int iBusType,
						out int iBusNumber, out int iDeviceNumber, out int iFunctionNumber, out int iPlugged);
					if (iPlugged == ME_PLUGGED_IN)
					{
						int iIndexSubdevice = 0;
						iResult = meIDS.meQueryNumberSubdevices(i, out int iNumberOfSubdevices);
						do
						{
							iResult = meIDS.meQuerySubdeviceByType(i, iIndexSubdevice, ME_SUBDEVICE_AO, ME_SUBTYPE_SINGLE, out iIndexSubdevice);
							if (iResult != meIDS.ME_ERRNO_SUCCESS)
								// Exit loop on error
								break;

							// Init array element
							arrSAOSubddevice[iTotalSubdevicesAO] = new SAOSubddevice();
							arrSAOSubddevice[iTotalSubdevicesAO].m_iDeviceIndex = i;
							// Stores the index the search returned, which can be higher than the
							// index the search started from.
							arrSAOSubddevice[iTotalSubdevicesAO].m_iSubdeviceIndex = iIndexSubdevice;

							// Get the number of channels of the AO sub-device
							iResult = meIDS.meQueryNumberChannels(i, iIndexSubdevice, out int iNumberOfChannels);
							if (iResult != meIDS.ME_ERRNO_SUCCESS)
							{
								Console.Write("****    meQueryNumberChannels - Error: {0}    ****\n\n", iResult);
								Console.Write("Press any key to terminate\n\n");
								Console.ReadKey(true);
								meIDS.meClose(ME_PARAM_CLOSE_ALL_DEVICES);
								return;
							}
							arrSAOSubddevice[iTotalSubdevicesAO].m_iNumberOfChannels = iNumberOfChannels;

							// Get the number of ranges of the AO sub-device
							iResult = meIDS.meQueryNumberRanges(i, iIndexSubdevice, ME_UNIT_ANY, out int iNumberOfRanges);
							if (iResult != meIDS.ME_ERRNO_SUCCESS)
							{
								Console.Write("****    meQueryNumberRanges - Error: {0}    ****\n\n", iResult);
								Console.Write("Press any key to terminate\n\n");
								Console.ReadKey(true);
								meIDS.meClose(ME_PARAM_CLOSE_ALL_DEVICES);
								return;
							}

							// Clip to maximum number of ranges in test program
							if (iNumberOfRanges > MAX_RANGES)
								iNumberOfRanges = MAX_RANGES;
							arrSAOSubddevice[iTotalSubdevicesAO].m_iNumberOfRanges = iNumberOfRanges;


							// Store range infos in the array
							for (int j = 0; j < iNumberOfRanges; j++)
							{
								// j indexes the driver's own range list, so the cache holds the
								// driver's ranges 0 up to the clipped count, in order.
								iResult = meIDS.meQueryRangeInfo(i, iIndexSubdevice, j, out int iUnit, out double dMinPhysical, out double dMaxPhysical, out int iMaxDigital);
								if (iResult != meIDS.ME_ERRNO_SUCCESS)
								{
									Console.Write("****    meQueryRangeInfo - Error: {0}    ****\n\n", iResult);
									Console.Write("Press any key to terminate\n\n");
									Console.ReadKey(true);
									meIDS.meClose(ME_PARAM_CLOSE_ALL_DEVICES);
									return;
								}
								arrSAOSubddevice[iTotalSubdevicesAO].m_arrRanges[j] = new SAORange();
								arrSAOSubddevice[iTotalSubdevicesAO].m_arrRanges[j].m_iUnit = iUnit;
								arrSAOSubddevice[iTotalSubdevicesAO].m_arrRanges[j].m_dPhysicalMin = dMinPhysical;
								arrSAOSubddevice[iTotalSubdevicesAO].m_arrRanges[j].m_dPhysicalMax = dMaxPhysical;
								arrSAOSubddevice[iTotalSubdevicesAO].m_arrRanges[j].m_iDigitalMax = iMaxDigital;
							}

							// Update the total count
							iTotalSubdevicesAO++;

						} while (++iIndexSubdevice < iNumberOfSubdevices);
					}
				}
			}

			// iTotalSubdevicesAO again equals the array length here.
			Console.Write("{0} AO sub-devices found in System\n\n", iTotalSubdevicesAO);
			for (int i = 0; i < iTotalSubdevicesAO; i++)
			{
				Console.Write("{0}.   Device: {1}  Sub-device: {2}  Channels: {3}  Ranges: {4}\n",
					i+1, arrSAOSubddevice[i].m_iDeviceIndex, arrSAOSubddevice[i].m_iSubdeviceIndex,
					arrSAOSubddevice[i].m_iNumberOfChannels, arrSAOSubddevice[i].m_iNumberOfRanges);
			}

			Console.Write("Press any key to continue\n");
			Console.ReadKey(true);
			Console.Write("\n\n");

			var bEnd = false;
			// Each pass selects sub-device, channel and range anew; RETURN in any selection prompt
			// or at the value prompt leaves this loop and reaches the final close.
			while (!bEnd)
			{
				// Holds the 1-based menu number while the user types and is decremented
				// afterwards. It indexes arrSAOSubddevice and is not the driver's sub-device
				// index, which comes from m_iSubdeviceIndex.
				int iIndexSubdevice = 0;

				// Check if we have more than one subdevices in the system
				if (iTotalSubdevicesAO > 1)
				{
					// Get user selection of the subdevice
					do
					{
						// Display the subdevices details
						Console.Write("Choose Subdevice:\n\n");
						for (int i = 0; i < iTotalSubdevicesAO; i++)
						{
							Console.Write("{0}.   Device: {1}  Sub-device: {2}  Channels: {3}  Ranges: {4}\n",
							i + 1, arrSAOSubddevice[i].m_iDeviceIndex, arrSAOSubddevice[i].m_iSubdeviceIndex,
							arrSAOSubddevice[i].m_iNumberOfChannels, arrSAOSubddevice[i].m_iNumberOfRanges);
						}

						// Ask for user selection
						Console.Write("\nYour choice (1 - {0}) (RETURN to terminate): ", iTotalSubdevicesAO);
						string strInput = Console.ReadLine();
						Console.Write("\n\n");
						if (string.IsNullOrEmpty(strInput))
						{
							bEnd = true;
							break;
						}
						// A failed parse leaves 0, which is below 1, so input such as "abc" shows
						// the menu again.
						int.TryParse(strInput, out iIndexSubdevice);

					} while ((iIndexSubdevice < 1) || (iIndexSubdevice > iTotalSubdevicesAO));

					// Check if we can already exit 
					if (bEnd)
						break;

					// Zero based
					iIndexSubdevice--;
				}
				else
				{
					// Only 1 subdevice, index is 0
					iIndexSubdevice = 0;
				}


				// Check if we have more than one channel for the AO sub-device 
				int iChannelIndex = 0;
				// A sub-device with one channel skips the prompt and uses channel 0.
				if (arrSAOSubddevice[iIndexSubdevice].m_iNumberOfChannels > 1)
				{
					// Ask for user selection
					do
					{
						Console.Write("Channel number (0 - {0}) (RETURN to terminate): ", arrSAOSubddevice[iIndexSubdevice].m_iNumberOfChannels - 1);
						string strInput = Console.ReadLine();
						Console.Write("\n\n");
						if (string.IsNullOrEmpty(strInput))
						{
							bEnd = true;
							break;
						}

						// A failed parse would yield 0, a valid channel, so it is forced to -1 to
						// make the loop ask again.
						if (!int.TryParse(strInput, out iChannelIndex))
							iChannelIndex = -1;

					} while ((iChannelIndex < 0) || (iChannelIndex >= arrSAOSubddevice[iIndexSubdevice].m_iNumberOfChannels));

					// Check if we can already exit 
					if (bEnd)
						break;
				}
				else
				{
					// Only one channel
					iChannelIndex = 0;
				}

				// Check if we have more than one range for the AO sub-device
				int iRangeIndex = 0;
				// A single range skips the menu and uses range 0.
				if (arrSAOSubddevice[iIndexSubdevice].m_iNumberOfRanges > 1)
				{
					// Ask for user selection
					do
					{
						// Display the ranges
						Console.Write("Choose Range:\n\n");
						iRangeIndex = 0;
						// iRangeIndex doubles as the display counter; the parsed choice overwrites
						// it right after.
						for (; iRangeIndex < arrSAOSubddevice[iIndexSubdevice].m_iNumberOfRanges; iRangeIndex++)
						{
							// Any unit other than ME_UNIT_VOLT is labelled Ampere.
							Console.Write("{0}.   {1:F2} - {2:F2} {3}\n", 
							iRangeIndex+1,
							arrSAOSubddevice[iIndexSubdevice].m_arrRanges[iRangeIndex].m_dPhysicalMin,
							arrSAOSubddevice[iIndexSubdevice].m_arrRanges[iRangeIndex].m_dPhysicalMax,
							(arrSAOSubddevice[iIndexSubdevice].m_arrRanges[iRangeIndex].m_iUnit == ME_UNIT_VOLT)?"  Volt":"Ampere");
						}

						// Ask for user selection
						Console.Write("\nYour choice (1 - {0}) (RETURN to terminate): ", arrSAOSubddevice[iIndexSubdevice].m_iNumberOfRanges);
						string strInput = Console.ReadLine();
						Console.Write("\n\n");
						if (string.IsNullOrEmpty(strInput))
						{
							bEnd = true;
							break;
						}

						// A failed parse gives 0, which is outside 1 to the range count, so the
						// menu repeats.
						int.TryParse(strInput, out iRangeIndex);

					} while ((iRangeIndex < 1) || (iRangeIndex > arrSAOSubddevice[iIndexSubdevice].m_iNumberOfRanges));

					// Check if we can already exit 
					if (bEnd)
						break;

					// Zero based
					iRangeIndex--;
				}
				else
				{
					// Only one range
					iRangeIndex = 0;
				}

				// Configure the single AO register by register
				iResult = meIDS.meIOSingleConfig(arrSAOSubddevice[iIndexSubdevice].m_iDeviceIndex, arrSAOSubddevice[iIndexSubdevice].m_iSubdeviceIndex, iChannelIndex,
					iRangeIndex, ME_REF_AO_GROUND, ME_TRIG_CHAN_DEFAULT, ME_TRIG_TYPE_SW, 0, 0);
				if (iResult != meIDS.ME_ERRNO_SUCCESS)
				{
					Console.Write("****    meIOSingleConfig - Error: {0}    ****\n\n", iResult);
					Console.Write("Press any key to terminate\n\n");
					Console.ReadKey(true);
					meIDS.meClose(ME_PARAM_CLOSE_ALL_DEVICES);
					return;
				}

				// Get the current range details
				iResult = meIDS.meQueryRangeInfo(arrSAOSubddevice[iIndexSubdevice].m_iDeviceIndex, arrSAOSubddevice[iIndexSubdevice].m_iSubdeviceIndex, iRangeIndex,
					out int iUnitRange, out double dPhysicalMin, out double dPhysicalMax, out int iMaxDigital);
				if (iResult != meIDS.ME_ERRNO_SUCCESS)
				{
					Console.Write("****    meQueryRangeInfo - Error: {0}    ****\n\n", iResult);
					Console.Write("Press any key to terminate\n\n");
					Console.ReadKey(true);
					meIDS.meClose(ME_PARAM_CLOSE_ALL_DEVICES);
					return;
				}

				// Keeps writing to the same channel and range. Empty input sets bEnd before
				// breaking, so leaving this loop also ends the outer loop.
				while (true)
				{
					Console.Write("Output value V ( {0:F2}  - {1:F2} ) (RETURN to terminate): ", dPhysicalMin, dPhysicalMax);
					string strInput = Console.ReadLine();
					Console.Write("\n\n");
					if (string.IsNullOrEmpty(strInput))
					{
						bEnd = true;
						break;
					}

					// Convert in double; text that is no number is asked for again
					if (!double.TryParse(strInput, out double dSetValue))
						continue;

					// Check if value is inside the current range
					if ((dSetValue < dPhysicalMin) || (dPhysicalMax < dSetValue))
						continue;  

					// Convert the value entered to digital first
					iResult = meIDS.meUtilityPhysicalToDigital(dPhysicalMin, dPhysicalMax, iMaxDigital, dSetValue, out int iDigitalValue);
					if (iResult != meIDS.ME_ERRNO_SUCCESS)
					{
						Console.Write("****    meUtilityPhysicalToDigital - Error: {0}    ****\n\n", iResult);
						Console.Write("Press any key to terminate\n\n");
						Console.ReadKey(true);
						meIDS.meClose(ME_PARAM_CLOSE_ALL_DEVICES);
						return;
					}

					// Set the value
					meIDS.meIOSingle_t[] arrWriteData = new meIDS.meIOSingle_t[1];
					arrWriteData[0].iDevice = arrSAOSubddevice[iIndexSubdevice].m_iDeviceIndex;
					arrWriteData[0].iSubdevice = arrSAOSubddevice[iIndexSubdevice].m_iSubdeviceIndex;
					arrWriteData[0].iChannel = iChannelIndex;
					arrWriteData[0].iDir = ME_DIR_OUTPUT;
					arrWriteData[0].iValue = iDigitalValue;
					// A timeout of 0 and no flags are sent with this request.
					arrWriteData[0].iTimeOut = 0;
					arrWriteData[0].iFlags = ME_IO_SINGLE_TYPE_NO_FLAGS;
					iResult = meIDS.meIOSingle(ref arrWriteData[0], 1, ME_IO_SINGLE_NO_FLAGS);
					if (iResult != meIDS.ME_ERRNO_SUCCESS)
					{
						Console.Write("****    meIOSingle - Error: {0}    ****\n\n", iResult);
						Console.Write("Press any key to terminate\n\n");
						Console.ReadKey(true);
						meIDS.meClose(ME_PARAM_CLOSE_ALL_DEVICES);
						return;
					}

					// Prints both the physical value and the digital code that was written.
					Console.Write("Output {0:F2} V ( {1} ) to Device: {2}  Sub-device: {3}\n\n\n",
						dSetValue, iDigitalValue, arrSAOSubddevice[iIndexSubdevice].m_iDeviceIndex, arrSAOSubddevice[iIndexSubdevice].m_iSubdeviceIndex);

				}
			}

			// Terminate all devices and sub-deivces in one step
			meIDS.meClose(ME_PARAM_CLOSE_ALL_DEVICES);
			Console.Write("Program completed successfully - Press any key to terminate\n\n");
			Console.ReadKey(true);
		}
	}
#pragma warning restore RECS0165
}
