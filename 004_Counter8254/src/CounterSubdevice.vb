''' <summary>
''' One 8254 counter subdevice found at startup, with its capabilities and largest preload value.
''' </summary>
Public Class CounterSubdevice
    Public deviceName As String
    Public deviceIndex As Integer
    Public subdevIndex As Integer
    Public subdevCaps As Integer
    Public counterMaxValue As Integer

    Public Sub New(ByVal DevName As String, ByVal DeviceIdx As Integer, ByVal SubdevIdx As Integer, ByVal SubdevCaps As Integer, ByVal CounterMax As Integer)
        deviceName = DevName
        deviceIndex = DeviceIdx
        subdevIndex = SubdevIdx
        Me.subdevCaps = SubdevCaps
        counterMaxValue = CounterMax
    End Sub
End Class
