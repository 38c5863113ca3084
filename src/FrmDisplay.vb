''' <summary>
''' Declares a form class that adds no members or behaviour of its own.
''' </summary>
Public Class FrmDisplay

End Class
