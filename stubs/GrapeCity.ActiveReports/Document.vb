' Stand-in for GrapeCity ActiveReports (section reports): the run document, its pages and what is laid out on them.
' Positions are in inches from the page's top-left corner; font sizes in points.
Imports System.Drawing

' The page-image rendering stand-in (GrapeCity.ActiveReports.Drawing) draws the laid-out pages.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("GrapeCity.ActiveReports.Drawing")>

Namespace GrapeCity.ActiveReports.Document.Section
    Public Enum PageOrientation
        [Default] = 0
        Portrait = 1
        Landscape = 2
    End Enum

    Public Class Margins
        Public Property Top As Single = 1.0!
        Public Property Bottom As Single = 1.0!
        Public Property Left As Single = 1.0!
        Public Property Right As Single = 1.0!
    End Class

    ''' <summary>Paper and margins of a report, in inches.</summary>
    Public Class PageSettings
        Public Property Margins As New Margins()
        Public Property Orientation As PageOrientation = PageOrientation.Default
        Public Property PaperKind As System.Drawing.Printing.PaperKind = System.Drawing.Printing.PaperKind.A4
        Public Property PaperWidth As Single = 8.27!
        Public Property PaperHeight As Single = 11.69!
        Public Property DefaultPaperSize As Boolean = True

        ''' <summary>The laid-out page size: the paper named (A4/Letter by default), turned for landscape.</summary>
        Friend Function PageSize() As SizeF
            Dim w = PaperWidth, h = PaperHeight
            If DefaultPaperSize OrElse w <= 0 OrElse h <= 0 Then
                Select Case PaperKind
                    Case System.Drawing.Printing.PaperKind.Letter : w = 8.5! : h = 11.0!
                    Case System.Drawing.Printing.PaperKind.Legal : w = 8.5! : h = 14.0!
                    Case System.Drawing.Printing.PaperKind.A3 : w = 11.69! : h = 16.54!
                    Case System.Drawing.Printing.PaperKind.A5 : w = 5.83! : h = 8.27!
                    Case Else : w = 8.27! : h = 11.69!
                End Select
            End If
            If Orientation = PageOrientation.Landscape AndAlso w < h Then Return New SizeF(h, w)
            If Orientation = PageOrientation.Portrait AndAlso w > h Then Return New SizeF(h, w)
            Return New SizeF(w, h)
        End Function
    End Class

    ''' <summary>One laid-out page: its size and the text, lines, boxes and pictures on it.</summary>
    Public Class Page
        Friend ReadOnly Items As New List(Of PageItem)
        Friend Property Width As Single
        Friend Property Height As Single
        Friend Property PageNumber As Integer

        Friend Sub New(width As Single, height As Single)
            Me.Width = width
            Me.Height = height
        End Sub

        ''' <summary>The page's text pieces, top to bottom, left to right.</summary>
        Friend Function TextItems() As List(Of TextItem)
            Dim l = Items.OfType(Of TextItem)().Where(Function(t) Not String.IsNullOrEmpty(t.Text)).ToList()
            l.Sort(Function(a, b)
                       Dim c = Math.Round(a.Y, 2).CompareTo(Math.Round(b.Y, 2))
                       Return If(c <> 0, c, a.X.CompareTo(b.X))
                   End Function)
            Return l
        End Function

        ''' <summary>The page's text grouped into lines (pieces whose tops lie close together), each line left to right.</summary>
        Friend Function TextLines() As List(Of List(Of TextItem))
            Dim result As New List(Of List(Of TextItem))
            Dim cur As List(Of TextItem) = Nothing
            Dim curY As Single = -100
            For Each t In TextItems()
                If cur Is Nothing OrElse Math.Abs(t.Y - curY) > 0.06 Then
                    cur = New List(Of TextItem)
                    result.Add(cur)
                    curY = t.Y
                End If
                cur.Add(t)
            Next
            For Each l In result
                l.Sort(Function(a, b) a.X.CompareTo(b.X))
            Next
            Return result
        End Function
    End Class

    Public Class PagesCollection
        Inherits System.Collections.ObjectModel.Collection(Of Page)
    End Class

    Friend MustInherit Class PageItem
        Public X As Single, Y As Single, W As Single, H As Single
        Public Function Moved(dx As Single, dy As Single) As PageItem
            Dim c = CType(MemberwiseClone(), PageItem)
            c.X += dx : c.Y += dy
            c.OnMoved(dx, dy)
            Return c
        End Function
        Protected Overridable Sub OnMoved(dx As Single, dy As Single)
        End Sub
    End Class

    Friend Class TextItem
        Inherits PageItem
        Public Text As String
        Public Style As TextStyle
        Public Wrap As Boolean = True
        ''' <summary>Rotation in tenths of a degree, counter-clockwise (900 = text running upwards).</summary>
        Public Angle As Integer
    End Class

    Friend Class LineItem
        Inherits PageItem
        Public X2 As Single, Y2 As Single
        Public Weight As Single = 1
        Public Color As Color = Color.Black
        Public Dash As BorderLineStyle = BorderLineStyle.Solid
        Protected Overrides Sub OnMoved(dx As Single, dy As Single)
            X2 += dx : Y2 += dy
        End Sub
    End Class

    Friend Class BoxItem
        Inherits PageItem
        Public LineColor As Color = Color.Black
        Public Weight As Single = 1
        Public FillColor As Color = Color.Empty
        Public Radius As Single
        Public Ellipse As Boolean
        Public Outline As Boolean = True
    End Class

    Friend Class ImageItem
        Inherits PageItem
        Public Image As Image
        Public Zoom As Boolean
        Public Stretch As Boolean
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Document
    ''' <summary>The printer a document goes to (empty name: the default printer).</summary>
    Public Class Printer
        Public Property PrinterName As String = ""
    End Class

    ''' <summary>A run report's pages; pages may be moved between documents.</summary>
    Public Class SectionDocument
        Implements IDisposable

        Public ReadOnly Property Pages As New Section.PagesCollection()
        Public ReadOnly Property Printer As New Printer()
        Public Property Name As String = ""

        Public Function Print(showPrintDialog As Boolean, showPrintProgressDialog As Boolean) As Boolean
            Return PrintExtension.Print(Me, showPrintDialog, showPrintProgressDialog)
        End Function

        Public Function Print(showPrintDialog As Boolean, showPrintProgressDialog As Boolean, usePrintingThread As Boolean) As Boolean
            Return PrintExtension.Print(Me, showPrintDialog, showPrintProgressDialog, usePrintingThread)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Pages.Clear()
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports
    ''' <summary>Document information a report class may hold (037 declares one WithEvents); it has no members that the code calls.</summary>
    Public Interface IDocumentInfo
    End Interface
End Namespace
