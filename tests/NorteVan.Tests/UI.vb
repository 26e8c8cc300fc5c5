Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs test code on one thread with a message loop, as the program's own UI thread would be, so
''' that forms, default instances (My.Forms) and WinForms timers behave as in the program. Message
''' boxes that the program shows are answered (first button, or MessageButton) and their texts
''' kept in Messages, so that a modal box never hangs a test. File and folder dialogs take the next
''' path queued in FileAnswers (OK), or are cancelled when none is queued.
''' </summary>
Public Module UI
    Private Pump As Form
    Private ReadOnly Lock As New Object
    Public ReadOnly Messages As New List(Of String)
    Public MessageButton As Integer = 0
    Public ReadOnly FileAnswers As New Queue(Of String)

    Private Sub Start()
        SyncLock Lock
            If Pump IsNot Nothing Then Return
            Dim Ready As New ManualResetEvent(False)
            Dim T As New Thread(Sub()
                                    Pump = New Form With {.ShowInTaskbar = False}
                                    Dim H = Pump.Handle
                                    Dim Watch As New System.Windows.Forms.Timer With {.Interval = 100}
                                    AddHandler Watch.Tick, AddressOf AnswerDialogs
                                    Watch.Start()
                                    Ready.Set()
                                    Application.Run()
                                End Sub)
            T.SetApartmentState(ApartmentState.STA)
            T.IsBackground = True
            T.Start()
            Ready.WaitOne()
        End SyncLock
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        Dim Flags = BindingFlags.NonPublic Or BindingFlags.Instance
        For Each F As Form In Application.OpenForms
            If F.GetType.Name = "DialogForm" Then
                Dim Dialog = F.GetType.GetField("owner", Flags).GetValue(F)
                Dim Kind = If(TypeOf Dialog Is FileDialog, GetType(FileDialog), Dialog.GetType)
                Dim Answer As String = Nothing
                SyncLock FileAnswers
                    If FileAnswers.Count > 0 Then Answer = FileAnswers.Dequeue
                End SyncLock
                If Answer Is Nothing Then
                    CType(Kind.GetField("cancelButton", Flags).GetValue(Dialog), Button).PerformClick()
                ElseIf TypeOf Dialog Is FileDialog Then
                    CType(Kind.GetField("fileNameComboBox", Flags).GetValue(Dialog), ComboBox).Text = Answer
                    CType(Kind.GetField("openSaveButton", Flags).GetValue(Dialog), Button).PerformClick()
                Else
                    CType(Dialog, FolderBrowserDialog).SelectedPath = Answer
                    CType(Kind.GetField("okButton", Flags).GetValue(Dialog), Button).PerformClick()
                End If
                Exit For
            ElseIf F.GetType.Name = "MessageBoxForm" Then
                SyncLock Messages
                    Messages.Add(CStr(F.GetType.GetField("msgbox_text", Flags).GetValue(F)))
                End SyncLock
                Dim Buttons = CType(F.GetType.GetField("buttons", Flags).GetValue(F), Button())
                Buttons(Math.Min(MessageButton, Buttons.Count(Function(B) B IsNot Nothing) - 1)).PerformClick()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Message boxes answered since the last call.</summary>
    Public Function TakeMessages() As List(Of String)
        SyncLock Messages
            Dim Taken As New List(Of String)(Messages)
            Messages.Clear()
            Return Taken
        End SyncLock
    End Function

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

    ''' <summary>Waits until the condition, checked on the UI thread, holds; False after the timeout.</summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal TimeoutMilliseconds As Integer = 10000) As Boolean
        Dim Clock = Stopwatch.StartNew
        Do
            If Run(Condition) Then Return True
            If Clock.ElapsedMilliseconds > TimeoutMilliseconds Then Return False
            Thread.Sleep(50)
        Loop
    End Function
End Module
