''' <summary>
''' Declares the MessageForm2 class with an empty body and no behaviour here.
''' </summary>
Public Class MessageForm2

End Class
