' Finds frequency-input subdevices through the meIDS driver, lets the user configure and reset
' one, and reads one of its channels twice. The form's Shown event opens the driver, which logs
' versions, scans every device and fills subdeviceList and coBoxSubDevs in step. Only then are the
' action buttons enabled. Each later handler maps the combo box index straight into subdeviceList,
' so the two must stay in the same order. The driver is closed when no subdevice is found or when
' the form closes; openErrSuccess guards against a second close.
Imports System.Text

Public Class frmMain
    ''' <summary>
    ''' Holds the meOpen result; 0 means the driver is open, and every other value makes
    ''' CloseMEiDSDriver and GetFiSubdevices do nothing.
    ''' </summary>
    Private openErrSuccess As Integer = Constants.ME_IDS_NOTOPENED
    ''' <summary>
    ''' Running number printed before each reading, formatted with two digits (5 gives "05", 123
    ''' gives "123"), and reset to 0 when the log is cleared.
    ''' </summary>
    Private dataLine As Integer
    ''' <summary>
    ''' Parallel to coBoxSubDevs.Items: entry i describes combo item i, because both are added
    ''' together and cleared together.
    ''' </summary>
    Private subdeviceList As New List(Of FiSubdevice)

    Private Sub frmMain_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' Opening on Shown rather than Load lets the log text box appear on screen while the
        ' driver is being queried.
        OpenMEiDSDriver()
    End Sub

    Private Sub frmMain_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CloseMEiDSDriver()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#Region "Open MEiDSDriver and FiSubdevice"
    Private Sub OpenMEiDSDriver()
        Try
            textBoxInfo.AppendText("Opening Maindriver..." & Environment.NewLine)

            ' A DllNotFoundException from this first native call, or any later one in the block,
            ' is caught below and reported in the log instead of ending the program.
            openErrSuccess = meIDS.meOpen(0)
            If (openErrSuccess = 0) Then
                Dim version As Integer
                ' The results of the version and device-count queries are not checked; on failure
                ' the variables keep whatever the calls leave in them.
                meIDS.meQueryVersionLibrary(version)
                textBoxInfo.AppendText("Library version: " & MeVersionToString(version) & Environment.NewLine)

                meIDS.meQueryVersionMainDriver(version)
                textBoxInfo.AppendText("Maindriver version: " & MeVersionToString(version) & Environment.NewLine)

                textBoxInfo.AppendText(Environment.NewLine)

                Dim numDevices As Integer
                meIDS.meQueryNumberDevices(numDevices)
                textBoxInfo.AppendText("Number of devices found: " & numDevices.ToString() & Environment.NewLine)

                ' All three buttons follow the scan result, so they become usable only when at
                ' least one subdevice was listed and selected.
                btnSingleRead.Enabled = GetFiSubdevices(numDevices)
                btnResetSubdev.Enabled = btnSingleRead.Enabled
                btnConfig.Enabled = btnSingleRead.Enabled
            Else
                DisplayErrorMessage("meOpen - Error: ", openErrSuccess)
            End If
        Catch ex As DllNotFoundException
            textBoxInfo.AppendText("The ME-iDS is not properly installed." & Environment.NewLine)
            textBoxInfo.AppendText(ex.Message & Environment.NewLine)
        End Try
    End Sub

    Private Function GetFiSubdevices(ByVal numDevices As Integer) As Boolean
        If (openErrSuccess = 0) Then
            textBoxInfo.AppendText("Retrieving subdevices of type ME_TYPE_FI (Frequency In)..." & Environment.NewLine)

            Dim iDevice As Integer
            Dim iVendorId As Integer
            Dim iDeviceId As Integer
            Dim iSerialNo As Integer
            Dim iBusType As Integer
            Dim iBusNo As Integer
            Dim iDevNo As Integer
            Dim iFuncNo As Integer
            Dim iPlugged As Integer
            Dim iError As Integer

            ' Devices whose info query fails are skipped without a log entry.
            For iDevice = 0 To numDevices - 1
                iError = meIDS.meQueryInfoDevice(iDevice, iVendorId, iDeviceId, iSerialNo, iBusType, iBusNo, iDevNo, iFuncNo, iPlugged)
                If (iError = 0) Then
                    ' Only devices reporting this plugged state are searched, for the type that
                    ' GetSubDevTypeName names ME_TYPE_FI; the rest are logged as not plugged in.
                    If (iPlugged = &H1B0001) Then
                        GetSubdevicesByType(iDevice, &H18000A)
                    Else
                        textBoxInfo.AppendText("Device " & iDevice.ToString() & " not plugged in" & Environment.NewLine)
                    End If
                End If
            Next

            If (coBoxSubDevs.Items.Count > 0) Then
                textBoxInfo.AppendText("Number of FI subdevices found: " & coBoxSubDevs.Items.Count.ToString() & Environment.NewLine)
                For i As Integer = 0 To (coBoxSubDevs.Items.Count - 1)
                    textBoxInfo.AppendText(coBoxSubDevs.Items(i) & Environment.NewLine)
                Next

                textBoxInfo.AppendText(Environment.NewLine)
                ' Setting the index raises SelectedIndexChanged, which fills the channel list for
                ' the first subdevice.
                coBoxSubDevs.SelectedIndex = 0
            Else
                textBoxInfo.AppendText("No FI subdevices found in system." & Environment.NewLine)
                ' With nothing to work on, the driver is released at once; the later close on
                ' FormClosing then finds openErrSuccess non-zero and does nothing.
                CloseMEiDSDriver()
            End If
        End If

        Return coBoxSubDevs.Items.Count > 0
    End Function

    ''' <summary>
    ''' Walks one device's subdevices by repeated type searches, each starting just past the last
    ''' hit, so no subdevice is added twice.
    ''' </summary>
    Private Sub GetSubdevicesByType(ByVal idxDevice As Integer, ByVal subdeviceType As Integer)
        Dim numQuerySubdevices, numQueryChannels, querySubdevice As Integer
        Dim iError As Integer = meIDS.meQueryNumberSubdevices(idxDevice, numQuerySubdevices)
        If (iError = 0) Then
            Dim paramSubdevice As Integer = 0

            Dim sbName As StringBuilder = New StringBuilder(64)
            ' The name is read once per device and reused for every subdevice entry from that
            ' device.
            meIDS.meQueryNameDevice(idxDevice, sbName, sbName.Capacity)
            ' If a search returns index 1, the next one starts at 2; the loop ends when the start
            ' index reaches the subdevice count or a search fails.
            While paramSubdevice < numQuerySubdevices
                iError = meIDS.meQuerySubdeviceByType(idxDevice, paramSubdevice, subdeviceType, &H190004, querySubdevice)
                If (iError = 0) Then
                    meIDS.meQueryNumberChannels(idxDevice, querySubdevice, numQueryChannels)
                    ' The list entry and the combo item are added at the same point so their
                    ' indexes match.
                    subdeviceList.Add(New FiSubdevice(sbName.ToString(), idxDevice, querySubdevice, numQueryChannels))

                    coBoxSubDevs.Items.Add(sbName.ToString() & ",  Device " & idxDevice.ToString() & ",  Subdevice " & querySubdevice.ToString() & ",  Type: " & GetSubDevTypeName(subdeviceType) & ",  Channels: " & numQueryChannels.ToString() & Environment.NewLine)
                    paramSubdevice = querySubdevice + 1
                Else
                    Return
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' Resets the shared state to "not opened" and empties both the list and the combo box
    ''' together, keeping them in step.
    ''' </summary>
    Private Sub CloseMEiDSDriver()
        If (openErrSuccess = 0) Then
            meIDS.meClose(0)
            openErrSuccess = Constants.ME_IDS_NOTOPENED
            btnSingleRead.Enabled = False
            btnResetSubdev.Enabled = False
            btnConfig.Enabled = False
            subdeviceList.Clear()
            coBoxSubDevs.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Turns a subdevice type code into its name for display; codes not listed are shown in hex, so
    ''' 255 gives "&amp;HFF".
    ''' </summary>
    Private Function GetSubDevTypeName(ByVal subdeviceType As Integer)
        Dim typeName As String

        Select Case subdeviceType
            Case 0
                typeName = "ME_TYPE_INVALID"
            Case &H180002
                typeName = "ME_TYPE_AI"
            Case &H180001
                typeName = "ME_TYPE_AO"
            Case &H180003
                typeName = "ME_TYPE_DIO"
            Case &H180004
                typeName = "ME_TYPE_DO"
            Case &H180005
                typeName = "ME_TYPE_DI"
            Case &H180006
                typeName = "ME_TYPE_CTR"
            Case &H180007
                typeName = "ME_TYPE_EXT_IRQ"
            Case &H180008
                typeName = "ME_TYPE_FIO"
            Case &H180009
                typeName = "ME_TYPE_FO"
            Case &H18000A
                typeName = "ME_TYPE_FI"
            Case &H18000B
                typeName = "ME_TYPE_FPGA"
            Case Else
                typeName = String.Format("&H{0:X}", subdeviceType)
        End Select

        Return typeName
    End Function
#End Region

#Region "Human Interface"
    ''' <summary>
    ''' Logs the numeric error, then the driver's text for it, read into a 256-character buffer
    ''' whose size is passed with it.
    ''' </summary>
    Private Sub DisplayErrorMessage(message As String, ByVal meError As Integer)
        Dim sbError As StringBuilder = New System.Text.StringBuilder(256)
        textBoxInfo.AppendText(message & meError.ToString() & Environment.NewLine)
        meIDS.meErrorGetMessage(meError, sbError, 256)
        textBoxInfo.AppendText("ErrorMessage: " & sbError.ToString() & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Locks the selection and action controls while a read runs; btnResetSubdev is not touched
    ''' here.
    ''' </summary>
    Private Sub EnableUI(ByVal isEnabled As Boolean)
        coBoxSubDevs.Enabled = isEnabled
        coBoxChannel.Enabled = isEnabled
        btnConfig.Enabled = isEnabled
        btnSingleRead.Enabled = isEnabled
        numUpDownTimeout.Enabled = isEnabled
    End Sub

    Private Function MeVersionToString(ByVal version As Integer) As String
        Return String.Format("{0}.{1}.{2}.{3}", version >> 24, &HFF And (version >> 16), &HFF And (version >> 8), &HFF And version)
    End Function

    Private Sub btnClearHwInfo_Click(sender As System.Object, e As System.EventArgs) Handles btnClearHwInfo.Click
        textBoxInfo.Clear()
        dataLine = 0
    End Sub

    Private Sub btnAbout_Click(sender As System.Object, e As System.EventArgs) Handles btnAbout.Click
        My.Forms.AboutBox1.ShowDialog()
    End Sub
#End Region

#Region "Reset Subdevice"
    Private Sub btnResetSubdev_Click(sender As System.Object, e As System.EventArgs) Handles btnResetSubdev.Click
        ' Needs a selected subdevice; GetFiSubdevices selects index 0 whenever it enables this
        ' button.
        Dim meSubdevice As FiSubdevice = subdeviceList(coBoxSubDevs.SelectedIndex)
        Dim iError As Integer = meIDS.meIOResetSubdevice(meSubdevice.deviceIndex, meSubdevice.subdevIndex, 0)
        If (iError = 0) Then
            textBoxInfo.AppendText("Reset Device " & meSubdevice.deviceIndex.ToString() & ", Subdevice " & meSubdevice.subdevIndex.ToString() & Environment.NewLine)
        Else
            DisplayErrorMessage("Error resetting Subdevice", iError)
        End If
    End Sub

    Private Sub coBoxSubDevs_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles coBoxSubDevs.SelectedIndexChanged
        coBoxChannel.Items.Clear()
        If coBoxSubDevs.SelectedIndex >= 0 Then
            Dim meSubdevice As FiSubdevice = subdeviceList(coBoxSubDevs.SelectedIndex)
            ' Channels are numbered 0 to numOfChannels - 1, so a combo index equals the channel
            ' number.
            For i As Integer = 0 To meSubdevice.numOfChannels - 1
                coBoxChannel.Items.Add(i.ToString())
            Next
        End If
        ' With no channels, coBoxChannel.SelectedIndex stays -1, and that is the value the config
        ' and read handlers pass as the channel.
        If coBoxChannel.Items.Count > 0 Then
            coBoxChannel.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnConfig_Click(sender As System.Object, e As System.EventArgs) Handles btnConfig.Click
        If coBoxSubDevs.SelectedIndex >= 0 Then
            Dim meSubdevice As FiSubdevice = subdeviceList(coBoxSubDevs.SelectedIndex)
            Dim selectedChannel As Integer = coBoxChannel.SelectedIndex
            ' Configures only the chosen channel; the flag arguments are passed through unchanged.
            Dim iError As Integer = meIDS.meIOSingleConfig(meSubdevice.deviceIndex, meSubdevice.subdevIndex, selectedChannel, &H1E0001, 0, &H70001, 0, 0, 0)
            If (iError = 0) Then
                textBoxInfo.AppendText("Config Device: " & meSubdevice.deviceIndex.ToString() & ", Subdevice: " & meSubdevice.subdevIndex.ToString & ", Channel: " & selectedChannel.ToString() & Environment.NewLine)
            Else
                DisplayErrorMessage("meIOSingleConfig - Error: ", iError)
            End If
        End If
    End Sub
#End Region

#Region "SingleRead"
    Private Sub btnSingleRead_Click(sender As System.Object, e As System.EventArgs) Handles btnSingleRead.Click
        If coBoxSubDevs.SelectedIndex >= 0 Then
            ' Disabling first and re-enabling in Finally keeps the user from starting a second
            ' request while the driver call blocks, and restores the controls even if an exception
            ' escapes.
            EnableUI(False)
            Try
                Dim meSubdevice As FiSubdevice = subdeviceList(coBoxSubDevs.SelectedIndex)
                Dim selectedChannel As Integer = coBoxChannel.SelectedIndex
                ' The timeout from the spin box is passed to the driver as an integer.
                Dim Timeout As Integer = Convert.ToInt32(numUpDownTimeout.Value)
                Dim iError As Integer
                Dim timeSeconds As Double = 0
                Dim singleFlag As Integer = &H400
                Dim singleTickIn As Integer = &HA0004
                ' The array bound 1 gives two elements; only element 0 is filled and passed, with
                ' a count of 1.
                Dim meIOSingle(1) As meIDS.meIOSingle_t
                meIOSingle(0).iDevice = meSubdevice.deviceIndex
                meIOSingle(0).iSubdevice = meSubdevice.subdevIndex
                meIOSingle(0).iChannel = selectedChannel
                meIOSingle(0).iDir = &HF0001
                meIOSingle(0).iValue = 0
                meIOSingle(0).iTimeOut = Timeout
                meIOSingle(0).iFlags = singleFlag
                ' The first read uses singleFlag and its tick count is converted to seconds with
                ' singleTickIn; the result is logged as the total.
                iError = meIDS.meIOSingle(meIOSingle(0), 1, 0)
                If iError = 0 Then
                    iError = meIDS.meIOSingleTicksToTime(meSubdevice.deviceIndex, meSubdevice.subdevIndex, singleTickIn, meIOSingle(0).iValue, 0, timeSeconds, 0)
                    If iError = 0 Then
                        dataLine = dataLine + 1
                        textBoxInfo.AppendText(String.Format("{0:00}", dataLine) + " Read from " & meSubdevice.deviceName & ",  Device: " & meSubdevice.deviceIndex.ToString() & ",  Subdevice: " & meSubdevice.subdevIndex.ToString & ",  Channel: " & selectedChannel.ToString + ",  Ticks total: " & meIOSingle(0).iValue.ToString() & String.Format(",  Seconds: {0:G6}", timeSeconds) & Environment.NewLine)

                        ' The second read reuses the same request, keeping device, subdevice,
                        ' channel, direction and timeout but changing the flag, clearing the
                        ' value, and converting with a different tick mode; it is logged as the
                        ' first phase.
                        singleFlag = &HA00
                        singleTickIn = &HA0005
                        meIOSingle(0).iValue = 0
                        meIOSingle(0).iFlags = singleFlag
                        ' Runs only if the first read and its conversion both succeeded, so iError
                        ' always holds the code of the step that stopped the chain.
                        iError = meIDS.meIOSingle(meIOSingle(0), 1, 0)
                        If iError = 0 Then
                            iError = meIDS.meIOSingleTicksToTime(meSubdevice.deviceIndex, meSubdevice.subdevIndex, singleTickIn, meIOSingle(0).iValue, 0, timeSeconds, 0)
                            If iError = 0 Then
                                dataLine = dataLine + 1
                                textBoxInfo.AppendText(String.Format("{0:00}", dataLine) + " Read from " & meSubdevice.deviceName & ",  Device: " & meSubdevice.deviceIndex.ToString() & ",  Subdevice: " & meSubdevice.subdevIndex.ToString & ",  Channel: " & selectedChannel.ToString + ",  Ticks 1st phase: " & meIOSingle(0).iValue.ToString() & String.Format(",  Seconds: {0:G6}", timeSeconds) & Environment.NewLine)
                            End If
                        End If
                    End If
                End If
                ' This reports a failed read or conversion, the first or the second.
                If iError <> 0 Then
                    DisplayErrorMessage("Error: ", iError)
                End If
            Finally
                ' Re-enabling also turns btnConfig and btnSingleRead back on.
                EnableUI(True)
            End Try
        End If
    End Sub
#End Region
End Class
