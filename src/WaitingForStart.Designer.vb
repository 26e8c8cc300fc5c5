<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaitingForStart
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StartDateTimeTextBox = New System.Windows.Forms.TextBox()
        Me.CCButton = New System.Windows.Forms.Button()
        Me.StartNowButton = New System.Windows.Forms.Button()
        Me.AnimationLabel = New System.Windows.Forms.Label()
        Me.CheckStartTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Data collection will start at"
        '
        'StartDateTimeTextBox
        '
        Me.StartDateTimeTextBox.Enabled = False
        Me.StartDateTimeTextBox.Location = New System.Drawing.Point(12, 25)
        Me.StartDateTimeTextBox.Name = "StartDateTimeTextBox"
        Me.StartDateTimeTextBox.Size = New System.Drawing.Size(260, 20)
        Me.StartDateTimeTextBox.TabIndex = 1
        '
        'CCButton
        '
        Me.CCButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CCButton.Location = New System.Drawing.Point(197, 68)
        Me.CCButton.Name = "CCButton"
        Me.CCButton.Size = New System.Drawing.Size(75, 23)
        Me.CCButton.TabIndex = 2
        Me.CCButton.Text = "Cancel"
        Me.CCButton.UseVisualStyleBackColor = True
        '
        'StartNowButton
        '
        Me.StartNowButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.StartNowButton.Location = New System.Drawing.Point(116, 68)
        Me.StartNowButton.Name = "StartNowButton"
        Me.StartNowButton.Size = New System.Drawing.Size(75, 23)
        Me.StartNowButton.TabIndex = 3
        Me.StartNowButton.Text = "Start Now"
        Me.StartNowButton.UseVisualStyleBackColor = True
        '
        'AnimationLabel
        '
        Me.AnimationLabel.AutoSize = True
        Me.AnimationLabel.Location = New System.Drawing.Point(12, 73)
        Me.AnimationLabel.Name = "AnimationLabel"
        Me.AnimationLabel.Size = New System.Drawing.Size(10, 13)
        Me.AnimationLabel.TabIndex = 4
        Me.AnimationLabel.Text = "."
        '
        'CheckStartTimer
        '
        '
        'WaitingForStart
        '
        Me.AcceptButton = Me.StartNowButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CCButton
        Me.ClientSize = New System.Drawing.Size(284, 103)
        Me.ControlBox = False
        Me.Controls.Add(Me.AnimationLabel)
        Me.Controls.Add(Me.StartNowButton)
        Me.Controls.Add(Me.CCButton)
        Me.Controls.Add(Me.StartDateTimeTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Name = "WaitingForStart"
        Me.Text = "Waiting For Start of Data Collection"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StartDateTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CCButton As System.Windows.Forms.Button
    Friend WithEvents StartNowButton As System.Windows.Forms.Button
    Friend WithEvents AnimationLabel As System.Windows.Forms.Label
    Friend WithEvents CheckStartTimer As System.Windows.Forms.Timer
End Class
