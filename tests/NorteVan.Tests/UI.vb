Imports System.Threading

''' <summary>
''' Runs test code on one thread with a message loop, as the program's own UI thread would be, so
''' that forms, default instances (My.Forms) and WinForms timers behave as in the program.
''' </summary>
Public Module UI
    Private Pump As Form
    Private ReadOnly Lock As New Object

    Private Sub Start()
        SyncLock Lock
            If Pump IsNot Nothing Then Return
            Dim Ready As New ManualResetEvent(False)
            Dim T As New Thread(Sub()
                                    Pump = New Form With {.ShowInTaskbar = False}
                                    Dim H = Pump.Handle
                                    Ready.Set()
                                    Application.Run()
                                End Sub)
            T.SetApartmentState(ApartmentState.STA)
            T.IsBackground = True
            T.Start()
            Ready.WaitOne()
        End SyncLock
    End Sub

    Public Sub Run(ByVal Action As Action)
        Start()
        Pump.Invoke(Action)
    End Sub

    Public Function Run(Of T)(ByVal Func As Func(Of T)) As T
        Start()
        Return CType(Pump.Invoke(Func), T)
    End Function

    ''' <summary>Lets the UI thread work (timers, paint) for the given time.</summary>
    Public Sub Wait(ByVal Milliseconds As Integer)
        Thread.Sleep(Milliseconds)
        Run(Sub() Application.DoEvents())
    End Sub
End Module
