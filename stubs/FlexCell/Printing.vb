' Stand-in for FlexCell's printing (FlexCell.dll): PageSetup, ReportTitle and the printout of a
' FlexCell.Grid, drawn through System.Drawing.Printing (PrintDocument). The preview window draws the
' same pages into bitmaps, since Mono's own preview refuses to run without an installed printer.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace FlexCell

    ''' <summary>How the grid is laid out on paper. Margins are in centimetres.</summary>
    Public Class PageSetup
        Public Property Landscape As Boolean
        Public Property CenterHorizontally As Boolean
        ''' <summary>Draws the lines between cells.</summary>
        Public Property PrintGridLines As Boolean = True
        ''' <summary>Prints the fixed rows at the top of every page (not at all when False).</summary>
        Public Property PrintFixedRow As Boolean = True
        Public Property LeftMargin As Single = 1
        Public Property RightMargin As Single = 1
        Public Property TopMargin As Single = 1
        Public Property BottomMargin As Single = 1
    End Class

    ''' <summary>A title line printed above the grid.</summary>
    Public Class ReportTitle
        Public Property Text As String
        Public Property Font As Font
        Public Property Alignment As HorizontalAlignment
        Public Property Color As Color
        ''' <summary>Printed on every page, not only the first.</summary>
        Public Property EveryPage As Boolean
        ''' <summary>Extra space below the title, in hundredths of an inch.</summary>
        Public Property SpaceAfter As Integer

        Public Sub New(ByVal text As String, ByVal font As Font, ByVal alignment As HorizontalAlignment, ByVal color As Color,
                       ByVal everyPage As Boolean, ByVal spaceAfter As Integer)
            Me.Text = text
            Me.Font = font
            Me.Alignment = alignment
            Me.Color = color
            Me.EveryPage = everyPage
            Me.SpaceAfter = spaceAfter
        End Sub
    End Class

    Public Class ReportTitleCollection
        Inherits Collection(Of ReportTitle)
    End Class

    ''' <summary>Prints a grid: titles, then the visible columns of the rows, as many pages as needed.</summary>
    Friend Class GridPrinter
        Private ReadOnly _grid As Grid
        Private ReadOnly _doc As New PrintDocument()
        Private _nextRow As Integer
        Private _page As Integer
        Private ReadOnly _margins As Margins

        Public Sub New(ByVal grid As Grid)
            _grid = grid
            Dim ps As PageSetup = grid.PageSetup
            _doc.DocumentName = If(grid.FindForm() IsNot Nothing, grid.FindForm().Text, grid.Name)
            _doc.DefaultPageSettings.Landscape = ps.Landscape
            _margins = New Margins(Hundredths(ps.LeftMargin), Hundredths(ps.RightMargin), Hundredths(ps.TopMargin), Hundredths(ps.BottomMargin))
            _doc.DefaultPageSettings.Margins = _margins
            AddHandler _doc.BeginPrint, Sub(s, e) Reset()
            AddHandler _doc.PrintPage, AddressOf PrintPage
        End Sub

        Public ReadOnly Property Document As PrintDocument
            Get
                Return _doc
            End Get
        End Property

        ''' <summary>
        ''' Draws every page into a bitmap at 100 dpi (one pixel a hundredth of an inch), the same drawing
        ''' the printer gets; used by the preview, which so needs no installed printer.
        ''' </summary>
        Public Function RenderPages() As List(Of Bitmap)
            Dim ps As PageSetup = _grid.PageSetup
            Dim w As Integer = 827, h As Integer = 1169          ' A4 when no printer gives a paper size
            Try
                Dim paper As PaperSize = _doc.DefaultPageSettings.PaperSize
                If paper IsNot Nothing AndAlso paper.Width > 0 AndAlso paper.Height > 0 Then w = paper.Width : h = paper.Height
            Catch ex As InvalidPrinterException
            End Try
            If ps.Landscape Then
                Dim t As Integer = w : w = h : h = t
            End If
            Dim m As Margins = _margins
            Dim pageBounds As New Rectangle(0, 0, w, h)
            Dim marginBounds As New Rectangle(m.Left, m.Top, w - m.Left - m.Right, h - m.Top - m.Bottom)
            Dim pages As New List(Of Bitmap)
            Reset()
            Dim more As Boolean = True
            While more AndAlso pages.Count < 1000
                Dim bmp As New Bitmap(w, h)
                bmp.SetResolution(100, 100)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.PageUnit = GraphicsUnit.Pixel
                    g.Clear(Color.White)
                    Dim e As New PrintPageEventArgs(g, marginBounds, pageBounds, Nothing)
                    PrintPage(Me, e)
                    more = e.HasMorePages
                End Using
                pages.Add(bmp)
            End While
            Return pages
        End Function

        Private Sub Reset()
            _nextRow = Math.Min(_grid.FixedRows, _grid.Rows)
            _page = 0
        End Sub

        Private Shared Function Hundredths(ByVal cm As Single) As Integer
            Return CInt(Math.Round(cm / 2.54 * 100))
        End Function

        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = e.MarginBounds
            Dim ps As PageSetup = _grid.PageSetup
            Dim y As Single = area.Top
            _page += 1

            For Each t As ReportTitle In _grid.ReportTitles
                If _page > 1 AndAlso Not t.EveryPage Then Continue For
                Dim f As Font = If(t.Font, _grid.DefaultFont)
                Dim size As SizeF = g.MeasureString(t.Text, f, area.Width)
                Dim x As Single = area.Left
                If t.Alignment = HorizontalAlignment.Center Then x = area.Left + (area.Width - size.Width) / 2
                If t.Alignment = HorizontalAlignment.Right Then x = area.Right - size.Width
                Using b As New SolidBrush(t.Color)
                    g.DrawString(t.Text, f, b, New RectangleF(x, y, size.Width + 1, size.Height))
                End Using
                y += size.Height + t.SpaceAfter
            Next

            ' Visible columns in display order, scaled down to fit the width if need be.
            Dim cols As New List(Of DataGridViewColumn)
            For Each c As DataGridViewColumn In _grid.Columns
                If c.Visible Then cols.Add(c)
            Next
            cols.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
            Dim total As Single = 0
            For Each c As DataGridViewColumn In cols
                total += c.Width
            Next
            Dim scale As Single = If(total > area.Width AndAlso total > 0, area.Width / total, 1.0F)
            Dim left As Single = area.Left
            If ps.CenterHorizontally Then left = area.Left + (area.Width - total * scale) / 2

            If ps.PrintFixedRow Then
                For r As Integer = 0 To Math.Min(_grid.FixedRows, _grid.Rows) - 1
                    y += PrintRow(g, r, cols, left, y, scale, True)
                Next
            End If
            Dim printedOne As Boolean = False
            While _nextRow < _grid.Rows
                Dim h As Single = DirectCast(_grid, DataGridView).Rows(_nextRow).Height * scale
                If printedOne AndAlso y + h > area.Bottom Then Exit While
                y += PrintRow(g, _nextRow, cols, left, y, scale, False)
                _nextRow += 1
                printedOne = True
            End While
            e.HasMorePages = _nextRow < _grid.Rows
        End Sub

        Private Function PrintRow(ByVal g As Graphics, ByVal r As Integer, ByVal cols As List(Of DataGridViewColumn),
                                  ByVal left As Single, ByVal top As Single, ByVal scale As Single, ByVal isFixed As Boolean) As Single
            Dim row As DataGridViewRow = DirectCast(_grid, DataGridView).Rows(r)
            Dim h As Single = row.Height * scale
            Dim x As Single = left
            For Each c As DataGridViewColumn In cols
                Dim w As Single = c.Width * scale
                Dim rect As New RectangleF(x, top, w, h)
                Dim cell As DataGridViewCell = row.Cells(c.Index)
                Dim st As DataGridViewCellStyle = cell.InheritedStyle
                If isFixed Then
                    g.FillRectangle(Brushes.Gainsboro, rect)
                End If
                If TypeOf cell Is DataGridViewCheckBoxCell Then
                    Dim s As Integer = CInt(Math.Min(Math.Min(w, h) - 2, 12))
                    Dim box As New Rectangle(CInt(x + (w - s) / 2), CInt(top + (h - s) / 2), s, s)
                    ControlPaint.DrawCheckBox(g, box, If(_grid.Cell(r, c.Index).Text = "1", ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                Else
                    Dim text As String = _grid.Cell(r, c.Index).Text
                    Using sf As New StringFormat(StringFormatFlags.NoWrap)
                        sf.Trimming = StringTrimming.EllipsisCharacter
                        sf.Alignment = HorizontalPart(st.Alignment)
                        sf.LineAlignment = VerticalPart(st.Alignment)
                        Using b As New SolidBrush(If(st.ForeColor.IsEmpty, Color.Black, st.ForeColor))
                            g.DrawString(text, If(st.Font, _grid.DefaultFont), b, RectangleF.Inflate(rect, -2, 0), sf)
                        End Using
                    End Using
                End If
                If _grid.PageSetup.PrintGridLines Then g.DrawRectangle(Pens.Gray, x, top, w, h)
                x += w
            Next
            Return h
        End Function

        Private Shared Function HorizontalPart(ByVal a As DataGridViewContentAlignment) As StringAlignment
            Select Case a
                Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                    Return StringAlignment.Center
                Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                    Return StringAlignment.Far
                Case Else
                    Return StringAlignment.Near
            End Select
        End Function

        Private Shared Function VerticalPart(ByVal a As DataGridViewContentAlignment) As StringAlignment
            Select Case a
                Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.TopRight
                    Return StringAlignment.Near
                Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.BottomRight
                    Return StringAlignment.Far
                Case Else
                    Return StringAlignment.Center
            End Select
        End Function
    End Class

End Namespace

Namespace FlexCell

    ''' <summary>The preview window: the pages as pictures, a zoom box and a button that prints the document.</summary>
    Friend Class GridPreviewForm
        Inherits Form

        Private ReadOnly _doc As PrintDocument
        Private ReadOnly _pages As List(Of Bitmap)
        Private ReadOnly _panel As New FlowLayoutPanel()
        Private ReadOnly _tools As New ToolStrip()
        Private ReadOnly _zoom As New ToolStripComboBox()

        Public Sub New(ByVal printer As GridPrinter, ByVal zoomPercent As Integer)
            _doc = printer.Document
            _pages = printer.RenderPages()
            Text = _doc.DocumentName
            _panel.Dock = DockStyle.Fill
            _panel.AutoScroll = True
            _panel.BackColor = Color.DarkGray
            Dim print As New ToolStripButton("Skriv ut")
            AddHandler print.Click, AddressOf Print_Click
            _zoom.Items.AddRange(New Object() {"50", "75", "100", "150", "200"})
            _zoom.Text = CStr(If(zoomPercent > 0, zoomPercent, 100))
            AddHandler _zoom.TextChanged, Sub(s, e) ShowPages()
            _tools.Items.Add(print)
            _tools.Items.Add(New ToolStripLabel("Zoom %"))
            _tools.Items.Add(_zoom)
            _tools.Items.Add(New ToolStripLabel(_pages.Count & " sid(or)"))
            Controls.Add(_panel)
            Controls.Add(_tools)
            ShowPages()
        End Sub

        Public ReadOnly Property Toolbar As ToolStrip
            Get
                Return _tools
            End Get
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return _pages.Count
            End Get
        End Property

        Private Sub ShowPages()
            Dim z As Integer
            If Not Integer.TryParse(_zoom.Text, z) OrElse z < 10 Then Return
            _panel.SuspendLayout()
            _panel.Controls.Clear()
            For Each page As Bitmap In _pages
                Dim pb As New PictureBox()
                pb.SizeMode = PictureBoxSizeMode.Zoom
                pb.Image = page
                pb.Size = New Size(page.Width * z \ 100, page.Height * z \ 100)
                pb.Margin = New Padding(8)
                _panel.Controls.Add(pb)
            Next
            _panel.ResumeLayout()
        End Sub

        Private Sub Print_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                _doc.Print()
            Catch ex As InvalidPrinterException
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Sub
    End Class

End Namespace
