Public Class TreeViewEx
    Inherits TreeView

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = &H203 Then ' WM_LBUTTONDBLCLK, mouse double click
            'Hit test, see which node it is on
            Dim htest As System.Windows.Forms.TreeViewHitTestInfo = Me.HitTest(New System.Drawing.Point(m.LParam))
            ' A double click on the check box toggles it here and never reaches the base control.
            ' Setting Checked raises AfterCheck.
            If htest IsNot Nothing AndAlso htest.Location = TreeViewHitTestLocations.StateImage Then
                m.Result = IntPtr.Zero 'Do not track - we handle the double click
                htest.Node.Checked = Not htest.Node.Checked
                Exit Sub
            End If

        ElseIf m.Msg = &H204 Then ' WM_RBUTTONDOWN, mouse right click
            'Hit test, see which node it is on
            Dim htest As System.Windows.Forms.TreeViewHitTestInfo = Me.HitTest(New System.Drawing.Point(m.LParam))
            ' Selects the node under the pointer before normal right-click handling, so menus act
            ' on that node.
            If htest IsNot Nothing Then
                Selectednode = htest.Node
            End If
        End If
        MyBase.WndProc(m)

    End Sub

    Public Sub PerformAfterCheck(e As TreeViewEventArgs)
        OnAfterCheck(e)
    End Sub

    Public Sub PerformNodeMouseDoubleClick(e As TreeNodeMouseClickEventArgs)
        OnNodeMouseDoubleClick(e)
    End Sub
End Class
