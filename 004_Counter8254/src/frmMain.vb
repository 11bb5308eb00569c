Imports System.Text

''' <summary>
''' Main form. coBoxSubDevs holds one entry per group of three counters, and subdeviceList holds
''' three entries per combo entry. Counter i (0 to 2) of the current selection is always looked up
''' at SelectedIndex * 3 + i, so the two lists must be filled and cleared together.
''' </summary>
Public Class frmMain

    ' In this variable the error code meOpen() is kept
    Private openErrSuccess As Integer = ME_IDS_NOTOPENED

    ' Number of lines in the data output
    Private dataLine As Integer = 0

    ' Stores information about all available counters
    Private subdeviceList As New List(Of CounterSubdevice)


    '************************************************************************************************************************
    ' Form Events
    '************************************************************************************************************************

    ' Initialize the application
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Initialize the counter combo boxes
        coBoxMode1.SelectedIndex = 0
        ' Setting these indexes raises SelectedIndexChanged. No timer runs yet, so the handlers do
        ' nothing.
        coBoxMode2.SelectedIndex = 0
        coBoxMode3.SelectedIndex = 0

        ' Open the MEiDS driver and write some information about the ME driver
        ' version to the info box.
        ' Get all devices in the system and store all Counter subdevices in a combo box.
        OpenMEiDSDriver()

    End Sub

    ' Terminate the application and close the MEiDS driver
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This is guarded by openErrSuccess, so closing is safe to reach whether or not the open
        ' succeeded.
        CloseMEiDSDriver()
    End Sub


    '************************************************************************************************************************
    ' Routines to open, close, search, handle errors...
    '************************************************************************************************************************

    ' Open the MEiDS driver
    Private Sub OpenMEiDSDriver()
        Dim driverVersion As Integer
        Dim meLibraryVersion As Integer
        Dim numDevices As Integer

        Try
            ' Open the maindriver. This driver must be opened before you use any other driver function.
            textBoxInfo.AppendText("Opening Maindriver..." & Environment.NewLine) ' write info
            ' openErrSuccess keeps ME_IDS_NOTOPENED unless this call returns. If the library is
            ' missing, the exception leaves it unchanged and CloseMEiDSDriver skips meClose.
            Me.openErrSuccess = meIDS.meOpen(0)
            If openErrSuccess = ME_OK Then ' meOpen() returns ME_OK if the driver is open.

                ' Write library and maindriver version information.
                meIDS.meQueryVersionLibrary(meLibraryVersion)
                textBoxInfo.AppendText("Library version: " & MeVersionToString(meLibraryVersion) & Environment.NewLine)
                meIDS.meQueryVersionMainDriver(driverVersion)
                textBoxInfo.AppendText("Maindriver version: " & MeVersionToString(driverVersion) & Environment.NewLine & Environment.NewLine)

                ' Retrieve hardware info and write it.
                textBoxInfo.AppendText("Retrieving hardware info..." & Environment.NewLine)
                meIDS.meQueryNumberDevices(numDevices)
                textBoxInfo.AppendText("Number of devices found: " & numDevices.ToString & Environment.NewLine)

                ' Get all Counter 8254 subdevices
                GetCounter8254Subdevices(numDevices)

            Else ' meOpen() returns an error code if the driver is not opem. In this case, write an error description
                '     to the information box.
                DisplayErrorMessage("meOpen - Error: ", Me.openErrSuccess)
            End If

        Catch exc As DllNotFoundException
            ' This is raised on the first call into the native library when it cannot be loaded.
            ' The driver is then treated as not opened.
            textBoxInfo.AppendText("The ME-iDS is not properly installed." & Environment.NewLine)
            textBoxInfo.AppendText(exc.Message & Environment.NewLine)
        End Try
    End Sub


    ' Get all Counter 8254 subdevices in the system
    Private Sub GetCounter8254Subdevices(ByVal numDevices As Integer)
        If (openErrSuccess = ME_OK) AndAlso (numDevices > 0) Then
            Dim i As Integer

            ' Get all Counter subdevices.
            textBoxInfo.AppendText("Retrieving sub-devices of type ME_TYPE_CTR (Counter), subtype ME_SUBTYPE_CTR_8254 (8254)..." & Environment.NewLine)

            ' Search for Counter subdevices of subtype ME_SUBTYPE_CTR_8254
            For i = 0 To numDevices - 1

                Dim meError As Integer
                Dim vendorId As Integer
                Dim deviceId As Integer
                Dim serialNo As Integer
                Dim busType As Integer
                Dim busNo As Integer
                Dim devNo As Integer
                Dim funcNo As Integer
                Dim plugged As Integer

                ' Query all available devices. 
                meError = meIDS.meQueryInfoDevice(i, vendorId, deviceId, serialNo, busType, busNo, devNo, funcNo, plugged)
                ' A failed query for one device is logged, and the loop goes on with the next
                ' device.
                If meError = ME_OK Then

                    ' Get all subdevices of type ME_TYPE_CTR and subtype ME_SUBTYPE_CTR_8254 of the current device
                    If plugged = &H1B0001 Then
                        GetSubdevicesByType(i, &H180006, &H190003)
                    Else
                        textBoxInfo.AppendText("Device " & i.ToString & " not plugged in" & Environment.NewLine)
                    End If
                Else
                    DisplayErrorMessage("meQueryInfoDevice Error: ", meError)
                End If
            Next

            ' Copy all Counter subdevices to the info box and select the first item in the subdevice combo box
            If coBoxSubDevs.Items.Count > 0 Then
                ' Each combo entry stands for three counters. Two entries therefore report 6.
                textBoxInfo.AppendText(String.Format("Number of Counter sub-devices found: {0}", coBoxSubDevs.Items.Count * 3) & Environment.NewLine)
                For i = 0 To coBoxSubDevs.Items.Count - 1
                    textBoxInfo.AppendText(coBoxSubDevs.Items.Item(i) & Environment.NewLine)
                Next
                textBoxInfo.AppendText(Environment.NewLine)

                ' Select the first Counter subdevice(s) in the combo box coBoxSubDevs
                coBoxSubDevs.SelectedIndex = 0
                ' Setting SelectedIndex here does not fill the group boxes by itself, so
                ' ChangeCounterSubdevices is called explicitly for the first entry.
                ChangeCounterSubdevices(coBoxSubDevs.SelectedIndex)
            Else
                textBoxInfo.AppendText("No Counter sub-devices of subtype 8254 found." & Environment.NewLine)
                ' Closing here resets openErrSuccess, so the later close from FormClosing does
                ' nothing.
                CloseMEiDSDriver()
            End If
        End If
    End Sub

    ' Store all subdevices of type and subtype to an array and to the combo box coBoxSubDevs
    Private Sub GetSubdevicesByType(ByVal idxDevice As Integer, ByVal subdeviceType As Integer, ByVal subdeviceSubtype As Integer)
        ' Get all  subdevices of this device.
        Dim meError As Integer
        Dim numSubDevs As Integer
        ' If the count query fails, this device adds no counters and no combo entry.
        meError = meIDS.meQueryNumberSubdevices(idxDevice, numSubDevs)
        If meError = ME_OK Then
            Dim subCnt As Integer = 0
            Dim subIdx As Integer = 0
            ' Its Capacity is passed as the buffer length, so the two must stay the same.
            Dim deviceName As New StringBuilder(64)

            ' Get the device name
            meIDS.meQueryNameDevice(idxDevice, deviceName, deviceName.Capacity)

            ' Search for subdevices by type
            While subIdx < numSubDevs
                Dim compatibalSubdevIdx As Integer
                ' Each search starts at subIdx, which is set just past the previous hit, so each
                ' compatible subdevice is added once. Any error return ends the search for this
                ' device.
                meError = meIDS.meQuerySubdeviceByType(idxDevice, subIdx, subdeviceType, subdeviceSubtype, compatibalSubdevIdx)
                If meError = ME_OK Then
                    Dim subdeviceText As String

                    ' Add a new item to the subdevice combobox coBoxSubDevs
                    subCnt = subCnt + 1
                    ' A combo entry is added only after every third counter found (subCnt = 3, 6,
                    ' 9, ...). This keeps one entry per three subdeviceList items.
                    If (subCnt - 1) Mod 3 = 2 Then
                        subdeviceText = deviceName.ToString
                        ' The label is computed back from the latest hit rather than from the
                        ' three indexes actually found. For example, a hit at 6 gives "Subdevices
                        ' 4, 5, 6".
                        subdeviceText = subdeviceText & ", Device " & idxDevice.ToString & String.Format(", Subdevices {0}, {1}, {2}", compatibalSubdevIdx - 2, compatibalSubdevIdx - 1, compatibalSubdevIdx)
                        coBoxSubDevs.Items.Add(subdeviceText)
                    End If

                    ' Get the subdevice capabilities
                    Dim subdeviceCaps As Integer
                    ' The capability bits read here decide which clock sources FillCounterSources
                    ' offers.
                    meIDS.meQuerySubdeviceCaps(idxDevice, compatibalSubdevIdx, subdeviceCaps)

                    ' Get the resolution of the counter
                    Dim resBits As Integer = 0
                    ' resBits stays 0 if this query fails. The maximum (1 << resBits) - 1 is then
                    ' 0, and only a preload of 0 passes the range check. With 16 bits the maximum
                    ' is 65535.
                    meIDS.meQuerySubdeviceCapsArgs(idxDevice, compatibalSubdevIdx, &H200000, resBits, 1)

                    '  Create a new subdevice object and add it to a list
                    Dim newSubdevice As New CounterSubdevice(deviceName.ToString, idxDevice, compatibalSubdevIdx, subdeviceCaps, (1 << resBits) - 1)
                    subdeviceList.Add(newSubdevice)

                    ' Next subdevice
                    subIdx = compatibalSubdevIdx + 1
                Else
                    ' meQuerySubdeviceByType returns an error if no more compatible subdevices are found or the specified subdevice is invalid.
                    Exit While
                End If
            End While

        End If
    End Sub

    ' Set the counter properties of the three counter group boxes 
    Private Sub ChangeCounterSubdevices(ByVal idx As Integer)
        ' Timers are stopped before the group boxes switch to another group. Each tick reads
        ' through coBoxSubDevs.SelectedIndex, so a running timer would otherwise read the new
        ' group's counters under the old group's settings.
        If (idx >= 0) Then

            ' First, stop all running counters
            StopTimer(ALL_TIMERS)

            ' Get the first counter subdevice and set counter properties
            Dim ctrSubdevice As CounterSubdevice
            ctrSubdevice = subdeviceList(idx * 3)
            coBoxMode1.SelectedIndex = 0
            FillCounterSources(ctrSubdevice, coBoxClockSource1)
            ' The preload box starts at the counter's largest allowed value.
            coBoxPreloadValue1.Text = ctrSubdevice.counterMaxValue.ToString
            editCtrValue1.Text = "0"
            grpBoxCounter1.Text = String.Format("Subdevice {0}", ctrSubdevice.subdevIndex)

            ' Get the second counter subdevice and set counter properties
            coBoxMode2.SelectedIndex = 0
            ctrSubdevice = subdeviceList(idx * 3 + 1)
            FillCounterSources(ctrSubdevice, coBoxClockSource2)
            coBoxPreloadValue2.Text = ctrSubdevice.counterMaxValue.ToString
            editCtrValue2.Text = "0"
            grpBoxCounter2.Text = String.Format("Subdevice {0}", ctrSubdevice.subdevIndex)

            ' Get the third counter subdevice and set counter properties
            coBoxMode3.SelectedIndex = 0
            ctrSubdevice = subdeviceList(idx * 3 + 2)
            FillCounterSources(ctrSubdevice, coBoxClockSource3)
            coBoxPreloadValue3.Text = ctrSubdevice.counterMaxValue.ToString
            editCtrValue3.Text = "0"
            grpBoxCounter3.Text = String.Format("Subdevice {0}", ctrSubdevice.subdevIndex)

        End If
    End Sub


    ' Fill the combo box with counter sources 
    Private Sub FillCounterSources(ByVal ctrSubdevice As CounterSubdevice, ByVal coBox As ComboBox)
        coBox.Items.Clear()
        ' The order of these checks sets the default, because index 0 is selected below. External
        ' is the default whenever it is supported. If no bit is set, the list stays empty and
        ' nothing is selected.
        If (ctrSubdevice.subdevCaps And 8) = 8 Then coBox.Items.Add(New ComboBoxItem("External", &H40004))
        If (ctrSubdevice.subdevCaps And 1) = 1 Then coBox.Items.Add(New ComboBoxItem("Previous", &H40001))
        If (ctrSubdevice.subdevCaps And 2) = 2 Then coBox.Items.Add(New ComboBoxItem("Internal 1 MHz", &H40002))
        If (ctrSubdevice.subdevCaps And 4) = 4 Then coBox.Items.Add(New ComboBoxItem("Internal 10 MHz", &H40003))
        If coBox.Items.Count > 0 Then coBox.SelectedIndex = 0
    End Sub

    ' Single read value of the selected counter
    Private Function SingleReadCounter(ByVal ctrIdx As Integer, ByVal editValue As TextBox) As Integer
        Dim counterSubdevice As CounterSubdevice
        Dim counterSingleio() As meIDS.meIOSingle_t
        Dim meError As Integer = 0

        ' Only read if the selection of the combobox is valid.
        If coBoxSubDevs.SelectedIndex >= 0 Then

            ' Get a counter subdevice from the selection.
            counterSubdevice = subdeviceList(coBoxSubDevs.SelectedIndex * 3 + ctrIdx)

            ' Create a single I/O object array for config and counter value
            ReDim counterSingleio(1)

            ' Set the counter value 
            counterSingleio(0).iDevice = counterSubdevice.deviceIndex
            counterSingleio(0).iSubdevice = counterSubdevice.subdevIndex
            counterSingleio(0).iChannel = 0
            counterSingleio(0).iDir = &HF0001
            counterSingleio(0).iValue = 0
            counterSingleio(0).iTimeOut = 0
            counterSingleio(0).iFlags = 0
            counterSingleio(0).iErrno = 0

            ' Do the I/O single read
            meError = meIDS.meIOSingle(counterSingleio(0), 1, 0)
            ' iValue is read back from element 0 after the call, so the call has to fill that
            ' element in place.
            If meError = ME_OK Then
                editValue.Text = counterSingleio(0).iValue.ToString
            Else
                ' The error text replaces the value in the box. The callers decide separately
                ' whether to log it and stop polling.
                editValue.Text = "Error " & meError.ToString
            End If
        End If
        ' With nothing selected, no read happens and the initial 0 is returned.
        Return meError
    End Function

    ' Single write counter
    Private Function SingleWriteCounter(ByVal ctrIdx As Integer) As Boolean
        ' Only process I/O if the subdevice combo box contains a value
        If coBoxSubDevs.SelectedIndex >= 0 Then
            Dim ctrSubdevice As CounterSubdevice
            Dim counterSingleIo() As meIDS.meIOSingle_t
            Dim clockSource As Integer
            Dim counterMode As Integer
            Dim meError As Integer
            Dim preloadValue As Integer
            Dim strCtrMode As String
            Dim strClockSource As String

            ' Get the subdevice and counter settings of the selected counter
            ctrSubdevice = subdeviceList(coBoxSubDevs.SelectedIndex * 3 + ctrIdx)
            Try
                Select Case ctrIdx
                    Case 0
                        ' Parse runs before AddCoBoxValue, so text that is not an Integer never
                        ' enters the drop-down history. An empty or non-numeric box raises
                        ' FormatException, a number beyond Integer OverflowException; both are
                        ' caught below.
                        preloadValue = Integer.Parse(coBoxPreloadValue1.Text)
                        AddCoBoxValue(coBoxPreloadValue1, coBoxPreloadValue1.Text)
                        counterMode = Ctr8254Modes(coBoxMode1.SelectedIndex)
                        strCtrMode = coBoxMode1.Text
                        clockSource = coBoxClockSource1.SelectedItem.GetValue()
                        strClockSource = coBoxClockSource1.Text
                    Case 1
                        preloadValue = Integer.Parse(coBoxPreloadValue2.Text)
                        AddCoBoxValue(coBoxPreloadValue2, coBoxPreloadValue2.Text)
                        counterMode = Ctr8254Modes(coBoxMode2.SelectedIndex)
                        strCtrMode = coBoxMode2.Text
                        clockSource = coBoxClockSource2.SelectedItem.GetValue()
                        strClockSource = coBoxClockSource2.Text
                    Case 2
                        preloadValue = Integer.Parse(coBoxPreloadValue3.Text)
                        AddCoBoxValue(coBoxPreloadValue3, coBoxPreloadValue3.Text)
                        counterMode = Ctr8254Modes(coBoxMode3.SelectedIndex)
                        strCtrMode = coBoxMode3.Text
                        clockSource = coBoxClockSource3.SelectedItem.GetValue()
                        strClockSource = coBoxClockSource3.Text
                    Case Else
                        Return False
                End Select

                ' The allowed range is 0 to counterMaxValue. For a 16-bit counter that is 0 to
                ' 65535.
                If preloadValue < 0 Or preloadValue > ctrSubdevice.counterMaxValue Then
                    Throw New ArgumentOutOfRangeException("Preload value is out of range. Allowed values are from 0..." & ctrSubdevice.counterMaxValue.ToString)
                Else
                    ' Configure the counter subdevice.
                    ' The values of hw gate source, hw trigger edge, hw trigger source and flags are 0
                    meError = meIDS.meIOSingleConfig(ctrSubdevice.deviceIndex, ctrSubdevice.subdevIndex, 0, counterMode, clockSource, &H70001, 0, 0, 0)
                    ' The configure call sets mode and clock source. If it fails, no preload is
                    ' written and False is returned, so btnRun keeps its timer off.
                    If meError <> ME_OK Then
                        DisplayErrorMessage("meIOSingleConfig - Error: ", meError)
                        Return False
                    End If

                    ' Create a single I/O object array for config and the preload value
                    ReDim counterSingleIo(1)

                    ' Set the preload value
                    counterSingleIo(0).iDevice = ctrSubdevice.deviceIndex
                    counterSingleIo(0).iSubdevice = ctrSubdevice.subdevIndex
                    counterSingleIo(0).iChannel = 0
                    counterSingleIo(0).iDir = &HF0002
                    counterSingleIo(0).iValue = preloadValue
                    counterSingleIo(0).iTimeOut = 0
                    counterSingleIo(0).iFlags = 0
                    counterSingleIo(0).iErrno = 0

                    ' Do the I/O single call
                    meError = meIDS.meIOSingle(counterSingleIo(0), 1, 0)
                    ' True is returned only after both the configure and the preload write
                    ' succeed. The Run buttons rely on this to decide whether to start their
                    ' timer.
                    If meError = ME_OK Then
                        ' Only successful writes are numbered. The format pads to two digits, so 1
                        ' prints "01" while 100 prints "100".
                        dataLine += 1
                        textBoxInfo.AppendText(String.Format("{0:00}", dataLine) & " Write to " & ctrSubdevice.deviceName & ",  Device: " & ctrSubdevice.deviceIndex.ToString & ",  Subdevice: " & ctrSubdevice.subdevIndex.ToString & ",  Counter mode: " & strCtrMode & ",  Clock source: " & strClockSource & ",  Preload value: " & preloadValue.ToString & Environment.NewLine)
                        Return True
                    Else
                        DisplayErrorMessage("meIOSingle - Error: ", meError)
                    End If
                End If

            Catch exc As ArgumentOutOfRangeException
                MessageBox.Show(exc.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch exc As FormatException
                MessageBox.Show(exc.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch exc As OverflowException
                MessageBox.Show(exc.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        Return False
    End Function

    ' Reset a counter subdevice
    Private Sub ResetSubdevice(ByVal ctrIdx As Integer)
        ' Only process I/O if the subdevice combo box coBoxSubDevs contains a valid value
        If coBoxSubDevs.SelectedIndex >= 0 Then
            Dim ctrSubdevice As CounterSubdevice
            Dim meError As Integer

            ' Polling stops before the reset so no tick reads the subdevice mid-reset.
            StopTimer(ctrIdx)

            ' Get the counter subdevice and set it to a known state
            ctrSubdevice = subdeviceList(coBoxSubDevs.SelectedIndex * 3 + ctrIdx)
            meError = meIDS.meIOResetSubdevice(ctrSubdevice.deviceIndex, ctrSubdevice.subdevIndex, 0)
            If meError = ME_OK Then
                textBoxInfo.AppendText("Reset Device " & ctrSubdevice.deviceIndex.ToString & ", Subdevice " & ctrSubdevice.subdevIndex.ToString & Environment.NewLine)
            Else
                DisplayErrorMessage("meIOResetSubdevice - Error: ", meError)
            End If
        End If
    End Sub

    ' Stop the counters
    Private Sub btnStop1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop1.Click
        StopTimer(0)
    End Sub
    Private Sub btnStop2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop2.Click
        StopTimer(1)
    End Sub
    Private Sub btnStop3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop3.Click
        StopTimer(2)
    End Sub

    ' Stop the timer of the counter and enable its run button
    Private Sub StopTimer(ByVal ctrIdx As Integer)
        ' Any index other than 0, 1 or 2 stops all three timers and re-enables all three Run
        ' buttons.
        Select Case ctrIdx
            Case 0
                tmr1.Enabled = False
                btnRun1.Enabled = True
            Case 1
                tmr2.Enabled = False
                btnRun2.Enabled = True
            Case 2
                tmr3.Enabled = False
                btnRun3.Enabled = True
            Case Else
                tmr1.Enabled = False
                btnRun1.Enabled = True
                tmr2.Enabled = False
                btnRun2.Enabled = True
                tmr3.Enabled = False
                btnRun3.Enabled = True
        End Select
    End Sub


    ' Close the MEiDS driver
    Private Sub CloseMEiDSDriver()
        If openErrSuccess = ME_OK Then
            Dim meError As Integer
            meError = meIDS.meClose(0)
            ' Resetting the state makes a second call a no-op and keeps later guards from using a
            ' closed driver.
            Me.openErrSuccess = ME_IDS_NOTOPENED
            ' The list and the combo are cleared together to keep the SelectedIndex * 3 mapping
            ' valid.
            subdeviceList.Clear()
            coBoxSubDevs.Items.Clear()
        End If
    End Sub


    ' Convert an integer version number to a string.
    Private Function MeVersionToString(ByVal version As Integer) As String
        Return String.Format("{0}.{1}.{2}.{3}", version >> 24, &HFF And (version >> 16), &HFF And (version >> 8), &HFF And version)
    End Function

    ' Display an error message in the info box
    Private Sub DisplayErrorMessage(ByVal message As String, ByVal meError As Integer)
        ' The length passed to meErrorGetMessage must match this capacity of 256.
        Dim errStr As New StringBuilder(256)
        textBoxInfo.AppendText(message & meError.ToString & Environment.NewLine)
        meIDS.meErrorGetMessage(meError, errStr, 256)
        textBoxInfo.AppendText("ErrorMessage: " & errStr.ToString & Environment.NewLine)
    End Sub

    '************************************************************************************************************************
    ' Button and timer events
    '************************************************************************************************************************

    ' Terminate the application
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ' Clear the hardware information text box
    Private Sub btnClearHwInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearHwInfo.Click
        ' Clear info
        textBoxInfo.Clear()
        ' The line numbering restarts together with the cleared output.
        dataLine = 0
    End Sub

    ' About box
    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        My.Forms.AboutBox1.ShowDialog()
    End Sub

    ' Clock source, counter modus and selected index of the combo boxes were changed. 
    ' Stop the running counter.
    Private Sub coBoxClockSource1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles coBoxClockSource1.SelectedIndexChanged
        ' Programmatic selection changes, such as those from FillCounterSources and
        ' ChangeCounterSubdevices, also raise this event. The guard limits it to a timer that is
        ' actually running.
        If tmr1.Enabled Then StopTimer(0)
    End Sub
    Private Sub coBoxClockSource2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles coBoxClockSource2.SelectedIndexChanged
        If tmr2.Enabled Then StopTimer(1)
    End Sub
    Private Sub coBoxClockSource3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles coBoxClockSource3.SelectedIndexChanged
        If tmr3.Enabled Then StopTimer(2)
    End Sub
    Private Sub coBoxMode1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles coBoxMode1.SelectedIndexChanged
        If tmr1.Enabled Then StopTimer(0)
    End Sub
    Private Sub coBoxMode2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles coBoxMode2.SelectedIndexChanged
        If tmr2.Enabled Then StopTimer(1)
    End Sub
    Private Sub coBoxMode3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles coBoxMode3.SelectedIndexChanged
        If tmr3.Enabled Then StopTimer(2)
    End Sub


    ' Preload the counters with a value. Write to the info box if something fails.
    Private Sub btnPreload1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreload1.Click
        ' The timer stops first so no tick reads while the counter is being reconfigured. After a
        ' preload alone, the counter is not polled.
        StopTimer(0)
        SingleWriteCounter(0)
    End Sub
    Private Sub btnPreload2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreload2.Click
        StopTimer(1)
        SingleWriteCounter(1)
    End Sub
    Private Sub btnPreload3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreload3.Click
        StopTimer(2)
        SingleWriteCounter(2)
    End Sub

    ' All three timers are activated with tmr1, tmr2 and tmr3. On timer tick, single read to the counters is executed.
    Private Sub tmr1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr1.Tick
        Dim meError As Integer = SingleReadCounter(0, editCtrValue1)
        ' Error 52 neither stops the timer nor is logged. The value box still shows "Error 52" for
        ' that tick, and polling continues.
        If (meError <> ME_OK) AndAlso (meError <> 52) Then
            ' Disable the timer if an error occures
            StopTimer(0)
            DisplayErrorMessage(grpBoxCounter1.Text & " meIOSingle Error: ", meError)
        End If
    End Sub
    Private Sub tmr2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr2.Tick
        Dim meError As Integer = SingleReadCounter(1, editCtrValue2)
        If (meError <> ME_OK) AndAlso (meError <> 52) Then
            ' Disable the timer if an error occures
            StopTimer(1)
            DisplayErrorMessage(grpBoxCounter2.Text & " meIOSingle Error: ", meError)
        End If
    End Sub
    Private Sub tmr3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr3.Tick
        Dim meError As Integer = SingleReadCounter(2, editCtrValue3)
        If (meError <> ME_OK) AndAlso (meError <> 52) Then
            ' Disable the timer if an error occures
            StopTimer(2)
            DisplayErrorMessage(grpBoxCounter3.Text & " meIOSingle Error: ", meError)
        End If
    End Sub

    ' Start the timer tmr1, tmr2 and tmr3. After the timer has started, the counter is started and reads the 
    ' values periodically.
    Private Sub btnRun1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRun1.Click
        ' The Run button is disabled before writing, so a second click cannot start the same
        ' counter twice. If the write fails, it is re-enabled here; after a successful start,
        ' StopTimer re-enables it.
        btnRun1.Enabled = False
        If SingleWriteCounter(0) Then
            tmr1.Enabled = True
        Else
            btnRun1.Enabled = True
        End If
    End Sub
    Private Sub btnRun2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRun2.Click
        btnRun2.Enabled = False
        If SingleWriteCounter(1) Then
            tmr2.Enabled = True
        Else
            btnRun2.Enabled = True
        End If
    End Sub
    Private Sub btnRun3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRun3.Click
        btnRun3.Enabled = False
        If SingleWriteCounter(2) Then
            tmr3.Enabled = True
        Else
            btnRun3.Enabled = True
        End If
    End Sub

    ' Read current values of the counters
    Private Sub btnRead1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRead1.Click
        ' Read Counter value
        Dim meError As Integer = SingleReadCounter(0, editCtrValue1)
        If (meError <> ME_OK) Then
            DisplayErrorMessage(grpBoxCounter1.Text & " meIOSingle Error: ", meError)
        End If
    End Sub
    Private Sub btnRead2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRead2.Click
        ' Read Counter value
        Dim meError As Integer = SingleReadCounter(1, editCtrValue2)
        If (meError <> ME_OK) Then
            DisplayErrorMessage(grpBoxCounter2.Text & " meIOSingle Error: ", meError)
        End If
    End Sub
    Private Sub btnRead3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRead3.Click
        ' Read Counter value
        Dim meError As Integer = SingleReadCounter(2, editCtrValue3)
        If (meError <> ME_OK) Then
            DisplayErrorMessage(grpBoxCounter3.Text & " meIOSingle Error: ", meError)
        End If
    End Sub

    ' Stop the counters and reset the subdevice 
    Private Sub btnReset1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset1.Click
        ResetSubdevice(0)
        ' The display is set to 0 even if the reset failed or nothing was selected.
        editCtrValue1.Text = "0"
    End Sub
    Private Sub btnReset2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset2.Click
        ResetSubdevice(1)
        editCtrValue2.Text = "0"
    End Sub
    Private Sub btnReset3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset3.Click
        ResetSubdevice(2)
        editCtrValue3.Text = "0"
    End Sub


    ' Add a new value to the combo box. The string is trimmed and compared to the existing items and is added only
    ' if the new value is not an empty text or already present.
    Private Sub AddCoBoxValue(ByVal coBox As ComboBox, ByVal newStr As String)
        ' Items are compared after trimming, so " 10 " does not duplicate "10". IndexOf compares
        ' whole strings, though, so "010" is still added as a separate entry.
        Dim str As String = newStr.Trim()
        If ((str.Length > 0) AndAlso (coBox.Items.IndexOf(str) < 0)) Then
            coBox.Items.Add(str)
        End If
    End Sub
End Class
