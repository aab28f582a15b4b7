''' <summary>
''' Checks how picking a hotel shapes the main form: the room-type tree it fills and keeps for the
''' next sign-in, how the account and the hotel chosen decide whether that tree is filled and
''' release is enabled, and how the hotel search orders its results. Each test signs in through
''' Session, reads FrmMain's controls by name, closes the session and only then asserts.
''' </summary>
Public Class HotelTests
    Private Shared Function TreeTexts(main As FrmMain) As List(Of String)
        Dim tree = DirectCast(Ui.Member(main, "TvwMain"), TreeView)
        Dim names As New List(Of String)
        Ui.Run(Sub()
                   ' Reads two levels only: each top node followed by its children, deeper nodes
                   ' left out.
                   For Each n As TreeNode In tree.Nodes
                       names.Add(n.Text)
                       For Each c As TreeNode In n.Nodes
                           names.Add(c.Text)
                       Next
                   Next
               End Sub)
        Return names
    End Function

    Private Shared Function ReleaseEnabled(main As FrmMain) As Boolean
        Return DirectCast(Ui.Member(main, "tsb_ReleaseToProjcet"), ToolStripItem).Enabled
    End Function

    <Fact>
    Public Sub PickingAHotelFillsTheRoomTypeTreeAndTheNextStartRestoresIt()
        Dim main = Session.Login()
        Session.PickHotel(main, "DemoGroup", "DemoHotel")
        Dim names = TreeTexts(main)
        Session.Close(main)
        Assert.Equal({"DemoHotel", "Standard", "Suite"}, names.Take(3))

        ' A fresh sign-in without picking shows the same first three entries, so the choice
        ' outlives the session.
        main = Session.Login()
        names = TreeTexts(main)
        Session.Close(main)
        Assert.Equal({"DemoHotel", "Standard", "Suite"}, names.Take(3))
    End Sub

    <Fact>
    Public Sub AccountWithoutRight24GetsNoRoomTypeTree()
        Dim main = Session.Login("viewer", "viewer123")
        Session.PickHotel(main, "DemoGroup", "DemoHotel")
        Dim names = TreeTexts(main)
        Dim release = ReleaseEnabled(main)
        Session.Close(main)
        Assert.Empty(names)
        Assert.False(release)
    End Sub

    <Fact>
    Public Sub Right22EnablesReleaseToProject()
        Dim main = Session.Login()
        Session.PickHotel(main, "TestGroup", "TestHotel")
        Dim names = TreeTexts(main)
        Dim withoutRight22 = ReleaseEnabled(main)
        Session.PickHotel(main, "DemoGroup", "DemoHotel")
        Dim withRight22 = ReleaseEnabled(main)
        Session.Close(main)
        Assert.Equal({"TestHotel", "Single"}, names.Take(2))
        Assert.False(withoutRight22)
        Assert.True(withRight22)
    End Sub

    <Fact>
    Public Sub SearchMovesTheMatchingHotelToTheTop()
        Dim main = Session.Login()
        ' SeaHotel is added only to this sign-in's hotel data, before the dialog opens, so the
        ' search finds it beside DemoHotel.
        main.AccountAuth.HotelData.First(Function(g) g.HotelGroupsName = "DemoGroup").Hotels.Add(New Hotel With {.HotelId = "109", .Code = "1009", .HotelName = "SeaHotel"})
        Dim top As String = Nothing
        Ui.Run(Sub() Ui.Click(main, "TsBtnChangeProject"),
               Function(f)
                   ' Other forms are cancelled; the change-hotel dialog is also cancelled once its
                   ' grid has been read.
                   If Not TypeOf f Is FrmChangeHotel Then Return DialogResult.Cancel
                   Dim tv = DirectCast(Ui.Member(f, "tv_GroupList"), TreeView)
                   tv.SelectedNode = tv.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "DemoGroup")
                   DirectCast(Ui.Member(f, "TextBox1"), TextBox).Text = "Sea"
                   Ui.Click(f, "Button2")
                   Dim g = DirectCast(Ui.Member(f, "grd_HolteList"), FlexCell.Grid)
                   ' Column 3 of the first two rows: the match for "Sea" must come above
                   ' DemoHotel.
                   top = g.Cell(1, 3).Text & "," & g.Cell(2, 3).Text
                   Return DialogResult.Cancel
               End Function)
        Session.Close(main)
        Assert.Equal("SeaHotel,DemoHotel", top)
    End Sub
End Class
