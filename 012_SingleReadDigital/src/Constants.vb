''' <summary>
''' Values shared by the form and the driver calls.
''' </summary>
Module Constants
    ' Return value of the driver functions on success
    Public Const SUCCESS As Integer = 0
    ' Differs from SUCCESS, so the driver counts as not opened until meOpen() succeeded
    Public Const ME_IDS_NOTOPENED As Integer = -1

    ' Subdevice types
    Public Const ME_TYPE_INVALID As Integer = 0
    Public Const ME_TYPE_AO As Integer = &H180001
    Public Const ME_TYPE_AI As Integer = &H180002
    Public Const ME_TYPE_DIO As Integer = &H180003
    Public Const ME_TYPE_DO As Integer = &H180004
    Public Const ME_TYPE_DI As Integer = &H180005
    Public Const ME_TYPE_CTR As Integer = &H180006
    Public Const ME_TYPE_EXT_IRQ As Integer = &H180007
    Public Const ME_TYPE_FIO As Integer = &H180008
    Public Const ME_TYPE_FO As Integer = &H180009
    Public Const ME_TYPE_FI As Integer = &H18000A
    Public Const ME_TYPE_FPGA As Integer = &H18000B

    ' The numbers of bits IntToBin can show
    Public ReadOnly DIGITNUMS() As Integer = {1, 4, 8, 16, 32}
    ' The binary text of each 4-bit nibble, indexed by its value
    Public ReadOnly BIN_STR() As String = {"0000", "0001", "0010", "0011", "0100", "0101", "0110", "0111", _
                                           "1000", "1001", "1010", "1011", "1100", "1101", "1110", "1111"}
End Module
