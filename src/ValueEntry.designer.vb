<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueEntry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValueEntry))
        Me.ValueNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.CButton = New System.Windows.Forms.Button()
        Me.OButton = New System.Windows.Forms.Button()
        Me.UnitLabel = New System.Windows.Forms.Label()
        CType(Me.ValueNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ValueNumericUpDown
        '
        Me.ValueNumericUpDown.DecimalPlaces = 2
        Me.ValueNumericUpDown.Location = New System.Drawing.Point(14, 12)
        Me.ValueNumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.ValueNumericUpDown.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.ValueNumericUpDown.Name = "ValueNumericUpDown"
        Me.ValueNumericUpDown.Size = New System.Drawing.Size(99, 20)
        Me.ValueNumericUpDown.TabIndex = 7
        Me.ValueNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CButton
        '
        Me.CButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CButton.Location = New System.Drawing.Point(14, 47)
        Me.CButton.Name = "CButton"
        Me.CButton.Size = New System.Drawing.Size(75, 23)
        Me.CButton.TabIndex = 10
        Me.CButton.Text = "Cancel"
        '
        'OButton
        '
        Me.OButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OButton.Location = New System.Drawing.Point(95, 47)
        Me.OButton.Name = "OButton"
        Me.OButton.Size = New System.Drawing.Size(75, 23)
        Me.OButton.TabIndex = 9
        Me.OButton.Text = "Ok"
        '
        'UnitLabel
        '
        Me.UnitLabel.AutoSize = True
        Me.UnitLabel.Location = New System.Drawing.Point(119, 14)
        Me.UnitLabel.Name = "UnitLabel"
        Me.UnitLabel.Size = New System.Drawing.Size(26, 13)
        Me.UnitLabel.TabIndex = 11
        Me.UnitLabel.Text = "Unit"
        '
        'ValueEntry
        '
        Me.AcceptButton = Me.OButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CButton
        Me.ClientSize = New System.Drawing.Size(182, 83)
        Me.Controls.Add(Me.UnitLabel)
        Me.Controls.Add(Me.CButton)
        Me.Controls.Add(Me.OButton)
        Me.Controls.Add(Me.ValueNumericUpDown)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(198, 122)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(198, 122)
        Me.Name = "ValueEntry"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Value"
        CType(Me.ValueNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ValueNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents CButton As System.Windows.Forms.Button
    Friend WithEvents OButton As System.Windows.Forms.Button
    Friend WithEvents UnitLabel As System.Windows.Forms.Label
End Class
