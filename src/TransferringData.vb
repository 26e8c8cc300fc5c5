''' <summary>
''' Declares no members of its own in this code, and its body is empty.
''' </summary>
Public Class TransferringData
End Class
