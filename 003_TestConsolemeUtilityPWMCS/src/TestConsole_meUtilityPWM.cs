using System;
using meIDSTools;
using meIDS_CS;


namespace TestConsole_meUtilityPWM_CS
{
	class TestConsole_meUtilityPWM
	{
		//! A structure for the information about counter devices.
		private struct SPWMDevice
		{
			public int						m_iDeviceIndex;							// Device index of counter device
			public int						m_iNumberOfCounterSubdevices;			// Number of counter subdevices on such a device
			public int[]					m_arrCounterSubdevices;					// Array of counter subdevice indexes
		};

		//! Main entry point for 'Console_meUtilityPWM_CS.exe'
		/*!
			Used meUtility service function(s):
			- meUtilityPWMStart
			- meUtilityPWMStop

			\param	args		[in] Unused.
			
			\return void
		*/
		static void Main(string[] args)
		{
			//  Check if any devices were found (function is defined in meIDSTools.TestConsoleGeneric)
			int iNumberOfDevices = TestConsoleGeneric.TestConsoleMEIDSProlog();
			if (iNumberOfDevices <= 0)
				return;
		
			int iNumberOfCounterDevices = 0;	// Number of counter devices found in system
			int iRet = 0;

			//! Find number of counter devices in system and count the counter subdevices on each of such devices
			for (int iIndex = 0; iIndex < iNumberOfDevices; iIndex++)
			{
				int iVendorIdOut;				// Getting a vendor id by calling meQueryInfoDevice
				IntPtr DeviceIdOut = new IntPtr();	// Getting a device id by calling meQueryInfoDevice
				int iSerialNumberOut;			// Getting a serial number by calling meQueryInfoDevice
				int iBusTypeOut;				// Getting a bus type by calling meQueryInfoDevice
				int iBusNoOut;					// Getting a bus number by calling meQueryInfoDevice
				int iDevNoOut;					// Getting a device number by calling meQueryInfoDevice
				int iFuncNoOut;					// Getting a function number by calling meQueryInfoDevice
				int iPluggedOut;				// Getting the plug state by calling meQueryInfoDevice

				//! - Call meQueryInfoDevice to get the information about the current device.
				iRet = meIDS.meQueryInfoDevice(iIndex, out iVendorIdOut, out DeviceIdOut, out iSerialNumberOut, out iBusTypeOut, out iBusNoOut,
											   out iDevNoOut, out iFuncNoOut, out iPluggedOut);
			
				//! - If the current device is plugged in, search for 8254 counter sub-devices and count them until either the end of
				//			sub-device list is reached or three counter sub-devices are found
				//		  Note:	As there may be more than one such devices in the system all devices must be searched for counter sub-devices.
				if (iPluggedOut == 1769473)
				{
					int iNumberOfCounterSubdevices = 0;	// Number of counter subdevices found on the current device
					int	iSubdeviceIndex = 0;			// Subdevice index as returned by meQuerySubdeviceByType

					int iNumberOfSubdevices;
					iRet = meIDS.meQueryNumberSubdevices(iIndex, out iNumberOfSubdevices);

					while (true)
					{
						// The search starts at iSubdeviceIndex and writes the index it found back
						// into the same variable. Incrementing it afterwards makes the next query
						// start just past the previous match, so no sub-device is counted twice.
						iRet = meIDS.meQuerySubdeviceByType(iIndex, iSubdeviceIndex, 1572870,
															1638403, out iSubdeviceIndex);
						// A non-zero return means no further counter sub-device exists from this
						// index onward, which ends the search for this device.
						if (iRet != 0)
							break;

						// A device counts only once it has three counter sub-devices. A device
						// with one or two is skipped, so both passes must apply this same rule or
						// the array size will not match the number of entries filled.
						if (++iNumberOfCounterSubdevices >= 3)
						{
							iNumberOfCounterDevices++;		//  Update number of counter devices
							break;
						}

						// This stops before asking for a start index beyond the last sub-device.
						if (iSubdeviceIndex+1 < iNumberOfSubdevices)
							iSubdeviceIndex++;
						else
							break;	// END subdevices for
					}
				}
			} // END devices for

			//! - Check for counter devices: Should we terminate?
			if (iNumberOfCounterDevices == 0)
			{
				Console.Write("****    No device for PWM found in system    ****\n\n", iRet);
				Console.Write("Press any key to terminate\n\n");
				Console.ReadKey(true);
				// The library opened by the prolog is closed on every exit path after devices were
				// found, including this early one.
				iRet = meIDS.meClose(0);
				return;
			}
			
			//! Allocate the information about counter devices.
			SPWMDevice[] arrHmeCounterDevices = new SPWMDevice[iNumberOfCounterDevices];
			for (int iIndex = 0; iIndex < iNumberOfCounterDevices; iIndex++)
			{
				// SPWMDevice is a struct, so the fields are written in place through the array
				// element. Each entry holds exactly three sub-device slots, matching the stop
				// condition of the search.
				arrHmeCounterDevices[iIndex].m_arrCounterSubdevices = new int[3];
			}

			//! - Fill the information about counter devices. Count and enter counter sub-devices.
			iNumberOfCounterDevices = 0;
			for (int iIndex = 0; iIndex < iNumberOfDevices; iIndex++)
			{
				int iVendorIdOut;				// Getting a vendor id by calling meQueryInfoDevice
				IntPtr DeviceIdOut = new IntPtr();	// Getting a device id by calling meQueryInfoDevice
				int iSerialNumberOut;			// Getting a serial number by calling meQueryInfoDevice
				int iBusTypeOut;				// Getting a bus type by calling meQueryInfoDevice
				int iBusNoOut;					// Getting a bus number by calling meQueryInfoDevice
				int iDevNoOut;					// Getting a device number by calling meQueryInfoDevice
				int iFuncNoOut;					// Getting a function number by calling meQueryInfoDevice
				int iPluggedOut;				// Getting the plug state by calling meQueryInfoDevice

				//! - Call meQueryInfoDevice to get the information about the current device.
				iRet = meIDS.meQueryInfoDevice(iIndex, out iVendorIdOut, out DeviceIdOut, out iSerialNumberOut, out iBusTypeOut, out iBusNoOut,
											   out iDevNoOut, out iFuncNoOut, out iPluggedOut);
			
				//! - If the current device is plugged in, search for 8254 counter sub-devices and enter them until either the end of
				//			sub-device list is reached or three counter sub-devices are found
				//		  Note:	As there may be more than one such devices in the system all devices must be searched for counter sub-devices.
				if (iPluggedOut == 1769473 && iNumberOfCounterDevices < arrHmeCounterDevices.Length)
				{
					// The slot index advances only when three sub-devices are found. A device with
					// fewer leaves a partial entry that the next plugged-in device overwrites,
					// because its count is reset to zero here.
					arrHmeCounterDevices[iNumberOfCounterDevices].m_iDeviceIndex = iIndex;
					arrHmeCounterDevices[iNumberOfCounterDevices].m_iNumberOfCounterSubdevices = 0;

					int	iSubdeviceIndex = 0;			// Subdevice index as returned by meQuerySubdeviceByType

					int iNumberOfSubdevices;
					iRet = meIDS.meQueryNumberSubdevices(iIndex, out iNumberOfSubdevices);

					while (true)
					{
						iRet = meIDS.meQuerySubdeviceByType(iIndex, iSubdeviceIndex, 1572870,
															1638403, out iSubdeviceIndex);
						if (iRet != 0)
							break;

						// The count is at most two before this write, because reaching three
						// breaks out of the loop. The index therefore stays within the
						// three-element array.
						arrHmeCounterDevices[iNumberOfCounterDevices].m_arrCounterSubdevices[arrHmeCounterDevices[iNumberOfCounterDevices].m_iNumberOfCounterSubdevices] = iSubdeviceIndex;
						if (++arrHmeCounterDevices[iNumberOfCounterDevices].m_iNumberOfCounterSubdevices >= 3)
						{
							iNumberOfCounterDevices++;   //  Update number of counter devices
							break;
						}
						if (iSubdeviceIndex + 1 < iNumberOfSubdevices)
							iSubdeviceIndex++;
						else
							break;   // END subdevices for
				   }
			   }
		   } // END devices for

		   // Only complete entries are listed, so sub-device slots 0 to 2 always hold found
		   // indexes.
		   Console.Write("{0} devices found for PWM:\n\n", iNumberOfCounterDevices);

		   for (int iIndex = 0; iIndex < iNumberOfCounterDevices; iIndex++)
				Console.Write("{0:D}.   On Device: {1:D}, sub-devices {2:D}, {3:D} and {4:D} are 8254 counter sub-devices\n", iIndex+1, arrHmeCounterDevices[iIndex].m_iDeviceIndex, arrHmeCounterDevices[iIndex].m_arrCounterSubdevices[0],
								arrHmeCounterDevices[iIndex].m_arrCounterSubdevices[1], arrHmeCounterDevices[iIndex].m_arrCounterSubdevices[2]);
		   Console.Write("\n\nPress any key to continue\n\n");
		   Console.ReadKey(true);

		   //! Enter main loop
			while (true)
			{
				//! - Ask the user to choose a counter device on which to start the PWM function
				int iDeviceChosen = 0;
				bool bTerminate = false;
				String stRead;
				do
				{
					Console.Write("Choose a device and sub-devices for PWM:\n\n");

					for (int iIndex = 0; iIndex < iNumberOfCounterDevices; iIndex++)
						Console.Write("{0:D}.   Device: {1:D}, sub-devices {2:D}, {3:D} and {4:D}\n", iIndex+1, arrHmeCounterDevices[iIndex].m_iDeviceIndex, arrHmeCounterDevices[iIndex].m_arrCounterSubdevices[0], arrHmeCounterDevices[iIndex].m_arrCounterSubdevices[1],
									 arrHmeCounterDevices[iIndex].m_arrCounterSubdevices[2]);
					Console.Write("\nYour choice (1 - {0:D}) (RETURN to terminate): ", iNumberOfCounterDevices);

					stRead = Console.ReadLine();
					Console.Write("\n\n");
					// An empty line, or the end of input, is the quit signal. Each prompt sets
					// bTerminate and leaves the main loop through the check after it.
					if (string.IsNullOrEmpty(stRead))
					{
						bTerminate = true;
						break;
					}

					// A failed parse sets the value to 0, which lies outside the valid range, so
					// the prompt repeats. For example, typing "abc" shows the menu again.
					int.TryParse(stRead, out iDeviceChosen);

				} while (iDeviceChosen < 1 || iDeviceChosen > iNumberOfCounterDevices);
				// The choice is converted from the 1-based menu number to a 0-based array index.
				// For example, choice 1 becomes entry 0. On RETURN the value is never used,
				// because the loop breaks just below.
				iDeviceChosen -= 1;

				if (bTerminate)
					break;

				//! - Ask the user to choose a value for the 'iRef' parameter of the meUtilityPWMStart call
				int iRef = 0;
				String stRef = "";
				int iChoice = 0;
				do
				{
					Console.Write("Choose a value for 'iRef':\n\n");
					Console.Write("1.   ME_REF_CTR_EXTERNAL\n2.   ME_REF_CTR_INTERNAL_1MHZ\n3.   ME_REF_CTR_INTERNAL_10MHZ\n4.   ME_REF_CTR_PREVIOUS\n");
					Console.Write("\nYour choice (1 - 4) (RETURN to terminate): ");

					stRead = Console.ReadLine();
					Console.Write("\n\n");
					if (string.IsNullOrEmpty(stRead))
					{
						bTerminate = true;
						break;
					}

					// This reuses iChoice. It is reset to 0 before the next menu, so a previous
					// valid choice cannot end that loop early.
					int.TryParse(stRead, out iChoice);

				} while (iChoice < 1 || iChoice > 4);

				if (bTerminate)
					break;

				// The input loop above guarantees iChoice is between 1 and 4, so one case always
				// applies and the flag is always set.
				switch (iChoice)
				{
					case 1:	iRef = 262148; stRef = "ME_REF_CTR_EXTERNAL";		break;
					case 2:	iRef = 262146; stRef = "ME_REF_CTR_INTERNAL_1MHZ";	break;
					case 3:	iRef = 262147; stRef = "ME_REF_CTR_INTERNAL_10MHZ";	break;
					case 4:	iRef = 262145; stRef = "ME_REF_CTR_PREVIOUS";			break;
				}

				//! - Ask the user to enter a value for the 'iPrescaler' parameter of the meUtilityPWMStart call
				int iPrescaler = 1;
				do
				{
					Console.Write("Please enter a pre-scaler between 1 and 65534 (RETURN to terminate): ");

					stRead = Console.ReadLine();
					Console.Write("\n\n");
					if (string.IsNullOrEmpty(stRead))
					{
						bTerminate = true;
						break;
					}

					int.TryParse(stRead, out iPrescaler);

				} while (iPrescaler < 1 || iPrescaler > 65534);

				if (bTerminate)
					break;

				//! - Ask the user to enter a value for the 'iDutyCycle' parameter of the meUtilityPWMStart call
				int iDutyCycle = 1;
				do
				{
					Console.Write("Please enter a duty cycle between 1% and 99% (RETURN to terminate): ");

					stRead = Console.ReadLine();
					Console.Write("\n\n");
					if (string.IsNullOrEmpty(stRead))
					{
						bTerminate = true;
						break;
					}

					int.TryParse(stRead, out iDutyCycle);

				} while (iDutyCycle < 1 || iDutyCycle > 99);

				if (bTerminate)
					break;

				//! - Ask the user to choose a value for the 'iFlag' parameter of the meUtilityPWMStart call
				int iFlag = 0;
				String stFlag = "";
				iChoice = 0;
				do
				{
					Console.Write("Choose a value for 'iREF':\n\n");
					Console.Write("1.   ME_PWM_START_NO_FLAGS\n2.   ME_PWM_START_CONNECT_INTERNAL\n");
					Console.Write("\nYour choice (1 - 2) (RETURN to terminate): ");

					stRead = Console.ReadLine();
					Console.Write("\n\n");
					if (string.IsNullOrEmpty(stRead))
					{
						bTerminate = true;
						break;
					}

					int.TryParse(stRead, out iChoice);

				} while (iChoice < 1 || iChoice > 2);

				if (bTerminate)
					break;

				// The input loop ensures only 1 or 2 reach here, so the else branch means choice
				// 2.
				if (iChoice == 1)
				{
					iFlag = 0;
					stFlag = "ME_PWM_START_NO_FLAGS";
				}
				else
				{
					iFlag = 1;
					stFlag = "ME_PWM_START_CONNECT_INTERNAL";
				}

				//! - Print the parameter values so that the user will be able to check them before the call
				Console.Write("Press RETURN to terminate or any other key to call:\n\n    meUtilityPWMStart( {0:D}      (iDevice)\n                       {1:D}      (iSubdevice1)\n                       {2:D}      (iSubdevice2)\n                       {3:D}      (iSubdevice3)\n                       {4}        (iRef)\n                       {5:D}      (iPrescaler)\n                       {6:D}      (iDutyCycle)\n                       {7}   );   (iFlag)\n",
								   arrHmeCounterDevices[iDeviceChosen].m_iDeviceIndex, arrHmeCounterDevices[iDeviceChosen].m_arrCounterSubdevices[0],
								   arrHmeCounterDevices[iDeviceChosen].m_arrCounterSubdevices[1], arrHmeCounterDevices[iDeviceChosen].m_arrCounterSubdevices[2],
								   stRef, iPrescaler, iDutyCycle, stFlag);
				// The key pressed here is not checked; any key, including RETURN, goes on to the
				// call.
				Console.ReadKey(true);

				//! - Call the 'meUtilityPWMStart'
				iRet = meIDS.meUtilityPWMStart(arrHmeCounterDevices[iDeviceChosen].m_iDeviceIndex, arrHmeCounterDevices[iDeviceChosen].m_arrCounterSubdevices[0],
											   arrHmeCounterDevices[iDeviceChosen].m_arrCounterSubdevices[1], arrHmeCounterDevices[iDeviceChosen].m_arrCounterSubdevices[2],
											   iRef,
											   iPrescaler, iDutyCycle, iFlag);
				// On failure the error code is shown and the main loop starts over. Stop is called
				// only after a successful start.
				if (iRet != 0)
				{
					Console.Write("\n\n****    meUtilityPWMStart - Error: {0:D}    ****\n\n", iRet);
					Console.Write("Press any key to continue\n");
					Console.ReadKey(true);
				}
				else
				{
					Console.Write("\n\nPWM Started!\n\nPress any key to call:\n\n    meUtilityPWMStop( {0:D}      (iDevice)\n                      {1:D}      (iSubdevice1)\n",
								  arrHmeCounterDevices[iDeviceChosen].m_iDeviceIndex, arrHmeCounterDevices[iDeviceChosen].m_arrCounterSubdevices[0]);
					Console.ReadKey(true);

					// Stop takes only the device and the first of the three sub-devices that were
					// passed to start.
					iRet = meIDS.meUtilityPWMStop(arrHmeCounterDevices[iDeviceChosen].m_iDeviceIndex, arrHmeCounterDevices[iDeviceChosen].m_arrCounterSubdevices[0]);
					if (iRet != 0)
						Console.Write("\n\n****    meUtilityPWMStop - Error: {0:D}    ****\n\n", iRet);
					else
						Console.Write("\n\nPWM Stopped!\n\n");
				}
			}

			//! Clean up and terminate
			iRet = meIDS.meClose(0);
			Console.Write("Program completed successfully - Press any key to terminate\n\n");
			Console.ReadKey(true);
		}	// End Main entry point
	}
}
