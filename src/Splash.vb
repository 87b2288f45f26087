''' <summary>
''' Splash screen shown by My.Application while the main form loads; it carries the product name.
''' </summary>
Public Class Splash

End Class
