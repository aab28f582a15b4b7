''' <summary>
''' Tree node that carries an extra integer row index beside its inherited data.
''' </summary>
Public Class rsmTreeNode
    Inherits TreeNode
    Public rowNodeIdx As Integer
End Class
