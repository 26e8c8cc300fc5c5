''' <summary>
''' Declares Form3 without members, fields or event handlers of its own.
''' </summary>
Public Class Form3

End Class
