Public Class SelectVisibleSeries
    Public Sub AddSeries(ByVal SeriesName As String, ByVal Visible As Boolean)
        SeriesCheckedListBox.Items.Add(SeriesName, Visible)
    End Sub

    ' Checked state of the series added at position Index, counted in AddSeries order.
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Boolean
        Get
            Return SeriesCheckedListBox.GetItemChecked(Index)
        End Get
    End Property
End Class
