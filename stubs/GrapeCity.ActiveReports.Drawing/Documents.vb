' Stand-in for GrapeCity.Documents (Drawing, Imaging, Imaging.Windows, DX.Direct2D): bitmaps, their graphics and
' image/TIFF writing, done with System.Drawing. WIC (Windows Imaging Component) is not here: GcWicBitmap.IsSupported
' is False, and the WIC types work on the same System.Drawing bitmaps.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace GrapeCity.Documents.Drawing
    ''' <summary>An image that can be drawn.</summary>
    Public Interface IImage
        Inherits IDisposable
    End Interface

    Public NotInheritable Class Image
        Implements IImage
        Friend ReadOnly Bitmap As System.Drawing.Image

        Private Sub New(b As System.Drawing.Image)
            Bitmap = b
        End Sub

        Public Shared Function FromStream(stream As Stream, keepStreamOpen As Boolean) As Image
            Dim ms As New MemoryStream()
            stream.CopyTo(ms)
            If Not keepStreamOpen Then stream.Dispose()
            ms.Position = 0
            Return New Image(System.Drawing.Image.FromStream(ms))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Bitmap.Dispose()
        End Sub
    End Class

    ''' <summary>Drawing on a bitmap (System.Drawing underneath).</summary>
    Public MustInherit Class GcGraphics
        Implements IDisposable
        Friend ReadOnly Graphics As System.Drawing.Graphics
        Friend ReadOnly Dpi As Single
        Private _disposed As Boolean

        Friend Sub New(g As System.Drawing.Graphics, dpi As Single)
            Graphics = g
            Me.Dpi = dpi
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _disposed Then Return
            _disposed = True
            Graphics.Flush()
            Graphics.Dispose()
        End Sub
    End Class
End Namespace

Namespace GrapeCity.Documents.Imaging
    Public Enum DitheringMethod
        None = 0
        RandomNoisePerChannel = 1
    End Enum

    Public Enum ColorChannel
        All = 0
    End Enum

    Public Enum TiffCompression
        Uncompressed = 0
        Ccitt3 = 1
        Rle = 2
        Lzw = 3
    End Enum

    Public Class TiffFrameSettings
        Public Property Compression As TiffCompression = TiffCompression.Lzw
    End Class

    Public Class GraphicsRenderer
        Private ReadOnly _g As System.Drawing.Graphics
        Friend Sub New(g As System.Drawing.Graphics)
            _g = g
        End Sub
        ''' <summary>Hard edges (no anti-aliasing).</summary>
        Public Property Aliased As Boolean
            Get
                Return _g.SmoothingMode = Drawing2D.SmoothingMode.None
            End Get
            Set(value As Boolean)
                _g.SmoothingMode = If(value, Drawing2D.SmoothingMode.None, Drawing2D.SmoothingMode.AntiAlias)
                _g.TextRenderingHint = If(value, Text.TextRenderingHint.SingleBitPerPixelGridFit, Text.TextRenderingHint.AntiAlias)
            End Set
        End Property
    End Class

    Public Class GcBitmapGraphics
        Inherits GrapeCity.Documents.Drawing.GcGraphics
        Public ReadOnly Property Renderer As GraphicsRenderer
        Friend Sub New(g As System.Drawing.Graphics, dpi As Single)
            MyBase.New(g, dpi)
            Renderer = New GraphicsRenderer(g)
        End Sub
    End Class

    ''' <summary>A black-and-white bitmap.</summary>
    Public Class BilevelBitmap
        Implements IDisposable
        Friend ReadOnly Bitmap As Bitmap
        Friend Sub New(b As Bitmap)
            Bitmap = b
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Bitmap.Dispose()
        End Sub
    End Class

    ''' <summary>A bitmap of the given pixel size and resolution.</summary>
    Public Class GcBitmap
        Implements GrapeCity.Documents.Drawing.IImage
        Friend Bitmap As Bitmap

        Public Sub New(width As Integer, height As Integer, opaque As Boolean, dpiX As Single, dpiY As Single)
            Bitmap = New Bitmap(Math.Max(1, width), Math.Max(1, height), If(opaque, PixelFormat.Format24bppRgb, PixelFormat.Format32bppArgb))
            Bitmap.SetResolution(dpiX, dpiY)
        End Sub

        Friend Sub New(b As Bitmap)
            Bitmap = b
        End Sub

        ''' <summary>The vendor's licence key for its imaging library; this stand-in has no licence to check.</summary>
        Public Sub ApplyLicenseKey(key As String)
        End Sub

        Public Function CreateGraphics(background As Color) As GcBitmapGraphics
            Dim g = System.Drawing.Graphics.FromImage(Bitmap)
            g.Clear(background)
            Return New GcBitmapGraphics(g, Bitmap.HorizontalResolution)
        End Function

        Public Sub SaveAsPng(stream As Stream)
            Bitmap.Save(stream, ImageFormat.Png)
        End Sub

        Public Sub SaveAsGif(stream As Stream)
            Bitmap.Save(stream, ImageFormat.Gif)
        End Sub

        Public Sub SaveAsBmp(stream As Stream)
            Bitmap.Save(stream, ImageFormat.Bmp)
        End Sub

        Public Sub SaveAsJpeg(stream As Stream, options As Object, quality As Integer)
            SaveJpeg(stream, quality)
        End Sub

        Friend Sub SaveJpeg(stream As Stream, quality As Integer)
            Dim codec = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
            Using p As New EncoderParameters(1)
                p.Param(0) = New EncoderParameter(Encoder.Quality, CLng(Math.Max(0, Math.Min(100, quality))))
                Bitmap.Save(stream, codec, p)
            End Using
        End Sub

        ''' <summary>Reduces each colour channel to the given number of bits, optionally adding random noise first.</summary>
        Public Sub ShrinkARGBFormat(bitsPerChannel As Integer, dithering As DitheringMethod)
            Dim levels = (1 << Math.Max(1, Math.Min(8, bitsPerChannel))) - 1
            Dim rnd As New Random(0)
            For y = 0 To Bitmap.Height - 1
                For x = 0 To Bitmap.Width - 1
                    Dim c = Bitmap.GetPixel(x, y)
                    Dim q = Function(v As Integer) As Integer
                                Dim n = If(dithering = DitheringMethod.RandomNoisePerChannel, rnd.Next(-127, 128) / levels, 0)
                                Dim t = Math.Max(0, Math.Min(255, v + n))
                                Return CInt(Math.Round(t / 255.0 * levels) * 255 / levels)
                            End Function
                    Bitmap.SetPixel(x, y, Color.FromArgb(c.A, q(c.R), q(c.G), q(c.B)))
                Next
            Next
        End Sub

        ''' <summary>Black where the brightness is below the middle, white elsewhere.</summary>
        Public Function ToBilevelBitmap(channel As ColorChannel, invert As Boolean, useAlpha As Boolean) As BilevelBitmap
            Dim bw As New Bitmap(Bitmap.Width, Bitmap.Height, PixelFormat.Format24bppRgb)
            bw.SetResolution(Bitmap.HorizontalResolution, Bitmap.VerticalResolution)
            For y = 0 To Bitmap.Height - 1
                For x = 0 To Bitmap.Width - 1
                    Dim c = Bitmap.GetPixel(x, y)
                    Dim lum = (c.R * 299 + c.G * 587 + c.B * 114) / 1000
                    If useAlpha AndAlso c.A < 128 Then lum = 255
                    Dim black = lum < 128
                    If invert Then black = Not black
                    bw.SetPixel(x, y, If(black, Color.Black, Color.White))
                Next
            Next
            Return New BilevelBitmap(bw)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Bitmap.Dispose()
        End Sub
    End Class

    ''' <summary>Writes frames into one multi-page TIFF.</summary>
    Public Class GcTiffWriter
        Implements IDisposable
        Private ReadOnly _stream As Stream
        Private _frames As List(Of Bitmap)
        Public Property DefaultFrameSettings As New TiffFrameSettings()

        ''' <summary>The writer leaves the stream open: its owner flushes and closes it.</summary>
        Public Sub New(stream As Stream, bigTiff As Boolean, reserved As Boolean)
            _stream = stream
        End Sub

        Public Sub AppendFrame(bitmap As GcBitmap)
            AddFrame(bitmap.Bitmap)
        End Sub

        Public Sub AppendFrame(bitmap As BilevelBitmap)
            AddFrame(bitmap.Bitmap)
        End Sub

        Friend Sub AddFrame(b As Bitmap)
            TiffFrames.Add(_stream, _frames, b, DefaultFrameSettings.Compression = TiffCompression.Lzw)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            TiffFrames.Finish(_stream, _frames)
        End Sub
    End Class

    ''' <summary>A multi-page TIFF written by hand (System.Drawing under Mono can't add frames): each frame a 24-bit RGB,
    ''' uncompressed page with its resolution; the file is written when the writer is disposed.</summary>
    Friend Module TiffFrames
        Friend Sub Add(stream As Stream, ByRef frames As List(Of Bitmap), frame As Bitmap, lzw As Boolean)
            If frames Is Nothing Then frames = New List(Of Bitmap)
            Dim copy As New Bitmap(frame.Width, frame.Height, PixelFormat.Format24bppRgb)
            copy.SetResolution(frame.HorizontalResolution, frame.VerticalResolution)
            Using g = System.Drawing.Graphics.FromImage(copy)
                g.Clear(Color.White)
                g.DrawImage(frame, 0, 0, frame.Width, frame.Height)
            End Using
            frames.Add(copy)
        End Sub

        Friend Sub Finish(stream As Stream, frames As List(Of Bitmap))
            If frames Is Nothing OrElse frames.Count = 0 Then Return
            Dim ms As New MemoryStream()
            Dim w As New BinaryWriter(ms)
            w.Write(New Byte() {&H49, &H49, 42, 0}) ' little-endian TIFF
            w.Write(0UI) ' offset of the first IFD, filled in below
            Dim prevNextPos As Long = 4
            For Each bmp In frames
                ' pixel data (RGB rows)
                Dim dataPos = ms.Position
                For y = 0 To bmp.Height - 1
                    For x = 0 To bmp.Width - 1
                        Dim c = bmp.GetPixel(x, y)
                        w.Write(c.R) : w.Write(c.G) : w.Write(c.B)
                    Next
                Next
                Dim dataLen = ms.Position - dataPos
                Dim bpsPos = ms.Position
                w.Write(CUShort(8)) : w.Write(CUShort(8)) : w.Write(CUShort(8))
                Dim xresPos = ms.Position
                w.Write(CUInt(Math.Round(bmp.HorizontalResolution))) : w.Write(1UI)
                Dim yresPos = ms.Position
                w.Write(CUInt(Math.Round(bmp.VerticalResolution))) : w.Write(1UI)
                If ms.Position Mod 2 = 1 Then w.Write(CByte(0))
                Dim ifdPos = ms.Position
                ms.Position = prevNextPos : w.Write(CUInt(ifdPos)) : ms.Position = ifdPos
                Dim entries As New List(Of UInteger()) From {
                    New UInteger() {256, 4, 1, CUInt(bmp.Width)}, New UInteger() {257, 4, 1, CUInt(bmp.Height)},
                    New UInteger() {258, 3, 3, CUInt(bpsPos)}, New UInteger() {259, 3, 1, 1}, New UInteger() {262, 3, 1, 2},
                    New UInteger() {273, 4, 1, CUInt(dataPos)}, New UInteger() {277, 3, 1, 3}, New UInteger() {278, 4, 1, CUInt(bmp.Height)},
                    New UInteger() {279, 4, 1, CUInt(dataLen)}, New UInteger() {282, 5, 1, CUInt(xresPos)}, New UInteger() {283, 5, 1, CUInt(yresPos)},
                    New UInteger() {284, 3, 1, 1}, New UInteger() {296, 3, 1, 2}}
                w.Write(CUShort(entries.Count))
                For Each en In entries
                    w.Write(CUShort(en(0))) : w.Write(CUShort(en(1))) : w.Write(en(2))
                    If en(1) = 3 AndAlso en(2) = 1 Then
                        w.Write(CUShort(en(3))) : w.Write(CUShort(0))
                    Else
                        w.Write(en(3))
                    End If
                Next
                prevNextPos = ms.Position
                w.Write(0UI)
                bmp.Dispose()
            Next
            frames.Clear()
            w.Flush()
            ms.Position = 0
            ms.CopyTo(stream)
            stream.Flush()
        End Sub
    End Module
End Namespace

Namespace GrapeCity.Documents.DX.Direct2D
    Public Enum AntialiasMode
        PerPrimitive = 0
        Aliased = 1
    End Enum

    Public Class RenderTarget
        Private ReadOnly _g As System.Drawing.Graphics
        Friend Sub New(g As System.Drawing.Graphics)
            _g = g
        End Sub
        Public Sub SetAntialiasMode(mode As AntialiasMode)
            _g.SmoothingMode = If(mode = AntialiasMode.Aliased, Drawing2D.SmoothingMode.None, Drawing2D.SmoothingMode.AntiAlias)
        End Sub
    End Class
End Namespace

Namespace GrapeCity.Documents.Imaging.Windows
    Public Enum WicPixelFormat
        Format1bppIndexed = 0
        Format8bppGray = 1
    End Enum

    Public Enum WicDitherType
        None = 0
        Solid2x2 = 1
    End Enum

    Public Enum WicTiffCompression
        DontCare = 0
        None = 1
        Ccitt3 = 2
        Ccitt4 = 3
        Lzw = 4
        Rle = 5
        Zip = 6
    End Enum

    Public Class JpegOptions
        ''' <summary>0..1</summary>
        Public Property ImageQuality As Single = 0.75!
    End Class

    ''' <summary>Turns a bitmap to another pixel format: 1-bit black/white or 8-bit gray.</summary>
    Public Class FormatConverter
        Public ReadOnly Property Format As WicPixelFormat
        Public Property DitherType As WicDitherType
        Public Sub New(format As WicPixelFormat)
            Me.Format = format
        End Sub
    End Class

    Public Class GcWicBitmapGraphics
        Inherits GrapeCity.Documents.Drawing.GcGraphics
        Public ReadOnly Property RenderTarget As GrapeCity.Documents.DX.Direct2D.RenderTarget
        Friend Sub New(g As System.Drawing.Graphics, dpi As Single)
            MyBase.New(g, dpi)
            RenderTarget = New GrapeCity.Documents.DX.Direct2D.RenderTarget(g)
        End Sub
    End Class

    Public Class GcWicBitmap
        Inherits GrapeCity.Documents.Imaging.GcBitmap
        Private _graphics As GcWicBitmapGraphics

        ''' <summary>Windows Imaging Component is not on this machine.</summary>
        Public Shared ReadOnly Property IsSupported As Boolean
            Get
                ' Fixed at False in this stub, so callers always take their non-WIC path; the real
                ' GcImaging GcWicBitmap reports True where Windows Imaging Component is available.
                Return False
            End Get
        End Property

        Public Sub New(width As Integer, height As Integer, opaque As Boolean, dpiX As Single, dpiY As Single)
            MyBase.New(width, height, opaque, dpiX, dpiY)
        End Sub

        Public Sub New(stream As Stream)
            MyBase.New(New Bitmap(stream))
        End Sub

        Public Overloads Function CreateGraphics(background As Color) As GcWicBitmapGraphics
            Dim g = System.Drawing.Graphics.FromImage(Bitmap)
            g.Clear(background)
            _graphics = New GcWicBitmapGraphics(g, Bitmap.HorizontalResolution)
            Return _graphics
        End Function

        ''' <summary>The drawing session made by CreateGraphics.</summary>
        Public ReadOnly Property Graphics As GcWicBitmapGraphics
            Get
                Return _graphics
            End Get
        End Property

        ''' <summary>
        ''' The converter's DitherType is ignored here. 1-bit output is a plain brightness
        ''' threshold, and 8-bit grey output stays a 24-bit RGB bitmap with equal channels. The real
        ''' WIC format converter applies the requested dither and produces the requested pixel
        ''' format.
        ''' </summary>
        Public Function Transform(converter As FormatConverter) As GcWicBitmap
            Dim src = New GrapeCity.Documents.Imaging.GcBitmap(New Bitmap(Bitmap))
            If converter.Format = WicPixelFormat.Format1bppIndexed Then
                Dim bw = src.ToBilevelBitmap(GrapeCity.Documents.Imaging.ColorChannel.All, False, False)
                Return New GcWicBitmap(bw.Bitmap)
            End If
            Dim gray As New Bitmap(Bitmap.Width, Bitmap.Height, PixelFormat.Format24bppRgb)
            gray.SetResolution(Bitmap.HorizontalResolution, Bitmap.VerticalResolution)
            For y = 0 To Bitmap.Height - 1
                For x = 0 To Bitmap.Width - 1
                    Dim c = Bitmap.GetPixel(x, y)
                    Dim l = (c.R * 299 + c.G * 587 + c.B * 114) \ 1000
                    gray.SetPixel(x, y, Color.FromArgb(l, l, l))
                Next
            Next
            Return New GcWicBitmap(gray)
        End Function

        Private Sub New(b As Bitmap)
            MyBase.New(b)
        End Sub

        Public Overloads Sub SaveAsJpeg(stream As Stream, options As JpegOptions)
            SaveJpeg(stream, CInt(If(options Is Nothing, 0.75!, options.ImageQuality) * 100))
        End Sub
    End Class

    Public Class GcWicTiffWriter
        Implements IDisposable
        Private ReadOnly _stream As Stream
        Private _frames As List(Of Bitmap)
        ''' <summary>
        ''' CompressionLevel is never read, and CompressionMethod only reaches the TiffFrames.Add
        ''' argument, which that routine ignores. So every frame is written uncompressed, where the
        ''' real WIC TIFF encoder applies the chosen compression.
        ''' </summary>
        Public Property CompressionLevel As Single
        Public Property CompressionMethod As WicTiffCompression = WicTiffCompression.Lzw

        ''' <summary>The writer leaves the stream open: its owner flushes and closes it.</summary>
        Public Sub New(stream As Stream, bigTiff As Boolean)
            _stream = stream
        End Sub

        ''' <summary>The vendor's licence key for its imaging library; this stand-in has no licence to check.</summary>
        Public Sub ApplyLicenseKey(key As String)
        End Sub

        Public Sub AppendFrame(bitmap As GcWicBitmap)
            GrapeCity.Documents.Imaging.TiffFrames.Add(_stream, _frames, bitmap.Bitmap, CompressionMethod = WicTiffCompression.Lzw)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            GrapeCity.Documents.Imaging.TiffFrames.Finish(_stream, _frames)
        End Sub
    End Class
End Namespace
