''' <summary>
''' A settings dialog that edits one Form1.NGUAutorangeSettings value: upshift and downshift
''' thresholds, the upshift approach, the smallest range and a dead time. Each number is shown in a
''' NumericUpDown whose scale is set by a unit combo box, and is converted back through Multiplier
''' when the user edits it. Settings arrive through the AllSettings setter, from the device through
''' ReadButton, or from an .arg text file, and SaveButton writes them back in the same line order.
''' The SettingValues flag tells the control event handlers to ignore changes the code makes itself,
''' so only user edits are written into _AllSettings.
''' </summary>
Public Class RangingSettings

    ''' <summary>
    ''' Scale factors indexed by a unit combo box's SelectedIndex, used to turn the displayed number
    ''' back into the stored value: with index 0 a display of 250 becomes 250 × 0.000001 = 0.00025,
    ''' with index 1 it becomes 0.25, and with index 2 it is taken as is.
    ''' </summary>
    Private Multiplier() As Double = New Double() {0.000001, 0.001, 1.0}
    Private _AllSettings As Form1.NGUAutorangeSettings
    ''' <summary>
    ''' Guard flag: while True, the ValueChanged and SelectedIndexChanged handlers that check it
    ''' return at once, so the intermediate values produced while the code reconfigures a control
    ''' are not written back into _AllSettings.
    ''' </summary>
    Private SettingValues As Boolean = False
    Private ExtendedValues As Boolean = False
    ''' <summary>
    ''' The position in this array is what the settings file stores for the interpolation type;
    ''' LoadSettings maps an index 0 to 3 back to the name and SaveSettings maps the name to its
    ''' index.
    ''' </summary>
    Private AvailableInterpolationTypes() As String = New String() {"PAR", "NON", "LVAL", "LINEAR"}
    ''' <summary>
    ''' ResetAdditionalValues sets this to NaN and InterpolationType to an empty string before each
    ''' read from the device and before each file load.
    ''' </summary>
    Private DeadTime As Double = Double.NaN
    Private InterpolationType As String = ""

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The setter clamps the value to the range 0.000002 to 0.13 and then picks the display unit:
    ''' 0.5 becomes 0.13, gets unit index 1 and shows 130, while 0.0000005 becomes 0.000002, gets
    ''' unit index 0 and shows 2.
    ''' </summary>
    Public Property UpshiftThreshold() As Double
        Get
            Return _AllSettings.UpshiftThreshold
        End Get
        Set(ByVal value As Double)
            ' Raised first so that the unit combo box change and the spin box updates below do not
            ' trigger the handlers that would overwrite the value just stored.
            SettingValues = True
            If value < 0.13 Then
                If value > 0.000002 Then
                    _AllSettings.UpshiftThreshold = value
                Else
                    _AllSettings.UpshiftThreshold = 0.000002
                End If
            Else
                _AllSettings.UpshiftThreshold = 0.13
            End If
            If _AllSettings.UpshiftThreshold >= 0.001 Then
                UpThresholdUnitComboBox.SelectedIndex = 1
            Else
                UpThresholdUnitComboBox.SelectedIndex = 0
            End If
            SetUpThresholdUnit()
            SettingValues = False
        End Set
    End Property

    ''' <summary>
    ''' Uses the same clamp and the same unit choice as UpshiftThreshold, but refreshes the
    ''' downshift controls.
    ''' </summary>
    Public Property DownshiftThreshold() As Double
        Get
            Return _AllSettings.DownshiftThreshold
        End Get
        Set(ByVal value As Double)
            SettingValues = True
            If value < 0.13 Then
                If value > 0.000002 Then
                    _AllSettings.DownshiftThreshold = value
                Else
                    _AllSettings.DownshiftThreshold = 0.000002
                End If
            Else
                _AllSettings.DownshiftThreshold = 0.13
            End If
            If _AllSettings.DownshiftThreshold >= 0.001 Then
                DownThresholdUnitComboBox.SelectedIndex = 1
            Else
                DownThresholdUnitComboBox.SelectedIndex = 0
            End If
            SetDownThresholdUnit()
            SettingValues = False
        End Set
    End Property

    ''' <summary>
    ''' Any index other than 0 or 1 falls back to 0. Setting SelectedIndex fires
    ''' ApproachComboBox_SelectedIndexChanged, which updates UpshiftApproach in _AllSettings.
    ''' </summary>
    Public Property UpApproachIndex() As Integer
        Get
            Return ApproachComboBox.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            If value >= 0 And value <= 1 Then
                ApproachComboBox.SelectedIndex = value
            Else
                ApproachComboBox.SelectedIndex = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any index outside 0 to 3 falls back to 0; the combo box handler then maps the index to a
    ''' NGUSmallestRange value unless SettingValues is set.
    ''' </summary>
    Public Property SmallestRangeIndex() As Integer
        Get
            Return SmallestComboBox.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            If value >= 0 And value <= 3 Then
                SmallestComboBox.SelectedIndex = value
            Else
                SmallestComboBox.SelectedIndex = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter loads every control from the new settings with SettingValues raised. Because the
    ''' approach handler does not check that flag, setting ApproachComboBox still writes the same
    ''' approach back into _AllSettings.
    ''' </summary>
    Public Property AllSettings() As Form1.NGUAutorangeSettings
        Get
            Return _AllSettings
        End Get
        Set(ByVal value As Form1.NGUAutorangeSettings)
            _AllSettings = value
            SettingValues = True
            Select Case value.UpshiftApproach
                Case Form1.NGUUpshiftApproach.Top
                    ApproachComboBox.SelectedIndex = 0
                Case Else
                    ApproachComboBox.SelectedIndex = 1
            End Select
            ' A dead time above 0.001 is capped at 0.001. NaN fails the <= test as well, so it
            ' also becomes 0.001, while zero and smaller values pass through unchanged.
            If value.DeadTime <= 0.001 Then
                _AllSettings.DeadTime = value.DeadTime
            Else
                _AllSettings.DeadTime = 0.001
            End If
            ' The dead time is always shown in unit index 0 after a load, so 0.001 appears as
            ' 1000, the top of that unit's range.
            InterpolUnitComboBox.SelectedIndex = 0
            SetInterpolUnit()
            ' These are the same clamps and unit choices as the UpshiftThreshold and
            ' DownshiftThreshold setters, repeated here to run inside this single SettingValues
            ' block.
            If value.UpshiftThreshold < 0.13 Then
                If value.UpshiftThreshold > 0.000002 Then
                    _AllSettings.UpshiftThreshold = value.UpshiftThreshold
                Else
                    _AllSettings.UpshiftThreshold = 0.000002
                End If
            Else
                _AllSettings.UpshiftThreshold = 0.13
            End If
            If _AllSettings.UpshiftThreshold >= 0.001 Then
                UpThresholdUnitComboBox.SelectedIndex = 1
            Else
                UpThresholdUnitComboBox.SelectedIndex = 0
            End If
            SetUpThresholdUnit()
            If value.DownshiftThreshold < 0.13 Then
                If value.DownshiftThreshold > 0.000002 Then
                    _AllSettings.DownshiftThreshold = value.DownshiftThreshold
                Else
                    _AllSettings.DownshiftThreshold = 0.000002
                End If
            Else
                _AllSettings.DownshiftThreshold = 0.13
            End If
            If _AllSettings.DownshiftThreshold >= 0.001 Then
                DownThresholdUnitComboBox.SelectedIndex = 1
            Else
                DownThresholdUnitComboBox.SelectedIndex = 0
            End If
            SetDownThresholdUnit()
            ' Any range value other than the three listed ones is shown as index 3, the same index
            ' that SmallestComboBox maps back to mA100.
            Select Case value.SmallestRange
                Case Form1.NGUSmallestRange.uA10
                    SmallestComboBox.SelectedIndex = 0
                Case Form1.NGUSmallestRange.mA1
                    SmallestComboBox.SelectedIndex = 1
                Case Form1.NGUSmallestRange.mA10
                    SmallestComboBox.SelectedIndex = 2
                Case Else
                    SmallestComboBox.SelectedIndex = 3
            End Select
            SettingValues = False
        End Set
    End Property

    ''' <summary>
    ''' ReadButton_Click disables the button after a failed read; this property is how other code
    ''' can enable it again.
    ''' </summary>
    Public Property ReadButtonEnabled() As Boolean
        Get
            Return ReadButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            ReadButton.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Reconfigures the up-threshold spin box for the selected unit and loads the stored threshold
    ''' scaled into that unit. Assigning a Value outside Minimum to Maximum is rejected by
    ''' NumericUpDown, so Value is first moved to the limit that is not about to change, each bound
    ''' is moved, and only then is the real value set. Unit 0 covers 2 to 30000 (0.000002 to 0.03),
    ''' unit 1 covers 0.002 to 130 (0.000002 to 0.13), and unit 2 covers the raw values 0.000002 to
    ''' 0.13. Exceptions are logged through Form1.ProgramLogging and not raised.
    ''' </summary>
    Private Sub SetUpThresholdUnit()
        Try
            Select Case UpThresholdUnitComboBox.SelectedIndex
                Case 0
                    UpThresholdNumericUpDown.DecimalPlaces = 0
                    UpThresholdNumericUpDown.Increment = 1
                    UpThresholdNumericUpDown.Value = UpThresholdNumericUpDown.Minimum
                    UpThresholdNumericUpDown.Maximum = 30000
                    UpThresholdNumericUpDown.Value = UpThresholdNumericUpDown.Maximum
                    UpThresholdNumericUpDown.Minimum = 2
                    UpThresholdNumericUpDown.Value = 1000000.0 * _AllSettings.UpshiftThreshold
                Case 1
                    UpThresholdNumericUpDown.DecimalPlaces = 3
                    UpThresholdNumericUpDown.Increment = 1 / 10.0
                    UpThresholdNumericUpDown.Value = UpThresholdNumericUpDown.Minimum
                    UpThresholdNumericUpDown.Maximum = 130
                    UpThresholdNumericUpDown.Value = UpThresholdNumericUpDown.Maximum
                    UpThresholdNumericUpDown.Minimum = 2 / 1000.0
                    UpThresholdNumericUpDown.Value = 1000.0 * _AllSettings.UpshiftThreshold
                ' In this unit the range narrows toward small numbers, so the steps are reversed:
                ' Value is placed at Maximum before Minimum is lowered, then at Minimum before
                ' Maximum is lowered.
                Case 2
                    UpThresholdNumericUpDown.DecimalPlaces = 6
                    UpThresholdNumericUpDown.Increment = 1 / 100.0
                    UpThresholdNumericUpDown.Value = UpThresholdNumericUpDown.Maximum
                    UpThresholdNumericUpDown.Minimum = 2 / 1000000.0
                    UpThresholdNumericUpDown.Value = UpThresholdNumericUpDown.Minimum
                    UpThresholdNumericUpDown.Maximum = 13 / 100.0
                    UpThresholdNumericUpDown.Value = _AllSettings.UpshiftThreshold
            End Select
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works like SetUpThresholdUnit, but the upper bound is 0.03 in every unit: 30000 for unit 0,
    ''' 30 for unit 1 and 0.03 for unit 2.
    ''' </summary>
    Private Sub SetDownThresholdUnit()
        Try
            Select Case DownThresholdUnitComboBox.SelectedIndex
                Case 0
                    DownThresholdNumericUpDown.DecimalPlaces = 0
                    DownThresholdNumericUpDown.Increment = 1
                    DownThresholdNumericUpDown.Value = DownThresholdNumericUpDown.Minimum
                    DownThresholdNumericUpDown.Maximum = 30000
                    DownThresholdNumericUpDown.Value = DownThresholdNumericUpDown.Maximum
                    DownThresholdNumericUpDown.Minimum = 2
                    DownThresholdNumericUpDown.Value = 1000000.0 * _AllSettings.DownshiftThreshold
                Case 1
                    DownThresholdNumericUpDown.DecimalPlaces = 3
                    DownThresholdNumericUpDown.Increment = 1 / 10.0
                    DownThresholdNumericUpDown.Value = DownThresholdNumericUpDown.Minimum
                    DownThresholdNumericUpDown.Maximum = 30
                    DownThresholdNumericUpDown.Value = DownThresholdNumericUpDown.Maximum
                    DownThresholdNumericUpDown.Minimum = 2 / 1000.0
                    DownThresholdNumericUpDown.Value = 1000.0 * _AllSettings.DownshiftThreshold
                Case 2
                    DownThresholdNumericUpDown.DecimalPlaces = 6
                    DownThresholdNumericUpDown.Increment = 1 / 100.0
                    DownThresholdNumericUpDown.Value = DownThresholdNumericUpDown.Maximum
                    DownThresholdNumericUpDown.Minimum = 2 / 1000000.0
                    DownThresholdNumericUpDown.Value = DownThresholdNumericUpDown.Minimum
                    DownThresholdNumericUpDown.Maximum = 3 / 100.0
                    DownThresholdNumericUpDown.Value = _AllSettings.DownshiftThreshold
            End Select
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only units 0 and 1 are handled, and both limit the dead time to 0.001: 0 to 1000 (×1e-6) or
    ''' 0 to 1 (×1e-3). For example, 0.0005 shows as 500 or as 0.5. Minimum stays at 0, so only the
    ''' change of Maximum needs Value moved out of the way first.
    ''' </summary>
    Private Sub SetInterpolUnit()
        Try
            Select Case InterpolUnitComboBox.SelectedIndex
                Case 0
                    InterpolNumericUpDown.DecimalPlaces = 0
                    InterpolNumericUpDown.Increment = 1
                    InterpolNumericUpDown.Value = InterpolNumericUpDown.Minimum
                    InterpolNumericUpDown.Maximum = 1000
                    InterpolNumericUpDown.Value = InterpolNumericUpDown.Maximum
                    InterpolNumericUpDown.Minimum = 0
                    InterpolNumericUpDown.Value = 1000000.0 * _AllSettings.DeadTime
                Case 1
                    InterpolNumericUpDown.DecimalPlaces = 3
                    InterpolNumericUpDown.Increment = 1 / 10.0
                    InterpolNumericUpDown.Value = InterpolNumericUpDown.Minimum
                    InterpolNumericUpDown.Maximum = 1
                    InterpolNumericUpDown.Value = InterpolNumericUpDown.Maximum
                    InterpolNumericUpDown.Minimum = 0
                    InterpolNumericUpDown.Value = 1000.0 * _AllSettings.DeadTime
            End Select
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a line-based text file: the header tag, the approach (0 for Top, 1 for anything
    ''' else), the upshift and downshift thresholds, the smallest range index 0 to 3, then the dead
    ''' time and interpolation index, which are both optional. LoadSettings reads the lines in this
    ''' order and tests for end of file only before the last two, so the optional lines must stay at
    ''' the end.
    ''' </summary>
    Private Sub SaveSettings(ByVal FilePath As String)
        Dim i As Integer
        Try
            If IO.File.Exists(FilePath) Then
                IO.File.Delete(FilePath)
            End If
            ' File number 2 keeps this separate from number 1, which LoadSettings uses.
            FileOpen(2, FilePath, OpenMode.Output)
            PrintLine(2, "RS_1GP122_RNGSET")
            Select Case _AllSettings.UpshiftApproach
                Case Form1.NGUUpshiftApproach.Top
                    PrintLine(2, "0")
                Case Else
                    PrintLine(2, "1")
            End Select
            ' The invariant culture always writes a period as the decimal separator, and that is
            ' the only separator Val understands when the file is read back.
            PrintLine(2, _AllSettings.UpshiftThreshold.ToString(Globalization.CultureInfo.InvariantCulture))
            PrintLine(2, _AllSettings.DownshiftThreshold.ToString(Globalization.CultureInfo.InvariantCulture))
            Select Case _AllSettings.SmallestRange
                Case Form1.NGUSmallestRange.uA10
                    PrintLine(2, "0")
                Case Form1.NGUSmallestRange.mA1
                    PrintLine(2, "1")
                Case Form1.NGUSmallestRange.mA10
                    PrintLine(2, "2")
                Case Else
                    PrintLine(2, "3")
            End Select
            ' A NaN dead time is left out, so the file ends after the range line.
            If Not Double.IsNaN(_AllSettings.DeadTime) Then
                PrintLine(2, _AllSettings.DeadTime.ToString(Globalization.CultureInfo.InvariantCulture))
            End If
            ' Writes index i for each array name that is a prefix of the upper-cased type:
            ' "linear" writes 3. A type that starts with none of the four names writes nothing.
            If _AllSettings.InterpolationType <> "" Then
                For i = 0 To 3
                    If _AllSettings.InterpolationType.ToUpper().StartsWith(AvailableInterpolationTypes(i)) Then
                        PrintLine(2, i.ToString)
                    End If
                Next
            End If

            FileClose(2)
        Catch ex As Exception
            ' FileClose with no arguments closes every file opened with FileOpen, including number
            ' 2 if it was left open.
            FileClose()
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing if the file is missing or its first line does not start with the header tag.
    ''' Each field is parsed with Val, which gives 0 for text that does not start with a number. A
    ''' field out of its range keeps the value from the new TmpSettings, and all fields then go
    ''' through the AllSettings setter for its clamps and display updates.
    ''' </summary>
    Private Sub LoadSettings(ByVal Filepath As String)
        Try
            If IO.File.Exists(Filepath) Then
                FileOpen(1, Filepath, OpenMode.Input)
                Dim Temp As String = LineInput(1)
                If Temp.StartsWith("RS_1GP122_RNGSET") Then
                    If Not (EOF(1)) Then
                        Dim TmpSettings As New Form1.NGUAutorangeSettings
                        Dim Value As Double
                        Temp = LineInput(1)
                        Value = Val(Temp)
                        ' Only 1 selects Stepwise; 0, any other number and unreadable text all
                        ' select Top.
                        If Value = 1 Then
                            TmpSettings.UpshiftApproach = Form1.NGUUpshiftApproach.Stepwise
                        Else
                            TmpSettings.UpshiftApproach = Form1.NGUUpshiftApproach.Top
                        End If
                        Temp = LineInput(1)
                        Value = Val(Temp)
                        ' On load, upshift values are accepted from 0.000002 to 0.13 and downshift
                        ' values only up to 0.03, which matches the downshift spin box limits.
                        If Value >= 0.000002 And Value <= 0.13 Then
                            TmpSettings.UpshiftThreshold = Value
                        End If
                        Temp = LineInput(1)
                        Value = Val(Temp)
                        If Value >= 0.000002 And Value <= 0.03 Then
                            TmpSettings.DownshiftThreshold = Value
                        End If
                        Temp = LineInput(1)
                        Value = Val(Temp)
                        ' Unreadable text parses as 0 and selects uA10; any number other than 0, 1
                        ' or 2 selects mA100.
                        If Value = 0 Then
                            TmpSettings.SmallestRange = Form1.NGUSmallestRange.uA10
                        ElseIf Value = 1 Then
                            TmpSettings.SmallestRange = Form1.NGUSmallestRange.mA1
                        ElseIf Value = 2 Then
                            TmpSettings.SmallestRange = Form1.NGUSmallestRange.mA10
                        Else
                            TmpSettings.SmallestRange = Form1.NGUSmallestRange.mA100
                        End If
                        If Not (EOF(1)) Then
                            Temp = LineInput(1)
                            Value = Val(Temp)
                            ' Values up to 1 are accepted here, but the AllSettings setter then
                            ' caps them: a stored 0.5 ends up as 0.001.
                            If Value >= 0 And Value <= 1 Then
                                TmpSettings.DeadTime = Value
                            End If
                        End If
                        If Not (EOF(1)) Then
                            Temp = LineInput(1)
                            Dim i As Integer
                            ' CInt rounds the parsed number to the nearest integer, so "2.6" gives
                            ' 3 and maps to "LINEAR"; anything outside 0 to 3 leaves the type
                            ' unset.
                            i = CInt(Val(Temp))
                            If i > -1 And i < 4 Then
                                TmpSettings.InterpolationType = AvailableInterpolationTypes(i)
                            End If
                        End If
                        ' Assigning through the property, not the field, applies the clamps and
                        ' refreshes every control.
                        Me.AllSettings = TmpSettings
                    End If
                End If
                FileClose(1)
            End If

        Catch ex As Exception
            FileClose()
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    Private Sub ResetAdditionalValues()
        Try
            InterpolationType = ""
            DeadTime = Double.NaN
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A unit change only rescales the display of the stored threshold; the value itself does not
    ''' change. Raising the flag stops the ValueChanged events fired inside SetUpThresholdUnit from
    ''' saving the temporary Minimum and Maximum values.
    ''' </summary>
    Private Sub UpThresholdUnitComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpThresholdUnitComboBox.SelectedIndexChanged
        If SettingValues Then
            Exit Sub
        End If
        SettingValues = True
        SetUpThresholdUnit()
        SettingValues = False
    End Sub

    Private Sub DownThresholdUnitComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownThresholdUnitComboBox.SelectedIndexChanged
        If SettingValues Then
            Exit Sub
        End If
        SettingValues = True
        SetDownThresholdUnit()
        SettingValues = False
    End Sub

    ''' <summary>
    ''' Turns a user edit back into the stored value: with unit index 1, a display of 50 gives 0.001
    ''' × 50 = 0.05.
    ''' </summary>
    Private Sub UpThresholdNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpThresholdNumericUpDown.ValueChanged
        If SettingValues Then
            Exit Sub
        End If
        SettingValues = True
        _AllSettings.UpshiftThreshold = Multiplier(UpThresholdUnitComboBox.SelectedIndex) * Convert.ToDouble(UpThresholdNumericUpDown.Value)
        SettingValues = False
    End Sub

    ''' <summary>
    ''' Same conversion as the upshift handler, using the down-threshold unit index.
    ''' </summary>
    Private Sub DownThresholdNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownThresholdNumericUpDown.ValueChanged
        If SettingValues Then
            Exit Sub
        End If
        SettingValues = True
        _AllSettings.DownshiftThreshold = Multiplier(DownThresholdUnitComboBox.SelectedIndex) * Convert.ToDouble(DownThresholdNumericUpDown.Value)
        SettingValues = False
    End Sub

    ''' <summary>
    ''' This handler has no SettingValues check, so it runs when the code sets the combo box as
    ''' well. Index 0 gives Top, and any other index, -1 included, gives Stepwise.
    ''' </summary>
    Private Sub ApproachComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApproachComboBox.SelectedIndexChanged
        Select Case ApproachComboBox.SelectedIndex
            Case 0
                _AllSettings.UpshiftApproach = Form1.NGUUpshiftApproach.Top
            Case Else
                _AllSettings.UpshiftApproach = Form1.NGUUpshiftApproach.Stepwise
        End Select
    End Sub

    ''' <summary>
    ''' Clears the additional values, then asks Form1.GetNGUAutorangeSettings to fill NewSettings.
    ''' On success the result is applied through AllSettings; on failure a warning is shown and the
    ''' button is disabled until ReadButtonEnabled turns it on again.
    ''' </summary>
    Private Sub ReadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadButton.Click
        Try
            Dim NewSettings As New Form1.NGUAutorangeSettings
            ResetAdditionalValues()
            If Form1.GetNGUAutorangeSettings(NewSettings) Then
                AllSettings = NewSettings
            Else
                MessageBox.Show("Reading Autorange Settings from NGU failed.", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ReadButton.Enabled = False
            End If
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the dialog with OK. _AllSettings has been kept up to date by the handlers, so
    ''' AllSettings now holds the edited settings.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes the dialog with Cancel; the edits stay in _AllSettings, and the DialogResult is all
    ''' that marks them as declined.
    ''' </summary>
    Private Sub DeclineButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeclineButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The additional values are cleared before the dialog opens, so they are reset even when the
    ''' user cancels. The dialog starts in Form1.DataDirectory and shows only .arg files.
    ''' </summary>
    Private Sub LoadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadButton.Click
        Try
            With OpenFileDialog1
                ResetAdditionalValues()
                .FileName = ""
                .InitialDirectory = Form1.DataDirectory
                .Filter = "Autorange settings (*.arg)|*.arg"
                If .ShowDialog = DialogResult.OK Then
                    LoadSettings(.FileName)
                End If
            End With
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Suggests a default file name. Since the filter lists only .arg, the dialog adds that
    ''' extension when the user types none.
    ''' </summary>
    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Try
            With SaveFileDialog1
                .FileName = "autorange_settings"
                .InitialDirectory = Form1.DataDirectory
                .Filter = "Autorange settings (*.arg)|*.arg"
                If .ShowDialog = DialogResult.OK Then
                    SaveSettings(.FileName)
                End If
            End With
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the combo box index to the range enum in the same order as the AllSettings setter and
    ''' the file format, so any index other than 0 to 2 gives mA100.
    ''' </summary>
    Private Sub SmallestComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallestComboBox.SelectedIndexChanged
        If SettingValues Then
            Exit Sub
        End If
        SettingValues = True
        Select Case SmallestComboBox.SelectedIndex
            Case 0
                _AllSettings.SmallestRange = Form1.NGUSmallestRange.uA10
            Case 1
                _AllSettings.SmallestRange = Form1.NGUSmallestRange.mA1
            Case 2
                _AllSettings.SmallestRange = Form1.NGUSmallestRange.mA10
            Case Else
                _AllSettings.SmallestRange = Form1.NGUSmallestRange.mA100
        End Select
        SettingValues = False
    End Sub

    ''' <summary>
    ''' Rescales the dead time display for the new unit without changing the stored value; the flag
    ''' blocks the ValueChanged events raised while the bounds are moved.
    ''' </summary>
    Private Sub InterpolUnitComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterpolUnitComboBox.SelectedIndexChanged
        If SettingValues Then
            Exit Sub
        End If
        SettingValues = True
        SetInterpolUnit()
        SettingValues = False
    End Sub

    ''' <summary>
    ''' Converts the display back with Multiplier: 500 in unit index 0 gives 500 × 0.000001 =
    ''' 0.0005, and 0.5 in unit index 1 gives the same value.
    ''' </summary>
    Private Sub InterpolNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterpolNumericUpDown.ValueChanged
        If SettingValues Then
            Exit Sub
        End If
        SettingValues = True
        _AllSettings.DeadTime = Multiplier(InterpolUnitComboBox.SelectedIndex) * Convert.ToDouble(InterpolNumericUpDown.Value)
        SettingValues = False
    End Sub
End Class
