''' <summary>
''' Values shared by the form and the driver calls.
''' </summary>
Module Constants
    ' Return value of the driver functions on success
    Public Const ME_OK As Integer = 0
    ' Differs from ME_OK, so the driver counts as not opened until meOpen() succeeded
    Public Const ME_IDS_NOTOPENED As Integer = -1
    ' Any timer index other than 0, 1 or 2: StopTimer stops all three
    Public Const ALL_TIMERS As Integer = -1
    ' The 8254 counter modes 0 to 5, in the order of the mode combo boxes
    Public ReadOnly Ctr8254Modes() As Integer = {&HE0001, &HE0002, &HE0003, &HE0004, &HE0005, &HE0006}
End Module
