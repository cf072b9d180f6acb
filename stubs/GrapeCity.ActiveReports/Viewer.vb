' Stand-in for GrapeCity ActiveReports (section reports): the WinForms viewer. It shows the document's pages (their
' text, lines, boxes and pictures) one under the other in a scrolling panel, at the zoom set (-1: fit the width).
Imports System.Drawing
Imports System.Windows.Forms
Imports GrapeCity.ActiveReports.Document

Namespace GrapeCity.ActiveReports.Viewer.Win
    ''' <summary>The viewer's view settings.</summary>
    Public Class ReportViewer
        Private ReadOnly _owner As Viewer
        Private _zoom As Single = 1.0!
        Friend Sub New(owner As Viewer)
            _owner = owner
        End Sub
        Public Property Zoom As Single
            Get
                Return _zoom
            End Get
            Set(value As Single)
                _zoom = value
                _owner.Relayout()
            End Set
        End Property
    End Class

    Public Class Viewer
        Inherits UserControl

        Private _document As SectionDocument
        Private ReadOnly _canvas As New PagesCanvas(Me)
        Public ReadOnly Property ReportViewer As ReportViewer

        Public Sub New()
            ReportViewer = New ReportViewer(Me)
            AutoScroll = True
            BackColor = Color.DarkGray
            Controls.Add(_canvas)
        End Sub

        Public Property Document As SectionDocument
            Get
                Return _document
            End Get
            Set(value As SectionDocument)
                _document = value
                Relayout()
            End Set
        End Property

        ''' <summary>Screen pixels per inch at the current zoom.</summary>
        Friend Function Scale() As Single
            Dim dpi As Single = 96
            Dim z = ReportViewer.Zoom
            ' Any zoom of zero or below fits the widest page to the control's width less 40
            ' pixels, at no fewer than 10 pixels per inch. ActiveReports uses -1 for page width
            ' and -2 for the whole page, but this stub treats both as page width.
            If z <= 0 Then
                Dim w = If(_document IsNot Nothing AndAlso _document.Pages.Count > 0, _document.Pages.Max(Function(p) p.Width), 8.27!)
                Return Math.Max(10, (ClientSize.Width - 40) / w)
            End If
            Return dpi * z
        End Function

        Friend Sub Relayout()
            Dim s = Scale()
            Dim h As Single = 10, w As Single = 0
            If _document IsNot Nothing Then
                For Each p In _document.Pages
                    h += p.Height * s + 10
                    w = Math.Max(w, p.Width * s)
                Next
            End If
            _canvas.Size = New Size(CInt(w) + 20, CInt(h))
            _canvas.Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            If ReportViewer IsNot Nothing AndAlso ReportViewer.Zoom <= 0 Then Relayout()
        End Sub

        Private Class PagesCanvas
            Inherits Control
            Private ReadOnly _v As Viewer
            Public Sub New(v As Viewer)
                _v = v
                DoubleBuffered = True
                Location = New Point(0, 0)
            End Sub
            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                Dim doc = _v.Document
                If doc Is Nothing Then Return
                Dim s = _v.Scale()
                Dim y As Single = 10
                For Each p In doc.Pages
                    Dim r As New RectangleF(10, y, p.Width * s, p.Height * s)
                    If r.IntersectsWith(e.ClipRectangle) Then
                        e.Graphics.FillRectangle(Brushes.White, r)
                        e.Graphics.DrawRectangle(Pens.Black, r.X, r.Y, r.Width, r.Height)
                        Dim state = e.Graphics.Save()
                        e.Graphics.SetClip(r)
                        PagePainter.Paint(e.Graphics, p, s, r.X, r.Y)
                        e.Graphics.Restore(state)
                    End If
                    y += p.Height * s + 10
                Next
            End Sub
        End Class
    End Class
End Namespace
