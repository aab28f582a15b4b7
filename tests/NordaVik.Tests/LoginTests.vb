Public Class LoginTests
    <Fact>
    Public Sub KnownAccountOpensMainWindowWithItsRights()
        Dim main = Session.Login()
        Assert.NotNull(main)
        Assert.Equal("admin", main.Account)
        Assert.Contains(main.AccountAuth.HotelData, Function(g) g.HotelGroupsName = "DemoGroup")
        Session.Close(main)
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheServersMessage()
        Assert.Null(Session.Login("admin", "nope"))
        Assert.Contains(Ui.Messages, Function(m) m.Contains("账号或密码错误"))
    End Sub
End Class
