Public Class ModeBox
    Private _Logo As String = ""

    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()

        ' Columns are bound by name to TableCollection.OperationModeResultsDataTable. Min and Max
        ' are the limits as typed in the editor (text), the rest are Doubles; shares are fractions.
        ModeDataGridView.AutoGenerateColumns = False
        AddColumn("ModeName", "Mode", "")
        AddColumn("MinValue", "Min / A", "")
        AddColumn("MaxValue", "Max / A", "")
        AddColumn("Time", "Time / s", "0.000")
        AddColumn("TimeShare", "Time %", "0.00%")
        AddColumn("AverageCurrent", "Avg. current / A", "G5")
        AddColumn("UsedCapacity", "Capacity / As", "G5")
        AddColumn("CapacityShare", "Capacity %", "0.00%")
        AddColumn("UsedEnergy", "Energy / J", "G5")
        AddColumn("EnergyShare", "Energy %", "0.00%")
    End Sub

    Private Sub AddColumn(ByVal DataName As String, ByVal Header As String, ByVal Format As String)
        Dim Column As New DataGridViewTextBoxColumn()
        Column.DataPropertyName = DataName
        Column.Name = DataName
        Column.HeaderText = Header
        Column.ReadOnly = True
        Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        If Format <> "" Then
            Column.DefaultCellStyle.Format = Format
            Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
        ModeDataGridView.Columns.Add(Column)
    End Sub

    Public Property Title() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' Path of an optional logo image. It is usually not installed, so a missing or unreadable
    ''' file leaves the picture box empty.
    ''' </summary>
    Public Property Logo() As String
        Get
            Return _Logo
        End Get
        Set(ByVal value As String)
            _Logo = value
            Try
                If Not String.IsNullOrEmpty(value) AndAlso IO.File.Exists(value) Then
                    ' Read into memory so the file is not kept locked while the box is open.
                    LogoPictureBox.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(value)))
                End If
            Catch ex As Exception
                Form1.ProgramLogging(ex.ToString)
            End Try
        End Set
    End Property

    Public Property ModeResults() As DataTable
        Get
            Return CType(ModeDataGridView.DataSource, DataTable)
        End Get
        Set(ByVal value As DataTable)
            ModeDataGridView.DataSource = value
        End Set
    End Property

    Private Sub ModeDataGridView_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles ModeDataGridView.CellFormatting
        Try
            ' A mode that never occurred has no average current, and an empty interval gives NaN
            ' shares; these show as "---" instead of "NaN".
            If TypeOf e.Value Is Double Then
                Dim Value As Double = CDbl(e.Value)
                If Double.IsNaN(Value) Or Double.IsInfinity(Value) Then
                    e.Value = "---"
                    e.FormattingApplied = True
                End If
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
End Class
