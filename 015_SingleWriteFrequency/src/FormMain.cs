/*
 * Runs a window that drives frequency-output subdevices through the meIDS driver library. When the
 * form is first shown, it fills the port-configuration choices, opens the driver, scans every
 * plugged-in device for frequency-out subdevices and lists them. subdeviceList and the
 * coBoxSubDevs items are cleared and appended together, so every handler uses the combo's
 * SelectedIndex directly as a list index. Set Config, Read Data and Write Data act on the selected
 * device, subdevice and channel through meIOSingleConfig and meIOSingle; Write Data first converts
 * seconds to hardware ticks. All results and errors are appended to textBoxInfo and numbered by
 * the shared dataLine counter, and closing the form closes the driver.
 */
using meIDS_CS;
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;

namespace Single_Write_Frequency
{
    public partial class FormMain : Form
    {
        /// <summary>
        /// Value reported by meQueryInfoDevice for a plugged in device.
        /// </summary>
        private const int ME_PLUGGED_IN = 0x1B0001;

        /// <summary>
        /// Return value of meOpen.
        /// </summary>
        int openErrSuccess = Constants.ME_IDS_NOTOPENED;

        /// <summary>
        /// Running number printed in front of each timing and read/write result line, formatted
        /// with at least two digits. It is raised once per successful step and reset to zero only
        /// by Clear Output. A fully successful Write Data adds 4: total-time conversion, total
        /// write, first-phase conversion and first-phase write.
        /// </summary>
        int dataLine = 0;

        /// <summary>
        /// List of FO subdevices with index of device and subdevice.
        /// </summary>
        List<FoSubdevice> subdeviceList = new List<FoSubdevice>();

        public FormMain()
        {
            // Only the controls are built here; the driver is opened later in FormMain_Shown, so
            // nothing touches the hardware during construction.
            InitializeComponent();
        }

        /// <summary>
        /// Sets initial values, opens devices and gets required informations.
        /// </summary>
        private void FormMain_Shown(object sender, EventArgs e)
        {
            // Initialize write values
            txtBoxFirstPhase.Text = String.Format("{0:G}", 0.2);

            // Initialize port configuration combobox
            coBoxPortConfiguration.Items.Add(new ComboBoxItem("High impedance", (int)meIDS.meIOSingleConfigType.FO_PORT_NOUSE));
            // Each item carries a driver port-config constant as its value, which
            // btnSetConfig_Click reads back through GetValue.
            coBoxPortConfiguration.Items.Add(new ComboBoxItem("Sink", (int)meIDS.meIOSingleConfigType.FO_PORT_SINK));
            coBoxPortConfiguration.Items.Add(new ComboBoxItem("Source", (int)meIDS.meIOSingleConfigType.FO_PORT_SOURCE));
            // Selecting index 0 makes high impedance the default and keeps SelectedItem non-null
            // for the cast in btnSetConfig_Click.
            coBoxPortConfiguration.SelectedIndex = 0;

            // open devices and get all required info
            OpenMEiDSDriver();
        }

        /// <summary>
        /// CloseMEiDSDriver checks openErrSuccess itself, so this is harmless when the driver never
        /// opened or was already closed after an empty scan.
        /// </summary>
        private void FormMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            CloseMEiDSDriver();
        }

        /// <summary>
        /// Close raises FormClosing, so the driver is also closed on this path.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Opens driver and query number of devices found.
        /// </summary>
        private void OpenMEiDSDriver()
        {
            // Only DllNotFoundException is caught, which is raised when the native library cannot
            // be loaded on the first call into it; any other exception propagates.
            try
            {
                textBoxInfo.AppendText("Opening Maindriver..." + System.Environment.NewLine);

                // Call open function
                openErrSuccess = meIDS.meOpen(0);
                // openErrSuccess keeps meOpen's result; zero means opened, and GetFoSubdevices and
                // CloseMEiDSDriver both test for zero. On a non-zero result, the device buttons
                // keep the disabled state set in the designer.
                if (openErrSuccess == 0)
                {
                    int version;
                    // The return codes of the version queries are not checked; each packed version
                    // is printed through MeVersionToString.
                    meIDS.meQueryVersionLibrary(out version);
                    textBoxInfo.AppendText("Library version: " + MeVersionToString(version) + System.Environment.NewLine);

                    meIDS.meQueryVersionMainDriver(out version);
                    textBoxInfo.AppendText("Maindriver version: " + MeVersionToString(version) + System.Environment.NewLine);
                    textBoxInfo.AppendText(System.Environment.NewLine);

                    int numDevices;
                    // Query the number of connected devices.
                    meIDS.meQueryNumberDevices(out numDevices);
                    // The count is the number of device indexes the scan walks; GetFoSubdevices
                    // still checks each index's plugged state before scanning it.
                    textBoxInfo.AppendText("Number of devices found: " + numDevices.ToString() + System.Environment.NewLine);

                    // Scan all plugged in devices for FO subdevices
                    btnReadData.Enabled = GetFoSubdevices(numDevices);
                    // The scan result stored in btnReadData.Enabled is copied to the reset, write
                    // and config buttons, so all four start out enabled or disabled together.
                    btnResetSubdev.Enabled = btnReadData.Enabled;
                    btnWriteData.Enabled = btnReadData.Enabled;
                    btnSetConfig.Enabled = btnReadData.Enabled;
                }
                else
                {
                    DisplayErrorMessage("meOpen - Error: ", openErrSuccess);
                }
            }
            catch (DllNotFoundException dllNotFoundException)
            {
                // Here openErrSuccess still holds ME_IDS_NOTOPENED, so a later CloseMEiDSDriver
                // does nothing.
                textBoxInfo.AppendText("The ME-iDS is not properly installed." + System.Environment.NewLine);
                textBoxInfo.AppendText(dllNotFoundException.Message + System.Environment.NewLine);
            }
        }

        /// <summary>
        /// Enumerates all FO subdevices of all devices and displays them in the Subdevice combobox.
        /// </summary>
        /// <param name="numDevices">The number of devices found.</param>
        private bool GetFoSubdevices(int numDevices)
        {
            // Returns true when at least one subdevice is listed in coBoxSubDevs. If the driver is
            // not open, the lists are left as they are and their current count decides the result.
            int err;

            // For all plugged in devices
            if (openErrSuccess == 0)
            {
                textBoxInfo.AppendText("Retrieving subdevices of type ME_TYPE_FO (Frequency-Out)..." + System.Environment.NewLine);

                // The list and both combos are emptied together so that the indexes in
                // subdeviceList and coBoxSubDevs start aligned at zero.
                subdeviceList.Clear();
                coBoxSubDevs.Items.Clear();
                coBoxChannel.Items.Clear();

                // Request device information.
                int vendorId, deviceId, serialNo, busType, busNo, devNo, funcNo, plugged;
                int i, j;
                // A device whose info query fails is skipped without a message. Only a plugged
                // status equal to ME_PLUGGED_IN leads to a subdevice scan; any other status is
                // reported as not plugged in.
                for (i = 0; i < numDevices; ++i)
                {
                    err = meIDS.meQueryInfoDevice(i, out vendorId, out deviceId, out serialNo,out busType,
                      out busNo, out devNo, out funcNo, out plugged);
                    if (err == 0)
                    {
                        // Check whether the device is plugged in
                        if (plugged == ME_PLUGGED_IN)
                        {
                            GetSubdevicesByType(i, (int)meIDS.meSubdeviceType_t.ME_TYPE_FO);
                        }
                        else
                        {
                            textBoxInfo.AppendText("Device " + i.ToString() + " not plugged in" + System.Environment.NewLine);
                        }
                    }
                }

                // Display result in WinForms-Interface
                if (coBoxSubDevs.Items.Count > 0)
                {
                    // The printed lines are the same strings stored in the combo by
                    // GetSubdevicesByType.
                    textBoxInfo.AppendText("Number of Frequency-Out subdevices found: " +
                        coBoxSubDevs.Items.Count.ToString() + System.Environment.NewLine);
                    for (j = 0; j < coBoxSubDevs.Items.Count; j++)
                        textBoxInfo.AppendText(coBoxSubDevs.Items[j] + System.Environment.NewLine);
                    textBoxInfo.AppendText(System.Environment.NewLine);

                    // Selecting index 0 raises coBoxSubDevs_SelectedIndexChanged, which fills the
                    // channel combo and sets whether port configuration is enabled.
                    coBoxSubDevs.SelectedIndex = 0;
                }
                else
                {
                    textBoxInfo.AppendText("No Frequency-Out subdevices found." + System.Environment.NewLine);
                    // With no frequency-out subdevice, the driver is closed at once. That resets
                    // openErrSuccess and empties the lists, so the return below yields false.
                    CloseMEiDSDriver();
                }
            }

            // The count of listed subdevices, not err, decides the result; failed device queries
            // alone do not make it false.
            return (coBoxSubDevs.Items.Count > 0);
        }

        /// <summary>
        /// Scan all subdevices, find and store relevant information for subdevices of a certain type.
        /// </summary>
        /// <param name="idxDevice"> Index of device.</param>
        /// <param name="subdeviceType">Type of subdevice.</param>
        private void GetSubdevicesByType(int idxDevice, int subdeviceType)
        {
            int ret;
            // Its capacity of 64 is passed to meQueryNameDevice as the buffer length. The one
            // device name fetched here is reused for every matching subdevice of this device.
            StringBuilder strBuilder = new StringBuilder(64);
            int numOfSubdevices, numOfChannels, subdevCaps;
            int subDevIdx;

            // Get number of subdevices
            ret = meIDS.meQueryNumberSubdevices(idxDevice, out numOfSubdevices);
            // If the subdevice count cannot be queried, this device contributes nothing to the
            // lists.
            if(ret == 0)
            {
                // The name query's return code is not checked; the builder's current text is used
                // as the device name.
                meIDS.meQueryNameDevice(idxDevice, strBuilder, strBuilder.Capacity);

                // List all subdevices
                for (int t = 0; t < numOfSubdevices; t++)
                {
                    // t is passed as the search position, and subDevIdx receives the index of the
                    // matching subdevice of the requested type, with any subtype accepted.
                    ret = meIDS.meQuerySubdeviceByType(idxDevice, t, subdeviceType, (int)meIDS.meSubdeviceSubtype_t.ME_SUBTYPE_ANY,
                        out subDevIdx);
                    if (ret == 0)
                    {
                        // Get number of channels
                        meIDS.meQueryNumberChannels(idxDevice, subDevIdx, out numOfChannels);
                        // Get subdevice caps
                        meIDS.meQuerySubdeviceCaps(idxDevice, subDevIdx, out subdevCaps);

                        // Store information
                        subdeviceList.Add(new FoSubdevice(strBuilder.ToString(), idxDevice, subDevIdx, numOfChannels,
                            subdevCaps));

                        // The entry is appended right after the matching FoSubdevice, so the combo
                        // index and the list index refer to the same subdevice.
                        coBoxSubDevs.Items.Add(strBuilder.ToString() +
                            ", " +
                            " Device " + idxDevice.ToString() +
                            ", " +
                            " Subdevice " + subDevIdx.ToString() +
                            ", " +
                            " Type: " + GetSubDevTypeName(subdeviceType) +
                            ", " +
                            " Channels: " + numOfChannels.ToString()
                            );

                        // Assigning the found index to t, followed by the loop's t++, resumes the
                        // search just past the match. For example, with matches at 2 and 5, the
                        // searches start at 0, 3 and 6. A non-zero return ends the loop via break.
                        t = subDevIdx; // Set for next search
                    }
                    else // Not found
                        break;
                }
            }
        }

        private void btnResetSubdev_Click(object sender, EventArgs e)
        {
            // The selected combo index picks the matching FoSubdevice, whose device and subdevice
            // indexes address the driver call.
            FoSubdevice foSubdevice = subdeviceList[coBoxSubDevs.SelectedIndex];
            int deviceIndex = foSubdevice.deviceIndex;
            int subdevIndex = foSubdevice.subdevIndex;

            // The reset uses no flags; success logs the indexes, and failure logs the code plus
            // the driver's error text.
            int ret = meIDS.meIOResetSubdevice(deviceIndex, subdevIndex, (int)meIDS.meResetModeSubdevice_t.ME_RESET_SUBDEVICE_NO_FLAGS);
            if (ret == 0)
                textBoxInfo.AppendText("Reset Device " + deviceIndex.ToString() +
                    ", Subdevice " + subdevIndex.ToString() +
                    System.Environment.NewLine);
            else
                DisplayErrorMessage("Error resetting Subdevice", ret);
        }

        private void btnSetConfig_Click(object sender, EventArgs e)
        {
            // Requiring items in the combo keeps the subdeviceList lookup below from running on an
            // empty list.
            if (coBoxSubDevs.Items.Count > 0)
            {
                FoSubdevice foSubdevice = subdeviceList[coBoxSubDevs.SelectedIndex];
                int deviceIndex = foSubdevice.deviceIndex;
                int subdevIndex = foSubdevice.subdevIndex;
                // The combo index equals the channel number, because
                // coBoxSubDevs_SelectedIndexChanged fills the channel combo with 0 up to
                // numOfChannels-1 in order.
                int channel = coBoxChannel.SelectedIndex;
                int portConfiguration;
                string outputConfigStr;
                int outputConfig;
                int ret;

                // The checked radio button picks the output-config constant, and its visible text
                // is reused in the log line.
                if (rBtnImmediateOutput.Checked)
                {
                    outputConfig = (int)meIDS.meIOSingleConfigType.FO_OUTPUT_CONFIG_IMMEDIATE;
                    outputConfigStr = rBtnImmediateOutput.Text;
                }
                else
                {
                    outputConfig = (int)meIDS.meIOSingleConfigType.FO_OUTPUT_CONFIG_SYNCHRONOUS;
                    outputConfigStr = rBtnSynchronousOutput.Text;
                }

                // The port choice is taken from the combo only when the caps word has the
                // configurable-ports bit. Otherwise FO_PORT_NOUSE is sent, matching the combo
                // being disabled for such subdevices.
                if ((foSubdevice.subdeviceCaps & (int)meIDS.meCapsSubdevice_t.ME_CAPS_SUBDEVICE_HAS_CONFIGURABLE_PORTS) ==
                    (int)meIDS.meCapsSubdevice_t.ME_CAPS_SUBDEVICE_HAS_CONFIGURABLE_PORTS)
                {
                    portConfiguration = ((ComboBoxItem)coBoxPortConfiguration.SelectedItem).GetValue;
                }
                else
                    portConfiguration = (int)meIDS.meIOSingleConfigType.FO_PORT_NOUSE;

                // The arguments are device, subdevice, channel, port configuration, 0, output
                // configuration, then three zeros.
                ret = meIDS.meIOSingleConfig(deviceIndex, subdevIndex, channel,
                                             portConfiguration, 0, outputConfig,
                                             0,
                                             0,
                                             0);
                if (ret == 0)
                    textBoxInfo.AppendText("Set config: Device " + deviceIndex.ToString() +
                        ", Subdevice " + subdevIndex.ToString() +
                        ", Channel " + channel.ToString() +
                        ", " + outputConfigStr + System.Environment.NewLine);
                else
                    DisplayErrorMessage("meIOSingleConfig - Error: ", ret);
            }
        }

        private void btnReadData_Click(object sender, EventArgs e)
        {
            if (coBoxSubDevs.Items.Count > 0)
            {
                FoSubdevice foSubdevice = subdeviceList[coBoxSubDevs.SelectedIndex];
                int deviceIndex = foSubdevice.deviceIndex;
                int subdevIndex = foSubdevice.subdevIndex;
                int channel = coBoxChannel.SelectedIndex;
                int flags;
                int ret;

                // A one-element array is used so that element 0 can be passed by ref, with a count
                // of 1, to meIOSingle.
                meIDS.meIOSingle_t[] meIOSingle;

                // Prepare read parameter events structure
                meIOSingle = new meIDS.meIOSingle_t[1];
                meIOSingle[0].iDevice = deviceIndex;
                meIOSingle[0].iSubdevice = subdevIndex;
                meIOSingle[0].iChannel = channel;
                // The read-config direction is used, and the flags set below choose which
                // configured value comes back in iValue.
                meIOSingle[0].iDir = (int)meIDS.meIOSingleDir_t.ME_IO_SINGLE_DIR_READ_CONFIG;

                textBoxInfo.AppendText(System.Environment.NewLine + "Read Data" + System.Environment.NewLine);
                // First read time total
                flags = (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_NO_FLAGS;
                // The first request carries PERIOD_TOTAL, and its iValue is printed as the total
                // ticks.
                flags |= (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_TOTAL;

                // iValue is zeroed before the call; a successful call leaves the read value in it.
                meIOSingle[0].iValue = 0;
                meIOSingle[0].iTimeOut = 0;
                meIOSingle[0].iFlags = flags;

                ret = meIDS.meIOSingle(ref meIOSingle[0], 1, 0);

                if (ret == 0)
                {
                    dataLine++;
                    textBoxInfo.AppendText(String.Format("{0:00}", dataLine) + " Read from " +
                        foSubdevice.deviceName +
                        ",  Device: " + deviceIndex.ToString() +
                        ",  Subdevice: " + subdevIndex.ToString() +
                        ",  Channel: " + channel.ToString() +
                        ",  Ticks total: " + meIOSingle[0].iValue.ToString() +
                        System.Environment.NewLine);

                    // Second read time first phase
                    flags = (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_NO_FLAGS;
                    // The same entry is reused with only the flags changed to PERIOD_UP. Device,
                    // channel and direction stay the same, and the total value from the first read
                    // is overwritten.
                    flags |= (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_UP;

                    meIOSingle[0].iFlags = flags;

                    ret = meIDS.meIOSingle(ref meIOSingle[0], 1, 0);

                    if (ret == 0)
                    {
                        dataLine++;
                        textBoxInfo.AppendText(String.Format("{0:00}", dataLine) + " Read from " +
                            foSubdevice.deviceName +
                            ",  Device: " + deviceIndex.ToString() +
                            ",  Subdevice: " + subdevIndex.ToString() +
                            ",  Channel: " + channel.ToString() +
                            ",  Ticks first phase: " + meIOSingle[0].iValue.ToString() +
                            System.Environment.NewLine);
                    }
                }

                // ret holds the first failing call. If the total read fails, the first-phase read
                // is never attempted, and both cases share this single error report.
                if (ret != 0)
                    DisplayErrorMessage("meIOSingle - Error: ", ret);
            }
        }

        private void btnWriteData_Click(object sender, EventArgs e)
        {
            int flags;
            double reqTimeSec, achievTimeSec;
            double firstPhaseTimeSec;
            int ticksLow;
            int ticksHigh;
            int ret;

            // Check availablability of subdevices
            if ((subdeviceList.Count > 0) && (coBoxSubDevs.SelectedIndex >= 0))
            {
                FoSubdevice foSubdevice = subdeviceList[coBoxSubDevs.SelectedIndex];
                int deviceIndex = foSubdevice.deviceIndex;
                int subdevIndex = foSubdevice.subdevIndex;
                // The channel combo index is the channel number; it is -1 if no channel is
                // selected.
                int channel = coBoxChannel.SelectedIndex;
                meIDS.meIOSingle_t[] meIOSingle;

                textBoxInfo.AppendText(System.Environment.NewLine + "Write Data" + System.Environment.NewLine);

                // Prepare write config parameter events structure
                flags = (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_NO_FLAGS;
                // Flags for the total-time write: synchronous output only when that radio button
                // is checked, plus the clock-source and hardware-tick flags every time.
                if (rBtnSynchronousOutput.Checked == true)
                    flags |= (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_SYNCHRONOUS_OUTPUT;
                flags |= (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_CLOCKSOURCE_USE_MECLOCK;
                flags |= (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_TICKSTYPE_HARDWARE;

                try
                {
                    // Double.Parse uses the current culture. FormMain_Shown writes 0.2 with the
                    // same culture, so the decimal separator matches; non-numeric text throws and
                    // is caught below.
                    reqTimeSec = Double.Parse(txtBoxTotalTime.Text);
                    // achievTimeSec is passed by ref. It goes in as the requested seconds and
                    // comes back as the time the conversion produced, which is printed next to the
                    // request.
                    achievTimeSec = reqTimeSec;
                    firstPhaseTimeSec = Double.Parse(txtBoxFirstPhase.Text);

                    // Get tick value for output time
                    ret = meIDS.meIOSingleTimeToTicks(deviceIndex, subdevIndex,
                        (int)meIDS.meIOSingleTimerType_t.ME_IO_SINGLE_TIME_MODE_DETERMINE_TOTAL_TIME,
                        ref achievTimeSec, out ticksLow, out ticksHigh, 0);

                    // Only ticksLow is carried forward; it becomes iValue of the write below.
                    if (ret == 0)
                    {
                        dataLine++;
                        textBoxInfo.AppendText(String.Format("{0:00}", dataLine) +
                            String.Format(" Required time sec: {0:G6}", reqTimeSec) +
                            String.Format(",  Achieved time sec: {0:G6}", achievTimeSec) +
                            ",  Ticks total: " + ticksLow.ToString() +
                            System.Environment.NewLine);

                        // Prepare individual write command event
                        meIOSingle = new meIDS.meIOSingle_t[1];
                        meIOSingle[0].iDevice = deviceIndex;
                        meIOSingle[0].iSubdevice = subdevIndex;
                        meIOSingle[0].iChannel = channel;
                        meIOSingle[0].iDir = (int)meIDS.meIOSingleDir_t.ME_IO_SINGLE_DIR_WRITE;
                        // The tick count from the total-time conversion is the value written.
                        meIOSingle[0].iValue = ticksLow;
                        meIOSingle[0].iTimeOut = 0;
                        meIOSingle[0].iFlags = flags;

                        // write Total-Time
                        ret = meIDS.meIOSingle(ref meIOSingle[0], 1, 0);
                        if (ret == 0)
                        {
                            dataLine++;
                            textBoxInfo.AppendText(String.Format("{0:00}", dataLine) + " Write to " +
                                foSubdevice.deviceName +
                                ",  Device: " + deviceIndex.ToString() +
                                ",  Subdevice: " + subdevIndex.ToString() +
                                ",  Channel: " + channel.ToString() +
                                String.Format(",  Achieved time sec: {0:G6}", achievTimeSec) +
                                ",  Ticks total: " + meIOSingle[0].iValue.ToString() +
                                System.Environment.NewLine);


                            // Write first Phase time

                            // Prepare write config parameter events structure
                            flags = (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_NO_FLAGS;
                            // The flags are rebuilt from scratch for the first-phase write.
                            // PERIOD_UP marks the first phase, and the sync, low-level and
                            // soft-start bits are added only for the checked options, so high
                            // level and hard start leave their bits clear.
                            flags |= (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_UP;
                            if (rBtnSynchronousOutput.Checked == true)
                                flags |= (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_SYNCHRONOUS_OUTPUT;
                            if (rBtnStartLevelLow.Checked == true)
                                flags |= (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_SYNC_STARTLEVEL_LOW;
                            if (rBtnStarttypeSoft.Checked == true)
                                flags |= (int)meIDS.meIOSingleFlags_t.ME_IO_SINGLE_SYNC_STARTTYPE_SOFT;

                            // achievTimeSec still holds the achieved total time, so it is reset to
                            // the requested first-phase time before the second conversion.
                            achievTimeSec = firstPhaseTimeSec;

                            // Get tick value for output time
                            ret = meIDS.meIOSingleTimeToTicks(deviceIndex, subdevIndex,
                                (int)meIDS.meIOSingleTimerType_t.ME_IO_SINGLE_TIME_MODE_DETERMINE_FIRST_PHASE_TIME,
                                ref achievTimeSec, out ticksLow, out ticksHigh, 0);

                            if (ret == 0)
                            {
                                dataLine++;
                                textBoxInfo.AppendText(String.Format("{0:00}", dataLine) +
                                    String.Format(" Required time sec: {0:G6}", firstPhaseTimeSec) +
                                    String.Format(",  Achieved time sec: {0:G6}", achievTimeSec) +
                                    ",  Ticks 1st phase: " + ticksLow.ToString() +
                                    System.Environment.NewLine);

                                // Prepare individual write command event
                                meIOSingle[0].iDevice = deviceIndex;
                                // The entry from the total write is refilled with the same
                                // addressing; only iValue and the flags differ from before.
                                meIOSingle[0].iSubdevice = subdevIndex;
                                meIOSingle[0].iChannel = channel;
                                meIOSingle[0].iDir = (int)meIDS.meIOSingleDir_t.ME_IO_SINGLE_DIR_WRITE;
                                meIOSingle[0].iValue = ticksLow;
                                meIOSingle[0].iTimeOut = 0;
                                meIOSingle[0].iFlags = flags;

                                ret = meIDS.meIOSingle(ref meIOSingle[0], 1, 0);
                                if (ret == 0)
                                {
                                    dataLine++;
                                    textBoxInfo.AppendText(String.Format("{0:00}", dataLine) + " Write to " +
                                        foSubdevice.deviceName +
                                        ",  Device: " + deviceIndex.ToString() +
                                        ",  Subdevice: " + subdevIndex.ToString() +
                                        ",  Channel: " + channel.ToString() +
                                        String.Format(",  Achieved time sec: {0:G6}", achievTimeSec) +
                                        ",  Ticks 1st phase: " + meIOSingle[0].iValue.ToString() +
                                        System.Environment.NewLine);
                                }
                            }
                        }
                    }

                    // Each step runs only after the previous one returned zero, so ret holds the
                    // first failing code and only that code is reported.
                    if (ret != 0)
                        DisplayErrorMessage("Error: ", ret);
                }
                catch (Exception ex)
                {
                    // Any exception in the block, including a parse failure, is shown by its
                    // message.
                    textBoxInfo.AppendText("Error: " + ex.Message);
                }
            }
        }

        private void CloseMEiDSDriver()
        {
            // The guard makes repeated calls harmless: after one close, openErrSuccess is no
            // longer zero.
            if (openErrSuccess == 0)
            {
                // Closing the driver
                meIDS.meClose(0);
                // Resetting to ME_IDS_NOTOPENED also makes GetFoSubdevices skip its scan until the
                // driver is opened again.
                openErrSuccess = Constants.ME_IDS_NOTOPENED;

                // Disables the read, reset and config buttons and empties subdeviceList and both
                // combos, keeping their indexes aligned at empty.
                btnReadData.Enabled = false;
                btnResetSubdev.Enabled = false;
                btnSetConfig.Enabled = false;
                subdeviceList.Clear();
                coBoxSubDevs.Items.Clear();
                coBoxChannel.Items.Clear();
            }
        }

        private void coBoxSubDevs_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The channel combo is emptied first, so when nothing is selected it stays empty and
            // no channel is preselected.
            coBoxChannel.Items.Clear();

            if (coBoxSubDevs.SelectedIndex >= 0)
            {
                FoSubdevice foSubdevice = subdeviceList[coBoxSubDevs.SelectedIndex];
                // Channel entries are the numbers 0 up to numOfChannels-1, so a channel's combo
                // index equals its number.
                for (int i = 0; i < foSubdevice.numOfChannels; i++)
                    coBoxChannel.Items.Add(i.ToString());

                // Port configuration is selectable only when the subdevice's caps word contains
                // the configurable-ports bit.
                coBoxPortConfiguration.Enabled = ((foSubdevice.subdeviceCaps &
                    (int)meIDS.meCapsSubdevice_t.ME_CAPS_SUBDEVICE_HAS_CONFIGURABLE_PORTS) ==
                    (int)meIDS.meCapsSubdevice_t.ME_CAPS_SUBDEVICE_HAS_CONFIGURABLE_PORTS);
            }

            // The first channel is preselected whenever any channels exist.
            if (coBoxChannel.Items.Count > 0)
                coBoxChannel.SelectedIndex = 0;
        }

        private void DisplayErrorMessage(String message, int meError)
        {
            // The capacity of 256 is passed to meErrorGetMessage as the buffer length for the
            // driver's error text.
            StringBuilder strBuilder = new StringBuilder(256);
            // Prints the caller's prefix with the numeric code, then the driver's message on a
            // separate line.
            textBoxInfo.AppendText(message + meError.ToString() + System.Environment.NewLine);
            meIDS.meErrorGetMessage(meError, strBuilder, strBuilder.Capacity);
            textBoxInfo.AppendText("ErrorMessage: " + strBuilder + System.Environment.NewLine);
        }

        private string GetSubDevTypeName(int subdeviceType)
        {
            string name;
            // Maps a subdevice type constant to its name. An unknown value falls through to
            // hexadecimal; for example, 300 gives "0x12C".
            switch (subdeviceType)
            {
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_INVALID:
                    name = "ME_TYPE_INVALID";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_AI:
                    name = "ME_TYPE_AI";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_AO:
                    name = "ME_TYPE_AO";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_DIO:
                    name = "ME_TYPE_DIO";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_DO:
                    name = "ME_TYPE_DO";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_DI:
                    name = "ME_TYPE_DI";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_CTR:
                    name = "ME_TYPE_CTR";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_EXT_IRQ:
                    name = "ME_TYPE_EXT_IRQ";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_FIO:
                    name = "ME_TYPE_FIO";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_FO:
                    name = "ME_TYPE_FO";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_FI:
                    name = "ME_TYPE_FI";
                    break;
                case (int)meIDS.meSubdeviceType_t.ME_TYPE_FPGA:
                    name = "ME_TYPE_FPGA";
                    break;
                default:
                    name = String.Format("0x{0:X}", subdeviceType);
                    break;
            }

            return name;
        }

        private void btnClearHwInfo_Click(object sender, EventArgs e)
        {
            textBoxInfo.Clear();

            // Restarts numbering so the next result line after clearing is 01.
            dataLine = 0;
        }

        private String MeVersionToString(int version)
        {
            return String.Format("{0}.{1}.{2}.{3}",
                version >> 24,
                (version >> 16) & 0xFF,
                (version >> 8) & 0xFF,
                (version) & 0xFF);
        }

        private void btnAbout_Click(object sender, EventArgs e)
        {
            // The about box is shown modally, blocking this form until it is closed.
            AboutBox1 about = new AboutBox1();
            about.ShowDialog();
        }
    }
}
