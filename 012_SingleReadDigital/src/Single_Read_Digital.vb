' Windows Forms front end that opens the ME-iDS driver when the form is shown, lists the
' digital-in and digital in/out subdevices of plugged-in devices, and performs one-shot reads of
' the chosen subdevice. Discovery fills two collections in step: subdeviceList holds DiSubdevice
' records and coBoxSubDevs holds their display strings, so a combo box index selects the matching
' record for the read and reset buttons. openErrSuccess doubles as the open/closed flag, so
' CloseMEiDSDriver releases the driver only once, whether it runs after an empty discovery or on
' form closing. DiSubdevice derives the bit-width flags for the single read from the channel
' count.
Imports meIDS_CS

Public Class frmMain

    ''' <summary>
    ''' Holds the meOpen result and serves as the driver-open flag; it starts as ME_IDS_NOTOPENED
    ''' and is set back to it on close, so any value other than SUCCESS means no close call is due.
    ''' </summary>
    Private openErrSuccess As Integer = ME_IDS_NOTOPENED
    ''' <summary>
    ''' Running number of successful reads shown at the start of each output line; reset to zero
    ''' when the output box is cleared.
    ''' </summary>
    Private dataLine As Integer
    ''' <summary>
    ''' Kept in the same order as coBoxSubDevs.Items, because both are appended together in
    ''' GetSubdevicesByType and cleared together in CloseMEiDSDriver; the read and reset handlers
    ''' rely on this to map SelectedIndex to a record.
    ''' </summary>
    Dim subdeviceList As New List(Of DiSubdevice)

    ' When the form is shown, this method will be called.
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Open the ME-iDS driver when the form is shown. 
        ' Therefore meOpen() will be executed.
        OpenMEiDSDriver()
    End Sub
    
    ' Only close the whole application when clicking the Close button
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    
    ''' <summary>
    ''' Safe to run even if discovery already closed the driver, because CloseMEiDSDriver checks
    ''' openErrSuccess first.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Close the ME-iDS driver when the application is closed. Therefore meClose() will be executed.
        CloseMEiDSDriver()
    End Sub

    ''' <summary>
    ''' Version and device-count queries ignore their return codes, so on failure the displayed
    ''' values are whatever the variables held (zero for fresh locals).
    ''' </summary>
    Private Sub OpenMEiDSDriver()
        Dim version As Integer
        Dim numDevices As Integer
        Try

            textBoxInfo.AppendText("Opening Maindriver..." & System.Environment.NewLine)
            openErrSuccess = meIDS.meOpen(0)
            If openErrSuccess = SUCCESS Then
                '--- Query Library version and main driver version                
                meIDS.meQueryVersionLibrary(version)
                textBoxInfo.AppendText("Library version: " & VersionToString(version) & System.Environment.NewLine)
                meIDS.meQueryVersionMainDriver(version)
                textBoxInfo.AppendText("Maindriver version: " & VersionToString(version) & System.Environment.NewLine)
                textBoxInfo.AppendText(System.Environment.NewLine)
                ' --- Query number of devices
                meIDS.meQueryNumberDevices(numDevices)
                textBoxInfo.AppendText("Number of devices found: " & numDevices.ToString() & System.Environment.NewLine)
                ' --- Get all the DI and DIO sub devices
                btnSingleRead.Enabled = GetDiDioSubdevices(numDevices)
                btnResetSubdev.Enabled = btnSingleRead.Enabled
            Else
                ' meOpen failed, so openErrSuccess keeps the error code and the buttons stay
                ' disabled.
                DisplayErrorMessage("meOpen - Error: ", openErrSuccess)
            End If
        Catch ex As DllNotFoundException
            textBoxInfo.AppendText("The ME-iDS is not properly installed." & System.Environment.NewLine)
            textBoxInfo.AppendText(ex.Message & System.Environment.NewLine)
        End Try
    End Sub


    Private Function GetDiDioSubdevices(numDevices As Integer) As Boolean
        Dim vendorId As Integer
        Dim deviceId As Integer
        Dim serialNo As Integer
        Dim busType As Integer
        Dim busNo As Integer
        Dim devNo As Integer
        Dim funcNo As Integer
        Dim devState As Integer
        Dim meError As Integer

        ' Skipping the scan when the driver is not open still lets the final line return False,
        ' since the combo box is then empty.
        If openErrSuccess = SUCCESS Then
            textBoxInfo.AppendText("Retrieving sub-devices of type ME_TYPE_DI (Digital In) and ME_TYPE_DIO (Digital In/Out)..." & System.Environment.NewLine)

            ' Go through all devices
            For iDeviceIdx As Integer = 0 To numDevices - 1
                meError = meIDS.meQueryInfoDevice(iDeviceIdx, vendorId, deviceId, serialNo, _
                                                  busType, busNo, devNo, funcNo, devState)
                If (meError = SUCCESS) Then
                    ' Check if device is plugged in
                    If (devState = 1769473) Then
                        ' DI is queried before DIO for each device, so the list is grouped by
                        ' device with digital-in entries first.
                        GetSubdevicesByType(iDeviceIdx, ME_TYPE_DI)     ' Get Subdevice digital in 
                        GetSubdevicesByType(iDeviceIdx, ME_TYPE_DIO)     ' Get Subdevice digital in/out 
                    Else
                        textBoxInfo.AppendText("Device " & iDeviceIdx.ToString() & " not plugged in" & System.Environment.NewLine)
                    End If
                End If
            Next

            ' Display subdevices
            If (coBoxSubDevs.Items.Count > 0) Then
                textBoxInfo.AppendText("Number of DI or DIO sub-devices found: " & coBoxSubDevs.Items.Count.ToString() & System.Environment.NewLine)
                For i As Integer = 0 To coBoxSubDevs.Items.Count - 1
                    textBoxInfo.AppendText(coBoxSubDevs.Items(i) & System.Environment.NewLine)
                Next
                textBoxInfo.AppendText(System.Environment.NewLine)
                ' Preselecting the first entry gives the read and reset handlers a valid
                ' SelectedIndex from the start.
                coBoxSubDevs.SelectedIndex = 0
            Else
                textBoxInfo.AppendText("No DI or DIO sub-devices found." & System.Environment.NewLine)
                ' With nothing to read, the driver is released at once; this also clears the
                ' buttons and both collections.
                CloseMEiDSDriver()
            End If
        End If
        Return coBoxSubDevs.Items.Count > 0
    End Function

    ' Get the subdevices of a type. Each one found is added to the list.
    Private Sub GetSubdevicesByType(ByVal idxDevice As Integer, ByVal subdeviceType As Integer)
        Dim meError As Integer
        Dim subdeviceIndex As Integer
        Dim iNumOfSubdevices As Integer
        Dim iNumOfChannels As Integer

        meError = meIDS.meQueryNumberSubdevices(idxDevice, iNumOfSubdevices)
        If (meError = SUCCESS) Then
            Dim iSub As Integer = 0
            While iSub < iNumOfSubdevices
                meError = meIDS.meQuerySubdeviceByType(idxDevice, iSub, subdeviceType, 1638404, subdeviceIndex)
                If (meError = SUCCESS) Then
                    Dim deviceName As New System.Text.StringBuilder(64)
                    ' The channel count decides the flags in DiSubdevice; its return code is not
                    ' checked, so a failed query leaves the previous count in iNumOfChannels.
                    meIDS.meQueryNumberChannels(idxDevice, subdeviceIndex, iNumOfChannels)
                    ' The buffer capacity of 64 matches the length passed to the driver.
                    meError = meIDS.meQueryNameDevice(idxDevice, deviceName, 64)
                    If (meError = SUCCESS) Then
                        ' If the DiSubdevice constructor throws for an unsupported channel count,
                        ' neither collection gets the entry, keeping them aligned.
                        subdeviceList.Add(New DiSubdevice(deviceName.ToString(), idxDevice, subdeviceIndex, iNumOfChannels))
                        coBoxSubDevs.Items.Add(deviceName.ToString() & ",  Device " & idxDevice.ToString() & ",  Subdevice " & _
                                               subdeviceIndex.ToString() & ",  Type: " & GetSubDevTypeName(subdeviceType) & _
                                               ",  Channels: " & iNumOfChannels.ToString())
                    End If
                    ' Continue searching after the found subdevice
                    iSub = subdeviceIndex + 1
                Else
                    Exit Sub
                End If
            End While
        End If
    End Sub

    Private Sub btnSingleRead_Click(sender As Object, e As EventArgs) Handles btnSingleRead.Click
        ' Only accept config if subdevice was selcted
        If (coBoxSubDevs.SelectedIndex >= 0) Then
            Dim meError As Integer
            ' Valid because SelectedIndex in the combo box equals the position of the same
            ' subdevice in subdeviceList.
            Dim subInfo As DiSubdevice = subdeviceList.Item(coBoxSubDevs.SelectedIndex)
            
            ' Configure the single read
            meError = meIDS.meIOSingleConfig(subInfo.deviceIndex, subInfo.subdevIndex, 0, _
                                                            851969, 0, _
                                                            0, _
                                                            0, _
                                                            0, _
                                                            subInfo.singleConfigFlag)
            ' The read runs only after configuration succeeded, using the same device and
            ' subdevice indexes.
            If meError = SUCCESS Then

                ' Read digital input from channel 0
                Dim singleList(1) As meIDS.meIOSingle_t
                ' The array has two elements (VB bounds are inclusive), but only element 0 is
                ' passed, with a count of 1.
                singleList(0).iDevice = subInfo.deviceIndex
                singleList(0).iSubdevice = subInfo.subdevIndex
                singleList(0).iChannel = 0
                singleList(0).iDir = 983041
                singleList(0).iValue = 0        ' Values for bit 0-31
                singleList(0).iTimeOut = 0
                ' Same bit-width flag as used for configuration, both taken from the channel
                ' count.
                singleList(0).iFlags = subInfo.singleTypeFlag
                singleList(0).iErrno = 0

                ' Read data                
                meError = meIDS.meIOSingle(singleList(0), 1, 0)

                If meError = SUCCESS Then
                    ' Counted only on success, so failed reads leave gaps in no numbering.
                    dataLine = dataLine + 1
                    ' With dataLine 7 and value 165 on an 8-channel subdevice the line reads "07
                    ' Read from …, Value hex: &HA5, bin: …, dec: 165".
                    textBoxInfo.AppendText(String.Format("{0:00}", dataLine) & " Read from " & subInfo.deviceName & _
                                           ",  Device: " & subInfo.deviceIndex.ToString() & _
                                           ",  Subdevice: " & subInfo.subdevIndex.ToString() & _
                                           String.Format(",  Value hex: &H{0:X}", singleList(0).iValue) & _
                                           ",  bin: " & IntToBin(singleList(0).iValue, subInfo.numOfChannels) & _
                                           ",  dec: " & singleList(0).iValue.ToString() & _
                                           System.Environment.NewLine)
                Else
                    DisplayErrorMessage("meIOSingle - Error: ", meError)
                End If
            Else
                DisplayErrorMessage("meIOSingleConfig - Error: ", meError)
            End If
        End If
    End Sub

    Private Sub btnResetSubdev_Click(sender As Object, e As EventArgs) Handles btnResetSubdev.Click
        Dim meError As Integer
        ' No index check is made here; the button is enabled only while the combo box holds
        ' entries and one is preselected.
        Dim subInfo As DiSubdevice = subdeviceList.Item(coBoxSubDevs.SelectedIndex)

        ' Reset subdevice
        meError = meIDS.meIOResetSubdevice(subInfo.deviceIndex, subInfo.subdevIndex, 0)

        If meError = SUCCESS Then
            textBoxInfo.AppendText("Reset Device " & subInfo.deviceIndex.ToString() & ", Subdevice " & _
                                   subInfo.subdevIndex.ToString() & System.Environment.NewLine)
        Else
            DisplayErrorMessage("Error resetting Subdevice ", meError)
        End If
    End Sub

#Region " Utility Methods"
    ''' <summary>
    ''' Falls back to a hex string for codes not listed, for example 255 gives "&amp;HFF".
    ''' </summary>
    Private Function GetSubDevTypeName(ByVal subdeviceType As Integer)
        Dim subdeviceTypeName As String
        Select Case subdeviceType
            Case ME_TYPE_INVALID
                subdeviceTypeName = "ME_TYPE_INVALID"
            Case ME_TYPE_AI
                subdeviceTypeName = "ME_TYPE_AI"
            Case ME_TYPE_AO
                subdeviceTypeName = "ME_TYPE_AO"
            Case ME_TYPE_DIO
                subdeviceTypeName = "ME_TYPE_DIO"
            Case ME_TYPE_DO
                subdeviceTypeName = "ME_TYPE_DO"
            Case ME_TYPE_DI
                subdeviceTypeName = "ME_TYPE_DI"
            Case ME_TYPE_CTR
                subdeviceTypeName = "ME_TYPE_CTR"
            Case ME_TYPE_EXT_IRQ
                subdeviceTypeName = "ME_TYPE_EXT_IRQ"
            Case ME_TYPE_FIO
                subdeviceTypeName = "ME_TYPE_FIO"
            Case ME_TYPE_FO
                subdeviceTypeName = "ME_TYPE_FO"
            Case ME_TYPE_FI
                subdeviceTypeName = "ME_TYPE_FI"
            Case ME_TYPE_FPGA
                subdeviceTypeName = "ME_TYPE_FPGA"
            Case Else
                subdeviceTypeName = String.Format("&H{0:X}", subdeviceType)
        End Select
        Return subdeviceTypeName
    End Function

    ''' <summary>
    ''' Returns an empty string when dispDigits is not one of the DIGITNUMS entries; otherwise emits
    ''' dispDigits binary digits, most significant nibble first.
    ''' </summary>
    Private Function IntToBin(val As Integer, dispDigits As Integer) As String
        Dim i As Integer
        Dim tmp As Integer
        Dim isFound As Boolean = False
        Dim result As String = ""
        'attention: dispDigits must be power of 2 !!!

        ' loop to check if dispdigits is present in array
        ' if not present --> error
        For i = 0 To DIGITNUMS.Length - 1
            If (dispDigits = DIGITNUMS(i)) Then
                isFound = True
                Exit For
            End If
        Next

        If (isFound) Then
            If (dispDigits = 1) Then
                ' A single-channel subdevice shows only bit 0.
                tmp = (val And 1)
                result = tmp.ToString()
            Else
                ' convert from 4bit nibbles and index into BIN_STR array
                For i = ((dispDigits >> 2) - 1) To 0 Step -1
                    ' For dispDigits 8 and val &HA5, i runs 1 then 0, taking nibbles &HA and &H5
                    ' and concatenating BIN_STR(10) and BIN_STR(5); for 24 channels i starts at 5,
                    ' so six nibbles are shown.
                    tmp = (val >> (i * 4)) And &HF   'take 4bit nibble at time
                    result = result & BIN_STR(tmp)
                Next
            End If
        Else
            ' error. dispDigits not present in array
        End If
        Return (result)
    End Function

    Private Sub DisplayErrorMessage(ByVal message As String, ByVal meError As Integer)
        ' The capacity of 256 matches the length passed to meErrorGetMessage.
        Dim errorMessageString As New System.Text.StringBuilder(256)
        ' The numeric code is printed first so it appears even if the message lookup returns
        ' nothing.
        textBoxInfo.AppendText(message & meError.ToString() & System.Environment.NewLine)
        'Call meErrorGetMessage to get the corresponding error message text from meError
        meIDS.meErrorGetMessage(meError, errorMessageString, 256)

        'Print ErrorMessage
        textBoxInfo.AppendText("ErrorMessage: " & errorMessageString.ToString() & System.Environment.NewLine)
    End Sub

#End Region

    ''' <summary>
    ''' Guarded by openErrSuccess so a second call does nothing; resetting the flag, disabling both
    ''' buttons and clearing both collections together prevents stale selections after close.
    ''' </summary>
    Private Sub CloseMEiDSDriver()
        ' If no error was occurred during opening Maindriver, ME-iDS driver can be closed.
        If openErrSuccess = SUCCESS Then
            meIDS.meClose(0)
            openErrSuccess = ME_IDS_NOTOPENED
            btnSingleRead.Enabled = False
            btnResetSubdev.Enabled = False
            subdeviceList.Clear()
            coBoxSubDevs.Items.Clear()
        End If
    End Sub

    Private Sub btnClearHwInfo_Click(sender As Object, e As EventArgs) Handles btnClearHwInfo.Click
        ' Clearing the log also restarts read numbering at 01.
        textBoxInfo.Clear()
        dataLine = 0
    End Sub

    ' Convert the Version Information in unsigned int format to String
    Private Function VersionToString(version As Integer) As String
        Return String.Format("{0}.{1}.{2}.{3}", version >> 24, (version >> 16) And &HFF, (version >> 8) And &HFF, version And &HFF)
    End Function


    Private Sub btnAbout_Click(sender As Object, e As EventArgs) Handles btnAbout.Click
        AboutBox1.ShowDialog()
    End Sub

End Class

''' <summary>
''' Record of one discovered subdevice, including the flags used for its single read.
''' </summary>
Public Class DiSubdevice
    Public deviceName As String
    Public deviceIndex As Integer
    Public subdevIndex As Integer
    Public numOfChannels As Integer
    Public singleConfigFlag As Integer
    Public singleTypeFlag As Integer

    Public Sub New(ByVal DevName As String, ByVal DeviceIdx As Integer, ByVal SubdevIdx As Integer, ByVal NumChannels As Integer)
        deviceName = DevName
        deviceIndex = DeviceIdx
        subdevIndex = SubdevIdx
        numOfChannels = NumChannels
        ' Flags are set last so an unsupported channel count throws after the other fields are
        ' filled and the object is never returned.
        SetSingleFlags(NumChannels)
    End Sub

    ' The flags define the number of bits to read/write.
    Private Sub SetSingleFlags(NumberOfChannels As Integer)
        ' Maps 1, 8, 16, 24 and 32 channels to flags 1, 2, 4, 8 and 8; config and type flags
        ' always get the same value.
        Select Case (NumberOfChannels)
            Case 1
                Me.singleConfigFlag = 1
                Me.singleTypeFlag = 1
            Case 8
                Me.singleConfigFlag = 2
                Me.singleTypeFlag = 2
            Case 16
                Me.singleConfigFlag = 4
                Me.singleTypeFlag = 4
            ' 24 and 32 channels share the widest flag, so a 24-bit subdevice is read with the
            ' same width as a 32-bit one.
            Case 24
                Me.singleConfigFlag = 8
                Me.singleTypeFlag = 8
            Case 32
                Me.singleConfigFlag = 8
                Me.singleTypeFlag = 8
            Case Else
                ' Any other channel count is rejected, which keeps the subdevice out of both
                ' discovery collections.
                Throw New ArgumentException("Number of channels is not supported. Channels: " & NumberOfChannels.ToString())
        End Select
    End Sub
End Class
