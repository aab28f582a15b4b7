Public Class HotelTests
    <Fact>
    Public Sub PickingAHotelFillsTheRoomTypeTree()
        Dim main = Session.Login()
        Session.PickHotel(main, "DemoGroup", "DemoHotel")
        Dim tree = DirectCast(Ui.Member(main, "TvwMain"), TreeView)
        Dim names As New List(Of String)
        Ui.Run(Sub()
                   For Each n As TreeNode In tree.Nodes
                       names.Add(n.Text)
                       For Each c As TreeNode In n.Nodes
                           names.Add(c.Text)
                       Next
                   Next
               End Sub)
        Session.Close(main)
        Assert.Contains("Standard", names)
    End Sub
End Class
