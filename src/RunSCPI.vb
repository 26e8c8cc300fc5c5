Public Class RunSCPI
    Public Property Title As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Adds one script line to the log and scrolls to it. The script runs on the UI thread, so
    ''' the grid is repainted here. Rows whose status is not "Ok" are red. A window the user has
    ''' closed is skipped.
    ''' </summary>
    Public Sub AddRow(ByVal TimeStamp As String, ByVal Command As String, ByVal Response As String, ByVal Status As String, ByVal Comment As String)
        Try
            If Me.IsDisposed Then Exit Sub
            Dim Index As Integer = ResultDataGridView.Rows.Add(TimeStamp, Command, Response, Status, Comment)
            If Status <> "Ok" Then ResultDataGridView.Rows(Index).DefaultCellStyle.ForeColor = Color.Red
            ResultDataGridView.FirstDisplayedScrollingRowIndex = Index
            ResultDataGridView.Refresh()
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
End Class
