Public Class RescanProgress
    Private _MaxProgress As Integer = 1
    Private _ProgressValue As Integer = 0

    Public Property Title As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' At least 1, as callers may pass 0 or negative counts. Setting it restarts the bar at 0.
    ''' </summary>
    Public Property MaxProgress As Integer
        Get
            Return _MaxProgress
        End Get
        Set(ByVal value As Integer)
            _MaxProgress = Math.Max(1, value)
            _ProgressValue = 0
            ProgressBar1.Value = 0
            ProgressBar1.Update()
        End Set
    End Property

    ''' <summary>
    ''' Clamped to 0..MaxProgress, since some callers overshoot. The bar shows whole percent and
    ''' is redrawn only when the percentage changes: the setter runs once per sample and most
    ''' loops pump no messages, so Update paints at once.
    ''' </summary>
    Public Property ProgressValue As Integer
        Get
            Return _ProgressValue
        End Get
        Set(ByVal value As Integer)
            _ProgressValue = Math.Min(Math.Max(0, value), _MaxProgress)
            Dim Percent As Integer = CInt(100L * _ProgressValue \ _MaxProgress)
            If Percent <> ProgressBar1.Value Then
                ProgressBar1.Value = Percent
                ProgressBar1.Update()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The charts reuse one instance, and a disposed one would make every later Show throw, so
    ''' a user close only hides it.
    ''' </summary>
    Private Sub RescanProgress_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If e.CloseReason = CloseReason.UserClosing Then
                e.Cancel = True
                Me.Hide()
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub
End Class
