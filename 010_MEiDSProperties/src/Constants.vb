''' <summary>
''' Shared marker for a device not yet opened, and the string buffer capacity.
''' </summary>
Public Class Constants
    Public Shared ReadOnly ME_IDS_NOTOPENED As Integer = -1
    Public Shared ReadOnly PROPERTY_STRING_LEN As Integer = 256
End Class
