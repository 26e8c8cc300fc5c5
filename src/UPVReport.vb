Imports System.Drawing.Printing

''' <summary>
''' Minimal report document. The constructor must not touch printers (no DefaultPageSettings),
''' because Form1 creates it at start-up, also on PCs without a printer.
''' </summary>
Public Class UPVReport
    Inherits PrintDocument

    ''' <summary>
    ''' The dialog works on this document, so the settings chosen there apply to its page settings.
    ''' Any exception, such as one from a PC without a printer, is logged instead of being raised.
    ''' </summary>
    Public Sub PageSetup()
        Try
            Using Dialog As New PageSetupDialog
                Dialog.Document = Me
                Dialog.ShowDialog()
            End Using
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The preview renders through this same document, so the page it shows is the one drawn by
    ''' OnPrintPage below.
    ''' </summary>
    Public Sub PrintPreview()
        Try
            Using Dialog As New PrintPreviewDialog
                Dialog.Document = Me
                Dialog.ShowDialog()
            End Using
        Catch ex As Exception
            Form1.ProgramLogging(ex.ToString)
        End Try
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        ' Both fonts are disposed once the page is drawn. The date line starts two title-line
        ' heights below the top margin, which leaves a blank line under the title.
        Using TitleFont As New Font("Arial", 16.0!, FontStyle.Bold), TextFont As New Font("Arial", 10.0!)
            e.Graphics.DrawString("NGx Logging & Charting Tool", TitleFont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
            e.Graphics.DrawString(DateTime.Now.ToString("yyyy-MM-dd HH:mm"), TextFont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + 2 * TitleFont.GetHeight(e.Graphics))
        End Using
        ' The report is always a single page.
        e.HasMorePages = False
    End Sub
End Class
