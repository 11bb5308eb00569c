''' <summary>
''' Shared read-only constants; ME_IDS_NOTOPENED holds -1 for the assembly.
''' </summary>
Friend Class Constants
    Public Shared ReadOnly ME_IDS_NOTOPENED As Integer = -1
End Class
