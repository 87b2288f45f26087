''' <summary>
''' Declares a form class whose body adds no members or handlers.
''' </summary>
Public Class frmByPass

End Class
