' Queries the installed data-acquisition library once, when the form loads, and writes a
' plain-text report into the form's labels and its SystemInfo text box. The Load handler opens the
' library, then reads the library version, main-driver version and device count. It then walks
' each device and each of that device's subdevices, appending the name, description, driver,
' version, type, subtype and channel count. Every query goes through the declarations in Module1,
' and meOpen must succeed before any of them is called. meClose follows on the zero-device path
' and after the loop.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Friend Class Form1
	Inherits System.Windows.Forms.Form
	
	Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
        Dim Err1 As Integer
        Dim NDevices, DevIndex, NSubdev, SubdevIndex, SubdevType, SubdevSubType, NChannels As Integer
        Dim LibVersion As Integer
		' One reusable 1024-character buffer receives the name, description and driver name in
		' turn, and its size matches the length argument passed to each query.
		Dim DeviceName As New VB6.FixedLengthString(1024)
		
        ' If opening fails, nothing else is queried; the returned code is shown and the handler
        ' leaves without calling meClose.
        Err1 = meOpen(0)
        If Err1 <> 0 Then
            SystemInfo.Text = "meOpen - Error: " & Str(Err1)
            Exit Sub
        End If
        Err1 = meQueryVersionLibrary(LibVersion)
        ' Versions are displayed in hexadecimal, so a returned value of 66051 shows as 10203.
        LibraryVersion.Text = Hex(LibVersion)
        Err1 = meQueryVersionMainDriver(LibVersion)
        MainDriverVersion.Text = Hex(LibVersion)
        Err1 = meQueryNumberDevices(NDevices)
        NumberOfDevices.Text = Str(NDevices) & " Devices:"
		' With no devices the library is closed here, because the loop and the final meClose are
		' skipped.
		If NDevices = 0 Then
			SystemInfo.Text = "No devices found"
			Err1 = meClose(0)
			Exit Sub
		End If
		
		SystemInfo.Text = ""
		' Devices are listed 1-based, and Str puts a leading space before positive numbers, so
		' index 0 prints as " 1. ".
		For DevIndex = 0 To NDevices - 1
            Err1 = meQueryNameDevice(DevIndex, DeviceName.Value, 1024)
            SystemInfo.Text = SystemInfo.Text & Str(DevIndex + 1) & ". "
            SystemInfo.Text = SystemInfo.Text & DeviceName.Value
            SystemInfo.Text = SystemInfo.Text & vbCrLf
            Err1 = meQueryDescriptionDevice(DevIndex, DeviceName.Value, 1024)
            SystemInfo.Text = SystemInfo.Text & "Description "
            SystemInfo.Text = SystemInfo.Text & DeviceName.Value
            SystemInfo.Text = SystemInfo.Text & vbCrLf
            Err1 = meQueryNameDeviceDriver(DevIndex, DeviceName.Value, 1024)
            SystemInfo.Text = SystemInfo.Text & "Driver: "
            SystemInfo.Text = SystemInfo.Text & DeviceName.Value
            SystemInfo.Text = SystemInfo.Text & " - Version: "
            ' LibVersion is reused here to hold this device's driver version, replacing the
            ' main-driver value already displayed.
            Err1 = meQueryVersionDeviceDriver(DevIndex, LibVersion)
            SystemInfo.Text = SystemInfo.Text & Hex(LibVersion)
            SystemInfo.Text = SystemInfo.Text & vbCrLf

            Err1 = meQueryNumberSubdevices(DevIndex, NSubdev)
            SystemInfo.Text = SystemInfo.Text & Str(NSubdev)
            SystemInfo.Text = SystemInfo.Text & " Subdevices"
            SystemInfo.Text = SystemInfo.Text & vbCrLf
			
            ' Subdevices are numbered from 0, unlike devices, and when NSubdev is 0 the inner loop
            ' does not run.
            For SubdevIndex = 0 To NSubdev - 1
                SystemInfo.Text = SystemInfo.Text & "        "
                SystemInfo.Text = SystemInfo.Text & Str(SubdevIndex)
                SystemInfo.Text = SystemInfo.Text & ". Type: "
                Err1 = meQuerySubdeviceType(DevIndex, SubdevIndex, SubdevType, SubdevSubType)
                SystemInfo.Text = SystemInfo.Text & Hex(SubdevType)
                SystemInfo.Text = SystemInfo.Text & "    Subtype: "
                SystemInfo.Text = SystemInfo.Text & Hex(SubdevSubType)
                SystemInfo.Text = SystemInfo.Text & "    Channels: "
                Err1 = meQueryNumberChannels(DevIndex, SubdevIndex, NChannels)
                SystemInfo.Text = SystemInfo.Text & Str(NChannels)
                SystemInfo.Text = SystemInfo.Text & vbCrLf
            Next SubdevIndex
            SystemInfo.Text = SystemInfo.Text & vbCrLf
        Next DevIndex
        ' Closes the library opened at the start, after every device has been reported.
        Err1 = meClose(0)
		
	End Sub
	
    Private Sub SystemInfo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemInfo.TextChanged

    End Sub
End Class
