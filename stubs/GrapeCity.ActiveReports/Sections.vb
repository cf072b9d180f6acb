' Stand-in for GrapeCity ActiveReports (section reports): the sections of a report and their controls.
Imports System.ComponentModel
Imports System.Drawing
Imports GrapeCity.ActiveReports.Document.Section

Namespace GrapeCity.ActiveReports.SectionReportModel
    Public Enum NewPage
        None = 0
        Before = 1
        After = 2
        BeforeAfter = 3
    End Enum

    Public Enum ColumnDirection
        DownAcross = 0
        AcrossDown = 1
    End Enum

    Public Class ControlCollection
        Inherits System.Collections.ObjectModel.Collection(Of ARControl)
        Private ReadOnly _owner As Section

        Friend Sub New(owner As Section)
            _owner = owner
        End Sub

        Public Sub AddRange(controls As ARControl())
            For Each c In controls
                If c IsNot Nothing Then Add(c)
            Next
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As ARControl
            Get
                For Each c In Me
                    If String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As ARControl)
            item.Parent = _owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>A band of a report; its Format event is raised each time it is laid out, before it is placed on a page.</summary>
    Public MustInherit Class Section
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String = ""
        Public Property Height As Single = 0.25!
        Public Property Visible As Boolean = True
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean
        ''' <summary>
        ''' Nothing in this stub reads KeepTogether. PlaceBlock always moves a section that fits on
        ''' a fresh page to the next page whole, and splits only a section taller than a page.
        ''' ActiveReports lets a section run over the page bottom onto the next page unless
        ''' KeepTogether is set.
        ''' </summary>
        Public Property KeepTogether As Boolean
        Public Property NewPage As NewPage = NewPage.None
        Public Property BackColor As Color = Color.Empty
        Public ReadOnly Property Controls As ControlCollection

        Public Event Format As EventHandler
        Public Event BeforePrint As EventHandler
        Public Event AfterPrint As EventHandler

        Protected Sub New()
            Controls = New ControlCollection(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseBeforePrint()
            RaiseEvent BeforePrint(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseAfterPrint()
            RaiseEvent AfterPrint(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Binds the controls, raises Format and lays the section out (Nothing when it is hidden).</summary>
        Friend Function Layout(ctx As RenderContext, fields As FieldCollection) As LaidBlock
            If fields IsNot Nothing Then
                For Each c In Controls
                    If Not String.IsNullOrEmpty(c.DataField) Then
                        Dim f = fields.Find(c.DataField)
                        If f IsNot Nothing Then c.Bind(f.Value)
                    End If
                Next
            End If
            RaiseFormat()
            If Not Visible Then Return Nothing
            Dim block As New LaidBlock()
            If Not BackColor.IsEmpty AndAlso BackColor.A > 0 Then
                block.Items.Add(New BoxItem With {.X = 0, .Y = 0, .W = ctx.Width, .H = Height, .FillColor = BackColor, .Outline = False})
            End If
            Dim bottom As Single = 0
            Dim any As Boolean = False
            For Each c In Controls
                If Not c.Visible Then Continue For
                Dim b = c.Emit(ctx, block.Items)
                bottom = Math.Max(bottom, b)
                any = True
            Next
            Dim h = Height
            If CanGrow AndAlso bottom > h Then h = bottom
            If CanShrink AndAlso bottom < h Then h = If(any, bottom, 0)
            block.Height = h
            block.Section = Me
            Return block
        End Function
    End Class

    Public Class Detail
        Inherits Section
        Public Property ColumnCount As Integer = 1
        Public Property ColumnDirection As ColumnDirection = ColumnDirection.DownAcross
        Public Property ColumnSpacing As Single
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class

    Public Class ReportFooter
        Inherits Section
    End Class

    ''' <summary>Printed at the start of the report and again whenever the value of its DataField changes.</summary>
    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = ""
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class SectionCollection
        Inherits System.Collections.ObjectModel.Collection(Of Section)

        Default Public Overloads ReadOnly Property Item(name As String) As Section
            Get
                For Each s In Me
                    If String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase) Then Return s
                Next
                Return Nothing
            End Get
        End Property
    End Class
End Namespace

Namespace GrapeCity.ActiveReports
    ''' <summary>A section laid out: its page items relative to its top-left corner, and its height (inches).</summary>
    Friend Class LaidBlock
        Public ReadOnly Items As New List(Of PageItem)
        Public Height As Single
        Public Section As SectionReportModel.Section
    End Class

    ''' <summary>What controls need while they lay themselves out.</summary>
    Friend Class RenderContext
        Public NormalStyle As TextStyle
        Public Width As Single
    End Class
End Namespace
