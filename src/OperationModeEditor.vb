Public Class OperationModeEditor
    Private _ModesDefinitionTable As TableCollection.OperationModesDataTable

    ' The grid edits this table in place: there is no copy and no OK/Cancel. Form1 saves it on exit
    ' and CalculateMode reads it, taking the modes in row order (the first match wins).
    Public Property ModesDefinitionTable() As TableCollection.OperationModesDataTable
        Get
            Return _ModesDefinitionTable
        End Get
        Set(ByVal value As TableCollection.OperationModesDataTable)
            _ModesDefinitionTable = value
            ModesDataGridView.AutoGenerateColumns = False
            ModesDataGridView.DataSource = value
        End Set
    End Property

    ' Used only to place the editor. It is not made the Owner: a chart inside a ChartContainer is
    ' not a top-level window, and Owner would throw.
    Public Property Chart As MeasurementChart

    Private Sub OperationModeEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' An emptied limit cell would store DBNull, which Val in CalculateMode cannot read.
            MinValueColumn.DefaultCellStyle.DataSourceNullValue = "0"
            MaxValueColumn.DefaultCellStyle.DataSourceNullValue = "0"
            If Chart IsNot Nothing Then
                ' PointToScreen gives the chart's screen corner also when it sits inside a container.
                Dim Corner As Point = Chart.PointToScreen(Point.Empty)
                Location = New Point(Corner.X + Math.Max(20, Chart.ClientSize.Width - Width - 20), Corner.Y + 20)
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub OperationModeEditor_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Commits the cell and the row being edited, which otherwise would not reach the table.
            ModesDataGridView.EndEdit()
            If _ModesDefinitionTable IsNot Nothing Then BindingContext(_ModesDefinitionTable).EndCurrentEdit()
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
End Class
