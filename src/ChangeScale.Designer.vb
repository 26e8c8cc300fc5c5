<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangeScale
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PrimaryMaxLabel As System.Windows.Forms.Label
    Friend WithEvents PrimaryMinLabel As System.Windows.Forms.Label
    Friend WithEvents TMinNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents TMaxNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents IMinNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents IMaxNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChangeScale))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PrimaryMaxLabel = New System.Windows.Forms.Label()
        Me.PrimaryMinLabel = New System.Windows.Forms.Label()
        Me.TMinNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.TMaxNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.IMinNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.IMaxNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.VMinNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.VMaxNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SecondaryMaxLabel = New System.Windows.Forms.Label()
        Me.SecondaryMinLabel = New System.Windows.Forms.Label()
        CType(Me.TMinNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TMaxNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IMinNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IMaxNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VMinNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VMaxNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Min. Time"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(120, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Max. Time"
        '
        'PrimaryMaxLabel
        '
        Me.PrimaryMaxLabel.Location = New System.Drawing.Point(120, 58)
        Me.PrimaryMaxLabel.Name = "PrimaryMaxLabel"
        Me.PrimaryMaxLabel.Size = New System.Drawing.Size(100, 23)
        Me.PrimaryMaxLabel.TabIndex = 9
        Me.PrimaryMaxLabel.Text = "Max. Current"
        Me.PrimaryMaxLabel.Visible = False
        '
        'PrimaryMinLabel
        '
        Me.PrimaryMinLabel.Location = New System.Drawing.Point(8, 58)
        Me.PrimaryMinLabel.Name = "PrimaryMinLabel"
        Me.PrimaryMinLabel.Size = New System.Drawing.Size(100, 23)
        Me.PrimaryMinLabel.TabIndex = 8
        Me.PrimaryMinLabel.Text = "Min. Current"
        Me.PrimaryMinLabel.Visible = False
        '
        'TMinNumericUpDown
        '
        Me.TMinNumericUpDown.DecimalPlaces = 2
        Me.TMinNumericUpDown.Location = New System.Drawing.Point(7, 25)
        Me.TMinNumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.TMinNumericUpDown.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.TMinNumericUpDown.Name = "TMinNumericUpDown"
        Me.TMinNumericUpDown.Size = New System.Drawing.Size(96, 20)
        Me.TMinNumericUpDown.TabIndex = 0
        Me.TMinNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TMaxNumericUpDown
        '
        Me.TMaxNumericUpDown.DecimalPlaces = 2
        Me.TMaxNumericUpDown.Location = New System.Drawing.Point(118, 25)
        Me.TMaxNumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.TMaxNumericUpDown.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.TMaxNumericUpDown.Name = "TMaxNumericUpDown"
        Me.TMaxNumericUpDown.Size = New System.Drawing.Size(97, 20)
        Me.TMaxNumericUpDown.TabIndex = 1
        Me.TMaxNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IMinNumericUpDown
        '
        Me.IMinNumericUpDown.DecimalPlaces = 2
        Me.IMinNumericUpDown.Location = New System.Drawing.Point(7, 75)
        Me.IMinNumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.IMinNumericUpDown.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.IMinNumericUpDown.Name = "IMinNumericUpDown"
        Me.IMinNumericUpDown.Size = New System.Drawing.Size(96, 20)
        Me.IMinNumericUpDown.TabIndex = 2
        Me.IMinNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.IMinNumericUpDown.Visible = False
        '
        'IMaxNumericUpDown
        '
        Me.IMaxNumericUpDown.DecimalPlaces = 2
        Me.IMaxNumericUpDown.Location = New System.Drawing.Point(118, 75)
        Me.IMaxNumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.IMaxNumericUpDown.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.IMaxNumericUpDown.Name = "IMaxNumericUpDown"
        Me.IMaxNumericUpDown.Size = New System.Drawing.Size(97, 20)
        Me.IMaxNumericUpDown.TabIndex = 3
        Me.IMaxNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.IMaxNumericUpDown.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(142, 122)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 22)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Ok"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(60, 122)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 22)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Cancel"
        '
        'VMinNumericUpDown
        '
        Me.VMinNumericUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VMinNumericUpDown.DecimalPlaces = 2
        Me.VMinNumericUpDown.Location = New System.Drawing.Point(9, 83)
        Me.VMinNumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.VMinNumericUpDown.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.VMinNumericUpDown.Name = "VMinNumericUpDown"
        Me.VMinNumericUpDown.Size = New System.Drawing.Size(96, 20)
        Me.VMinNumericUpDown.TabIndex = 10
        Me.VMinNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.VMinNumericUpDown.Visible = False
        '
        'VMaxNumericUpDown
        '
        Me.VMaxNumericUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VMaxNumericUpDown.DecimalPlaces = 2
        Me.VMaxNumericUpDown.Location = New System.Drawing.Point(120, 83)
        Me.VMaxNumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.VMaxNumericUpDown.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.VMaxNumericUpDown.Name = "VMaxNumericUpDown"
        Me.VMaxNumericUpDown.Size = New System.Drawing.Size(97, 20)
        Me.VMaxNumericUpDown.TabIndex = 11
        Me.VMaxNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.VMaxNumericUpDown.Visible = False
        '
        'SecondaryMaxLabel
        '
        Me.SecondaryMaxLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SecondaryMaxLabel.Location = New System.Drawing.Point(122, 65)
        Me.SecondaryMaxLabel.Name = "SecondaryMaxLabel"
        Me.SecondaryMaxLabel.Size = New System.Drawing.Size(100, 24)
        Me.SecondaryMaxLabel.TabIndex = 13
        Me.SecondaryMaxLabel.Text = "Max. Voltage"
        Me.SecondaryMaxLabel.Visible = False
        '
        'SecondaryMinLabel
        '
        Me.SecondaryMinLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SecondaryMinLabel.Location = New System.Drawing.Point(10, 65)
        Me.SecondaryMinLabel.Name = "SecondaryMinLabel"
        Me.SecondaryMinLabel.Size = New System.Drawing.Size(100, 24)
        Me.SecondaryMinLabel.TabIndex = 12
        Me.SecondaryMinLabel.Text = "Min. Voltage"
        Me.SecondaryMinLabel.Visible = False
        '
        'ChangeScale
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(224, 149)
        Me.Controls.Add(Me.VMinNumericUpDown)
        Me.Controls.Add(Me.VMaxNumericUpDown)
        Me.Controls.Add(Me.SecondaryMaxLabel)
        Me.Controls.Add(Me.SecondaryMinLabel)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.IMinNumericUpDown)
        Me.Controls.Add(Me.IMaxNumericUpDown)
        Me.Controls.Add(Me.TMaxNumericUpDown)
        Me.Controls.Add(Me.TMinNumericUpDown)
        Me.Controls.Add(Me.PrimaryMaxLabel)
        Me.Controls.Add(Me.PrimaryMinLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(240, 188)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(240, 188)
        Me.Name = "ChangeScale"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Change Scale"
        CType(Me.TMinNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TMaxNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IMinNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IMaxNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VMinNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VMaxNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents VMinNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents VMaxNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents SecondaryMaxLabel As System.Windows.Forms.Label
    Friend WithEvents SecondaryMinLabel As System.Windows.Forms.Label
End Class
