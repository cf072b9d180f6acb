' Stand-in for GrapeCity ActiveReports (section reports): style sheets, CSS style strings and borders.
' The older DataDynamics name DDCssLib.StyleSheetRule lives here too, as the report designers call it.
Imports System.Drawing
Imports System.Globalization

Namespace DDCssLib
    ''' <summary>A named style rule ("Normal", "Heading1" …) of a report's style sheet, in CSS text.</summary>
    Public Class StyleSheetRule
        Public Property Name As String
        Public Property BaseRuleName As String
        Public Property CssText As String

        Public Sub New(cssText As String, name As String)
            Me.New(cssText, name, Nothing)
        End Sub

        Public Sub New(cssText As String, name As String, baseRuleName As String)
            Me.CssText = cssText
            Me.Name = name
            Me.BaseRuleName = baseRuleName
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports
    Public Enum BorderLineStyle
        None = 0
        Solid = 1
        Dash = 2
        Dot = 3
        DashDot = 4
        DashDotDot = 5
        [Double] = 6
        ThickSolid = 7
        ThickDash = 8
        ThickDot = 9
        ThickDashDot = 10
        ThickDashDotDot = 11
        ThickDouble = 12
        ExtraThickSolid = 13
    End Enum

    ''' <summary>The four sides of a control's border.</summary>
    Public Class Border
        Public Property TopStyle As BorderLineStyle = BorderLineStyle.None
        Public Property BottomStyle As BorderLineStyle = BorderLineStyle.None
        Public Property LeftStyle As BorderLineStyle = BorderLineStyle.None
        Public Property RightStyle As BorderLineStyle = BorderLineStyle.None
        Public Property TopColor As Color = Color.Black
        Public Property BottomColor As Color = Color.Black
        Public Property LeftColor As Color = Color.Black
        Public Property RightColor As Color = Color.Black
    End Class

    ''' <summary>A report's style sheet: the rules the designer adds; "Normal" gives the default font.</summary>
    Public Class StyleSheet
        Inherits System.Collections.ObjectModel.Collection(Of DDCssLib.StyleSheetRule)

        Default Public Overloads ReadOnly Property Item(name As String) As DDCssLib.StyleSheetRule
            Get
                For Each r In Me
                    If String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase) Then Return r
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>The CSS text of a rule with its base rules before it (base first, so the rule wins).</summary>
        Friend Function ResolvedCss(name As String) As String
            Dim r = Item(name)
            If r Is Nothing Then Return ""
            Dim basecss = If(String.IsNullOrEmpty(r.BaseRuleName) OrElse r.BaseRuleName = name, "", ResolvedCss(r.BaseRuleName))
            Return basecss & ";" & r.CssText
        End Function
    End Class

    ''' <summary>What a CSS style string says about text: font, colour and alignment.</summary>
    Friend Class TextStyle
        Public FontFamily As String = "Arial"
        Public SizePt As Single = 10.0!
        Public Bold As Boolean
        Public Italic As Boolean
        Public Underline As Boolean
        Public Strike As Boolean
        Public ForeColor As Color = Color.Black
        Public BackColor As Color = Color.Empty
        ''' <summary>0 left, 1 center, 2 right (justify is drawn as left).</summary>
        Public Align As Integer
        ''' <summary>0 top, 1 middle, 2 bottom.</summary>
        Public VAlign As Integer
        Public NoWrap As Boolean

        Public Function Clone() As TextStyle
            Return CType(MemberwiseClone(), TextStyle)
        End Function

        ''' <summary>Applies the declarations of a CSS string ("font-size: 8.25pt; text-align: right; …"); "inherit" keeps the value.</summary>
        Public Sub Apply(css As String)
            If String.IsNullOrEmpty(css) Then Return
            For Each decl In css.Split(";"c)
                Dim i = decl.IndexOf(":"c)
                If i <= 0 Then Continue For
                Dim key = decl.Substring(0, i).Trim().ToLowerInvariant()
                Dim v = decl.Substring(i + 1).Trim()
                Dim lv = v.ToLowerInvariant()
                If lv = "inherit" OrElse lv = "" Then Continue For
                Select Case key
                    Case "font-family"
                        FontFamily = v.Split(","c)(0).Trim().Trim("'"c, """"c)
                    Case "font-size"
                        ' A size in em or %, or a keyword such as small, parses as 0 here and
                        ' leaves the size as it was, whereas CSS scales or maps such values.
                        Dim s = ParseLength(lv)
                        If s > 0 Then SizePt = s
                    Case "font-weight"
                        ' Here bolder counts as bold outright and a number counts as bold from 600
                        ' up; in CSS, bolder is relative to the inherited weight.
                        Bold = (lv = "bold" OrElse lv = "bolder" OrElse (IsNumeric(lv) AndAlso Val(lv) >= 600))
                    Case "font-style"
                        Italic = (lv = "italic" OrElse lv = "oblique")
                    Case "text-decoration"
                        Underline = lv.Contains("underline")
                        Strike = lv.Contains("line-through")
                    Case "color"
                        Dim c = ParseColor(v)
                        If Not c.IsEmpty Then ForeColor = c
                    Case "background-color"
                        ' A value that cannot be read sets Color.Empty and so clears the
                        ' background, while the color case above keeps its old value; CSS ignores
                        ' any invalid declaration.
                        BackColor = ParseColor(v)
                    Case "text-align"
                        Align = If(lv = "center", 1, If(lv = "right", 2, 0))
                    Case "vertical-align"
                        VAlign = If(lv = "middle", 1, If(lv = "bottom", 2, 0))
                    Case "white-space"
                        NoWrap = (lv = "nowrap")
                    Case "font"
                        ' Of the CSS font shorthand only the words bold and italic and a size in
                        ' pt are read; the family and other size units are ignored, and what the
                        ' shorthand leaves out keeps its old state, whereas CSS resets it to the
                        ' initial value.
                        For Each part In lv.Split(" "c)
                            If part = "bold" Then Bold = True
                            If part = "italic" Then Italic = True
                            If part.EndsWith("pt") Then SizePt = ParseLength(part)
                        Next
                End Select
            Next
        End Sub

        Private Shared Function ParseLength(v As String) As Single
            Dim num = v.Replace("pt", "").Replace("px", "").Replace("in", "").Trim()
            Dim d As Double
            If Not Double.TryParse(num, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return 0
            If v.EndsWith("px") Then d = d * 72 / 96
            If v.EndsWith("in") Then d = d * 72
            Return CSng(d)
        End Function

        Friend Shared Function ParseColor(v As String) As Color
            v = v.Trim()
            Try
                If v.StartsWith("rgb", StringComparison.OrdinalIgnoreCase) Then
                    Dim inner = v.Substring(v.IndexOf("("c) + 1).TrimEnd(")"c)
                    Dim p = inner.Split(","c)
                    ' Val reads each part as a plain number, so rgb(50%, …) gives 50 rather than
                    ' half of 255, and the fourth value of rgba is ignored, so the colour comes
                    ' out opaque.
                    Return Color.FromArgb(CInt(Val(p(0))), CInt(Val(p(1))), CInt(Val(p(2))))
                End If
                If v.StartsWith("#") Then Return ColorTranslator.FromHtml(v)
                Dim c = Color.FromName(v)
                If c.IsKnownColor Then Return c
            Catch ex As Exception
            End Try
            Return Color.Empty
        End Function
    End Class
End Namespace
