''' <summary>
''' Text dialog: setting Textstring fills the text box. Button1 stores the edited text and ends the
''' dialog with OK, while Button2 ends it with Ignore and leaves the stored text unchanged.
''' </summary>
Public Class Form2

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property Textstring() As String

        Get
            Return _Textstring
        End Get
        Set(value As String)
            _Textstring = value
            TextBox1.Text = value
        End Set
    End Property


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        _Textstring = TextBox1.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
    End Sub

    Private _Textstring As String

End Class
