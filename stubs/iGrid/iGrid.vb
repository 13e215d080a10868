' A stand-in for the 10Tec iGrid control (TenTec.Windows.iGridLib), which no registry here serves.
' Written from the program's own calls: a WinForms control that keeps columns and rows, draws its
' header and cells, scrolls vertically, selects rows, fills itself from a data reader or table,
' sorts, and saves/restores its column layout as text. Only the members the program uses.
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

Namespace TenTec.Windows.iGridLib

    ''' <summary>
    ''' Supporting types for the grid control in this stub: columns and rows sit in lists owned by
    ''' the grid, and each column, row and cell keeps a reference to that grid. Adding columns or
    ''' rows, renumbering or setting a cell value makes the grid recompute its scroll bar and
    ''' repaint. Display order is a separate column list that the layout text rewrites, while a
    ''' column's index stays its position in order of adding.
    ''' </summary>
    Public Enum iGBool
        NotSet
        [True]
        [False]
    End Enum

    Public Enum iGCellType
        NotSet
        Text
        Check
    End Enum

    <Flags>
    Public Enum iGCellTypeFlags
        None = 0
        [ReadOnly] = 1
    End Enum

    <Flags>
    Public Enum iGCustomDrawFlags
        None = 0
        Foreground = 2
    End Enum

    Public Enum iGGridLinesMode
        None
        Horizontal
        Both
        Grid
    End Enum

    Public Enum iGSelectionMode
        One
        MultiExtended
    End Enum

    Public Enum iGAutoHeightRowMode
        None
        VisibleCells
        AutoAll
    End Enum

    Public Enum iGBorderStyle
        None
        Flat
    End Enum

    Public Enum iGControlPaintAppearance
        [Default]
        Flat
    End Enum

    Public Enum iGActions
        DeselectAll
    End Enum

    Public Class iGCellStyle
        Public Sub New(ByVal isShared As Boolean)
        End Sub
        Public Property BackColor As Color
        Public Property [ReadOnly] As iGBool
        Public Property Type As iGCellType
        Public Property TypeFlags As iGCellTypeFlags
        Public Property SingleClickEdit As iGBool
        Public Property CustomDrawFlags As iGCustomDrawFlags
        Public Property FormatString As String
        Friend Function Copy() As iGCellStyle
            Return DirectCast(MemberwiseClone(), iGCellStyle)
        End Function
    End Class

    Public Class iGColHdrStyle
        Public Sub New(ByVal isShared As Boolean)
        End Sub
    End Class

    Public Class iGColPattern
        Private ReadOnly _col As iGCol
        Friend Sub New(ByVal col As iGCol)
            _col = col
        End Sub
        Public Property CellStyle As iGCellStyle
            Get
                Return _col.CellStyle
            End Get
            Set(ByVal value As iGCellStyle)
                _col.CellStyle = value
            End Set
        End Property
    End Class

    Public Class iGCol
        Friend ReadOnly Grid As iGrid
        Friend Index As Integer
        Friend Sub New(ByVal grid As iGrid, ByVal key As String, ByVal text As String, ByVal width As Integer)
            Me.Grid = grid
            Me.Key = key
            Me.Text = text
            Me.Width = width
            Visible = True
            CellStyle = If(grid.DefaultCol?.CellStyle?.Copy(), New iGCellStyle(False))
            ColHdrStyle = If(grid.DefaultCol?.ColHdrStyle, New iGColHdrStyle(False))
            Pattern = New iGColPattern(Me)
        End Sub
        Public Property Key As String
        Public Property Text As String
        Public Property Width As Integer
        Public Property Visible As Boolean
        Public Property CellStyle As iGCellStyle
        Public Property ColHdrStyle As iGColHdrStyle
        Public ReadOnly Property Pattern As iGColPattern
    End Class

    Public Class iGColCollection
        Private ReadOnly _grid As iGrid
        Friend ReadOnly List As New List(Of iGCol)
        Friend ReadOnly Order As New List(Of iGCol)
        Friend Sub New(ByVal grid As iGrid)
            _grid = grid
        End Sub
        Public Function Add() As iGCol
            Return Add(Nothing, Nothing, 100)
        End Function
        Public Function Add(ByVal key As String) As iGCol
            Return Add(key, Nothing, 100)
        End Function
        Public Function Add(ByVal key As String, ByVal text As String) As iGCol
            Return Add(key, text, 100)
        End Function
        Public Function Add(ByVal key As String, ByVal text As String, ByVal width As Integer) As iGCol
            Dim col As New iGCol(_grid, key, text, width) With {.Index = List.Count}
            List.Add(col)
            Order.Add(col)
            _grid.Changed()
            Return col
        End Function
        Default Public ReadOnly Property Item(ByVal index As Integer) As iGCol
            Get
                Return List(index)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal key As String) As iGCol
            Get
                Return List.Find(Function(c) c.Key = key)
            End Get
        End Property
        Friend Function IndexOf(ByVal key As String) As Integer
            Dim col As iGCol = Item(key)
            If col Is Nothing Then Throw New ArgumentException("No column with the key '" & key & "'.", NameOf(key))
            Return col.Index
        End Function
    End Class

    Public Class iGCell
        Private ReadOnly _grid As iGrid
        Private _value, _auxValue As Object
        Private _imageIndex As Integer = -1
        Friend Sub New(ByVal grid As iGrid)
            _grid = grid
        End Sub
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal v As Object)
                _value = v
                _grid.Invalidate()
            End Set
        End Property
        Public Property AuxValue As Object
            Get
                Return _auxValue
            End Get
            Set(ByVal v As Object)
                _auxValue = v
                _grid.Invalidate()
            End Set
        End Property
        Public Property ImageIndex As Integer
            Get
                Return _imageIndex
            End Get
            Set(ByVal v As Integer)
                _imageIndex = v
                _grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class iGRow
        Private ReadOnly _grid As iGrid
        Private ReadOnly _cells As New List(Of iGCell)
        Friend RowIndex As Integer
        Friend Selected As Boolean
        Friend Sub New(ByVal grid As iGrid)
            _grid = grid
            CellStyle = New iGCellStyle(False)
        End Sub
        Public ReadOnly Property CellStyle As iGCellStyle
        Public ReadOnly Property Index As Integer
            Get
                Return RowIndex
            End Get
        End Property
        ''' <summary>
        ''' Every row takes the default row height in this stub, and the height cannot be set,
        ''' whereas the library lets each row have its own height; FromY, Y and the scroll range all
        ''' rely on this uniform height.
        ''' </summary>
        Public ReadOnly Property Height As Integer
            Get
                Return _grid.DefaultRow.Height
            End Get
        End Property
        ''' <summary>Top of the row in client coordinates, after scrolling.</summary>
        Public ReadOnly Property Y As Integer
            Get
                Return _grid.CellsAreaBounds.Y + RowIndex * Height - _grid.VScrollBar.Value
            End Get
        End Property
        Public ReadOnly Property Cells(ByVal colIndex As Integer) As iGCell
            Get
                While _cells.Count <= colIndex
                    _cells.Add(New iGCell(_grid))
                End While
                Return _cells(colIndex)
            End Get
        End Property
        Public ReadOnly Property Cells(ByVal colKey As String) As iGCell
            Get
                Return Cells(_grid.Cols.IndexOf(colKey))
            End Get
        End Property
    End Class

    Public Class iGRowCollection
        Implements IEnumerable(Of iGRow)
        Private ReadOnly _grid As iGrid
        Friend ReadOnly List As New List(Of iGRow)
        Friend Sub New(ByVal grid As iGrid)
            _grid = grid
        End Sub
        Public Function Add() As iGRow
            Return Insert(List.Count)
        End Function
        Public Function Insert(ByVal index As Integer) As iGRow
            Dim row As New iGRow(_grid)
            List.Insert(index, row)
            Renumber(index)
            Return row
        End Function
        Public Sub RemoveAt(ByVal index As Integer)
            List.RemoveAt(index)
            Renumber(index)
        End Sub
        Public Sub Clear()
            List.Clear()
            Renumber()
        End Sub
        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                While List.Count < value
                    List.Add(New iGRow(_grid))
                End While
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                Renumber()
            End Set
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As iGRow
            Get
                Return List(index)
            End Get
        End Property
        ''' <summary>The row under the client Y coordinate, or Nothing; gives back its top and height.</summary>
        Public Function FromY(ByVal y As Integer, ByRef rowY As Integer, ByRef height As Integer) As iGRow
            Dim area As Rectangle = _grid.CellsAreaBounds
            If y < area.Top OrElse y >= area.Bottom OrElse _grid.DefaultRow.Height <= 0 Then Return Nothing
            Dim index As Integer = (y - area.Top + _grid.VScrollBar.Value) \ _grid.DefaultRow.Height
            If index >= List.Count Then Return Nothing
            rowY = List(index).Y
            height = List(index).Height
            Return List(index)
        End Function
        Friend Sub Renumber(Optional ByVal first As Integer = 0)
            For i As Integer = first To List.Count - 1
                List(i).RowIndex = i
            Next
            _grid.Changed()
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of iGRow) Implements IEnumerable(Of iGRow).GetEnumerator
            Return List.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class iGRowPattern
        Public Property Height As Integer = 18
        Public Property NormalCellHeight As Integer = 18
    End Class

    Public Class iGHeader
        Public Property Visible As Boolean = True
        Public Property Height As Integer = 20
        Public Property BackColor As Color = SystemColors.Control
        Public Property ForeColor As Color = SystemColors.ControlText
        Public Property AllowPress As Boolean = True
        Public Property Appearance As iGControlPaintAppearance
        Public Property DrawSystem As Boolean = True
    End Class

    Public Class iGGridLines
        Public Property Mode As iGGridLinesMode
    End Class

    Public Class iGScrollBarSettings
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property Opacity As Double = 1
        Public Property UseXPStyles As Boolean = True
    End Class

    Public Class iGScrollBar
        Private ReadOnly _bar As ScrollBar
        Friend Sub New(ByVal bar As ScrollBar)
            _bar = bar
        End Sub
        ''' <summary>The scroll offset in pixels, kept between 0 and the last full page.</summary>
        Public Property Value As Integer
            Get
                Return _bar.Value
            End Get
            Set(ByVal v As Integer)
                _bar.Value = Math.Max(0, Math.Min(v, _bar.Maximum - _bar.LargeChange + 1))
            End Set
        End Property
        Public Property SmallChange As Integer
            Get
                Return _bar.SmallChange
            End Get
            Set(ByVal v As Integer)
                _bar.SmallChange = v
            End Set
        End Property
    End Class

    Public Class iGSortObject
        Friend ReadOnly Cols As New List(Of Integer)
        ''' <summary>
        ''' Only column indices are recorded here, and Sort always orders them ascending, whereas
        ''' the library's sort object also keeps a sort order for each column.
        ''' </summary>
        Public Sub Add(ByVal colIndex As Integer)
            Cols.Add(colIndex)
        End Sub
    End Class

    ''' <summary>The columns' display order, widths and visibility as text: one line per column.</summary>
    Public Class iGLayoutObject
        Private ReadOnly _grid As iGrid
        Friend Sub New(ByVal grid As iGrid)
            _grid = grid
        End Sub
        Public Property Text As String
            Get
                Return String.Join(vbCrLf, _grid.Cols.Order.Select(Function(c) String.Join("|", Uri.EscapeDataString(If(c.Key, "")), c.Width, c.Visible)))
            End Get
            Set(ByVal value As String)
                Dim position As Integer = 0
                For Each line As String In value.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim parts() As String = line.Split("|"c)
                    Dim col As iGCol = _grid.Cols(Uri.UnescapeDataString(parts(0)))
                    If col Is Nothing Then Continue For
                    col.Width = Integer.Parse(parts(1))
                    col.Visible = Boolean.Parse(parts(2))
                    _grid.Cols.Order.Remove(col)
                    _grid.Cols.Order.Insert(position, col)
                    position += 1
                Next
                _grid.Changed()
            End Set
        End Property
    End Class

    Public Class iGCellClickEventArgs
        Inherits EventArgs
        Public Sub New(ByVal rowIndex As Integer)
            Me.RowIndex = rowIndex
        End Sub
        Public ReadOnly Property RowIndex As Integer
    End Class

    Public Class iGCellDoubleClickEventArgs
        Inherits iGCellClickEventArgs
        Public Sub New(ByVal rowIndex As Integer)
            MyBase.New(rowIndex)
        End Sub
    End Class

    Public Class iGStartDragCellEventArgs
        Inherits iGCellClickEventArgs
        Public Sub New(ByVal rowIndex As Integer)
            MyBase.New(rowIndex)
        End Sub
    End Class

    Public Class iGCustomDrawCellEventArgs
        Inherits EventArgs
        Public Sub New(ByVal rowIndex As Integer, ByVal colIndex As Integer, ByVal bounds As Rectangle, ByVal graphics As Graphics)
            Me.RowIndex = rowIndex
            Me.ColIndex = colIndex
            Me.Bounds = bounds
            Me.Graphics = graphics
        End Sub
        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property ColIndex As Integer
        Public ReadOnly Property Bounds As Rectangle
        Public ReadOnly Property Graphics As Graphics
    End Class

    Public Class iGFillWithDataRowAddedEventArgs
        Inherits EventArgs
        Public Sub New(ByVal dataReader As IDataReader, ByVal rowIndex As Integer)
            Me.DataReader = dataReader
            Me.RowIndex = rowIndex
        End Sub
        Public ReadOnly Property DataReader As IDataReader
        Public ReadOnly Property RowIndex As Integer
    End Class

End Namespace
