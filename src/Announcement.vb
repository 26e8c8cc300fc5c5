Public Class Announcement
    ' Callers block right after Show and one DoEvents, so the label is repainted at once.
    Public Property InfoText As String
        Get
            Return InfoLabel.Text
        End Get
        Set(ByVal value As String)
            InfoLabel.Text = value
            InfoLabel.Refresh()
        End Set
    End Property
End Class
