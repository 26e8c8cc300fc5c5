<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunSCPI
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.TimeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommandColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ResponseColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommentColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.ResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ResultDataGridView
        '
        Me.ResultDataGridView.AllowUserToAddRows = False
        Me.ResultDataGridView.AllowUserToDeleteRows = False
        Me.ResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TimeColumn, Me.CommandColumn, Me.ResponseColumn, Me.StatusColumn, Me.CommentColumn})
        Me.ResultDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultDataGridView.Location = New System.Drawing.Point(0, 0)
        Me.ResultDataGridView.Name = "ResultDataGridView"
        Me.ResultDataGridView.ReadOnly = True
        Me.ResultDataGridView.RowHeadersVisible = False
        Me.ResultDataGridView.Size = New System.Drawing.Size(784, 361)
        Me.ResultDataGridView.TabIndex = 0
        '
        'TimeColumn
        '
        Me.TimeColumn.HeaderText = "Time"
        Me.TimeColumn.Name = "TimeColumn"
        Me.TimeColumn.Width = 90
        '
        'CommandColumn
        '
        Me.CommandColumn.HeaderText = "Command"
        Me.CommandColumn.Name = "CommandColumn"
        Me.CommandColumn.Width = 200
        '
        'ResponseColumn
        '
        Me.ResponseColumn.HeaderText = "Response"
        Me.ResponseColumn.Name = "ResponseColumn"
        Me.ResponseColumn.Width = 200
        '
        'StatusColumn
        '
        Me.StatusColumn.HeaderText = "Status"
        Me.StatusColumn.Name = "StatusColumn"
        Me.StatusColumn.Width = 70
        '
        'CommentColumn
        '
        Me.CommentColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.CommentColumn.HeaderText = "Comment"
        Me.CommentColumn.Name = "CommentColumn"
        '
        'RunSCPI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 361)
        Me.Controls.Add(Me.ResultDataGridView)
        Me.Name = "RunSCPI"
        Me.Text = "SCPI Script"
        CType(Me.ResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ResultDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents TimeColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CommandColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ResponseColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatusColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CommentColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
