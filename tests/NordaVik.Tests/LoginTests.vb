''' <summary>
''' Exercises sign-in from start to finish: a known account, a wrong password, blank fields, a
''' remembered password that is stored encrypted and used for automatic sign-in, the alternate
''' BFrmLogin form, and switching user or quitting from the main window. The tests reach a FrmMain
''' either through Session.Login or by setting a login form's text boxes and check boxes inside
''' Ui.Run and then taking the new window from Application.OpenForms. The tests close or dispose the
''' main windows they open, so later lookups of the first FrmMain find their own window. The
''' remembered-password test changes persisted settings and undoes them in its Finally block, so the
''' other tests see a login form that does not sign in by itself.
''' </summary>
Public Class LoginTests
    <Fact>
    Public Sub KnownAccountOpensMainWindowWithItsRights()
        Dim main = Session.Login()
        Assert.NotNull(main)
        Session.Close(main)
        ' The asserts run after Session.Close, so they rely on Account and AccountAuth still
        ' answering on the closed window.
        Assert.Equal("admin", main.Account)
        Assert.Contains(main.AccountAuth.HotelData, Function(g) g.HotelGroupsName = "DemoGroup")
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheServersMessage()
        Assert.Null(Session.Login("admin", "nope"))
        Assert.Contains(Ui.Messages, Function(m) m.Contains("账号或密码错误"))
    End Sub

    <Fact>
    Public Sub EmptyAccountOrPasswordIsRefusedWithItsMessage()
        Assert.Null(Session.Login("", "admin123"))
        ' Single needs exactly one message after each attempt, so the second check passes only if
        ' the first refusal's message no longer counts.
        Assert.Equal("请输入用户账号!", Ui.Messages.Single())
        Assert.Null(Session.Login("admin", ""))
        Assert.Equal("请输入密码!", Ui.Messages.Single())
    End Sub

    <Fact>
    Public Sub RememberedPasswordIsSavedEncryptedAndSignsInAgainByItself()
        ' MySettings is normally Friend in the application assembly, so the type is found by its
        ' full name through FrmLogin's assembly.
        Dim settings = Ui.Member(GetType(FrmLogin).Assembly.GetType("NordaVik.My.MySettings"), "Default")
        ' Declared outside Try so that Finally can close whichever window is still open.
        Dim main As FrmMain = Nothing
        Dim shown As String = Nothing
        Try
            Ui.Run(Sub()
                       Dim f As New FrmLogin()
                       f.Show()
                       DirectCast(Ui.Member(f, "TxtUserName"), TextBox).Text = "admin"
                       DirectCast(Ui.Member(f, "TxtPwd"), TextBox).Text = "admin123"
                       DirectCast(Ui.Member(f, "ChkRecordPwd"), CheckBox).Checked = True
                       DirectCast(Ui.Member(f, "ChkAutoLogin"), CheckBox).Checked = True
                       Ui.Click(f, "BtnLogin")
                       main = Application.OpenForms.OfType(Of FrmMain).First()
                   End Sub)
            Session.Close(main)
            ' Cleared so the wait loop below starts from Nothing and Finally does not close this
            ' window a second time.
            main = Nothing
            Dim saved = CStr(Ui.Member(settings, "UserPassword"))
            ' The stored value must differ from the plain password, yet decrypt with
            ' Aes128.ServerAesKey back to it.
            Assert.NotEqual("admin123", saved)
            Assert.Equal("admin123", Aes128.DecryptStr(saved, Aes128.ServerAesKey))

            ' A new login form fills in the saved account and signs in by its timer.
            Ui.Run(Sub()
                       Dim f As New FrmLogin()
                       f.Show()
                       ' Read right after Show, before any automatic sign-in, to check that the
                       ' saved account and password were filled in.
                       shown = DirectCast(Ui.Member(f, "TxtUserName"), TextBox).Text & "/" & DirectCast(Ui.Member(f, "TxtPwd"), TextBox).Text
                       ' Pumps messages for up to 60 seconds so that the sign-in can run on this
                       ' thread, and stops at the first FrmMain found.
                       Dim until = Now.AddSeconds(60)
                       Do While main Is Nothing AndAlso Now < until
                           Application.DoEvents()
                           main = Application.OpenForms.OfType(Of FrmMain).FirstOrDefault()
                       Loop
                   End Sub)
            Assert.Equal("admin/admin123", shown)
            Assert.NotNull(main)
        Finally
            If main IsNot Nothing Then Session.Close(main)
            ' Unticking both boxes and cancelling must clear the saved password and the auto
            ' sign-in flag, as the two asserts after End Try check.
            Ui.Run(Sub()
                       Dim f As New FrmLogin()
                       f.Show()
                       DirectCast(Ui.Member(f, "ChkRecordPwd"), CheckBox).Checked = False
                       DirectCast(Ui.Member(f, "ChkAutoLogin"), CheckBox).Checked = False
                       Ui.Click(f, "BtnCancel")
                   End Sub)
        End Try
        Assert.Equal("", CStr(Ui.Member(settings, "UserPassword")))
        Assert.False(CBool(Ui.Member(settings, "IsAutoLogin")))
    End Sub

    <Fact>
    Public Sub BFrmLoginHandsThePasswordToTheMainWindow()
        Dim main As FrmMain = Nothing
        Ui.Run(Sub()
                   ' Main windows that are already open are recorded, so Except can pick out the
                   ' one this login creates.
                   Dim before = Application.OpenForms.OfType(Of FrmMain).ToList()
                   Dim f As New BFrmLogin()
                   f.Show()
                   DirectCast(Ui.Member(f, "TxtUserName"), TextBox).Text = "admin"
                   DirectCast(Ui.Member(f, "TxtPwd"), TextBox).Text = "admin123"
                   Ui.Click(f, "BtnLogin")
                   main = Application.OpenForms.OfType(Of FrmMain).Except(before).FirstOrDefault()
                   f.Dispose()
               End Sub)
        Assert.NotNull(main)
        Session.Close(main)
        Assert.Equal("admin", main.Account)
        ' The password typed into BFrmLogin must arrive unchanged in Pawss.
        Assert.Equal("admin123", main.Pawss)
    End Sub

    <Fact>
    Public Sub SwitchUserBringsBackTheLoginAndQuitClosesTheMainWindow()
        Dim main = Session.Login()
        Dim login As FrmLogin = Nothing
        Ui.Run(Sub()
                   Ui.Click(main, "TsmiChangeUser")
                   login = Application.OpenForms.OfType(Of FrmLogin).FirstOrDefault()
               End Sub)
        ' Choosing change user must dispose the main window and leave a FrmLogin open in its
        ' place.
        Assert.True(main.IsDisposed)
        Assert.NotNull(login)
        Ui.Run(Sub()
                   DirectCast(Ui.Member(login, "TxtUserName"), TextBox).Text = "viewer"
                   DirectCast(Ui.Member(login, "TxtPwd"), TextBox).Text = "viewer123"
                   Ui.Click(login, "BtnLogin")
                   main = Application.OpenForms.OfType(Of FrmMain).First()
                   login.Dispose()
               End Sub)
        Assert.Equal("viewer", main.Account)
        ' The quit prompt is answered No, and the window must still end up disposed.
        Ui.Run(Sub() Ui.Click(main, "TsmiQuit"), messageResult:=DialogResult.No)
        Assert.True(main.IsDisposed)
    End Sub
End Class
