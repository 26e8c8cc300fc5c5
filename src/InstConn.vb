Public Class InstConn
    Private _LastPicked As String = ""
    ' Set while the lists are changed from code, so their SelectedIndexChanged events are ignored.
    Private _Updating As Boolean = False

    ''' <summary>
    ''' Shows each address, three spaces and its *IDN? reply. The reply may be missing when the
    ''' ident list is shorter or Nothing.
    ''' </summary>
    Private Sub FillList(ByVal Box As ListBox, ByVal Addresses As String(), ByVal Idents As String())
        _Updating = True
        Try
            Box.Items.Clear()
            If Addresses IsNot Nothing Then
                For i As Integer = 0 To Addresses.Length - 1
                    If Idents IsNot Nothing AndAlso i < Idents.Length Then
                        Box.Items.Add(Addresses(i) & "   " & Idents(i))
                    Else
                        Box.Items.Add(Addresses(i))
                    End If
                Next
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        Finally
            _Updating = False
        End Try
    End Sub

    ''' <summary>
    ''' Applies an index set before Load; one outside the list counts as no selection.
    ''' </summary>
    Private Function ApplySelection(ByVal Box As ListBox, ByVal Index As Integer) As Integer
        If Index >= 0 And Index < Box.Items.Count Then
            Box.SelectedIndex = Index
            Return Index
        End If
        Box.ClearSelected()
        Return -1
    End Function

    Private Sub InstConn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If InstrumentDesc Is Nothing OrElse InstrumentDesc.Length = 0 Then
                DescriptionLabel.Text = "Instruments found"
            Else
                DescriptionLabel.Text = "Instruments found (" & String.Join(", ", InstrumentDesc) & ")"
            End If
            FillList(GPIBListBox, GPIBAddresses, GBIBIdentStrings)
            FillList(TCPIPListBox, TCPIPAddresses, TCPIPIdentStrings)
            FillList(USBListBox, USBAddresses, USBIdentStrings)
            _Updating = True
            SelectedGPIBIndex = ApplySelection(GPIBListBox, SelectedGPIBIndex)
            SelectedTCPIPIndex = ApplySelection(TCPIPListBox, SelectedTCPIPIndex)
            SelectedUSBIndex = ApplySelection(USBListBox, SelectedUSBIndex)
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        Finally
            _Updating = False
        End Try
    End Sub

    Private Sub ListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPIBListBox.SelectedIndexChanged, TCPIPListBox.SelectedIndexChanged, USBListBox.SelectedIndexChanged
        If _Updating Then Return
        Try
            Dim Picked As ListBox = CType(sender, ListBox)
            If Picked.SelectedIndex = -1 Then Return
            ' Only one list keeps a selection, so the caller connects to exactly one device.
            _Updating = True
            For Each Box As ListBox In New ListBox() {GPIBListBox, TCPIPListBox, USBListBox}
                If Box IsNot Picked Then Box.ClearSelected()
            Next
            SelectedGPIBIndex = GPIBListBox.SelectedIndex
            SelectedTCPIPIndex = TCPIPListBox.SelectedIndex
            SelectedUSBIndex = USBListBox.SelectedIndex
            If Picked Is GPIBListBox Then
                _LastPicked = "GPIB"
            ElseIf Picked Is TCPIPListBox Then
                _LastPicked = "TCPIP"
            Else
                _LastPicked = "USB"
            End If
            Found = True
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        Finally
            _Updating = False
        End Try
    End Sub

    Private Sub ListBox_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPIBListBox.DoubleClick, TCPIPListBox.DoubleClick, USBListBox.DoubleClick
        Try
            If CType(sender, ListBox).SelectedIndex <> -1 Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ' The lists are filled and the preselections applied at Load; an index of -1 means none.
    Public Property InstrumentDesc As String() = {}
    Public Property GPIBAddresses As String() = {}
    ' "GBIB" is kept as spelled by the caller.
    Public Property GBIBIdentStrings As String() = {}
    Public Property TCPIPAddresses As String() = {}
    Public Property TCPIPIdentStrings As String() = {}
    Public Property USBAddresses As String() = {}
    Public Property USBIdentStrings As String() = {}
    Public Property Found As Boolean = False
    Public Property SelectedGPIBIndex As Integer = -1
    Public Property SelectedTCPIPIndex As Integer = -1
    Public Property SelectedUSBIndex As Integer = -1

    ''' <summary>
    ''' The list picked from last; without a pick, the first list holding a preselection, so a
    ''' lone device found is taken with a plain OK. "" when nothing is selected.
    ''' </summary>
    Public ReadOnly Property ConnectionType As String
        Get
            If _LastPicked = "GPIB" And SelectedGPIBIndex <> -1 Then Return "GPIB"
            If _LastPicked = "TCPIP" And SelectedTCPIPIndex <> -1 Then Return "TCPIP"
            If _LastPicked = "USB" And SelectedUSBIndex <> -1 Then Return "USB"
            If SelectedGPIBIndex <> -1 Then Return "GPIB"
            If SelectedTCPIPIndex <> -1 Then Return "TCPIP"
            If SelectedUSBIndex <> -1 Then Return "USB"
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The complete VISA resource: an entry such as "192.168.0.5" becomes
    ''' "TCPIP0::192.168.0.5::INSTR"; one already starting with "TCPIP" is returned as it is.
    ''' </summary>
    Public ReadOnly Property SelectedTCPIPAddress As String
        Get
            If TCPIPAddresses Is Nothing OrElse SelectedTCPIPIndex < 0 OrElse SelectedTCPIPIndex >= TCPIPAddresses.Length Then
                Return ""
            End If
            Dim Entry As String = TCPIPAddresses(SelectedTCPIPIndex)
            If Entry.StartsWith("TCPIP") Then
                Return Entry
            End If
            Return "TCPIP0::" & Entry & "::INSTR"
        End Get
    End Property

    ' The middle part of the USB resource, e.g. "0x0AAD::0x0197::123456".
    Public ReadOnly Property SelectedUSBAddress As String
        Get
            If USBAddresses Is Nothing OrElse SelectedUSBIndex < 0 OrElse SelectedUSBIndex >= USBAddresses.Length Then
                Return ""
            End If
            Return USBAddresses(SelectedUSBIndex)
        End Get
    End Property
End Class
