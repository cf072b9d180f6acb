' Stand-in for GrapeCity ActiveReports (section reports): text measuring and drawing pages with System.Drawing
' (used by the viewer and for printing).
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports GrapeCity.ActiveReports.Document.Section

Namespace GrapeCity.ActiveReports
    Friend Module TextMeasure
        Private ReadOnly _lock As New Object()
        Private _g As Graphics

        Friend Function LineHeight(st As TextStyle) As Single
            Return st.SizePt * 1.2! / 72.0!
        End Function

        ''' <summary>Width of a text in inches.</summary>
        Friend Function Width(s As String, st As TextStyle) As Single
            If String.IsNullOrEmpty(s) Then Return 0
            SyncLock _lock
                Try
                    If _g Is Nothing Then _g = Graphics.FromImage(New Bitmap(1, 1))
                    Using f = MakeFont(st)
                        Return _g.MeasureString(s, f, New PointF(0, 0), StringFormat.GenericTypographic).Width / _g.DpiX
                    End Using
                Catch ex As Exception
                    Return s.Length * st.SizePt * 0.55! / 72.0!
                End Try
            End SyncLock
        End Function

        Friend Function MakeFont(st As TextStyle) As Font
            Return MakeFont(st, st.SizePt, GraphicsUnit.Point)
        End Function

        Friend Function MakeFont(st As TextStyle, size As Single, unit As GraphicsUnit) As Font
            Dim fs = FontStyle.Regular
            If st.Bold Then fs = fs Or FontStyle.Bold
            If st.Italic Then fs = fs Or FontStyle.Italic
            If st.Underline Then fs = fs Or FontStyle.Underline
            If st.Strike Then fs = fs Or FontStyle.Strikeout
            Try
                Return New Font(st.FontFamily, Math.Max(0.5!, size), fs, unit)
            Catch ex As ArgumentException
                Return New Font(FontFamily.GenericSansSerif, Math.Max(0.5!, size), fs, unit)
            End Try
        End Function

        ''' <summary>The lines a text takes in a box of the given width (wrapped at spaces when wrap is on).</summary>
        Friend Function WrapLines(text As String, st As TextStyle, boxWidth As Single, wrap As Boolean) As List(Of String)
            Dim result As New List(Of String)
            If text Is Nothing Then Return result
            For Each para In text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
                If Not wrap OrElse boxWidth <= 0 OrElse Width(para, st) <= boxWidth Then
                    result.Add(para)
                    Continue For
                End If
                Dim line = ""
                For Each word In para.Split(" "c)
                    Dim tryLine = If(line = "", word, line & " " & word)
                    If line <> "" AndAlso Width(tryLine, st) > boxWidth Then
                        result.Add(line)
                        line = word
                    Else
                        line = tryLine
                    End If
                Next
                result.Add(line)
            Next
            Return result
        End Function

        ''' <summary>Height in inches a text needs in a box of the given width.</summary>
        Friend Function Height(text As String, st As TextStyle, boxWidth As Single, wrap As Boolean) As Single
            If String.IsNullOrEmpty(text) Then Return 0
            Return WrapLines(text, st, boxWidth, wrap).Count * LineHeight(st) + 0.02!
        End Function
    End Module

    ''' <summary>Draws a page on a System.Drawing surface; scale = device units per inch, origin at the page's top-left.</summary>
    Friend Module PagePainter
        Friend Sub Paint(g As Graphics, page As Page, scale As Single, ox As Single, oy As Single)
            g.SmoothingMode = SmoothingMode.AntiAlias
            For Each it In page.Items
                If TypeOf it Is BoxItem Then
                    Dim b = CType(it, BoxItem)
                    Dim r As New RectangleF(ox + b.X * scale, oy + b.Y * scale, b.W * scale, b.H * scale)
                    Using path = BoxPath(r, b.Radius * scale, b.Ellipse)
                        If Not b.FillColor.IsEmpty Then
                            Using br As New SolidBrush(b.FillColor)
                                g.FillPath(br, path)
                            End Using
                        End If
                        If b.Outline Then
                            Using p As New Pen(b.LineColor, Math.Max(1, b.Weight * scale / 96))
                                g.DrawPath(p, path)
                            End Using
                        End If
                    End Using
                ElseIf TypeOf it Is LineItem Then
                    Dim l = CType(it, LineItem)
                    Using p As New Pen(l.Color, Math.Max(1, l.Weight * scale / 96))
                        If l.Dash = BorderLineStyle.Dash OrElse l.Dash = BorderLineStyle.ThickDash Then p.DashStyle = DashStyle.Dash
                        If l.Dash = BorderLineStyle.Dot OrElse l.Dash = BorderLineStyle.ThickDot Then p.DashStyle = DashStyle.Dot
                        g.DrawLine(p, ox + l.X * scale, oy + l.Y * scale, ox + l.X2 * scale, oy + l.Y2 * scale)
                    End Using
                ElseIf TypeOf it Is ImageItem Then
                    Dim im = CType(it, ImageItem)
                    Dim r = ImageRect(im)
                    g.DrawImage(im.Image, ox + r.X * scale, oy + r.Y * scale, r.Width * scale, r.Height * scale)
                ElseIf TypeOf it Is TextItem Then
                    DrawText(g, CType(it, TextItem), scale, ox, oy)
                End If
            Next
        End Sub

        Friend Function BoxPath(r As RectangleF, radius As Single, ellipse As Boolean) As GraphicsPath
            Dim path As New GraphicsPath()
            If ellipse Then
                path.AddEllipse(r)
            ElseIf radius > 0 Then
                Dim d = radius * 2
                path.AddArc(r.X, r.Y, d, d, 180, 90)
                path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
                path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
                path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
                path.CloseFigure()
            Else
                path.AddRectangle(r)
            End If
            Return path
        End Function

        ''' <summary>Where a picture goes in its box (inches): zoomed keeps its proportions, clipped keeps its size.</summary>
        Friend Function ImageRect(im As ImageItem) As RectangleF
            If im.Stretch Then Return New RectangleF(im.X, im.Y, im.W, im.H)
            Dim iw = im.Image.Width / If(im.Image.HorizontalResolution > 0, im.Image.HorizontalResolution, 96.0!)
            Dim ih = im.Image.Height / If(im.Image.VerticalResolution > 0, im.Image.VerticalResolution, 96.0!)
            If im.Zoom AndAlso iw > 0 AndAlso ih > 0 Then
                Dim k = Math.Min(im.W / iw, im.H / ih)
                Return New RectangleF(im.X, im.Y, iw * k, ih * k)
            End If
            Return New RectangleF(im.X, im.Y, Math.Min(iw, im.W), Math.Min(ih, im.H))
        End Function

        Private Sub DrawText(g As Graphics, t As TextItem, scale As Single, ox As Single, oy As Single)
            Using f = TextMeasure.MakeFont(t.Style, t.Style.SizePt / 72.0! * scale, GraphicsUnit.World), br As New SolidBrush(t.Style.ForeColor)
                Dim lines = TextMeasure.WrapLines(t.Text, t.Style, If(t.Angle = 0, t.W, t.H), t.Wrap)
                Dim lh = TextMeasure.LineHeight(t.Style)
                Dim state = g.Save()
                g.TranslateTransform(ox + t.X * scale, oy + t.Y * scale)
                Dim boxW = t.W, boxH = t.H
                If t.Angle = 900 Then
                    g.TranslateTransform(0, t.H * scale)
                    g.RotateTransform(-90)
                    boxW = t.H : boxH = t.W
                End If
                Dim y0 As Single = 0
                Dim total = lines.Count * lh
                If t.Style.VAlign = 1 Then y0 = (boxH - total) / 2
                If t.Style.VAlign = 2 Then y0 = boxH - total
                For i = 0 To lines.Count - 1
                    Dim w = TextMeasure.Width(lines(i), t.Style)
                    Dim x As Single = 0
                    If t.Style.Align = 1 Then x = (boxW - w) / 2
                    If t.Style.Align = 2 Then x = boxW - w
                    g.DrawString(lines(i), f, br, x * scale, (y0 + i * lh) * scale, StringFormat.GenericTypographic)
                Next
                g.Restore(state)
            End Using
        End Sub
    End Module
End Namespace
