/*
 * Console program that finds every external-interrupt sub-device of the single subtype on the
 * plugged-in devices, lets the user pick one and a trigger edge it supports, and then prints each
 * interrupt the driver reports until Esc is pressed. Main first calls TestConsoleMEIDSProlog,
 * which opens the driver and returns the device count. It then scans all devices twice: once to
 * count matches so the array can be sized, and once to fill it with the device index, the
 * sub-device index and the packed list of supported edges. The cycle of choosing, registering
 * IrqCallback, starting, polling the keyboard and stopping repeats until the user quits. Every
 * exit after a positive prolog result goes through meClose.
 */
using System;

namespace TestConsole_meIOExtIrqCallback_CS
{
    class TestConsole_meIOExtIrqCallback
    {
        private const Int32 ERROR_NONE = 0;
        private const Int32 NO_FLAGS = 0;
        /// <summary>
        /// Plug-in state from meQueryInfoDevice that both scans require; devices in any other state
        /// are skipped.
        /// </summary>
        private const Int32 PLUGGED_IN = 0x1B0001;
        /// <summary>
        /// Type and subtype handed to meQuerySubdeviceByType; only sub-devices that match both are
        /// counted and collected.
        /// </summary>
        private const Int32 SUBDEVICE_TYPE_EXT_IRQ = 0x180007;
        private const Int32 SUBDEVICE_SUBTYPE_SINGLE = 0x190004;
        /// <summary>
        /// Length of each edge array; it equals the number of capability bits tested in the second
        /// scan, and each test adds at most one entry, so packing stops at three.
        /// </summary>
        private const Int32 MAX_EDGE_TYPES = 3;
        /// <summary>
        /// Capability bits read from meQuerySubdeviceCaps; each one set adds the matching EDGE_
        /// value to the entry.
        /// </summary>
        private const Int32 CAPS_IRQ_RISING = 0x1;
        private const Int32 CAPS_IRQ_FALLING = 0x2;
        private const Int32 CAPS_IRQ_ANY = 0x4;
        /// <summary>
        /// Edge values stored in the entries and passed to meIOIrqStart; display code treats any
        /// value that is neither rising nor falling as Any edge.
        /// </summary>
        private const Int32 EDGE_RISING = 0xC0001;
        private const Int32 EDGE_FALLING = 0xC0002;
        private const Int32 EDGE_ANY = 0xC0003;
        /// <summary>
        /// Fixed channel and mode for meIOIrqStart; the same channel is given to meIOIrqStop.
        /// </summary>
        private const Int32 IRQ_CHANNEL = 0;
        private const Int32 IRQ_MODE = 0xB0003;

        /// <summary>
        /// One entry per collected sub-device; only the first m_iNumberOfEdgeTypes slots of
        /// m_arrEdgeTypes are filled, always in rising, falling, any order.
        /// </summary>
        private struct SExtIrqSubddevice
        {
            public Int32 m_iDeviceIndex;
            public Int32 m_iSubdeviceIndex;
            public Int32 m_iNumberOfEdgeTypes;
            public Int32[] m_arrEdgeTypes;
        } ;

        static void Main(string[] args)
        {
            // The prolog returns the device count; on zero or a negative result it has either
            // never opened the driver or already closed it, so this return needs no meClose.
            Int32 iRetVal = meIDSTools.TestConsoleGeneric.TestConsoleMEIDSProlog();

            if (iRetVal <= 0)
                return;

            Int32 iDevicesFound;
            Int32 iTempRetVal = 0;

            // Just see if there's an external IRQ sub-device
            Int32 iDeviceIndex = iDevicesFound = 0;
            Int32 iVendorId;
            Int32 iDeviceId;
            Int32 iSerNo;
            Int32 iBusType;
            Int32 iBusNo;
            Int32 iDevNo;
            Int32 iFuncNo;
            Int32 iPlugInState;
            Int32 iNumberSubdevices;
            Int32 iSubdeviceIndex;

            // The first scan only counts matching sub-devices so the array can be sized exactly;
            // only the plug-in state steers it, since return codes here are not checked.
            for (iDeviceIndex = 0; iDeviceIndex < iRetVal; iDeviceIndex++)
            {
                iTempRetVal = meIDS_CS.meIDS.meQueryInfoDevice(iDeviceIndex, out iVendorId, out iDeviceId, out iSerNo, out iBusType, out iBusNo, out iDevNo, out iFuncNo, out iPlugInState);

                if (iPlugInState == PLUGGED_IN)
                {
                    iSubdeviceIndex = 0;

                    iTempRetVal = meIDS_CS.meIDS.meQueryNumberSubdevices(iDeviceIndex, out iNumberSubdevices);

                    // meQuerySubdeviceByType searches from the given index and writes back the
                    // index of the match, which the loop then steps past. With six sub-devices and
                    // matches at 2 and 5, searches start at 0 and then 3, and the loop ends when
                    // the index reaches 6. A non-zero return ends the search, and the body runs
                    // once before the bound is tested.
                    do
                    {
                        iTempRetVal = meIDS_CS.meIDS.meQuerySubdeviceByType(iDeviceIndex, iSubdeviceIndex,
                        SUBDEVICE_TYPE_EXT_IRQ, SUBDEVICE_SUBTYPE_SINGLE, out iSubdeviceIndex);

                        if (iTempRetVal != ERROR_NONE)
                            break;


                        iDevicesFound++;
                        ++iSubdeviceIndex;
                    }
                    while (iSubdeviceIndex < iNumberSubdevices);
                }

            }

            // If no external IRQ sub-devices found, exit
            if (iDevicesFound == 0)
            {
                System.Console.Write("****    No AI sub-devices found in system    ****\n\n", iTempRetVal);
                System.Console.Write("Press any key to terminate\n\n");
                System.Console.ReadKey(true);

                meIDS_CS.meIDS.meClose(NO_FLAGS);
                return;
            }


            // Sized from the first scan; the second scan repeats the same queries in the same
            // order and reuses iDevicesFound, reset just below, as the write position.
            SExtIrqSubddevice[] arrExtIrqDevices = new SExtIrqSubddevice[iDevicesFound];

            // Now query the ME-IDS devices for dev, subdev and supported edge
            iDevicesFound = 0;

            Int32 uiCurrentSubdevicesCapsBitField;
            Int32 iMyEdge;

            for (iDeviceIndex = 0; iDeviceIndex < iRetVal; iDeviceIndex++)
            {
                iTempRetVal = meIDS_CS.meIDS.meQueryInfoDevice(iDeviceIndex, out iVendorId, out iDeviceId, out iSerNo, out iBusType, out iBusNo, out iDevNo, out iFuncNo, out iPlugInState);

                if (iPlugInState == PLUGGED_IN)
                {
                    iSubdeviceIndex = 0;

                    iTempRetVal = meIDS_CS.meIDS.meQueryNumberSubdevices(iDeviceIndex, out iNumberSubdevices);

                    do
                    {
                        iTempRetVal = meIDS_CS.meIDS.meQuerySubdeviceByType(iDeviceIndex, iSubdeviceIndex,
                        SUBDEVICE_TYPE_EXT_IRQ, SUBDEVICE_SUBTYPE_SINGLE, out iSubdeviceIndex);

                        if (iTempRetVal != ERROR_NONE)
                            break;


                        arrExtIrqDevices[iDevicesFound].m_iDeviceIndex = iDeviceIndex;
                        arrExtIrqDevices[iDevicesFound].m_iSubdeviceIndex = iSubdeviceIndex;
                        // Three slots are allocated for every entry, but only as many as the caps
                        // allow are filled.
                        arrExtIrqDevices[iDevicesFound].m_arrEdgeTypes = new Int32[MAX_EDGE_TYPES];

                        iTempRetVal = meIDS_CS.meIDS.meQuerySubdeviceCaps(iDeviceIndex, iSubdeviceIndex, out uiCurrentSubdevicesCapsBitField);

                        // Supported edges are packed from slot 0 in fixed order; caps 0x5 put
                        // rising in slot 0 and any in slot 1, with a count of 2.
                        iMyEdge = 0;

                        if ((uiCurrentSubdevicesCapsBitField & CAPS_IRQ_RISING) == CAPS_IRQ_RISING)
                        {
                            arrExtIrqDevices[iDevicesFound].m_arrEdgeTypes[iMyEdge] = EDGE_RISING;
                            ++iMyEdge;
                        }

                        if ((uiCurrentSubdevicesCapsBitField & CAPS_IRQ_FALLING) == CAPS_IRQ_FALLING)
                        {
                            arrExtIrqDevices[iDevicesFound].m_arrEdgeTypes[iMyEdge] = EDGE_FALLING;
                            ++iMyEdge;
                        }

                        if ((uiCurrentSubdevicesCapsBitField & CAPS_IRQ_ANY) == CAPS_IRQ_ANY)
                        {
                            arrExtIrqDevices[iDevicesFound].m_arrEdgeTypes[iMyEdge] = EDGE_ANY;
                            ++iMyEdge;
                        }

                        // The count set here bounds every later read of this entry's edge array.
                        arrExtIrqDevices[iDevicesFound].m_iNumberOfEdgeTypes = iMyEdge;

                        iDevicesFound++;
                        ++iSubdeviceIndex;
                    }
                    while (iSubdeviceIndex < iNumberSubdevices);
                }

            }

            // Display list of external IRQ sub-devices
            System.Console.Write("{0} External IRQ sub-devices found in System\n\n", iDevicesFound);

            // The leading number is the 1-based list position that the prompt below accepts, while
            // Device and Sub-device are the driver indices stored in the entry.
            for (iDeviceIndex = 0; iDeviceIndex < iDevicesFound; iDeviceIndex++)
            {
                System.Console.Write("{0}.   Device: {1}  Sub-device: {2} Supports ", iDeviceIndex + 1, arrExtIrqDevices[iDeviceIndex].m_iDeviceIndex, arrExtIrqDevices[iDeviceIndex].m_iSubdeviceIndex);

                for (Int32 iChannelIndex = 0; iChannelIndex < arrExtIrqDevices[iDeviceIndex].m_iNumberOfEdgeTypes; iChannelIndex++)
                {
                    if (arrExtIrqDevices[iDeviceIndex].m_arrEdgeTypes[iChannelIndex] == EDGE_RISING)
                        System.Console.Write("Rising edge");
                    else if (arrExtIrqDevices[iDeviceIndex].m_arrEdgeTypes[iChannelIndex] == EDGE_FALLING)
                        System.Console.Write("Falling edge");
                    else
                        System.Console.Write("Any edge");

                    // A comma separates edges and a newline follows the last one.
                    if (iChannelIndex < arrExtIrqDevices[iDeviceIndex].m_iNumberOfEdgeTypes - 1)
                        System.Console.Write(", ");
                    else
                        System.Console.Write("\n");
                }
            }

            System.Console.Write("Press any key to continue\n");
            System.Console.ReadKey(true);
            System.Console.Write("\n\n");


            String sString;

            // Set only when a prompt reads an empty line or the end of input; each prompt loop
            // tests it right after leaving and jumps to exitTheLoop.
            bool bQuit = false;

            do
            {
                //////////////// Choosing the desired device
                //
                // The following set of loop(s) asks the user to choose from the list of external IRQ devices
                // if more than one exist
                //
                Int32 iIndex;

                // With a single entry no prompt is shown and entry 0 is used.
                if (iDevicesFound > 1)
                {
                    do
                    {
                        System.Console.Write("Choose Subdevice:\n\n");

                        for (iIndex = 0; iIndex < iDevicesFound; iIndex++)
                        {
                            System.Console.Write("{0}.   Device: {1}  Sub-device: {2} Supports ", iIndex + 1, arrExtIrqDevices[iIndex].m_iDeviceIndex, arrExtIrqDevices[iIndex].m_iSubdeviceIndex);


                            for (Int32 iChannelIndex = 0; iChannelIndex < arrExtIrqDevices[iIndex].m_iNumberOfEdgeTypes; iChannelIndex++)
                            {
                                if (arrExtIrqDevices[iIndex].m_arrEdgeTypes[iChannelIndex] == EDGE_RISING)
                                    System.Console.Write("Rising edge");
                                else if (arrExtIrqDevices[iIndex].m_arrEdgeTypes[iChannelIndex] == EDGE_FALLING)
                                    System.Console.Write("Falling edge");
                                else
                                    System.Console.Write("Any edge");

                                if (iChannelIndex < arrExtIrqDevices[iIndex].m_iNumberOfEdgeTypes - 1)
                                    System.Console.Write(", ");
                                else
                                    System.Console.Write("\n");
                            }
                        }

                        System.Console.Write("\nYour choice (1 - {0}) (RETURN to terminate): ", iDevicesFound);
                        sString = System.Console.ReadLine();
                        System.Console.Write("\n\n");

                        // An empty line ends the program, as does the end of input, where
                        // ReadLine returns null.
                        if (string.IsNullOrEmpty(sString))        // <- CR was pressed
                        {
                            ///////////////////// The end
                            //
                            // The user has hit the carriage return; finish
                            //
                            bQuit = true;
                            break;
                        }

                        // Non-numeric input becomes 0, which fails the range test of 1 to
                        // iDevicesFound and repeats the list and prompt.
                        if (!Int32.TryParse(sString, out iIndex))
                            iIndex = 0;
                    }
                    while ((iIndex < 1) || (iIndex > iDevicesFound));

                    // The break only left the prompt loop, so the goto is needed to also leave the
                    // outer cycle.
                    if (bQuit == true)
                        goto exitTheLoop;


                    // Turns the 1-based choice into an array index; choice 3 selects
                    // arrExtIrqDevices[2].
                    iIndex--;
                }
                else
                    iIndex = 0;


                //////////////// Choosing the edge to monitor
                //
                // The following set of loop(s) asks the user to choose the edge to monitor
                // from the list of supported ones if more than one exist
                //
                Int32 iEdgeIndex;

                // The edge prompt follows the same pattern as the sub-device prompt; with one
                // supported edge, slot 0 is used without asking.
                if (arrExtIrqDevices[iIndex].m_iNumberOfEdgeTypes > 1)
                {
                    do
                    {
                        System.Console.Write("Choose trigger edge:\n\n");

                        for (iEdgeIndex = 0; iEdgeIndex < arrExtIrqDevices[iIndex].m_iNumberOfEdgeTypes; iEdgeIndex++)
                        {
                            System.Console.Write("    {0}.   ", iEdgeIndex + 1);
                            if (arrExtIrqDevices[iIndex].m_arrEdgeTypes[iEdgeIndex] == EDGE_RISING)
                                System.Console.Write("Rising edge\n");
                            else if (arrExtIrqDevices[iIndex].m_arrEdgeTypes[iEdgeIndex] == EDGE_FALLING)
                                System.Console.Write("Falling edge\n");
                            else
                                System.Console.Write("Any edge\n");
                        }

                        System.Console.Write("\nYour choice (1 - {0}) (RETURN to terminate): ", arrExtIrqDevices[iIndex].m_iNumberOfEdgeTypes);
                        sString = System.Console.ReadLine();
                        System.Console.Write("\n\n");

                        if (string.IsNullOrEmpty(sString))        // <- CR was pressed
                        {
                            ///////////////////// The end
                            //
                            // The user has hit the carriage return; finish
                            //
                            bQuit = true;
                            break;
                        }

                        if (!Int32.TryParse(sString, out iEdgeIndex))
                            iEdgeIndex = 0;
                    }
                    while ((iEdgeIndex < 1) || (iEdgeIndex > arrExtIrqDevices[iIndex].m_iNumberOfEdgeTypes));

                    if (bQuit == true)
                        goto exitTheLoop;

                    // Turns the 1-based edge choice into a slot index for m_arrEdgeTypes.
                    iEdgeIndex--;
                }
                else
                    iEdgeIndex = 0;


                if (bQuit == true)
                    goto exitTheLoop;                   // <- Terminate application


                // The callback is registered on the chosen device and sub-device before
                // meIOIrqStart, with IntPtr.Zero as its context pointer; a new delegate is created
                // on each pass of the cycle.
                meIDS_CS.meIDS.meIOIrqCB_t CB = new meIDS_CS.meIDS.meIOIrqCB_t(IrqCallback);
                iTempRetVal = meIDS_CS.meIDS.meIOIrqSetCallback(arrExtIrqDevices[iIndex].m_iDeviceIndex, arrExtIrqDevices[iIndex].m_iSubdeviceIndex, CB, System.IntPtr.Zero, NO_FLAGS);

                //////////////// Now ask the user if he is ready to start monitoring
                //
                System.Console.Write("Ready to monitor ");

                // The same slot chosen here is passed to meIOIrqStart, so the message names the
                // edge that is actually started.
                if (arrExtIrqDevices[iIndex].m_arrEdgeTypes[iEdgeIndex] == EDGE_RISING)
                    System.Console.Write("Rising edge ");
                else if (arrExtIrqDevices[iIndex].m_arrEdgeTypes[iEdgeIndex] == EDGE_FALLING)
                    System.Console.Write("Falling edge ");
                else
                    System.Console.Write("Any edge ");

                System.Console.Write("on Device: {0}, Subdevice: {1}\n\n", arrExtIrqDevices[iIndex].m_iDeviceIndex, arrExtIrqDevices[iIndex].m_iSubdeviceIndex);

                System.Console.Write("Press any key to start monitoring external interrupts\n\n");
                System.Console.Write("Press the ESC key at any time to stop monitoring interrupts\n\n");
                System.Console.ReadKey(true);


                //////////////// Now start the external interrupts
                //
                iTempRetVal = meIDS_CS.meIDS.meIOIrqStart(arrExtIrqDevices[iIndex].m_iDeviceIndex, arrExtIrqDevices[iIndex].m_iSubdeviceIndex, IRQ_CHANNEL, IRQ_MODE, arrExtIrqDevices[iIndex].m_arrEdgeTypes[iEdgeIndex], 0, NO_FLAGS);

                // A start failure closes the driver and returns directly without reaching
                // exitTheLoop or its final message.
                if (iTempRetVal != ERROR_NONE)
                {
                    System.Console.Write("****    meIOIrqStart - Error: {0}    ****\n\n", iTempRetVal);
                    System.Console.Write("Press any key to terminate\n\n");
                    System.Console.ReadKey(true);

                    meIDS_CS.meIDS.meClose(NO_FLAGS);
                    return;
                }

                System.Console.Write("Monitoring interrupts\n\n");


                //////////////// Now loop until user requests to stop
                //
                do
                {
                    // Polls without blocking; keys other than Esc are read and discarded, and only
                    // Esc leaves the loop.
                    if (System.Console.KeyAvailable == true)
                    {
                        ConsoleKeyInfo myCKey = System.Console.ReadKey(true);

                        if (myCKey.Key == ConsoleKey.Escape)
                            break;
                    }
                }
                while (true);


                //////////////// Now inform user we are stopping and ask for a key
                //
                iTempRetVal = meIDS_CS.meIDS.meIOIrqStop(arrExtIrqDevices[iIndex].m_iDeviceIndex, arrExtIrqDevices[iIndex].m_iSubdeviceIndex, IRQ_CHANNEL, NO_FLAGS);

                // Interrupts are stopped on the same device, sub-device and channel they were
                // started on; a stop failure closes the driver and ends the program.
                if (iTempRetVal != ERROR_NONE)
                {
                    System.Console.Write("****    meIOIrqStop - Error: {0}    ****\n\n", iTempRetVal);
                    System.Console.Write("Press any key to terminate\n\n");
                    System.Console.ReadKey(true);

                    meIDS_CS.meIDS.meClose(NO_FLAGS);
                    return;
                }

                System.Console.Write("Stopped monitoring interrupts\n\n");
                System.Console.Write("Press any key to continue or ESC to exit\n\n");
                ConsoleKeyInfo myCKey2 = System.Console.ReadKey(true);
                // Esc leaves the outer cycle and falls through to the closing code; any other key
                // goes back to the sub-device prompt with the same collected list.
                if (myCKey2.Key == ConsoleKey.Escape)
                    break;

            }
            while (true);

            System.Console.Write("\n\n");

        // Reached by the quit gotos, which skip the blank lines above, and by the Esc break, which
        // prints them first.
        exitTheLoop:

            // Close the meIDS driver
            meIDS_CS.meIDS.meClose(NO_FLAGS);

            System.Console.Write("Program completed successfully - Press any key to terminate\n\n");
            System.Console.ReadKey(true);
        }



        /// <summary>
        /// Target of the meIOIrqCB_t delegate. It writes the interrupt count and value when
        /// iErrorCode is ERROR_NONE and the error code otherwise, and returns 0 in both cases. The
        /// device, sub-device, channel and context arguments are not read.
        /// </summary>
        static Int32 IrqCallback(Int32 iDevice, Int32 iSubdevice, Int32 iChannel, Int32 iIrqCount, Int32 iValue, System.IntPtr pContext, Int32 iErrorCode)
        {
            if (iErrorCode == ERROR_NONE)
            {
                System.Console.Write("Interrupt: IRQ Count: {0}  Value: {1}\n", iIrqCount, iValue);
            }
            else
            {
                // Handle error
                System.Console.Write("****    IrqCallback - Error: {0}    ****\n\n", iErrorCode);
            }

            return 0;
        }


    }
}
