' Saves the form's current settings, and a few values held in fields, to a plain text file in the
' working folder, after first saving the modes table to an XML file in the same folder.
' SaveSettings writes a fixed header and then one value per line in a fixed order. Lists are
' written as a count followed by that many entries. Because no field names are written, anything
' that reads the file must take the lines in exactly this order. Check boxes become "1" or "0",
' option groups and autorange settings become small integer codes, and dates become OLE Automation
' numbers. Any exception closes the open files and is passed to ProgramLogging rather than raised
' to the caller.
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.File
Imports NationalInstruments
Imports NationalInstruments.UI
Imports Microsoft.VisualBasic.FileIO

Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Called with no arguments. It reads control state and the AutorangeSettings, histogram and
    ''' list fields, and writes them out in a single pass.
    ''' </summary>
    Private Sub SaveSettings()

        Dim SaveFileName As String
        Dim i As Integer

        ' WorkingFolder is joined directly to the file name, so it must already end with a path
        ' separator.
        SaveFileName = WorkingFolder & "settings.sup"

        Try

            ' The modes table is written first. If it throws, control goes straight to Catch and
            ' the settings file is never touched.
            SaveModesTable(WorkingFolder & "modes.xml")

            ' Any earlier settings file is removed before the new one is opened.
            If File.Exists(SaveFileName) Then
                File.Delete(SaveFileName)
            End If

            ' File number 2 is fixed. Every PrintLine below targets it, and FileClose(2) releases
            ' it at the end.
            FileOpen(2, SaveFileName, OpenMode.Output)

            PrintLine(2, "RS_1GP122_SETUP")
            PrintLine(2, TabControl1.SelectedIndex.ToString)

            ' The count goes first so a reader knows how many lines to take. For example, with
            ' three resources the file holds "3", then three resource lines, then the combo box
            ' text.
            PrintLine(2, TORNETRA_Resources.Count)
            For i = 0 To (TORNETRA_Resources.Count - 1)
                PrintLine(2, TORNETRA_Resources(i))
            Next
            PrintLine(2, TORNETRAResourceComboBox.Text)
            If LoggingCh1CheckBox.Checked = True Then
                PrintLine(2, "1") 'ch1
            Else
                PrintLine(2, "0") 'ch1
            End If
            If LoggingCh2CheckBox.Checked = True Then
                PrintLine(2, "1") 'ch2
            Else
                PrintLine(2, "0") 'ch2
            End If
            ' Fast is written as 1 and standard as 0. If neither is checked, 2 is written.
            If FastSpeedRadioButton.Checked Then
                PrintLine(2, "1")
            ElseIf StandardSpeedRadioButton.Checked Then
                PrintLine(2, "0")
            Else
                PrintLine(2, "2")
            End If
            ' Unlimited, count and duration are written as 0, 1 and 2. If none of them is checked,
            ' 3 is written.
            If UnlimitedModeRadioButton.Checked Then
                PrintLine(2, "0")
            ElseIf CountModeRadioButton.Checked Then
                PrintLine(2, "1")
            ElseIf DurationModeRadioButton.Checked Then
                PrintLine(2, "2")
            Else : PrintLine(2, "3")
            End If
            PrintLine(2, LoggingCountNumericUpDown.Value.ToString)
            PrintLine(2, LoggingDurationNumericUpDown.Value.ToString)

            ' ToOADate gives days since 30 December 1899 as a Double, with the time of day as the
            ' fraction, so noon adds 0.5. ToString uses the current culture's decimal separator.
            PrintLine(2, LoggingDatePicker.Value.ToOADate.ToString)
            PrintLine(2, LoggingTimePicker.Value.ToOADate.ToString)


            PrintLine(2, LoggingIntervalNumericUpDown.Value.ToString)
            If TriggeredLoggingCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            ' The trigger level is always written as 0, which keeps its slot in the line order.
            PrintLine(2, "0") 'triggerLevel
            PrintLine(2, SampleRateComboBox.SelectedIndex.ToString)
            PrintLine(2, FLogDurationNumericUpDown.Value.ToString)
            If TriggeredFLogCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            ' The 3A, 2A and 1A buttons all write 1, so they share one code. If no button is
            ' checked, 4 is written for auto. Code 6 is never produced here.
            If Current10ARangeRadioButton.Checked Then
                PrintLine(2, "0") '10A
            ElseIf Current3ARangeRadioButton.Checked Then
                PrintLine(2, "1") '3A
            ElseIf Current2ARangeRadioButton.Checked Then
                PrintLine(2, "1") '3A
            ElseIf Current1ARangeRadioButton.Checked Then
                PrintLine(2, "1") '3A
            ElseIf Current100mARangeRadioButton.Checked Then
                PrintLine(2, "2") '300mA
            ElseIf Current10mARangeRadioButton.Checked Then
                PrintLine(2, "3") '30mA
            ElseIf Current1mARangeRadioButton.Checked Then
                PrintLine(2, "5") '3mA
            ElseIf Current10uARangeRadioButton.Checked Then
                PrintLine(2, "7") '30uA
            Else : PrintLine(2, "4") 'auto
            End If
            If VoltageDataCheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If CurrentDataCheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If PowerDataCheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If Ch1DataCheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If Ch2DataCheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If AutoRescanCheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            ' Single-file and separate-file (written later) are each stored as their own 1/0 line,
            ' not as one shared code.
            If SingleFileRadioButton.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If LoggingCh3CheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If LoggingCh4CheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If Ch3DataCheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If Ch4DataCheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            ' This is the same count-then-entries layout as the resources, followed by the
            ' selected folder text.
            PrintLine(2, DataLocations.Count)
            For i = 0 To DataLocations.Count - 1
                PrintLine(2, DataLocations(i))
            Next
            PrintLine(2, DataFolderComboBox.Text)
            ' Each stored command is written on its own line after the count.
            PrintLine(2, SCPICommands.Count)
            For i = 0 To SCPICommands.Count - 1
                PrintLine(2, SCPICommands.Item(i))
            Next
            PrintLine(2, SRateVersion.ToString)
            PrintLine(2, ChartLengthNumericUpDown.Value.ToString)
            If DCCh1CheckBox.Checked Then
                PrintLine(2, "1") 'ch1
            Else
                PrintLine(2, "0") 'ch1
            End If
            If DCCh2CheckBox.Checked Then
                PrintLine(2, "1") 'ch2
            Else
                PrintLine(2, "0") 'ch2
            End If
            If DCCh3CheckBox.Checked Then
                PrintLine(2, "1") 'ch3
            Else
                PrintLine(2, "0") 'ch3
            End If
            If DCCh4CheckBox.Checked Then
                PrintLine(2, "1") 'ch4
            Else
                PrintLine(2, "0") 'ch4
            End If
            If SeparateFileRadioButton.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If DCUnlimitedModeRadioButton.Checked Then
                PrintLine(2, "0")
            ElseIf DCCountModeRadioButton.Checked Then
                PrintLine(2, "1")
            ElseIf DCDurationModeRadioButton.Checked Then
                PrintLine(2, "2")
            Else : PrintLine(2, "3")
            End If
            PrintLine(2, DCCountNumericUpDown.Value.ToString)
            PrintLine(2, DCDurationNumericUpDown.Value.ToString)

            PrintLine(2, DCDatePicker.Value.ToOADate.ToString)
            PrintLine(2, DCTimePicker.Value.ToOADate.ToString)


            PrintLine(2, DCIntervalNumericUpDown.Value.ToString)
            If ReconnectCheckBox.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            ' The six histogram and distribution flags come from private fields rather than from
            ' controls.
            If _ShowCurrentHistogram Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If _ShowVoltageHistogram Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If _ShowPowerHistogram Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If _ShowPDF Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If _ShowCDF Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If _ShowCCDF Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            ' Top is written as 0, and any other approach as 1.
            Select Case AutorangeSettings.UpshiftApproach
                Case NGUUpshiftApproach.Top
                    PrintLine(2, "0")
                Case Else
                    PrintLine(2, "1")
            End Select
            PrintLine(2, AutorangeSettings.UpshiftThreshold.ToString)
            PrintLine(2, AutorangeSettings.DownshiftThreshold.ToString)
            ' uA10, mA1 and mA10 are written as 0, 1 and 2. Every other value falls through to 3.
            Select Case AutorangeSettings.SmallestRange
                Case NGUSmallestRange.uA10
                    PrintLine(2, "0")
                Case NGUSmallestRange.mA1
                    PrintLine(2, "1")
                Case NGUSmallestRange.mA10
                    PrintLine(2, "2")
                Case Else
                    PrintLine(2, "3")
            End Select
            ' The value is passed to PrintLine as it is, and PrintLine formats it.
            PrintLine(2, AutorangeSettings.DeadTime)
            ' The interpolation name is matched against four exact strings. Any other text,
            ' including empty, is written as -1.
            Select Case AutorangeSettings.InterpolationType
                Case "PAR"
                    PrintLine(2, "0")
                Case "NON"
                    PrintLine(2, "1")
                Case "LVAL"
                    PrintLine(2, "2")
                Case "LINEAR"
                    PrintLine(2, "3")
                Case Else
                    PrintLine(2, "-1")
            End Select

            ' Closing the file flushes everything written to file number 2.
            FileClose(2)

        Catch ex As Exception
            ' FileClose with no arguments closes every file opened through FileOpen, so number 2
            ' is released even when the failure happened partway through writing.
            FileClose()
            ' The full exception text, including the stack trace, is logged.
            ProgramLogging(ex.ToString)

        End Try

    End Sub

End Class
