''' <summary>
''' A combo box entry that shows its text and carries a driver value.
''' </summary>
Public Class ComboBoxItem
    Private ReadOnly itemText As String
    Private ReadOnly itemValue As Integer

    Public Sub New(ByVal text As String, ByVal value As Integer)
        itemText = text
        itemValue = value
    End Sub

    Public Function GetValue() As Integer
        Return itemValue
    End Function

    Public Overrides Function ToString() As String
        Return itemText
    End Function
End Class
