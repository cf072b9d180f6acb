' Stand-in for GrapeCity ActiveReports (section reports): printing a run document through System.Drawing.Printing.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices
Imports GrapeCity.ActiveReports.Document

Namespace GrapeCity.ActiveReports
    Public Module PrintExtension
        <Extension>
        Public Function Print(document As SectionDocument, Optional showPrintDialog As Boolean = True, Optional showPrintProgressDialog As Boolean = True) As Boolean
            Return Print(document, showPrintDialog, showPrintProgressDialog, False)
        End Function

        ''' <summary>Hands the pages to the printer the document names (or the default one); with a dialog the user may choose
        ''' another or cancel (then False). False too when no printer is installed.</summary>
        <Extension>
        Public Function Print(document As SectionDocument, showPrintDialog As Boolean, showPrintProgressDialog As Boolean, usePrintingThread As Boolean) As Boolean
            If document Is Nothing OrElse document.Pages.Count = 0 Then Return False
            Using pd As New PrintDocument()
                pd.DocumentName = If(String.IsNullOrEmpty(document.Name), "Report", document.Name)
                If Not String.IsNullOrEmpty(document.Printer.PrinterName) Then pd.PrinterSettings.PrinterName = document.Printer.PrinterName
                If showPrintDialog Then
                    Using dlg As New System.Windows.Forms.PrintDialog()
                        dlg.Document = pd
                        dlg.AllowSomePages = True
                        pd.PrinterSettings.MinimumPage = 1
                        pd.PrinterSettings.MaximumPage = document.Pages.Count
                        pd.PrinterSettings.FromPage = 1
                        pd.PrinterSettings.ToPage = document.Pages.Count
                        If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
                    End Using
                End If
                If Not pd.PrinterSettings.IsValid Then Return False
                Dim first = 0, last = document.Pages.Count - 1
                If pd.PrinterSettings.PrintRange = PrintRange.SomePages Then
                    first = Math.Max(0, pd.PrinterSettings.FromPage - 1)
                    last = Math.Min(last, pd.PrinterSettings.ToPage - 1)
                End If
                Dim i = first
                AddHandler pd.QueryPageSettings, Sub(s, e)
                                                     Dim pg = document.Pages(i)
                                                     e.PageSettings.Landscape = pg.Width > pg.Height
                                                 End Sub
                AddHandler pd.PrintPage, Sub(s, e)
                                             e.Graphics.PageUnit = GraphicsUnit.Display
                                             ' the page's own margins are in its items; draw from the paper's corner
                                             PagePainter.Paint(e.Graphics, document.Pages(i), 100.0!, -e.PageSettings.HardMarginX, -e.PageSettings.HardMarginY)
                                             i += 1
                                             e.HasMorePages = i <= last
                                         End Sub
                Try
                    pd.Print()
                Catch ex As InvalidPrinterException
                    Return False
                End Try
            End Using
            Return True
        End Function
    End Module
End Namespace
