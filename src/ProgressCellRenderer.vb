Imports TenTec.Windows.iGridLib

Public NotInheritable Class ProgressCellRenderer

	''' <summary>
	''' Set a column to draw its string % value and a percentage bar in a grid cell
	''' </summary>
	''' <param name="grid">The grid </param>
	''' <param name="col">The column to set</param>
	Public Sub HookCustomDraw(ByVal grid As iGrid, ByVal col As iGCol)

		col.CellStyle.CustomDrawFlags = col.CellStyle.CustomDrawFlags Or iGCustomDrawFlags.Foreground
		' The handler is added on every call, so hooking the same grid twice draws each cell
		' twice.
		AddHandler grid.CustomDrawCellForeground, AddressOf DrawPercentage

	End Sub

	Private Sub DrawPercentage(ByVal sender As System.Object, ByVal e As TenTec.Windows.iGridLib.iGCustomDrawCellEventArgs)

		Dim grid As iGrid = DirectCast(sender, iGrid)

		' Get the cell value
		Dim cellvalue = grid.Cells(e.RowIndex, e.ColIndex).Value
		' AuxValue holds the bar percentage and Value holds the text shown. With no AuxValue,
		' nothing is drawn over the cell.
		Dim percentage = grid.Cells(e.RowIndex, e.ColIndex).AuxValue
		Dim backcolor As Color = grid.Rows(e.RowIndex).CellStyle.BackColor

		If percentage Is Nothing Then Return

		' Calculate the cell drawing bounds
		Dim rect As Rectangle = e.Bounds
		' Leaves a 2 px margin on each side, then takes 1 px more so the outline drawn by
		' DrawRectangle stays inside. A 20 px high cell gives a 15 px bar.
		rect.Inflate(-2, -2)

		rect.Width = rect.Width - 1
		rect.Height = rect.Height - 1

		If rect.Width <= 0 Then Return

		' Fill the cell interior
		Dim brush As New SolidBrush(backcolor)
		e.Graphics.FillRectangle(brush, rect)
		brush.Dispose()

		' Calculate number of bar pixels
		Dim barWidth As Int32 = 0
		Dim percentValue As Double = 0D
		' A non-numeric percentage draws an empty bar. For example, 40 in a 100 px rect gives 40
		' px.
		If IsNumeric(percentage) Then
			percentValue = CDbl(percentage)
			barWidth = CInt(rect.Width * (percentValue / 100))
		End If

		e.Graphics.FillRectangle(Brushes.Yellow, rect.X, rect.Y, barWidth, rect.Height)
		e.Graphics.DrawRectangle(Pens.LimeGreen, rect)


		' Print out the cell value
		Dim textFormat As New StringFormat()
		textFormat.Alignment = StringAlignment.Center
		textFormat.LineAlignment = StringAlignment.Center

		Dim valuetext As String = CStr(cellvalue)
		e.Graphics.DrawString(valuetext, grid.Font, SystemBrushes.ControlText, New Rectangle(rect.X, rect.Y, rect.Width, rect.Height), textFormat)
		textFormat.Dispose()
	End Sub


End Class
