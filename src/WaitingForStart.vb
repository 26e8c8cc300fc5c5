''' <summary>
''' Waits until a chosen start time arrives. Setting StartDateTime shows the time and starts a 100
''' ms polling timer. Each tick closes the form with an OK result once the clock reaches that time;
''' otherwise it moves a dot along a label every fifth tick.
''' </summary>
Public Class WaitingForStart
    Private _StartDateTime As DateTime
    Private TimerCount As Integer = 0

    Private AnimationCount As Integer = 0
    Dim Animation() As String = {".", " .", "  .", "   .", "    .", "     .", "      .", "       .", "        .", "         ."}

    Public Property StartDateTime() As DateTime
        Get
            Return _StartDateTime
        End Get

        Set(ByVal value As DateTime)
            _StartDateTime = value
            StartDateTimeTextBox.Text = value.ToString("dd-MMMM-yyyy  h:mm:ss tt")
            CheckStartTimer.Interval = 100
            CheckStartTimer.Start()
        End Set
    End Property

    ''' <summary>
    ''' Busy-waits while pumping the message loop until more than DelayTime milliseconds of
    ''' Environment.TickCount have passed, so the form stays responsive.
    ''' </summary>
    Private Sub Delay(ByVal DelayTime As Long)
        Dim OriginalTime As Long
        OriginalTime = Environment.TickCount
        Do
            Application.DoEvents()
        Loop Until (Environment.TickCount) - OriginalTime > DelayTime
    End Sub

    Private Sub CheckStartTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckStartTimer.Tick
        If Now >= _StartDateTime Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            TimerCount += 1
            ' Five 100 ms ticks move the dot about every half second.
            If TimerCount = 5 Then
                TimerCount = 0
                AnimationCount += 1
                AnimationLabel.Text = Animation(AnimationCount)
                ' Resetting after index 9 keeps the next increment inside the ten-entry Animation
                ' array.
                If AnimationCount = 9 Then AnimationCount = 0


            End If

        End If
    End Sub
End Class
