''' <summary>
''' Closes when Button1 is clicked and records that through Cancelled; any other close leaves
''' Cancelled False.
''' </summary>
Public Class WaitingForTrigger
    Private _Cancelled As Boolean = False

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        _Cancelled = True
        Me.Close()
    End Sub

    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return _Cancelled
        End Get
    End Property
End Class
