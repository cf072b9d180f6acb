' Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2.dll): style objects (ElementStyle, the panel style and its colours,
' StyleManager, shape descriptors, Metro colour parameters). They keep the values the designers set; drawing stays with WinForms.

Imports System.ComponentModel

Namespace DevComponents.DotNetBar

    ' Style of a control's background/border as the designers set it. Values are kept, not drawn.
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class ElementStyle
        Inherits Component
        Public Property Name As String = ""
        Public Property [Class] As String = ""
        Public Property CornerType As eCornerType = eCornerType.Square
        Public Property CornerDiameter As Integer
        Public Property TextColor As Color = Color.Empty
        Public Property BackColor As Color = Color.Empty
        Public Property BackColorSchemePart As eColorSchemePart
        Public Property BackColor2SchemePart As eColorSchemePart
        Public Property BackColorGradientAngle As Integer
        Public Property BorderTop As eStyleBorderType
        Public Property BorderLeft As eStyleBorderType
        Public Property BorderRight As eStyleBorderType
        Public Property BorderBottom As eStyleBorderType
        Public Property BorderTopWidth As Integer
        Public Property BorderLeftWidth As Integer
        Public Property BorderRightWidth As Integer
        Public Property BorderBottomWidth As Integer
        Public Property BorderColorSchemePart As eColorSchemePart
        Public Property BorderTopColorSchemePart As eColorSchemePart
        Public Property TextAlignment As eStyleTextAlignment
        Public Property TextLineAlignment As eStyleTextAlignment
        Public Property TextColorSchemePart As eColorSchemePart
    End Class

    ' A colour given either directly or as a part of the colour scheme.
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class ColorEx
        Public Property Color As Color = Color.Empty
        Public Property ColorSchemePart As eColorSchemePart
    End Class

    ' The Style of a PanelEx: colours, border and text alignment.
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class ItemStyle
        Public ReadOnly Property BackColor1 As New ColorEx
        Public ReadOnly Property BackColor2 As New ColorEx
        Public ReadOnly Property ForeColor As New ColorEx
        Public ReadOnly Property BorderColor As New ColorEx
        Public Property Alignment As StringAlignment
        Public Property Border As eBorderType
        Public Property BorderSide As eBorderSide
        Public Property GradientAngle As Integer
    End Class

    ' Shape of a button (accepted; the button keeps its standard shape).
    Public MustInherit Class ShapeDescriptor
    End Class

    Public Class EllipticalShapeDescriptor
        Inherits ShapeDescriptor
    End Class

    Public Class RoundRectangleShapeDescriptor
        Inherits ShapeDescriptor
        Public Sub New()
        End Sub
        Public Sub New(cornerSize As Integer)
        End Sub
    End Class

    ' Sets the colour style of the suite's controls; kept, not applied.
    Public Class StyleManager
        Inherits Component
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public Property ManagerStyle As eStyle
        Public Property MetroColorParameters As Metro.ColorTables.MetroColorGeneratorParameters
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Metro.ColorTables

    ' The two colours a Metro colour table is made from (canvas and base colour).
    Public Structure MetroColorGeneratorParameters
        Public Sub New(canvasColor As Color, baseColor As Color)
            Me.CanvasColor = canvasColor
            Me.BaseColor = baseColor
        End Sub
        Public Property CanvasColor As Color
        Public Property BaseColor As Color
    End Structure

End Namespace
