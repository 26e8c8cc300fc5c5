<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectData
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
        Me.CurrentCheckBox = New System.Windows.Forms.CheckBox()
        Me.VoltageCheckBox = New System.Windows.Forms.CheckBox()
        Me.PowerCheckBox = New System.Windows.Forms.CheckBox()
        Me.PDFCheckBox = New System.Windows.Forms.CheckBox()
        Me.CDFCheckBox = New System.Windows.Forms.CheckBox()
        Me.CCDFCheckBox = New System.Windows.Forms.CheckBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CurrentCheckBox
        '
        Me.CurrentCheckBox.AutoSize = True
        Me.CurrentCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.CurrentCheckBox.Name = "CurrentCheckBox"
        Me.CurrentCheckBox.TabIndex = 0
        Me.CurrentCheckBox.Text = "Current"
        '
        'VoltageCheckBox
        '
        Me.VoltageCheckBox.AutoSize = True
        Me.VoltageCheckBox.Location = New System.Drawing.Point(12, 36)
        Me.VoltageCheckBox.Name = "VoltageCheckBox"
        Me.VoltageCheckBox.TabIndex = 1
        Me.VoltageCheckBox.Text = "Voltage"
        '
        'PowerCheckBox
        '
        Me.PowerCheckBox.AutoSize = True
        Me.PowerCheckBox.Location = New System.Drawing.Point(12, 60)
        Me.PowerCheckBox.Name = "PowerCheckBox"
        Me.PowerCheckBox.TabIndex = 2
        Me.PowerCheckBox.Text = "Power"
        '
        'PDFCheckBox
        '
        Me.PDFCheckBox.AutoSize = True
        Me.PDFCheckBox.Location = New System.Drawing.Point(112, 12)
        Me.PDFCheckBox.Name = "PDFCheckBox"
        Me.PDFCheckBox.TabIndex = 3
        Me.PDFCheckBox.Text = "PDF"
        '
        'CDFCheckBox
        '
        Me.CDFCheckBox.AutoSize = True
        Me.CDFCheckBox.Location = New System.Drawing.Point(112, 36)
        Me.CDFCheckBox.Name = "CDFCheckBox"
        Me.CDFCheckBox.TabIndex = 4
        Me.CDFCheckBox.Text = "CDF"
        '
        'CCDFCheckBox
        '
        Me.CCDFCheckBox.AutoSize = True
        Me.CCDFCheckBox.Location = New System.Drawing.Point(112, 60)
        Me.CCDFCheckBox.Name = "CCDFCheckBox"
        Me.CCDFCheckBox.TabIndex = 5
        Me.CCDFCheckBox.Text = "CCDF"
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(36, 90)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 6
        Me.OkButton.Text = "Ok"
        '
        'CancButton
        '
        Me.CancButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancButton.Location = New System.Drawing.Point(117, 90)
        Me.CancButton.Name = "CancButton"
        Me.CancButton.Size = New System.Drawing.Size(75, 23)
        Me.CancButton.TabIndex = 7
        Me.CancButton.Text = "Cancel"
        '
        'SelectData
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancButton
        Me.ClientSize = New System.Drawing.Size(204, 125)
        Me.Controls.Add(Me.CancButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CCDFCheckBox)
        Me.Controls.Add(Me.CDFCheckBox)
        Me.Controls.Add(Me.PDFCheckBox)
        Me.Controls.Add(Me.PowerCheckBox)
        Me.Controls.Add(Me.VoltageCheckBox)
        Me.Controls.Add(Me.CurrentCheckBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Histograms"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CurrentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents VoltageCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PowerCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PDFCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CDFCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CCDFCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancButton As System.Windows.Forms.Button
End Class
