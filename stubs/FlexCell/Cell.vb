' Stand-in for FlexCell.Cell and FlexCell.Column (FlexCell.dll): handles on one cell / column of a
' FlexCell.Grid, reading and writing the grid's DataGridView cells and columns.
Imports System.Drawing
Imports System.Windows.Forms

Namespace FlexCell

    Public Class Cell
        Private ReadOnly _grid As Grid
        Private ReadOnly _row As Integer
        Private ReadOnly _col As Integer

        Friend Sub New(ByVal grid As Grid, ByVal row As Integer, ByVal col As Integer)
            _grid = grid
            _row = row
            _col = col
        End Sub

        Private Function Target(ByVal grow As Boolean) As DataGridViewCell
            Return _grid.GetCell(_row, _col, grow)
        End Function

        ''' <summary>The cell's text; a check-box cell reads "1" when checked and "0" when not.</summary>
        Public Property Text As String
            Get
                Dim c As DataGridViewCell = Target(False)
                If c Is Nothing Then Return ""
                If TypeOf c Is DataGridViewCheckBoxCell Then Return If(IsChecked(c.Value), "1", "0")
                Return If(c.Value Is Nothing, "", c.Value.ToString())
            End Get
            Set(ByVal value As String)
                Dim c As DataGridViewCell = Target(True)
                If TypeOf c Is DataGridViewCheckBoxCell Then
                    c.Value = IsChecked(value)
                Else
                    c.Value = If(value, "")
                End If
            End Set
        End Property

        Private Shared Function IsChecked(ByVal v As Object) As Boolean
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return False
            If TypeOf v Is Boolean Then Return CBool(v)
            Dim s As String = v.ToString().Trim()
            Return s = "1" OrElse s = "-1" OrElse String.Equals(s, "true", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>The caller's own text kept with the cell ("" when none is set).</summary>
        Public Property Tag As String
            Get
                Dim c As DataGridViewCell = Target(False)
                If c Is Nothing OrElse c.Tag Is Nothing Then Return ""
                Return c.Tag.ToString()
            End Get
            Set(ByVal value As String)
                Target(True).Tag = value
            End Set
        End Property

        ''' <summary>A locked cell can't be edited by the user.</summary>
        Public Property Locked As Boolean
            Get
                Dim c As DataGridViewCell = Target(False)
                Return c IsNot Nothing AndAlso c.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                Target(True).ReadOnly = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Dim c As DataGridViewCell = Target(False)
                If c Is Nothing OrElse c.Style.ForeColor.IsEmpty Then Return _grid.ForeColor
                Return c.Style.ForeColor
            End Get
            Set(ByVal value As Color)
                Target(True).Style.ForeColor = value
            End Set
        End Property

        ''' <summary>The size in points of the cell's font (the grid's font otherwise).</summary>
        Public Property FontSize As Single
            Get
                Dim c As DataGridViewCell = Target(False)
                If c Is Nothing OrElse c.Style.Font Is Nothing Then Return _grid.DefaultFont.SizeInPoints
                Return c.Style.Font.SizeInPoints
            End Get
            Set(ByVal value As Single)
                Dim c As DataGridViewCell = Target(True)
                Dim baseFont As Font = If(c.Style.Font, _grid.DefaultFont)
                c.Style.Font = New Font(baseFont.FontFamily, value, baseFont.Style, GraphicsUnit.Point)
                _grid.FitRowHeight(_row, c.Style.Font)
            End Set
        End Property

        ''' <summary>Text cell or check-box cell; changing it keeps the cell's tag, lock and style.</summary>
        Public Property CellType As CellTypeEnum
            Get
                Return If(TypeOf Target(False) Is DataGridViewCheckBoxCell, CellTypeEnum.CheckBox, CellTypeEnum.TextBox)
            End Get
            Set(ByVal value As CellTypeEnum)
                Dim old As DataGridViewCell = Target(True)
                If value = CellType Then Return
                Dim text As String = Me.Text
                Dim cell As DataGridViewCell
                If value = CellTypeEnum.CheckBox Then
                    cell = New DataGridViewCheckBoxCell()
                Else
                    cell = New DataGridViewTextBoxCell()
                End If
                cell.Tag = old.Tag
                cell.Style = old.Style.Clone()
                _grid.ReplaceCell(_row, _col, cell)
                cell.ReadOnly = old.ReadOnly
                Me.Text = text
            End Set
        End Property
    End Class

    Public Class Column
        Private ReadOnly _grid As Grid
        Private ReadOnly _col As Integer

        Friend Sub New(ByVal grid As Grid, ByVal col As Integer)
            _grid = grid
            _col = col
        End Sub

        ''' <summary>Width in pixels.</summary>
        Public Property Width As Integer
            Get
                Dim c As DataGridViewColumn = _grid.GetColumn(_col, False)
                Return If(c Is Nothing, 0, c.Width)
            End Get
            Set(ByVal value As Integer)
                _grid.GetColumn(_col, True).Width = Math.Max(value, 2)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Dim c As DataGridViewColumn = _grid.GetColumn(_col, False)
                Return c IsNot Nothing AndAlso c.Visible
            End Get
            Set(ByVal value As Boolean)
                _grid.GetColumn(_col, True).Visible = value
            End Set
        End Property

        ''' <summary>Alignment of the column's cells.</summary>
        Public Property Alignment As AlignmentEnum
            Get
                Dim c As DataGridViewColumn = _grid.GetColumn(_col, False)
                If c Is Nothing Then Return AlignmentEnum.LeftCenter
                Return FromContent(c.DefaultCellStyle.Alignment)
            End Get
            Set(ByVal value As AlignmentEnum)
                _grid.GetColumn(_col, True).DefaultCellStyle.Alignment = ToContent(value)
            End Set
        End Property

        Private Shared ReadOnly Map As DataGridViewContentAlignment() = {
            DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft,
            DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter,
            DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight}

        Friend Shared Function ToContent(ByVal a As AlignmentEnum) As DataGridViewContentAlignment
            If a < 0 OrElse a >= Map.Length Then Throw New ArgumentOutOfRangeException("Alignment")
            Return Map(a)
        End Function

        Friend Shared Function FromContent(ByVal a As DataGridViewContentAlignment) As AlignmentEnum
            Dim i As Integer = Array.IndexOf(Map, a)
            Return If(i < 0, AlignmentEnum.LeftCenter, CType(i, AlignmentEnum))
        End Function
    End Class

End Namespace
