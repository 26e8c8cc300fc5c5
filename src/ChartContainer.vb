' Embeds MeasurementChart forms as child windows of this form and stacks them vertically. Callers
' set ChartCount to the expected total, then call AddElement once per chart, and each chart is
' placed from ChartCount and its position in the add order. Resizing lays out all charts again
' using the number actually held. Closing the container closes and disposes every held chart.
Option Explicit On
Option Strict On

Public Class ChartContainer

    Private ChartElements As New Collections.ObjectModel.Collection(Of MeasurementChart)
    ''' <summary>
    ''' Expected total from the ChartCount property, separate from how many charts are held;
    ''' AddElement reads it, so it must be set before adding.
    ''' </summary>
    Private _ChartCount As Integer

    Public Sub ClearElements()
        ' Only drops the references; the charts are neither closed nor disposed here.
        ChartElements.Clear()
    End Sub
    Public Sub AddElement(ByRef ChartToAdd As MeasurementChart)
        Try
            ChartElements.Add(ChartToAdd)
            ChartToAdd.TopLevel = False
            ChartToAdd.Parent = Me

            ' Above two, each chart gets an equal share of the height minus 40, stacked by add
            ' order: Height 440 and count 4 give 100-pixel charts, the third placed at y=200.
            If _ChartCount = 1 Then
                ChartToAdd.Dock = DockStyle.Fill
            ElseIf _ChartCount = 2 Then
                ' The newest chart takes the bottom half, and the first fills what remains above
                ' it.
                ChartToAdd.Dock = DockStyle.Bottom
                ChartElements(0).Dock = DockStyle.Fill
                ChartElements(ChartElements.Count - 1).Height = CInt(0.5 * (Me.Height - 40))
            Else
                ChartToAdd.Dock = DockStyle.None
                ChartToAdd.Height = CInt((Me.Height - 40) / _ChartCount)
                ChartToAdd.Width = Me.Width - 15
                ChartToAdd.Location = New System.Drawing.Point(0, (ChartElements.Count - 1) * CInt((Me.Height - 40) / _ChartCount))
            End If
        Catch ex As Exception
            ' Errors are logged, not rethrown, so a chart may be held but left unplaced.
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    Private Sub ChartContainer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        For Each instance As MeasurementChart In ChartElements
            instance.Close()
            instance.Dispose()
        Next
    End Sub

    Private Sub ChartContainer_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' No layout is done while minimized; a lone chart keeps its Fill dock, so it needs none.
        If WindowState <> FormWindowState.Minimized Then
            If ChartElements.Count > 1 Then
                If ChartElements.Count = 2 Then
                    ChartElements(ChartElements.Count - 1).Dock = DockStyle.Bottom
                    ChartElements(ChartElements.Count - 1).Height = CInt(0.5 * (Me.Height - 40))
                    ChartElements(0).Dock = DockStyle.Fill
                Else
                    For i As Integer = 0 To ChartElements.Count - 1
                        ChartElements(i).Height = CInt((Me.Height - 40) / ChartElements.Count)
                        ChartElements(i).Width = Me.Width - 15
                        ChartElements(i).Location = New System.Drawing.Point(0, i * CInt((Me.Height - 40) / ChartElements.Count))
                    Next
                End If
            End If
        End If
    End Sub

    Public Property WindowTitle() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public Property ChartCount() As Integer
        Get
            Return _ChartCount
        End Get
        Set(ByVal value As Integer)
            _ChartCount = value
        End Set
    End Property
End Class
