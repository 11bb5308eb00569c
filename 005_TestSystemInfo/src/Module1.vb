' Declares the entry points of the native medaq09.dll that Form1 calls: open and close, version
' queries, and per-device and per-subdevice queries. Each function returns an Integer status, and
' Form1 treats a nonzero result from meOpen as failure. Numeric results come back through ByRef
' Integer arguments. Names and descriptions are written into a caller-supplied String whose
' capacity is given in the following length argument.
Option Explicit On

Module Module1
    Public iError As Integer
    ''' <summary>
    ''' Form1's Load handler declares its own local LibVersion, which hides this field inside that
    ''' handler.
    ''' </summary>
    Public LibVersion As Integer


    Declare Function meClose Lib "medaq09.dll" (ByVal flags As Integer) As Integer
    Declare Function meOpen Lib "medaq09.dll" (ByVal flags As Integer) As Integer
    ''' <summary>
    ''' A ByVal String in a Declare is marshalled as a character buffer the DLL can fill and copy
    ''' back, so the caller must pass a string at least NameLength characters long.
    ''' </summary>
    Declare Function meQueryDescriptionDevice Lib "medaq09.dll" (ByVal DeviceIndex As Integer, ByVal DeviceDescription As String, ByVal NameLength As Integer) As Integer
    Declare Function meQueryNameDevice Lib "medaq09.dll" (ByVal DeviceIndex As Integer, ByVal DeviceName As String, ByVal NameLength As Integer) As Integer
    Declare Function meQueryNameDeviceDriver Lib "medaq09.dll" (ByVal DeviceIndex As Integer, ByVal DriverName As String, ByVal NameLength As Integer) As Integer
    ''' <summary>
    ''' Counts and versions are returned through the ByRef Integer, while the function result
    ''' carries only the status.
    ''' </summary>
    Declare Function meQueryNumberChannels Lib "medaq09.dll" (ByVal DeviceIndex As Integer, ByVal SubdeviceIndex As Integer, ByRef NChannels As Integer) As Integer
    Declare Function meQueryNumberDevices Lib "medaq09.dll" (ByRef NDevices As Integer) As Integer
    Declare Function meQueryVersionDeviceDriver Lib "medaq09.dll" (ByVal DeviceIndex As Integer, ByRef DriverVersion As Integer) As Integer
    Declare Function meQueryVersionMainDriver Lib "medaq09.dll" (ByRef LibraryVersion As Integer) As Integer
    Declare Function meQueryVersionLibrary Lib "medaq09.dll" (ByRef LibraryVersion As Integer) As Integer
    Declare Function meQueryNumberSubdevices Lib "medaq09.dll" (ByVal DeviceIndex As Integer, ByRef NSubdevices As Integer) As Integer
    Declare Function meQuerySubdeviceType Lib "medaq09.dll" (ByVal DeviceIndex As Integer, ByVal SubdeviceIndex As Integer, ByRef SubdeviceType As Integer, ByRef SubdeviceSubType As Integer) As Integer

End Module
