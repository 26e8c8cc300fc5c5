<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PulseBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PulseBox))
        Me.VoltageGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MinimumVoltageTextBox = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.MaximumVoltageTextBox = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.LowVoltageTextBox = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.HighVoltageTextBox = New System.Windows.Forms.TextBox()
        Me.CurrentGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MinimumCurrentTextBox = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.MaximumCurrentTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LowCurrentTextBox = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.HighCurrentTextBox = New System.Windows.Forms.TextBox()
        Me.VoltageGroupBox.SuspendLayout()
        Me.CurrentGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'VoltageGroupBox
        '
        Me.VoltageGroupBox.Controls.Add(Me.Label1)
        Me.VoltageGroupBox.Controls.Add(Me.MinimumVoltageTextBox)
        Me.VoltageGroupBox.Controls.Add(Me.Label15)
        Me.VoltageGroupBox.Controls.Add(Me.MaximumVoltageTextBox)
        Me.VoltageGroupBox.Controls.Add(Me.Label27)
        Me.VoltageGroupBox.Controls.Add(Me.LowVoltageTextBox)
        Me.VoltageGroupBox.Controls.Add(Me.Label29)
        Me.VoltageGroupBox.Controls.Add(Me.HighVoltageTextBox)
        Me.VoltageGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.VoltageGroupBox.Name = "VoltageGroupBox"
        Me.VoltageGroupBox.Size = New System.Drawing.Size(152, 129)
        Me.VoltageGroupBox.TabIndex = 14
        Me.VoltageGroupBox.TabStop = False
        Me.VoltageGroupBox.Text = "Voltage"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Minimum"
        '
        'MinimumVoltageTextBox
        '
        Me.MinimumVoltageTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinimumVoltageTextBox.Location = New System.Drawing.Point(78, 97)
        Me.MinimumVoltageTextBox.Name = "MinimumVoltageTextBox"
        Me.MinimumVoltageTextBox.ReadOnly = True
        Me.MinimumVoltageTextBox.Size = New System.Drawing.Size(68, 20)
        Me.MinimumVoltageTextBox.TabIndex = 3
        Me.MinimumVoltageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(51, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Maximum"
        '
        'MaximumVoltageTextBox
        '
        Me.MaximumVoltageTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaximumVoltageTextBox.Location = New System.Drawing.Point(78, 19)
        Me.MaximumVoltageTextBox.Name = "MaximumVoltageTextBox"
        Me.MaximumVoltageTextBox.ReadOnly = True
        Me.MaximumVoltageTextBox.Size = New System.Drawing.Size(68, 20)
        Me.MaximumVoltageTextBox.TabIndex = 0
        Me.MaximumVoltageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 74)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(27, 13)
        Me.Label27.TabIndex = 13
        Me.Label27.Text = "Low"
        '
        'LowVoltageTextBox
        '
        Me.LowVoltageTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LowVoltageTextBox.Location = New System.Drawing.Point(78, 71)
        Me.LowVoltageTextBox.Name = "LowVoltageTextBox"
        Me.LowVoltageTextBox.ReadOnly = True
        Me.LowVoltageTextBox.Size = New System.Drawing.Size(68, 20)
        Me.LowVoltageTextBox.TabIndex = 2
        Me.LowVoltageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 48)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(29, 13)
        Me.Label29.TabIndex = 10
        Me.Label29.Text = "High"
        '
        'HighVoltageTextBox
        '
        Me.HighVoltageTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HighVoltageTextBox.Location = New System.Drawing.Point(78, 45)
        Me.HighVoltageTextBox.Name = "HighVoltageTextBox"
        Me.HighVoltageTextBox.ReadOnly = True
        Me.HighVoltageTextBox.Size = New System.Drawing.Size(68, 20)
        Me.HighVoltageTextBox.TabIndex = 1
        Me.HighVoltageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CurrentGroupBox
        '
        Me.CurrentGroupBox.Controls.Add(Me.Label3)
        Me.CurrentGroupBox.Controls.Add(Me.MinimumCurrentTextBox)
        Me.CurrentGroupBox.Controls.Add(Me.Label31)
        Me.CurrentGroupBox.Controls.Add(Me.MaximumCurrentTextBox)
        Me.CurrentGroupBox.Controls.Add(Me.Label2)
        Me.CurrentGroupBox.Controls.Add(Me.LowCurrentTextBox)
        Me.CurrentGroupBox.Controls.Add(Me.Label6)
        Me.CurrentGroupBox.Controls.Add(Me.HighCurrentTextBox)
        Me.CurrentGroupBox.Location = New System.Drawing.Point(170, 12)
        Me.CurrentGroupBox.Name = "CurrentGroupBox"
        Me.CurrentGroupBox.Size = New System.Drawing.Size(152, 129)
        Me.CurrentGroupBox.TabIndex = 15
        Me.CurrentGroupBox.TabStop = False
        Me.CurrentGroupBox.Text = "Current"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Minimum"
        '
        'MinimumCurrentTextBox
        '
        Me.MinimumCurrentTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinimumCurrentTextBox.Location = New System.Drawing.Point(78, 97)
        Me.MinimumCurrentTextBox.Name = "MinimumCurrentTextBox"
        Me.MinimumCurrentTextBox.ReadOnly = True
        Me.MinimumCurrentTextBox.Size = New System.Drawing.Size(68, 20)
        Me.MinimumCurrentTextBox.TabIndex = 3
        Me.MinimumCurrentTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 22)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(51, 13)
        Me.Label31.TabIndex = 16
        Me.Label31.Text = "Maximum"
        '
        'MaximumCurrentTextBox
        '
        Me.MaximumCurrentTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaximumCurrentTextBox.Location = New System.Drawing.Point(78, 19)
        Me.MaximumCurrentTextBox.Name = "MaximumCurrentTextBox"
        Me.MaximumCurrentTextBox.ReadOnly = True
        Me.MaximumCurrentTextBox.Size = New System.Drawing.Size(68, 20)
        Me.MaximumCurrentTextBox.TabIndex = 0
        Me.MaximumCurrentTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Low"
        '
        'LowCurrentTextBox
        '
        Me.LowCurrentTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LowCurrentTextBox.Location = New System.Drawing.Point(78, 71)
        Me.LowCurrentTextBox.Name = "LowCurrentTextBox"
        Me.LowCurrentTextBox.ReadOnly = True
        Me.LowCurrentTextBox.Size = New System.Drawing.Size(68, 20)
        Me.LowCurrentTextBox.TabIndex = 2
        Me.LowCurrentTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "High"
        '
        'HighCurrentTextBox
        '
        Me.HighCurrentTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HighCurrentTextBox.Location = New System.Drawing.Point(78, 45)
        Me.HighCurrentTextBox.Name = "HighCurrentTextBox"
        Me.HighCurrentTextBox.ReadOnly = True
        Me.HighCurrentTextBox.Size = New System.Drawing.Size(68, 20)
        Me.HighCurrentTextBox.TabIndex = 1
        Me.HighCurrentTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PulseBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(333, 151)
        Me.Controls.Add(Me.VoltageGroupBox)
        Me.Controls.Add(Me.CurrentGroupBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PulseBox"
        Me.Text = "PulseBox"
        Me.VoltageGroupBox.ResumeLayout(False)
        Me.VoltageGroupBox.PerformLayout()
        Me.CurrentGroupBox.ResumeLayout(False)
        Me.CurrentGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents VoltageGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MinimumVoltageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents MaximumVoltageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents LowVoltageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents HighVoltageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CurrentGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MinimumCurrentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents MaximumCurrentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LowCurrentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents HighCurrentTextBox As System.Windows.Forms.TextBox
End Class
