Imports System.Text

''' <summary>
''' Main window: opens the driver once it is shown, lists the AI subdevices with their channels and
''' ranges, reads single values and closes the driver when the form closes.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Holds the meOpen result. CloseMEiDSDriver resets it to ME_IDS_NOTOPENED, so a second close
    ''' does nothing, for example FormClosing after GetAiSubdevices has already closed the driver.
    ''' </summary>
    Private openErrSuccess As Integer = Constants.ME_IDS_NOTOPENED
    ''' <summary>
    ''' Counts successful reads. It is raised before each printed line, so the first read is
    ''' numbered 01, and it is never reset.
    ''' </summary>
    Private dataLine As Integer
    ''' <summary>
    ''' Filled in the same order as the coBoxSubDevs items, so the combo box's SelectedIndex indexes
    ''' this list directly; entries must be added and cleared in both together.
    ''' </summary>
    Private subdeviceList As New List(Of AiSubdevice)

    Private Sub frmMain_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        OpenMEiDSDriver()
    End Sub

    Private Sub frmMain_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CloseMEiDSDriver()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub OpenMEiDSDriver()
        textBoxInfo.AppendText("Opening Maindriver..." & Environment.NewLine)

        ' The version and device queries run only when this returns 0. On any other result the
        ' error text is shown, and btnSingleRead is not enabled here.
        openErrSuccess = meIDS.meOpen(0)
        If (openErrSuccess = 0) Then
            Dim version As Integer
            meIDS.meQueryVersionLibrary(version)
            textBoxInfo.AppendText("Library version: " & MeVersionToString(version) & Environment.NewLine)

            meIDS.meQueryVersionMainDriver(version)
            textBoxInfo.AppendText("Maindriver version: " & MeVersionToString(version) & Environment.NewLine)

            textBoxInfo.AppendText(Environment.NewLine)

            Dim numDevices As Integer
            meIDS.meQueryNumberDevices(numDevices)
            textBoxInfo.AppendText("Number of devices found: " & numDevices.ToString() & Environment.NewLine)

            ' The button is enabled only when at least one AI subdevice was found. With none,
            ' GetAiSubdevices has already closed the driver.
            btnSingleRead.Enabled = GetAiSubdevices(numDevices)
        Else
            DisplayErrorMessage("meOpen - Error: ", openErrSuccess)
        End If
    End Sub

    Private Function GetAiSubdevices(ByVal numDevices As Integer) As Boolean
        textBoxInfo.AppendText("Retrieving subdevices of type ME_TYPE_AI (Analog In)..." & Environment.NewLine)

        Dim iVendorId, iDeviceId, iSerialNo, iBusType, iBusNo, iDevNo, iFuncNo, iPlugged As Integer
        For iDevice As Integer = 0 To numDevices - 1
            ' A device whose info query fails is skipped without a message. Only devices reporting
            ' &H1B0001 are searched; any other value is logged as not plugged in.
            If meIDS.meQueryInfoDevice(iDevice, iVendorId, iDeviceId, iSerialNo, iBusType, iBusNo, iDevNo, iFuncNo, iPlugged) = 0 Then
                If (iPlugged = &H1B0001) Then
                    GetSubdevicesByType(iDevice)
                Else
                    textBoxInfo.AppendText("Device " & iDevice.ToString() & " not plugged in" & Environment.NewLine)
                End If
            End If
        Next

        If (coBoxSubDevs.Items.Count > 0) Then
            textBoxInfo.AppendText("Number of AI subdevices found: " & coBoxSubDevs.Items.Count.ToString() & Environment.NewLine)
            For i As Integer = 0 To (coBoxSubDevs.Items.Count - 1)
                ' Items(i) is an Object; & joins its text to the line.
                textBoxInfo.AppendText(coBoxSubDevs.Items(i) & Environment.NewLine)
            Next
            textBoxInfo.AppendText(Environment.NewLine)
            ' Selecting index 0 raises SelectedIndexChanged, which fills the channel and range lists.
            coBoxSubDevs.SelectedIndex = 0
        Else
            textBoxInfo.AppendText("No AI subdevices found in system." & Environment.NewLine)
            ' Because this resets openErrSuccess, the later FormClosing call does not run meClose
            ' a second time.
            CloseMEiDSDriver()
        End If

        Return coBoxSubDevs.Items.Count > 0
    End Function

    ' Adds every AI subdevice of the device, of any subtype, with all its ranges.
    Private Sub GetSubdevicesByType(ByVal idxDevice As Integer)
        Dim numSubdevices, subdevice, numChannels, numRanges As Integer
        ' If the subdevice count cannot be read, the device adds nothing to either list.
        If meIDS.meQueryNumberSubdevices(idxDevice, numSubdevices) = 0 Then
            Dim sbName As New StringBuilder(64)
            meIDS.meQueryNameDevice(idxDevice, sbName, sbName.Capacity)

            ' Each found index moves the search start to one past it. With AI subdevices at 1 and
            ' 3 of 4, the searches start at 0 and find 1, then start at 2 and find 3, then start
            ' at 4 and stop on the bound check. A nonzero query result also ends the loop.
            Dim startSubdevice As Integer = 0
            ' &H180002 is ME_TYPE_AI, &H190001 any subtype and &H170003 ranges of any unit.
            While startSubdevice < numSubdevices AndAlso meIDS.meQuerySubdeviceByType(idxDevice, startSubdevice, &H180002, &H190001, subdevice) = 0
                meIDS.meQueryNumberChannels(idxDevice, subdevice, numChannels)
                meIDS.meQueryNumberRanges(idxDevice, subdevice, &H170003, numRanges)
                Dim aiSubdevice As New AiSubdevice(sbName.ToString(), idxDevice, subdevice, numChannels, numRanges)
                ' Ranges are stored in query order, so range i in coBoxRange matches
                ' GetAnalogRange(i), and that index is also what the single config receives.
                For range As Integer = 0 To numRanges - 1
                    Dim unit, maxData As Integer
                    Dim min, max As Double
                    meIDS.meQueryRangeInfo(idxDevice, subdevice, range, unit, min, max, maxData)
                    aiSubdevice.AddRange(unit, maxData, min, max)
                Next

                subdeviceList.Add(aiSubdevice)
                ' Added in step with subdeviceList.Add above, which keeps the two indexes matched.
                coBoxSubDevs.Items.Add(sbName.ToString() & ",  Device " & idxDevice.ToString() & ",  Subdevice " & subdevice.ToString() & ",  Channels: " & numChannels.ToString())
                startSubdevice = subdevice + 1
            End While
        End If
    End Sub

    Private Sub coBoxSubDevs_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles coBoxSubDevs.SelectedIndexChanged
        ' Both lists are cleared first, so no channel or range of the previous subdevice stays;
        ' with no selection they stay empty.
        coBoxChannel.Items.Clear()
        coBoxRange.Items.Clear()
        If coBoxSubDevs.SelectedIndex >= 0 Then
            Dim aiSubdevice As AiSubdevice = subdeviceList(coBoxSubDevs.SelectedIndex)
            For i As Integer = 0 To aiSubdevice.numOfChannels - 1
                coBoxChannel.Items.Add(i.ToString())
            Next
            For i As Integer = 0 To aiSubdevice.numOfRanges - 1
                coBoxRange.Items.Add(aiSubdevice.GetAnalogRange(i).displayRange)
            Next
        End If
        ' Selecting the first entries gives btnSingleRead a channel and range to use without
        ' further input.
        If coBoxChannel.Items.Count > 0 Then coBoxChannel.SelectedIndex = 0
        If coBoxRange.Items.Count > 0 Then coBoxRange.SelectedIndex = 0
    End Sub

    Private Sub btnSingleRead_Click(sender As System.Object, e As System.EventArgs) Handles btnSingleRead.Click
        If coBoxSubDevs.SelectedIndex >= 0 Then
            Dim aiSubdevice As AiSubdevice = subdeviceList(coBoxSubDevs.SelectedIndex)
            ' The channel number is the combo index, since the items 0 to n-1 were added in order.
            Dim channel As Integer = coBoxChannel.SelectedIndex
            Dim range As AnalogRange = aiSubdevice.GetAnalogRange(coBoxRange.SelectedIndex)

            ' The range index is the single config; referenced to ground (&H50001), software trigger
            ' (&H80001) on the default trigger channel (&H70001).
            Dim iError As Integer = meIDS.meIOSingleConfig(aiSubdevice.deviceIndex, aiSubdevice.subdevIndex, channel, coBoxRange.SelectedIndex, &H50001, &H70001, &H80001, 0, 0)
            If iError = 0 Then
                Dim singleList(0) As meIDS.meIOSingle_t
                singleList(0).iDevice = aiSubdevice.deviceIndex
                singleList(0).iSubdevice = aiSubdevice.subdevIndex
                singleList(0).iChannel = channel
                singleList(0).iDir = &HF0001
                ' The raw reading is taken from singleList(0).iValue after this call.
                iError = meIDS.meIOSingle(singleList(0), 1, 0)
                If iError = 0 Then
                    Dim value As Double
                    ' Converts the raw reading to physical units with the selected range's
                    ' minimum, maximum and largest digital value.
                    iError = meIDS.meUtilityDigitalToPhysical(range.physicalMin, range.physicalMax, range.digitalMax, singleList(0).iValue, 0, 0, value)
                    If iError = 0 Then
                        dataLine = dataLine + 1
                        ' For example, the 7th read prints as "07", and a value of 1.23456 prints
                        ' as "1.2346" followed by the range's unit.
                        textBoxInfo.AppendText(String.Format("{0:00}", dataLine) & " Read from " & aiSubdevice.deviceName & ",  Device: " & aiSubdevice.deviceIndex.ToString() & ",  Subdevice: " & aiSubdevice.subdevIndex.ToString() & ",  Channel: " & channel.ToString() & ",  Range: " & range.displayRange & String.Format(",  Value: {0:0.0000} ", value) & range.displayUnit & ",  Digital: " & singleList(0).iValue.ToString() & Environment.NewLine)
                    End If
                End If
            End If
            ' Each failing step skips the later ones and leaves its code in iError, so an error is
            ' reported once here.
            If iError <> 0 Then
                DisplayErrorMessage("Error: ", iError)
            End If
        End If
    End Sub

    Private Sub CloseMEiDSDriver()
        ' Only a successful open is closed. Clearing both lists together keeps their indexes
        ' matched for a later open.
        If (openErrSuccess = 0) Then
            meIDS.meClose(0)
            openErrSuccess = Constants.ME_IDS_NOTOPENED
            btnSingleRead.Enabled = False
            subdeviceList.Clear()
            coBoxSubDevs.Items.Clear()
        End If
    End Sub

    Private Sub DisplayErrorMessage(message As String, ByVal meError As Integer)
        ' The capacity of 256 is passed to the driver as the message length limit.
        Dim sbError As New StringBuilder(256)
        textBoxInfo.AppendText(message & meError.ToString() & Environment.NewLine)
        meIDS.meErrorGetMessage(meError, sbError, sbError.Capacity)
        textBoxInfo.AppendText("ErrorMessage: " & sbError.ToString() & Environment.NewLine)
    End Sub

    Private Function MeVersionToString(ByVal version As Integer) As String
        Return String.Format("{0}.{1}.{2}.{3}", version >> 24, &HFF And (version >> 16), &HFF And (version >> 8), &HFF And version)
    End Function
End Class
