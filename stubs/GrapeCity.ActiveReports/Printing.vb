' Stand-in for GrapeCity ActiveReports (section reports): printing a run document through System.Drawing.Printing.
' As the Office stand-ins do (stubs/OfficeShared/PlainPrint.vb): when the setting DALRORIO_PRINTDIR (environment
' variable) names a folder, or when no printer is installed, the pages are written as a PDF print file into that
' folder (default <temp>/dalrorio_print).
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
        ''' another or cancel (then False). Where no printer is set up, the pages go to a PDF print file (PrintFile).</summary>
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
                Dim first = 0, last = document.Pages.Count - 1
                If pd.PrinterSettings.PrintRange = PrintRange.SomePages Then
                    first = Math.Max(0, pd.PrinterSettings.FromPage - 1)
                    last = Math.Min(last, pd.PrinterSettings.ToPage - 1)
                End If
                If TillFil() OrElse Not pd.PrinterSettings.IsValid Then
                    PrintFile(document, pd.DocumentName, first, last)
                    Return True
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

        ''' <summary>True when prints go to files: DALRORIO_PRINTDIR is set, or no printer is installed.</summary>
        Private Function TillFil() As Boolean
            If Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DALRORIO_PRINTDIR")) Then Return True
            Try
                Return PrinterSettings.InstalledPrinters.Count = 0
            Catch ex As Exception
                Return True
            End Try
        End Function

        ''' <summary>Pages first..last as a PDF print file in DALRORIO_PRINTDIR (default &lt;temp&gt;/dalrorio_print); returns its path.</summary>
        Public Function PrintFile(document As SectionDocument, title As String, first As Integer, last As Integer) As String
            Dim dir As String = Environment.GetEnvironmentVariable("DALRORIO_PRINTDIR")
            If String.IsNullOrEmpty(dir) Then dir = IO.Path.Combine(IO.Path.GetTempPath(), "dalrorio_print")
            IO.Directory.CreateDirectory(dir)
            Dim name As String = title
            For Each bad As Char In IO.Path.GetInvalidFileNameChars().Concat({"\"c, "/"c, ":"c})
                name = name.Replace(bad, "_"c)
            Next
            Dim utdrag As New SectionDocument With {.Name = document.Name}
            For i As Integer = first To last
                utdrag.Pages.Add(document.Pages(i))
            Next
            Dim file As String = IO.Path.Combine(dir, name & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") & ".pdf")
            Call New Export.Pdf.Section.PdfExport().Export(utdrag, file)
            Return file
        End Function
    End Module
End Namespace
