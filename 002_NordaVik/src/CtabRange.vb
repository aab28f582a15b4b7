''' <summary>
''' Captures the text and the first and last rows and columns of the grid range at one cell; if the
''' cell lies outside the grid's row or column count, the fields keep their empty and zero defaults.
''' </summary>
Public Class CtabRange
    Public Sub New(ByVal grd As FlexCell.Grid, ByVal tabr As Integer, ByVal tabc As Integer)
        If grd.Rows > tabr AndAlso grd.Cols > tabc Then
            With grd.Range(tabr, tabc, tabr, tabc)
                devname = grd.Cell(.FirstRow, .FirstCol).Text
                fc = .FirstCol
                lc = .LastCol
                fr = .FirstRow
                lr = .LastRow
            End With
        End If
    End Sub
    Public devname As String = String.Empty
    Public fr As Integer = 0
    Public lr As Integer = 0
    Public fc As Integer = 0
    Public lc As Integer = 0
End Class
