''' <summary>
''' Declares the MessageForm class with an empty body and no behaviour here.
''' </summary>
Public Class MessageForm

End Class
