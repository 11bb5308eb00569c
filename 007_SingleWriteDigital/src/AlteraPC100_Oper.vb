Imports System.IO

''' <summary>
''' Drives the digital output port of each UUT through the ME-iDS driver. The configure file names
''' the port of each UUT as "UUT&lt;n&gt;=&lt;device&gt;,&lt;subdevice&gt;"; without it, the DO and DIO
''' subdevices of the plugged-in devices are taken in order, UUT 1 being the first.
''' </summary>
Public Class AlteraPC100_Oper
    ' Device and subdevice index of the port of each UUT, by UUT number
    Public ReadOnly UUTPorts As New SortedDictionary(Of Integer, Integer())
    Private configurePath As String

    ''' <summary>
    ''' Opens the driver, reads the port of each UUT and sets each port to output.
    ''' </summary>
    Public Sub Alter_PC100_Initializer(ByVal initPath As String)
        configurePath = initPath
        meIDS.meOpen(0)

        If File.Exists(initPath) Then
            For Each line As String In File.ReadAllLines(initPath)
                Dim parts() As String = line.Split("="c, ","c)
                Dim uut, device, subdevice As Integer
                If parts.Length = 3 AndAlso parts(0).Trim().StartsWith("UUT") AndAlso Integer.TryParse(parts(0).Trim().Substring(3), uut) _
                   AndAlso Integer.TryParse(parts(1), device) AndAlso Integer.TryParse(parts(2), subdevice) Then
                    UUTPorts(uut) = {device, subdevice}
                End If
            Next
        Else
            Dim numDevices, plugged, numSubdevices, subdeviceType, subdeviceSubtype, unused As Integer
            meIDS.meQueryNumberDevices(numDevices)
            For device As Integer = 0 To numDevices - 1
                meIDS.meQueryInfoDevice(device, unused, unused, unused, unused, unused, unused, unused, plugged)
                If plugged = &H1B0001 AndAlso meIDS.meQueryNumberSubdevices(device, numSubdevices) = 0 Then
                    For subdevice As Integer = 0 To numSubdevices - 1
                        meIDS.meQuerySubdeviceType(device, subdevice, subdeviceType, subdeviceSubtype)
                        ' &H180004 is ME_TYPE_DO, &H180003 ME_TYPE_DIO
                        If subdeviceType = &H180004 OrElse subdeviceType = &H180003 Then
                            UUTPorts(UUTPorts.Count + 1) = {device, subdevice}
                        End If
                    Next
                End If
            Next
        End If

        ' Each port drives its UUT, so a DIO is set to output (&HD0002).
        For Each port As Integer() In UUTPorts.Values
            meIDS.meIOSingleConfig(port(0), port(1), 0, &HD0002, 0, 0, 0, 0, 0)
        Next
    End Sub

    ''' <summary>
    ''' Writes the configure file with the port of each UUT where it is missing.
    ''' </summary>
    Public Sub CheckIfConfigureFileExist()
        If Not File.Exists(configurePath) Then
            Dim lines As New List(Of String)
            For Each uut As KeyValuePair(Of Integer, Integer()) In UUTPorts
                lines.Add(String.Format("UUT{0}={1},{2}", uut.Key, uut.Value(0), uut.Value(1)))
            Next
            File.WriteAllLines(configurePath, lines)
        End If
    End Sub

    ''' <summary>
    ''' Writes the value to the whole port of the UUT and returns the driver's error code.
    ''' </summary>
    Public Function WriteUUT(ByVal uut As Integer, ByVal value As Integer) As Integer
        Dim singleList(0) As meIDS.meIOSingle_t
        singleList(0).iDevice = UUTPorts(uut)(0)
        singleList(0).iSubdevice = UUTPorts(uut)(1)
        singleList(0).iDir = &HF0002
        singleList(0).iValue = value
        Return meIDS.meIOSingle(singleList(0), 1, 0)
    End Function

    ''' <summary>
    ''' Ends the connection to every UUT.
    ''' </summary>
    Public Sub Close()
        meIDS.meClose(0)
    End Sub
End Class
