' Stand-in for the VB6 compatibility library (see README): the one member the programs use.
Namespace VB6
    ''' <summary>
    ''' A string of a fixed number of characters: a shorter value is padded with spaces, a longer one
    ''' is cut.
    ''' </summary>
    Public Class FixedLengthString
        Private ReadOnly length As Integer
        Private text As String

        Public Sub New(ByVal MaxChars As Integer)
            length = MaxChars
            Value = ""
        End Sub

        Public Property Value() As String
            Get
                Return text
            End Get
            Set(ByVal newValue As String)
                text = (newValue & New String(" "c, length)).Substring(0, length)
            End Set
        End Property
    End Class
End Namespace
