' A stand-in for the 10Tec iGrid control (TenTec.Windows.iGridLib), which no registry here serves:
' the grid control itself (drawing, scrolling, selection, filling, sorting). Written from the
' program's calls; only the members the program uses.
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

Namespace TenTec.Windows.iGridLib

    ''' <summary>
    ''' The grid control of this stub draws its header and cells itself, scrolls only vertically
    ''' with one row height, and selects rows by mouse and by the up and down keys. A click toggles
    ''' an editable check cell, a double-click opens a text box over an editable text cell, and the
    ''' grid can refill itself from a data reader or a table. The collections call Changed whenever
    ''' rows or columns change; it resets the scroll range to the row count times the row height and
    ''' repaints, and EndInit calls it once after designer setup.
    ''' </summary>
    Public Class iGrid
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' Only a vertical bar exists in this stub, so columns wider than the client area are
        ''' clipped and cannot be scrolled into view, unlike the library, which also has a
        ''' horizontal scroll bar.
        ''' </summary>
        Private ReadOnly _vbar As New VScrollBar() With {.Dock = DockStyle.Right, .Visible = False}
        Private _anchorRow As Integer = -1
        Private _currentCol As Integer = -1
        Private _downRow As Integer = -1
        Private _downPoint As Point
        Private _dragStarted As Boolean

        Public Event CellClick As EventHandler(Of iGCellClickEventArgs)
        Public Event CellDoubleClick As EventHandler(Of iGCellDoubleClickEventArgs)
        Public Event StartDragCell As EventHandler(Of iGStartDragCellEventArgs)
        Public Event CustomDrawCellForeground As EventHandler(Of iGCustomDrawCellEventArgs)
        Public Event FillWithDataRowAdded As EventHandler(Of iGFillWithDataRowAddedEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            DefaultCol = New iGCol(Me, Nothing, Nothing, 100)
            Cols = New iGColCollection(Me)
            Rows = New iGRowCollection(Me)
            VScrollBar = New iGScrollBar(_vbar)
            LayoutObject = New iGLayoutObject(Me)
            Controls.Add(_vbar)
            AddHandler _vbar.ValueChanged, Sub() Invalidate()
        End Sub

        Public ReadOnly Property Cols As iGColCollection
        Public ReadOnly Property Rows As iGRowCollection
        Public ReadOnly Property DefaultCol As iGCol
        Public ReadOnly Property DefaultRow As New iGRowPattern()
        Public ReadOnly Property DefaultAutoGroupRow As New iGRowPattern()
        Public ReadOnly Property Header As New iGHeader()
        Public ReadOnly Property GridLines As New iGGridLines()
        Public ReadOnly Property ScrollBarSettings As New iGScrollBarSettings()
        Public ReadOnly Property VScrollBar As iGScrollBar
        Public ReadOnly Property SortObject As New iGSortObject()
        Public ReadOnly Property LayoutObject As iGLayoutObject
        Public Property ImageList As ImageList
        Public Property [ReadOnly] As Boolean
        Public Property RowMode As Boolean
        Public Property SelectionMode As iGSelectionMode
        Public Property AutoHeightRowMode As iGAutoHeightRowMode
        Public Property ForeColorDisabled As Color = SystemColors.GrayText
        Public Shadows Property BorderStyle As iGBorderStyle = iGBorderStyle.Flat

        Public ReadOnly Property Cells(ByVal rowIndex As Integer, ByVal colIndex As Integer) As iGCell
            Get
                Return Rows(rowIndex).Cells(colIndex)
            End Get
        End Property

        Public ReadOnly Property Cells(ByVal rowIndex As Integer, ByVal colKey As String) As iGCell
            Get
                Return Rows(rowIndex).Cells(colKey)
            End Get
        End Property

        Public ReadOnly Property SelectedRows As List(Of iGRow)
            Get
                Return Rows.List.FindAll(Function(r) r.Selected)
            End Get
        End Property

        ''' <summary>The client area below the header and left of the scroll bar.</summary>
        Public ReadOnly Property CellsAreaBounds As Rectangle
            Get
                Dim top As Integer = If(Header.Visible, Header.Height, 0)
                Dim width As Integer = ClientSize.Width - If(_vbar.Visible, _vbar.Width, 0)
                Return New Rectangle(0, top, Math.Max(0, width), Math.Max(0, ClientSize.Height - top))
            End Get
        End Property

        ''' <summary>A row height that fits the font (considerText) and the image list's images (considerImages).</summary>
        Public Function GetPreferredRowHeight(ByVal considerText As Boolean, Optional ByVal considerImages As Boolean = True) As Integer
            Dim height As Integer = 0
            If considerText Then height = Font.Height + 4
            If considerImages AndAlso ImageList IsNot Nothing Then height = Math.Max(height, ImageList.ImageSize.Height + 2)
            Return height
        End Function

        Public Sub PerformAction(ByVal action As iGActions)
            If action = iGActions.DeselectAll Then
                Rows.List.ForEach(Sub(r) r.Selected = False)
                Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' Replaces the rows with the command's result: each field goes into the column whose key is
        ''' the field name; without useExistingCols, missing columns are added.
        ''' </summary>
        Public Sub FillWithData(ByVal command As IDbCommand, ByVal useExistingCols As Boolean)
            Using reader As IDataReader = command.ExecuteReader()
                FillWithData(reader, useExistingCols)
            End Using
        End Sub

        Public Sub FillWithData(ByVal table As DataTable, ByVal useExistingCols As Boolean)
            Using reader As IDataReader = table.CreateDataReader()
                FillWithData(reader, useExistingCols)
            End Using
        End Sub

        Private Sub FillWithData(ByVal reader As IDataReader, ByVal useExistingCols As Boolean)
            Rows.Clear()
            Dim target(reader.FieldCount - 1) As iGCol
            For i As Integer = 0 To reader.FieldCount - 1
                target(i) = Cols(reader.GetName(i))
                If target(i) Is Nothing AndAlso Not useExistingCols Then target(i) = Cols.Add(reader.GetName(i), reader.GetName(i))
            Next
            While reader.Read()
                Dim row As iGRow = Rows.Add()
                For i As Integer = 0 To target.Length - 1
                    If target(i) IsNot Nothing Then row.Cells(target(i).Index).Value = reader.GetValue(i)
                Next
                RaiseEvent FillWithDataRowAdded(Me, New iGFillWithDataRowAddedEventArgs(reader, row.Index))
            End While
        End Sub

        ''' <summary>Sorts the rows ascending on the columns added to SortObject, keeping the order of equal rows.</summary>
        Public Sub Sort()
            Dim keyed = Rows.List.Select(Function(r, i) New With {.Row = r, .Pos = i}).ToList()
            keyed.Sort(Function(a, b)
                           For Each c As Integer In SortObject.Cols
                               Dim result As Integer = CompareValues(a.Row.Cells(c).Value, b.Row.Cells(c).Value)
                               If result <> 0 Then Return result
                           Next
                           Return a.Pos.CompareTo(b.Pos)
                       End Function)
            Rows.List.Clear()
            Rows.List.AddRange(keyed.Select(Function(k) k.Row))
            Rows.Renumber()
        End Sub

        Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
            Dim aEmpty As Boolean = a Is Nothing OrElse TypeOf a Is DBNull
            Dim bEmpty As Boolean = b Is Nothing OrElse TypeOf b Is DBNull
            If aEmpty OrElse bEmpty Then Return aEmpty.CompareTo(bEmpty) * -1
            If TypeOf a Is String OrElse a.GetType() IsNot b.GetType() Then Return String.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase)
            Return Comparer.Default.Compare(a, b)
        End Function

        Friend Sub Changed()
            UpdateScrollBar()
            Invalidate()
        End Sub

        Private Sub UpdateScrollBar()
            Dim rowHeight As Integer = Math.Max(1, DefaultRow.Height)
            Dim areaHeight As Integer = ClientSize.Height - If(Header.Visible, Header.Height, 0)
            Dim total As Integer = Rows.Count * rowHeight
            _vbar.Maximum = Math.Max(0, total - 1)
            _vbar.LargeChange = Math.Max(1, areaHeight)
            _vbar.SmallChange = rowHeight
            If _vbar.Visible <> (total > areaHeight) Then _vbar.Visible = total > areaHeight
            VScrollBar.Value = _vbar.Value
        End Sub

        ''' <summary>The visible columns in display order with their left edges.</summary>
        Private Iterator Function VisibleCols() As IEnumerable(Of KeyValuePair(Of iGCol, Integer))
            Dim x As Integer = 0
            For Each col As iGCol In Cols.Order
                If col.Visible AndAlso col.Width > 0 Then
                    Yield New KeyValuePair(Of iGCol, Integer)(col, x)
                    x += col.Width
                End If
            Next
        End Function

        Private Function ColAt(ByVal x As Integer) As Integer
            For Each pair In VisibleCols()
                If x >= pair.Value AndAlso x < pair.Value + pair.Key.Width Then Return pair.Key.Index
            Next
            Return -1
        End Function

        Private Function RowAt(ByVal y As Integer) As Integer
            Dim row As iGRow = Rows.FromY(y, 0, 0)
            Return If(row Is Nothing, -1, row.Index)
        End Function

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            UpdateScrollBar()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim area As Rectangle = CellsAreaBounds
            Dim textColor As Color = If(Enabled, ForeColor, ForeColorDisabled)
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix
            If Header.Visible Then
                Using back As New SolidBrush(Header.BackColor)
                    g.FillRectangle(back, 0, 0, area.Width, Header.Height)
                End Using
                For Each pair In VisibleCols()
                    Dim cell As New Rectangle(pair.Value, 0, pair.Key.Width, Header.Height)
                    If Header.DrawSystem Then ControlPaint.DrawBorder3D(g, cell, Border3DStyle.RaisedInner)
                    TextRenderer.DrawText(g, pair.Key.Text, Font, Rectangle.Inflate(cell, -3, 0), Header.ForeColor, flags)
                Next
            End If
            g.SetClip(area)
            Dim rowHeight As Integer = DefaultRow.Height
            Dim first As Integer = If(rowHeight > 0, VScrollBar.Value \ rowHeight, Rows.Count)
            For r As Integer = first To Rows.Count - 1
                Dim row As iGRow = Rows(r)
                If row.Y >= area.Bottom Then Exit For
                For Each pair In VisibleCols()
                    Dim col As iGCol = pair.Key
                    Dim bounds As New Rectangle(pair.Value, row.Y, col.Width, rowHeight)
                    Dim highlighted As Boolean = row.Selected AndAlso (RowMode OrElse col.Index = _currentCol)
                    Dim back As Color = If(highlighted, SystemColors.Highlight, If(Not row.CellStyle.BackColor.IsEmpty, row.CellStyle.BackColor, If(Not col.CellStyle.BackColor.IsEmpty, col.CellStyle.BackColor, BackColor)))
                    Using brush As New SolidBrush(back)
                        g.FillRectangle(brush, bounds)
                    End Using
                    DrawCell(g, row, col, bounds, If(highlighted, SystemColors.HighlightText, textColor), flags)
                    If GridLines.Mode = iGGridLinesMode.Both OrElse GridLines.Mode = iGGridLinesMode.Grid Then g.DrawLine(SystemPens.ControlDark, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
                Next
                If GridLines.Mode <> iGGridLinesMode.None Then g.DrawLine(SystemPens.ControlDark, 0, row.Y + rowHeight - 1, area.Right, row.Y + rowHeight - 1)
            Next
            g.ResetClip()
            If BorderStyle <> iGBorderStyle.None Then ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawCell(ByVal g As Graphics, ByVal row As iGRow, ByVal col As iGCol, ByVal bounds As Rectangle, ByVal color As Color, ByVal flags As TextFormatFlags)
            If (col.CellStyle.CustomDrawFlags And iGCustomDrawFlags.Foreground) <> 0 Then
                RaiseEvent CustomDrawCellForeground(Me, New iGCustomDrawCellEventArgs(row.Index, col.Index, bounds, g))
                Return
            End If
            Dim cell As iGCell = row.Cells(col.Index)
            If col.CellStyle.Type = iGCellType.Check Then
                Dim box As New Rectangle(bounds.X + (bounds.Width - 13) \ 2, bounds.Y + (bounds.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(TypeOf cell.Value Is Boolean AndAlso CBool(cell.Value), ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                Return
            End If
            Dim textBounds As Rectangle = Rectangle.Inflate(bounds, -3, 0)
            If ImageList IsNot Nothing AndAlso cell.ImageIndex >= 0 AndAlso cell.ImageIndex < ImageList.Images.Count Then
                g.DrawImage(ImageList.Images(cell.ImageIndex), textBounds.X, bounds.Y + (bounds.Height - ImageList.ImageSize.Height) \ 2)
                textBounds.X += ImageList.ImageSize.Width + 2
                textBounds.Width -= ImageList.ImageSize.Width + 2
            End If
            Dim text As String = If(String.IsNullOrEmpty(col.CellStyle.FormatString) OrElse cell.Value Is Nothing, Convert.ToString(cell.Value), String.Format(col.CellStyle.FormatString, cell.Value))
            TextRenderer.DrawText(g, text, Font, textBounds, color, flags)
        End Sub

        Private Function IsEditable(ByVal col As iGCol) As Boolean
            Return Not [ReadOnly] AndAlso col.CellStyle.ReadOnly <> iGBool.True AndAlso (col.CellStyle.TypeFlags And iGCellTypeFlags.ReadOnly) = 0
        End Function

        Private Sub SelectRow(ByVal index As Integer, ByVal modifiers As Keys)
            If SelectionMode = iGSelectionMode.MultiExtended AndAlso (modifiers And Keys.Control) <> 0 Then
                Rows(index).Selected = Not Rows(index).Selected
            ElseIf SelectionMode = iGSelectionMode.MultiExtended AndAlso (modifiers And Keys.Shift) <> 0 AndAlso _anchorRow >= 0 AndAlso _anchorRow < Rows.Count Then
                For Each row As iGRow In Rows
                    row.Selected = row.Index >= Math.Min(_anchorRow, index) AndAlso row.Index <= Math.Max(_anchorRow, index)
                Next
                Invalidate()
                Return
            Else
                Rows.List.ForEach(Sub(r) r.Selected = False)
                Rows(index).Selected = True
            End If
            _anchorRow = index
            Invalidate()
        End Sub

        ''' <summary>Selects before the MouseDown event, so its handlers see the row under the mouse selected.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            _downRow = If(e.X < CellsAreaBounds.Right, RowAt(e.Y), -1)
            _downPoint = e.Location
            _dragStarted = False
            If _downRow >= 0 Then
                _currentCol = ColAt(e.X)
                ' A right click on a selected row keeps a multi-row selection, as a context menu expects.
                If e.Button <> MouseButtons.Right OrElse Not Rows(_downRow).Selected Then SelectRow(_downRow, ModifierKeys)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button <> MouseButtons.Left OrElse _downRow < 0 OrElse _dragStarted Then Return
            Dim drag As Size = SystemInformation.DragSize
            If Math.Abs(e.X - _downPoint.X) > drag.Width \ 2 OrElse Math.Abs(e.Y - _downPoint.Y) > drag.Height \ 2 Then
                _dragStarted = True
                RaiseEvent StartDragCell(Me, New iGStartDragCellEventArgs(_downRow))
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim row As Integer = RowAt(e.Y)
            If _dragStarted OrElse row < 0 OrElse row <> _downRow Then Return
            Dim col As Integer = ColAt(e.X)
            If col >= 0 AndAlso Cols(col).CellStyle.Type = iGCellType.Check AndAlso IsEditable(Cols(col)) Then
                Cells(row, col).Value = Not (TypeOf Cells(row, col).Value Is Boolean AndAlso CBool(Cells(row, col).Value))
            End If
            RaiseEvent CellClick(Me, New iGCellClickEventArgs(row))
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim row As Integer = RowAt(e.Y)
            If row < 0 Then Return
            Dim col As Integer = ColAt(e.X)
            If col >= 0 AndAlso Cols(col).CellStyle.Type <> iGCellType.Check AndAlso IsEditable(Cols(col)) Then BeginEdit(row, col)
            RaiseEvent CellDoubleClick(Me, New iGCellDoubleClickEventArgs(row))
        End Sub

        ''' <summary>Edits a text cell in place: Enter or leaving the box keeps the text, Escape drops it.</summary>
        Private Sub BeginEdit(ByVal rowIndex As Integer, ByVal colIndex As Integer)
            Dim left As Integer = VisibleCols().First(Function(p) p.Key.Index = colIndex).Value
            Dim editor As New TextBox() With {.Text = Convert.ToString(Cells(rowIndex, colIndex).Value), .Bounds = New Rectangle(left, Rows(rowIndex).Y, Cols(colIndex).Width, DefaultRow.Height)}
            Dim finish As Action(Of Boolean) = Sub(keep)
                                                   If editor.Parent Is Nothing Then Return
                                                   If keep Then Cells(rowIndex, colIndex).Value = editor.Text
                                                   Controls.Remove(editor)
                                                   editor.Dispose()
                                               End Sub
            AddHandler editor.KeyDown, Sub(s, k)
                                           If k.KeyCode = Keys.Enter OrElse k.KeyCode = Keys.Escape Then finish(k.KeyCode = Keys.Enter)
                                       End Sub
            AddHandler editor.Leave, Sub() finish(True)
            Controls.Add(editor)
            editor.Focus()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            VScrollBar.Value -= Math.Sign(e.Delta) * 3 * VScrollBar.SmallChange
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return keyData = Keys.Up OrElse keyData = Keys.Down OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Rows.Count = 0 OrElse (e.KeyCode <> Keys.Up AndAlso e.KeyCode <> Keys.Down) Then Return
            Dim target As Integer = Math.Max(0, Math.Min(Rows.Count - 1, _anchorRow + If(e.KeyCode = Keys.Up, -1, 1)))
            SelectRow(target, e.Modifiers)
            Dim area As Rectangle = CellsAreaBounds
            If Rows(target).Y < area.Top Then VScrollBar.Value -= area.Top - Rows(target).Y
            If Rows(target).Y + DefaultRow.Height > area.Bottom Then VScrollBar.Value += Rows(target).Y + DefaultRow.Height - area.Bottom
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Changed()
        End Sub

    End Class

End Namespace
