''' <summary>
''' Holds the text of the grid's first cell plus the first and last rows and columns of the range
''' the grid returns for one requested cell. When that row or column lies outside the grid, the text
''' is empty and all bounds are zero.
''' </summary>
Public Class CtabRange
	Public devname As String
	Public fr As Integer
	Public lr As Integer
	Public fc As Integer
	Public lc As Integer

	Sub New(grd As FlexCell.Grid, tabr As Integer, tabc As Integer)
		devname = String.Empty
		fr = 0
		lr = 0
		fc = 0
		lc = 0
		If grd.Rows > tabr AndAlso grd.Cols > tabc Then '确定不为最后一行最后一列
			Dim getdevname As FlexCell.Range = grd.Range(tabr, tabc, tabr, tabc)
			devname = grd.Cell(getdevname.FirstRow, getdevname.FirstCol).Text '获取主机标识第一行的第一列
			fc = getdevname.FirstCol
			lc = getdevname.LastCol
			fr = getdevname.FirstRow
			lr = getdevname.LastRow
			getdevname = Nothing
		End If
	End Sub
End Class
