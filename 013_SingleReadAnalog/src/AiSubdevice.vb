''' <summary>
''' Stores one analog-input subdevice's device name, indices, channel count and range count, along
''' with a list of AnalogRange objects that AddRange fills and GetAnalogRange reads back by
''' position. Each AnalogRange builds its displayUnit and displayRange texts once, in its
''' constructor, from the unit code and the physical limits. ClearRanges empties the list so it can
''' be refilled; none of these methods changes numOfRanges.
''' </summary>
Public Class AiSubdevice
    Public deviceName As String
    Public deviceIndex As Integer
    Public subdevIndex As Integer
    Public numOfChannels As Integer
    Public numOfRanges As Integer
    Private analogRanges As List(Of AnalogRange) = New List(Of AnalogRange)
    Public Sub New(ByVal DevName As String, ByVal DeviceIdx As Integer, ByVal SubdevIdx As Integer, ByVal NumChannels As Integer, ByVal NumRanges As Integer)
        deviceName = DevName
        deviceIndex = DeviceIdx
        subdevIndex = SubdevIdx
        numOfChannels = NumChannels
        numOfRanges = NumRanges
    End Sub
    Public Sub AddRange(ByVal RangeUnit As Integer, ByVal DigitalMax As Integer, ByVal PhysicalMin As Double, ByVal PhysicalMax As Double)
        Dim aRange As AnalogRange = New AnalogRange(RangeUnit, DigitalMax, PhysicalMin, PhysicalMax)
        analogRanges.Add(aRange)
    End Sub
    Public Function GetAnalogRange(ByVal index As Integer) As AnalogRange
        ' Indexes the list directly, so valid positions follow the order of AddRange calls
        ' starting at 0, and an index outside the list throws ArgumentOutOfRangeException whatever
        ' numOfRanges says.
        Return analogRanges(index)
    End Function
    Public Sub ClearRanges()
        analogRanges.Clear()
    End Sub

End Class

Public Class AnalogRange
    Public rangeUnit As Integer
    Public digitalMax As Integer
    Public physicalMin As Double
    Public physicalMax As Double
    Public displayRange As String
    Public displayUnit As String

    Public Sub New(ByVal Unit As Integer, ByVal DigitMax As Integer, ByVal PhysMin As Double, ByVal PhysMax As Double)
        rangeUnit = Unit
        digitalMax = DigitMax
        physicalMin = PhysMin
        physicalMax = PhysMax
        ' The texts are built only here, so later changes to the public fields leave displayRange
        ' and displayUnit as they were.
        SetRangeUnitTexts()
    End Sub

    Private Sub SetRangeUnitTexts()
        Dim strBuilder As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim strUnit As String = ""
        Dim absPhysMin As Double = Math.Abs(physicalMin)
        Dim absPhysMax As Double = Math.Abs(physicalMax)

        ' Any other unit code leaves displayUnit unset and strUnit empty, so the range text has no
        ' unit letter.
        If (rangeUnit = 1507329) Then
            displayUnit = "Volt"
            strUnit = "V"
        ElseIf (rangeUnit = 1507330) Then
            displayUnit = "Ampere"
            strUnit = "A"
        End If

        If (absPhysMin = 0) Then
            strBuilder.Append("0")
        ElseIf (absPhysMin < 0.001) Then
            strBuilder.Append(String.Format("{0:0.00}", physicalMin * 1000000))
            strBuilder.Append("µ")
        ElseIf (absPhysMin < 1) Then
            strBuilder.Append(String.Format("{0:0.00}", physicalMin * 1000))
            strBuilder.Append("m")
        Else
            strBuilder.Append(String.Format("{0:0.00}", Math.Round(physicalMin, 2)))
        End If

        strBuilder.Append(strUnit)

        If (absPhysMax = 0) Then
            strBuilder.Append("...0")
        ElseIf (absPhysMax < 0.001) Then
            strBuilder.Append(String.Format("...{0:0.00}", physicalMax * 1000000))
            strBuilder.Append("µ")
        ElseIf (absPhysMax < 1) Then
            strBuilder.Append(String.Format("...{0:0.00}", physicalMax * 1000))
            strBuilder.Append("m")
        Else
            ' With min -10, max 10 and unit 1507329 the text is -10.00V...10.00V.
            strBuilder.Append(String.Format("...{0:0.00}", Math.Round(physicalMax, 2)))
        End If

        strBuilder.Append(strUnit)

        displayRange = strBuilder.ToString()
    End Sub
End Class
