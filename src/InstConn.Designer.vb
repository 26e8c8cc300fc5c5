<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstConn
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
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.GPIBLabel = New System.Windows.Forms.Label()
        Me.GPIBListBox = New System.Windows.Forms.ListBox()
        Me.TCPIPLabel = New System.Windows.Forms.Label()
        Me.TCPIPListBox = New System.Windows.Forms.ListBox()
        Me.USBLabel = New System.Windows.Forms.Label()
        Me.USBListBox = New System.Windows.Forms.ListBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 9)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(95, 13)
        Me.DescriptionLabel.TabIndex = 0
        Me.DescriptionLabel.Text = "Instruments found"
        '
        'GPIBLabel
        '
        Me.GPIBLabel.AutoSize = True
        Me.GPIBLabel.Location = New System.Drawing.Point(12, 32)
        Me.GPIBLabel.Name = "GPIBLabel"
        Me.GPIBLabel.Size = New System.Drawing.Size(32, 13)
        Me.GPIBLabel.TabIndex = 1
        Me.GPIBLabel.Text = "GPIB"
        '
        'GPIBListBox
        '
        Me.GPIBListBox.HorizontalScrollbar = True
        Me.GPIBListBox.Location = New System.Drawing.Point(12, 48)
        Me.GPIBListBox.Name = "GPIBListBox"
        Me.GPIBListBox.Size = New System.Drawing.Size(460, 69)
        Me.GPIBListBox.TabIndex = 2
        '
        'TCPIPLabel
        '
        Me.TCPIPLabel.AutoSize = True
        Me.TCPIPLabel.Location = New System.Drawing.Point(12, 124)
        Me.TCPIPLabel.Name = "TCPIPLabel"
        Me.TCPIPLabel.Size = New System.Drawing.Size(41, 13)
        Me.TCPIPLabel.TabIndex = 3
        Me.TCPIPLabel.Text = "TCP/IP"
        '
        'TCPIPListBox
        '
        Me.TCPIPListBox.HorizontalScrollbar = True
        Me.TCPIPListBox.Location = New System.Drawing.Point(12, 140)
        Me.TCPIPListBox.Name = "TCPIPListBox"
        Me.TCPIPListBox.Size = New System.Drawing.Size(460, 69)
        Me.TCPIPListBox.TabIndex = 4
        '
        'USBLabel
        '
        Me.USBLabel.AutoSize = True
        Me.USBLabel.Location = New System.Drawing.Point(12, 216)
        Me.USBLabel.Name = "USBLabel"
        Me.USBLabel.Size = New System.Drawing.Size(29, 13)
        Me.USBLabel.TabIndex = 5
        Me.USBLabel.Text = "USB"
        '
        'USBListBox
        '
        Me.USBListBox.HorizontalScrollbar = True
        Me.USBListBox.Location = New System.Drawing.Point(12, 232)
        Me.USBListBox.Name = "USBListBox"
        Me.USBListBox.Size = New System.Drawing.Size(460, 69)
        Me.USBListBox.TabIndex = 6
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(397, 312)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 7
        Me.OkButton.Text = "Ok"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancButton
        '
        Me.CancButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancButton.Location = New System.Drawing.Point(316, 312)
        Me.CancButton.Name = "CancButton"
        Me.CancButton.Size = New System.Drawing.Size(75, 23)
        Me.CancButton.TabIndex = 8
        Me.CancButton.Text = "Cancel"
        Me.CancButton.UseVisualStyleBackColor = True
        '
        'InstConn
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancButton
        Me.ClientSize = New System.Drawing.Size(484, 347)
        Me.Controls.Add(Me.CancButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.USBListBox)
        Me.Controls.Add(Me.USBLabel)
        Me.Controls.Add(Me.TCPIPListBox)
        Me.Controls.Add(Me.TCPIPLabel)
        Me.Controls.Add(Me.GPIBListBox)
        Me.Controls.Add(Me.GPIBLabel)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InstConn"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "NGx Remote Connection"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents GPIBLabel As System.Windows.Forms.Label
    Friend WithEvents GPIBListBox As System.Windows.Forms.ListBox
    Friend WithEvents TCPIPLabel As System.Windows.Forms.Label
    Friend WithEvents TCPIPListBox As System.Windows.Forms.ListBox
    Friend WithEvents USBLabel As System.Windows.Forms.Label
    Friend WithEvents USBListBox As System.Windows.Forms.ListBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancButton As System.Windows.Forms.Button
End Class
