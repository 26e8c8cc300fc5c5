''' <summary>
''' Dialog form for entering a TCPIP instrument resource string. Each text change revalidates the
''' string, updates the validity label and enables OK only when it is valid. The OK and Cancel
''' buttons set DialogResult, and callers read or preset the text through ResourceString.
''' </summary>
Public Class IPConn

    'Constructor

    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()


    End Sub


    Private Function ValidIPv4(IPString As String) As Boolean
        Dim parts() As String
        Dim Value As Integer
        Dim Valid As Boolean = False
        Dim i As Integer

        Try
            'code to test if string is in format TCPIP0::aaa.bbb.ccc.ddd::inst0::INSTR where aaa is a 1 to 3 digit number
            If (IPString.StartsWith("TCPIP0::") And IPString.EndsWith("::inst0::INSTR")) Then
                parts = IPString.Substring(8, IPString.Length - 22).Split(".")
                If parts.Length = 4 Then
                    Valid = True
                    For i = 0 To 3
                        If parts(i).Length < 1 Or parts(i).Length > 3 Then
                            Valid = False
                        Else
                            Value = CInt(Val(parts(i)))
                            ' TryParse rejects parts such as "1a"; "-1" passes the length check
                            ' but fails the range check.
                            If Int32.TryParse(parts(i), Value) Then
                                If Value < 0 Or Value > 255 Then
                                    Valid = False
                                End If
                            Else
                                Valid = False
                            End If
                        End If
                    Next
                End If
            End If
            If Valid Then
                ValidityLabel.Text = "√ Valid"
                ValidityLabel.ForeColor = Color.Green
            Else
                ValidityLabel.Text = "X Invalid"
                ValidityLabel.ForeColor = Color.Red
            End If

        Catch ex As Exception
            ' A string like "TCPIP0::inst0::INSTR" matches both ends but gives a negative
            ' Substring length; that throws and lands here, so False is returned and the label is
            ' left unchanged.
            Form1.ProgramLogging(ex.ToString)
        End Try

        Return Valid

    End Function

    ''' <summary>
    ''' Setting this fires TextChanged whenever the text differs, which revalidates and sets OK's
    ''' enabled state.
    ''' </summary>
    Public Property ResourceString As String
        Get
            Return ResourceTextBox.Text
        End Get
        Set(value As String)
            ResourceTextBox.Text = value
        End Set
    End Property

    Private Sub CancButton_Click(sender As System.Object, e As System.EventArgs) Handles CancButton.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub OkButton_Click(sender As System.Object, e As System.EventArgs) Handles OkButton.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub ResourceTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles ResourceTextBox.TextChanged

        OkButton.Enabled = ValidIPv4(ResourceTextBox.Text)

    End Sub
End Class
