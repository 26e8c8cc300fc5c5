<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OperationModeEditor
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
        Me.ModesDataGridView = New System.Windows.Forms.DataGridView()
        Me.ModeNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MinValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CloseButton = New System.Windows.Forms.Button()
        CType(Me.ModesDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ModesDataGridView
        '
        Me.ModesDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ModesDataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ModesDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ModeNameColumn, Me.MinValueColumn, Me.MaxValueColumn})
        Me.ModesDataGridView.Location = New System.Drawing.Point(12, 12)
        Me.ModesDataGridView.Name = "ModesDataGridView"
        Me.ModesDataGridView.Size = New System.Drawing.Size(410, 208)
        Me.ModesDataGridView.TabIndex = 0
        '
        'ModeNameColumn
        '
        Me.ModeNameColumn.DataPropertyName = "ModeName"
        Me.ModeNameColumn.HeaderText = "Mode"
        Me.ModeNameColumn.Name = "ModeNameColumn"
        '
        'MinValueColumn
        '
        Me.MinValueColumn.DataPropertyName = "MinValue"
        Me.MinValueColumn.HeaderText = "Min. Current / A"
        Me.MinValueColumn.Name = "MinValueColumn"
        '
        'MaxValueColumn
        '
        Me.MaxValueColumn.DataPropertyName = "MaxValue"
        Me.MaxValueColumn.HeaderText = "Max. Current / A"
        Me.MaxValueColumn.Name = "MaxValueColumn"
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(347, 226)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'OperationModeEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 261)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ModesDataGridView)
        Me.MaximizeBox = False
        Me.Name = "OperationModeEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Define Operation Modes"
        CType(Me.ModesDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ModesDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ModeNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MinValueColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxValueColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
