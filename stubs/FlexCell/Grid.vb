' Stand-in for the FlexCell grid control (FlexCell.dll): FlexCell.Grid, a spreadsheet-like grid,
' built here on the WinForms DataGridView. Only the members the program's code calls are written.
' Rows and columns are counted FlexCell-style: the fixed (header) rows are ordinary rows at the top
' (FixedRows of them) and column 0 is the fixed row-header column; Cell(row, col) addresses both.
' Writing a cell beyond Rows/Cols grows the grid to hold it; reading one returns empty values.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace FlexCell

    ''' <summary>Cell alignment: horizontal part (Left/Center/Right) and vertical part (Top/Center/Bottom).</summary>
    Public Enum AlignmentEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
    End Enum

    ''' <summary>What a cell shows and edits: text or a check box.</summary>
    Public Enum CellTypeEnum
        TextBox = 0
        CheckBox = 1
    End Enum

    Public Class Grid
        Inherits DataGridView

        Private Const FixedCols As Integer = 1
        Private Const FixedColWidth As Integer = 20
        Private Const NewColWidth As Integer = 80

        Private _fixedRows As Integer = 1
        Private _autoRedraw As Boolean = True
        Private _gridLines As Boolean = True
        Private _displayFocusRect As Boolean = True
        Private _allowUserSort As Boolean
        Private _sortColumn As Integer = -1
        Private _sortAscending As Boolean
        Private ReadOnly _combos As New Dictionary(Of Integer, System.Windows.Forms.ComboBox)
        Private _comboRow As Integer = -1
        Private _comboCol As Integer = -1
        Private ReadOnly _pageSetup As New PageSetup
        Private ReadOnly _reportTitles As New ReportTitleCollection

        ''' <summary>Raised when the user picks an item in a column's drop-down (see ComboBox).</summary>
        Public Event ComboClick(ByVal Sender As Object, ByVal e As ComboClickEventArgs)

        Public Class ComboClickEventArgs
            Inherits EventArgs
            Private ReadOnly _index As Integer
            Public Sub New(ByVal index As Integer)
                _index = index
            End Sub
            ''' <summary>The column whose drop-down was used.</summary>
            Public ReadOnly Property Index As Integer
                Get
                    Return _index
                End Get
            End Property
        End Class

        Public Sub New()
            MyBase.New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            RowHeadersVisible = False
            ColumnHeadersVisible = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
            BackgroundColor = SystemColors.Window
            CellBorderStyle = DataGridViewCellBorderStyle.Single
            Cols = 1
            Rows = 1
        End Sub

        ' ---- size ----

        ''' <summary>Number of rows, the fixed rows included.</summary>
        Public Shadows Property Rows As Integer
            Get
                Return MyBase.RowCount
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                Dim old As Integer = MyBase.RowCount
                MyBase.RowCount = value
                If value > old Then StyleFixedRows(old)
            End Set
        End Property

        ''' <summary>Number of columns, the fixed column 0 included.</summary>
        Public Property Cols As Integer
            Get
                Return MyBase.ColumnCount
            End Get
            Set(ByVal value As Integer)
                If value < 1 Then value = 1
                Dim old As Integer = MyBase.ColumnCount
                MyBase.ColumnCount = value
                For i As Integer = old To value - 1
                    Dim col As DataGridViewColumn = MyBase.Columns(i)
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    If i < FixedCols Then
                        col.Width = FixedColWidth
                        col.Frozen = True
                        col.ReadOnly = True
                        col.DefaultCellStyle.BackColor = SystemColors.Control
                    Else
                        col.Width = NewColWidth
                    End If
                Next
            End Set
        End Property

        ''' <summary>Number of header rows at the top; they stay in place and the user can't edit them.</summary>
        Public Property FixedRows As Integer
            Get
                Return _fixedRows
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                Dim old As Integer = _fixedRows
                _fixedRows = value
                For i As Integer = 0 To Math.Min(Math.Max(old, value), MyBase.RowCount) - 1
                    StyleRow(MyBase.Rows(i), i < value)
                Next
            End Set
        End Property

        Private Sub StyleFixedRows(ByVal fromRow As Integer)
            For i As Integer = fromRow To Math.Min(_fixedRows, MyBase.RowCount) - 1
                StyleRow(MyBase.Rows(i), True)
            Next
        End Sub

        Private Sub StyleRow(ByVal row As DataGridViewRow, ByVal isFixed As Boolean)
            row.Frozen = isFixed
            row.ReadOnly = isFixed
            row.DefaultCellStyle.BackColor = If(isFixed, SystemColors.Control, Color.Empty)
            row.DefaultCellStyle.SelectionBackColor = If(isFixed, SystemColors.Control, Color.Empty)
            row.DefaultCellStyle.SelectionForeColor = If(isFixed, SystemColors.ControlText, Color.Empty)
        End Sub

        ' Makes the row tall enough for a cell font.
        Friend Sub FitRowHeight(ByVal row As Integer, ByVal f As Font)
            Dim r As DataGridViewRow = MyBase.Rows(row)
            r.Height = Math.Max(r.Height, f.Height + 6)
        End Sub

        ''' <summary>The DataGridView cell at (row, col); grows the grid when grow is set, else Nothing when outside.</summary>
        Friend Function GetCell(ByVal row As Integer, ByVal col As Integer, ByVal grow As Boolean) As DataGridViewCell
            If row < 0 OrElse col < 0 Then Throw New ArgumentOutOfRangeException(If(row < 0, "row", "col"))
            If row >= Rows OrElse col >= Cols Then
                If Not grow Then Return Nothing
                If col >= Cols Then Cols = col + 1
                If row >= Rows Then Rows = row + 1
            End If
            Return MyBase.Rows(row).Cells(col)
        End Function

        Friend Function GetColumn(ByVal col As Integer, ByVal grow As Boolean) As DataGridViewColumn
            If col < 0 Then Throw New ArgumentOutOfRangeException("col")
            If col >= Cols Then
                If Not grow Then Return Nothing
                Cols = col + 1
            End If
            Return MyBase.Columns(col)
        End Function

        Friend Sub ReplaceCell(ByVal row As Integer, ByVal col As Integer, ByVal newCell As DataGridViewCell)
            MyBase.Rows(row).Cells(col) = newCell
        End Sub

        Public Function Cell(ByVal row As Integer, ByVal col As Integer) As Cell
            Return New Cell(Me, row, col)
        End Function

        Public Function Column(ByVal col As Integer) As Column
            Return New Column(Me, col)
        End Function

        ' ---- look ----

        ''' <summary>When False the grid is not repainted (used while filling it); True repaints it.</summary>
        Public Property AutoRedraw As Boolean
            Get
                Return _autoRedraw
            End Get
            Set(ByVal value As Boolean)
                _autoRedraw = value
                If value Then Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not _autoRedraw Then Return
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Shows the lines between cells.</summary>
        Public Property GridLiness As Boolean
            Get
                Return _gridLines
            End Get
            Set(ByVal value As Boolean)
                _gridLines = value
                CellBorderStyle = If(value, DataGridViewCellBorderStyle.Single, DataGridViewCellBorderStyle.None)
            End Set
        End Property

        ''' <summary>The font of the cells.</summary>
        Public Property DefaultFont As Font
            Get
                Return If(DefaultCellStyle.Font, Font)
            End Get
            Set(ByVal value As Font)
                DefaultCellStyle.Font = value
            End Set
        End Property

        ''' <summary>Draws the focus rectangle around the current cell.</summary>
        Public Property DisplayFocusRect As Boolean
            Get
                Return _displayFocusRect
            End Get
            Set(ByVal value As Boolean)
                _displayFocusRect = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If Not e.Handled AndAlso Not _displayFocusRect AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.Focus)
                e.Handled = True
            End If
        End Sub

        ''' <summary>Images for checked and unchecked check-box cells (kept; the check boxes are drawn by the cells).</summary>
        Public Property CheckedImage As Bitmap
        Public Property UncheckedImage As Bitmap

        ''' <summary>Lets the user move columns.</summary>
        Public Property AllowUserReorderColumn As Boolean
            Get
                Return AllowUserToOrderColumns
            End Get
            Set(ByVal value As Boolean)
                AllowUserToOrderColumns = value
            End Set
        End Property

        ''' <summary>Lets the user sort the rows below the fixed rows by clicking a column's fixed cell.</summary>
        Public Property AllowUserSort As Boolean
            Get
                Return _allowUserSort
            End Get
            Set(ByVal value As Boolean)
                _allowUserSort = value
            End Set
        End Property

        ' ---- clicks: sorting and drop-downs ----

        Protected Overrides Sub OnCellClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            If e.RowIndex < _fixedRows Then
                If _allowUserSort AndAlso e.ColumnIndex >= FixedCols Then SortBy(e.ColumnIndex)
                Return
            End If
            Dim cmb As System.Windows.Forms.ComboBox = Nothing
            If _combos.TryGetValue(e.ColumnIndex, cmb) AndAlso cmb.Items.Count > 0 _
                AndAlso Not MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly Then
                ShowCombo(cmb, e.RowIndex, e.ColumnIndex)
            End If
        End Sub

        ''' <summary>Sorts the rows below the fixed rows by the column's text (numbers as numbers); a second click reverses.</summary>
        Friend Sub SortBy(ByVal col As Integer)
            _sortAscending = Not (_sortColumn = col AndAlso _sortAscending)
            _sortColumn = col
            EndEdit()
            Dim moved As New List(Of DataGridViewRow)
            For i As Integer = _fixedRows To MyBase.RowCount - 1
                moved.Add(MyBase.Rows(i))
            Next
            Dim keys As New Dictionary(Of DataGridViewRow, String)
            For Each r As DataGridViewRow In moved
                keys(r) = New Cell(Me, r.Index, col).Text
            Next
            Dim asc As Boolean = _sortAscending
            Dim ordered As List(Of DataGridViewRow) = moved.OrderBy(Function(r) r, New RowTextComparer(keys, asc)).ToList()
            For Each r As DataGridViewRow In moved
                MyBase.Rows.Remove(r)
            Next
            For Each r As DataGridViewRow In ordered
                MyBase.Rows.Add(r)
            Next
        End Sub

        Private Class RowTextComparer
            Implements IComparer(Of DataGridViewRow)
            Private ReadOnly _keys As Dictionary(Of DataGridViewRow, String)
            Private ReadOnly _asc As Boolean
            Public Sub New(ByVal keys As Dictionary(Of DataGridViewRow, String), ByVal asc As Boolean)
                _keys = keys
                _asc = asc
            End Sub
            Public Function Compare(ByVal x As DataGridViewRow, ByVal y As DataGridViewRow) As Integer Implements IComparer(Of DataGridViewRow).Compare
                Dim a As String = _keys(x), b As String = _keys(y)
                Dim da As Double, db As Double
                Dim result As Integer
                If Double.TryParse(a, da) AndAlso Double.TryParse(b, db) Then
                    result = da.CompareTo(db)
                Else
                    result = String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
                End If
                Return If(_asc, result, -result)
            End Function
        End Class

        ''' <summary>The drop-down list of a column: when it has items, clicking an editable cell of the column offers them.</summary>
        Public Function ComboBox(ByVal col As Integer) As System.Windows.Forms.ComboBox
            Dim cmb As System.Windows.Forms.ComboBox = Nothing
            If Not _combos.TryGetValue(col, cmb) Then
                cmb = New System.Windows.Forms.ComboBox()
                cmb.DropDownStyle = ComboBoxStyle.DropDownList
                cmb.Visible = False
                AddHandler cmb.SelectionChangeCommitted, AddressOf Combo_SelectionChangeCommitted
                AddHandler cmb.Leave, AddressOf Combo_Leave
                _combos(col) = cmb
                Controls.Add(cmb)
            End If
            Return cmb
        End Function

        Private Sub ShowCombo(ByVal cmb As System.Windows.Forms.ComboBox, ByVal row As Integer, ByVal col As Integer)
            _comboRow = row
            _comboCol = col
            Dim r As Rectangle = GetCellDisplayRectangle(col, row, False)
            cmb.Bounds = New Rectangle(r.X, r.Y, Math.Max(r.Width, 60), cmb.Height)
            cmb.SelectedIndex = cmb.Items.IndexOf(New Cell(Me, row, col).Text)
            cmb.Visible = True
            cmb.BringToFront()
            cmb.Focus()
            cmb.DroppedDown = True
        End Sub

        Private Sub Combo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
            Dim cmb As System.Windows.Forms.ComboBox = DirectCast(sender, System.Windows.Forms.ComboBox)
            Dim col As Integer = _comboCol
            If _comboRow >= 0 AndAlso cmb.SelectedIndex >= 0 Then
                Dim target As New Cell(Me, _comboRow, col)
                target.Text = cmb.Items(cmb.SelectedIndex).ToString()
            End If
            cmb.Visible = False
            _comboRow = -1
            _comboCol = -1
            RaiseEvent ComboClick(Me, New ComboClickEventArgs(col))
        End Sub

        Private Sub Combo_Leave(ByVal sender As Object, ByVal e As EventArgs)
            DirectCast(sender, Control).Visible = False
        End Sub

        ' ---- printing ----

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return _pageSetup
            End Get
        End Property

        ''' <summary>Titles printed above the grid.</summary>
        Public ReadOnly Property ReportTitles As ReportTitleCollection
            Get
                Return _reportTitles
            End Get
        End Property

        ''' <summary>Shows the grid's printout (titles, then rows page by page) in a preview window.</summary>
        ''' <param name="modal">Waits for the window to close.</param>
        ''' <param name="showToolbar">Shows the window's toolbar (print, zoom, pages).</param>
        ''' <param name="maximizeBox">Lets the window be maximized.</param>
        ''' <param name="zoom">Zoom in percent.</param>
        Public Sub PrintPreview(ByVal modal As Boolean, ByVal showToolbar As Boolean, ByVal maximizeBox As Boolean, ByVal zoom As Integer,
                                ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
            Dim dlg As New GridPreviewForm(New GridPrinter(Me), zoom)
            dlg.StartPosition = FormStartPosition.Manual
            dlg.Bounds = New Rectangle(left, top, width, height)
            dlg.MaximizeBox = maximizeBox
            dlg.Toolbar.Visible = showToolbar
            If modal Then
                dlg.ShowDialog(FindForm())
                dlg.Dispose()
            Else
                dlg.Show(FindForm())
            End If
        End Sub


    End Class

End Namespace
